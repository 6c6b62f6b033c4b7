using System;
using System.Drawing;
using System.Windows.Forms;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The tooltip of the chart's surface: shows the text of what the mouse rests on after the
	/// initial delay and keeps it up for the auto-pop delay (milliseconds).
	/// </summary>
	internal sealed class ToolTipController : IDisposable
	{
		readonly ToolTip toolTip;
		Control control;
		string text;
		Point lastPosition;

		internal ToolTipController(Control control, Control owner, int initialDelay, int autoPopDelay)
		{
			this.control = control;
			toolTip = new ToolTip();
			toolTip.InitialDelay = initialDelay;
			toolTip.AutoPopDelay = autoPopDelay;
			toolTip.ShowAlways = true;
		}

		/// <summary>Shows text as the tip of the control.</summary>
		internal void Show(string text)
		{
			this.text = text;
			toolTip.SetToolTip(control, text);
		}

		/// <summary>Changes the tip's text, if it is another.</summary>
		internal void Update(string text)
		{
			if (this.text != text)
				Show(text);
		}

		/// <summary>Takes the tip away.</summary>
		internal void Clear()
		{
			text = null;
			toolTip.SetToolTip(control, null);
		}

		/// <summary>
		/// True when the mouse has not moved since the last call: the move was only caused by the
		/// tip appearing or going, and needs no hit test.
		/// </summary>
		internal bool MouseNotMoved()
		{
			Point position = Control.MousePosition;
			bool same = position == lastPosition;
			lastPosition = position;
			return same;
		}

		/// <summary>The mouse entered the control.</summary>
		internal void MouseEntered(Control control, Control owner)
		{
			this.control = control;
			lastPosition = Control.MousePosition;
		}

		/// <summary>The mouse left the control.</summary>
		internal void MouseLeft()
		{
			toolTip.Hide(control);
		}

		/// <summary>The control's window is going away.</summary>
		internal void WindowDestroyed()
		{
			toolTip.RemoveAll();
			text = null;
		}

		public void Dispose()
		{
			toolTip.Dispose();
		}
	}
}
