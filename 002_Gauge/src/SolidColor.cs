using System.Drawing;

/// <summary>A plain colour standing as a colourable; its transparency is the colour's own.</summary>
internal sealed class SolidColor : ChartFX.WinForms.Gauge.Primitives.IColorable
{
	private readonly Color color;

	public SolidColor(Color color)
	{
		this.color = color;
	}

	public Color AppliedColor
	{
		get { return this.color; }
	}

	public int AlphaTransparency
	{
		get { return this.color.A; }
	}
}
