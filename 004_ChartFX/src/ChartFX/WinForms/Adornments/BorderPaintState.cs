using System.Drawing;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>What an image border carries from one edge to the next while it paints its pieces.</summary>
	internal struct BorderPaintState
	{
		// The y the horizontal edge hangs from: the top of the interior, then its bottom.
		internal int a;
		// The height taken by the top edge and the left side.
		internal int b;
		// The three pieces of the top edge (corner, middle, corner).
		internal BorderRegion c;
		internal BorderRegion d;
		internal BorderRegion e;
		// The three pieces of the bottom edge.
		internal BorderRegion f;
		internal BorderRegion g;
		internal BorderRegion h;
		// The left and the right side.
		internal BorderRegion i;
		internal BorderRegion j;
		internal BorderFlags k;
		// The back color and the external color.
		internal Color l;
		internal Color m;
		// The widest left and right corner pieces seen.
		internal int o;
		internal int p;
		// The extent of the top edge, the lowest a bottom piece may rise to.
		internal int q;
		// The extent of the bottom edge.
		internal int cg;
	}
}
