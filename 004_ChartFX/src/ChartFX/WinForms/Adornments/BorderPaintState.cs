using System.Drawing;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>What an image border carries from one edge to the next while it paints its pieces.</summary>
	internal struct BorderPaintState
	{
		// The y the horizontal edge hangs from: the top of the interior, then its bottom.
		internal int EdgeY;
		// The height taken by the top edge and the left side.
		internal int TopHeight;
		// The three pieces of the top edge (corner, middle, corner).
		internal BorderRegion TopStart;
		internal BorderRegion TopMiddle;
		internal BorderRegion TopEnd;
		// The three pieces of the bottom edge.
		internal BorderRegion BottomStart;
		internal BorderRegion BottomMiddle;
		internal BorderRegion BottomEnd;
		// The left and the right side.
		internal BorderRegion LeftSide;
		internal BorderRegion RightSide;
		internal BorderFlags Flags;
		// The back color and the external color.
		internal Color BackColor;
		internal Color ExternalColor;
		// The widest left and right corner pieces seen.
		internal int LeftCornerWidth;
		internal int RightCornerWidth;
		// The extent of the top edge, the lowest a bottom piece may rise to.
		internal int TopExtent;
		// The extent of the bottom edge.
		internal int BottomExtent;
	}
}
