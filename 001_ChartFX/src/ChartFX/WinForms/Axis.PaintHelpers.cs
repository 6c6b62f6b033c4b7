/*
 * Paints an axis's tick marks and grid lines and places its title. Hit tests run the same paint
 * pass. Without Show3D, ticks are flat lines on m_gx. With Show3D, wall grid and edge lines are
 * drawn through the 3D engine using the z values carried in axisPaintInfo. Paint helpers report
 * what they drew or detected by OR-ing AxisPaint flags into axisPaintInfo.axisPaintRet. HitTest
 * calls PaintAxis in a detection pass and decides from those flags whether the title, the axis or
 * a section was hit. It then turns the hit pixel into an axis value, snapped to a step when the
 * snap lands on the same pixel.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
    public abstract partial class Axis
    {
        /// <summary>
        /// Draws the tick at y = position for an axis whose ticks run along x; in 3D no tick is
        /// drawn and the wall grid is drawn instead. The x range depends on the tick style. With
        /// xyAxis=100, iDir=1 and size=4, Inside gives 101..105, Outside gives 97..100, and any
        /// other style crosses the axis from 97 to 105.
        /// </summary>
        static void DrawTickMarks(MarkPainter painter, ref AxisPaintInfo axisPaintInfo, int position, ref SectionAttributes sectionAttributes, int size)
        {
            if (painter.IsFlag(AttributesFlags.Show3D))
            {
                DrawWallGrid(painter, sectionAttributes.penGrid, position, sectionAttributes.showGrid, ref axisPaintInfo, size);
                return;
            }

            // Axis ticks
            if (sectionAttributes.tickMark != TickMark.None)
                painter.m_gx.DrawLine(sectionAttributes.penGrid, sectionAttributes.tickMark == TickMark.Inside ? axisPaintInfo.xyAxis + axisPaintInfo.iDir : axisPaintInfo.xyAxis - size + axisPaintInfo.iDir,
                    position, (sectionAttributes.tickMark != TickMark.Outside ? axisPaintInfo.xyAxis + size + axisPaintInfo.iDir : axisPaintInfo.xyAxis), position);

            // Back wall
            if (sectionAttributes.showGrid)
                painter.DrawHorizontalWallLines(sectionAttributes.penGrid, position, true);
        }

        /// <summary>
        /// Mirror of DrawTickMarks for the other orientation: a vertical tick at x = position, with
        /// iDir subtracted and size reversed. With xyAxis=100, iDir=1 and size=4, Inside runs
        /// 99..95, Outside runs 103..100, and a crossing tick runs 103..95. In 3D it draws the wall
        /// edge instead.
        /// </summary>
        static void DrawOppositeTickMarks(MarkPainter painter, ref AxisPaintInfo axisPaintInfo, int position, ref SectionAttributes sectionAttributes, int size)
        {
            if (painter.IsFlag(AttributesFlags.Show3D))
            {
                DrawWallEdge(painter, sectionAttributes.penGrid, position, sectionAttributes.showGrid, ref axisPaintInfo, size);
                return;
            }

            // Axis ticks
            if (sectionAttributes.tickMark != TickMark.None)
                painter.m_gx.DrawLine(sectionAttributes.penGrid, position, sectionAttributes.tickMark == TickMark.Inside ? axisPaintInfo.xyAxis - axisPaintInfo.iDir : axisPaintInfo.xyAxis + size - axisPaintInfo.iDir,
                    position, (sectionAttributes.tickMark != TickMark.Outside ? axisPaintInfo.xyAxis - size - axisPaintInfo.iDir : axisPaintInfo.xyAxis));

            // Back wall
            if (sectionAttributes.showGrid)
                painter.DrawVerticalWallLines(sectionAttributes.penGrid, position, true);
        }

        /// <summary>
        /// Draws the 3D wall grid line at height fixedValue. A nonzero nWall replaces the width
        /// passed in.
        /// </summary>
        static void DrawWallGrid(MarkPainter painter, Pen penGrid, int fixedValue, bool showGrid, ref AxisPaintInfo axisPaintInfo, int width)
        {
            if (showGrid)
                painter.DrawHorizontalWallLines(penGrid, fixedValue, axisPaintInfo.back);

            ScaleInfoBase scaleInfo = painter.m_scaleInfo;

            if (axisPaintInfo.nWall != 0)
                width = axisPaintInfo.nWall;

            // When the axis sits on the back wall with a wall thickness, the line runs along
            // depth, one pixel left of the axis, from m_zWall to m_zWall + m_zSig * width. No line
            // along x is drawn in that case.
            if (axisPaintInfo.zAxis == scaleInfo.m_zWall && axisPaintInfo.nWall != 0)
            {
                painter.m_engine3D.DrawLine(painter.m_gx, penGrid, axisPaintInfo.xyAxis - 1, fixedValue, scaleInfo.m_zWall,
                    axisPaintInfo.xyAxis - 1, fixedValue, scaleInfo.m_zWall + scaleInfo.m_zSig * width);
                return;
            }

            // Otherwise the line runs along x at the axis depth. With width=5 and m_x3DSig=-1 it
            // spans xyAxis down to xyAxis-4.
            painter.m_engine3D.DrawLine(painter.m_gx, penGrid, axisPaintInfo.xyAxis, fixedValue, axisPaintInfo.zAxis,
                axisPaintInfo.xyAxis + scaleInfo.m_x3DSig * (width - 1), fixedValue, axisPaintInfo.zAxis);
        }

        /// <summary>
        /// Vertical counterpart of DrawWallGrid. Without a floor it draws at most one full-height
        /// line on the back wall, spanning m_rcChart.bottom to top-1, and nothing else.
        /// </summary>
        static void DrawWallEdge(MarkPainter painter, Pen penGrid, int fixedValue, bool showGrid, ref AxisPaintInfo axisPaintInfo, int width)
        {
            ScaleInfoBase scaleInfo = painter.m_scaleInfo;

            if (axisPaintInfo.nWall != 0)
                width = axisPaintInfo.nWall;

            if (!scaleInfo.HasFloor)
            {
                if (showGrid)
                    painter.m_engine3D.DrawLine(painter.m_gx, penGrid, fixedValue, scaleInfo.m_rcChart.bottom, scaleInfo.m_zWall,
                        fixedValue, scaleInfo.m_rcChart.top - 1, scaleInfo.m_zWall);
                return;
            }

            if (showGrid)
                painter.DrawVerticalWallLines(penGrid, fixedValue, axisPaintInfo.back);

            // On the back wall with a thickness, the edge runs along depth one pixel below xyAxis.
            // Otherwise it runs along y for width pixels, and unlike DrawWallGrid no sign factor
            // is applied.
            if (axisPaintInfo.zAxis == scaleInfo.m_zWall && axisPaintInfo.nWall != 0)
            {
                painter.m_engine3D.DrawLine(painter.m_gx, penGrid, fixedValue, axisPaintInfo.xyAxis + 1, scaleInfo.m_zWall,
                    fixedValue, axisPaintInfo.xyAxis + 1, scaleInfo.m_zWall + scaleInfo.m_zSig * width);
                return;
            }

            painter.m_engine3D.DrawLine(painter.m_gx, penGrid, fixedValue, axisPaintInfo.xyAxis, axisPaintInfo.zAxis, fixedValue, axisPaintInfo.xyAxis + width - 1, axisPaintInfo.zAxis);
        }

        /// <summary>
        /// Custom grid lines are drawn only when requested and outside a detection pass. The Before
        /// bit tells the collection which pass is being painted, and CustomGrid plus After are
        /// reported back in axisPaintRet.
        /// </summary>
        void PaintCustomGridLayer(MarkPainter painter, AxisPaint axisPaint, ref AxisPaintInfo axisPaintInfo)
        {
            if ((axisPaint & AxisPaint.CustomGrid) != 0 && !painter.m_bDetecting)
                if (customGridLines != null)
                {
                    customGridLines.ApplyAmbientToItems(painter, this, (axisPaint & AxisPaint.Before) != 0);
                    axisPaintInfo.axisPaintRet |= AxisPaint.CustomGrid | AxisPaint.After;
                }
        }

        /// <summary>
        /// In a normal pass the title is drawn. In a detection pass its rectangle is filled black
        /// so DetectCheck can test whether the probed point falls on it.
        /// </summary>
        void PaintTitleArea(MarkPainter painter, Rectangle rectTitle, ref AxisPaintInfo axisPaintInfo, HighlightState highlightState)
        {
            if (axisTitle == null)
                return;

            Rectangle titleRect = ArrangeTitle(painter, rectTitle, ref axisPaintInfo);
            if (!painter.m_bDetecting)
            {
                axisTitle.DrawWithHighlight(painter, null, ref titleRect, false, highlightState);
                return;
            }

            painter.m_gx.FillRectangle(Brushes.Black, titleRect);
            if (!painter.DetectCheck())
                return;

            // HitTest reads After without Detected as a title hit. Clearing Detected under
            // DetectArea makes the title, not the axis value, the reported hit.
            axisPaintInfo.axisPaintRet |= AxisPaint.After;
            if ((styles & AxisStyles.DetectArea) != 0)
                axisPaintInfo.axisPaintRet &= ~AxisPaint.Detected;
        }

        /// <summary>
        /// Narrows the title band to sizeTitle pixels on the side of the axis. The secondary axis
        /// is first shifted right and up by m_zDesp.
        /// </summary>
        static Rectangle ArrangeTitle(MarkPainter painter, Rectangle titleRect, ref AxisPaintInfo axisPaintInfo)
        {
            ScaleInfoBase scaleInfo = painter.m_scaleInfo;

            if (axisPaintInfo.bAxis2)
                titleRect.Offset(scaleInfo.m_zDesp, -scaleInfo.m_zDesp);

            if (axisPaintInfo.bHorz)
            {
                if (axisPaintInfo.bAxis2)
                    titleRect.Y += axisPaintInfo.nSeparation;
                else
                    titleRect.Y = titleRect.Bottom - axisPaintInfo.sizeTitle - axisPaintInfo.nSeparation + 1;
                titleRect.Height = axisPaintInfo.sizeTitle;
                return titleRect;
            }

            if (painter.IsFlag(AttributesFlags.Show3D))
            {
                // nWidth keeps the band's original width, because Width is overwritten before the
                // projected X is computed.
                int nWidth;
                nWidth = titleRect.Width;
                titleRect.Width = axisPaintInfo.sizeTitle;
                if (axisPaintInfo.bAxis2)
                {
                    titleRect.X = axisPaintInfo.xyAxis;
                    // The title's top and bottom are projected at the axis depth so the title
                    // follows the axis in 3D; height is the projected span. The X set here is
                    // still adjusted below by the separation rule.
                    Point3D top3D = new Point3D(titleRect.X, titleRect.Y, axisPaintInfo.zAxis);
                    Point3D bottom3D = new Point3D(titleRect.X, titleRect.Bottom, axisPaintInfo.zAxis);
                    Point top = painter.m_engine3D.Project(ref top3D);
                    Point bottom = painter.m_engine3D.Project(ref bottom3D);
                    titleRect.X = top.X + nWidth - titleRect.Width;
                    titleRect.Y = top.Y;
                    titleRect.Height = bottom.Y - top.Y;
                }
                else
                {
                    titleRect.X = axisPaintInfo.xyAxis - nWidth;
                    Point3D top3D = new Point3D(titleRect.X + nWidth, titleRect.Y, axisPaintInfo.zAxis);
                    Point3D bottom3D = new Point3D(titleRect.X + nWidth, titleRect.Bottom, axisPaintInfo.zAxis);
                    Point top = painter.m_engine3D.Project(ref top3D);
                    Point bottom = painter.m_engine3D.Project(ref bottom3D);
                    titleRect.X = top.X - nWidth;
                    titleRect.Y = top.Y;
                    titleRect.Height = bottom.Y - top.Y;
                }
            }

            if (axisPaintInfo.bAxis2)
                titleRect.X = titleRect.Right - axisPaintInfo.sizeTitle - axisPaintInfo.nSeparation + 1;
            else
                titleRect.X += axisPaintInfo.nSeparation;
            titleRect.Width = axisPaintInfo.sizeTitle;
            return titleRect;
        }

        void ApplyTitleDock(ScaleInfoBase scaleInfo)
        {
            if (axisTitle == null)
                return;

            // SetDock is cleared before the dock is assigned. Horizontal axes dock Bottom, or Top
            // on the far side; vertical axes dock Left on either side.
            axisTitle.Flags &= ~TitleFlags.SetDock;

            if (!IsOnFarSide(scaleInfo))
                axisTitle.Dock = IsHorizontal(scaleInfo) ? DockArea.Bottom : DockArea.Left;
            else
                axisTitle.Dock = IsHorizontal(scaleInfo) ? DockArea.Top : DockArea.Left;
            axisTitle.Flags |= TitleFlags.ScaleAxisStyle;
        }

        internal void PaintSections(MarkPainter painter)
        {
            // Sections are not painted during detection passes.
            if (sections == null || painter.m_bDetecting)
                return;

            foreach (AxisSection axisSection in sections)
            {
                HighlightState leftHighlightState, rightHighlightState;
                // Only the left highlight state is passed to PaintSection.
                axisSection.GetPaintInfo(painter, out leftHighlightState, out rightHighlightState);
                axisSection.PaintSection(painter, this, leftHighlightState);
            }
        }

        /// <summary>
        /// Calls to this method are compiled only when the SERVER symbol is defined. Drawing
        /// happens while gx.CurrentObject is this axis, and the property is reset to null
        /// afterward.
        /// </summary>
        [System.Diagnostics.Conditional("SERVER")]
        void PaintHitArea(MarkPainter painter, Rectangle[] areas, ref AxisPaintInfo axisPaintInfo)
        {
            IGraphicsEx gx = painter.m_gx;

            // Without sections, the whole axis bounds are filled transparently, as a polygon at
            // the axis depth in 3D.
            if (sections == null || sections.Count == 0)
            {
                gx.CurrentObject = this;

                if (painter.IsFlag(AttributesFlags.Show3D))
                {
                    Point3D[] points = new Point3D[]{
                        new Point3D(bounds.X, bounds.Y, axisPaintInfo.zAxis),
                        new Point3D(bounds.Right, bounds.Y, axisPaintInfo.zAxis),
                        new Point3D(bounds.Right, bounds.Bottom, axisPaintInfo.zAxis),
                        new Point3D(bounds.X, bounds.Bottom, axisPaintInfo.zAxis)
                    };

                    painter.m_engine3D.Polygon3D(painter.m_gx, points, 4, Brushes.Transparent, null);
                }
                else
                    gx.FillRectangle(Brushes.Transparent, bounds);

                gx.CurrentObject = null;
            }

            // When the scroll bar is visible, PaintAxis is run on the sixth entry of areas.
            if (axisPaintInfo.scrollBarVisible)
            {
                gx.CurrentObject = this;
                PaintAxis(painter, areas[5], ref axisPaintInfo);
                gx.CurrentObject = null;
            }
        }

        /// <summary>
        /// Resets isHitDetected on every call. With detect set, only the custom grid lines are
        /// searched and null is returned if there are none.
        /// </summary>
        internal IUIObject HitTest(MarkPainter painter, int x, int y, Rectangle[] areas, ref RepaintFlags repaintFlags, bool detect)
        {
            isHitDetected = false;

            if (detect)
            {
                if (customGridLines == null)
                    return null;
                return customGridLines.FindCheckedItem(painter, this, false);
            }

            AxisSection axisSection;
            AxisPaint axisPaintRet = PaintAxis(painter, areas, ref repaintFlags, AxisPaint.Axis | AxisPaint.Grid |
                AxisPaint.Labels | AxisPaint.Title | AxisPaint.CustomGrid | AxisPaint.Before, out axisSection);

            // Without Detected, After means the title was hit, Before alone means the axis area,
            // and neither means no hit.
            if ((axisPaintRet & AxisPaint.Detected) == 0)
            {
                if ((axisPaintRet & AxisPaint.After) != 0)
                    return axisTitle;

                if ((axisPaintRet & AxisPaint.Before) == 0)
                    return null;

                isHitDetected = true;
                return this;
            }

            int pixel = IsHorizontal(painter.m_scaleInfo) ? x : y;
            double axisValue = PixelToValue(pixel);

            // Subtracting 0.5 shifts the value back by half a unit when the scroll is embedded.
            if (ShouldEmbedScroll(painter.m_scaleInfo.m_bUseXData))
                axisValue -= 0.5;

            // Snaps to the minor step, or the major step when no minor step is set. The cast
            // truncates toward zero. With dataMinimum=0, interval=10 and axisValue=37.2, the snap
            // gives 30. It is kept only if 30 maps to the same pixel; otherwise 37.2 stays.
            double interval = minorStep != 0 ? minorStep : majorStep;
            double snappedValue = (int)((axisValue - dataMinimum) / interval);
            snappedValue *= interval;
            snappedValue += dataMinimum;

            if (ValueToPixel(snappedValue) == pixel)
                axisValue = snappedValue;

            // Stored for LastHitValue. A section found during the paint pass is returned in
            // preference to the axis.
            hitPosition = axisValue;

            if (axisSection == null)
                return this;
            return axisSection;
        }

        internal double ValidatedMin { get { return dataMinimum; } }
        internal double ValidatedMax { get { return dataMaximum; } }

        internal double LastHitValue { get { return hitPosition; } }

        /// <summary>
        /// Exchanges collections with the caller. The refs receive this axis's Labels and
        /// KeyLabels, and the axis fields take over what the refs held.
        /// </summary>
        internal void SwapLabelCollections(ref ILabelCollection labels, ref ILabelCollection keyLabels)
        {
            ILabelCollection previousLabels = labels;
            ILabelCollection previousKeyLabels = keyLabels;
            labels = Labels;
            keyLabels = KeyLabels;
            labelCollection = previousLabels;
            keyLabelCollection = previousKeyLabels;
        }

        internal void DisposeSections()
        {
            // The field is set to null after disposal, so a second call does nothing.
            if (sections != null)
            {
                ((IDisposable)sections).Dispose();
                sections = null;
            }
        }

        internal bool YAxis { get { return isYAxis; } }

        /// <summary>
        /// Forget all custom labels.
        /// </summary>
        internal void ClearLabelCollections()
        {
            RepaintFlags repaintFlags;

            // Each collection is emptied before its reference is dropped.
            if (labelCollection != null)
            {
                labelCollection.Clear();
                labelCollection = null;
            }

            if (keyLabelCollection != null)
            {
                keyLabelCollection.Clear();
                keyLabelCollection = null;
            }

            repaintFlags = RepaintFlags.AXIS;

            // The primary X axis also requests a scroll bar and chart repaint.
            if (IsPrimaryXAxis())
                repaintFlags |= RepaintFlags.AXIS_SCROLLBAR_CHART;

            Repaint(repaintFlags);
        }

        /// <summary>
        /// double.MaxValue and double.MinValue act as "not set" markers rather than real limits.
        /// </summary>
        static bool IsValidValue(double value)
        {
            return value != double.MaxValue && value != double.MinValue;
        }

        [SfxDescription("Axis.Min")]
        [RefreshProperties(RefreshProperties.All)]
        [TypeConverter(typeof(MinMaxConverter))]
        [NotifyParentProperty(true)]
        public double Min
        {
            get { return minValue; }
            // A real value fixes the minimum and turns AutoScale off. Either marker stores
            // double.MaxValue and turns AutoScale on, so setting double.MinValue also reads back
            // as MaxValue.
            set
            {
                if (IsValidValue(value))
                {
                    minValue = value;
                    styles &= ~AxisStyles.AutoScale;
                }
                else
                {
                    minValue = double.MaxValue;
                    styles |= AxisStyles.AutoScale;
                }

                // A design-time refresh is requested only when Ambient is in design mode. Labels
                // are invalidated on every set.
                if (Ambient != null && Ambient.DesignMode)
                    Repaint(RepaintFlags.DESIGN_REFRESH);

                InvalidateLabels();
            }
        }
    }
}
