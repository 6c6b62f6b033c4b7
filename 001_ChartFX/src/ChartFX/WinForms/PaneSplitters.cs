using System;
using System.Drawing;

namespace ChartFX.WinForms
{
	/// <summary>Finds the splitter between two panes under the mouse, for the draw surface to resize them.</summary>
	internal static class PaneSplitters
	{
		// How far from the border between two panes the splitter still catches the mouse.
		private const int Tolerance = 2;

		/// <summary>The splitter between two neighbouring visible panes at (x, y); null when there is none.</summary>
		internal static ChartPane FindSplitter(this PaneCollection panes, int x, int y)
		{
			Pane previous = null;
			foreach (Pane pane in panes)
			{
				if (!pane.Visible)
					continue;
				if (previous != null)
				{
					Rectangle first = previous.BoundingRectangle;
					Rectangle second = pane.BoundingRectangle;
					// Panes side by side (a horizontal chart) are split by a vertical band, panes
					// one above the other by a horizontal band.
					if (second.Left >= first.Right)
					{
						if (x >= first.Right - Tolerance && x <= second.Left + Tolerance && y >= first.Top && y < first.Bottom)
							return new ChartPane(previous, pane, true);
					}
					else if (y >= first.Bottom - Tolerance && y <= second.Top + Tolerance && x >= first.Left && x < first.Right)
					{
						return new ChartPane(previous, pane, false);
					}
				}
				previous = pane;
			}
			return null;
		}
	}
}
