/*
 * Drives the per-value marker painting loop. PaintMarkers repeats BeginLoop, CreateGDIObjects,
 * ClipAndPaintPoints and EndLoop until m_nValues reaches zero, then draws the collected labels and
 * puts the saved clip back. ClipAndPaintPoints sets the current value's out-of-range flags and
 * clips the segment from the previous pixel to this one. It paints any edge points and then the
 * real point through the gallery painter, which returns how the cursors should advance. EndLoop
 * moves the series and point cursors by those steps, and UpdateClusterLayout keeps the stack
 * accumulators and the cluster or side slot shared across series.
 */
using System;
using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter : PaintMarkBase
	{
		/// <summary>
		/// Moves the series and point cursors by the steps the gallery painter returned, skipping
		/// hidden series when filtering applies, and always consumes one value from m_nValues.
		/// </summary>
		public override void EndLoop(int seriesStep, int pointStep)
		{
			m_previousSeries = m_currentSeries;
			m_previousPoint = m_currentPoint;

			if (seriesStep != 0)
			{
				// cluster keeps the starting slot, so in multi-gallery charts the walk goes on
				// until it reaches a series of the same gallery in that slot again.
				bool wrapped = false;
				int cluster = m_nCluster;
				for (;;)
				{
					int series = m_currentSeries;
					bool moved = false;
					if (m_currentSeries != m_lastSeries)
					{
						moved = true;
						m_currentSeries += m_seriesSign;
					}
					else
					{
						// After the last series the cursor wraps to the first. Only if points
						// remain does it also advance the point and restart the slots at the end
						// that matches the direction: 0 going forward, the last index going
						// backward.
						m_currentSeries = m_firstSeries;
						if (m_currentPoint != m_lastPoint)
						{
							wrapped = true;
							UpdateClusterLayout(series);
							m_nCluster = m_seriesSign > 0 ? 0 : m_nDepth - 1;
							m_nSide = m_seriesSign > 0 ? 0 : m_nSideBySide - 1;
							m_currentPoint += m_pointSign;
							m_nThisCluster = GetReqSeries(m_currentSeries);
						}
					}

					SeriesAttributes sa = m_chart.GetSeriesAttributes(m_currentSeries);
					if (!sa.Visible && (IsMulti(MultiFlag.Visible) || m_seriesFilter != null))
						continue;

					if (moved)
						UpdateClusterLayout(series);

					bool stop;
					if (!IsMulti(MultiFlag.Gallery))
						stop = true;
					else if (m_attributesThis.gallery != sa.Gallery)
						stop = false;
					else
						stop = cluster == m_nCluster;

					if (stop)
						break;

					// Without a wrap, reaching the last point ends the walk and rewinds the point
					// cursor.
					if (!wrapped && m_currentPoint == m_lastPoint)
					{
						m_currentPoint = m_firstPoint;
						break;
					}
				}
			}

			if (pointStep != 0)
			{
				if (m_currentPoint != m_lastPoint)
				{
					m_currentPoint += m_pointSign;
				}
				else if (m_currentSeries != m_lastSeries)
				{
					m_currentPoint = m_firstPoint;
					int series = m_currentSeries;
					bool visible;
					// Steps at least once, then keeps stepping past invisible series while
					// filtering applies, but never beyond the last series.
					do
					{
						m_currentSeries += m_seriesSign;
						visible = m_seriesData.IsSeriesVisible(m_currentSeries);
					}
					while (m_currentSeries != m_lastSeries && (IsMulti(MultiFlag.Visible) || m_seriesFilter != null) && !visible);
					UpdateClusterLayout(series);
				}
			}

			m_nValues--;
			m_attributesThis.markerShape = m_nOriginalMarkerShape;
			m_gx.CurrentObject = null;
		}

		/// <summary>
		/// Acts only when m_nThisCluster counts down to zero, that is, once every series the
		/// current group requires has been passed.
		/// </summary>
		private void UpdateClusterLayout(int series)
		{
			m_nThisCluster--;
			if (m_nThisCluster != 0)
				return;

			SeriesAttributes saLast = m_chart.GetSeriesAttributes(series);
			Gallery galleryLast = saLast.Gallery;
			GalleryProp typePropLast = saLast.TypeProp;
			SeriesAttributes saCurrent = m_chart.GetSeriesAttributes(m_currentSeries);
			Gallery galleryCurrent = saCurrent.Gallery;
			GalleryProp typePropCurrent = saCurrent.TypeProp;

			bool reset;
			// With mixed stacking, going backward checks whether the series just left is stacked,
			// going forward whether the new one is. A change of gallery also ends the stack.
			if (m_scaleInfo.m_multiStacked)
			{
				if (m_seriesSign < 0)
				{
					bool stackedLast = m_chart.GetSeriesAttributes(series).Stacked && (typePropLast & GalleryProp.Stacked) != 0;
					reset = !stackedLast || (typePropCurrent & GalleryProp.Stacked) == 0 || galleryLast != galleryCurrent;
				}
				else
				{
					bool stackedCurrent = m_chart.GetSeriesAttributes(m_currentSeries).Stacked && (typePropCurrent & GalleryProp.Stacked) != 0;
					reset = !stackedCurrent || (typePropLast & GalleryProp.Stacked) == 0 || galleryLast != galleryCurrent;
				}
			}
			else
			{
				reset = m_attributesThis.stacked == Stacked.No;
			}

			// A reset starts a new stack, so the running min and max restart at zero.
			if (reset)
				m_dAcumMin = m_dAcumMax = 0;

			m_nThisCluster = saCurrent.RequiredSeries;
			if (!reset)
				return;

			if (IsFlag(AttributesFlags.Cluster))
			{
				// Wraps within [0, m_nDepth). For example, with a depth of 3, going forward 2
				// becomes 0, and going backward 0 becomes 2.
				m_nCluster += m_seriesSign;
				if ((m_seriesSign > 0 && m_nCluster >= m_nDepth) || (m_seriesSign < 0 && m_nCluster < 0))
					m_nCluster = m_seriesSign > 0 ? 0 : m_nDepth - 1;
			}
			else
			{
				if (IsMulti(MultiFlag.Gallery) && (typePropLast & GalleryProp.SideBySide) == 0)
					return;

				m_nSide += m_seriesSign;
				if ((m_seriesSign > 0 && m_nSide >= m_nSideBySide) || (m_seriesSign < 0 && m_nSide < 0))
					m_nSide = m_seriesSign > 0 ? 0 : m_nSideBySide - 1;
			}
		}

		private void SetClipRegion(Rectangle r)
		{
			// Grows the rectangle right and up by the 3D depth offset; the bottom stays put
			// because Y drops by the same amount Height grows.
			r.Width += m_scaleInfo.m_zDesp;
			r.Height += m_scaleInfo.m_zDesp;
			r.Y -= m_scaleInfo.m_zDesp;

			if (m_regionClip != null)
				m_regionClip.Dispose();

			m_regionClip = new Region(r);
		}

		public void PaintMarkers()
		{
			int seriesStep;
			int pointStep;

			m_bDetecting = false;
			if (!m_fullPaint)
			{
				m_regionFull = m_gx.Clip;
				SetClipRegion(new Rectangle(m_rcChart.X, m_rcChart.Y, m_rcChart.Width, m_rcChart.Height));
			}

			bool noHighlight = m_modeHighlight == HighlightModes.None;
			while (m_nValues != 0)
			{
				BeginLoop();
				CreateGDIObjects(noHighlight);
				ClipAndPaintPoints(out seriesStep, out pointStep);
				EndLoop(seriesStep, pointStep);
			}

			if (m_pointLabelOrganizer != null)
				m_pointLabelOrganizer.Draw(m_gx, m_bConnected);

			if (!m_fullPaint)
			{
				m_gx.Clip = m_regionFull;
				if (m_regionFull != null)
					m_regionFull.Dispose();
				m_regionClip.Dispose();
				m_regionClip = null;
				m_regionFull = null;
			}
			m_gx.CurrentObject = null;
		}

		public void ClipAndPaintPoints(out int seriesStep, out int pointStep)
		{
			Outside oCurr = Outside.None;
			int nPoints = 0;
			Point[] ppt = new Point[3];

			if (!m_hidden)
			{
				// With replaced percentages, the tolerance keeps values exactly at a range limit
				// from counting as outside.
				double tolerance = (m_nAccumulate & ACCUMFLAG.ReplacePercentage) != 0 ? 0.0001 : 0;

				if (m_dValue + tolerance < m_minY)
					oCurr |= m_axisY.PixelsPerUnit < 0 ? Outside.Down : Outside.Up;
				if (m_dValue > m_maxY + tolerance)
					oCurr |= m_axisY.PixelsPerUnit < 0 ? Outside.Up : Outside.Down;

				if (m_scaleInfo.m_bUseXData)
				{
					double xValue = m_scaleInfo.m_data.X[m_currentSeries, m_currentPoint];
					if (xValue < m_minX)
						oCurr |= m_axisX.PixelsPerUnit < 0 ? Outside.Right : Outside.Left;
					if (xValue > m_maxX)
						oCurr |= m_axisX.PixelsPerUnit < 0 ? Outside.Left : Outside.Right;
				}

				if ((m_dwTypeProp & GalleryProp.NoClip) == 0)
				{
					RECT rcClip = new RECT(m_minXPix, m_minYPix, m_maxXPix, m_maxYPix);
					RECT rcSegment = new RECT(m_xyLastIndex, m_xyLastValue, m_xyIndex, m_xyValue);
					// The previous end may be clipped only for connected, unstacked galleries
					// without straight clipping, from the second point on, when the previous point
					// was shown.
					bool bClippedLast = m_bConnected &&
						m_currentPoint != m_firstPoint &&
						m_attributesThis.stacked == Stacked.No &&
						(m_dwTypeProp & GalleryProp.ClipStraight) == 0 &&
						!m_hiddenLast;

					ClipSegmentToRect(ref rcClip, ref rcSegment,
						(int)m_scaleInfo.m_xSign, (int)m_scaleInfo.m_ySign,
						bClippedLast, m_scaleInfo.m_bUseXData, oCurr, m_clippedFlags, ref ppt, ref nPoints);
				}
			}

			// The unclipped pixel becomes the next call's segment start.
			m_xyLastValue = m_xyValue;
			m_xyLastIndex = m_xyIndex;
			m_clippedFlagsLast = m_clippedFlags;
			int firstPoint = m_firstPoint;

			// Each extra clipped point is painted as a synthetic edge point before the real one.
			// m_dValue is set to Double.MaxValue and the range ends are pushed one step outward,
			// so that point is neither first nor last. Painting is off if the segment was clipped
			// horizontally.
			if (nPoints > 1)
			{
				double dValue = m_dValue; // save incoming value
				m_dValue = Double.MaxValue;
				int point = m_lastPoint;
				m_lastPoint += m_lastPoint > m_firstPoint ? 1 : -1;
				bool bPaintLast = m_bPaint;
				m_bPaint = m_bPaint && (m_clippedFlags & Outside.Horizontal) == 0;

				m_xyIndex = ppt[0].X;
				m_xyValue = ppt[0].Y;

				GetPointPos();

				int iSeriesFirstTemp;
				int iSeriesMaxTemp;
				PaintGalleryRange(out iSeriesFirstTemp, out iSeriesMaxTemp);

				m_firstPoint += m_lastPoint > m_firstPoint ? -1 : 1;
				m_bPaint = bPaintLast;
				// From here on, the previous state counts as clipped, so the next paint starts at
				// the edge.
				m_clippedFlagsLast = Outside.Up;
				m_hiddenLast = m_hidden;

				if (nPoints > 2)
				{
					m_clippedFlags = Outside.None;
					m_xyIndex = ppt[1].X;
					m_xyValue = ppt[1].Y;

					GetPointPos();

					PaintGalleryRange(out iSeriesFirstTemp, out iSeriesMaxTemp);
				}
				m_dValue = dValue; // restore incoming value
				m_lastPoint = point;
			}

			// With no clipped points, an out-of-range value is not painted unless the gallery opts
			// out of clipping. Otherwise the real point is drawn at the last clipped position.
			if (nPoints == 0)
			{
				if (oCurr != Outside.None && (m_dwTypeProp & GalleryProp.NoClip) == 0)
					m_bPaint = false;
			}
			else
			{
				m_xyIndex = ppt[nPoints - 1].X;
				m_xyValue = ppt[nPoints - 1].Y;
			}
			m_clippedFlags = oCurr;

			bool paintMarker = IsStyle(ChartStyles.PaintMarker) && !m_bDetecting && !m_hidden;
			GetPointPos();
			if (paintMarker)
			{
				PaintMarkerEventArgs e = new PaintMarkerEventArgs(m_gx.Graphics, m_currentSeries, m_currentPoint, m_engine3D.Project(ref m_p3DMarker));
				m_chart.OnPrePaintMarker(e);
				// A handler that sets Handled stops the gallery from painting this point itself.
				if (e.Handled)
					m_bPaint = false;
			}

			PaintGalleryRange(out seriesStep, out pointStep);
			// Undoes the temporary range and pixel changes.
			m_firstPoint = firstPoint;
			m_hiddenLast = m_hidden;
			m_xyIndex = m_xyLastIndex;
			m_xyValue = m_xyLastValue;
			Point p = m_engine3D.Project(ref m_p3DMarker);

			// Unconnected galleries get each painted point's label here, at the projected marker
			// position.
			if (!m_bConnected && !m_hidden && m_bPaint)
				PaintCurrentPointLabel(p, false);

			if (paintMarker)
				m_chart.OnPaintMarker(new PaintMarkerEventArgs(m_gx.Graphics, m_currentSeries, m_currentPoint, p));
		}

		private void PaintGalleryRange(out int iSeriesFirst, out int iSeriesMax)
		{
			m_attributesThis.galleryType.Paint(m_attributesThis.galleryIndex, this, out iSeriesFirst, out iSeriesMax);
			// Cleared after every call, so only the first paint of the run sees m_bFirst set.
			m_bFirst = false;
		}

		private static System.Drawing.StringAlignment FlipAlignment(System.Drawing.StringAlignment sa)
		{
			// Near and Far swap; Center comes back unchanged.
			if(sa == System.Drawing.StringAlignment.Near)
				return System.Drawing.StringAlignment.Far;
			else if(sa == System.Drawing.StringAlignment.Far)
				return System.Drawing.StringAlignment.Near;
			else
				return sa;
		}
	}
}
