namespace ChartFX.WinForms.Gauge
{
	/// <summary>The look of a radial border, named after its image in the resource library.</summary>
	public sealed class RadialBorderStyle : ResourceStyle
	{
		public static readonly RadialBorderStyle CircularBorder01 = new RadialBorderStyle("CircularBorder01");

		public RadialBorderStyle(string name) : base(name)
		{
		}
	}
}
