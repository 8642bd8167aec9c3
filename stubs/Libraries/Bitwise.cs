// Stand-in for the outside Bitwise library: number bases and bytes as text.
using System;
using System.Text;

namespace Bitwise
{
	public class Bitwise
	{
		public string DecToBin(int value)
		{
			return Convert.ToString(value, 2);
		}

		public string DecToHex(int value)
		{
			return value.ToString("X");
		}

		public int HexToDec(string hex)
		{
			return Convert.ToInt32(hex, 16);
		}

		// The text of up to count bytes from start, ending at the buffer's end or at its first zero byte.
		public string BytesToString(byte[] data, int start, int count)
		{
			count = Math.Min(count, data.Length - start);
			int end = Array.IndexOf(data, (byte)0, start, count);
			return Encoding.UTF8.GetString(data, start, end < 0 ? count : end - start);
		}
	}
}
