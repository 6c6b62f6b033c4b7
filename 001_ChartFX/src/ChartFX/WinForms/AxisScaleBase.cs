/*
 * Walks an optional data array so that axis ticks land on actual data values, skipping hidden
 * entries. SeekStart puts the cursor (index and current) on the first visible value. Each
 * NextSample call then moves the target on by one step and counts the samples it passed. lastValue
 * keeps the result for ResolveValue. Without data, these methods return their input unchanged.
 */
using System;

namespace ChartFX.WinForms
{
	internal abstract class AxisScaleBase
	{
		private IDataArray data;

		private double lastValue;

		private int index;

		private double current;

		protected double Step;

		private int count;

		private bool hasData;

		protected Axis ScaleAxis;

		protected abstract double AdvanceValue(double value);

		public AxisScaleBase(Axis axis, IDataArray dataArray, int dataCount)
		{
			this.data = dataArray;
			this.ScaleAxis = axis;
			this.count = dataCount;
			this.Initialize();
		}

		/// <summary>
		/// Returns how many samples were consumed on the way to current plus step, or one fewer
		/// with excludeLast. Example: data 0,1,2,3, index 0, current 0, step 2; samples 0, 1 and 2
		/// are passed, 3 exceeds the target and stops the walk, so index becomes 3 and 3 is
		/// returned.
		/// </summary>
		protected double NextSample(bool excludeLast, double step, ref double previous)
		{
			if (!this.hasData)
			{
				return step;
			}
			int total = this.count;
			if (this.index >= total)
			{
				previous = this.lastValue = this.current;
				return step;
			}
			double value = this.current;
			int skipped = 0;
			previous = this.current;
			this.current += step;
			// The slack scales with the step so that rounding error in the running sum does not
			// push an equal sample past the target.
			double tolerance = step / 1000000.0;
			bool reachedEnd = false;
			while (true)
			{
				double sample = this.data[this.index + skipped];
				if (!DataValues.IsHiddenValue(sample))
				{
					value = sample;
					if (value > this.current + tolerance)
					{
						// A first sample already past the target moves the target forward in whole
						// AdvanceValue steps instead of ending the walk with nothing consumed.
						if (skipped != 0)
						{
							break;
						}
						while (value > this.current + tolerance)
						{
							this.current = this.AdvanceValue(this.current);
						}
					}
				}
				skipped++;
				if (this.index + skipped >= total)
				{
					reachedEnd = true;
					break;
				}
			}
			if (reachedEnd)
			{
				if (Math.Abs(value - this.current) > tolerance)
				{
					skipped++;
				}
				else
				{
					this.index++;
				}
				this.current = value;
			}
			this.index += skipped;
			this.lastValue = this.current;
			if (excludeLast)
			{
				return skipped - 1;
			}
			return skipped;
		}

		protected void Initialize()
		{
			this.index = 0;
			this.hasData = (this.data != null && this.data.HasData);
		}

		protected double SeekStart(double value, double offset)
		{
			if (!this.hasData)
			{
				return value;
			}
			this.index = (int)(value - offset);
			this.current = this.data[this.index];
			int total = this.count;
			while (DataValues.IsHiddenValue(this.current))
			{
				this.index++;
				if (this.index >= total)
				{
					// Only hidden values remain, so the scale falls back to the no-data path with
					// a unit step.
					this.hasData = false;
					this.Step = 1.0;
					return this.ScaleAxis.Min;
				}
				this.current = this.data[this.index];
			}
			return this.current;
		}

		protected double ResolveValue(double value)
		{
			if (!this.hasData)
			{
				return value;
			}
			return this.lastValue;
		}

		public bool HasData()
		{
			return this.hasData;
		}
	}
}
