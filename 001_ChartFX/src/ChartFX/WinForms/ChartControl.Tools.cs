/*
 * Three WinForms controls show entries from an ICommandCollection and hand all drawing and
 * measuring to the collection's Painter. CommandMenuItem turns a command's SubCommands ID list
 * into owner-drawn menu entries, either as a plain list or as an image grid, and builds nested
 * submenus recursively through its constructor. A click goes to PushCommand or to the
 * CommandItem's handler. CommandComboBox stores command indexes as its items and selects the
 * checked one. CommandDropDown opens a pushed command menu on mouse down, records the chosen ID
 * from the callback, then repaints and raises its selection event.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	#region --- Menus ---

	internal sealed class CommandMenuItem : MenuItem
	{
		/// <summary>
		/// iCmd of -1 marks an empty grid cell, which becomes a disabled entry. For a VirtualList,
		/// iCmd is kept as a position inside the item's own command. When a command is passed, iCmd
		/// is already an index. Otherwise iCmd is an ID and is converted to an index. A command
		/// that has sub-entries gets its submenu built into this item.
		/// </summary>
		internal CommandMenuItem(ICommandCollection commands, CommandItem item, ICommand command, int iCmd) :
			base()
		{
			this.item = item;
			this.OwnerDraw = true;
			if (iCmd != -1)
			{
				if ((item.Style & CommandStyles.VirtualList) != 0)
				{
					this.commandIndex = iCmd;
					this.itemCommand = item.Command;
					// Virtual entries share the parent command, so they skip the Enabled sync and
					// any submenu build.
					return;
				}
				else if (command != null)
				{
					this.commandIndex = iCmd;
					this.itemCommand = command;
					this.Enabled = itemCommand.Enabled;
				}
				else
				{
					this.commandIndex = commands.GetCommandIndexFromID(iCmd);
					this.itemCommand = commands.GetCommandFromIndex(this.commandIndex);
					this.Enabled = itemCommand.Enabled;
				}
				ISubCommandList ids = itemCommand.SubCommands;
				if (ids != null && ids.Count > 0)
					BuildMenuItems(commands, itemCommand, this, item.Handler, item.IsExternal, item.ExternalHandler, item.UIObject);
			}
			else
			{
				this.commandIndex = -1;
				this.Enabled = false;
			}
		}

		/// <summary>
		/// Wraps part in a CommandItem, then adds one CommandMenuItem per grid cell. Cells past the
		/// sub-command count get -1 and show as disabled placeholders. Without PreferImage the grid
		/// is count by 1 and no breaks are set, so the entries form an ordinary vertical list.
		/// </summary>
		internal static void BuildMenuItems(ICommandCollection commands, ICommand part, Menu menu, 
			CommandEventHandler handler, 
			bool fOnlyShow,
			CommandEventHandler Command,
			IUIObject component
			)
		{
			System.Windows.Forms.Menu.MenuItemCollection mics = menu.MenuItems;
			CommandItem item = new CommandItem(commands, part, handler, fOnlyShow, Command, component);
			int position = 0;
			ISubCommandList ids = item.Command.SubCommands;
			int count = ids.Count;
			bool fTranspose = (item.Style & CommandStyles.Transposed) != 0;
			bool fHasImage;
			int width, height;

			if ((item.Style & CommandStyles.PreferImage) != 0)
			{
				// The external callback is asked for the grid size through the VirtualSizes
				// notification. An empty size falls back to a square grid computed from the count.
				CommandsEventArgs args1 = new CommandsEventArgs(item.Command.ID, -1);
				args1.nNotify = CommandEventNotify.VirtualSizes;
				if (Command != null)
					Command(null, args1);
				if (!args1.size.IsEmpty)
				{
					width = args1.size.Width;
					height = args1.size.Height;
				}
				else
				{
					AngleMath.GetSquareGrid(count, out width, out height);
				}
				fHasImage = true;
			}
			else
			{
				fHasImage = false;
				width = count;
				height = 1;
			}

			int column = 0, row = 0;
			int cells = width * height;
			int index = 0;
			while (index < cells)
			{
				// Transposed grids are filled column by column. With width 3 and height 2, the
				// cell at column 1, row 0 is index 1 but reads sub-command 1*2+0 = 2.
				int pos = fTranspose ? column * height + row : index;
				int cmdID = (pos < count) ? ids[pos] : -1;
				Command ch = null;
				int cmd = cmdID;
				if (cmdID != -1 && (item.Style & CommandStyles.VirtualList) == 0)
				{
					cmd = commands.GetCommandIndexFromID(cmdID);
					ch = commands.GetCommandFromIndex(cmd);
					// A SmartList with exactly one sub-command is shown as that sub-command
					// directly. ch is cleared so the constructor treats cmd as an ID and resolves
					// it.
					if ((ch.Style & CommandStyles.SmartList) != 0 && ch.SubCommands.Count == 1)
					{
						cmd = ch.SubCommands[0];
						ch = null;
					}
				}
				CommandMenuItem item1 = new CommandMenuItem(commands, item, ch, cmd);
				item1.position = position;
				// Each grid row starts a new menu column, so an image grid appears as side-by-side
				// columns.
				if (fHasImage && column == 0)
					item1.Break = true;
				mics.Add(item1);
				column++;
				if (column == width)
				{
					column = 0;
					row++;
				}
				index++;
			}
		}
		internal static void SyncPainterStyle(ICommandCollection commands, CommandStyles style)
		{
			commands.Painter.SyncSystem(true, style);
		}
		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			CommandPaintFlags flags = item.PaintFlags;
			if (this.position != 0)
				flags |= CommandPaintFlags.IndentText;
			
			item.Commands.Painter.OnDrawItem(item.Commands, ChartUtilities.ToCommandArgs(e, null, commandIndex), flags,
				itemCommand, commandIndex
				);
		}
		/// <summary>
		/// An owner-drawn CommandItem is measured with the parent's command and ID rather than this
		/// entry's.
		/// </summary>
		void GetCommand(out ICommand command, out int iCmd)
		{
			if (item.IsOwnerDraw)
			{
				command = item.Command;
				iCmd = item.CommandId;
			}
			else
			{
				command = itemCommand;
				iCmd = this.commandIndex;
			}
		}
		protected override void OnMeasureItem(MeasureItemEventArgs e)
		{
			ICommand command; int iCmd;
			this.GetCommand(out command, out iCmd);
			CommandPaintFlags flags = item.PaintFlags;
			if (this.position != 0)
				flags |= CommandPaintFlags.IndentText;
			MeasureItemCmdEventArgs args = 
				ChartUtilities.ToCommandArgs(e, null, iCmd, e.Index);
			item.Commands.Painter.OnMeasureItem(item.Commands, args, flags, command, iCmd);
			// The painter writes its size into its own args, which are copied back so WinForms
			// uses them.
			e.ItemWidth = args.ItemWidth;
			e.ItemHeight = args.ItemHeight;
		}
		protected override void OnClick(EventArgs e)
		{
			int parent;
			CommandsEventArgs args;
			object uio = null;
			if ((item.Style & CommandStyles.VirtualList) != 0)
			{
				// Virtual entries report a negated index as the parent, so the receiver can tell
				// them apart from real command indexes.
				parent = -this.commandIndex;
			}
			else
			{
				parent = this.commandIndex;
			}
			ISubCommandList ids;
			if (this.item.Handler == null)
			{
				// Without a handler, the collection processes the command itself and the event
				// chain ends here.
				item.Commands.PushCommand(null, parent, itemCommand, true, item.UIObject);
				return;
			}
			if (this.item.IsExternal)
			{
				int id;
				int pushed = item.Commands.ProcessPush(this, parent, itemCommand, out id);
				ids = itemCommand.SubCommands;
				// A command that has sub-entries is reported by its ID plus the pushed value. A
				// leaf is reported by the pushed value plus the ID returned from ProcessPush.
				if (ids != null && ids.Count != 0)
				{
					args = new CommandsEventArgs(itemCommand.ID, pushed);
				}
				else
				{
					args = new CommandsEventArgs(pushed, id);
				}
				uio = this.GetContextMenu().SourceControl;
			}
			else
			{
				// Internal handlers get a null sender and the index of the entry that was clicked.
				args = new CommandsEventArgs(null, itemCommand.ID, this.commandIndex, -1, -1);
				uio = null;
			}
			args.uiObject = item.UIObject;
			this.item.Handler(uio, args);
		}
		ICommand itemCommand;
		int commandIndex;
		CommandItem item;
		int position;
	}

	#endregion

	#region --- combo ---

	internal sealed class CommandComboBox : System.Windows.Forms.ComboBox
	{
		/// <summary>
		/// Fixed owner drawing means each item is painted by OnDrawItem using the boxed command
		/// index stored in Items.
		/// </summary>
		public CommandComboBox(ICommandCollection commands) :
			base()
		{
			this.DrawMode = DrawMode.OwnerDrawFixed;
			this.commands = commands;
		}
		private ICommandCollection commands;
		/// <summary>
		/// Walks consecutive command indexes starting at aCmd. With choice -1, it stops at the
		/// first non-Group command, or at a later GroupHead once one command has been added.
		/// Otherwise it takes exactly choice commands; for example, aCmd 10 with choice 3 visits
		/// 10, 11 and 12. When iParent is a dropped-down Selector, only commands whose IDs are in
		/// its sub-list are kept.
		/// </summary>
		public void RebuildItems(int iParent, int aCmd, int choice)
		{
			ComboBox.ObjectCollection objects = this.Items;
			int insertPos = 0;
			int added = 0;
			Command command1 = null; 
			ISubCommandList subCommands = null;
			if (iParent != -1)
			{
				command1 = commands.GetCommandFromIndex(iParent);
				if ((command1.Style & CommandStyles.Selector) != 0)
				{
					ICommand sw = command1;
					if ((sw.State & CommandState.DropDown) != 0)
					{
						subCommands = command1.SubCommands;
					}
				}
			}
			while (true)
			{
				command1 = commands.GetCommandFromIndex(aCmd);
				if (choice == -1)
				{
					if (command1 == null || (command1.Style & CommandStyles.Group) == 0)
						break;
					// The added check lets the starting command itself be a GroupHead.
					if ((command1.Style & CommandStyles.GroupHead) == CommandStyles.GroupHead && added != 0)
						break;
				}
				bool fIn;
				if (subCommands == null)
				{
					fIn = true;
				}
				else
				{
					fIn = false;
					int id = command1.ID;
					foreach (int iSub in subCommands)
					{
						if (iSub == id)
						{
							fIn = true;
							break;
						}
					}
				}
				if (fIn)
				{
					insertPos = objects.Add(aCmd);
					if (command1.Checked)
					{
						// If several commands are checked, the last one added ends up selected.
						this.SelectedIndex = insertPos;
					}
				}
				aCmd++;
				added++;
				if (choice != -1 && added >= choice)
					break;
			}
			if (subCommands == null)
				return;
			// Selector sub-commands that lie outside the walked range are appended afterwards.
			foreach (int iCmp in subCommands)
			{
				int cmp1 = commands.GetCommandIndexFromID(iCmp);
				// Contains compares the boxed ints by value, so an index already added is not
				// repeated.
				if (this.Items.Contains(cmp1))
				{
					continue;
				}
				command1 = commands.GetCommandFromIndex(cmp1);
				insertPos = objects.Add(cmp1);
				if (command1.Checked)
				{
					this.SelectedIndex = insertPos;
				}
			}
		}

		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			int index = e.Index;
			Command command;
			CommandPaintFlags flags;
			// Index -1 comes when there is no item to draw, and nothing is painted then.
			if (index != -1)
			{
				int cmd = (int)this.Items[index];
				command = commands.GetCommandFromIndex(cmd);
				flags = CommandPaintFlags.List | 
					CommandPaintFlags.NoSelector | CommandPaintFlags.NoCheck | CommandPaintFlags.Text | 
					CommandPaintFlags.Combo;
				// The edit portion of the combo gets ComboEdit so the painter can draw the closed
				// box differently from list rows.
				if ((e.State & DrawItemState.ComboBoxEdit) != 0)
					flags |= CommandPaintFlags.ComboEdit;
				
				commands.Painter.OnDrawItem(commands, ChartUtilities.ToCommandArgs(e, null, cmd),
					flags, command, cmd
					);
			}
		}
		protected override void OnMeasureItem(MeasureItemEventArgs e)
		{
			int index = e.Index;
			if (index != -1)
			{
				int cmd = (int)this.Items[index];
				Command command = commands.GetCommandFromIndex(cmd);
				commands.Painter.OnMeasureItem(commands, ChartUtilities.ToCommandArgs(e, null, cmd, e.Index),
					CommandPaintFlags.List | 
						CommandPaintFlags.NoSelector | CommandPaintFlags.NoCheck | CommandPaintFlags.Text, 
						command, cmd
					);
			}
		}
	};
	#endregion

	#region --- control ---

	internal sealed class CommandDropDown : Control
	{
		private bool isDropped;
		/// <summary>
		/// selectedId starts at -1 until a command comes back through OnCommand. listIndex is
		/// passed unchanged to the painter.
		/// </summary>
		public CommandDropDown(ICommandCollection commands, int iCmd, int listIndex) :
			base()
		{
			this.commands = commands;
			command = commands.GetCommandFromIndex(iCmd);
			this.commandIndex = iCmd;
			this.selectedId = -1;
			this.listIndex = listIndex;
		}
		private void Paint(System.Drawing.Graphics g)
		{
            HiliteFlags style;
            Rectangle rc = this.ClientRectangle;
            Rectangle rc2 = ChartUtilities.DrawComboFrame(g, rc, Enabled);
            if (this.Focused)
                style = HiliteFlags.On;
            else
                style = HiliteFlags.Off;
            CommandPaint cp = new CommandPaint();
            cp.brushBack = this.Enabled ? SystemBrushes.Window : SystemBrushes.Control;

            // Shrinks the inner area by 3 pixels in width and 2 in height. A 100x20 rectangle
            // becomes 97x18, offset by one pixel.
            rc2.Width -= 1;
            rc2.Inflate(-1, -1);

            IGraphicsEx graphics = new GraphicsEx(g);
            this.commands.Painter.Paint(this.commands, graphics, ref rc2,
                CommandPaintFlags.NoSelector | CommandPaintFlags.NoListSel |
                CommandPaintFlags.ComboEdit | CommandPaintFlags.Combo, this.command, style, ref cp, this.selectedId, this.listIndex
                );
		}
		protected override void OnPaint(PaintEventArgs e)
		{
			this.Paint(e.Graphics);
		}
		/// <summary>
		/// Callback from the pushed menu. It stores the chosen ID, repaints at once and then
		/// notifies listeners.
		/// </summary>
		void OnCommand(object sender, CommandsEventArgs ev)
		{
			this.selectedId = ev.nID;
			Refresh();
			RaiseSelectionChanged(EventArgs.Empty);
		}
		protected override void OnMouseDown(MouseEventArgs e)
		{
			// Clicks alternate the flag. Only the opening click focuses the control and pushes the
			// menu, anchored at the control's bottom-left corner.
			this.isDropped = !isDropped;
			if (isDropped == true)
			{
				try
				{
					// A SecurityException from Focus is swallowed so the menu still opens.
					this.Focus();
				}
				catch (System.Security.SecurityException)
				{
				}
				commands.PushCommand(this, commandIndex, command, new Point(0, this.ClientSize.Height), new CommandEventHandler(this.OnCommand), CommandMenuFlags.None);
			}
		}
		/// <summary>
		/// Paints right away with a temporary Graphics, disposed afterwards, so the focus highlight
		/// updates without waiting for a paint message.
		/// </summary>
		void UpdateState()
		{
			Graphics g = this.CreateGraphics();
			this.Paint(g);
			g.Dispose();
		}
		protected override void OnLostFocus(EventArgs e)
		{
			this.UpdateState();
		}
		
		protected override void OnGotFocus(EventArgs e)
		{
			 this.UpdateState();
		}
			
		ICommandCollection commands;
		ICommand command;
		int commandIndex;
		int selectedId, listIndex;
		public int ListIndex()
		{
			return listIndex;
		}
		public int SelectedId()
		{
			return selectedId;
		}
		event EventHandler selectionChanged;
		internal void AddSelectionChanged(EventHandler value)
		{
			selectionChanged += value;
		}
		internal void RemoveSelectionChanged(EventHandler value)
		{
			selectionChanged -= value;
		}
		internal void RaiseSelectionChanged(EventArgs e)
		{
			if (selectionChanged != null)
				selectionChanged(this, e);
		}
	}
	#endregion
}
