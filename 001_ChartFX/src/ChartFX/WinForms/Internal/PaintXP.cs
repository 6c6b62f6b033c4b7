namespace ChartFX.WinForms.Internal
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using System.Drawing.Imaging;
	using ChartFX.WinForms;

	/// <summary>
	/// Paints toolbar and menu commands using XP styles.
	/// </summary>
	public sealed partial class PaintXP : ICommandPaint, IUIPaint
	{
		#region Type Definitions

		private enum ImageVariant
		{
			Normal = 0,
			Disabled = 1,
			Grayscale = 2,
			Highlighted = 3,
		}

		#endregion

		private const int		selectorBoxBase	= 11;

		readonly private int	gapIcon;
		readonly private int	gapSeparator;
		readonly private ImageAttributes[]
								imgAttrsDisabled;
		readonly private Theme	theme;
		
		private int				wImgGap;
		private int				hImgGap;
		private int				wIconGap;
		private int				wImg;
		private int				hImg;

		private Bitmap			bmpGrayFriendly;
		private Image			imageTB;
		internal Bitmap			checkBitmap;

		private Font			font;
		private CommandPaintStyle
								cmdStyle;
		private Brush			brushIconHilite;
		private Brush			brushIconHiliteBtnSel;
		private Brush			brushIconSelectedBack;
		private Color			iconGripSeparatorColor;
		private Color			topIconGripColorSelected;
		private Color			middleIconGripColorSelected;
		private Color			bottomIconGripColorSelected;
		private Color			topIconGripColorChecked;
		private Color			middleIconGripColorChecked;
		private Color			bottomIconGripColorChecked;
		private Color			topIconGripColor;
		private Color			middleIconGripColor;
		private Color			bottomIconGripColor;
		private Color			iconGripBackColor;
		private Pen				penBorder;
		private bool			systemSynced;

		private static StringFormat		hStringFormat;
		private static StringFormat		vStringFormat;
		private static StringFormat		listStringFormat;
		private static CommandPaint		cmdPaintDefault;
		private static int				itemWidthAdjust;
		internal static ICommandUI		uiProvider;

		/// <summary>
		/// Constructor
		/// </summary>
		public PaintXP()
		{
			gapIcon = ScaleInfoBase.LogicalToScreen(2);
			gapSeparator = ScaleInfoBase.LogicalToScreen(4);
			// These defaults hold until SetImage supplies real image dimensions.
			hImgGap = wImgGap = ScaleInfoBase.LogicalToScreen(22);
			wIconGap = wImgGap + 2;

			imgAttrsDisabled = new ImageAttributes[3];
			cmdStyle = CommandPaintStyle.Flat;
			theme = Theme.Classic;
		}

		/// <summary>
		/// Destroy
		/// </summary>
		public void Dispose()
		{
			// The check bitmap is shared by all glyph drawing, so it is released only here, not in
			// DestroyInstances.
			this.DestroyInstances();
			if (checkBitmap != null)
			{
				checkBitmap.Dispose();
				checkBitmap = null;
			}
			this.DestroyCache();
		}

		/// <summary>
		/// Destroy instances
		/// </summary>
		private void DestroyInstances()
		{
			if (bmpGrayFriendly != null)
			{
				bmpGrayFriendly.Dispose();
				bmpGrayFriendly = null;
			}
		}

		/// <summary>
		/// Destroy cache
		/// </summary>
		private void DestroyCache()
		{
			// Any slot may still be empty, because variants are cached only when first drawn.
			for (int i = 0; i < imgAttrsDisabled.Length; i++)
				if (imgAttrsDisabled[i] != null)
				{
					imgAttrsDisabled[i].Dispose();
					imgAttrsDisabled[i] = null;
				}
			if (brushIconHilite != null) brushIconHilite.Dispose();
			if (brushIconHiliteBtnSel != null) brushIconHiliteBtnSel.Dispose();
			if (brushIconSelectedBack != null) brushIconSelectedBack.Dispose();
			if (penBorder != null) penBorder.Dispose();
		}


		#region ICommandPaint Members

		/// <summary>
		/// The font used to paint the text of this object
		/// </summary>
		Font ICommandPaint.Font
		{
			get
			{
				return font;
			}
			set
			{
				font = value;
			}
		}

		/// <summary>
		/// Command bar paint style.
		/// </summary>
		CommandPaintStyle ICommandPaint.Style
		{
			get
			{
				return cmdStyle;
			}
			set
			{
				cmdStyle = value;
			}
		}

		#endregion

		#region IUIPaint Members

		/// <summary>
		/// Draws the image of a command together with its button background.
		/// </summary>
		/// <param name="graphics">
		/// Graphics in which to draw.
		/// </param>
		/// <param name="imageId">
		/// Image Id, or -1 for none.
		/// </param>
		/// <param name="highlightFlags">
		/// Indicates the highlight state of the item.
		/// </param>
		/// <param name="state">
		/// Command state.
		/// </param>
		/// <param name="bounds">
		/// Button rectangle in which to draw.
		/// </param>
		/// <param name="data">
		/// Command paint.
		/// </param>
		void IUIPaint.PaintImage(IGraphicsEx graphics, int imageId, HiliteFlags highlightFlags, CommandStates state, ref Rectangle bounds, ref CommandPaint data)
		{
			int gap;
			Rectangle rect;
			int intId;
			ImageVariant displayMode;

			bool isHot = ((highlightFlags & HiliteFlags.On) != 0);
			bool isPushed = ((highlightFlags & HiliteFlags.Pushed) != 0);
			bool isChecked = (state & CommandStates.Checked) != 0;
			bool isDisabled = (state & CommandStates.Disabled) != 0;

			// Hot and checked items need the highlight brushes and colors, which are loaded lazily
			// by SyncSystem.
			if (isHot || isChecked)
			{
				if (!this.systemSynced)
					SyncSystem(false, ChartFX.WinForms.CommandStyles.None);

				DrawButton(graphics, bounds.X, bounds.Y, bounds.Width,
					bounds.Height, isHot, isPushed, false);
			}
			else if ((highlightFlags & HiliteFlags.Off) != 0)
			{
				// The background is filled one pixel wider and taller so that it covers the right
				// and bottom edge, which DrawButton's border would otherwise own. Bounds is passed
				// by ref, so it is restored afterwards.
				bounds.Width += 1;
				bounds.Height += 1;
				data.DrawBackground(graphics, bounds);
				bounds.Width -= 1;
				bounds.Height -= 1;
			}

			if (imageId == -1)
			{
				return;
			}

			gap = data.imageGap;
			// A negative imageGap in the paint data means the default icon padding is used.
			if (gap < 0)
				gap = gapIcon;
			// The image strip holds all icons side by side, each wImg pixels wide, so id 3 with
			// wImg 16 starts at source x 48.
			rect = new Rectangle(bounds.X + gap + 1, bounds.Y + gap + 1, wImg, hImg);
			// An id of -1 never reaches here, so the source x is never negative from that
			// sentinel.
			intId = imageId * wImg;

			if (isDisabled)
				displayMode = ImageVariant.Grayscale;
			else
				displayMode = ImageVariant.Normal;

			DrawIconXP(graphics, ref rect, intId, displayMode);

			if ((state & CommandStates.Selector) != 0)
				DrawSelectorXP(graphics, bounds.X, bounds.Y, bounds.Width, bounds.Height, isHot, isDisabled);
		}

		/// <summary>
		/// Return the size required to draw a button, possibly using gap informations about padding.
		/// </summary>
		/// <param name="padding">
		/// Padding of the frame around the image in logical units.
		/// </param>
		/// <returns>
		/// Size required to draw the button.
		/// </returns>
		Size IUIPaint.CalcSize(int padding)
		{
			// A negative padding selects the default gap, which is already in screen units; any
			// other value is logical and gets scaled.
			if (padding < 0)
				padding = gapIcon;
			else
				padding = ScaleInfoBase.LogicalToScreen(padding);
			return CalcSize(padding);
		}

		/// <summary>
		/// Return the size required to draw a button, possibly using gap informations about padding.
		/// </summary>
		/// <param name="padding">
		/// Padding of the frame around the image.
		/// </param>
		/// <returns>
		/// Size required to draw the button.
		/// </returns>
		private Size CalcSize(int padding)
		{
			// Example at 100% scale: wImg 16 and padding 2 give 16 + 4 + 2 = 22. The extra 2
			// leaves room for the one-pixel border on each side.
			int wButton = ScaleInfoBase.LogicalToScreen(this.wImg) + (2 * padding) + 2;
			int hButton = ScaleInfoBase.LogicalToScreen(this.hImg) + (2 * padding) + 2;
			return new Size(wButton, hButton);
		}

		#endregion

		#region Internal Methods

		/// <summary>
		/// Set the image for the PaintXP class.
		/// </summary>
		/// <param name="img">
		/// Image that contains the image info of the buttons.
		/// </param>
		/// <param name="wImg">
		/// Width of each image in the Image collection.
		/// </param>
		/// <param name="hImg">
		/// Height of each image in the Image collection.
		/// </param>
		public void SetImage(Image img, int wImg, int hImg)
		{
			imageTB = img;
			this.wImg = wImg;
			this.hImg = hImg;

			// The cached button and icon-column sizes depend on the image size, so they are
			// recomputed here. The gray-friendly bitmap was built from the old strip, so it is
			// discarded.
			Size size = CalcSize(gapIcon);
			wImgGap = size.Width;
			hImgGap = size.Height;
			wIconGap = wImgGap + 2;
			this.DestroyInstances();
		}

		/// <summary>
		/// Draw the selector arrow using XP styles.
		/// </summary>
		/// <param name="graphics">
		/// Graphics in which to draw.
		/// </param>
		/// <param name="x">
		/// Left corner x coordinate.
		/// </param>
		/// <param name="y">
		/// Top corner y coordinate.
		/// </param>
		/// <param name="width">
		/// Command width.
		/// </param>
		/// <param name="height">
		/// Command height.
		/// </param>
		/// <param name="isHot">
		/// <b>true</b> if the command is highlighted, <b>false</b> otherwise.
		/// </param>
		/// <param name="isDisabled">
		/// <b>true</b> if the command is disabled, <b>false</b> otherwise.
		/// </param>
		private void DrawSelectorXP(IGraphicsEx graphics, int x, int y,
			int width, int height, bool isHot, bool isDisabled)
		{
			int lineX;
			// The selector occupies the rightmost selectorBoxBase pixels of the command. Its
			// dividing line is drawn only while the command is hot.
			lineX = x + width - selectorBoxBase; 
			DrawCheckXP(graphics, CheckGlyph.Arrow, lineX, y, selectorBoxBase, height, isDisabled);

			// Draw the selector line
			if (isHot)
			{
				graphics.DrawLine(penBorder, lineX, y, lineX, y + height);
			}
		}

		/// <summary>
		/// Draw a separator line using XP styles.
		/// </summary>
		/// <param name="graphics">
		/// Graphics in which to draw.
		/// </param>
		/// <param name="x1">
		/// Start x coordinate.
		/// </param>
		/// <param name="y1">
		/// Start y coordinate.
		/// </param>
		/// <param name="x2">
		/// End x coordinate.
		/// </param>
		/// <param name="y2">
		/// End y coordinate.
		/// </param>
		/// <param name="data">
		/// Command paint.
		/// </param>
		private void DrawSeparatorXP(IGraphicsEx graphics, int x1, int y1,
			int x2, int y2, ref CommandPaint data)
		{
			graphics.DrawLine(data.penSeparatorDark, x1, y1, x2, y2);
			// Only the Classic theme draws a second, light line one pixel down and right, giving
			// an etched look. The System theme never creates a light pen.
			if (theme == Theme.Classic)
			{
				x1++; x2++;
				y1++; y2++;
				graphics.DrawLine(data.penSeparatorLight, x1, y1, x2, y2);
			}
		}

		/// <summary>
		/// Called when a command must be drawn.
		/// </summary>
		/// <param name="cmds">
		/// Command list calling the handler.
		/// </param>
		/// <param name="gx">
		/// Graphics context
		/// </param>
		/// <param name="r">
		/// Client rectangle of the command.
		/// </param>
		/// <param name="flags">
		/// Indicates if the PaintXP is used in a toolbar or in a menu.
		/// </param>
		/// <param name="cmd">
		/// Default command object implementing the ICommand interface, or null for a separator.
		/// </param>
		/// <param name="hiliteFlags">
		/// Indicates the highlight state of the item.
		/// </param>
		/// <param name="cmdPaint">
		/// Global command paint information.
		/// </param>
		/// <param name="nCmd">
		/// Command ordinal value.
		/// </param>
		/// <param name="nExtra">
		/// Notification context code. The value of this parameter depends on which
		/// window is sending the message.
		/// </param> 
		public void Paint(ICommandCollection cmds, IGraphicsEx gx, ref Rectangle r,
			CommandPaintFlags flags, ICommand cmd,
			HiliteFlags hiliteFlags, ref CommandPaint cmdPaint, int nCmd, int nExtra)
		{
			int x = r.X;
			int y = r.Y;
			int w = r.Width;
			int h = r.Height;
			Brush brush;
			Rectangle rtBounds;

			bool list = (flags & CommandPaintFlags.List) != 0;
			bool combo = (flags & CommandPaintFlags.Combo) != 0;
			bool comboEdit = (flags & CommandPaintFlags.ComboEdit) != 0;

			// Menu background
			if (list)
			{
				int wEdge = this.wIconGap;
				bool ownsBrush = false;

				// With MenuFixes the fill starts 4 pixels further left and covers the whole item
				// width instead of only the icon column.
				if ((flags & CommandPaintFlags.MenuFixes) != 0)
				{
					x -= 4;
					w += 4;
					wEdge = w + 1;
				}

				// A menu bar item gets a horizontal gradient unless the theme is System. Only that
				// gradient is created here, so it is the only brush disposed below; the shared
				// brushes are not.
				if ((flags & CommandPaintFlags.MenuBar) == 0)
					brush = cmdPaint.brushBack;
				else if (this.theme != Theme.System)
				{
					ownsBrush = true;
					brush = GetBackGradientBrush(false, x, y, wEdge, h,
						this.topIconGripColor, this.middleIconGripColor, this.bottomIconGripColor);
				}
				else
					brush = SystemBrushes.Control;

				gx.FillRectangle(brush, x, y, wEdge, h);
				if (ownsBrush)
					brush.Dispose();
			}

			// Separator
			if (cmd == null)
			{
				// The separator pens are created lazily and stored in the shared paint data, so
				// they are reused by every later separator.
				if (cmdPaint.penSeparatorDark == null)
				{
					if (this.theme != Theme.System)
					{
						cmdPaint.penSeparatorDark = new Pen(ProfessionalColors.SeparatorDark);
						cmdPaint.penSeparatorLight = new Pen(ProfessionalColors.SeparatorLight);
					}
					else
						cmdPaint.penSeparatorDark = new Pen(SystemColors.ControlDark);
				}

				if (list)
				{
					int xText = x + this.wIconGap;
					// The area right of the icon column is cleared. The one-pixel extra in each
					// direction matches the other background fills.
					rtBounds = new Rectangle(xText, y, w - xText + 1, h + 1);
					gx.FillRectangle(cmdPaint.brushBack, rtBounds);
					if ((flags & CommandPaintFlags.Text) != 0)
						gx.DrawLine(cmdPaint.penSeparatorDark, x + cmdPaint.xGapText, y, r.Right, y);
				}
				else if ((flags & CommandPaintFlags.Horz) == 0)
				{
					// The separator sits half the separator gap in from the edge; with a gap of 4
					// that is 2 pixels.
					int y2 = y + gapSeparator / 2;
					this.DrawSeparatorXP(gx, x, y2, x + this.wImgGap, y2, ref cmdPaint);
				}
				else
				{
					int x2 = x + gapSeparator / 2;
					this.DrawSeparatorXP(gx, x2, y + 3, x2, y + this.hImgGap - 5, ref cmdPaint);
				}
				return;
			}

			// Non-combo items leave a 2-pixel margin at the bottom for the button highlight.
			if (!combo)
				h -= 2;

			ChartFX.WinForms.CommandStyles	cmdStyle = cmd.Style;
			CommandStates	cmdState = cmd.State;
			ISubCommandList commands = cmd.SubCommands;

			bool isChecked = (cmdState & CommandStates.Checked) != 0 && (flags & CommandPaintFlags.NoCheck) == 0;
			bool isDisabled = (cmdState & CommandStates.Disabled) != 0 || (flags & CommandPaintFlags.ForceDisabled) != 0;
			bool isHot = ((hiliteFlags & HiliteFlags.On) != 0);
			bool isPushed = ((hiliteFlags & HiliteFlags.Pushed) != 0);
			bool hasSelector = (cmdStyle & ChartFX.WinForms.CommandStyles.Selector) != 0
				&& (flags & CommandPaintFlags.NoSelector) == 0;

			// A disabled command is never drawn hot, even under the mouse.
			if (isDisabled)
				isHot = false;

			// Item background
			if (isHot || isChecked)
			{
				if (this.brushIconHiliteBtnSel == null)
					SyncSystem(false, ChartFX.WinForms.CommandStyles.None);

				// A checked menu item fills its text area plainly (or hot) and then draws a square
				// button, Math.Min(w, h) wide, over the icon column to frame the check.
				if (isChecked && list)
				{
					if (isHot)
						DrawButton(gx, x, y, w, h, true, false, combo);
					else
						gx.FillRectangle(cmdPaint.brushBack, x + this.wIconGap, y, w + 1 - this.wIconGap, h + 1);
					DrawButton(gx, x, y, Math.Min(w, h), h, isHot, false, combo);
				}
				else
				{
					cmdPaint.DrawBackground(gx, r);
					DrawButton(gx, x, y, w, h, isHot, isPushed, combo);
				}
			}
			else if ((hiliteFlags & HiliteFlags.Off) != 0)
			{
				rtBounds = new Rectangle(x, y, r.Width + 1, r.Height);
				if (list)
				{
					rtBounds.X += this.wIconGap;
					rtBounds.Width -= this.wIconGap;
				}
				cmdPaint.DrawBackground(gx, rtBounds);
			}

			bool drawText = (flags & CommandPaintFlags.Text) != 0;

			// TextOnly, set either on the shared paint data or on the command, skips the image,
			// the owner-draw call and the selector, and forces the text.
			if (((cmdPaint.cmdStyle | cmdStyle) & ChartFX.WinForms.CommandStyles.TextOnly) != 0)
			{
				drawText = true;
			}
			else
			{
				if ((cmdStyle & ChartFX.WinForms.CommandStyles.OwnerDraw) != 0
					|| (flags & CommandPaintFlags.ForceOwnerDraw) != 0)
				{
					// By default the owner-draw index is the command ordinal. A ChildImage command
					// uses the value stored at the selected sub-command instead. A virtual-list
					// combo edit uses the selected index itself unless NoListSel is set.
					int index = nCmd;
					DrawItemCmdState	state = DrawItemCmdState.Default;
					if (isHot)
						state |= DrawItemCmdState.Selected;
					if ((flags & CommandPaintFlags.Toolbar) != 0)
						state |= DrawItemCmdState.Toolbar;

					// Child command image
					if ((cmdStyle & ChartFX.WinForms.CommandStyles.ChildImage) != 0)
						index = commands[commands.SelectedIndex];
					else if ((cmdStyle & ChartFX.WinForms.CommandStyles.VirtualList) != 0 && comboEdit)
					{
						if ((flags & CommandPaintFlags.NoListSel) == 0)
							index = commands.SelectedIndex;
						state |= DrawItemCmdState.ComboBoxEdit;
					}

					if (isDisabled)
						state |= DrawItemCmdState.Disabled;

					// The owner-draw area is narrowed so that the selector box is not painted
					// over, then w is restored for the selector drawing below.
					if (hasSelector)
						w -= selectorBoxBase;
					cmds.OnDrawItem(gx.Graphics, cmdPaint.fontText, cmd.ID, index, x, y, w, h, state, nExtra);
					if (hasSelector)
						w += selectorBoxBase;
				}

				// Draw the command image
				int imgIdx = cmd.ImageIndex;
				if ((flags & CommandPaintFlags.NoImage) != 0)
					imgIdx = -1;

				if (imgIdx != -1)
				{
					int xImg = imgIdx * wImg;
					int xOffset;
					int yOffset;

					// Combo items place the image flush at the top, 1 or 3 pixels from the left;
					// other items are inset by the icon gap plus the border pixel.
					if (!combo)
					{
						xOffset = gapIcon + 1;
						yOffset = gapIcon + 1;
					}
					else
					{
						xOffset = comboEdit ? 1 : 3;
						yOffset = 0;
					}

					rtBounds = new Rectangle(x + xOffset, y + yOffset, wImg, hImg);
					DrawIconXP(gx, ref rtBounds, xImg,
						isDisabled ? ImageVariant.Grayscale : ImageVariant.Normal);
				}
				else
				{
					// A checked list item without an image shows a check glyph in the icon cell
					// instead.
					if (list && isChecked)
						DrawCheckXP(gx, CheckGlyph.Check, x, y, this.wImgGap, this.hImgGap, isDisabled);

					// An item without an image that is not owner-drawn always shows its text.
					if ((cmdStyle & ChartFX.WinForms.CommandStyles.OwnerDraw) == 0)
						drawText = true;
				}

				if (hasSelector)
					DrawSelectorXP(gx, x, y, w, h, isHot, isDisabled);
			}

			// Draw command text
			if (drawText)
			{
				string cmdText = cmd.Text;
				// A command that has the Default flag keeps the normal text brush even when it is
				// disabled.
				bool drawDisabled = (cmdState & (CommandStates.Disabled | CommandStates.Default)) == CommandStates.Disabled;
				Brush textBrush = drawDisabled ? cmdPaint.brushTextDisabled : cmdPaint.brushText;

				if (list)
				{
					if (listStringFormat == null)
					{
						listStringFormat = new StringFormat();
						listStringFormat.LineAlignment = StringAlignment.Center;
						listStringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
					}

					int xText;
					// Combo text starts at a fixed offset of 20 or 21 pixels; menu bars use the
					// paint data's text gap; other lists start after the icon column.
					if (combo)
						xText = comboEdit ? 20 : 21;
					else if ((flags & CommandPaintFlags.MenuBar) != 0)
						xText = cmdPaint.xGapText;
					else
						xText = this.wIconGap;

					if ((flags & CommandPaintFlags.IndentText) != 0)
						xText += 12;

					bool isBold = (cmdState & CommandStates.Default) != 0;
					Font textFont = cmdPaint.fontText;
					// Default commands are drawn in a bold font created for this call and disposed
					// right after drawing.
					if (isBold)
						textFont = new Font(textFont, FontStyle.Bold);

					// The y position is the vertical middle of the full rectangle, and the format
					// centers the line on it.
					gx.DrawString(cmdText, textFont, textBrush, x + xText, y + r.Height / 2, listStringFormat);

					if (isBold)
						textFont.Dispose();
				}
				else
				{
					// Both formats are created together, so checking one of them is enough.
					if (hStringFormat == null)
					{
						hStringFormat = new StringFormat();
						hStringFormat.LineAlignment = StringAlignment.Center;
						hStringFormat.Alignment = StringAlignment.Center;
						hStringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
						vStringFormat = new StringFormat(hStringFormat);
						vStringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
					}
					gx.DrawString(cmdText, cmdPaint.fontText, textBrush, r,
						(flags & CommandPaintFlags.Horz) != 0 ? hStringFormat : vStringFormat);

					if (hasSelector)
						DrawSelectorXP(gx, x, y, w, h, isHot, isDisabled);
				}
			}

			DrawBackground(cmds, gx, cmd, r, hasSelector);
		}

		private void DrawBackground(ICommandCollection cmds, IGraphicsEx gx, ICommand cmd, Rectangle r, bool hasSelector)
		{
			// Only interactive collections get the per-command hit region.
			if (!cmds.Interactive)
				return;

			if (hasSelector)
			{
				// Adjust rectangle to leave out the selector box
				r.Width -= SelectorBox;
			}

			gx.RenderToolBarCommand(cmd.ID, null, r);
			gx.FillRectangle(Brushes.Transparent, r);
			gx.CurrentObject = null;
		}

		/// <summary>
		/// Called when the command must calculate its size. You should calculate
		/// the size and set it into the items ItemWidth and ItemHeight properties.
		/// </summary>
		/// <param name="cmds">
		/// Command list calling the handler.
		/// </param>
		/// <param name="e">
		/// Event arguments.
		/// </param>
		/// <param name="flags">
		/// Indicates if the PaintXP is used in a toolbar or in a menu.
		/// </param>
		/// <param name="cmd">
		/// Default command object implementing the ICommand interface.
		/// </param>
		/// <param name="nCmd">
		/// Command ordinal value.
		/// </param> 
		public void OnMeasureItem(ICommandCollection cmds, MeasureItemCmdEventArgs e, CommandPaintFlags flags, ICommand cmd, int nCmd)
		{
			Size size;

			MeasureItemCmdEventArgs f = e;
			// Without a font of its own, the menu font of the shared UI provider is used.
			if (font == null)
				f.Font = uiProvider.MenuFont;
			else
				f.Font = font;

			if (cmd == null)
			{
				// A separator is measured as 3 logical pixels in both directions.
				e.ItemHeight = e.ItemWidth = ScaleInfoBase.LogicalToScreen(3);
				return;
			}

			if ((flags & CommandPaintFlags.Text) != 0)
			{
				// Text items are one pixel taller than the button, and as wide as the lead gap
				// plus the measured text.
				e.ItemHeight = hImgGap + 1;

				if ((flags & CommandPaintFlags.MenuBar) != 0)
					e.ItemWidth = ListGapText;
				else
					e.ItemWidth = this.wIconGap;

				// Menu bar items get a further 12 logical pixels of width.
				if ((flags & CommandPaintFlags.MenuBar) != 0)
					e.ItemWidth += ScaleInfoBase.LogicalToScreen(12);

				e.ItemWidth += (int) e.Graphics.MeasureString(cmd.Text, e.Font).Width;
				return;
			}

			// Owner-drawn commands are measured by the collection; all others use the cached
			// button size.
			if ((cmd.Style & ChartFX.WinForms.CommandStyles.OwnerDraw) != 0)
			{
				cmds.OnMeasureItem(e);
				size = new Size(e.ItemWidth, e.ItemHeight);
			}
			else
				size = new Size(
					this.wImgGap,
					this.hImgGap
					);

			// Toolbar widths are reduced by the static itemWidthAdjust plus 4 pixels.
			e.ItemWidth = size.Width - itemWidthAdjust - 4;
			e.ItemHeight = size.Height;
		}

		/// <summary>
		/// Called when the command must draw itself (if it has the
		/// owner draw style applied).
		/// </summary>
		/// <param name="cmds">
		/// Command list calling the handler.
		/// </param>
		/// <param name="e">
		/// Event arguments.
		/// </param>
		/// <param name="flags">
		/// Indicates if the PaintXP is used in a toolbar or in a menu.
		/// </param>
		/// <param name="cmd">
		/// Default command object implementing the ICommand interface.
		/// </param>
		/// <param name="nCmd">
		/// Command ordinal value.
		/// </param> 
		public void OnDrawItem(ICommandCollection cmds, DrawItemCmdEventArgs e, CommandPaintFlags flags, ICommand cmd, int nCmd)
		{
			Rectangle r = e.Bounds;
			IGraphicsEx gx;
			HiliteFlags hiliteFlags;

			if ((e.State & DrawItemCmdState.Selected) != 0)
				hiliteFlags = HiliteFlags.On;
			else
				hiliteFlags = HiliteFlags.Off;

			// Non-combo items are drawn one pixel narrower than their bounds.
			if ((flags & CommandPaintFlags.Combo) == 0)
				r.Width -= 1;

			// The shared default paint data is synced lazily the first time it is needed without a
			// background brush.
			if (cmdPaintDefault.brushBack == null)
				SyncSystem(true, ChartFX.WinForms.CommandStyles.None);

			// The wrapper is disposed in the finally block even if Paint throws.
			gx = new GraphicsEx(e.Graphics, false);

			try
			{
				Paint(cmds, gx, ref r,
					flags, cmd,
					hiliteFlags, ref cmdPaintDefault, nCmd, 0);
			}
			finally
			{
				if (gx != null)
					((IDisposable)gx).Dispose();
			}
		}

		#endregion

		/// <summary>
		/// Returns the ListGapText
		/// </summary>
		public int ListGapText
		{
			get
			{
				return this.wIconGap + (this.wImg / 2);
			}
		}

		/// <summary>
		/// Returns the Size of the full button
		/// </summary>
		public System.Drawing.Size SizeFull
		{
			get
			{
				return new Size(this.wImgGap, this.hImgGap);
			}
		}

		/// <summary>
		/// Returns the size of the padding around an image
		/// </summary>
		public System.Drawing.Size SizeGap
		{
			get
			{
				return new Size(gapIcon, gapIcon);
			}
		}

		/// <summary>
		/// Returns the size of the separator gap (how many pixels) around a separator
		/// </summary>
		public int SeparatorGap
		{
			get
			{
				return gapSeparator;
			}
		}

		/// <summary>
		/// Returns the size of the selector box
		/// </summary>
		public int SelectorBox
		{
			get
			{
				return selectorBoxBase;
			}
		}

		/// <summary>
		/// Draws a small glyph (check mark or arrow)
		/// </summary>
		/// <param name="graphics">
		/// Graphics in which to draw.
		/// </param>
		/// <param name="glyph">
		/// Glyph to draw.
		/// </param>
		/// <param name="x">
		/// Left corner x coordinate.
		/// </param>
		/// <param name="y">
		/// Top corner y coordinate.
		/// </param>
		/// <param name="width">
		/// Width of the area in which the glyph is centered.
		/// </param>
		/// <param name="height">
		/// Height of the area in which the glyph is centered.
		/// </param>
		/// <param name="isDisabled">
		/// <b>true</b> if the glyph should be rendered disabled, <b>false</b> otherwise.
		/// </param>
		private void DrawCheckXP(IGraphicsEx graphics, CheckGlyph glyph,
			int x, int y, int width, int height, bool isDisabled)
		{
			if (this.checkBitmap == null)
				this.checkBitmap = new Bitmap(typeof(Chart), "Res.Check.png");
			if (!isDisabled)
			{
				// The check bitmap is a strip of 7x6 cells, with each glyph at 7 times its enum
				// value. It is centered in the area: a width of 22 gives x + 7.
				graphics.DrawImage(this.checkBitmap,
					x + (width - 7) / 2, y + (height - 6) / 2,
					new Rectangle(7 * (int) glyph, 0, 7, 6));
			}
			else
			{
				ImageAttributes imageAttributes = new ImageAttributes();
				ColorMatrix colorMatrix = new ColorMatrix();
				Color color = SystemColors.GrayText;
				// The translation row adds the GrayText components to every channel, so black
				// glyph pixels come out in GrayText.
				colorMatrix.Matrix40 = (float) color.R/(float) 0xff;
				colorMatrix.Matrix41 = (float) color.G/(float) 0xff;
				colorMatrix.Matrix42 = (float) color.B/(float) 0xff;
				imageAttributes.SetColorMatrix(colorMatrix,ColorMatrixFlag.Default,ColorAdjustType.Bitmap);
				
				graphics.DrawImage(this.checkBitmap,
					new Rectangle(x + (width - 7) / 2, y + (height - 6) / 2, 7, 6),
					7 * (int) glyph, 0, 7, 6,
					GraphicsUnit.Pixel, imageAttributes);
				imageAttributes.Dispose();
			}
		}

		private static Brush GetBackGradientBrush(bool vertMode, int x, int y, int w, int h,
			Color top, Color middle, Color bottom)
		{
			LinearGradientBrush lgradient;
			Rectangle rc = new Rectangle(x, y, w, h);
			Color topIconGripColor = top;
			Color bottomIconGripColor = bottom;

			lgradient = new LinearGradientBrush(rc, topIconGripColor, bottomIconGripColor,
				vertMode ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal);

			// An empty middle color gives a plain two-color gradient. Otherwise the middle color
			// is pinned at the halfway point.
			if (middle.IsEmpty == false)
			{
				ColorBlend blend;
				Color[] arrColor;
				float[] arrPos;

				blend = new ColorBlend(3);
				arrColor = new Color[3];
				arrColor[0] = top;
				arrColor[1] = middle;
				arrColor[2] = bottom;
				blend.Colors = arrColor;
				arrPos = new float[3];
				arrPos[0] = 0.0f;
				arrPos[1] = 0.5f;
				arrPos[2] = 1.0f;
				blend.Positions = arrPos;
				lgradient.InterpolationColors = blend;
			}
			return lgradient;
		}

		/// <summary>
		/// Draw button.
		/// </summary>
		/// <param name="graphics">
		/// Graphics in which to draw.
		/// </param>
		/// <param name="x">
		/// Left corner x coordinate.
		/// </param>
		/// <param name="y">
		/// Top corner y coordinate.
		/// </param>
		/// <param name="width">
		/// Button width.
		/// </param>
		/// <param name="height">
		/// Button height.
		/// </param>
		/// <param name="isHot">
		/// <b>true</b> if mouse is over the button.
		/// </param>
		/// <param name="isPressed">
		/// <b>true</b> if the button is in pressed state.
		/// </param>
		/// <param name="noBorder">
		/// <b>true</b> to leave out the button border.
		/// </param>
		private void DrawButton(IGraphicsEx graphics, int x, int y, int width, int height,
			bool isHot, bool isPressed, bool noBorder)
		{
			Brush brush;
			bool ownsBrush = false;

			Color topIconGripColor;
			Color middleIconGripColor;
			Color bottomIconGripColor;

			// The System theme uses the synced brushes, which this method must not dispose. Other
			// themes build a brush here and dispose it after use.
			if (this.theme == Theme.System)
			{
				if (!isHot)
					brush = this.brushIconSelectedBack;
				else if (!isPressed)
					brush = this.brushIconHilite;
				else
					brush = this.brushIconHiliteBtnSel;
			}
			else
			{
				if (isPressed)
				{
					topIconGripColor = this.topIconGripColorChecked;
					middleIconGripColor = this.middleIconGripColorChecked;
					bottomIconGripColor = this.bottomIconGripColorChecked;
				}
				else if (isHot)
				{
					topIconGripColor = this.topIconGripColorSelected;
					middleIconGripColor = this.middleIconGripColorSelected;
					bottomIconGripColor = this.bottomIconGripColorSelected;
				}
				else
				{
					topIconGripColor = this.iconGripBackColor;
					middleIconGripColor = Color.Empty;
					bottomIconGripColor = Color.Empty;
				}

				ownsBrush = true;
				// An empty bottom color means a solid fill rather than a gradient.
				if (bottomIconGripColor.IsEmpty == false)
					brush = GetBackGradientBrush(true, x, y, width, height, topIconGripColor, middleIconGripColor, bottomIconGripColor);
				else
					brush = new SolidBrush(topIconGripColor);
			}

			graphics.FillRectangle(brush, x, y, width, height);

			if (!noBorder)
				graphics.DrawRectangle(this.penBorder, x, y, width, height);

			if (ownsBrush)
				brush.Dispose();
		}

		/// <summary>
		/// Creates a new bitmap from the image strip, drawn through the given
		/// image attributes.
		/// </summary>
		/// <param name="image">
		/// Image to remap.
		/// </param>
		/// <param name="imageAttributes">
		/// Image attributes.
		/// </param>
		/// <returns>
		/// A new bitmap.
		/// </returns>
		private Bitmap RemapImageAttributes(Image image, ImageAttributes imageAttributes)
		{
			// The copy spans the full strip width but only one image row, hImg high.
			int width = this.imageTB.Size.Width;
			Rectangle rc = new Rectangle(0, 0, width, hImg);

			Bitmap rmpImage =  new Bitmap(width, hImg);
			Graphics gx = Graphics.FromImage(rmpImage);

			gx.DrawImage(image, rc, 0, 0, width, hImg, GraphicsUnit.Pixel, imageAttributes);
			gx.Dispose();

			return rmpImage;
		}

		/// <summary>
		/// Makes remapping table from source to target color.
		/// </summary>
		/// <param name="imageAttributes">
		/// Image attributes.
		/// </param>
		/// <param name="sourceColor">
		/// Source color.
		/// </param>
		/// <param name="targetColor">
		/// Target color.
		/// </param>
		private static void MakeRemapTable(ImageAttributes imageAttributes, Color sourceColor, Color targetColor)
		{
			ColorMap[] colorMap = new ColorMap[1];
			colorMap[0] = new ColorMap();
			colorMap[0].OldColor = sourceColor;
			colorMap[0].NewColor = targetColor;
			imageAttributes.SetRemapTable(colorMap);
		}

		/// <summary>
		/// Draw an icon using XP attributes.
		/// </summary>
		/// <param name="graphics">
		/// Graphics in which to draw.
		/// </param>
		/// <param name="rect">
		/// Image rectangle in which to draw.
		/// </param>
		/// <param name="xSource">
		/// X coordinate of the source rectangle.
		/// </param>
		/// <param name="mode">
		/// Image mode (normal, disabled, grayscale).
		/// </param>
		private void DrawIconXP(IGraphicsEx graphics, ref Rectangle rect, int xSource, ImageVariant mode)
		{
			ImageAttributes imgAttrs;
			ColorMatrix colorMatrix = null;
			Rectangle rectangle;

			// A Disabled request is drawn as Normal unless the paint style includes Flat.
			if (mode == ImageVariant.Disabled && (this.cmdStyle & CommandPaintStyle.Flat) == 0)
				mode = ImageVariant.Normal;

			// The cache is indexed by the variant's numeric value, so each variant builds its
			// attributes once and reuses them.
			imgAttrs = imgAttrsDisabled[(int) mode];

			if (imgAttrs == null)
			{
				imgAttrs = new ImageAttributes();

				switch (mode)
				{
					case ImageVariant.Disabled:
						colorMatrix = new ColorMatrix();
						colorMatrix.Matrix00 = 1.0f;
						colorMatrix.Matrix11 = 1.0f;
						colorMatrix.Matrix22 = 1.0f;
						// This keeps the colors and drops alpha to 75%, so the icon looks faded
						// rather than gray.
						colorMatrix.Matrix33 = 0.75f;
						colorMatrix.Matrix44 = 1.0f;
						break;

					case ImageVariant.Grayscale:
						// These are luminance weights (0.30 + 0.59 + 0.11 = 1.0), so every output
						// channel gets the same brightness and the icon turns gray.
						colorMatrix = new ColorMatrix(new float[][] 
									  {
										  new float[] {0.30f, 0.30f, 0.30f, 0, 0},
										  new float[] {0.59f, 0.59f, 0.59f, 0, 0},
										  new float[] {0.11f, 0.11f, 0.11f, 0, 0},
										  new float[] {0, 0, 0, 1, 0},
										  new float[] {0, 0, 0, 0, 1},
										  new float[] {0, 0, 0, 0, 1}
									  });
						// Grayscale icons are also drawn at half opacity.
						colorMatrix.Matrix33 = 0.5f;
						break;
				}

				if (colorMatrix != null)
				{
					imgAttrs.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
					// Slot 0 holds plain attributes with no matrix; the Disabled pass below uses
					// them to draw its overlay bitmap unchanged.
					if (imgAttrsDisabled[0] == null)
						imgAttrsDisabled[0] = new ImageAttributes();
				}

				imgAttrsDisabled[(int) mode] = imgAttrs;
			}

			rectangle = rect;

			// Only the target size is scaled to the screen; the source rectangle stays in strip
			// pixels (wImg by hImg).
			rectangle.Width = ScaleInfoBase.LogicalToScreen(rect.Width);
			rectangle.Height = ScaleInfoBase.LogicalToScreen(rect.Height);

			graphics.DrawImage(this.imageTB, rectangle, xSource, 0, this.wImg, this.hImg, GraphicsUnit.Pixel, imgAttrs);

			// Disabled icons get a second pass that lays the color-keyed copy of the strip over
			// the faded icon.
			if (mode == ImageVariant.Disabled)
			{
				// The keyed copy is built once per strip; SetImage and Dispose discard it.
				if (bmpGrayFriendly == null)
				{
					ImageAttributes ia = new ImageAttributes();
					// Pixels whose channels fall between the two key colors become transparent in
					// the copy.
					ia.SetColorKey(Color.Black, Color.FromArgb(255, 255, 248));
					bmpGrayFriendly = RemapImageAttributes(this.imageTB, ia);
					ia.Dispose();
				}
				graphics.DrawImage(bmpGrayFriendly, rectangle, xSource, 0, this.wImg, this.hImg, GraphicsUnit.Pixel, imgAttrsDisabled[0]);
			}
		}

		/// <summary>
		/// Returns the color mixed with the given intensity.
		/// </summary>
		/// <param name="color">
		/// Mixed color.
		/// </param>
		/// <param name="intensity">
		/// Mix intensity.
		/// </param>
		private static Color CalcPixelIntense(Color color, int intensity)
		{
			// This blends the color toward white. Intensity 255 keeps the color, 0 gives white,
			// and R 0 at intensity 64 gives 191. The intensity must stay within 0 to 255, or the
			// components leave the byte range and FromArgb throws.
			return Color.FromArgb(
				((color.R * intensity) / 255) + 255 - intensity,
				((color.G * intensity) / 255) + 255 - intensity,
				((color.B * intensity) / 255) + 255 - intensity);
		}

		/// <summary>
		/// Returns a solid brush mixed with the given intensity.
		/// </summary>
		/// <param name="color">
		/// Mixed color.
		/// </param>
		/// <param name="intensity">
		/// Mix intensity.
		/// </param>
		private static SolidBrush CreateMixedSolidBrush(Color color, int intensity)
		{
			return new SolidBrush(CalcPixelIntense(color, intensity));
		}

		/// <summary>
		/// Returns the opaque version of the given color.
		/// </summary>
		/// <param name="clr">
		/// Color to be used.
		/// </param>
		/// <returns></returns>
		private static Color GetActualColor(Color clr)
		{
			int r = clr.R;
			int g = clr.G;
			int b = clr.B;

			// The alpha is dropped; the result is always fully opaque.
			return Color.FromArgb(r, g, b);
		}
	}
}
