namespace ChartFX.WinForms.Gauge
{
	/// <summary>The marks drawn across a scale at its steps.</summary>
	public sealed class Tickmarks : ScalePart
	{
		internal Tickmarks(BaseElement owner) : base(owner)
		{
		}
	}
}
