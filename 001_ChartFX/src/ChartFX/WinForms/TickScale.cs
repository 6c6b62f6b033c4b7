/*
 * Rounds a numeric axis's range and steps and places its ticks, using the data-following cursor it
 * inherits. AdjustRange and ComputeStep work only from axis style, log base and label format.
 * GetTickValue resets the cursor and finds the first tick, and GetTickPosition is then called once
 * per tick. AdvanceValue supplies the linear step that the base class uses to catch up with sparse
 * data.
 */
using System;

namespace ChartFX.WinForms
{
	internal partial class TickScale : AxisScaleBase, IScaleCalculator
	{
		public TickScale(Axis axis, IDataArray dataArray, int dataCount) : base(axis, dataArray, dataCount)
		{
		}

		/// <summary>
		/// Log axes snap both bounds outward to whole powers of the base. Linear axes try finer
		/// powers of ten until the rounded span is within 110% of the original. Example: min 3, max
		/// 87 gives range 84 and unit 10, so the bounds become 0 and 90; the span of 90 is at most
		/// 92.4, so the loop stops.
		/// </summary>
		public virtual void AdjustRange(ref double min, ref double max)
		{
			bool forceZero = !((this.ScaleAxis.Style & AxisStyles.ForceZero) == AxisStyles.None);
			double logBase = this.ScaleAxis.LogBase;
			if (logBase != 0.0)
			{
				if (forceZero)
				{
					min = 0.0;
				}
				else
				{
					min = Math.Pow(logBase, AngleMath.TolerantFloor(this.ScaleAxis.ValueToLog(min)));
				}
				max = Math.Pow(logBase, AngleMath.TolerantCeiling(this.ScaleAxis.ValueToLog(max)));
				return;
			}
			if (forceZero)
			{
				if (min > 0.0)
				{
					min = 0.0;
				}
				if (max < 0.0)
				{
					max = 0.0;
				}
			}
			double range = Math.Abs(max - min);
			if (range == 0.0)
			{
				return;
			}
			int exponent = (int)AngleMath.TolerantFloor(Math.Log10(range));
			double newMin = min;
			double newMax = max;
			do
			{
				double unit = Math.Pow(10.0, (double)exponent);
				newMax = AngleMath.TolerantCeiling(max / unit) * unit;
				if (!forceZero)
				{
					newMin = AngleMath.TolerantFloor(min / unit) * unit;
				}
				exponent--;
			}
			while (Math.Abs(newMax - newMin) > 1.1 * range);
			min = newMin;
			max = newMax;
		}

		/// <summary>
		/// Rounds the step up to a multiple of a power of ten about half a decade below the range.
		/// It goes one decade finer when rounding adds more than 10% of the range, unless that unit
		/// is below the label precision. Example: range 100, step 12 gives unit 10 and step 20;
		/// with AutoMinorStep, leading digit 2 gives a minor step of 10.
		/// </summary>
		public virtual void ComputeStep(double range, ref double step, ref double minorStep)
		{
			AxisFormat format = this.ScaleAxis.LabelsFormat.Format;
			int decimals = this.AdjustDecimals(format, this.ScaleAxis.LabelsFormat.Decimals);
			int exponent = (int)AngleMath.TolerantFloor(Math.Log10(range) - 0.5);
			double unit = Math.Pow(10.0, (double)exponent);
			double precision = Math.Pow(10.0, (double)decimals);
			double newStep = AngleMath.TolerantCeiling(step / unit) * unit;
			if (newStep - step > 0.1 * range)
			{
				unit /= 10.0;
				if (unit > Math.Pow(10.0, (double)(-decimals)))
				{
					newStep = AngleMath.TolerantCeiling(step / unit) * unit;
				}
			}
			if ((this.ScaleAxis.Style & AxisStyles.AutoMinorStep) == AxisStyles.None)
			{
				minorStep = 0.0;
			}
			else if (newStep >= 2.0 * step)
			{
				minorStep = newStep / 10.0;
			}
			else
			{
				// The minor step is picked from the leading digit so that it divides the major
				// step, for example two for 6, 8 and 10 and three for 9.
				int digit = (int)AngleMath.TolerantFloor(newStep / unit);
				if (digit == 1)
				{
					digit = 10;
					unit /= 10.0;
				}
				if (digit <= 5)
				{
					minorStep = 1.0;
				}
				else if (digit == 6 || digit == 8 || digit == 10)
				{
					minorStep = 2.0;
				}
				else if (digit == 7)
				{
					minorStep = 7.0;
				}
				else if (digit == 9)
				{
					minorStep = 3.0;
				}
				minorStep *= unit;
			}
			if ((this.ScaleAxis.Style & AxisStyles.AllowHalf) != AxisStyles.None && newStep >= step * 2.0 && newStep > 2.0 / precision)
			{
				newStep /= 2.0;
			}
			// Both steps are rounded up to the number of label decimals.
			step = AngleMath.TolerantCeiling(newStep * precision) / precision;
			minorStep = AngleMath.TolerantCeiling(minorStep * precision) / precision;
		}

		public virtual double GetTickValue(double value, double offset, double step, ref bool isLabel)
		{
			this.Initialize();
			this.Step = Math.Abs(step);
			value = base.SeekStart(value, offset);
			if ((this.ScaleAxis.Style & AxisStyles.AutoFirstLabel) == AxisStyles.None)
			{
				return 0.0;
			}
			if (this.ScaleAxis.LogBase != 0.0)
			{
				this.Step *= Math.Pow(this.ScaleAxis.LogBase, value - offset);
				return 0.0;
			}
			// The first tick is the first multiple of Step at or above the start, and the gap to
			// it is passed to NextSample.
			double first = Math.Ceiling(value / this.Step) * this.Step;
			return this.NextSample(true, first - value, ref first);
		}

		public virtual double GetTickPosition(double value, double offset, out bool fromData, out bool showLabel, ref double previous)
		{
			showLabel = true;
			fromData = this.HasData();
			value = this.ResolveValue(value);
			double logBase = this.ScaleAxis.LogBase;
			if (logBase != 0.0)
			{
				// On log axes Step tracks the current decade and grows by the base once the value
				// nears the next power. Otherwise intermediate labels show only at the decade
				// value, or when ShowIntermediateLogLabels is set.
				if (value + this.Step > this.Step * logBase + this.Step / logBase)
				{
					this.Step *= logBase;
				}
				else
				{
					showLabel = value == this.Step || (this.ScaleAxis.Style & AxisStyles.ShowIntermediateLogLabels) != AxisStyles.None;
				}
			}
			return this.NextSample(false, this.Step, ref previous);
		}

		protected override double AdvanceValue(double value)
		{
			return value + this.Step;
		}

		public virtual string FormatLabel(double value, ValueFormat format)
		{
			return format.FormatNumber(value);
		}

		private int AdjustDecimals(AxisFormat format, int decimals)
		{
			if (format == AxisFormat.Percentage)
			{
				decimals += 2;
			}
			else if (format == AxisFormat.Scientific)
			{
				double largest = Math.Max(Math.Abs(this.ScaleAxis.Min), Math.Abs(this.ScaleAxis.Max));
				// Example: a largest value of 5000 gives ceil(3.7) - 1 = 3, so three fewer
				// decimals.
				int magnitude = (int)(Math.Ceiling(Math.Log10(largest)) - 1.0);
				decimals -= magnitude;
			}
			return decimals;
		}
	}
}
