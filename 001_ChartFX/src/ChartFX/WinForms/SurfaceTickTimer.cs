using System;

namespace ChartFX.WinForms
{
	/// <summary>A timer that calls a handler on every tick, starting after the given interval.</summary>
	internal sealed class SurfaceTickTimer : SurfaceTimer
	{
		internal SurfaceTickTimer(EventHandler tick, int interval)
		{
			Interval = interval;
			timer.Tick += tick;
		}
	}
}
