namespace ChartFX.WinForms.Gauge.Rendering.Shapes
{
	/// <summary>Draws digital characters as segment bars.</summary>
	internal sealed class SegmentDigitalAdapter : DigitalAdapterBase
	{
		public SegmentDigitalAdapter(DigitalAppearance owner) : base(owner)
		{
		}
	}
}
