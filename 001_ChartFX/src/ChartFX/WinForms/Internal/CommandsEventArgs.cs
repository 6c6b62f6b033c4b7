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

	/// <summary>A command item to be drawn by its owner: where, in which state, with its sub-index and parameter (a colour for colour items).</summary>
	public class DrawItemCmdEventArgs : EventArgs
	{
		private readonly Graphics graphics;
		private readonly Font font;
		private readonly Rectangle bounds;
		private readonly int index;
		private readonly DrawItemCmdState state;
		private readonly int subIndex;
		private readonly int param;

		public DrawItemCmdEventArgs(Graphics graphics, Font font, Rectangle bounds, int index, DrawItemCmdState state, int subIndex, int param)
		{
			this.graphics = graphics;
			this.font = font;
			this.bounds = bounds;
			this.index = index;
			this.state = state;
			this.subIndex = subIndex;
			this.param = param;
		}

		public Graphics Graphics { get { return graphics; } }
		public Font Font { get { return font; } }
		public Rectangle Bounds { get { return bounds; } }
		public int Index { get { return index; } }
		public DrawItemCmdState State { get { return state; } }
		public int SubIndex { get { return subIndex; } }
		public int Param { get { return param; } }
	}

	/// <summary>A command item to be measured by its owner, who answers its width and height.</summary>
	public class MeasureItemCmdEventArgs : EventArgs
	{
		private readonly Graphics graphics;
		private readonly int index;
		private readonly int subIndex;

		public MeasureItemCmdEventArgs(Graphics graphics, Font font, int index, int subIndex)
		{
			this.graphics = graphics;
			Font = font;
			this.index = index;
			this.subIndex = subIndex;
		}

		public Graphics Graphics { get { return graphics; } }
		public Font Font { get; set; }
		public int Index { get { return index; } }
		public int SubIndex { get { return subIndex; } }
		public int ItemWidth { get; set; }
		public int ItemHeight { get; set; }
	}
}
