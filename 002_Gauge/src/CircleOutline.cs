/*
 * Strokes a faint full ellipse inside the stored bounds, sweeping 0 to 360 degrees with a
 * 0.05-wide pen at alpha 50.
 */
using System.Drawing;

internal sealed class CircleOutline : ElementBase
{
	private readonly Color color;

	private readonly RectangleF bounds;

	public CircleOutline(RectangleF boundsToDraw, Color outlineColor)
	{
		this.bounds = boundsToDraw;
		this.color = outlineColor;
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		using (Pen pen = new Pen(Color.FromArgb(50, this.color), 0.05f))
		{
			graphics.DrawArc(pen, this.bounds.X, this.bounds.Y, this.bounds.Width, this.bounds.Height, 0, 360);
		}
	}
}
