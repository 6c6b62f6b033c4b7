using System.Drawing;
using System.Drawing.Drawing2D;

internal partial class ViewTransform
{
	/// <summary>
	/// Maps the image's units so that its pivot lands on the origin and its width spans BaseScale;
	/// a vertical image is then turned a quarter and a far-aligned one mirrored.
	/// </summary>
	private void Initialize(ElementModel metaData, Orientation2 orientation, Alignment alignment)
	{
		this.imageSize = metaData.Size;
		this.offset = metaData.Pivot;
		float factor = this.BaseScale() / this.imageSize.Width;
		this.transform.Scale(factor, factor);
		this.transform.Translate(-this.offset.X, -this.offset.Y);
		if (orientation == Orientation2.Vertical)
		{
			this.transform.Rotate(-90f, MatrixOrder.Append);
		}
		if (alignment == Alignment.Far)
		{
			this.transform.Scale(-1f, 1f, MatrixOrder.Append);
		}
	}

	/// <summary>The width the image spans once mapped.</summary>
	public float GetImageSize()
	{
		return this.BaseScale();
	}
}
