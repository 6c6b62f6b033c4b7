/*
 * Owns a Matrix, disposed with it, and derives margins around a stored offset from the stored
 * image size, measured in a frame where the image is BaseScale (2) units wide and Aspect units
 * high.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

internal partial class ViewTransform : IDisposable
{
	private SizeF imageSize;

	private PointF offset;

	private readonly System.Drawing.Drawing2D.Matrix transform;

	public ViewTransform(ElementModel metaData)
		: this(metaData, Orientation2.Horizontal)
	{
	}

	public ViewTransform(ElementModel metaData, Orientation2 orientation)
		: this(metaData, orientation, Alignment.Near)
	{
	}

	public ViewTransform(ElementModel metaData, Orientation2 orientation, Alignment alignment)
	{
		this.transform = new System.Drawing.Drawing2D.Matrix();
		this.Initialize(metaData, orientation, alignment);
	}

	public void Dispose()
	{
		this.transform.Dispose();
	}

	public System.Drawing.Drawing2D.Matrix Transform()
	{
		return this.transform;
	}

	public float BaseScale()
	{
		return 2f;
	}

	/// <summary>
	/// A 200 by 100 image gives 2*100/200 = 1.
	/// </summary>
	public float Aspect()
	{
		return this.BaseScale() * this.imageSize.Height / this.imageSize.Width;
	}

	/// <summary>
	/// With image 200 by 100 and offset (50,25): bottom 0.75 and top 0.25 sum to the aspect 1, left
	/// 0.5 and right 1.5 sum to 2.
	/// </summary>
	public float BottomSpace()
	{
		return (this.imageSize.Height - this.offset.Y) * this.Aspect() / this.imageSize.Height;
	}

	public float TopSpace()
	{
		return this.offset.Y * this.Aspect() / this.imageSize.Height;
	}

	public float LeftSpace()
	{
		return this.offset.X * this.BaseScale() / this.imageSize.Width;
	}

	public float RightSpace()
	{
		return (this.imageSize.Width - this.offset.X) * this.BaseScale() / this.imageSize.Width;
	}
}
