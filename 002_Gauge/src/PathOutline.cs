/*
 * Strokes a path with a solid pen of the given color and width, tied to a hit-test target; the
 * element owns the path and Release disposes it.
 */
using ChartFX.WinForms.Gauge.HitDetection;
using System.Drawing;
using System.Drawing.Drawing2D;

internal sealed class PathOutline : ElementBase
{
	private readonly Color color;

	private readonly GraphicsPath path;

	private readonly float lineWidth;

	public PathOutline(IHitTestTarget target, System.Drawing.Drawing2D.GraphicsPath path, Color nColor, float fLineWidth)
		: base(target)
	{
		this.path = path;
		this.color = nColor;
		this.lineWidth = fLineWidth;
	}

	public override void Release()
	{
		this.path.Dispose();
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		using (Pen pen = new Pen(this.color, this.lineWidth))
		{
			graphics.DrawPath(pen, this.path);
		}
	}
}
