using System;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The window of a dockable bar (legend box, data grid, toolbar): it paints the bar, passes the
	/// mouse to it, and answers hit tests with it.
	/// </summary>
	internal sealed class HitTestContext : Control
	{
		readonly DockableBar bar;
		IChartCompatible chart;

		internal HitTestContext(DockableBar bar)
		{
			this.bar = bar;
			SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw, true);
		}

		/// <summary>The chart the bar belongs to.</summary>
		internal void SetChart(IChartCompatible chart)
		{
			this.chart = chart;
		}

		internal IHitTest GetHitTest()
		{
			return bar;
		}

		internal void SetDoubleBuffered(bool doubleBuffered)
		{
			SetStyle(ControlStyles.OptimizedDoubleBuffer, doubleBuffered);
		}

		/// <summary>Starts the hover time again, so the next rest of the mouse raises a new hover.</summary>
		internal new void ResetMouseEventArgs()
		{
			base.ResetMouseEventArgs();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			bar.PaintWithInfo(new GraphicsEx(e.Graphics), PaintBar.Background | PaintBar.Border | PaintBar.Client);
		}

		IDockableBarMouse Mouse
		{
			get { return bar as IDockableBarMouse; }
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (Mouse != null)
				Mouse.OnMouseDown(e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (Mouse != null)
				Mouse.OnMouseMove(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			if (Mouse != null)
				Mouse.OnMouseUp(e);
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			if (Mouse != null)
				Mouse.OnMouseEnter();
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			if (Mouse != null)
				Mouse.OnMouseLeave();
		}

		protected override void OnMouseHover(EventArgs e)
		{
			base.OnMouseHover(e);
			if (Mouse != null)
				Mouse.OnMouseHover();
		}
	}
}
