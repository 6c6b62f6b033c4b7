namespace ChartFX.WinForms.Gauge
{
	/// <summary>An element sized by a ratio of what holds it.</summary>
	internal interface ISizeable
	{
		float Size { get; set; }
	}
}
