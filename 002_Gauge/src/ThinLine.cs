/*
 * Draws a faint straight line between two points with black at alpha 50 and a 0.05-wide pen.
 */
using System.Drawing;

internal sealed class ThinLine : ElementBase
{
	private readonly PointF from;

	private readonly PointF to;

	public ThinLine(PointF ptFrom, PointF ptTo)
	{
		this.from = ptFrom;
		this.to = ptTo;
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		using (Pen pen = new Pen(Color.FromArgb(50, Color.Black), 0.05f))
		{
			graphics.DrawLine(pen, this.from.X, this.from.Y, this.to.X, this.to.Y);
		}
	}
}
