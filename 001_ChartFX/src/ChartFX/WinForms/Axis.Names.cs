using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	// Axis.8.cs reaches the axis's state under short names, and the painters call some of the axis's methods under
	// other names: these point them at the fields and methods the other parts of Axis hold.
	public abstract partial class Axis
	{
		private ref double li => ref dataMax;
		private ref double lh => ref minValue;
		private ref AxisStyles lg => ref styles;
		private ref RepaintFlags lf => ref repaintFlags;
		private ref Title ar => ref axisTitle;
		private ref AxisPosition lc => ref axisPosition;
		private ref ValueFormat ma => ref valueFormat;
		private ref double ln => ref pixelsPerUnit;
		private ref IScaleCalculator lq => ref cachedScaleData;

		internal void GetScaleLimits(out double min, out double max, bool scaled) { GetScaledRange(out min, out max, scaled); }
		internal void GetMinMax(out double min, out double max, bool scaled) { GetScaledRange(out min, out max, scaled); }
		internal ValueFormat GetValueFormat() { return GetActiveFormat(); }
		internal Pane Pane { get { return GetPane(); } }
	}
}
