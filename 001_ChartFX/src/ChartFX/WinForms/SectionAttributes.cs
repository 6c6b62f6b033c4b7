using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>What one paint of an axis (or of a section of it) draws with: the label text drawer and font,
	/// the interlaced bands, and the grid line's pen, tick marks and visibility.</summary>
	internal struct SectionAttributes
	{
		public DrawText textDrawer;
		public Font font;
		public bool interlaced;
		public Color colorInterlaced;
		public bool major;
		public Pen penGrid;
		public bool showGrid;
		public bool dashLine;
		public TickMark tickMark;

		/// <summary>Takes the pen, tick marks and visibility of a major or minor grid.</summary>
		public void ReadGridInfo(MarkPainter painter, GridLine grid, HighlightState state)
		{
			ReadLineInfo(painter, grid, grid.TickMark, grid.Visible, state);
		}

		/// <summary>Takes the pen of a line dimmed as the highlight state says, with the given tick marks and visibility.</summary>
		public void ReadLineInfo(MarkPainter painter, Line line, TickMark tickMark, bool showGrid, HighlightState state)
		{
			penGrid = painter.CreatePenWithDimming(line, state);
			this.tickMark = tickMark;
			this.showGrid = showGrid;
			dashLine = line.Style != DashStyle.Solid;
		}
	}
}
