namespace ChartFX.WinForms
{
	internal class CustomStepScale : TickScale
	{
		private double[] steps;
		private int index;

		public CustomStepScale(Axis A_0, double[] A_1) : base(A_0, null, 0)
		{
			this.steps = A_1;
		}

        public override double GetTickValue(double A_0, double A_1, double A_2, ref bool A_3)
        {
            if (steps == null)
                return base.GetTickValue(A_0, A_1, A_2, ref A_3);

            // This walks the steps cyclically from A_1 until reaching A_0. index is left at the
            // next step so AdvanceValue continues the same cycle. If A_1 >= A_0, the offset is
            // zero or negative.
            var total = A_1;
            index = 0;

            while(total < A_0)
            {
                total += steps[index];
                index = (index + 1) % steps.Length;
            }

            return total - A_0;
        }

        public override double GetTickPosition(double A_0, double A_1, out bool A_2, out bool A_3, ref double A_4)
        {
            A_3 = true;
            A_2 = true;
            if (this.steps != null)
            {
                return this.AdvanceValue(A_0) - A_0;
            }
            return base.GetTickPosition(A_0, A_1, out A_2, out A_3, ref A_4);
        }

        protected override double AdvanceValue(double A_0)
        {
            if (this.steps == null)
            {
                return A_0 + this.Step;
            }
            // The sign of the current Step is kept, so a negative step keeps moving backwards
            // through the same sizes.
            this.Step = ((this.Step < 0.0) ? (-this.steps[this.index]) : this.steps[this.index]);
            this.index = (this.index + 1) % this.steps.Length;
            return A_0 + this.Step;
        }
    }
}
