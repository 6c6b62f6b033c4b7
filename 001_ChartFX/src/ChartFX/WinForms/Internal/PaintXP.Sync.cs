using System.Drawing;
using System.Windows.Forms;

namespace ChartFX.WinForms.Internal
{
	public sealed partial class PaintXP
	{
		/// <summary>
		/// Loads the highlight brushes, border pen and gradient colors from the system colors (the
		/// Classic theme takes the professional tool strip colors). With fDefault it also fills the
		/// paint data shared by owner-drawn menus, with the given styles added to every command.
		/// </summary>
		public void SyncSystem(bool fDefault, CommandStyles style)
		{
			if (brushIconHilite != null) brushIconHilite.Dispose();
			if (brushIconHiliteBtnSel != null) brushIconHiliteBtnSel.Dispose();
			if (brushIconSelectedBack != null) brushIconSelectedBack.Dispose();
			if (penBorder != null) penBorder.Dispose();

			if (theme == Theme.System)
			{
				brushIconHilite = new SolidBrush(SystemColors.ControlLightLight);
				brushIconHiliteBtnSel = new SolidBrush(SystemColors.ControlDark);
				brushIconSelectedBack = new SolidBrush(SystemColors.ControlLight);
				penBorder = new Pen(SystemColors.Highlight);
			}
			else
			{
				brushIconHilite = new SolidBrush(ProfessionalColors.ButtonSelectedHighlight);
				brushIconHiliteBtnSel = new SolidBrush(ProfessionalColors.ButtonPressedHighlight);
				brushIconSelectedBack = new SolidBrush(ProfessionalColors.ButtonCheckedHighlight);
				penBorder = new Pen(ProfessionalColors.ButtonSelectedBorder);
			}
			iconGripSeparatorColor = ProfessionalColors.SeparatorDark;
			topIconGripColorSelected = ProfessionalColors.ButtonSelectedGradientBegin;
			middleIconGripColorSelected = ProfessionalColors.ButtonSelectedGradientMiddle;
			bottomIconGripColorSelected = ProfessionalColors.ButtonSelectedGradientEnd;
			topIconGripColorChecked = ProfessionalColors.ButtonPressedGradientBegin;
			middleIconGripColorChecked = ProfessionalColors.ButtonPressedGradientMiddle;
			bottomIconGripColorChecked = ProfessionalColors.ButtonPressedGradientEnd;
			topIconGripColor = ProfessionalColors.ToolStripGradientBegin;
			middleIconGripColor = ProfessionalColors.ToolStripGradientMiddle;
			bottomIconGripColor = ProfessionalColors.ToolStripGradientEnd;
			iconGripBackColor = ProfessionalColors.ButtonCheckedGradientBegin;
			systemSynced = true;

			if (fDefault)
			{
				// The separator pens are made again when the next separator is painted.
				cmdPaintDefault.Dispose();
				cmdPaintDefault.brushBack = new SolidBrush(theme == Theme.System ? SystemColors.Menu : ProfessionalColors.ToolStripDropDownBackground);
				cmdPaintDefault.brushTextDisabled = new SolidBrush(SystemColors.GrayText);
				cmdPaintDefault.brushText = SystemBrushes.MenuText;
				cmdPaintDefault.fontText = font != null ? font : (uiProvider != null ? uiProvider.MenuFont : SystemFonts.MenuFont);
				cmdPaintDefault.xGapText = ListGapText;
				cmdPaintDefault.cmdStyle = style;
				cmdPaintDefault.imageGap = -1;
			}
		}
	}
}
