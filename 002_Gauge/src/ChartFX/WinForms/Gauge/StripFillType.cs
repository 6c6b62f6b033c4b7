namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// How a strip is filled: with its colour, with a gradient from its colour to its alternate
	/// colour, or with its pattern in the two colours.
	/// </summary>
	public enum StripFillType
	{
		Solid = 0,
		Linear = 1,
		Pattern = 2,
	}
}
