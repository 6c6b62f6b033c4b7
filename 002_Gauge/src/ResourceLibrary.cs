using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Gauge;
using ChartFX.WinForms.Gauge.Globalization;
using ChartFX.WinForms.Gauge.VectorialEngine;

/// <summary>
/// The gauge's library of images and character designs, found by style. The artwork of the named
/// styles is not among the gauge's sources, so every style of a kind is drawn with the one plain
/// image of its kind made here: a needle pointing along its axis from its pivot, a round cap with a
/// light effect. Character styles are told apart by the segments their names give.
/// </summary>
internal sealed class ResourceLibrary
{
	private static readonly ResourceLibrary current = new ResourceLibrary();

	private readonly MetaDataNeedle needle;

	private readonly MetaDataRadialCap cap;

	private readonly DigitalMapping sevenSegments = DigitalMapping.CreateSevenSegments();

	private readonly DigitalMapping fourteenSegments = DigitalMapping.CreateFourteenSegments();

	private ResourceLibrary()
	{
		this.needle = new MetaDataNeedle(CreateNeedleImage());
		this.cap = new MetaDataRadialCap(CreateCapImage(), false);
	}

	public static ResourceLibrary Current
	{
		get { return current; }
	}

	/// <summary>
	/// A needle 100 units long from its pivot to its tip with a short tail, its shadow beneath it
	/// and its hub in the cap's colour.
	/// </summary>
	private static MetaDataComposite CreateNeedleImage()
	{
		MetaDataComposite image = new MetaDataComposite(new SizeF(100f, 100f), PointF.Empty, true);
		PointF[] outline = new PointF[] { new PointF(-18f, -4f), new PointF(100f, 0f), new PointF(-18f, 4f) };
		GraphicsPath shadow = new GraphicsPath();
		shadow.AddPolygon(outline);
		using (Matrix matrix = new Matrix())
		{
			matrix.Translate(2f, -2f);
			shadow.Transform(matrix);
		}
		image.Shapes.Add(new Shape(shadow, MaskTypes.Shadow, Color.FromArgb(60, Color.Black)));
		GraphicsPath body = new GraphicsPath();
		body.AddPolygon(outline);
		image.Shapes.Add(new Shape(body, MaskTypes.Color, Color.Red));
		GraphicsPath hub = new GraphicsPath();
		hub.AddEllipse(-6f, -6f, 12f, 12f);
		image.Shapes.Add(new Shape(hub, MaskTypes.CapColor, Color.DimGray));
		return image;
	}

	/// <summary>A round cap 100 units across around its pivot, with a light effect over its upper half.</summary>
	private static MetaDataComposite CreateCapImage()
	{
		MetaDataComposite image = new MetaDataComposite(new SizeF(100f, 100f), PointF.Empty, true);
		GraphicsPath disc = new GraphicsPath();
		disc.AddEllipse(-50f, -50f, 100f, 100f);
		image.Shapes.Add(new Shape(disc, MaskTypes.Color, Color.DimGray));
		GraphicsPath light = new GraphicsPath();
		light.AddEllipse(-35f, 0f, 70f, 42f);
		image.Shapes.Add(new Shape(light, MaskTypes.LightEffect, Color.FromArgb(90, Color.White)));
		return image;
	}

	public MetaDataNeedle GetMetaDataNeedle(NeedleStyle style)
	{
		return this.needle;
	}

	public MetaDataRadialCap GetMetaDataRadialCap(RadialCapStyle style)
	{
		return this.cap;
	}

	/// <summary>
	/// The segments of a character style by its name: seven segments, a dot matrix (Led), or
	/// fourteen segments (also for sixteen segments and any other name).
	/// </summary>
	public MetaDataDigitalCharacter Find(DigitalCharacterStyle style)
	{
		string name = style != null ? style.Name : string.Empty;
		if (name.StartsWith("Seven"))
		{
			return new MetaDataDigitalCharacter(DigitalMappingType.SevenSegments);
		}
		if (name.StartsWith("Led") || name.StartsWith("Dot"))
		{
			return new MetaDataDigitalCharacter(DigitalMappingType.Led);
		}
		return new MetaDataDigitalCharacter(DigitalMappingType.FourteenSegments);
	}

	/// <summary>The characters of the kind of display; a dot matrix shows those of seven segments.</summary>
	public DigitalMapping Find(DigitalMappingType mapping)
	{
		return mapping == DigitalMappingType.FourteenSegments ? this.fourteenSegments : this.sevenSegments;
	}
}
