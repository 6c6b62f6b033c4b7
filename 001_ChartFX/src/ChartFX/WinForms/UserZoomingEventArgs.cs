using System;

namespace ChartFX.WinForms
{
	/// <summary>The rectangle the user dragged to zoom, in pixels of the plot window: a handler that sets
	/// Handled zooms itself, and the chart leaves its axes as they are.</summary>
	public class UserZoomingEventArgs : EventArgs
	{
		private readonly int x1;
		private readonly int y1;
		private readonly int x2;
		private readonly int y2;
		private bool handled;

		public UserZoomingEventArgs(int x1, int y1, int x2, int y2)
		{
			this.x1 = x1;
			this.y1 = y1;
			this.x2 = x2;
			this.y2 = y2;
		}

		public int X1
		{
			get { return x1; }
		}

		public int Y1
		{
			get { return y1; }
		}

		public int X2
		{
			get { return x2; }
		}

		public int Y2
		{
			get { return y2; }
		}

		public bool Handled
		{
			get { return handled; }
			set { handled = value; }
		}
	}
}
