using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// What a command painter draws a bar or menu of commands with: the background (a painter or a
	/// brush), the separator pens, the text font, brushes and gap, the styles added to every
	/// command and the gap around the images (negative for the painter's default).
	/// </summary>
	public struct CommandPaint
	{
		public IPainter painterBack;
		public Brush brushBack;
		public Pen penSeparatorDark;
		public Pen penSeparatorLight;
		public Font fontText;
		public int xGapText;
		public Brush brushText;
		public Brush brushTextDisabled;
		public CommandStyles cmdStyle;
		public int imageGap;

		/// <summary>
		/// Fills the rectangle with the background painter, or else with the background brush.
		/// </summary>
		public void DrawBackground(IGraphicsEx gx, Rectangle r)
		{
			if (painterBack != null)
				painterBack.Paint(gx, r);
			else if (brushBack != null)
				gx.FillRectangle(brushBack, r);
		}

		/// <summary>
		/// Releases the brushes and pens made for one paint. The text brush and font are shared
		/// (a system brush and the bar's font) and stay.
		/// </summary>
		public void Dispose()
		{
			if (brushBack != null)
			{
				brushBack.Dispose();
				brushBack = null;
			}
			if (brushTextDisabled != null)
			{
				brushTextDisabled.Dispose();
				brushTextDisabled = null;
			}
			if (penSeparatorDark != null)
			{
				penSeparatorDark.Dispose();
				penSeparatorDark = null;
			}
			if (penSeparatorLight != null)
			{
				penSeparatorLight.Dispose();
				penSeparatorLight = null;
			}
		}
	}
}
