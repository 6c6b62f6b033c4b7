/*
 * Stands in wherever an overlay is required but nothing should show: it reports itself empty with
 * empty bounds, and every other member does nothing.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

internal sealed class EmptyOverlay : IOverlay
{
	public bool IsEmpty()
	{
		return true;
	}

	public Rectangle Bounds()
	{
		return Rectangle.Empty;
	}

	public void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
	}

	public void AddPath(ContainerNode nHitTarget, GraphicsPath gpPath, System.Drawing.Drawing2D.Matrix transf)
	{
	}

	public void Register(ContainerNode nHitTarget)
	{
	}

	public void Dispose()
	{
	}
}
