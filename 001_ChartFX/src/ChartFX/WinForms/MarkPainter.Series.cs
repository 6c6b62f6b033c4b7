/*
 * Paints the marks of the visible series, either as one chart over the whole plot area or as a
 * grid of small charts with one series per cell, and keeps per-series state while it does so.
 * PaintSeriesMarks picks the layout, LayoutClusterRect sets the cell rectangle, 3D depth and Y
 * range, and each PaintGalleryRange call is wrapped by Prepare3DEngine and Restore3DEngine.
 * ComputeStackedValue turns each point into a start value and an end value using the running sums
 * m_dAcumMin and m_dAcumMax, which ResetAccumulators and SetPaneLayout zero. The remaining members
 * format percentage labels, load or apply per-series attributes and set the object that the
 * graphics context tags drawing with.
 */
using System;
using System.Drawing;
using System.Text;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter : PaintMarkBase
	{
		/// <summary>
		/// Sets m_iniValue (where the mark starts) and m_dValue (where it ends). The start comes
		/// from YFrom when the gallery uses initial values, otherwise from the positive sum for
		/// values of zero or more and from the negative sum for negative values, then it is clamped
		/// into [m_minY, m_maxY].
		/// </summary>
		private void ComputeStackedValue()
		{
			double value = m_scaleInfo.m_data.Y[m_currentSeries, m_currentPoint];

			if (m_scaleInfo.m_data.YFrom.HasData && (m_dwTypeProp & GalleryProp.UseIniValues) != 0)
			{
				m_iniValue = m_scaleInfo.m_data.YFrom[m_currentSeries, m_currentPoint];
			}
			else if (value >= 0d)
			{
				double acumMax;
				m_iniValue = acumMax = m_dAcumMax;
				if (acumMax == 0d)
				{
					// An empty sum means nothing is stacked yet, so the mark starts at the
					// baseline m_fZero.
					m_iniValue += m_fZero;
				}
			}
			else
			{
				double acumMin;
				m_iniValue = acumMin = m_dAcumMin;
				if (acumMin == 0d)
				{
					m_iniValue = m_fZero - m_iniValue;
				}
			}

			// Example: m_maxY 100 and a start of 120 gives 100, so a start outside the scaled
			// range is held to its edge.
			if (m_iniValue > m_maxY)
			{
				m_iniValue = m_maxY;
			}
			else if (m_iniValue < m_minY)
			{
				m_iniValue = m_minY;
			}

			if ((m_flags & PaintMarkFlags.UseXData) != 0)
			{
				m_dXValue = m_scaleInfo.m_data.X[m_currentSeries, m_currentPoint];
			}

			// Without accumulation the end is the raw value, and neither the sums nor
			// m_dMarkerValue change.
			if (m_nAccumulate == 0)
			{
				m_dValue = value;
				return;
			}

			m_dMarkerValue = DataValues.ToVisibleValue(value);
			if ((m_dwTypeProp & GalleryProp.Percentage) != 0)
			{
				m_dMarkerValue = Math.Abs(m_dMarkerValue);
			}
			// Example: value 25 and a total of 200 give a marker value of 0.125; a zero total
			// leaves the value as it is.
			if ((m_nAccumulate & ACCUMFLAG.ReplacePercentage) != 0 && m_dTotalValue != 0d)
			{
				m_dMarkerValue /= m_dTotalValue;
			}

			// Example: m_dAcumMax 30 and a marker value of 20 give a start of 30 and an end of 50,
			// with the sum now 50.
			if (m_dMarkerValue < 0d)
			{
				m_dAcumMin += m_dMarkerValue;
				m_dValue = m_dAcumMin;
			}
			else
			{
				m_dAcumMax += m_dMarkerValue;
				m_dValue = m_dAcumMax;
			}
		}

		/// <summary>
		/// Must be paired with Restore3DEngine after painting; a null m_savedEngine3D tells
		/// Restore3DEngine that nothing was swapped.
		/// </summary>
		private void Prepare3DEngine()
		{
			m_savedEngine3D = null;

			if (m_scaleInfo.m_data.X.HasData && (m_dwTypeProp & GalleryProp.XY) != 0)
			{
				m_flags |= PaintMarkFlags.UseXData;
			}
			else
			{
				m_flags &= ~PaintMarkFlags.UseXData;
			}

			if ((m_dwTypeProp & GalleryProp.No3D) != 0 && IsFlag(AttributesFlags.Show3D))
			{
				// This gallery cannot be drawn in 3D: use a flat engine for now
				m_savedEngine3D = m_engine3D;
				m_engine3D = Engine3D.CreateDefault();
				m_attributesThis.flags &= ~AttributesFlags.Show3D;
			}
		}

		/// <summary>
		/// Puts back the engine and the Show3D flag only if Prepare3DEngine replaced them.
		/// </summary>
		private void Restore3DEngine()
		{
			if (m_savedEngine3D != null)
			{
				m_attributesThis.flags |= AttributesFlags.Show3D;
				m_engine3D = m_savedEngine3D;
			}
		}

		public void PaintSeriesMarks()
		{
			if (m_scaleInfo.m_visibleSeriesCount == 0)
			{
				return;
			}

			ILabelCollection seriesLabels = null;
			if (m_chart.HasSeriesAttributes())
			{
				seriesLabels = m_chart.Series;
			}

			Color textColor;
			if (IsStyle(ChartStyles.Monochrome))
			{
				textColor = Color.Black;
			}
			else
			{
				textColor = ResolveColor(ElementColor.PointLabelText, Color.Empty);
			}
			DrawText drawText = new DrawText(textColor, StringAlignment.Center, StringAlignment.Center);

			int firstPoint, lastPoint;
			// Grid mode is used only when more than one series is visible and the gallery shows
			// one series at a time or multi-gallery mode is on.
			if (m_scaleInfo.m_visibleSeriesCount > 1 &&
				((m_scaleInfo.m_dwTypeProp & GalleryProp.OneSeries) != 0 || IsMulti(MultiFlag.Gallery)))
			{
				// One small chart per series, laid out in a grid
				int columns = ComputeGridColumns();
				int cell = 0;
				m_currentSeries = m_scaleInfo.m_firstSeries;
				while (m_currentSeries <= m_scaleInfo.m_lastSeries)
				{
					// Limits the range to one series so the cell shows only that series.
					m_firstSeries = m_lastSeries = m_currentSeries;
					SelectSeries(m_currentSeries);
					if (!IsFlag(AttributesFlags.HideSeries))
					{
						// The returned vertical margin becomes the height of the title band drawn
						// just above the shrunken m_rcChart.
						int titleHeight = LayoutClusterRect(columns, cell, (int)m_attributesThis.volume);
						Prepare3DEngine();
						PaintGalleryRange(out firstPoint, out lastPoint);
						Restore3DEngine();
						if (seriesLabels != null && seriesLabels.Count != 0)
						{
							string title = seriesLabels[m_currentSeries];
							Rectangle titleRect = new Rectangle(m_rcChart.X, m_rcChart.Y - titleHeight, m_rcChart.Width, titleHeight);
							drawText.DrawString(m_gx, m_labelFont, title, ref titleRect);
						}
						// The cell index advances only for series that are shown, so hidden series
						// leave no empty cells.
						cell++;
					}
					// Steps by the number of series this gallery consumes, so series used by one
					// gallery are not given their own cells.
					m_currentSeries += m_attributesThis.GetReqSeries();
				}
			}
			else
			{
				m_firstSeries = m_currentSeries = m_scaleInfo.m_firstSeries;
				m_lastSeries = m_scaleInfo.m_lastSeries;
				// An index of -1 selects the whole chart area with no margin.
				LayoutClusterRect(1, -1, 100);
				SelectSeries(m_currentSeries);
				Prepare3DEngine();
				PaintGalleryRange(out firstPoint, out lastPoint);
				Restore3DEngine();
			}

			// Clears the tagged object so later drawing is not tied to the last series or point.
			m_gx.CurrentObject = null;
			drawText.Dispose();
		}

		/// <summary>
		/// Example: a 400x200 area gives ratio 2; with count 5, ceil(sqrt(10)) is 4 columns and
		/// rows is 2. Then 2*3 &gt;= 5 drops to 3 columns, and since 2*2 &lt; 5 the result is 3.
		/// </summary>
		private int ComputeGridColumns()
		{
			double ratio = (double)m_scaleInfo.m_rcChart.Width / (double)m_scaleInfo.m_rcChart.Height;
			// With m_nDepth 1 the count equals the number of visible series.
			int count = m_scaleInfo.m_visibleSeriesCount - m_scaleInfo.m_nDepth + 1;
			int columns = (int)Math.Ceiling(Math.Sqrt(count * ratio));
			int rows = (count + columns - 1) / columns;
			while (rows * (columns - 1) >= count)
			{
				columns--;
			}
			return columns;
		}

		/// <summary>
		/// Places cell index of a columns-wide grid inside the chart area, shrinks it by the unused
		/// share of percent, sets the 3D depth and reloads the Y range. Indexes past the grid are
		/// clamped to its last cell.
		/// </summary>
		private int LayoutClusterRect(int columns, int index, int percent)
		{
			int margin = 0;
			RECT cellRect = default(RECT);
			int count = m_scaleInfo.m_visibleSeriesCount - m_scaleInfo.m_nDepth + 1;

			if (index < 0)
			{
				cellRect = m_scaleInfo.m_rcControl;
				m_rcChart = (Rectangle)m_scaleInfo.m_rcChart;
				margin = 0;
			}
			else
			{
				int rows = (count + columns - 1) / columns;
				if (index >= columns * rows)
				{
					index = columns * rows - 1;
				}
				int width = m_scaleInfo.m_rcChart.Width;
				int height = m_scaleInfo.m_rcChart.Height;
				int column = index % columns;
				int row = index / columns;
				// Half the unused share of a cell, per side: a 300-pixel width in 3 columns with
				// percent 80 gives 300*20/600 = 10 pixels on each side.
				int marginX = ChartUtilities.MulDiv(width, 100 - percent, 200 * columns);
				margin = ChartUtilities.MulDiv(height, 100 - percent, 200 * rows);
				cellRect = new RECT(m_scaleInfo.m_rcChart.left + ChartUtilities.MulDiv(width, column, columns),
					m_scaleInfo.m_rcChart.top + ChartUtilities.MulDiv(height, row, rows),
					m_scaleInfo.m_rcChart.left + ChartUtilities.MulDiv(width, column + 1, columns),
					m_scaleInfo.m_rcChart.top + ChartUtilities.MulDiv(height, row + 1, rows));
				m_rcChart = (Rectangle)cellRect;
				m_rcChart.Inflate(-marginX, -margin);
			}

			m_scaleInfo.m_zDesp = 0;
			if (IsFlag(AttributesFlags.Show3D))
			{
				m_scaleInfo.m_zMax = ChartUtilities.AdjustDepth(ChartUtilities.MulDiv(m_rcChart.Width, m_nDepthVal, 100));
				if (!m_engine3D.Rotated)
				{
					// When the view is not rotated the depth is split between m_zMax and the
					// offset m_zDesp, and their sum stays close to the depth computed above.
					m_scaleInfo.m_zMax = (int)(m_scaleInfo.m_zMax / 1.35355);
					m_scaleInfo.m_zDesp = (int)(m_scaleInfo.m_zMax * 0.35355);
				}
				RECT viewRect = new RECT(m_rcChart.Left, m_rcChart.Top, m_rcChart.Right, m_rcChart.Bottom);
				m_engine3D.SelectView(ref cellRect, ref viewRect, 0, m_scaleInfo.m_zMax);
			}
			else
			{
				m_scaleInfo.m_zMax = 0;
			}

			// The Y range is read again after layout, and ComputeStackedValue clamps start values
			// to it.
			m_axisY.GetScaledRange(out m_minY, out m_maxY, true);
			return margin;
		}

		/// <summary>
		/// Sizes the percentage label. Hidden point labels return with an empty size, and the
		/// sample text uses value 1 and point -1, so it has no axis label part. The axis label
		/// width is added only when no legend is shown.
		/// </summary>
		public override void InitPercentageLabel(out PercLabelInfo info)
		{
			info = default(PercLabelInfo);
			info.m_sb = new StringBuilder(128);
			info.m_sFormat = "f" + m_axisY.GetActiveFormat().Decimals;
			info.m_pLabel = m_axisX.GetLabels();
			info.m_nLabelCount = info.m_pLabel.Count;
			SetupPointLabels(true);

			if (!m_attributesThis.pointLabels.visible)
			{
				return;
			}

			SizeF textSize = m_gx.MeasureString(FormatPercentageText(info, 1d, -1), m_labelFont);
			info.m_szSizeLabel = textSize.ToSize();

			if (LegendVisible)
			{
				return;
			}

			Size labelSize = Size.Empty;
			if (info.m_nLabelCount != 0)
			{
				bool multiLine;
				labelSize = info.m_pLabel.GetTextExtent(m_gx, m_labelFont, false, out multiLine);
			}
			else if (m_scaleInfo.m_data.X.HasData && m_scaleInfo.m_data.X.Shared)
			{
				labelSize = m_axisX.MeasureLabels(m_gx, m_labelFont, true);
			}
			info.m_szSizeLabel.Width += labelSize.Width;
		}

		/// <summary>
		/// Example: label "Q1", format "f1" and value 0.125 give "Q1: 12.5%". The builder is shared
		/// through info and cleared on each call. When a custom format is set, value and point are
		/// ignored and the current series and point are used.
		/// </summary>
		private string FormatPercentageText(PercLabelInfo info, double value, int point)
		{
			if (m_attributesThis.pointLabels.format != null)
			{
				return m_chart.GetInfoString(m_attributesThis.pointLabels.format, HitType.Point, m_currentSeries, m_currentPoint, GetInfoStringFlag.None);
			}

			StringBuilder sb = info.m_sb;
			sb.Length = 0;

			if (point >= 0 && !LegendVisible)
			{
				if (info.m_nLabelCount != 0)
				{
					sb.Append(info.m_pLabel[point]);
				}
				else if (m_scaleInfo.m_data.X.HasData && m_scaleInfo.m_data.X.Shared)
				{
					sb.Append(m_axisX.GetActiveFormat().FormatNumber(m_scaleInfo.m_data.X[point]));
				}
			}

			if (m_attributesThis.pointLabels.visible)
			{
				if (sb.Length != 0)
				{
					sb.Append(": ");
				}
				value *= 100d;
				sb.Append(value.ToString(info.m_sFormat, m_culture));
				sb.Append("%");
			}
			return sb.ToString();
		}

		public override string GetPercentageLabel(PercLabelInfo info, double value)
		{
			return FormatPercentageText(info, value, m_currentPoint);
		}

		/// <summary>
		/// Sums are reset only when accumulation is per series, along with the series totals.
		/// </summary>
		private void ResetAccumulators()
		{
			if ((m_nAccumulate & ACCUMFLAG.PerSeries) != 0)
			{
				m_dAcumMin = m_dAcumMax = 0d;
				m_dTotalSeries = m_scaleInfo.m_data.GetSeriesTotal(m_currentSeries, out m_dTotalSeriesP, out m_dTotalSeriesN);
			}
		}

		/// <summary>
		/// m_attributesThis switches to the cloned attributes only when the series collection
		/// reports that it applied some.
		/// </summary>
		private void LoadSeriesAttributes(int series)
		{
			if (m_chart.HasSeriesAttributes())
			{
				m_seriesAttributes = m_defaultAttributes.Clone();
				if (m_chart.Series.ApplyAttributesAt(series, m_seriesAttributes))
				{
					m_attributesThis = m_seriesAttributes;
					ApplyGalleryProp(m_attributesThis.typeProp);
				}
			}
			ResetAccumulators();
		}

		/// <summary>
		/// The multi mask of the previous attributes is read before they are replaced, so
		/// m_combinedMultiMask merges the old mask and the new one. Colors are skipped when EachBar
		/// is set. Without series attributes the existing object is changed in place unless series
		/// highlighting is on.
		/// </summary>
		private void ApplySeriesAttributes(int series)
		{
			MultiFlag multiMask = m_seriesAttributes.multiMask;
			bool applyColors = !IsFlag(AttributesFlags.EachBar);

			if (m_chart.HasSeriesAttributes())
			{
				m_seriesAttributes = m_defaultAttributes.Clone();
				if (applyColors)
				{
					SeriesAttributesCollection seriesCollection = m_chart.Series;
					int position = series;
					if (seriesCollection.Count > 0)
					{
						position = m_chart.GetSeriesInfo(series).OriginalPosition;
					}
					ApplyPatternAndColors(m_seriesAttributes, position);
				}
				m_chart.Series.ApplyAttributesAt(series, m_seriesAttributes);
				// Marker size is turned from logical to physical units after the series settings
				// are applied.
				m_seriesAttributes.markerSize = (short)m_scaleInfo.LogicalToPhysical((int)m_seriesAttributes.markerSize);
				if ((m_seriesAttributes.typeProp & GalleryProp.Stacked) == 0)
				{
					m_seriesAttributes.stacked = Stacked.No;
				}
			}
			else
			{
				if ((m_flags & PaintMarkFlags.HighlightSeries) != 0)
				{
					m_seriesAttributes = m_defaultAttributes.Clone();
				}
				if (applyColors)
				{
					ApplyPatternAndColors(m_seriesAttributes, series);
				}
			}

			ApplyMonochromeStyle(m_seriesAttributes);
			m_attributesThis = m_seriesAttributes;
			m_attributesThis.seriesIndex = series;
			if ((m_flags & PaintMarkFlags.HighlightSeries) != 0)
			{
				DimOrHighlight(series, -2, false);
			}

			ApplyGalleryProp(m_attributesThis.typeProp);
			m_axisX = m_attributesThis.axisX;
			m_axisY = m_attributesThis.axisY;
			m_combinedMultiMask = multiMask | m_seriesAttributes.multiMask;
			m_currentSeriesAttributes = series;
		}

		/// <summary>
		/// Saves side and cluster for the current pane, then, if the Y axis lives in another pane,
		/// loads that pane's side, cluster, depth, pixel range and clip. The sums restart at zero
		/// there, and depth and side-by-side are at least 1.
		/// </summary>
		private void SetPaneLayout(int pane)
		{
			if (m_paneLayouts == null)
			{
				return;
			}

			m_paneLayouts[pane].Side = m_nSide;
			m_paneLayouts[pane].Cluster = m_nCluster;
			int newPane = m_axisY.Pane.Index;
			if (newPane == pane)
			{
				return;
			}

			m_dAcumMin = m_dAcumMax = 0d;
			m_nDepth = Math.Max(m_scaleInfo.m_paneInfo[newPane].depth, 1);
			m_nSideBySide = Math.Max(m_scaleInfo.m_paneInfo[newPane].sideBySide, 1);
			m_nSide = m_paneLayouts[newPane].Side;
			m_nCluster = m_paneLayouts[newPane].Cluster;
			// m_ySign keeps the pane offsets pointing inward whichever way the Y pixels run.
			m_minYPix = m_scaleInfo.m_minYPix + m_scaleInfo.m_ySign * m_paneOffsets[newPane].OffsetFromMin;
			m_maxYPix = m_scaleInfo.m_maxYPix - m_scaleInfo.m_ySign * m_paneOffsets[newPane].OffsetFromMax;
			m_rcThisPane = m_scaleInfo.m_paneInfo[newPane].bounds;
			SetClipRegion(m_rcThisPane);
		}

		/// <summary>
		/// This overload leaves the current object unchanged.
		/// </summary>
		public override void SelectSeriesPointUIObject(int series, int point)
		{
		}

		public override void SelectSeriesPointUIObject(int series, int point, bool inBetween)
		{
			SeriesPointIndex index = new SeriesPointIndex(series, point);
			index.inBetween = inBetween;
			m_gx.CurrentObject = index;
		}

		/// <summary>
		/// When no series object is found, the previously tagged object stays in place.
		/// </summary>
		public override void SelectSeriesUIObject(int series)
		{
			object selected = null;
			if (m_chart.HasSeriesAttributes())
			{
				selected = m_chart.Series.GetSeriesAt(series);
			}
			if (selected == null)
			{
				return;
			}
			m_gx.CurrentObject = selected;
		}

		public override void SelectPointUIObject(int point)
		{
			object selected = null;
			// The point is mapped through the data before the stored point is looked up.
			point = m_scaleInfo.m_data.GetPointIndex(point);
			if (m_chart.ShouldSerializePoint())
			{
				selected = m_chart.Points.FindStored(-1, point);
			}
			if (selected == null)
			{
				return;
			}
			m_gx.CurrentObject = selected;
		}
	}
}
