using System;
using System.ComponentModel;
using ChartFX.WinForms.Gauge;

/// <summary>Refuses enumeration values that the enumeration does not define.</summary>
internal static class EnumValidator
{
	public static void Validate(Enum value)
	{
		if (!Enum.IsDefined(value.GetType(), value))
		{
			throw new InvalidEnumArgumentException("value", Convert.ToInt32(value), value.GetType());
		}
	}

	public static void CheckImageSizeMode(ImageSizeMode value)
	{
		Validate(value);
	}
}
