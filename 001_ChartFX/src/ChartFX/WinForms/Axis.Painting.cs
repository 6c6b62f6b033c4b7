/*
 * Paints an axis or, when the painter is in detecting mode, reports which axis element lies under
 * the painter's detection point. PaintAxis builds one AxisPaintInfo and passes it by reference
 * through the scroll bar, axis line, section, grid and tick, title and custom grid layer steps. In
 * detecting mode it tests the scroll bar first, then sections inside the chart rectangle through
 * FindSectionAt, then the DetectArea test in DetectPaint. The sections' hitDetected flags and the
 * scrollBar field are shared state that these methods set or clear.
 */
using System;
using System.Drawing;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Abstract base class for all axis.
	/// </summary>
	public abstract partial class Axis:AxisSectionBase, IPersistable, ILegendItemCollection, IScrollBarContainer, IUIObjPaint, IUIObjectTrack, IHighlightObject, IRequiresAmbient, IRequiresIndex, IDisposable
	{
        /// <summary>
        /// Detects whether the detection point lies on the axis, its title or one of its sections.
        /// </summary>
        /// <param name="painter">The target.</param>
        /// <param name="info">Painting attributes.</param>
        /// <param name="section">The axis section.</param>
        /// <returns>The axis paint state.</returns>
        AxisPaint DetectPaint(MarkPainter painter, ref AxisPaintInfo info, ref AxisSection section)
		{
			// A point outside bounds ends detection with None. A point on the title returns After.
			// Any other point inside bounds returns Detected, even when no section is found and
			// section stays null.
			if (!bounds.Contains(painter.m_xDetect, painter.m_yDetect))
				return AxisPaint.None;

			if (axisTitle != null) {
				Rectangle titleRect = ArrangeTitle(painter, bounds, ref info);
				if (titleRect.Contains(painter.m_xDetect, painter.m_yDetect))
					return AxisPaint.After;
			}
			section = FindSectionAt(painter, painter.m_xDetect, painter.m_yDetect);
			if (section != null)
				section.hitDetected = true;
			return AxisPaint.Detected;
		}
        /// <summary>
        /// Gets the axis section at the specified point.
        /// </summary>
        /// <param name="painter">The target.</param>
        /// <param name="x">The device X coordinate.</param>
        /// <param name="y">The device Y coordinate.</param>
        /// <returns>An <see cref="AxisSection"/> object if any axis section is located at the specified point, otherwise <value>null</value>.</returns>
        private AxisSection FindSectionAt(MarkPainter painter, int x, int y)
		{
			int index;
			AxisSection section;
			if (sections == null)
				return null;
			// In 3D each section's range is filled through the painter, and DetectCheck reports
			// whether the detection point fell in that filled area, so no pixel-to-value
			// conversion is needed.
			if (painter.IsFlag(AttributesFlags.Show3D)) {
				index = sections.Count - 1;
				while (index >= 0) {
					section = sections[index];
					painter.FillAxisRange(painter.m_brushFill, painter.m_attributesThis.color, section.From, section.To, this);
					if (painter.DetectCheck())
						return section;
					index--;
				}
				return null;
			}
			double value;
			// Only the coordinate along the axis direction matters: x for a horizontal axis, y
			// otherwise.
			if (IsHorizontal(painter.m_scaleInfo))
				value = PixelToValue(x);
			else
				value = PixelToValue(y);
			// Both loops scan from the last section down, so a later section wins where ranges
			// overlap; with [0,10] and [5,15] and value 7, index 1 is returned. Both ends of a
			// range are inclusive.
			index = sections.Count - 1;
			while (index >= 0) {
				section = sections[index];
				if (value >= section.From && value <= section.To)
					return section;
				index--;
			}
			return null;
		}
        /// <summary>
        /// Paints the axis, or detects the axis element at the detection point.
        /// </summary>
        /// <param name="painter">The target.</param>
        /// <param name="rects">The layout rectangles.</param>
        /// <param name="flags">The repaint flags; the axis repaint flags are added on return.</param>
        /// <param name="paint">The parts of the axis to paint.</param>
        /// <param name="section">Receives the axis section located at the detection point, if any.</param>
        /// <returns>The axis paint state.</returns>
        internal AxisPaint PaintAxis(MarkPainter painter, Rectangle[] rects, ref RepaintFlags flags, AxisPaint paint, out AxisSection section)
		{
			IGraphicsEx gx;
			AxisPaintInfo ab = default(AxisPaintInfo);
			HighlightState highlightState;
			double from, to;
			int innerGrid;
            Color maskColor, backColorInterlaced;
            DrawTextStyles style;
			section = null;
			// Without a valid range or with a zero major step, nothing is painted or detected, and
			// section stays null.
			if (!HasValidRange())
				return AxisPaint.None;
			if (majorStep == 0d)
				return AxisPaint.None;

			calculateScrollFromMinMax = false;
			ScaleInfoBase scaleInfo = painter.m_scaleInfo;
			gx = painter.m_gx;
			bool gridFront = painter.IsFlag(AttributesFlags.Show3D);
			ab = BuildPaintInfo(scaleInfo, gx, gridFront, rects);
			// A hit on a visible scroll bar returns Before at once, so the sections and the title
			// are not tested.
			if (ab.scrollBarVisible) {
				if (painter.m_bDetecting) {
					if (scrollBar.IsHit(painter.m_xDetect, painter.m_yDetect))
						return AxisPaint.Before;
				}
				else
					PaintAxis(painter, rects[5], ref ab);
			}
			else
				if (!isHitDetected)
					scrollBar = null;
			highlightState = HighlightState.Normal;
			bool paintParts = true;
			if (painter.m_bDetecting) {
				// A section hit inside the chart rectangle clears hitDetected, whereas DetectPaint
				// sets it for hits made through the axis area.
				if (sections != null && painter.m_rcChart.Contains(painter.m_xDetect, painter.m_yDetect)) {
					section = FindSectionAt(painter, painter.m_xDetect, painter.m_yDetect);
					if (section != null) {
						section.hitDetected = false;
						return AxisPaint.Detected;
					}
				}
				// In detection the DetectArea test replaces grid and label processing, so
				// paintParts turns false.
				if (!painter.m_rotatedView && (styles & AxisStyles.DetectArea) != 0) {
					ab.axisPaintRet = DetectPaint(painter, ref ab, ref section);
					paintParts = false;
				}
			}

			if (paintParts && (paint & (AxisPaint.Grid | AxisPaint.Labels)) != 0) {
				if (ab.bHorz) {
					// Bits of flags mark an axis group as already started: 2 or 8 for horizontal
					// axes and 4 or 1 for vertical ones, split by secondary versus primary. For a
					// horizontal secondary axis with flags 2, bFirstInGroup is false.
					ab.bFirstInGroup = ((int)flags & 2) == 0 && ab.bAxis2 || ((int)flags & 8) == 0 && !ab.bAxis2;
				}
				else {
					ab.bFirstInGroup = ((int)flags & 4) == 0 && ab.bAxis2 || ((int)flags & 1) == 0 && !ab.bAxis2;
				}
				if (!ab.scrollBarVisible && !ab.bFirstInGroup)
					DrawAxisLine(painter, rects, ref ab);
				maskColor = painter.IsStyle(ChartStyles.Monochrome)? Color.Black: TextColor;
				Color lightAxisLineColor = maskColor;
				backColorInterlaced = Grids.InterlacedColor;
				highlightState = LayoutBounds(painter, ref maskColor, ref backColorInterlaced);
				ab.highlightGridState = highlightState;
				if (ab.highlightGridState == HighlightState.Highlighted)
					ab.highlightGridState = HighlightState.Normal;
				innerGrid = ResolveLabelAngle(painter, rects, ref ab, out style);
				Size labelSize = GetLabelExtent(majorStep, ab.clipped, ab.bHorz, ab.useTwoLevels, ab.szLabel);
				ab.rcLabel = AlignRectangle(ab.alignment, ab.lineAlignment, labelSize);

				// Labels become single-line when SingleLine is set, when there are no labels, or
				// when two levels are used. Otherwise clipped labels may word-wrap.
				if ((styles & AxisStyles.SingleLine) != 0 || !ab.hasLabels || ab.useTwoLevels)
					style |= DrawTextStyles.SingleLine;
				else
					if (ab.clipped)
						style |= DrawTextStyles.WordBreak;
				if (!ab.clipped)
					style |= DrawTextStyles.NoClipping;
				if (ab.hasLabels && (styles & AxisStyles.FixRightAligned) != 0)
		            style |= DrawTextStyles.RightAlignBug;
				ab.back = (paint & AxisPaint.Before) != AxisPaint.None;
                if ((styles & AxisStyles.GridFront) != 0 && ab.back)
                    ab.axisPaintRet = ab.axisPaintRet | AxisPaint.Grid | AxisPaint.After;
				GetScaledRange(out from, out to, true);
				// FullPaint replaces the scaled, visible range with the full data minimum and
				// maximum.
				if ((paint & AxisPaint.FullPaint) != 0) {
					from = this.dataMinimum; to = this.dataMaximum;
				}

				SectionAttributes sa = new SectionAttributes();
				sa.textDrawer = new DrawText( maskColor, ab.alignment, ab.lineAlignment, style, innerGrid);
				sa.textDrawer.Trimming = labelTrimming;
				sa.font = ambientFont.Get(Ambient);
				sa.colorInterlaced = backColorInterlaced;
				sa.interlaced = this.Grids.Interlaced;
				PaintAxisSection(painter, rects, flags, paint, ref sa, ref ab, from, to);
				section = ab.axisSection;
				sa.textDrawer.Color = lightAxisLineColor;
				int xAct = ab.xAct, yAct = ab.yAct;
				PaintGridTick(painter, ref ab, ref sa, xAct, yAct);
				sa.textDrawer.Dispose();
			}

			// A detection result ends the call before label clipping, repaint flags and title
			// painting.
			if (painter.m_bDetecting && (ab.axisPaintRet & AxisPaint.Detected) != 0)
				return ab.axisPaintRet;

            ClipLabels(rects, ref ab);
			// The axis's own repaint flags are merged into the caller's flags.
			flags |= repaintFlags;

			if ((paint & AxisPaint.Title) != 0) 
			{
				PaintTitleArea(painter, bounds, ref ab, highlightState);
			}

			// The current object is cleared so the custom grid layer is not attributed to this
			// axis.
			gx.CurrentObject = null;
 			PaintCustomGridLayer(painter, paint, ref ab);
			return ab.axisPaintRet;
		}
	}
}
