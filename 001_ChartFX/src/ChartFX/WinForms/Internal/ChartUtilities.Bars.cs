using System;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>The painting helpers of the dockable frame, its bars and the command controls.</summary>
	internal static partial class ChartUtilities
	{
		/// <summary>Paints the frame's background over rect: the background adornment when there
		/// is one, otherwise the back colour.</summary>
		public static void PaintBackground(ref PaintInfo paintInfo, ref Rectangle rect, IAdornment background, Color backColor)
		{
			PaintBackground(AdornmentItem.Background, ref paintInfo, ref rect, background, backColor);
		}

		/// <summary>Paints a bar's own background over rect, as PaintBackground does for the frame.</summary>
		public static void PaintDockBarBackground(ref PaintInfo paintInfo, ref Rectangle rect, IAdornment background, Color backColor)
		{
			PaintBackground(AdornmentItem.Bar, ref paintInfo, ref rect, background, backColor);
		}

		private static void PaintBackground(AdornmentItem item, ref PaintInfo paintInfo, ref Rectangle rect, IAdornment background, Color backColor)
		{
			paintInfo.adornmentInfo.clrBack = backColor;
			if (background != null)
			{
				background.Draw(item, paintInfo.gx, ref rect, ref paintInfo.adornmentInfo, ref paintInfo);
				return;
			}
			// An empty or transparent colour leaves the background as it is.
			if (backColor.IsEmpty || backColor.A == 0)
				return;
			using (SolidBrush brush = new SolidBrush(backColor))
				paintInfo.gx.FillRectangle(brush, rect);
		}

		/// <summary>The margins between outer and inner, indexed by DockArea (bottom, left, right,
		/// top), each gap pixels away from inner. The top and bottom margins span the whole width
		/// of outer; the left and right ones the height of inner.</summary>
		public static Rectangle[] GetMarginRectangles(ref Rectangle outer, ref Rectangle inner, int gap)
		{
			Rectangle[] rects = new Rectangle[4];
			rects[(int)DockArea.Top] = Rectangle.FromLTRB(outer.Left, outer.Top, outer.Right, Math.Max(outer.Top, inner.Top - gap));
			rects[(int)DockArea.Bottom] = Rectangle.FromLTRB(outer.Left, Math.Min(outer.Bottom, inner.Bottom + gap), outer.Right, outer.Bottom);
			rects[(int)DockArea.Left] = Rectangle.FromLTRB(outer.Left, inner.Top, Math.Max(outer.Left, inner.Left - gap), inner.Bottom);
			rects[(int)DockArea.Right] = Rectangle.FromLTRB(Math.Min(outer.Right, inner.Right + gap), inner.Top, outer.Right, inner.Bottom);
			return rects;
		}

		/// <summary>Draws the frame of a drop-down control as a combo box has it, a sunken border
		/// with the drop-down button on the right, and returns the area left for the item.</summary>
		public static Rectangle DrawComboFrame(Graphics g, Rectangle rect, bool enabled)
		{
			ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Sunken);
			Rectangle inside = rect;
			inside.Inflate(-SystemInformation.Border3DSize.Width, -SystemInformation.Border3DSize.Height);
			int buttonWidth = SystemInformation.VerticalScrollBarWidth;
			Rectangle button = new Rectangle(inside.Right - buttonWidth, inside.Top, buttonWidth, inside.Height);
			ControlPaint.DrawComboButton(g, button, enabled ? ButtonState.Normal : ButtonState.Inactive);
			inside.Width -= buttonWidth;
			return inside;
		}

		/// <summary>Draws an item of the palette list: a swatch of the palette's first colours and
		/// its name, on the highlight colour when the item is selected.</summary>
		public static void DrawPaletteSample(Graphics g, Rectangle bounds, string paletteName, bool selected)
		{
			const int sampleColors = 8;
			g.FillRectangle(selected ? SystemBrushes.Highlight : SystemBrushes.Window, bounds);

			Palette palette = new Palette(paletteName);
			Rectangle swatch = bounds;
			swatch.Inflate(-2, -2);
			int size = swatch.Height;
			swatch.Width = size;
			for (int i = 0; i < sampleColors; i++)
			{
				using (SolidBrush brush = new SolidBrush(palette.GetSeriesColor(i)))
					g.FillRectangle(brush, swatch);
				g.DrawRectangle(SystemPens.ControlDark, swatch);
				swatch.X += size;
			}

			Rectangle text = Rectangle.FromLTRB(swatch.X + 4, bounds.Top, bounds.Right, bounds.Bottom);
			TextRenderer.DrawText(g, paletteName, SystemInformation.MenuFont, text,
				selected ? SystemColors.HighlightText : SystemColors.WindowText,
				TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
		}
	}
}
