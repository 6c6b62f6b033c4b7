using System.Drawing;
using System.Drawing.Drawing2D;

/// <summary>A path filled with a brush; owns both and frees them on release.</summary>
internal sealed class BrushedPath : ElementBase
{
	private readonly GraphicsPath path;

	private readonly Brush brush;

	public BrushedPath(GraphicsPath path, Brush brush)
	{
		this.path = path;
		this.brush = brush;
	}

	public override void Release()
	{
		this.path.Dispose();
		this.brush.Dispose();
		base.Dispose();
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		graphics.FillPath(this.brush, this.path);
	}
}
