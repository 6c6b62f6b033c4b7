/*
 * Marks a point with a cross by handing its location, cross width and color to
 * GaugeHeaderSerializer.DrawCross on every draw.
 */
using System.Drawing;

internal sealed class DotShape : ElementBase
{
	private readonly Color color;

	private readonly float crossWidth;

	private readonly PointF location;

	public DotShape(PointF location, float crossWidth, Color color)
	{
		this.location = location;
		this.crossWidth = crossWidth;
		this.color = color;
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		GaugeHeaderSerializer.DrawCross(graphics, this.location, this.crossWidth, this.color);
	}
}
