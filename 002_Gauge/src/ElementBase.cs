using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Gauge.HitDetection;

/// <summary>
/// A leaf of the gauge's drawing tree: something drawn in its own units, placed by a scale factor, a
/// move along its scale (a turn around the centre on a radial scale) and an offset.
/// </summary>
internal abstract class ElementBase : IPathNode, IDisposable
{
	private IHitTestTarget target;

	private bool visible = true;

	private object tag;

	private float scale = 1f;

	private Offset move = Offset.Empty;

	private PointF offset = PointF.Empty;

	private RenderLayer layer = RenderLayer.Indicator;

	protected ElementBase()
	{
	}

	protected ElementBase(IHitTestTarget target)
	{
		this.target = target;
	}

	protected abstract void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics);

	/// <summary>Frees what the element holds for drawing; an element holding nothing has nothing to free.</summary>
	public virtual void Release()
	{
	}

	/// <summary>Drops the element's link to its hit-test target and tag.</summary>
	public void Dispose()
	{
		this.target = null;
		this.tag = null;
	}

	/// <summary>The hit-test target the element stands for.</summary>
	public IHitTestTarget Target()
	{
		return this.target;
	}

	/// <summary>Shows or hides the element.</summary>
	public void SetVisible(bool value)
	{
		this.visible = value;
	}

	/// <summary>Whether the element is shown.</summary>
	public bool IsVisible()
	{
		return this.visible;
	}

	/// <summary>The object attached to the element.</summary>
	public object Tag()
	{
		return this.tag;
	}

	/// <summary>Sizes the element so that its own units span the given width.</summary>
	public virtual void Compute(float size)
	{
		this.scale = size;
	}

	public float GetScale()
	{
		return this.scale;
	}

	internal RenderLayer Layer
	{
		get { return this.layer; }
	}

	public virtual PathHitTarget[] Children()
	{
		return new PathHitTarget[0];
	}

	public virtual GraphicsPath BuildOutline()
	{
		return new GraphicsPath();
	}

	public virtual GraphicsPath[] GetVisiblePaths()
	{
		return new GraphicsPath[0];
	}

	/// <summary>
	/// Draws the element under its placement; a hidden element draws nothing.
	/// </summary>
	internal void Paint(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		if (!this.visible)
		{
			return;
		}
		GraphicsState state = graphics.Save();
		using (Matrix matrix = new Matrix())
		{
			((IPathNode)this).ApplyPlacement(matrix);
			graphics.MultiplyTransform(matrix, MatrixOrder.Prepend);
		}
		this.Draw(graphics);
		graphics.Restore(state);
	}

	void IPathNode.SetScaleLocation(float value)
	{
		this.scale = value;
	}

	void IPathNode.SetParalelMove(Offset value)
	{
		this.move = value;
	}

	void IPathNode.SetChildrenOrder(RenderLayer value)
	{
		this.layer = value;
	}

	void IPathNode.Refresh(DigitalUpdateEventArgs e)
	{
	}

	/// <summary>
	/// Offset first, then the turn along the scale, the move across it and the scale factor, so the
	/// element's own units are scaled before they are turned and moved.
	/// </summary>
	void IPathNode.ApplyPlacement(Matrix matrix)
	{
		matrix.Translate(this.offset.X, this.offset.Y);
		matrix.Rotate(this.move.Y);
		matrix.Translate(this.move.X, 0f);
		matrix.Scale(this.scale, this.scale);
	}

	void IPathNode.SetScale(float value)
	{
		this.scale = value;
	}

	void IPathNode.SetOffset(PointF value)
	{
		this.offset = value;
	}
}
