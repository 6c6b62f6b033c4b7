using System.Collections;
using ChartFX.WinForms.Gauge.VectorialEngine;

/// <summary>
/// The masks of one element's image, one a shape: found by shape or by what the shapes stand for.
/// </summary>
internal sealed class MaskState
{
	private readonly Hashtable masks = new Hashtable();

	private readonly ArrayList ordered = new ArrayList();

	public MaskState(ShapeCollection shapes)
	{
		foreach (Shape shape in shapes)
		{
			Mask mask = new Mask(shape);
			this.masks[shape] = mask;
			this.ordered.Add(mask);
		}
	}

	/// <summary>The number of masks.</summary>
	public int Count()
	{
		return this.ordered.Count;
	}

	/// <summary>The number of masks standing for any of the types.</summary>
	public int CountOf(MaskTypes type)
	{
		return this.GetMaskData(type).Length;
	}

	/// <summary>The shape's mask, or null for a shape of another image.</summary>
	public Mask MaskOf(Shape shape)
	{
		return (Mask)this.masks[shape];
	}

	public Mask[] GetMaskData(MaskTypes type)
	{
		ArrayList found = new ArrayList();
		foreach (Mask mask in this.ordered)
		{
			if ((mask.MaskType() & type) != 0)
			{
				found.Add(mask);
			}
		}
		return (Mask[])found.ToArray(typeof(Mask));
	}

	public void SetMaskDataShowState(MaskTypes type, bool show)
	{
		foreach (Mask mask in this.GetMaskData(type))
		{
			mask.SetVisible(show);
		}
	}
}
