namespace ChartFX.WinForms.Gauge.Designer.Services
{
	/// <summary>
	/// What the strip editor asks of a gauge: the strips of each scale by index, their thickness and
	/// radius, and their kind of fill.
	/// </summary>
	public interface IGaugeStripService
	{
		int GetStripCount(int scaleIndex);
		int AddNewStrip(int scaleIndex);
		object GetStrip(int scaleIndex, int stripIndex);
		void GetStripIndex(object strip, out int scaleIndex, out int stripIndex);
		float GetStripThickness(int scaleIndex, int stripIndex);
		void SetStripThickness(float thickness, int scaleIndex, int stripIndex);
		float GetStripRadius(int scaleIndex, int stripIndex);
		void SetStripRadius(float radius, int scaleIndex, int stripIndex);
		bool IsGradientStrip(object strip);
		bool IsSolidStrip(object strip);
		bool IsPatternStrip(object strip);
	}
}
