using System;
using System.Windows.Forms;

namespace ChartFX.WinForms
{
	/// <summary>
	/// A timer of the chart's draw surface (the credits banner ticks with it): Start() starts it,
	/// Stop(reason, stop) stops it, Interval sets the time to the next tick in milliseconds.
	/// </summary>
	internal abstract class SurfaceTimer : IDisposable
	{
		protected readonly Timer timer = new Timer();

		internal int Interval
		{
			get { return timer.Interval; }
			set { timer.Interval = Math.Max(1, value); }
		}

		/// <summary>Starts the timer.</summary>
		internal void Start()
		{
			timer.Start();
		}

		/// <summary>Stops the timer when stop is true.</summary>
		internal void Stop(int reason, bool stop)
		{
			if (stop)
				timer.Stop();
		}

		public void Dispose()
		{
			timer.Stop();
			timer.Dispose();
		}
	}
}
