using System;
using System.Drawing;

internal partial class ViewportPlacement
{
	/// <summary>
	/// Fits the mapped image, whole and centred, into the outer size less the margin on each side:
	/// the scale is the larger one at which it fits, and the offset is where its pivot lands.
	/// </summary>
	public ViewportPlacement(ViewTransform containerSizeInfo, SizeF outerSize, float margin)
	{
		float width = outerSize.Width - 2f * margin;
		float height = outerSize.Height - 2f * margin;
		this.scale = Math.Min(width / containerSizeInfo.BaseScale(), height / containerSizeInfo.Aspect());
		float left = margin + (width - containerSizeInfo.BaseScale() * this.scale) / 2f;
		float top = margin + (height - containerSizeInfo.Aspect() * this.scale) / 2f;
		this.offset = new PointF(left + containerSizeInfo.LeftSpace() * this.scale, top + containerSizeInfo.TopSpace() * this.scale);
	}
}
