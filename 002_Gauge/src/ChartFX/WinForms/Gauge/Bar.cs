namespace ChartFX.WinForms.Gauge
{
	/// <summary>The band drawn along a scale, or along a section of it.</summary>
	public sealed class Bar : ScalePart
	{
		internal Bar(BaseElement owner) : base(owner)
		{
		}
	}
}
