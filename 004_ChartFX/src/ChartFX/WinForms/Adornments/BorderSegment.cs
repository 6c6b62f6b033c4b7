namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// A segment of a border as the skin describes it: a negative X or Y counts from the right or
	/// bottom edge, and a width or height of zero or less reaches that far short of the far edge.
	/// </summary>
	internal struct BorderSegment
	{
		internal SegmentKind Kind;
		internal int X;
		internal int Y;
		internal int Width;
		internal int Height;
	}
}
