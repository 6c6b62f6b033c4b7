/*
 * Strokes a rectangle outline with a chosen line width, dash style and alpha. The shorter
 * constructors chain into the full one, defaulting to a solid line and then to alpha 50.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

internal sealed class DashedRectangle : ElementBase
{
	private readonly Color color;

	private readonly RectangleF bounds;

	private readonly float lineWidth;

	private readonly System.Drawing.Drawing2D.DashStyle dashStyle;

	private readonly byte alpha;

	public DashedRectangle(RectangleF nBoundsToDraw, Color nColor, float fLineWidth)
		: this(nBoundsToDraw, nColor, fLineWidth, System.Drawing.Drawing2D.DashStyle.Solid)
	{
	}

	public DashedRectangle(RectangleF nBoundsToDraw, Color nColor, float fLineWidth, System.Drawing.Drawing2D.DashStyle dashstyle)
		: this(nBoundsToDraw, nColor, fLineWidth, dashstyle, 50)
	{
	}

	public DashedRectangle(RectangleF nBoundsToDraw, Color nColor, float fLineWidth, System.Drawing.Drawing2D.DashStyle dashstyle, byte alpha)
	{
		this.bounds = nBoundsToDraw;
		this.color = nColor;
		this.lineWidth = fLineWidth;
		this.dashStyle = dashstyle;
		this.alpha = alpha;
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		// The stored alpha replaces the color's own alpha while its red, green and blue stay, so
		// Color.Red with alpha 50 draws as a faint red.
		using (Pen pen = new Pen(Color.FromArgb(this.alpha, this.color), this.lineWidth))
		{
			pen.DashStyle = this.dashStyle;
			graphics.DrawRectangle(pen, this.bounds.X, this.bounds.Y, this.bounds.Width, this.bounds.Height);
		}
	}
}
