using System;
using System.Collections.Generic;
using System.Drawing;

using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;

/// <summary>
/// An image skin. Loaded from a description and its images, it is the loader that the image borders
/// of one type share; GetLayout gives each border a layout of its own over the same skin, which holds
/// the border's color and ambient and paints the pieces through its painter.
/// </summary>
internal sealed class AdornmentLayout : AdornmentPainter, IBorderPainter
{
	internal ImageLocator PrimaryLocator;
	internal ImageLocator SecondaryLocator;
	// The color to colorize the skin with; empty takes the skin's own.
	internal Color SkinColor;
	// An adornment painted in place of the inner frame.
	internal IAdornment Inner;
	internal IFrameAmbient Ambient;

	private readonly AdornmentPainter painter;
	private readonly bool ownsImages;
	private List<KeyValuePair<BorderRegion, Rectangle>> pieces;

	/// <summary>
	/// Reads the description (pathLabel and label as ReadProperties takes them) from source and the
	/// images from baseSource, the mask images from maskSource when one is given. A missing mask image
	/// is a blank one; a missing border image leaves the skin with its mask alone.
	/// </summary>
	public AdornmentLayout(IDataReader source, IDataReader maskSource, IDataReader baseSource, string pathLabel, string label, IAdornment inner)
	{
		pieces = new List<KeyValuePair<BorderRegion, Rectangle>>();
		ReadProperties(source, pathLabel, label);
		if (maskSource == null)
			maskSource = baseSource;
		Image border = baseSource.ReadImage(ImageBorder.BorderImageFileName);
		Image mask = maskSource.ReadImage(ImageBorder.MaskImageFileName);
		Image maskExt = maskSource.ReadImage(ImageBorder.MaskExtImageFileName);
		List<KeyValuePair<BorderRegion, Rectangle>> innerPieces = pieces.FindAll(p => (p.Key & BorderRegion.Outer) == 0);
		List<KeyValuePair<BorderRegion, Rectangle>> outerPieces = pieces.FindAll(p => (p.Key & BorderRegion.Outer) != 0);
		if (mask == null && innerPieces.Count != 0)
			mask = ImageLocator.CreateBlank(innerPieces);
		if (maskExt == null && outerPieces.Count != 0)
			maskExt = ImageLocator.CreateBlank(outerPieces);
		PrimaryLocator = new ImageLocator();
		SecondaryLocator = new ImageLocator();
		foreach (KeyValuePair<BorderRegion, Rectangle> piece in innerPieces)
		{
			PrimaryLocator.Add(piece.Key, border, piece.Value);
			SecondaryLocator.Add(piece.Key, mask, piece.Value);
		}
		foreach (KeyValuePair<BorderRegion, Rectangle> piece in outerPieces)
			SecondaryLocator.Add(piece.Key, maskExt, piece.Value);
		pieces = null;
		Inner = inner;
		ownsImages = true;
	}

	// A border's layout over the skin.
	private AdornmentLayout(AdornmentLayout skin)
		: base(skin)
	{
		PrimaryLocator = skin.PrimaryLocator;
		SecondaryLocator = skin.SecondaryLocator;
		Inner = skin.Inner;
		painter = new CornerImagePainter(this);
	}

	/// <summary>The margins of the skin's inner object (with PainterFlags.InternalRectObj).</summary>
	internal Rectangle InternalRect
	{
		get { return PaddingRect; }
	}

	/// <summary>
	/// After the base description: the number of pieces, then for each its BorderRegion name and its
	/// bounds in the images.
	/// </summary>
	protected override void ReadCustom(IDataReader oReader)
	{
		int count = oReader.ReadInt();
		for (int n = 0; n < count; n++)
		{
			BorderRegion pos = (BorderRegion)Enum.Parse(typeof(BorderRegion), oReader.ReadString(), true);
			pieces.Add(new KeyValuePair<BorderRegion, Rectangle>(pos, ReadRectangle(oReader)));
		}
	}

	public override AdornmentLayout GetLayout()
	{
		return new AdornmentLayout(this);
	}

	/// <summary>The loader disposes the skin's images; a layout only its recoloring.</summary>
	public override void Dispose()
	{
		base.Dispose();
		if (ownsImages)
		{
			PrimaryLocator.Dispose();
			SecondaryLocator.Dispose();
		}
	}

	/// <summary>The color to colorize with.</summary>
	internal Color GetSkinColor()
	{
		return SkinColor;
	}

	internal void SetSkinColor(Color color)
	{
		SkinColor = color;
	}

	/// <summary>Releases the layout.</summary>
	internal void Release()
	{
		if (painter != null)
			painter.Dispose();
	}

	/// <summary>
	/// Gets ready to paint: the mask layer takes the border's color, else the skin's own color, else
	/// the ambient's color for the skin's element, else the external color.
	/// </summary>
	internal void PrepareColor(AdornmentPainter loader, Color colorExternal)
	{
		Color color = SkinColor;
		if (color.IsEmpty)
			color = loader.BorderColor;
		if (color.IsEmpty || color == Color.Transparent)
			color = Ambient != null ? ((IAmbientDisplay)Ambient).GetElementColor(loader.FillColorKind) : colorExternal;
		painter.SetRecolor(color);
	}

	/// <summary>The size of a piece.</summary>
	internal Size MeasurePiece(BorderRegion pos)
	{
		return painter.MeasureImage(pos);
	}

	/// <summary>Draws a piece over the rectangle; a piece the skin lacks is not drawn.</summary>
	internal void DrawPiece(IGraphicsEx gx, BorderRegion pos, ref Rectangle rc)
	{
		if (SecondaryLocator.Contains(pos))
			painter.DrawImageLayers(gx, pos, ref rc);
	}

	/// <summary>Lays a side's piece along the rectangle, dim thick; bulk for a side that runs horizontally.</summary>
	internal void TilePiece(IGraphicsEx gx, BorderRegion pos, ref Rectangle rc, int dim, bool bulk)
	{
		if (SecondaryLocator.Contains(pos))
			painter.DrawTiledEdges(gx, pos, ref rc, dim, bulk);
	}

	/// <summary>Draws the external corners when the skin has them.</summary>
	internal void PaintOuterCorners(ref PaintInfo pi, ref Rectangle rc)
	{
		if (SecondaryLocator.Contains(BorderRegion.OuterTopLeft) && SecondaryLocator.Contains(BorderRegion.OuterTopRight) &&
			SecondaryLocator.Contains(BorderRegion.OuterBottomLeft) && SecondaryLocator.Contains(BorderRegion.OuterBottomRight))
			painter.PaintCorners(ref pi, ref rc);
	}

	/// <summary>Insets the rectangle by the skin's pieces.</summary>
	internal bool InsetByPieces(ref Rectangle rc, bool bulk, AdornmentPainter loader)
	{
		return painter.InsetClientRect(ref rc, bulk, loader);
	}

	/// <summary>A rectangle of negative size is made empty, so the pieces are laid from its corner.</summary>
	internal void ClampToEmpty(ref Rectangle rc, AdornmentPainter loader)
	{
		if (rc.Width < 0)
			rc.Width = 0;
		if (rc.Height < 0)
			rc.Height = 0;
	}

	/// <summary>The rectangle less the margins (left, top, right, bottom in X, Y, Width, Height).</summary>
	internal Rectangle InsetByMargins(ref Rectangle rc, ref Rectangle margins)
	{
		return new Rectangle(rc.X + margins.X, rc.Y + margins.Y, rc.Width - margins.X - margins.Width, rc.Height - margins.Y - margins.Height);
	}

	/// <summary>
	/// The segments placed in the rectangle: a negative X or Y counts from its right or bottom, and a
	/// width or height of zero or less reaches that far short of its far edge. Null without segments.
	/// </summary>
	internal Rectangle[] PlaceSegments(BorderSegment[] segments, Rectangle rc)
	{
		if (segments == null)
			return null;
		Rectangle[] parts = new Rectangle[segments.Length];
		for (int n = 0; n < segments.Length; n++)
		{
			BorderSegment segment = segments[n];
			int x = segment.X >= 0 ? rc.Left + segment.X : rc.Right + segment.X;
			int y = segment.Y >= 0 ? rc.Top + segment.Y : rc.Bottom + segment.Y;
			int width = segment.Width > 0 ? segment.Width : rc.Right + segment.Width - x;
			int height = segment.Height > 0 ? segment.Height : rc.Bottom + segment.Height - y;
			parts[n] = new Rectangle(x, y, width, height);
		}
		return parts;
	}
}
