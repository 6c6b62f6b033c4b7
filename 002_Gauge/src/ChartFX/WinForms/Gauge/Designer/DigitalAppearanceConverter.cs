using System.ComponentModel;

namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>Shows a digital appearance's properties expanded in the property grid.</summary>
	internal sealed class DigitalAppearanceConverter : ExpandableObjectConverter
	{
	}
}
