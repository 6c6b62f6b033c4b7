using System;

namespace ChartFX.WinForms.Gauge.Designer.Services
{
	/// <summary>
	/// What the gauge designer asks of a gauge about its scales and indicators; scales and
	/// indicators are passed as objects and found again by index.
	/// </summary>
	public interface IGaugeCoreService
	{
		object MainIndicator { get; }
		double MainValue { get; set; }
		Type[] ValidIndicatorTypes { get; }
		int GetScaleCount();
		int GetScaleIndex(object scale);
		int GetIndicatorCount(int scaleIndex);
		bool IsDraggableIndicator(object indicator);
		void GetIndicatorIndex(object indicator, out int scaleIndex, out int indicatorIndex);
		bool IsMainIndicator(int scaleIndex, int indicatorIndex);
		double GetValue(int scaleIndex, int indicatorIndex);
		string FormatValue(int scaleIndex, int indicatorIndex);
		void CopyIndicatorProperties(object source, object target);
		void AllowMainObjectRemoval(bool allow, object mainObject);
		bool IsIndicator(object value);
	}
}
