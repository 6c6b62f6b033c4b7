using System;

// Marks read by the gauge's designer and serializer from the enums they describe.

/// <summary>An enum used inside the gauge only: the designer does not offer it.</summary>
[AttributeUsage(AttributeTargets.Enum)]
internal sealed class InternalEnumAttribute : Attribute
{
}

/// <summary>An enum whose values are written by name when the gauge is saved.</summary>
[AttributeUsage(AttributeTargets.Enum)]
internal sealed class SerializableEnumAttribute : Attribute
{
}

namespace ChartFX.WinForms.Gauge
{
	/// <summary>An enum the designer lists for the user to pick from.</summary>
	[AttributeUsage(AttributeTargets.Enum)]
	internal sealed class DesignerEnumAttribute : Attribute
	{
	}

	/// <summary>Marks an enum value that combines other values rather than standing for one part.</summary>
	[AttributeUsage(AttributeTargets.Field)]
	internal sealed class EnumFlagAttribute : Attribute
	{
		private readonly bool isFlag;

		public EnumFlagAttribute(bool isFlag)
		{
			this.isFlag = isFlag;
		}

		public bool IsFlag
		{
			get { return isFlag; }
		}
	}
}
