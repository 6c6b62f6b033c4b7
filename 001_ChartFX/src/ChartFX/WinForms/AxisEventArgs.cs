/*
 * Event data carrying one Axis, set once by the constructor and exposed read-only.
 */
using System;

namespace ChartFX.WinForms
{
	/// <summary>The axis the user scrolled.</summary>
	public class AxisEventArgs : EventArgs
	{
		private readonly Axis axis;

		public AxisEventArgs(Axis axis)
		{
			this.axis = axis;
		}

		public Axis Axis
		{
			get { return axis; }
		}
	}
}
