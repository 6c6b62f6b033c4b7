namespace ChartFX.WinForms.Gauge.Customization
{
	/// <summary>Whether a gauge's view is laid out across or upright.</summary>
	internal enum Orientation
	{
		Horizontal = 0,
		Vertical = 1,
	}
}
