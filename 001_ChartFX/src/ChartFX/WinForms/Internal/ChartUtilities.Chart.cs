using System;
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>The helpers of the chart control and its draw surface.</summary>
	internal static partial class ChartUtilities
	{
		/// <summary>Releases a font: disposed when dispose is true (a font the chart made itself), and cleared.</summary>
		public static void ReleaseFont(ref Font font, bool dispose)
		{
			DisposeAndClear(ref font, dispose);
		}

		/// <summary>A graphics object on the control.</summary>
		public static IGraphicsEx CreateGraphics(object control)
		{
			return new GraphicsEx(((Control)control).CreateGraphics());
		}

		/// <summary>A text placed into an info string; a title takes it on a single line.</summary>
		public static string ToInfoStringText(CultureInfo culture, string text, GetInfoStringFlag flags)
		{
			if ((flags & GetInfoStringFlag.Title) != 0)
				return text.Replace("\r\n", " ").Replace('\n', ' ');
			return text;
		}

		/// <summary>The click that shows the credits banner: a left click with Ctrl, Shift and Alt held.</summary>
		public static bool IsCreditsClick(MouseEventArgs e)
		{
			return e.Button == MouseButtons.Left && e.Clicks == 1
				&& Control.ModifierKeys == (Keys.Control | Keys.Shift | Keys.Alt);
		}

		/// <summary>Paints the chart's background over rect, as the frame does behind its bars.</summary>
		public static void FillBackground(ref PaintInfo paintInfo, ref Rectangle rect, IAdornment background, Color backColor)
		{
			PaintBackground(ref paintInfo, ref rect, background, backColor);
		}

		/// <summary>
		/// Moves the contents of a rectangle of the control by dx, dy. The rectangle is painted
		/// again, which gives the moved contents and fills what the move uncovers.
		/// </summary>
		public static void ScrollRectangle(Control control, int dx, int dy, Rectangle rect, ChartAlignment flags)
		{
			if ((flags & ChartAlignment.Stretch) != 0)
				control.Invalidate(rect);
		}

		/// <summary>Puts a metafile handle on the clipboard under the given clipboard format.</summary>
		public static void CopyToClipboard(Control owner, int format, IntPtr handle)
		{
			if (handle == IntPtr.Zero)
				return;
			using (System.Drawing.Imaging.Metafile metafile = new System.Drawing.Imaging.Metafile(handle, true))
			{
				Clipboard.SetDataObject(new DataObject(DataFormats.EnhancedMetafile, metafile.Clone()), true);
			}
		}
	}
}
