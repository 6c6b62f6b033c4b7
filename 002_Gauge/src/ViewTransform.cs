using System;
using System.Drawing;
using System.Drawing.Drawing2D;

internal partial class ViewTransform : IDisposable
{
	private SizeF miraOut;

	private PointF offset;

	private readonly System.Drawing.Drawing2D.Matrix transform;

	public ViewTransform(ElementModel metaData)
		: this(metaData, Orientation2.Horizontal)
	{
	}

	public ViewTransform(ElementModel metaData, Orientation2 nInnerState)
		: this(metaData, nInnerState, Alignment.Near)
	{
	}

	public ViewTransform(ElementModel metaData, Orientation2 nInnerState, Alignment useAiInnerBorders)
	{
		this.transform = new System.Drawing.Drawing2D.Matrix();
		this.Initialize(metaData, nInnerState, useAiInnerBorders);
	}

	public void Dispose()
	{
		this.transform.Dispose();
	}

	public System.Drawing.Drawing2D.Matrix Transform()
	{
		return this.transform;
	}

	/// <summary>
	/// Fixed horizontal extent; the vertical extent in Aspect is derived from it.
	/// </summary>
	public float BaseScale()
	{
		return 2f;
	}

	/// <summary>
	/// Keeps the size's proportions: for a size of 200 x 100 this gives 2 * 100 / 200 = 1.
	/// </summary>
	public float Aspect()
	{
		return this.BaseScale() * this.miraOut.Height / this.miraOut.Width;
	}

	/// <summary>
	/// The room from the offset down to the bottom edge, in the same units. With height 100, offset
	/// Y 25 and aspect 1: (100 - 25) * 1 / 100 = 0.75.
	/// </summary>
	public float BottomSpace()
	{
		return (this.miraOut.Height - this.offset.Y) * this.Aspect() / this.miraOut.Height;
	}

	public float TopSpace()
	{
		return this.offset.Y * this.Aspect() / this.miraOut.Height;
	}

	/// <summary>
	/// With width 200, offset X 50 and base scale 2: 50 * 2 / 200 = 0.5. LeftSpace and RightSpace
	/// always add up to BaseScale.
	/// </summary>
	public float LeftSpace()
	{
		return this.offset.X * this.BaseScale() / this.miraOut.Width;
	}

	public float RightSpace()
	{
		return (this.miraOut.Width - this.offset.X) * this.BaseScale() / this.miraOut.Width;
	}
}
