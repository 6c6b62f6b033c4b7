using System;

namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>
	/// Names the gauge type the design-time editors treat a control as.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class, Inherited = false)]
	internal sealed class GaugeDesignerAttribute : Attribute
	{
		private readonly Type gaugeType;

		public GaugeDesignerAttribute(Type gaugeType)
		{
			this.gaugeType = gaugeType;
		}

		public Type GaugeType
		{
			get { return this.gaugeType; }
		}
	}
}
