using System.Drawing;
using ChartFX.WinForms.Gauge.VectorialEngine;

/// <summary>
/// How one shape of an element's image is drawn: shown or not, and in which colour. Effects keep
/// their own transparency; other shapes take the element's.
/// </summary>
internal sealed class Mask
{
	private readonly Shape shape;

	private Color color;

	private bool visible = true;

	public Mask(Shape shape)
	{
		this.shape = shape;
		this.color = shape.Color;
	}

	public Shape Shape
	{
		get { return this.shape; }
	}

	public Color Color
	{
		get { return this.color; }
	}

	/// <summary>What the shape stands for.</summary>
	public MaskTypes MaskType()
	{
		return this.shape.MaskType();
	}

	/// <summary>Whether the shape is shown.</summary>
	public bool IsVisible()
	{
		return this.visible;
	}

	internal void SetVisible(bool value)
	{
		this.visible = value;
	}

	/// <summary>Whether the shape keeps its own transparency.</summary>
	public bool KeepsOwnAlpha()
	{
		return (this.shape.MaskType() & MaskTypes.SpecialEffects) != 0;
	}

	/// <summary>Colours the shape, keeping its current transparency.</summary>
	public void SetColor(Color value)
	{
		this.color = Color.FromArgb(this.color.A, value);
	}

	/// <summary>Sets the shape's transparency (0 clear, 255 opaque).</summary>
	public void SetAlpha(int alpha)
	{
		this.color = Color.FromArgb(alpha, this.color);
	}
}
