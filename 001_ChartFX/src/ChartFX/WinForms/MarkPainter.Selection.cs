/*
 * Prepares the per-series and per-point drawing state that marker painting reads. SelectSeries
 * applies a series' attributes, may switch to a dynamic series the gallery reports, and then
 * computes axis ranges, the zero baseline and depth sizes. SelectPoint decides whether a point
 * needs its own cloned attributes (stored point data, per-bar colors, highlighting or axis
 * sections) and ORs each varied attribute flag into m_multiMaskAll. SetupPointLabels and
 * CreateGDIObjects read that mask so fonts, brushes and pens are rebuilt only when some point's
 * attributes differ.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter : ChartFX.WinForms.Internal.PaintMarkBase
	{
		private void ComputeSeriesLayout()
		{
			if (m_bAxis)
			{
				m_axisY.GetScaledRange(out m_minY, out m_maxY, true);
				m_axisX.GetScaledRange(out m_minX, out m_maxX, true);
				double minRange = m_axisY.Min;
				double maxRange = m_axisY.Max;
				if (minRange > maxRange)
					ChartUtilities.Swap(ref minRange, ref maxRange);
				// Without BreakZero the baseline is the bottom of the scaled range. With it, zero
				// is used when the range spans zero, otherwise the nearest edge. For example,
				// 5..20 gives 5 and -10..-2 gives -2.
				if ((m_axisY.Style & ChartFX.WinForms.AxisStyles.BreakZero) == 0)
					m_fZero = m_minY;
				else if (m_minY <= 0 && m_maxY >= 0)
					m_fZero = 0;
				else if (m_maxY < 0)
					m_fZero = m_maxY;
				else
					m_fZero = m_minY;
			}
			// Non-marker galleries draw no marker. Otherwise the main marker shape is used unless
			// the shape varies per series.
			if ((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Marker) == 0)
				m_attributesThis.markerShape = ChartFX.WinForms.MarkerShape.None;
			else if (!IsMulti(ChartFX.WinForms.Internal.MultiFlag.MarkerShape))
				m_attributesThis.markerShape = m_attributesMain.markerShape;
			if (IsMulti(ChartFX.WinForms.Internal.MultiFlag.Gallery))
				m_bFirst = true;
			// Depth is split evenly across series, and volume is a percentage of each slot. For
			// example, zMax 30 and depth 3 give a distance of 10, and volume 50 then gives a width
			// of 5.
			m_zDist = m_scaleInfo.m_zMax / m_nDepth;
			if (m_nDepth > 1)
				m_zWidth = m_zDist * m_attributesThis.volume / 100;
			else
				m_zWidth = m_zDist;
			// When points carry their own data, SelectPoint sets up labels per point instead.
			if (!m_seriesData.ShouldSerializePoint())
				SetupPointLabels(false);
		}
		public override int SelectSeries(int nSerie)
		{
			ApplySeriesAttributes(nSerie);
			// A dynamic series is looked up only while a current point is set.
			if (m_currentPoint != -1)
			{
				object dynamicSeries = m_attributesThis.galleryType.GetAttr(m_attributesThis.galleryIndex, ChartFX.WinForms.Internal.GalleryAttribute.DynamicSeries, 0, this);
				// The main gallery is consulted only when both the gallery type and the index
				// differ from the main ones.
				if (dynamicSeries == null && m_attributesThis.galleryType != m_attributesMain.galleryType && m_attributesThis.galleryIndex != m_attributesMain.galleryIndex)
					dynamicSeries = m_attributesMain.galleryType.GetAttr(m_attributesMain.galleryIndex, ChartFX.WinForms.Internal.GalleryAttribute.DynamicSeriesOnMainGallery, 0, this);
				// The redirected series gets its attributes reapplied, and callers must use the
				// returned index.
				if (dynamicSeries != null && (int)dynamicSeries != nSerie)
				{
					nSerie = (int)dynamicSeries;
					ApplySeriesAttributes(nSerie);
				}
			}
			ComputeSeriesLayout();
			ResetAccumulators();
			return nSerie;
		}
		public override bool SelectPoint(int nSerie, int nPoint, bool fSelect)
		{
			// Keeps the previous point's own mask so its varied flags still reach m_multiMaskAll
			// after m_attributesThis is replaced.
			ChartFX.WinForms.Internal.MultiFlag previousMask = 0;
			if (m_attributesThis != m_attributesSeries)
				previousMask = m_attributesThis.multiMask;
			int originalPoint = nPoint;
			// The mapped index drives attributes, while the caller's index goes to DimOrHighlight.
			nPoint = m_scaleInfo.m_data.GetPointIndex(nPoint);
			bool eachBar = (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.OneSeries) != 0 || IsFlag(ChartFX.WinForms.Internal.AttributesFlags.EachBar);
			// Attributes left from an axis section on the previous point are dropped before this
			// point is evaluated.
			if (m_bAxisSectionAttr)
				m_attributesThis = m_attributesSeries;
			if (eachBar)
			{
				// Each bar gets a clone so per-point colors never alter the shared series
				// attributes.
				m_attributesThis = m_attributesSeries.Clone();
				ApplyPatternAndColors(m_attributesThis, nPoint);
			}
			bool result = false;
			bool changed = false;
			bool highlight = false;
			if (m_seriesData.ShouldSerializePoint())
			{
				if (!eachBar)
					m_attributesThis = m_attributesSeries.Clone();
				// AddPoint's result decides whether ChangedAttr is set or cleared for this point.
				if (m_seriesData.Points.AddPoint(nSerie, nPoint, m_attributesThis))
					m_flags |= ChartFX.WinForms.Internal.PaintMarkFlags.ChangedAttr;
				else
					m_flags &= ~ChartFX.WinForms.Internal.PaintMarkFlags.ChangedAttr;
				changed = true;
				if (m_modeHighlight != HighlightMode.None)
					highlight = true;
				result = true;
			}
			else
			{
				if (m_modeHighlight != HighlightMode.None)
					highlight = (m_flags & (ChartFX.WinForms.Internal.PaintMarkFlags.HighlightPoint | ChartFX.WinForms.Internal.PaintMarkFlags.HighlightMarker)) != 0 || eachBar;
				if (highlight)
				{
					if (!eachBar)
						m_attributesThis = m_attributesSeries.Clone();
					changed = true;
				}
			}
			m_attributesThis.pointIndex = nPoint;
			m_bAxisSectionAttr = false;
			if (m_bAxisSections)
			{
				// An axis section can supply replacement attributes, and m_bAxisSectionAttr
				// records this so the next call resets them.
				ChartFX.WinForms.Internal.AttributesBase axisAttributes = m_axisX.ApplyAttributes(m_attributesThis);
				if (axisAttributes != null)
				{
					m_bAxisSectionAttr = true;
					m_attributesThis = axisAttributes;
					changed = true;
				}
			}
			if (highlight)
				result |= DimOrHighlight(nSerie, originalPoint, fSelect);
			// Monochrome is applied last so it overrides every color chosen above.
			ApplyMonochromeStyle(m_attributesThis);
			if (m_attributesThis != m_attributesSeries)
				m_multiMaskAll |= previousMask | m_attributesThis.multiMask;
			if (changed)
				SetupPointLabels(false);
			return result;
		}
		/// <summary>
		/// Returns early while detecting unless drawing, and when labels are hidden and the gallery
		/// does not force them.
		/// </summary>
		private void SetupPointLabels(bool draw)
		{
			if (m_bDetecting && !draw)
				return;
			if (!draw && !m_attributesThis.pointLabels.visible && (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.ForcePointLabel) == 0)
				return;
			// Font and alignment state is built on first use, or again whenever any label-related
			// attribute varies across points.
			if (m_labelFont == null || (m_multiMaskAll & (ChartFX.WinForms.Internal.MultiFlag.PointLabelAlignment | ChartFX.WinForms.Internal.MultiFlag.PointLabelAngle | ChartFX.WinForms.Internal.MultiFlag.AxisY | ChartFX.WinForms.Internal.MultiFlag.PointLabelTextColor | ChartFX.WinForms.Internal.MultiFlag.PointLabelFont)) != 0)
			{
				System.Drawing.Font font = m_attributesThis.pointLabels.font;
				if (font == null)
					font = ((ChartFX.WinForms.Internal.IAmbientDisplay)m_chart).AmbientFont;
				m_labelFont = font;
				m_labelsAlignment = m_attributesThis.pointLabels.alignment;
				m_labelsLineAlignment = m_attributesThis.pointLabels.lineAlignment;
				// Alignments are flipped for an inverted Y axis, and flipped again for stacked
				// charts, where the label height is also negated.
				if (m_axisY.Inverted)
				{
					m_labelsAlignment = FlipAlignment(m_labelsAlignment);
					m_labelsLineAlignment = FlipAlignment(m_labelsLineAlignment);
				}
				m_cyLabel = (int)m_gx.GetFontHeight(m_labelFont);
				if (m_attributesMain.stacked != Stacked.No)
				{
					m_labelsLineAlignment = FlipAlignment(m_labelsLineAlignment);
					m_cyLabel = -m_cyLabel;
				}
				// Horizontal charts swap the two alignments and rotate the user offset. For
				// example, offset (3,4) becomes (4,-3), while a vertical chart gives (3,-4).
				if (m_scaleInfo.m_bHorizontal)
				{
					System.Drawing.StringAlignment alignment = m_labelsAlignment;
					m_labelsAlignment = FlipAlignment(m_labelsLineAlignment);
					m_labelsLineAlignment = FlipAlignment(alignment);
					m_labelOffsetUser.X = m_attributesThis.pointLabels.offset.Y;
					m_labelOffsetUser.Y = -m_attributesThis.pointLabels.offset.X;
				}
				else
				{
					m_labelOffsetUser.X = m_attributesThis.pointLabels.offset.X;
					m_labelOffsetUser.Y = -m_attributesThis.pointLabels.offset.Y;
				}
				// Cached label objects are discarded so they are rebuilt with the new settings.
				if (m_udtLabels != null)
				{
					m_udtLabels.Dispose();
					m_udtLabels = null;
				}
				if (m_udtLabelsInvert != null)
				{
					m_udtLabelsInvert.Dispose();
					m_udtLabelsInvert = null;
				}
			}
			if ((m_labelBackBrush == null && !m_attributesThis.pointLabels.backColor.IsEmpty) || (m_multiMaskAll & ChartFX.WinForms.Internal.MultiFlag.PointLabelBackColor) != 0)
			{
				// The brush is disposed only when label objects are not shared.
				if (m_labelBackBrush != null && m_sharedLabelObjects == null)
				{
					m_labelBackBrush.Dispose();
					m_labelBackBrush = null;
				}
				// A new brush is created only for a non-empty back color.
				if (!m_attributesThis.pointLabels.backColor.IsEmpty)
					m_labelBackBrush = new System.Drawing.SolidBrush(m_attributesThis.pointLabels.backColor);
			}
			if ((m_labelBorderPen == null && !m_attributesThis.pointLabels.borderColor.IsEmpty) || (m_multiMaskAll & (ChartFX.WinForms.Internal.MultiFlag.PointLabelBorderColor | ChartFX.WinForms.Internal.MultiFlag.PointLabelBorderWidth)) != 0)
			{
				// The pen follows the same rule as the brush: it is disposed only when not shared
				// and recreated only for a non-empty border color.
				if (m_labelBorderPen != null && m_sharedLabelObjects == null)
				{
					m_labelBorderPen.Dispose();
					m_labelBorderPen = null;
				}
				if (!m_attributesThis.pointLabels.borderColor.IsEmpty)
					m_labelBorderPen = ChartUtilities.CreatePen(m_attributesThis.pointLabels.borderColor, (float)m_attributesThis.pointLabels.borderWidth);
			}
		}
		private void ApplyPatternAndColors(ChartFX.WinForms.Internal.AttributesBase A, int nPoint)
		{
			// Marks color, border color and pattern as varying, both for the painter and for this
			// attribute set.
			m_dwMultiMask |= ChartFX.WinForms.Internal.MultiFlag.BorderColor | ChartFX.WinForms.Internal.MultiFlag.Color | ChartFX.WinForms.Internal.MultiFlag.Pattern;
			A.multiMask |= ChartFX.WinForms.Internal.MultiFlag.BorderColor | ChartFX.WinForms.Internal.MultiFlag.Color | ChartFX.WinForms.Internal.MultiFlag.Pattern;
			// Pattern -1 means a pattern per point: point 3 uses HatchStyle value 3.
			A.pattern = (m_attributesMain.pattern == (System.Drawing.Drawing2D.HatchStyle)(-1)) ? (System.Drawing.Drawing2D.HatchStyle)nPoint : m_attributesMain.pattern;
			A.color = m_attributesMain.color.IsEmpty ? m_chart.GetDefaultSeriesColor(nPoint) : m_attributesMain.color;
			// Without an explicit alternate color, the opposite effect of the chosen color is
			// used.
			A.alternateColor = m_attributesMain.alternateColor.IsEmpty ? ChartUtilities.GetEffectColor(ChartFX.WinForms.BorderEffect.Opposite, A.color) : m_attributesMain.alternateColor;
		}
		public void ApplyMonochromeStyle(ChartFX.WinForms.Internal.AttributesBase A)
		{
			if (!IsStyle(ChartStyles.Monochrome))
				return;
			A.alternateColor = System.Drawing.Color.White;
			A.color = System.Drawing.Color.Black;
			A.pointLabels.textColor = System.Drawing.Color.Black;
			A.fillMode = ChartFX.WinForms.FillMode.Monochrome;
		}
		public override void CreateGDIObjects(bool incremental)
		{
			if (m_bDetecting)
				return;
			// Rebuilds everything when not incremental. Otherwise it rebuilds only the groups
			// whose flags appear in m_multiMaskAll.
			m_flags &= ~(ChartFX.WinForms.Internal.PaintMarkFlags.NewPen | ChartFX.WinForms.Internal.PaintMarkFlags.NewBrush);
			ChartFX.WinForms.Internal.MultiFlag fillFlags = ChartFX.WinForms.Internal.MultiFlag.Picture | ChartFX.WinForms.Internal.MultiFlag.FillMode | ChartFX.WinForms.Internal.MultiFlag.Color | ChartFX.WinForms.Internal.MultiFlag.BkColor | ChartFX.WinForms.Internal.MultiFlag.Pattern;
			if (!incremental || (m_multiMaskAll & fillFlags) != 0)
			{
				System.Drawing.Rectangle rc;
				// With panes present, the fill brush is laid out over the Y axis' pane rather than
				// the whole chart.
				if (m_scaleInfo.m_paneInfo != null)
					rc = m_scaleInfo.m_paneInfo[m_axisY.Pane.Index].bounds;
				else
					rc = m_rcChart;
				UpdateFillBrush(ref rc, true);
			}
			ChartFX.WinForms.Internal.MultiFlag borderFlags = ChartFX.WinForms.Internal.MultiFlag.BorderWidth | ChartFX.WinForms.Internal.MultiFlag.BorderStyle | ChartFX.WinForms.Internal.MultiFlag.BorderColor | ChartFX.WinForms.Internal.MultiFlag.BorderEffect | ChartFX.WinForms.Internal.MultiFlag.Color | ChartFX.WinForms.Internal.MultiFlag.LineCap;
			if (!incremental || (m_multiMaskAll & borderFlags) != 0)
				RefreshPens();
			bool markerChanged = (m_multiMaskAll & (ChartFX.WinForms.Internal.MultiFlag.MarkerSize | ChartFX.WinForms.Internal.MultiFlag.MarkerFont)) != 0;
			// The marker font is rebuilt incrementally only for marker galleries, when size or
			// font varies or no font exists yet.
			if (!incremental || ((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Marker) != 0 && (markerChanged || m_markerFont == null)))
				RecreateMarkerFont();
		}
		public void RecreateMarkerFont()
		{
			// Only negative marker shapes use a font.
			if (m_attributesThis.markerShape >= 0)
				return;
			string fontName = m_attributesThis.markerFont.Name;
			System.Drawing.FontStyle fontStyle = m_attributesThis.markerFont.Style;
			// The size is twice the marker size plus one, so a marker size of 4 gives 9.
			int fontSize = m_attributesThis.markerSize * 2 + 1;
			if (m_markerFont != null)
				m_markerFont.Dispose();
			m_markerFont = new System.Drawing.Font(fontName, fontSize, fontStyle);
		}
	}
}
