using System;
using System.ComponentModel;

namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>Describes a gauge property in the designer by its key in the gauge's description table.</summary>
	[AttributeUsage(AttributeTargets.All)]
	internal sealed class ResourceKeyAttribute : DescriptionAttribute
	{
		public ResourceKeyAttribute(string key) : base(key)
		{
		}
	}
}
