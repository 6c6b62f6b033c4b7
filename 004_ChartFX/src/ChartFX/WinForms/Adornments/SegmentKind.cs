namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// The kind of a segment of a border image (an edge or a corner piece), as the border's resource
	/// stores it; the painter reads it with the segment's bounds.
	/// </summary>
	public enum SegmentKind
	{
	}
}
