namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>The property grid categories of the gauge's properties.</summary>
	internal enum SfxCategoryType
	{
		Appearance = 0,
		Behavior = 1,
		Layout = 2,
	}
}
