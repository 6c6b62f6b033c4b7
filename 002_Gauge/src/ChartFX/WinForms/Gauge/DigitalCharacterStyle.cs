namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// The design of digital characters, named after its entry in the resource library; the name
	/// tells the segments it is drawn with (e.g. "SevenSegments01", "FourteenSegments02", "Led01").
	/// </summary>
	public sealed class DigitalCharacterStyle : ResourceStyle
	{
		public static readonly DigitalCharacterStyle FourteenSegments02 = new DigitalCharacterStyle("FourteenSegments02");

		public DigitalCharacterStyle(string name) : base(name)
		{
		}
	}
}
