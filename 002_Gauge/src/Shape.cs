using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Gauge.VectorialEngine;

/// <summary>
/// One shape of a gauge image: its path in the image's units, what it stands for, and the colour it
/// has until an element colours it.
/// </summary>
internal sealed class Shape
{
	private readonly GraphicsPath path;

	private readonly MaskTypes maskType;

	private readonly Color color;

	public Shape(GraphicsPath path, MaskTypes maskType, Color color)
	{
		this.path = path;
		this.maskType = maskType;
		this.color = color;
	}

	/// <summary>What the shape stands for.</summary>
	public MaskTypes MaskType()
	{
		return this.maskType;
	}

	/// <summary>The shape's path, in the image's units.</summary>
	public GraphicsPath Path()
	{
		return this.path;
	}

	public Color Color
	{
		get { return this.color; }
	}
}
