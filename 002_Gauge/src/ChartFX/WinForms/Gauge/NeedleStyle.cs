namespace ChartFX.WinForms.Gauge
{
	/// <summary>The look of a needle, named after its image in the resource library.</summary>
	public sealed class NeedleStyle : ResourceStyle
	{
		public static readonly NeedleStyle Needle04 = new NeedleStyle("Needle04");

		public NeedleStyle(string name) : base(name)
		{
		}
	}
}
