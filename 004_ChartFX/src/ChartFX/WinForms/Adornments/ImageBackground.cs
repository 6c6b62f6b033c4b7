/*
 * Paints a chart background from an optional image, or with a plain colour when no image is set,
 * in one of several modes: stretch, clip, tile, center or faded watermark. Images come from the
 * constructors, the Image property or loading through IPersistable, and each path refreshes the
 * cached pixel format that the alpha test relies on. RecalcLayout stores the layout's inner
 * rectangle, and Draw later stretches or centres the image within it, falling back to the view
 * when it is empty. Property setters notify the host so it repaints. The public Draw wraps a plain
 * Graphics and routes it through the same interface Draw.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using ChartFX.WinForms.Internal;
using System.Drawing.Imaging;

namespace ChartFX.WinForms.Adornments
{
	[TypeConverter(typeof(InstanceDescriptorConverter))]
	public class ImageBackground : MarshalByRefObject, IAdornment, IPersistable, IBackgroundAdornment
	{
		ImageMode mode;
		Image image;
		/// <summary>
		/// Set by RecalcLayout; when empty, Draw places the image against rectView instead.
		/// </summary>
		Rectangle rectBounds;
		IAdornmentHost host;
		/// <summary>
		/// Empty means "no own colour": FillBackground then uses the colour handed in by the
		/// caller.
		/// </summary>
		Color clrBack;
		/// <summary>
		/// Cached from the image so Draw can test for an alpha channel without touching the image
		/// each paint.
		/// </summary>
		PixelFormat pixelFormat;

		/// <summary>Creates an instance.</summary>
		public ImageBackground()
		{
		}

		/// <summary>Creates an instance from the specified filename.</summary>
		public ImageBackground(string path) : this()
		{
			// Goes through the Image setter, so the pixel format is cached; host is still null
			// here, so no repaint is requested.
			this.Image = System.Drawing.Image.FromFile(path);
		}

		/// <summary>Instantiates an image instance.</summary>
		/// <param name="image"></param>
		public ImageBackground(System.Drawing.Image image) : this()
		{
			this.Image = image;
		}

		/// <summary>Returns a string representation of this.</summary>
		public override string ToString()
		{
			return "Image";
		}

		void IPersistable.Serialize(bool saving, IPersistBase ps)
		{
			// Serialize returns the value to keep; Stretch is the default used when the mode is
			// absent.
			this.mode = (ImageMode)ps.Serialize("Mode", (System.Enum)this.mode, (System.Enum)ImageMode.Stretch);

			ps.Serialize("Image", ref this.image);
			ps.Serialize("BackColor", ref this.clrBack);

			// The image field is filled directly, bypassing the setter, so the cached pixel format
			// must be refreshed here after loading.
			if (!saving)
				this.pixelFormat = image == null ? PixelFormat.Undefined : image.PixelFormat;
		}

		void System.IDisposable.Dispose()
		{
			if (image != null)
				image.Dispose();
		}

		/// <summary>
		/// Returns the source rectangle inside the image, starting at ptOffset and trimmed so
		/// drawing it at (left, top) stays inside rectView. Example: image 100x80, offset (30,10)
		/// gives (30,10,70,70); with left 0 and view right 50 the width becomes 50.
		/// </summary>
		private Rectangle GetPlacement(Size imageSize, Point ptOffset, Rectangle rectView, int left, int top)
		{
			Rectangle rect = new Rectangle(ptOffset.X, ptOffset.Y, imageSize.Width - ptOffset.X, imageSize.Height - ptOffset.Y);

			// An offset at or past the image edge leaves nothing to draw.
			if (rect.Width <= 0)
			{
				return Rectangle.Empty;
			}
			if (rect.Height <= 0)
			{
				return Rectangle.Empty;
			}

			if (left + rect.Width > rectView.Right)
				rect.Width = rectView.Right - left;
			if (top + rect.Height > rectView.Bottom)
				rect.Height = rectView.Bottom - top;

			return rect;
		}

		private void FillBackground(IGraphicsEx g, Rectangle rect, Color clrExternal)
		{
			// The adornment's own colour wins over the external one.
			Color clrBack = this.clrBack.IsEmpty ? clrExternal: this.clrBack;
			using (var brush = new SolidBrush(clrBack))
				g.FillRectangle(brush, rect);
		}

		AdornmentFlags IAdornment.Draw(AdornmentItem part, IGraphicsEx g, ref Rectangle rectView, ref AdornmentInfo ai, ref PaintInfo pi)
		{
			// Colour order: caller's colour, else the host frame's DisplayMaster ambient colour.
			Color clrBack = ai.clrBack;
			if (clrBack.IsEmpty && ai.host != null)
				clrBack = ((IAmbientDisplay)ai.host.FrameAmbient).GetElementColor(ElementColor.DisplayMaster);

			if (image == null)
			{
				this.FillBackground(g, rectView, clrBack);
				return AdornmentFlags.DontDrawChildItems;
			}

			Rectangle rectDisplay = rectBounds.IsEmpty ? rectView : rectBounds;
			Point ptOffset = ai.ptOffset;
			// Without a D2 snapshot the display area is shifted back by the scroll offset; with D2
			// but not D3 it snaps to the view; with both it is left as is.
			bool snapshotD2 = ((int)pi.paintBar & (int)PaintType.FrameSnapshotD2) != 0;
			bool snapshotD3 = ((int)pi.paintBar & (int)PaintType.FrameSnapshotD3) != 0;

			if (!snapshotD2)
				rectDisplay.Offset(-ptOffset.X, -ptOffset.Y);
			else if (!snapshotD3)
				rectDisplay = rectView;

			Size imageSize = image.Size;
			Rectangle sizeDraw = new Rectangle();
			ImageMode drawMode = mode;
			// Metafiles are stretched instead of drawn as a faded watermark.
			if (drawMode == ImageMode.Watermark && image is Metafile)
				drawMode = ImageMode.Stretch;

			// Only images that can be see-through need the background filled underneath in Stretch
			// and Tile.
			bool hasAlpha = (this.pixelFormat & (PixelFormat.Alpha | PixelFormat.PAlpha)) != 0;

			switch (drawMode)
			{
				case ImageMode.Stretch:
				{
					if (hasAlpha)
						this.FillBackground(g, rectView, clrBack);

					// The clip keeps a display area larger than the view from painting outside it;
					// it is cleared after drawing.
					using (Region rgn = new Region(rectView))
					{
						g.Clip = rgn;
						g.DrawImage(image, (RectangleF)rectDisplay);
					}
					g.Clip = null;
					break;
				}

				case ImageMode.Clipped:
				{
					this.FillBackground(g, rectView, clrBack);
					// The image portion starting at the offset is drawn at the view's top-left
					// corner.
					sizeDraw = GetPlacement(imageSize, ptOffset, rectView, rectView.X, rectView.Y);
					if (snapshotD3 && !snapshotD2)
						sizeDraw.Location = rectView.Location;

					g.DrawImage(image, rectView.X, rectView.Y, sizeDraw);
					break;
				}

				case ImageMode.Tile:
				{
					// fill exposed background
					if (hasAlpha)
						this.FillBackground(g, rectView, clrBack);

					// The tile pattern is phased by the view origin plus the scroll offset, unless
					// a D2 snapshot is being taken.
					Point ptDraw = rectView.Location;
					if (!snapshotD2)
						ptDraw.Offset(ptOffset);

					// draw the tiles
					sizeDraw.Y = ptDraw.Y % imageSize.Height;
					for (int y = rectView.Top; y < rectView.Bottom; sizeDraw.Y = 0, y += sizeDraw.Height)
					{
						sizeDraw.X = ptDraw.X % imageSize.Width;
						sizeDraw.Height = imageSize.Height - sizeDraw.Y;
						if (y + sizeDraw.Height > rectView.Bottom)
							sizeDraw.Height = rectView.Bottom - y;
						for (int x = rectView.Left; x < rectView.Right; sizeDraw.X = 0, x += sizeDraw.Width)
						{
							// Each tile runs to the image's right edge, trimmed at the view's
							// right; column X resets to 0 after the first tile.
							sizeDraw.Width = imageSize.Width - sizeDraw.X;
							if (x + sizeDraw.Width > rectView.Right)
								sizeDraw.Width = rectView.Right - x;

							g.DrawImage(image, x, y, sizeDraw);
						}
					}
					break;
				}

				case ImageMode.Center:
				case ImageMode.Watermark:
				{
					this.FillBackground(g, rectView, clrBack);
					int left, top;

					// Centred in the display area. Example: area (0,0,200,100) and image 50x40
					// give left 75, top 30.
					left = rectDisplay.X + (rectDisplay.Width - imageSize.Width) / 2;
					top = rectDisplay.Y + (rectDisplay.Height - imageSize.Height) / 2;
					sizeDraw = new Rectangle(0, 0, imageSize.Width, imageSize.Height);

					if (left + sizeDraw.Width > rectView.Right)
						sizeDraw.Width = rectView.Right - left;
					if (top + sizeDraw.Height > rectView.Bottom)
						sizeDraw.Height = rectView.Bottom - top;
					// Overhang on the left is cut by moving the source origin right. Example: left
					// -10 with view X 0 cuts the width by 10, sets source X to 10 and left to 0.
					if (left < rectView.X)
					{
						sizeDraw.Width -= rectView.X - left;
						sizeDraw.X = rectView.X - left;
						left = rectView.X;
					}
					if (top < rectView.Y)
					{
						sizeDraw.Height -= rectView.Y - top;
						sizeDraw.Y = rectView.Y - top;
						top = rectView.Y;
					}

					if (mode == ImageMode.Center)
					{
						g.DrawImage(image, left, top, sizeDraw);
					}
					else
					{
						this.FillBackground(g, rectView, clrBack);

						ImageAttributes attributes = new ImageAttributes();
						ColorMatrix matrix = new ColorMatrix();
						// Matrix33 scales alpha, so the watermark is drawn at 40% opacity.
						matrix.Matrix33 = 0.4f;
						attributes.SetColorMatrix(matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

						g.DrawImage(image, new Rectangle(left, top, sizeDraw.Width, sizeDraw.Height), 0, 0, sizeDraw.Width, sizeDraw.Height, GraphicsUnit.Pixel, attributes);
					}
					break;
				}
			}

			return AdornmentFlags.DontDrawChildItems;
		}

		void IAdornment.RecalcLayout(AdornmentItem part, ref Rectangle outerRect, ref Rectangle innerRect, int flags)
		{
			// The inner rectangle from layout becomes the bounds that the image is stretched or
			// centred in. If it is empty, the view is used.
			this.rectBounds = innerRect;
		}

		void IAdornment.GetInternalOffset(IAdornment adornment, DockArea dockArea, out int w, out int h)
		{
			// This adornment reserves no space inside its host.
			w = h = 0;
		}

		AdornmentFlags IAdornment.Flags
		{
			get
			{
				return AdornmentFlags.None;
			}
		}

		IAdornmentHost IAdornment.Host
		{
			get
			{
				return host;
			}
			set
			{
				host = value;
			}
		}

		Color IAdornment.Color
		{
			get
			{
				// Always reports Transparent; assignments are ignored.
				return System.Drawing.Color.Transparent;
			}
			set
			{
			}
		}

		// Properties

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string AssemblyName
		{
			get
			{
				// Reports the name of the assembly defining the runtime type;
				// ShouldSerializeAssemblyName keeps it from being persisted.
				return this.GetType().Assembly.GetName().Name;
			}

			set
			{

			}
		}

		[DefaultValue(ImageMode.Stretch)]
		[NotifyParentProperty(true)]
		[SfxDescription("ImageBackground.Mode")]
		public ImageMode Mode
		{
			get
			{
				return mode;
			}
			set
			{
				// The host is told to repaint so the change shows at once.
				mode = value;

				if (host != null)
					host.OnAdornmentDirty(false, false);
			}
		}

		[DefaultValue(null)]
		[NotifyParentProperty(true)]
		[SfxDescription("ImageBackground.Image")]
		public Image Image
		{
			get
			{
				return image;
			}
			set
			{
				image = value;
				this.pixelFormat = image == null ? PixelFormat.Undefined : image.PixelFormat;
				if (host != null)
					host.OnAdornmentDirty(false, false);
			}
		}

		[SfxDescription("ImageBackground.BackColor")]
		[NotifyParentProperty(true)]
		public Color BackColor
		{
			get
			{
				return clrBack;
			}
			set
			{
				clrBack = value;

				if (host != null)
					host.OnAdornmentDirty(false, false);
			}
		}

		/// <summary>
		/// Draws the background adornment on the specified Graphics.
		/// </summary>
		/// <param name="g">Graphics surface to draw to.</param>
		/// <param name="r">Bounds of the adornment.</param>
		public void Draw(System.Drawing.Graphics g, Rectangle r, Color clrExternal)
		{
			// Only the colour is set in AdornmentInfo, so the host-ambient lookup in the interface
			// Draw is skipped.
			GraphicsEx gx = new GraphicsEx(g);

			AdornmentInfo ai = default;
			ai.clrExternal = clrExternal;
			ai.clrBack = clrExternal;

			PaintInfo pi = default;
			pi.adornment = this;
			pi.gx = gx;

			((IAdornment)this).Draw(AdornmentItem.FrameworkPoint, gx, ref r, ref ai, ref pi);

			// Detaches the caller's Graphics from the wrapper once drawing ends.
			gx.Graphics = null;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeBackColor()
		{
			// BackColor is persisted only when set; ResetBackColor returns it to Empty, so fills
			// fall back to the external colour.
			return !clrBack.IsEmpty;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetBackColor()
		{
			this.BackColor = Color.Empty;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeAssemblyName()
		{
			return false;
		}
	}
}
