using System;
using System.Collections;
using System.Diagnostics;
using System.Drawing;
using System.IO;

namespace Dbasic
{
	// The program's controls and objects by name; names are matched whatever their case.
	public class CHtControls : Hashtable
	{
		public CHtControls() : base(StringComparer.OrdinalIgnoreCase)
		{
		}
	}

	// Orders values as numbers.
	public class CCompareNumbers : IComparer
	{
		public int Compare(object x, object y)
		{
			return double.Parse(x.ToString(), b4p.cul).CompareTo(double.Parse(y.ToString(), b4p.cul));
		}
	}

	// A stream the program keeps open by name.
	public interface IStream
	{
		void Close();
	}

	// An exponent: a * new DDouble(n) is a raised to the power n.
	public struct DDouble
	{
		readonly double exponent;

		public DDouble(double exponent)
		{
			this.exponent = exponent;
		}

		public static double operator *(double value, DDouble power)
		{
			return Math.Pow(value, power.exponent);
		}
	}

	// The conversions and helpers that the program's subs call.
	public class Other
	{
		readonly b4p program;

		public Other(b4p program)
		{
			this.program = program;
		}

		// Up to count characters from start; a start before the text counts from its beginning.
		public string SubString(string text, int start, int count)
		{
			if (start < 0)
			{
				count += start;
				start = 0;
			}
			if (start >= text.Length || count <= 0) return "";
			return text.Substring(start, Math.Min(count, text.Length - start));
		}

		public string GetStringFromObject(object value)
		{
			return value == null ? "" : Convert.ToString(value, b4p.cul);
		}

		public double GetDoubleFromObject(object value)
		{
			string text = GetStringFromObject(value);
			return text == "" ? 0 : double.Parse(text, b4p.cul);
		}

		// A bitmap as it is, or the image file that a string names in the program's folder.
		public Image GetBitmapFromString(object value)
		{
			return value as Image ?? new Bitmap(Path.Combine(program.b4pdir, (string)value));
		}

		public void Shell(string file, string arguments)
		{
			Process.Start(new ProcessStartInfo(file, arguments) { UseShellExecute = false });
		}
	}
}
