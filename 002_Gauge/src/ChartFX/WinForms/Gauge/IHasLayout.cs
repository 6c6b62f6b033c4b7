namespace ChartFX.WinForms.Gauge
{
	/// <summary>An element placed by layout attributes.</summary>
	internal interface IHasLayout
	{
		LayoutAttributes Layout { get; }
	}
}
