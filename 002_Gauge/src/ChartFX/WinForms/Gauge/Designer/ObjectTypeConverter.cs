using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

namespace ChartFX.WinForms.Gauge.Designer
{
	public class ObjectTypeConverter : TypeConverter
	{
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (typeof (string) == sourceType) return true;
            return base.CanConvertFrom(context, sourceType);
        }

        /// <summary>
        /// The order of attempts decides the type. "42" becomes an int, not a double. "4.5" fails
        /// Int32 and becomes a double when the culture uses '.' for decimals. "abc" fails all three
        /// and comes back as the same string.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            object returnedValue;
            if (value is string)
            {
                try
                {
                    var t = new Int32Converter();
                    returnedValue = t.ConvertFrom(context, culture, value);
                }
                catch
                {
                    try
                    {
                        var t = new DoubleConverter();
                        returnedValue = t.ConvertFrom(context, culture, value);
                    }
                    catch
                    {
                        try
                        {
                            var t = new DateTimeConverter();
                            returnedValue = t.ConvertFrom(context, culture, value);
                        }
                        catch
                        {
                            returnedValue = value;
                        }
                    }
                }
            }
            else returnedValue = base.ConvertFrom(context, culture, value);
            return returnedValue;
        }

		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			if(typeof(string) == destinationType ||
				typeof(InstanceDescriptor) == destinationType) return true;
			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			// A DateTime is handed to DateTimeConverter for every destination type, including
			// InstanceDescriptor, before the checks below run.
			if(value is DateTime)
			{
				var t = new DateTimeConverter();
				return t.ConvertTo(context, culture, value, destinationType);
			}
			if(typeof(string) == destinationType)
			{
				if(value is double)
				{
					var t = new DoubleConverter();
					return t.ConvertTo(context, culture, value, destinationType);
				}
				// Values other than DateTime and double are formatted with the given culture
				// through String.Format.
				return String.Format(culture, "{0}", value);
			}
			if(typeof(InstanceDescriptor) == destinationType)
			{
				// The descriptor names a static method whose one argument is the value itself.
				if(value is int) return ComputeInstanceDescriptor("ToInt", value);
				if(value is double) return ComputeInstanceDescriptor("ToDouble", value);
				if (value is string)
				{
				    // Code for a string is written as new string(char[]) built from the value's
				    // characters.
				    var ctor = typeof (string).GetConstructor(new[] {typeof (char[])});
					var chars = ((string) value).ToCharArray();
				    return new InstanceDescriptor(ctor, new object[] {chars});
				}
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}

        private InstanceDescriptor ComputeInstanceDescriptor(string methodName, object valueToEvaluate)
        {
            var methodInfo = GetType().GetMethod(methodName, BindingFlags.Static | BindingFlags.Public | BindingFlags.FlattenHierarchy);
            return new InstanceDescriptor(methodInfo, new[] { valueToEvaluate });
        }

		/// <summary>
		/// Identity method, so that ConvertTo can describe a double value as a call whose argument
		/// is that value.
		/// </summary>
		public static double ToDouble(double value)
		{
			return value;
		}

		public static int ToInt(int value)
		{
			return value;
		}
	}
}
