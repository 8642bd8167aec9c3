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

		public string BytesToString(byte[] data, int start, int count)
		{
			return Encoding.UTF8.GetString(data, start, count);
		}
	}
}
