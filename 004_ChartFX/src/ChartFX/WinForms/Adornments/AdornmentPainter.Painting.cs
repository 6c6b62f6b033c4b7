using System;
using System.Drawing;
using System.Drawing.Imaging;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// The painting side of a painter: one made from a layout carries the layout's description and
	/// draws the skin's pieces; the base draws nothing and insets only by a rectangle set with SetRect.
	/// </summary>
	internal abstract partial class AdornmentPainter
	{
		// The layout this painter was made from; null for one loaded from a description.
		internal AdornmentLayout Layout;
		// Recolors the secondary (mask) layer; built by SetRecolor for each paint.
		internal ImageAttributes recolorAttr;
		private Rectangle insetRect;
		private bool hasInsetRect;

		/// <summary>Takes over the description the layout was loaded with.</summary>
		protected AdornmentPainter(AdornmentLayout anchestor)
			: this()
		{
			Layout = anchestor;
			ContentRect = anchestor.ContentRect;
			OuterRect = anchestor.OuterRect;
			PaddingRect = anchestor.PaddingRect;
			MarginRect = anchestor.MarginRect;
			LabelRect = anchestor.LabelRect;
			TextRect = anchestor.TextRect;
			ImageRect = anchestor.ImageRect;
			BorderWidth = anchestor.BorderWidth;
			Spacing = anchestor.Spacing;
			Caption = anchestor.Caption;
			Title = anchestor.Title;
			Flags = anchestor.Flags;
			Parts = anchestor.Parts;
			Edges = anchestor.Edges;
			HeaderRect = anchestor.HeaderRect;
			FooterRect = anchestor.FooterRect;
			BorderType = anchestor.BorderType;
			Borders = anchestor.Borders;
			GradientMode = anchestor.GradientMode;
			GradientColorKind = anchestor.GradientColorKind;
			BorderColor = anchestor.BorderColor;
			FillColorKind = anchestor.FillColorKind;
		}

		/// <summary>
		/// Sets the margins (left, top, right, bottom in X, Y, Width, Height) that InsetClientRect
		/// takes off.
		/// </summary>
		protected void SetRect(Rectangle rect)
		{
			insetRect = rect;
			hasInsetRect = true;
		}

		/// <summary>
		/// Attributes that tint an image with the color: each channel is multiplied by the color's, so a
		/// white mask pixel takes the color and a black one stays black.
		/// </summary>
		internal static ImageAttributes CreateImageAttributes(Color color)
		{
			ColorMatrix matrix = new ColorMatrix(new float[][] {
				new float[] { color.R / 255f, 0, 0, 0, 0 },
				new float[] { 0, color.G / 255f, 0, 0, 0 },
				new float[] { 0, 0, color.B / 255f, 0, 0 },
				new float[] { 0, 0, 0, color.A / 255f, 0 },
				new float[] { 0, 0, 0, 0, 1 } });
			ImageAttributes attr = new ImageAttributes();
			attr.SetColorMatrix(matrix);
			return attr;
		}

		/// <summary>Replaces the recoloring with one for the color.</summary>
		internal void SetRecolor(Color color)
		{
			ReleaseRecolor();
			recolorAttr = CreateImageAttributes(color);
		}

		internal void ReleaseRecolor()
		{
			if (recolorAttr != null)
			{
				recolorAttr.Dispose();
				recolorAttr = null;
			}
		}

		/// <summary>Draws one piece of the skin stretched over the rectangle.</summary>
		public virtual void DrawImageLayers(IGraphicsEx gr, BorderRegion pos, ref Rectangle rect)
		{
		}

		/// <summary>Draws the piece of a side along the rectangle; bulk means the side runs horizontally.</summary>
		public virtual void DrawTiledEdges(IGraphicsEx gr, BorderRegion pos, ref Rectangle rect, int borderThick, bool bulk)
		{
		}

		/// <summary>Draws the external corner pieces at the corners of the rectangle.</summary>
		public virtual void PaintCorners(ref PaintInfo pi, ref Rectangle rect)
		{
		}

		/// <summary>
		/// Takes the margins set with SetRect off the rectangle; false when none were set, so the
		/// caller insets it itself.
		/// </summary>
		public virtual bool InsetClientRect(ref Rectangle rc, bool bulk, AdornmentPainter painter)
		{
			if (!hasInsetRect)
				return false;
			rc.X += insetRect.X;
			rc.Y += insetRect.Y;
			rc.Width -= insetRect.X + insetRect.Width;
			rc.Height -= insetRect.Y + insetRect.Height;
			return true;
		}

		/// <summary>The size of a piece of the skin; a painter without images has none.</summary>
		public virtual Size MeasureImage(BorderRegion pos)
		{
			return Size.Empty;
		}
	}
}
