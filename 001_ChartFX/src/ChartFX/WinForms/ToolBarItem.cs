using System.ComponentModel;
using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// One item of a toolbar: the index of its command in the toolbar's command collection, or -1
	/// for a separator, and the rectangle the toolbar laid it out in.
	/// </summary>
	public sealed class ToolBarItem : IPersistable
	{
		ToolBar toolBar;
		int commandIndex;
		internal Rectangle ItemRect;

		// for the persistence readers
		internal ToolBarItem()
		{
			commandIndex = -1;
		}

		internal ToolBarItem(ToolBar toolBar, int commandIndex)
		{
			this.toolBar = toolBar;
			this.commandIndex = commandIndex;
		}

		internal ToolBar ToolBar
		{
			get { return toolBar; }
			set { toolBar = value; }
		}

		internal int CommandIndex
		{
			get { return commandIndex; }
		}

		/// <summary>
		/// The command of the item, or null for a separator or an item not on a toolbar.
		/// </summary>
		[Browsable(false)]
		public Command Command
		{
			get
			{
				if (commandIndex == -1 || toolBar == null || toolBar.Commands == null)
					return null;
				return ((ICommandCollection)toolBar.Commands).GetCommandFromIndex(commandIndex);
			}
		}

		/// <summary>
		/// The id of the item's command, -1 for a separator.
		/// </summary>
		public int CommandId
		{
			get
			{
				Command command = Command;
				return command == null ? -1 : command.ID;
			}
		}

		void IPersistable.Serialize(bool save, IPersistBase data)
		{
			data.Serialize("CommandIndex", ref commandIndex, -1);
		}
	}
}
