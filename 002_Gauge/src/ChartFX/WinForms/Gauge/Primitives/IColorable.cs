using System.Drawing;

namespace ChartFX.WinForms.Gauge.Primitives
{
	/// <summary>Something drawn in one colour with one transparency (0 clear, 255 opaque).</summary>
	internal interface IColorable
	{
		Color AppliedColor { get; }
		int AlphaTransparency { get; }
	}
}
