using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Globalization;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// Lets a designer write an image border as a call of its constructor with the border type, the
	/// type not being serialized as a property; the color follows as a property.
	/// </summary>
	internal sealed class ImageBorderConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor))
				return true;
			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			ImageBorder border = value as ImageBorder;
			if (destinationType == typeof(InstanceDescriptor) && border != null)
			{
				return new InstanceDescriptor(typeof(ImageBorder).GetConstructor(new Type[] { typeof(ImageBorderType) }),
					new object[] { border.Type }, false);
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
