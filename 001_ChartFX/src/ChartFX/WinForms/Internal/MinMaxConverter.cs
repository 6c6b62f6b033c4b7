using System;
using System.ComponentModel;
using System.Globalization;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// Shows an axis minimum or maximum in the property grid: the values an axis stores while it
	/// scales itself (double.MaxValue and double.MinValue) read as "Auto", and "Auto" typed in gives
	/// them back, which turns automatic scaling on again.
	/// </summary>
	public class MinMaxConverter : DoubleConverter
	{
		private const string AutoText = "Auto";

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(string) && value is double)
			{
				double d = (double)value;
				if (d == double.MaxValue || d == double.MinValue)
					return AutoText;
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			string text = value as string;
			if (text != null)
			{
				text = text.Trim();
				if (text.Length == 0 || string.Compare(text, AutoText, StringComparison.OrdinalIgnoreCase) == 0)
					return double.MaxValue;
			}
			return base.ConvertFrom(context, culture, value);
		}
	}
}
