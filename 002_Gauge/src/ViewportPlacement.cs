/*
 * Places a masked element by an offset and a uniform scale, either as a matrix or pushed onto the
 * element.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

internal partial class ViewportPlacement
{
	private readonly PointF offset;

	private readonly float scale;

	public ViewportPlacement(ViewTransform transform, SizeF outerSize)
		: this(transform, outerSize, 0f)
	{
	}

	public System.Drawing.Drawing2D.Matrix CreateMatrix()
	{
		System.Drawing.Drawing2D.Matrix matrix = new System.Drawing.Drawing2D.Matrix();
		matrix.Translate(this.offset.X, this.offset.Y);
		// Matrix calls prepend by default, so points are scaled, then translated: scale 2 and
		// offset (10,5) send (1,1) to (12,7).
		matrix.Scale(this.scale, this.scale);
		return matrix;
	}

	public void ApplyTo(MaskedElement visualLayer)
	{
		((IPathNode)visualLayer).SetScale(this.scale);
		((IPathNode)visualLayer).SetOffset(this.offset);
	}
}
