using System;
using System.Drawing;

namespace ChartFX.WinForms
{
	public delegate void CustomPaintEventHandler(object sender, CustomPaintEventArgs e);

	/// <summary>
	/// Lets a handler paint on the chart before (PrePaint) or after (PostPaint) the chart paints
	/// itself; a PrePaint handler that sets Handled takes the place of the chart's own drawing.
	/// </summary>
	public class CustomPaintEventArgs : EventArgs
	{
		private readonly Graphics graphics;
		private readonly int width;
		private readonly int height;
		private bool handled;

		public CustomPaintEventArgs(Graphics graphics, int width, int height)
		{
			this.graphics = graphics;
			this.width = width;
			this.height = height;
		}

		public Graphics Graphics
		{
			get { return graphics; }
		}

		public int Width
		{
			get { return width; }
		}

		public int Height
		{
			get { return height; }
		}

		public bool Handled
		{
			get { return handled; }
			set { handled = value; }
		}
	}
}
