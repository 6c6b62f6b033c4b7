using System;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The splitter between two neighbouring panes under the mouse: dragging it moves the border
	/// between them, and the two panes share their proportions anew by the sizes they are left with.
	/// </summary>
	internal sealed class ChartPane : IUIObjectTrack
	{
		private readonly Pane first;
		private readonly Pane second;
		private readonly bool horizontal;

		/// <param name="first">The pane before the splitter (above, or left of it in a horizontal chart).</param>
		/// <param name="second">The pane after the splitter.</param>
		/// <param name="horizontal">True when the panes lie side by side.</param>
		internal ChartPane(Pane first, Pane second, bool horizontal)
		{
			this.first = first;
			this.second = second;
			this.horizontal = horizontal;
		}

		internal Pane First
		{
			get { return first; }
		}

		internal Pane Second
		{
			get { return second; }
		}

		HitType IHitTestElement.HitType
		{
			get { return HitType.Pane; }
		}

		object IHitTestElement.ContextData
		{
			get { return first; }
		}

		int IUIObject.GetCommandMenu()
		{
			return 0;
		}

		object IUIObject.GetValue(UIValue value)
		{
			return null;
		}

		string IUIObject.GetString(UIString value)
		{
			return null;
		}

		void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool handled)
		{
		}

		bool IUIObject.MouseTrack(int x, int y)
		{
			return true;
		}

		UITrackDirection IUIObjectTrack.BeginMouseTrack(int x, int y)
		{
			return horizontal ? UITrackDirection.MoveHorz : UITrackDirection.MoveVert;
		}

		void IUIObjectTrack.MouseTracking(int x, int y)
		{
		}

		/// <summary>The border is set where the mouse was let go, kept inside the two panes.</summary>
		void IUIObjectTrack.EndMouseTrack(int x, int y)
		{
			Rectangle firstBounds = first.BoundingRectangle;
			Rectangle secondBounds = second.BoundingRectangle;
			int start = horizontal ? firstBounds.Left : firstBounds.Top;
			int end = horizontal ? secondBounds.Right : secondBounds.Bottom;
			int position = horizontal ? x : y;
			if (end <= start)
				return;
			position = Math.Max(start + 1, Math.Min(end - 1, position));
			double total = first.Proportion + second.Proportion;
			double firstShare = total * (position - start) / (end - start);
			first.Proportion = firstShare;
			second.Proportion = total - firstShare;
		}
	}
}
