using System;
using System.Drawing;
using System.Drawing.Imaging;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>The helpers the painter and the panes call under short names.</summary>
	internal static partial class ChartUtilities
	{
		/// <summary>How an image is placed in a rectangle: Center, centred (and shrunk to fit when larger).</summary>
		internal enum ImagePlacement
		{
			Center = 0,
		}

		/// <summary>A solid pen of the colour and width.</summary>
		public static Pen CreatePen(Color color, int width)
		{
			return new Pen(color, width);
		}

		/// <summary>Fills a plot area (a pane's) with its background adornment when it has one, else with the colour.</summary>
		public static void PaintPlotBackground(IGraphicsEx gx, ref Rectangle rect, IAdornment background, Color backColor)
		{
			PaintInfo paintInfo = default(PaintInfo);
			paintInfo.gx = gx;
			PaintBackground(ref paintInfo, ref rect, background, backColor);
		}

		/// <summary>The version of the chart library.</summary>
		public static Version GetVersion()
		{
			return typeof(ChartUtilities).Assembly.GetName().Version;
		}

		/// <summary>
		/// Draws an image in rect as the placement says, at the opacity given (0..1), leaving out the
		/// pixels of the colour it is laid over.
		/// </summary>
		public static void DrawImage(IGraphicsEx gx, ref Rectangle rect, Image image, ImagePlacement placement, Color backColor, float opacity)
		{
			Size size = image.Size;
			if (size.Width > rect.Width || size.Height > rect.Height)
			{
				double scale = Math.Min((double)rect.Width / size.Width, (double)rect.Height / size.Height);
				size = new Size((int)(size.Width * scale), (int)(size.Height * scale));
			}
			Rectangle target = new Rectangle(rect.X + (rect.Width - size.Width) / 2, rect.Y + (rect.Height - size.Height) / 2, size.Width, size.Height);
			using (ImageAttributes attributes = new ImageAttributes())
			{
				ColorMatrix matrix = new ColorMatrix();
				matrix.Matrix33 = opacity;
				attributes.SetColorMatrix(matrix);
				if (!backColor.IsEmpty)
					attributes.SetColorKey(backColor, backColor);
				gx.Graphics.DrawImage(image, target, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes);
			}
		}
	}
}
