using System;
using System.Drawing;

namespace ChartFX.WinForms
{
	/// <summary>Hands out the colours of a blend from one colour to another in a number of even steps, in order:
	/// the first is the start colour, the last the end colour.</summary>
	public class ColorBlender
	{
		private readonly Color from;
		private readonly Color to;
		private readonly int steps;
		private int current;

		public ColorBlender(Color from, Color to, int steps)
		{
			this.from = from;
			this.to = to;
			this.steps = Math.Max(steps, 1);
		}

		/// <summary>Starts the sequence again at the start colour.</summary>
		public void StartBlending()
		{
			current = 0;
		}

		public Color NextColor()
		{
			double t = steps == 1 ? 0.0 : Math.Min(current, steps - 1) / (double)(steps - 1);
			current++;
			return Color.FromArgb(
				Blend(from.A, to.A, t), Blend(from.R, to.R, t), Blend(from.G, to.G, t), Blend(from.B, to.B, t));
		}

		private static int Blend(int a, int b, double t)
		{
			return (int)Math.Round(a + (b - a) * t);
		}
	}
}
