/*
 * Holds one command of a command collection together with its handlers and UI object, and works
 * out menu paint flags from the command's style when it is built.
 */
using System.Windows.Forms;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	internal sealed class CommandItem
	{
		internal CommandStyles Style;
		internal ICommandCollection Commands;
		internal CommandPaintFlags PaintFlags;
		internal ICommand Command;

		internal CommandEventHandler Handler;
		internal CommandEventHandler ExternalHandler;

		internal int CommandId;
		internal bool IsOwnerDraw;
		internal bool IsExternal;

		internal IUIObject UIObject;

		public CommandItem(ICommandCollection commands, ICommand cmd, CommandEventHandler commandHandler, bool isExternal, CommandEventHandler commandHandlerExt, IUIObject uiObject)
		{
			this.Commands = commands;
			this.Command = cmd;
			this.Style = cmd.Style;
			this.Handler = commandHandler;
			this.ExternalHandler = commandHandlerExt;
			this.CommandId = cmd.ID;
			this.IsOwnerDraw = (Style & CommandStyles.OwnerDraw) != 0;
			this.IsExternal = isExternal;
			this.UIObject = uiObject;
			// Every item starts with the list, no-selector, menu-bar and text flags, and the style
			// checks below then adjust them: PreferImage swaps text for menu fixes.
			PaintFlags = CommandPaintFlags.List | CommandPaintFlags.NoSelector | CommandPaintFlags.MenuBar | CommandPaintFlags.Text;
			// A virtual list draws without images and is always owner drawn, whatever the
			// OwnerDraw style bit says.
			if((Style & CommandStyles.VirtualList) != 0)
			{
				PaintFlags |= CommandPaintFlags.NoImage;
				IsOwnerDraw = true;
			}
			else
				PaintFlags |= CommandPaintFlags.ComboEdit;
			if(commandHandler != null)
				PaintFlags |= CommandPaintFlags.NoListSel;
			if((Style & CommandStyles.PreferImage) != 0)
			{
				PaintFlags |= CommandPaintFlags.MenuFixes;
				PaintFlags &= ~CommandPaintFlags.Text;
			}
		}
	}
}
