// Stand-in for the phone's Microsoft.WindowsCE.Forms. The device's soft keyboard and screen are
// plain state here: InputPanel.Enabled and SystemSettings.ScreenOrientation keep what they are set to.
namespace Microsoft.WindowsCE.Forms
{
	public enum ScreenOrientation
	{
		Angle0 = 0,
		Angle90 = 1,
		Angle180 = 2,
		Angle270 = 3
	}

	public static class SystemSettings
	{
		public static ScreenOrientation ScreenOrientation { get; set; }
	}

	public class InputPanel
	{
		public bool Enabled { get; set; }
	}
}
