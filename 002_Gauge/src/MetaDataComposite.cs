using System.Drawing;

/// <summary>
/// A gauge image of the resource library: its shapes, its size and the point it turns and is placed
/// around, in the image's own units.
/// </summary>
internal sealed class MetaDataComposite
{
	private readonly ShapeCollection shapes = new ShapeCollection();

	private readonly SizeF size;

	private readonly PointF pivot;

	private readonly bool separateEffects;

	public MetaDataComposite(SizeF size, PointF pivot, bool separateEffects)
	{
		this.size = size;
		this.pivot = pivot;
		this.separateEffects = separateEffects;
	}

	public ShapeCollection Shapes
	{
		get { return this.shapes; }
	}

	public SizeF Size
	{
		get { return this.size; }
	}

	public PointF Pivot
	{
		get { return this.pivot; }
	}

	/// <summary>Whether the image's effects stay out of the paths its masks are queried by.</summary>
	public bool SeparateEffects
	{
		get { return this.separateEffects; }
	}
}
