using System;
using System.Drawing;
using System.Globalization;

namespace ChartFX.WinForms
{
	/// <summary>Small conversions the chart's classes share.</summary>
	internal static partial class ChartUtilities
	{
		public static bool IsNullOrEmpty(string s)
		{
			return s == null || s.Length == 0;
		}

		/// <summary>True for a blank text: null, empty or white space only.</summary>
		public static bool c(string s)
		{
			return s == null || s.Trim().Length == 0;
		}

		public static DateTime FromOADate(double d)
		{
			return DateTime.FromOADate(d);
		}

		/// <summary>A date in the form the binary files keep it, read back with FromOADate.</summary>
		public static double EncodeDate(DateTime d)
		{
			return d.ToOADate();
		}

		/// <summary>Reads "true"/"false" or a number (non-zero is true); other text leaves the value.</summary>
		public static bool TryParse(string text, out bool val)
		{
			val = false;
			if (text == null)
				return false;
			if (bool.TryParse(text.Trim(), out val))
				return true;
			int n;
			if (int.TryParse(text.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out n))
			{
				val = n != 0;
				return true;
			}
			return false;
		}

		/// <summary>A colour as written by the persistence writers: a name, "#AARRGGBB"/"#RRGGBB", or "A,R,G,B"/"R,G,B".</summary>
		public static Color ParseColor(string text)
		{
			if (c(text))
				return Color.Empty;
			text = text.Trim();
			if (text.StartsWith("#"))
			{
				int argb = int.Parse(text.Substring(1), NumberStyles.HexNumber, CultureInfo.InvariantCulture);
				return text.Length <= 7 ? Color.FromArgb(unchecked((int)0xFF000000) | argb) : Color.FromArgb(argb);
			}
			string[] parts = text.Split(',');
			if (parts.Length == 3 || parts.Length == 4)
			{
				int[] v = Array.ConvertAll(parts, p => int.Parse(p.Trim(), CultureInfo.InvariantCulture));
				return parts.Length == 3 ? Color.FromArgb(v[0], v[1], v[2]) : Color.FromArgb(v[0], v[1], v[2], v[3]);
			}
			return Color.FromName(text);
		}

		/// <summary>Reads a date in the given pattern and culture; an empty pattern takes any date the culture reads.</summary>
		public static bool TryParseDateTime(string text, string format, CultureInfo culture, out DateTime date)
		{
			if (IsNullOrEmpty(format))
				return DateTime.TryParse(text, culture, DateTimeStyles.None, out date);
			return DateTime.TryParseExact(text, format, culture, DateTimeStyles.None, out date);
		}

		/// <summary>A point written as "X,Y".</summary>
		public static Point ParsePoint(string text)
		{
			string[] parts = text.Split(',');
			return new Point(int.Parse(parts[0].Trim(), CultureInfo.InvariantCulture), int.Parse(parts[1].Trim(), CultureInfo.InvariantCulture));
		}
	}
}
