// Stand-in for OpenNETCF.Tapi, the phone's telephony API: a plain line with a handle, no radio behind it.
using System;

namespace OpenNETCF.Tapi
{
	public enum LINEMEDIAMODE { INTERACTIVEVOICE = 0x4 }

	public enum LINECALLPRIVILEGE { NONE = 0x1, MONITOR = 0x2, OWNER = 0x4 }

	public class Line : IDisposable
	{
		public IntPtr hLine;

		internal Line(int deviceId) { hLine = new IntPtr(deviceId + 1); }

		public void Dispose() { hLine = IntPtr.Zero; }
	}

	public class Tapi
	{
		bool initialized;

		public void Initialize() { initialized = true; }

		public Line CreateLine(int deviceId, LINEMEDIAMODE mediaMode, LINECALLPRIVILEGE privilege)
		{
			if (!initialized) throw new InvalidOperationException("Tapi not initialized");
			return new Line(deviceId);
		}

		public void Shutdown() { initialized = false; }
	}
}
