using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Adornments
{
	internal static partial class PaintHelper
	{
		/// <summary>
		/// Paints a background: with a background adornment it draws that with the color as its back
		/// color, else it fills with the color (nothing for a fully transparent one).
		/// </summary>
		internal static void PaintBack(ref PaintInfo paintInfo, ref Rectangle rect, IAdornment back, Color color)
		{
			if (back == null)
			{
				if (color.A != 0)
				{
					Brush brush = new SolidBrush(color);
					paintInfo.gx.FillRectangle(brush, rect);
					brush.Dispose();
				}
				return;
			}
			AdornmentInfo info = paintInfo.adornmentInfo;
			info.clrBack = color;
			info.bNoBack = false;
			back.Draw(AdornmentItem.Background, paintInfo.gx, ref rect, ref info, ref paintInfo);
		}

		/// <summary>The entries of a skin's source under a folder.</summary>
		internal static IDataReader SubFolder(IDataReader source, string folder)
		{
			return new ResourceLocator(folder, source);
		}
	}
}
