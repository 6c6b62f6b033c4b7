namespace ChartFX.WinForms.Gauge.Shapes.Core
{
	/// <summary>
	/// The segments lit for one digital character, one bit a segment: a, b, c, d, e, f (the outer
	/// segments clockwise from the top), the left and right halves of the middle bar (one bar g in
	/// seven segments), then the upper left diagonal, upper centre, upper right diagonal, lower left
	/// diagonal, lower centre and lower right diagonal.
	/// </summary>
	internal sealed class SegmentGlyph
	{
		internal const int SegmentCount = 14;

		private readonly int segments;

		public SegmentGlyph(int segments)
		{
			this.segments = segments;
		}

		public bool IsLit(int segment)
		{
			return (this.segments & (1 << segment)) != 0;
		}
	}
}
