// Stand-in for the outside BinaryFile library: reads and writes bytes over a stream.
using System.IO;
using System.Text;

namespace BinaryFile
{
	public class BinaryFile
	{
		readonly Stream stream;

		// The program passes a flag beside the stream; this replacement writes text as UTF-8 either way.
		public BinaryFile(Stream stream, bool flag)
		{
			this.stream = stream;
		}

		public byte[] StringToBytes(string text)
		{
			return Encoding.UTF8.GetBytes(text);
		}

		public void WriteBytes(byte[] data)
		{
			stream.Write(data, 0, data.Length);
		}

		// Reads up to count bytes into buffer and answers how many were read.
		public int ReadBytes(byte[] buffer, int count)
		{
			int total = 0, read;
			while (total < count && (read = stream.Read(buffer, total, count - total)) > 0)
				total += read;
			return total;
		}
	}
}
