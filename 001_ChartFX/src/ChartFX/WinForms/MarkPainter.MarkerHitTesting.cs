/*
 * Works out where the current marker's slot sits on screen, either to return it for highlighting
 * or to test whether a point falls inside it, and prepares a one-pixel drawing surface for testing
 * a single point. HitTestMarker builds a band one point-step wide, across the whole chart or
 * control rectangle, and projects it through the 3D engine when 3D is shown. CreateDetectGraphics
 * shares its graphics through the m_gx and m_gxUtil fields. PaneEnumerator walks the pane bounds.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Diagnostics.CodeAnalysis;

using ChartFX.WinForms.Adornments;

#region Chart FX Internal Classes

namespace ChartFX.WinForms
{
	#region MarkPainter

	internal sealed partial class MarkPainter : ChartFX.WinForms.Internal.PaintMarkBase
	{
		#region HitTestMarker

		public bool HitTestMarker (int X, int Y, bool fHighlight, out Rectangle rectMarker, bool fGetRcOnly)
		{
			ChartFX.WinForms.Internal.RECT rectCalc = default(ChartFX.WinForms.Internal.RECT);
			// The slot width starts as the scale's point spacing; on a non-linear X axis the axis
			// supplies the spacing at the current point.
			int nAdj = m_scaleInfo.m_xyDist;
			if (!m_linearAxisX)
				nAdj = m_axisX.GetDistance(nAdj, m_currentPoint);

			bool bConnected = (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Connected) != 0;
			int nWid;
			// The last visible point of a connected gallery has no next point, so its band is one
			// pixel wide; with scroll position 10 and 5 marks, that is point 14.
			if (bConnected && m_currentPoint == m_scaleInfo.m_nScrollPos + m_scaleInfo.m_nNumMark - 1)
				nWid = 1;
			else
				nWid = nAdj + 1;

			if (bConnected)
			{
				// Flipping the sign makes the band extend the other way from nPos.
				if ((m_pointSign < 0 && !m_bDetecting) || (m_pointSign > 0 && m_bDetecting))
					nWid = -nWid;
			}

			ChartFX.WinForms.Internal.RECT rcSlot = fGetRcOnly ? m_scaleInfo.m_rcControl : m_scaleInfo.m_rcChart;

			if (fHighlight)
			{
				// Highlighting recomputes the marker position and resets depth to the front plane,
				// with the full z range as depth width.
				m_xyIndex = GetMarkerPos(m_currentSeries, m_currentPoint, out m_dXValue);
				m_p3DMarker.z = 0;
				m_zWidth = m_scaleInfo.m_zMax;
			}

			int nPos = m_xyIndex;
			// Centered, unconnected galleries move back half a step against the axis direction;
			// with nAdj 20 and m_xSign 1, nPos drops by 10.
			if ((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Centered) != 0 && !bConnected)
				nPos -= m_scaleInfo.m_xSign * nAdj / 2;

			if (IsFlag(ChartFX.WinForms.Internal.AttributesFlags.Show3D))
			{
				int x0, x1, y0, y1;
				if (m_scaleInfo.m_bHorizontal)
				{
					x0 = rcSlot.left;
					x1 = rcSlot.right;
					y0 = nPos;
					y1 = nPos - nWid;
				}
				else
				{
					x0 = nPos;
					x1 = nPos + nWid;
					y0 = rcSlot.top;
					y1 = rcSlot.bottom;
				}

				// Corners of the marker box: bit 0 selects x, bit 1 selects y, bit 2 selects depth.
				ChartFX.WinForms.Internal.Point3D[] corners = new ChartFX.WinForms.Internal.Point3D[8];
				for (int nIndex = 0; nIndex < 8; nIndex++)
				{
					corners[nIndex].x = ((nIndex & 1) == 0) ? x0 : x1;
					corners[nIndex].y = ((nIndex & 2) == 0) ? y0 : y1;
					corners[nIndex].z = ((nIndex & 4) == 0) ? m_p3DMarker.z : m_p3DMarker.z + m_zWidth;
				}

				// The bounds start inverted, so the first projected corner sets all four edges.
				rectCalc.left = 20000;
				rectCalc.top = 20000;
				rectCalc.right = 0;
				rectCalc.bottom = 0;

				for (int nIndex = 0; nIndex < 8; nIndex++)
				{
					// The screen rectangle is the bounding box of all eight projected corners of
					// the 3D box.
					Point pt = m_engine3D.Project(ref corners[nIndex]);
					if (pt.X > rectCalc.right)
						rectCalc.right = pt.X;
					if (pt.X < rectCalc.left)
						rectCalc.left = pt.X;
					if (pt.Y > rectCalc.bottom)
						rectCalc.bottom = pt.Y;
					if (pt.Y < rectCalc.top)
						rectCalc.top = pt.Y;
				}
			}
			else if (m_scaleInfo.m_bHorizontal)
			{
				rectCalc.left = rcSlot.left;
				rectCalc.right = rcSlot.right;
				rectCalc.bottom = nPos;
				// When nWid is negative, top ends up below bottom.
				rectCalc.top = rectCalc.bottom - nWid;
			}
			else
			{
				rectCalc.left = nPos;
				rectCalc.right = nPos + nWid;
				rectCalc.top = rcSlot.top;
				rectCalc.bottom = rcSlot.bottom;
			}

			// In highlight mode the rectangle is the result and no point is tested.
			if (fHighlight)
			{
				rectMarker = rectCalc;
				return false;
			}

			rectMarker = Rectangle.Empty;
			return rectCalc.Contains(X,Y);
		}
		#endregion

		#region CreateDetectGraphics

		private ChartFX.WinForms.Internal.IGraphicsEx CreateDetectGraphics (int x, int y)
		{
            {
                // A white 1x1 bitmap is moved by (-x, -y), so only drawing that covers (x, y)
                // lands on its single pixel.
                m_bitmapDetect = new Bitmap(1, 1);
                m_bitmapDetect.SetPixel(0, 0, Color.White);
                Graphics gfx = Graphics.FromImage(m_bitmapDetect);
                gfx.TranslateTransform((float)-x, (float)-y);
                m_gx = new ChartFX.WinForms.Internal.GraphicsEx(gfx);
                // Utility drawing uses the same detection graphics.
                m_gxUtil = m_gx;
                m_gx.Smooth = 0; 
            }

			// The detection point is kept for later use.
			m_xDetect = x;
			m_yDetect = y;
			return m_gx;
		}
		#endregion

		#region PaneEnumerator
		// Enumerates the bounds of all panes with a non-zero proportion; with no panes, the chart area is returned once.
		private partial class PaneEnumerator : IEnumerator, IEnumerable
		{
			public PaneEnumerator(PaneCollection col, ChartFX.WinForms.Internal.ScaleInfoBase scaleInfo)
			{
                int count = 0;
                if (col != null)
                    count = col.Count;
                this.m_paneCount = count;
				m_bounds = scaleInfo.m_rcChart;
				m_paneCollection = col;
				m_paneScale = scaleInfo;
				Reset();
			}

			public IEnumerator GetEnumerator()
			{
				// The enumerator returns itself, so each use shares one position.
				return (IEnumerator)this;
			}

			object IEnumerator.Current
			{
				get { return m_bounds; }
			}

			public bool MoveNext()
			{
				while (++m_paneIndex < m_paneCount)
				{
					// This is only reached when there are no panes, and it yields the chart area
					// that the constructor stored in m_bounds.
					if (m_paneCount <= 0)
						return true;
					m_pane = m_paneCollection[m_paneIndex];
					m_bounds = m_pane.GetInnerBounds(m_paneScale);
					// Zero-proportion panes are skipped, though m_pane and m_bounds still take
					// their values.
					if (m_pane.Proportion != 0)
						return true;
				}
				return false;
			}

			public void Reset()
			{
                // With no panes, the index starts at -2 so that the first MoveNext brings it to
                // -1, which is still below the count of 0, and the loop runs once.
                m_paneIndex = (m_paneCount != 0) ? -1 : -2;
			}

			public Pane CurrentPane()
			{
				return m_pane;
			}

			public int Index()
			{
				return m_paneIndex;
			}
		}
		#endregion
	}
	#endregion
}
#endregion
