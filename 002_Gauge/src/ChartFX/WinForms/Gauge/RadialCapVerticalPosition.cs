namespace ChartFX.WinForms.Gauge
{
	/// <summary>Whether a radial cap is drawn behind or above the needles of its scale.</summary>
	public enum RadialCapVerticalPosition
	{
		BehindNeedles = 0,
		AboveNeedles = 1,
	}
}
