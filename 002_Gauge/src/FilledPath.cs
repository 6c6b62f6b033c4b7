/*
 * Fills a path with a solid color whose alpha is replaced by the given transparency. The element
 * owns the path, and Release disposes it before the base disposal.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

internal sealed class FilledPath : ElementBase
{
	private readonly Color color;

	private readonly GraphicsPath path;

	private readonly int alpha;

	public FilledPath(System.Drawing.Drawing2D.GraphicsPath path, Color color, int nAlphaTransparency)
	{
		this.path = path;
		this.color = color;
		this.alpha = nAlphaTransparency;
	}

	public override void Release()
	{
		this.path.Dispose();
		base.Dispose();
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		// Color.FromArgb throws ArgumentException when the alpha lies outside 0 to 255.
		using (Brush brush = new SolidBrush(Color.FromArgb(this.alpha, this.color)))
		{
			graphics.FillPath(brush, this.path);
		}
	}
}
