/*
 * Paints an area chart one point per call, drawing the filled segment from the previously stored
 * visible point to the current one. Paint keeps per-series state in Cell objects: one per series
 * when stacked or multi-stacked, otherwise a single shared cell. Paint decides which faces and
 * borders each segment gets from the point's position in the series, hidden gaps and stacking.
 * DrawArea turns a segment into one or two 3D trapezoids and then paints the point markers. The
 * out step values differ between the unstacked and stacked cases.
 */
using System.Drawing;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Galleries
{
	/// <summary>
	/// Area gallery: paints filled areas between points
	/// </summary>
	public sealed class Area : IGalleryType
	{
		/// <summary>
		/// State carried between calls: X, Y and Z are the last visible point's pixel position and
		/// baseline, and Value is its data value. HasPoint means such a point is stored, and
		/// Flagged means a hidden point followed it. Hidden and PreviousHidden hold the hidden
		/// status of the last two points.
		/// </summary>
		class Cell
		{
			public int X;
			public int Y;
			public int Z;
			public bool Hidden;
			public bool PreviousHidden;
			public double Value;
			public bool HasPoint;
			public bool Flagged;
		}

		/// <summary>
		/// Created lazily in Paint and replaced whenever the required count changes, which discards
		/// all stored state.
		/// </summary>
		Cell[] cells = null;

		void IGalleryType.Reset()
		{
		}

		int IGalleryType.GetNumSeries(int numPoints)
		{
			return 1;
		}
		
		GalleryProp IGalleryType.GetProperties(int numPoints)
		{
			return GalleryProp.Connected 
				| GalleryProp.MustCluster 
				| GalleryProp.Stacked 
				| GalleryProp.XY
				| GalleryProp.Centered
				| GalleryProp.Axis
				| GalleryProp.UseIniValues;
		}

		object IGalleryType.GetAttr(int index, GalleryAttribute attr, object param, PaintMarkBase pb)
		{
			if (attr == GalleryAttribute.Highlight)
				return Chart.GetPointAttributes(Gallery.Lines, param);
			return null;
		}

		void SetupArray (int count)
		{
			cells = new Cell [count];
			for (int t=0; t<count; t++)
			{
				cells [t] = new Cell ();
			}
		}

		void IGalleryType.Paint(int index, PaintMarkBase pb, out int pointStep, out int seriesStep) 
		{
			Cell cell;
			int x, y, zero;
			Face faces, startFaces, endFaces;
			Stacked stacked = pb.m_attributesThis.stacked;

			if (stacked != Stacked.No || pb.m_scaleInfo.m_multiStacked)
			{
				// Stacked series each need their own previous point, so there is one cell per
				// series, indexed by the current series.
				if (cells == null || cells.Length != pb.m_scaleInfo.m_seriesCount)
					SetupArray (pb.m_scaleInfo.m_seriesCount);
				cell = cells [pb.m_currentSeries];
			}
			else
			{
				if (cells == null || cells.Length != 1)
					SetupArray (1);
				cell = cells [0];
			}

			x = pb.m_p3DMarker.x;
			y = pb.m_p3DMarker.y;
			zero = pb.m_xyZero;

			if (pb.m_pointSign > 0)
			{
				startFaces = Face.Left | Face.LeftBorder;
				endFaces = Face.Right | Face.RightBorder;
			}
			else
			{
				startFaces = Face.Right | Face.RightBorder;
				endFaces = Face.Left | Face.LeftBorder;
			}

			// At the first point, stored state from the last pass is cleared and painting is
			// switched off, so this call only records the point.
			if (pb.m_currentPoint == pb.m_firstPoint)
			{
				pb.m_bPaint = false;
				cell.HasPoint = false;
				cell.Flagged = false;
				cell.Hidden = false;
				cell.PreviousHidden = false;
			}

			bool interpolate = pb.m_scaleInfo.m_data.InterpolateHidden;

			if (cell.Hidden && !interpolate)
				pb.m_bPaint = false;

			// A run ends here when a hidden point followed the stored point, or when the last
			// point is hidden. A zero-width area at the stored point is then drawn with the end
			// faces to close that side of the shape.
			if (cell.HasPoint
					&& (cell.Flagged || (pb.m_hidden && pb.m_currentPoint == pb.m_lastPoint)))
			{
				if ((!pb.m_hidden && !interpolate) || pb.m_currentPoint == pb.m_lastPoint)
					DrawArea (pb, cell.X, cell.Y, cell.X, cell.Y, cell.Z, cell.Z, (Face) ((int) endFaces | (int) pb.m_attributesThis.borderEffect));
			}

			// In 3D a segment is drawn even when the position is unchanged, because it still has
			// depth.
			if (cell.HasPoint && pb.m_bPaint
					&& (x != cell.X || y != cell.Y || pb.IsFlag (AttributesFlags.Show3D)))
			{
				faces = (Face) ((3 << 16) | (int) pb.m_attributesThis.borderEffect);

				// A double.MaxValue on the current or stored point changes which side borders are
				// kept.
				if (!pb.IsFlag (AttributesFlags.InternalBorder))
					faces |= Face.NoSideBorders;
				else if (pb.m_dValue == double.MaxValue)
					faces |= Face.NoSideBorders | Face.LeftBorder;
				else if (cell.Value == double.MaxValue)
				{
					faces |= Face.NoSideBorders;
					startFaces &= ~(Face.LeftBorder | Face.RightBorder);
				}

				// Start faces go on the first segment (second point) and on the first segment
				// after a hidden gap when not interpolating.
				if (pb.m_currentPoint == pb.m_firstPoint + pb.m_pointSign
						|| (cell.PreviousHidden && !interpolate))
					faces |= startFaces;

				if (pb.m_currentPoint == pb.m_lastPoint)
					faces |= endFaces;

				if (stacked == Stacked.No)
					faces |= Face.Top | Face.Bottom;
				else if (!pb.m_bDetecting || pb.m_currentSeries == pb.m_lastSeries)
				{
					if (pb.m_currentSeries == pb.m_firstSeries)
						faces |= Face.Top | Face.Bottom;
					else
					{
						// The bit depends on the sign of the value in pixels; for example, a value
						// of 5 with -2 pixels per unit gives -10, which selects 1<<21.
						int sideFlag = pb.m_dValue * pb.m_axisY.PixelsPerUnit >= 0 ? (1<<20) : (1<<21);
						faces = (Face) ((int) faces | sideFlag);
					}
				}

				DrawArea (pb, cell.X, cell.Y, x, y, cell.Z, zero, faces);
			}

			// Hidden points do not overwrite the stored position, so the next segment starts from
			// the last visible point.
			if (pb.m_hidden)
				cell.Flagged = true;
			else
			{
				cell.X = x;
				cell.Y = y;
				cell.Z = zero;
				cell.Value = pb.m_dValue;
				cell.HasPoint = true;
				cell.Flagged = false;
			}

			cell.PreviousHidden = cell.Hidden;
			cell.Hidden = pb.m_hidden;

			if (stacked == Stacked.No && !pb.m_scaleInfo.m_multiStacked)
			{
				pointStep = 0;
				seriesStep = 1;
				return;
			}

			// Clipping flags are cleared only in the stacked path, before returning the stacked
			// step values.
			pb.m_clippedFlags = Outside.None;

			pointStep = 1;
			seriesStep = 0;
		}

		static void DrawArea(PaintMarkBase pb, int x1, int y1, int x2, int y2, int zero1, int zero2, Face faces)
		{
			// Sorting by x keeps each y and baseline paired with its own x.
			if (x1 > x2)
			{
				ChartUtilities.Swap(ref x1, ref x2);
				ChartUtilities.Swap(ref y1, ref y2);
				ChartUtilities.Swap(ref zero1, ref zero2);
			}
			Point3D p1, p2;
			p1.z = pb.m_p3DMarker.z;
			p2.z = pb.m_p3DMarker.z + pb.m_zWidth;

			Brush clippedBrush = pb.m_clippedFlags == Outside.None ? null : pb.m_brushClipped;

			int zeroPixel = pb.m_axisY.ValueToPixel (pb.m_scaleInfo, pb.m_fZero);

			// The segment is split only when it crosses the zero pixel line. Requiring x1 != x2
			// keeps the slope below from dividing by zero.
			if ((pb.m_axisY.Style & AxisStyles.BreakZero) == 0
					&& pb.m_minY <= 0 && pb.m_maxY >= 0
					&& x1 != x2
					&& pb.m_scaleInfo.m_data.YFrom.HasData == false
					&& ((y1 < zeroPixel && y2 > zeroPixel) || (y1 > zeroPixel && y2 < zeroPixel)))
			{
				double slope, offset;

				// The crossing is found on the baseline if the baseline crosses zero, otherwise on
				// the top edge. For example, with x from 0 to 10, y from 100 to 0, baselines at 50
				// and zeroPixel 50, the slope is -10, the offset is 100 and crossX is 5.
				if ((zero1 > zeroPixel && zero2 < zeroPixel) || (zero1 < zeroPixel && zero2 > zeroPixel))
				{
					slope = (double) (zero2 - zero1) / (double) (x2 - x1);
					offset = zero1 - slope * x1;
				}
				else
				{
					slope = (double) (y2 - y1) / (double) (x2 - x1);
					offset = y1 - slope * x1;
				}

				int crossX = (int) ((zeroPixel - offset) / slope);

				p1.x = x1;
				p1.y = y1;
				p2.x = crossX;
				p2.y = zeroPixel;

				int startDepth;
				if (y1 < zeroPixel)
					startDepth = zero1 - zeroPixel;
				else
					startDepth = zero1 > zeroPixel ? zero1 - zeroPixel : 0;

				pb.m_engine3D.Trapezoid (pb.m_gx, p1, p2,
					pb.m_brushFill, pb.m_penBorder, 
					clippedBrush, faces, Flag3D.None, startDepth, zeroPixel - y1);

				p1.x = crossX;
				p1.y = zeroPixel;
				p2.x = x2;
				p2.y = y2;

				int endDepth;
				if (y2 <= zeroPixel)
					endDepth = zero2 - zeroPixel;
				else
					endDepth = zero2 > zeroPixel ? zero2 - zeroPixel : 0;

				pb.m_engine3D.Trapezoid (pb.m_gx, p1, p2,
					pb.m_brushFill, pb.m_penBorder, 
					clippedBrush, faces, Flag3D.None, zeroPixel - y2, endDepth);
			}
			else
			{
				p1.x = x1;
				p1.y = y1;
				p2.x = x2;
				p2.y = zero2;

				pb.m_engine3D.Trapezoid (pb.m_gx, p1, p2,
					pb.m_brushFill, pb.m_penBorder, 
					clippedBrush, faces, Flag3D.CubeExactBorder, zero1 - zero2, y2 - y1);
			}

			// Markers are painted after the fill, so they sit on top of the area.
			Line.PaintPointMarkers (pb, x1, y1, x2, y2, false);
		}

		/// <summary>
		/// Returns a brief description
		/// </summary>
		/// <returns>returns Area</returns>
		public override string ToString()
		{
			return "Area";
		}
	}
}
