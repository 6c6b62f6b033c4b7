/*
 * Each IScaleCalculator member is implemented explicitly and forwards straight to a method of the
 * scale with the same arguments. Neither scale keeps state or adds logic here, so what a call
 * returns, and any order the axis must keep between calls, comes from the forwarded methods.
 */
namespace ChartFX.WinForms
{
	// The axis asks its scale for steps and ticks under the calculator's names; the numeric and date scales
	// answer under their own.
	internal partial class TickScale
	{
		bool IScaleCalculator.HasValues() { return HasData(); }
		void IScaleCalculator.AdjustRange(ref double min, ref double max) { AdjustRange(ref min, ref max); }
		void IScaleCalculator.AdjustStep(double range, ref double step, ref double minorStep) { ComputeStep(range, ref step, ref minorStep); }
		double IScaleCalculator.GetTickValue(double value, double offset, double step, ref bool isLabel) { return GetTickValue(value, offset, step, ref isLabel); }
		double IScaleCalculator.GetTickPosition(double value, double offset, out bool fromData, out bool showLabel, ref double previous) { return GetTickPosition(value, offset, out fromData, out showLabel, ref previous); }
		/// <summary>
		/// The two GetStep overloads repeat the forwarding above: this one returns what
		/// GetTickValue returns for the same arguments, and the next one what GetTickPosition
		/// returns.
		/// </summary>
		double IScaleCalculator.GetStep(double value, double offset, double step, ref bool isLabel) { return GetTickValue(value, offset, step, ref isLabel); }
		double IScaleCalculator.GetStep(double value, double offset, out bool fromData, out bool showLabel, ref double previous) { return GetTickPosition(value, offset, out fromData, out showLabel, ref previous); }
		string IScaleCalculator.FormatValue(double value, ValueFormat format) { return FormatLabel(value, format); }
	}

	internal partial class DateAxisScale
	{
		bool IScaleCalculator.HasValues() { return HasData(); }
		/// <summary>
		/// For dates the range goes to ResetRange, not to AdjustRange as in the numeric scale; min
		/// and max are passed by ref, so the scale can change them in place.
		/// </summary>
		void IScaleCalculator.AdjustRange(ref double min, ref double max) { ResetRange(ref min, ref max); }
		void IScaleCalculator.AdjustStep(double range, ref double step, ref double minorStep) { ComputeDateStep(range, ref step, ref minorStep); }
		double IScaleCalculator.GetTickValue(double value, double offset, double step, ref bool isLabel) { return ComputeNextDate(value, offset, step, ref isLabel); }
		double IScaleCalculator.GetTickPosition(double value, double offset, out bool fromData, out bool showLabel, ref double previous) { return ComputeBounds(value, offset, out fromData, out showLabel, ref previous); }
		/// <summary>
		/// As in the numeric scale, both GetStep overloads give the same results as GetTickValue
		/// and GetTickPosition, here through ComputeNextDate and ComputeBounds.
		/// </summary>
		double IScaleCalculator.GetStep(double value, double offset, double step, ref bool isLabel) { return ComputeNextDate(value, offset, step, ref isLabel); }
		double IScaleCalculator.GetStep(double value, double offset, out bool fromData, out bool showLabel, ref double previous) { return ComputeBounds(value, offset, out fromData, out showLabel, ref previous); }
		/// <summary>
		/// Both scales format through a method named FormatLabel, passing the format on unchanged.
		/// </summary>
		string IScaleCalculator.FormatValue(double value, ValueFormat format) { return FormatLabel(value, format); }
	}
}
