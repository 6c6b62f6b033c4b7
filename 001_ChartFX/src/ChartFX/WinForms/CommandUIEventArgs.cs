using System;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// A command the user gave through the chart's toolbar, menus or dialogs: its id, the sub-command
	/// (the index of the choice in a group or list, -1 for none) and the chart element it was given
	/// on. A handler sets Handled to stop the chart's own processing.
	/// </summary>
	public class CommandUIEventArgs : EventArgs
	{
		private readonly int command;
		private readonly int subCommand;
		private readonly IHitTestElement element;
		private bool handled;

		public CommandUIEventArgs(int command, int subCommand, IHitTestElement element)
		{
			this.command = command;
			this.subCommand = subCommand;
			this.element = element;
		}

		public CommandUIEventArgs(int command, IHitTestElement element)
			: this(command, -1, element)
		{
		}

		public int Command
		{
			get { return command; }
		}

		public int SubCommand
		{
			get { return subCommand; }
		}

		public IHitTestElement Object
		{
			get { return element; }
		}

		public bool Handled
		{
			get { return handled; }
			set { handled = value; }
		}
	}
}
