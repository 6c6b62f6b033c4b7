namespace ChartFX.WinForms.Gauge
{
	/// <summary>The look of a radial cap, named after its image in the resource library.</summary>
	public sealed class RadialCapStyle : ResourceStyle
	{
		public static readonly RadialCapStyle Cap01 = new RadialCapStyle("Cap01");

		public RadialCapStyle(string name) : base(name)
		{
		}
	}
}
