using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>What a command event asks of its handler besides running the command.</summary>
	public enum CommandEventNotify
	{
		None = 0,
		MeasureItem = 1,
		GetItemCount = 2,
		VirtualSizes = 3,
	}

	/// <summary>A command run from a menu, toolbar or key: the command, its sub-command or position, and what the
	/// handler answers (bContinue to pass it on, a size or count when nNotify asks for one).</summary>
	public class CommandsEventArgs : EventArgs
	{
		public object control;
		public int nPos;
		public int nID;
		public int nPos2;
		public int nID2;
		public IUIObject uiObject;
		public CommandEventNotify nNotify;
		public Size size;
		public bool bContinue;

		public CommandsEventArgs(int id, int id2)
		{
			nID = id;
			nID2 = id2;
		}

		/// <summary>A command moved or changed in its collection: control that did it, old and new place.</summary>
		public CommandsEventArgs(object control, int position, int id, int position2, int id2)
		{
			this.control = control;
			nPos = position;
			nID = id;
			nPos2 = position2;
			nID2 = id2;
		}
	}
}
