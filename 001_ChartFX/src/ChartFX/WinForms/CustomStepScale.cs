/*
 * Places axis ticks at a repeating sequence of uneven intervals rather than one fixed step, and
 * falls back to the base tick logic when no step array is given. GetTickValue walks the sequence
 * from the offset to find the first tick and leaves index at the entry after it. AdvanceValue and
 * GetTickPosition then continue that same cycle, so the walk has to run before the advances.
 */
namespace ChartFX.WinForms
{
	internal class CustomStepScale : TickScale
	{
		private double[] steps;
		/// <summary>
		/// Position in steps of the next interval to apply. GetTickValue resets it to 0 and
		/// AdvanceValue moves it on, wrapping with modulo.
		/// </summary>
		private int index;

		public CustomStepScale(Axis axis, double[] customSteps) : base(axis, null, 0)
		{
			this.steps = customSteps;
		}

        public override double GetTickValue(double value, double offset, double step, ref bool isLabel)
        {
            if (steps == null)
                return base.GetTickValue(value, offset, step, ref isLabel);

            // This walks the steps cyclically from offset until reaching value. index is left at the
            // next step so AdvanceValue continues the same cycle. If offset >= value, the offset is
            // zero or negative.
            var total = offset;
            index = 0;

            while(total < value)
            {
                total += steps[index];
                index = (index + 1) % steps.Length;
            }

            // Example: with steps {1, 2}, offset 0 and value 2.5, the totals run 1 then 3, so the
            // result is 0.5 and index wraps back to 0.
            return total - value;
        }

        public override double GetTickPosition(double value, double offset, out bool fromData, out bool showLabel, ref double previous)
        {
            showLabel = true;
            fromData = true;
            if (this.steps != null)
            {
                return this.AdvanceValue(value) - value;
            }
            return base.GetTickPosition(value, offset, out fromData, out showLabel, ref previous);
        }

        protected override double AdvanceValue(double value)
        {
            if (this.steps == null)
            {
                return value + this.Step;
            }
            // The sign of the previous step is kept, so a negative step walks the custom intervals
            // downward.
            this.Step = ((this.Step < 0.0) ? (-this.steps[this.index]) : this.steps[this.index]);
            this.index = (this.index + 1) % this.steps.Length;
            return value + this.Step;
        }
    }
}
