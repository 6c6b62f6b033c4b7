using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>The marker of a data point about to be painted, or just painted: a handler of the first
	/// event that sets Handled paints the marker itself.</summary>
	public class PaintMarkerEventArgs : EventArgs
	{
		private readonly Graphics graphics;
		private readonly int series;
		private readonly int point;
		private readonly Point location;
		private bool handled;

		public PaintMarkerEventArgs(Graphics graphics, int series, int point, Point location)
		{
			this.graphics = graphics;
			this.series = series;
			this.point = point;
			this.location = location;
		}

		public Graphics Graphics
		{
			get { return graphics; }
		}

		public int Series
		{
			get { return series; }
		}

		public int Point
		{
			get { return point; }
		}

		/// <summary>The centre of the marker on the screen.</summary>
		public Point Location
		{
			get { return location; }
		}

		public bool Handled
		{
			get { return handled; }
			set { handled = value; }
		}
	}
}
