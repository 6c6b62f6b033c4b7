namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// How an image annotation is sized: at its own pixel size, stretched over the view, or at the
	/// annotation's Size ratio.
	/// </summary>
	public enum ImageSizeMode
	{
		Normal = 0,
		Stretch = 1,
		Custom = 2,
	}
}
