/*
 * Paints image-based border adornments, meaning corners, tiled edges and layered pieces, from two
 * locators that map a border region to an image and its source rectangle. The secondary locator's
 * piece is always drawn with recolorAttr, and the primary piece is drawn plainly over it when it
 * has an image. CornerImagePainter copies its locators and flags from the layout once, at
 * construction, and its measuring methods use the secondary locator whenever the primary one is
 * empty. ElementAdornment reads an element and an adjustment rectangle from a reader, then hands
 * the element to a host to draw, either with an empty rectangle or with bounds offset and resized
 * by the adjustment.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Adornments
{
	#region class CornerImagePainter
	internal sealed class CornerImagePainter : AdornmentPainter
	{
		#region members
		AdornmentLayout layout;
		internal ImageLocator PrimaryLocator;
		internal ImageLocator SecondaryLocator;
		internal PainterFlags Flags;
		#endregion members
		
		/// <summary>
		/// The locators and flags are snapshots of the layout's values at this moment. The layout's
		/// InternalRect goes to SetRect only when the InternalRectObj flag is set.
		/// </summary>
		public CornerImagePainter(AdornmentLayout anchestor1)
			:base(anchestor1)
		{
			layout = anchestor1;
			PrimaryLocator = layout.PrimaryLocator;
			SecondaryLocator = layout.SecondaryLocator;
			Flags = layout.Flags;

			if ((Flags & PainterFlags.InternalRectObj) != 0)
			{
				SetRect(layout.InternalRect);
			}
		}
		
		public override void DrawImageLayers(IGraphicsEx gr, BorderRegion pos, ref Rectangle rect)
		{
			// The secondary piece is drawn first, stretched over rect without a null check, so the
			// primary piece, when present, lands on top of it.
			LocatedImage dsc = PrimaryLocator.Locate(pos);
			LocatedImage dscSelect = SecondaryLocator.Locate(pos);

			gr.DrawImage(dscSelect.Image, rect,	dscSelect.Bounds.X, dscSelect.Bounds.Y, dscSelect.Bounds.Width, dscSelect.Bounds.Height, GraphicsUnit.Pixel, recolorAttr);
			
			if (dsc.Image != null)
			{
				gr.DrawImage(dsc.Image, rect, dsc.Bounds.X, dsc.Bounds.Y, dsc.Bounds.Width, dsc.Bounds.Height, GraphicsUnit.Pixel);
			}
		}

		/// <summary>
		/// bulk selects a horizontal strip, tiled along X, and otherwise a vertical strip, tiled
		/// along Y. With the MaskScale flag and a nonzero borderThick, the secondary piece is tiled
		/// instead of stretched.
		/// </summary>
		public override void DrawTiledEdges(IGraphicsEx gr, BorderRegion pos, ref Rectangle rect, int borderThick, bool bulk)
		{
			LocatedImage stUnSelect = PrimaryLocator.Locate(pos);
			LocatedImage stSelect = SecondaryLocator.Locate(pos);

			Rectangle rcUnSelect = stUnSelect.Bounds;
			Rectangle rcSelect = stSelect.Bounds;

			int	rcSelectX = rcSelect.X, rcSelectY = rcSelect.Y;
			int	rcSelectWidth = rcSelect.Width, rcSelectHeight = rcSelect.Height;

			int	rcUnSelectX = rcUnSelect.X, rcUnSelectY = rcUnSelect.Y;
			int	rcUnSelectWidth = rcUnSelect.Width, rcUnSelectHeight = rcUnSelect.Height;

			bool	fillSolidBorder = false;
			
			if ((Flags & PainterFlags.MaskScale) != 0 && borderThick != 0)
			{
				fillSolidBorder = true;
			}
			else if (bulk)
			{
				// The stretched secondary source skips its first and last column (X+1, Width-2);
				// the vertical case below skips the first and last row instead.
				gr.DrawImage(stSelect.Image, rect, rcSelectX + 1, rcSelectY, rcSelectWidth - 2, rcSelectHeight, GraphicsUnit.Pixel, recolorAttr);
			}
			else
			{
				gr.DrawImage(stSelect.Image, rect, rcSelectX, rcSelectY + 1, rcSelectWidth, rcSelectHeight - 2, GraphicsUnit.Pixel, recolorAttr);
			}

			// With zero thickness nothing is tiled. The primary piece is stretched over rect with
			// the same one-pixel trim, or skipped if it has no image.
			if (borderThick == 0)
			{
				if (stUnSelect.Image == null)
					return;

				if (bulk)
					gr.DrawImage(stUnSelect.Image, rect, rcUnSelectX + 1, rcUnSelectY, rcUnSelectWidth - 2, rcUnSelectHeight, GraphicsUnit.Pixel);
				else
					gr.DrawImage(stUnSelect.Image, rect, rcUnSelectX, rcUnSelectY + 1, rcUnSelectWidth, rcUnSelectHeight - 2, GraphicsUnit.Pixel);
				return;
			}

			int rectLeft = rect.Left;
			int rectTop = rect.Top;

			// Every tile starts at rect's top-left corner and uses the primary piece's size as its
			// destination size.
			Rectangle rectTemp = new Rectangle(
				rectLeft,
				rectTop,
				rcUnSelectWidth, rcUnSelectHeight);

			if (bulk)
			{
				if (fillSolidBorder)
				{
					int rcSelectRight = rect.Right - rcSelectWidth;

					// Whole tiles are drawn while one still fits. For example, with rect spanning
					// 0..50 and a 16-pixel tile, tiles go at 0, 16 and 32 (32 <= 34), and rectLeft
					// ends at 48.
					while (rectLeft <= rcSelectRight)
					{
						gr.DrawImage(
							stSelect.Image,
							rectTemp,
							rcSelectX, rcSelectY,
							rcSelectWidth, rcSelectHeight,
							GraphicsUnit.Pixel, recolorAttr);

						rectTemp.X += rcSelectWidth;
						rectLeft += rcSelectWidth;
					}

					// The 2-pixel remainder in that example is drawn from the left 2 source
					// columns, so it is clipped rather than squeezed.
					if (rectLeft < rect.Right)
					{
						rectTemp.Width = rect.Right - rectLeft;

						gr.DrawImage(
							stSelect.Image,
							rectTemp,
							rcSelectX, rcSelectY,
							rectTemp.Width, rcSelectHeight,
							GraphicsUnit.Pixel, recolorAttr);
					}

					// The position is reset so that the primary tiles start again at the left
					// edge, over the secondary ones.
					rectLeft = rect.Left;
					rectTemp = new Rectangle(rectLeft, rectTop, rcUnSelectWidth, rcUnSelectHeight);
				}

				if (stUnSelect.Image == null)
					return;

				int rcUnSelectRight = rect.Right - rcUnSelectWidth;

				while (rectLeft <= rcUnSelectRight)
				{
					gr.DrawImage(
						stUnSelect.Image,
						rectTemp,
						rcUnSelectX, rcUnSelectY,
						rcUnSelectWidth, rcUnSelectHeight,
						GraphicsUnit.Pixel);

					rectTemp.X += rcUnSelectWidth;
					rectLeft += rcUnSelectWidth;
				}

				if (rectLeft < rect.Right)
				{
					rectTemp.Width = rect.Right - rectLeft;

					gr.DrawImage(
						stUnSelect.Image,
						rectTemp,
						rcUnSelectX, rcUnSelectY,
						rectTemp.Width, rcUnSelectHeight,
						GraphicsUnit.Pixel);
				}
			}
			else
			{
				if (fillSolidBorder)
				{
					// The vertical branch mirrors the horizontal one on Y and Height. rectLeft is
					// never advanced here, so every tile keeps rect's left edge.
					int rcSelectBottom = rect.Bottom - rcSelectHeight;

					while (rectTop <= rcSelectBottom)
					{
						gr.DrawImage(
							stSelect.Image,
							rectTemp,
							rcSelectX, rcSelectY,
							rcSelectWidth, rcSelectHeight,
							GraphicsUnit.Pixel, recolorAttr);

						rectTemp.Y += rcSelectHeight;
						rectTop += rcSelectHeight;
					}

					if (rectTop < rect.Bottom)
					{
						rectTemp.Height = rect.Bottom - rectTop;

						gr.DrawImage(
							stSelect.Image,
							rectTemp,
							rcSelectX, rcSelectY,
							rcSelectWidth, rectTemp.Height,
							GraphicsUnit.Pixel, recolorAttr);
					}

					rectTop = rect.Top;
					rectTemp = new Rectangle(rectLeft, rectTop, rcUnSelectWidth, rcUnSelectHeight);
				}

				if (stUnSelect.Image == null)
					return;

				int rcUnSelectBottom = rect.Bottom - rcUnSelectHeight;

				while (rectTop <= rcUnSelectBottom)
				{
					gr.DrawImage(
						stUnSelect.Image,
						rectTemp,
						rcUnSelectX, rcUnSelectY,
						rcUnSelectWidth, rcUnSelectHeight,
						GraphicsUnit.Pixel);

					rectTemp.Y += rcUnSelectHeight;
					rectTop += rcUnSelectHeight;
				}

				if (rectTop < rect.Bottom)
				{
					rectTemp.Height = rect.Bottom - rectTop;

					gr.DrawImage(
						stUnSelect.Image,
						rectTemp,
						rcUnSelectX, rcUnSelectY,
						rcUnSelectWidth, rectTemp.Height,
						GraphicsUnit.Pixel);
				}
			}
		}

		/// <summary>
		/// pt is a corner of the target rectangle. For right or bottom regions the piece is shifted
		/// back by its own size so that its far edge meets pt. For example, a right edge at 200
		/// with a 12-pixel piece puts X at 188.
		/// </summary>
		void DrawCorner(IGraphicsEx gr, BorderRegion unpos, Point pt, ImageAttributes recolorAttr)
		{
			LocatedImage stSelect = SecondaryLocator.Locate(unpos);
			Rectangle stSelectSize = stSelect.Bounds;

			if ((unpos & BorderRegion.Right) != 0)
			{
				pt.X -= stSelectSize.Width;
			}
			if ((unpos & BorderRegion.Bottom) != 0)
			{
				pt.Y -= stSelectSize.Height;
			}
			
			Rectangle rect = new Rectangle(pt, stSelectSize.Size);

			gr.DrawImage(	stSelect.Image,
				rect,
				stSelectSize.X, stSelectSize.Y,
				stSelectSize.Width, stSelectSize.Height,
				GraphicsUnit.Pixel, recolorAttr);
		}

		public override void PaintCorners(ref PaintInfo pi, ref Rectangle rect)
		{
			// One attribute set, built from clrExternal, recolors all four corners and is disposed
			// once they are drawn.
			ImageAttributes imageAttr = AdornmentPainter.CreateImageAttributes(pi.adornmentInfo.clrExternal);
			IGraphicsEx gr = pi.gx;

			//	UpperLeft
			DrawCorner(gr, BorderRegion.OuterTopLeft, new Point(rect.Left, rect.Top), imageAttr);

			//	UpperRight
			DrawCorner(gr, BorderRegion.OuterTopRight, new Point(rect.Right, rect.Top), imageAttr);

			//	LowerLeft
			DrawCorner(gr, BorderRegion.OuterBottomLeft, new Point(rect.Left, rect.Bottom), imageAttr);
			
			//	LowerRight
			DrawCorner(gr, BorderRegion.OuterBottomRight, new Point(rect.Right, rect.Bottom), imageAttr);

			imageAttr.Dispose();
		}

		/// <summary>
		/// Each side is inset by its larger corner only when the base class did not inset it; the
		/// result is always true.
		/// </summary>
		public override bool InsetClientRect(ref Rectangle rc, bool bulk, AdornmentPainter painter)
		{
			// Each side's thickness is the larger of its two corner pieces. For example, top
			// corners 8 and 10 pixels high move rc.Y down by 10.
			if (!base.InsetClientRect(ref rc, bulk, painter))
			{
				Size sizeTop = MeasureSide(BorderRegion.Top);
				Size sizeBottom = MeasureSide(BorderRegion.Bottom);
				Size sizeLeft = MeasureSide(BorderRegion.Left);
				Size sizeRight = MeasureSide(BorderRegion.Right);
				
				rc.Y += sizeTop.Height;
				rc.Height -= (sizeTop.Height + sizeBottom.Height);
				rc.X += sizeLeft.Width;
				rc.Width -= (sizeLeft.Width + sizeRight.Width);
			}

			return true;
		}
		
		public override Size MeasureImage(BorderRegion pos)
		{
			// A nonzero pos whose chosen locator yields a null image falls back to the secondary
			// locator's bounds. A pos of zero measures as empty.
			ImageLocator locator = PrimaryLocator.IsEmpty() ? SecondaryLocator : PrimaryLocator;

			if (pos != 0)
			{
				if (locator.Locate(pos).Image == null)
					return SecondaryLocator.Locate(pos).Bounds.Size;

				return locator.Locate(pos).Bounds.Size;
			}

			return new Size(0, 0);
		}

		/// <summary>
		/// The thickness of a side for the client inset, taken from its corner pieces; the side
		/// pieces themselves are painted at their own size from MeasureImage.
		/// </summary>
		Size MeasureSide(BorderRegion pos)
		{
			ImageLocator locator = PrimaryLocator.IsEmpty() ? SecondaryLocator : PrimaryLocator;
			BorderRegion first;
			BorderRegion second;

			// Top, Bottom and Center pair the left and right pieces of their row. Left and Right
			// pair the top and bottom pieces of their column. Any other region measures as zero.
			switch (pos)
			{
				case BorderRegion.Top:
					first = BorderRegion.TopLeft;
					second = BorderRegion.TopRight;
					break;
				case BorderRegion.Center:
					first = BorderRegion.CenterLeft;
					second = BorderRegion.CenterRight;
					break;
				case BorderRegion.Bottom:
					first = BorderRegion.BottomLeft;
					second = BorderRegion.BottomRight;
					break;
				case BorderRegion.Left:
					first = BorderRegion.TopLeft;
					second = BorderRegion.BottomLeft;
					break;
				case BorderRegion.Right:
					first = BorderRegion.TopRight;
					second = BorderRegion.BottomRight;
					break;
				default:
					return new Size(0, 0);
			}

			Size size1 = locator.Locate(first).Bounds.Size;
			Size size2 = locator.Locate(second).Bounds.Size;

			return new Size(
				Math.Max(size1.Width, size2.Width),
				Math.Max(size1.Height, size2.Height));
		}
	}
	#endregion class CornerImagePainter
	
	#region class ElementAdornment
	internal sealed class ElementAdornment
	{
		internal Rectangle Adjustment;
		internal AdornmentElement Element;
	
		/// <summary>
		/// The element is read before the rectangle, so the reader must supply them in that order.
		/// </summary>
		public ElementAdornment(IDataReader reader)
		{
			Element = (AdornmentElement) reader.GetContent();
			Adjustment = AdornmentPainter.ReadRectangle(reader);
		}
		
		/// <summary>
		/// The host receives a null graphics object and a zero rectangle.
		/// </summary>
		public void DrawWithEmptyBounds(IAdornmentHost host)
		{
			Rectangle tempRect = new Rectangle(0, 0, 0, 0);
			host.DrawElement(null, Element, ref tempRect);
		}
		
		/// <summary>
		/// X and Y shift the bounds. A non-negative Width or Height replaces that dimension, while
		/// a negative one shrinks it. For example, bounds 100 wide with Width -10 give 90, while
		/// Width 30 gives 30.
		/// </summary>
		public void DrawAdjusted(IAdornmentHost host, IGraphicsEx gr, ref Rectangle bounds)
		{
			Rectangle tempRect = bounds;
			tempRect.X += Adjustment.X;
			tempRect.Y += Adjustment.Y;
			if (Adjustment.Width >= 0)
				tempRect.Width = Adjustment.Width;
			else
				tempRect.Width += Adjustment.Width;
			
			if (Adjustment.Height >= 0)
				tempRect.Height = Adjustment.Height;
			else
				tempRect.Height += Adjustment.Height;

			host.DrawElement(gr, Element, ref tempRect);
		}
	}
	#endregion class ElementAdornment
}
