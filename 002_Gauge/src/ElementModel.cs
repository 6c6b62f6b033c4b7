using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.VectorialEngine;

/// <summary>
/// One use of a resource library image: its shapes, drawn through the masks of the element that
/// shows it.
/// </summary>
internal sealed class ElementModel
{
	private readonly MetaDataComposite composite;

	public ElementModel(MetaDataComposite composite)
	{
		this.composite = composite;
	}

	public SizeF Size
	{
		get { return this.composite.Size; }
	}

	public PointF Pivot
	{
		get { return this.composite.Pivot; }
	}

	/// <summary>The image's shapes.</summary>
	public ShapeCollection Shapes()
	{
		return this.composite.Shapes;
	}

	/// <summary>A new set of masks, one a shape, all shown in the shapes' own colours.</summary>
	public MaskState CreateMaskState()
	{
		return new MaskState(this.composite.Shapes);
	}

	/// <summary>Whether the image's effects stay out of the paths its masks are queried by.</summary>
	public bool SeparatesEffects()
	{
		return this.composite.SeparateEffects;
	}

	/// <summary>
	/// The image's own hit areas; it has none apart from the outline of the element showing it.
	/// </summary>
	public PathHitTarget[] HitTargets()
	{
		return new PathHitTarget[0];
	}

	/// <summary>An element showing this image for the target, coloured by the colourable.</summary>
	public ElementBase CreateElement(IHitTestTarget target, ChartFX.WinForms.Gauge.Primitives.IColorable color)
	{
		return new MaskedElement(target, color, this);
	}

	/// <summary>Fills each shown shape in its mask's colour.</summary>
	public void Fill(ChartFX.WinForms.Internal.IGraphicsEx graphics, MaskState state)
	{
		foreach (Shape shape in this.composite.Shapes)
		{
			this.FillShape(graphics, state.MaskOf(shape));
		}
	}

	/// <summary>
	/// As the other overload, with the shadows limited to the clipper's path, which is in device
	/// units.
	/// </summary>
	public void Fill(ChartFX.WinForms.Internal.IGraphicsEx graphics, MaskState state, Clipper clipper)
	{
		foreach (Shape shape in this.composite.Shapes)
		{
			Mask mask = state.MaskOf(shape);
			if ((shape.MaskType() & MaskTypes.Shadow) == 0)
			{
				this.FillShape(graphics, mask);
				continue;
			}
			Region clip = graphics.Clip;
			Matrix transform = graphics.Transform;
			graphics.Transform = new Matrix();
			CombineMode mode = clipper.Mode() == ClipMode.Union ? CombineMode.Union : clipper.Mode() == ClipMode.Exclude ? CombineMode.Exclude : CombineMode.Intersect;
			graphics.Graphics.SetClip(clipper.Path(), mode);
			graphics.Transform = transform;
			this.FillShape(graphics, mask);
			graphics.Clip = clip;
		}
	}

	private void FillShape(ChartFX.WinForms.Internal.IGraphicsEx graphics, Mask mask)
	{
		if (mask == null || !mask.IsVisible() || mask.Color.A == 0)
		{
			return;
		}
		using (Brush brush = new SolidBrush(mask.Color))
		{
			graphics.FillPath(brush, mask.Shape.Path());
		}
	}
}
