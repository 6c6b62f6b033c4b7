/*
 * Shows commands through a WinForms ContextMenu. ShowMenu builds a fresh menu from the command
 * collection and shows it at the given point, while the menu font and check size come from the
 * system settings.
 */
using System.Windows.Forms;
using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	internal sealed class ContextMenuUI : ICommandUI
	{
		private static ContextMenu CreateContextMenu(ICommandCollection commands, ICommand command, CommandEventHandler commandHandler, CommandMenuFlags commandMenuFlags, CommandEventHandler commandHandlerExt, IUIObject uiObject)
		{
			ContextMenu contextMenu = new ContextMenu();

            // The painter style is synced before the items are built, so the new items use this
            // command's style; the ExternalHandler menu flag becomes the builder's boolean.
            CommandMenuItem.SyncPainterStyle(commands, command.Style);
            CommandMenuItem.BuildMenuItems(commands, command, contextMenu, commandHandler, (commandMenuFlags & CommandMenuFlags.ExternalHandler) != 0, commandHandlerExt, uiObject);

			return contextMenu;
		}

		void ICommandUI.ShowMenu(object hwndOwner, Point p, ICommandCollection commands, ICommand command, CommandEventHandler commandHandler, CommandMenuFlags commandMenuFlags, CommandEventHandler commandHandlerExt, IUIObject uiObject)
		{
			ContextMenu contextMenu = CreateContextMenu(commands, command, commandHandler, commandMenuFlags, commandHandlerExt, uiObject);
			contextMenu.Show(hwndOwner as Control, p);
		}

		Font ICommandUI.MenuFont
		{
			get
			{
				return SystemInformation.MenuFont;
			}
		}

		Size ICommandUI.MenuCheckSize
		{
			get
			{
				return SystemInformation.MenuCheckSize;
			}
		}

		bool ICommandUI.IsClient
		{
			get
			{
				return true;
			}
		}
	}
}
