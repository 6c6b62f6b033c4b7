using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Globalization;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// Lets a designer write a simple border as a call of its constructor with the border type, and
	/// the color when one is set; neither is serialized as a property.
	/// </summary>
	internal sealed class SimpleBorderTypeConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor))
				return true;
			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			SimpleBorder border = value as SimpleBorder;
			if (destinationType == typeof(InstanceDescriptor) && border != null)
			{
				if (border.ShouldSerializeColor())
				{
					return new InstanceDescriptor(typeof(SimpleBorder).GetConstructor(new Type[] { typeof(SimpleBorderType), typeof(Color) }),
						new object[] { border.Type, border.Color }, false);
				}
				return new InstanceDescriptor(typeof(SimpleBorder).GetConstructor(new Type[] { typeof(SimpleBorderType) }),
					new object[] { border.Type }, false);
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
