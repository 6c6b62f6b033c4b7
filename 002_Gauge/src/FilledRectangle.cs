/*
 * Fills a rectangle with a solid brush from an IColorable, optionally tied to a hit-test target.
 * The Color overload wraps the color in SolidColor and uses HitTargets.None.
 */
using ChartFX.WinForms.Gauge.HitDetection;
using System.Drawing;

internal sealed class FilledRectangle : ElementBase
{
	private readonly ChartFX.WinForms.Gauge.Primitives.IColorable color;

	private readonly RectangleF bounds;

	public FilledRectangle(RectangleF toBeDrawn, IHitTestTarget target, ChartFX.WinForms.Gauge.Primitives.IColorable color)
		: base(target)
	{
		this.bounds = toBeDrawn;
		this.color = color;
	}

	public FilledRectangle(RectangleF toBeDrawn, Color color)
		: this(toBeDrawn, HitTargets.None, new SolidColor(color))
	{
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		// AppliedColor is read on each draw, so a change to the colorable shows on the next
		// repaint without rebuilding the element.
		using (Brush brush = new SolidBrush(this.color.AppliedColor))
		{
			graphics.FillRectangle(brush, this.bounds.X, this.bounds.Y, this.bounds.Width, this.bounds.Height);
		}
	}
}
