/*
 * Builds objects of the given type from a typed name, and writes them into designer code so they
 * are rebuilt from their ToString text. Both directions go through a constructor that takes one
 * string; other conversions go to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>
	/// Converts the gauge's objects known by name (styles, palettes) to and from their name, and
	/// writes them in designer code as a construction from the name, e.g.
	/// New RadialBorderStyle("CircularBorder03").
	/// </summary>
	internal sealed class NamedObjectConverter : TypeConverter
	{
		private readonly Type type;

		public NamedObjectConverter(Type type)
		{
			this.type = type;
		}

		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
		}

		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			return destinationType == typeof(InstanceDescriptor) || base.CanConvertTo(context, destinationType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			if (value is string)
			{
				// The name is trimmed first, so " Default " and "Default" reach the constructor as
				// the same argument.
				return Activator.CreateInstance(this.type, new object[] { ((string)value).Trim() });
			}
			return base.ConvertFrom(context, culture, value);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor) && value != null)
			{
				// The constructor is looked up on the value's own runtime type, not on the
				// converter's type, so a derived value is written as a construction of that
				// derived type.
				ConstructorInfo constructor = value.GetType().GetConstructor(new Type[] { typeof(string) });
				return new InstanceDescriptor(constructor, new object[] { value.ToString() });
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
