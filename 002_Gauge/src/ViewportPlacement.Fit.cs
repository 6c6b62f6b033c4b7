using System;
using System.Drawing;

internal partial class ViewportPlacement
{
	/// <summary>
	/// Fits the mapped image, whole and centred, into the outer size less the margin on each side:
	/// the scale is the larger one at which it fits, and the offset is where its pivot lands.
	/// </summary>
	public ViewportPlacement(ViewTransform transform, SizeF outerSize, float margin)
	{
		float width = outerSize.Width - 2f * margin;
		float height = outerSize.Height - 2f * margin;
		this.scale = Math.Min(width / transform.BaseScale(), height / transform.Aspect());
		float left = margin + (width - transform.BaseScale() * this.scale) / 2f;
		float top = margin + (height - transform.Aspect() * this.scale) / 2f;
		this.offset = new PointF(left + transform.LeftSpace() * this.scale, top + transform.TopSpace() * this.scale);
	}
}
