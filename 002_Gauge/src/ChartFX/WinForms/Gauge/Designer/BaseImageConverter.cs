using System.ComponentModel;

namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>Shows an image annotation's properties expanded in the property grid.</summary>
	internal sealed class BaseImageConverter : ExpandableObjectConverter
	{
	}
}
