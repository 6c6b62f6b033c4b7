using System;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>Helpers the borders share for painting along a dock side.</summary>
	internal static partial class PaintHelper
	{
		/// <summary>True for a bar docked at the left or right side, which runs vertically.</summary>
		internal static bool IsVerticalDock(DockArea dock)
		{
			return dock == DockArea.Left || dock == DockArea.Right;
		}

		/// <summary>True for a bar docked at the top or bottom, which runs horizontally.</summary>
		internal static bool IsHorizontalDock(DockArea dock)
		{
			return dock == DockArea.Top || dock == DockArea.Bottom;
		}
	}
}
