using System;
using System.ComponentModel;
using System.Globalization;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Shows a series index in the property grid: -1, which stands for every series, reads as "All",
	/// and "All" typed in gives -1 back.
	/// </summary>
	public class SeriesIndexConverter : Int32Converter
	{
		private const string AllText = "All";

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(string) && value is int && (int)value == -1)
				return AllText;
			return base.ConvertTo(context, culture, value, destinationType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			string text = value as string;
			if (text != null)
			{
				text = text.Trim();
				if (text.Length == 0 || string.Compare(text, AllText, StringComparison.OrdinalIgnoreCase) == 0)
					return -1;
			}
			return base.ConvertFrom(context, culture, value);
		}
	}
}
