/*
 * Draws parts of a chart axis while it is painted: a highlighted tick with a boxed value readout,
 * single labels with overlap suppression and optional two-row staggering, and the axis line, plus
 * the layout helpers they rely on. ReserveAxisArea takes the axis band out of a shared rectangle
 * array, so later layout sees the reduced space. ResolveLabelAngle sets the alignment fields and
 * the two-level flag in the shared AxisPaintInfo, and PaintLabel reads them. LayoutBounds dims the
 * colors it is given, based on highlight state. Most methods take AxisPaintInfo by reference, so
 * the fields they set reach the caller and later steps.
 */
namespace ChartFX.WinForms
{
    #region Imports

    using System;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

    #endregion Imports

    public abstract partial class Axis : AxisSectionBase, IPersistable, ILegendItemCollection, IScrollBarContainer, IUIObjPaint, IUIObjectTrack, IHighlightObject, IRequiresAmbient, IRequiresIndex, IDisposable
    {
        /// <summary>
        /// Draws the tick and a value box for the axis value under highlight, but only when
        /// highlighting is on and the resolver reports this axis as highlighted and its value as
        /// highlightable.
        /// </summary>
        void PaintGridTick(MarkPainter painter, ref AxisPaintInfo info, ref SectionAttributes attributes, int x, int y)
        {
            if ((painter.m_modeHighlight & HighlightModes.On) == 0)
                return;

            IGraphicsEx gx = painter.m_gx;
            AxisValue axisValue = new AxisValue(this);
            IHighlightResolver resolver = painter.m_highlightManager.Resolver;
            bool canHighlight = false;

            // The value's highlightability is queried only when the axis itself is Highlighted; in
            // any other state canHighlight stays false and nothing is drawn.
            if (resolver.GetState(HighlightType.Axis, axisValue) == HighlightState.Highlighted)
                canHighlight = resolver.CanHighlight(HighlightType.AxisValue, axisValue) != Highlightable.No;

            if (!canHighlight)
                return;

            // Loads the line attributes of the major grid's tick mark into attributes before the
            // tick is drawn with them.
            attributes.ReadLineInfo(painter, this.Grids.Major, this.Grids.Major.TickMark, true, HighlightState.Always);
            double value = axisValue.Value;
            int pixel = ValueToPixel(value + info.gridOffset);
            // Smoothing is turned off only for dashed lines and restored once the tick is drawn.
            SmoothFlags oldSmooth = gx.Smooth;

            if (attributes.dashLine)
                gx.Smooth = SmoothFlags.None;

            // On a horizontal axis the tick is drawn at the value's x through
            // DrawOppositeTickMarks; on a vertical axis it is drawn at its y through
            // DrawTickMarks.
            if (info.bHorz)
            {
                x = pixel;
                DrawOppositeTickMarks(painter, ref info, x, ref attributes, info.nTick);
            }
            else
            {
                y = pixel;
                DrawTickMarks(painter, ref info, y, ref attributes, info.nTick);
            }

            if (attributes.dashLine)
                gx.Smooth = oldSmooth;

            // In the back pass only the tick is drawn, and Grid | After is added to axisPaintRet;
            // the value box is left for the following pass.
            if (info.back)
            {
                info.axisPaintRet = info.axisPaintRet | (AxisPaint.Grid | AxisPaint.After);
                return;
            }

            double labelValue = value + info.labelOffset + info.dataOffset;
            string text = cachedScaleData.FormatValue(labelValue, GetActiveFormat());
            Size size = info.gx.MeasureString(text, Font).ToSize();

            // Offsets the box from the tick by 6 px. For example, on a horizontal primary axis
            // with text 40x12 at x=100, y=200, the box corner is x=106, y=182, which puts it above
            // and to the right.
            if (info.bHorz)
            {
                if (info.bAxis2)
                {
                    x -= size.Width + 6;
                    y += 6;
                }
                else
                {
                    x += 6;
                    y -= size.Height + 6;
                }
            }
            else
            {
                if (info.bAxis2)
                    x -= size.Width + 6;
                else
                    x += 6;
                y += 4;
            }

            Rectangle tipRect = new Rectangle(new Point(x, y), size);
            // The rectangle is grown by 2x1 px for the fill and border, then shrunk back so the
            // text starts at the unpadded corner.
            tipRect.Inflate(2, 1);
            info.gx.FillRectangle(SystemBrushes.Info, tipRect);
            info.gx.DrawRectangle(Pens.Black, tipRect);
            tipRect.Inflate(-2, -1);
            info.gx.DrawString(text, Font, Brushes.Black, tipRect.X, tipRect.Y, StringFormat.GenericDefault);
        }

        /// <summary>
        /// Draws one axis label. It positions the label, projects it in 3D, staggers it for
        /// two-level layout, picks its text from the label list or by formatting the value, drops
        /// it on overlap, and lets an event replace the text.
        /// </summary>
        void PaintLabel(MarkPainter painter, ref AxisPaintInfo info, int x, int y, ref SectionAttributes attributes, double value, int index, int position, ref int lastPosition, ref int lastSecondLevelPosition, bool checkOverlap, double offset, double scaleValue, bool checkWhenUnclipped)
        {
            // The grid pixel passed in is reused unless the label offset differs, in which case
            // the coordinate along the axis is recomputed.
            if (offset != info.gridOffset)
            {
                int pixel = ValueToPixel(value + offset);
                if (info.bHorz)
                    x = pixel;
                else
                    y = pixel;
            }

            x -= info.xGap;
            y += info.yGap;

            Point point;
            if (info.is3D)
            {
                Point3D point3D = default(Point3D);
                point3D.x = x;
                point3D.y = y;
                point3D.z = info.zAxis;
                ScaleInfoBase scaleInfo = painter.m_scaleInfo;
                // Labels at the wall depth are pushed off the wall by nWall in the zSig direction.
                if (info.zAxis == scaleInfo.m_zWall)
                    point3D.z = point3D.z + scaleInfo.m_zSig * info.nWall;
                point = painter.m_engine3D.Project(ref point3D);
            }
            else
            {
                point = new Point(x, y);
            }

            // With two levels, labels alternate rows by index parity relative to labelOffset. With
            // labelOffset 0, even indexes go to the second row, shifted one label height
            // (horizontal) or width (vertical) in the iDir direction.
            bool secondLevel = info.useTwoLevels && (index & 1) == (info.labelOffset & 1);
            if (secondLevel)
            {
                if (info.bHorz)
                    point.Y += info.iDir * info.szLabel.Height;
                else
                    point.X -= info.iDir * info.szLabel.Width;
            }

            if (info.rightAligned && info.alignment == StringAlignment.Far)
                point.X += info.szLabel.Width;

            string text = string.Empty;
            // Maps the value to a label slot. The +0.1 absorbs floating error: with paintMin 0,
            // dataOffset 0 and labelMultiplier 1, a value of 2.9999999 gives floor(3.0999999) = 3,
            // not 2.
            int labelIndex = (int)AngleMath.Floor((value - info.paintMin + info.dataOffset) / labelMultiplier + 0.1);
            bool measure;

            if (info.hasLabels)
            {
                // A slot equal to lastLabelIndex keeps the text empty, so a repeated label is not
                // drawn twice; list labels are never measured for overlap.
                if (labelIndex != info.lastLabelIndex)
                    text = info.pLabel[labelIndex];
                measure = false;
            }
            else
            {
                text = cachedScaleData.FormatValue(scaleValue, valueFormat);
                // Formatted values are measured when checkOverlap is set, or when the axis is
                // unclipped and checkWhenUnclipped is set.
                measure = (!info.clipped && checkWhenUnclipped) || checkOverlap;
            }

            if (measure)
            {
                // Each row keeps its own last drawn position, so staggered rows do not suppress
                // each other.
                int previous = secondLevel ? lastSecondLevelPosition : lastPosition;
                int space = Math.Abs(position - previous);
                Size size = info.gx.MeasureString(text, attributes.font).ToSize();

                if (this.rotationAngle != 0)
                    RotateSize(info.bHorz, ref size, (int)this.rotationAngle);

                // Overlap is checked along the axis. For example, a space of 30 px with a width of
                // 42 px clears the text and leaves the last position unchanged, so the next label
                // is measured against the last one drawn.
                bool overlaps = info.bHorz ? size.Width > space : size.Height > space;
                if (overlaps)
                    text = string.Empty;
                else if (secondLevel)
                    lastSecondLevelPosition = position;
                else
                    lastPosition = position;
            }

            Rectangle labelRect = new Rectangle(info.rcLabel.Left + point.X, info.rcLabel.Top + point.Y, info.rcLabel.Width, info.rcLabel.Height);

            // When detecting, the label rectangle is filled solid instead of being drawn as text.
            if (painter.m_bDetecting)
            {
                info.gx.FillRectangle(Brushes.Black, labelRect);
                return;
            }

            text = painter.GetAxisLabelFromEvent(this, text);

            if (info.clipped)
            {
                // When wrapping is allowed, the clipped rectangle's height is set to adjustedSize.
                if ((attributes.textDrawer.FormatFlags & StringFormatFlags.NoWrap) == 0)
                    labelRect.Height = info.adjustedSize;
                attributes.textDrawer.DrawString(info.gx, attributes.font, text, ref labelRect);
            }
            else
            {
                attributes.textDrawer.DrawString(info.gx, attributes.font, text, point);
            }
        }

        /// <summary>
        /// Cuts a band of adjustedSize, capped at the area's size, from rects[nRectangleIndex]. The
        /// band goes into bounds, and the shrunk area is written back to the array.
        /// </summary>
        void ReserveAxisArea(Rectangle[] rects, ref AxisPaintInfo info)
        {
            Rectangle area = rects[info.nRectangleIndex];

            if (info.bHorz)
            {
                int height = Math.Min(info.adjustedSize, area.Height);
                // On a horizontal axis the secondary band sits at the bottom and the primary at
                // the top. For example, area (0,0,500,300) with size 40 gives a primary band of
                // (0,0,500,40) and leaves (0,40,500,260).
                if (info.bAxis2)
                {
                    this.bounds = new Rectangle(area.Left, area.Bottom - height, area.Width, height);
                }
                else
                {
                    this.bounds = new Rectangle(area.Left, area.Top, area.Width, height);
                    area.Y += height;
                }
                area.Height -= height;
                // The margins trim bounds along the axis only; the reserved area itself is not
                // trimmed.
                this.bounds.X += this.bottomMargin;
                this.bounds.Width -= this.bottomMargin + this.endInset;
            }
            else
            {
                int width = Math.Min(info.adjustedSize, area.Width);
                // On a vertical axis the secondary band takes the left side and the area's X moves
                // right; the primary band takes the right side.
                if (info.bAxis2)
                {
                    this.bounds = new Rectangle(area.Left, area.Top, width, area.Height);
                    area.X += width;
                }
                else
                {
                    this.bounds = new Rectangle(area.Right - width, area.Top, width, area.Height);
                }
                area.Width -= width;
                this.bounds.Y += this.endInset;
                this.bounds.Height -= this.bottomMargin + this.endInset;
            }

            rects[info.nRectangleIndex] = area;
        }

        /// <summary>
        /// Returns Never when highlighting is off, Normal when the axis cannot be highlighted, and
        /// otherwise the resolver's state. Both colors are dimmed only for Dimmed.
        /// </summary>
        HighlightState LayoutBounds(MarkPainter painter, ref Color color, ref Color textColor)
        {
            HighlightState state = HighlightState.Never;

            if (painter.m_modeHighlight == HighlightModes.None)
                return state;

            bool dimmed = false;
            AxisValue axisValue = new AxisValue(this);
            IHighlightResolver resolver = painter.m_highlightManager.Resolver;

            if (resolver.CanHighlight(HighlightType.Axis, axisValue) == Highlightable.No)
            {
                state = HighlightState.Normal;
            }
            else
            {
                axisValue.Axis = this;
                state = resolver.GetState(HighlightType.Axis, axisValue);
                if (state == HighlightState.Dimmed)
                    dimmed = true;
            }

            if (dimmed)
            {
                textColor = painter.DimmedColor(textColor);
                color = painter.DimmedColor(color);
            }

            return state;
        }

        /// <summary>
        /// Returns the label angle in tenths of a degree, sets alignment and lineAlignment in info,
        /// and reports SingleLine for non-centered horizontal labels.
        /// </summary>
        int ResolveLabelAngle(MarkPainter painter, Rectangle[] rects, ref AxisPaintInfo info, out DrawTextStyles textStyles)
        {
            int angle = this.rotationAngle * 10;
            bool centered = info.bHorz;

            // In a rotated view with RotateText, the projected slope of rects[5]'s horizontal
            // midline is added. For example, a center at (0,0) and an edge at (10,-10) give
            // atan2(10,10) = 45 degrees, which adds 450.
            if (painter.m_rotatedView && info.bHorz && (styles & AxisStyles.RotateText) != 0)
            {
                Point3D center = default(Point3D);
                Point3D edge = default(Point3D);
                int centerX = (rects[5].Right + rects[5].Left) / 2;
                int centerY = (rects[5].Bottom + rects[5].Top) / 2;
                center.x = centerX;
                center.y = centerY;
                center.z = 0;
                painter.m_engine3D.Transform(ref center);
                edge.x = rects[5].Right;
                edge.y = centerY;
                edge.z = 0;
                painter.m_engine3D.Transform(ref edge);

                // When AngleY is strictly between 90 and 270, the slope is measured from the
                // opposite direction.
                if (painter.m_engine3D.AngleY >= 270 || painter.m_engine3D.AngleY <= 90)
                    angle += (int)(AngleMath.ToDegrees(Math.Atan2((double)center.y - (double)edge.y, (double)edge.x - (double)center.x)) * 10d);
                else
                    angle += (int)(AngleMath.ToDegrees(Math.Atan2((double)edge.y - (double)center.y, (double)center.x - (double)edge.x)) * 10d);
            }
            else if (painter.m_rotatedView)
            {
                // A rotated view without RotateText disables centering and keeps two-level labels
                // only on vertical axes.
                centered = false;
                info.useTwoLevels = info.useTwoLevels && !info.bHorz;
            }

            StringAlignment nearAlignment = StringAlignment.Near;
            StringAlignment farAlignment = StringAlignment.Far;
            StringAlignment nearLineAlignment = StringAlignment.Near;
            StringAlignment farLineAlignment = StringAlignment.Far;
            StringAlignment verticalLineAlignment = StringAlignment.Center;

            // An explicit rotation centers the line alignment. At 90 or 270 on a vertical axis the
            // text is centered and its line side depends on the axis side; above 180 on a
            // horizontal axis, near and far are swapped.
            if (this.rotationAngle != 0 && !painter.m_bDetecting)
            {
                bool upper = this.rotationAngle <= 180;
                bool vertical = this.rotationAngle == 90 || this.rotationAngle == 270;
                centered = false;
                nearLineAlignment = StringAlignment.Center;
                farLineAlignment = StringAlignment.Center;

                if (vertical && !info.bHorz)
                {
                    nearAlignment = StringAlignment.Center;
                    farAlignment = StringAlignment.Center;
                    verticalLineAlignment = (info.bAxis2 == upper) ? StringAlignment.Near : StringAlignment.Far;
                }
                else if (!upper && info.bHorz)
                {
                    farAlignment = StringAlignment.Near;
                    nearAlignment = StringAlignment.Far;
                }
            }

            textStyles = DrawTextStyles.None;

            if (info.bHorz)
            {
                info.lineAlignment = info.bAxis2 ? farLineAlignment : nearLineAlignment;

                if (centered)
                {
                    info.alignment = StringAlignment.Center;
                    return angle;
                }

                // The side for non-centered horizontal labels depends on whether zSig equals
                // x3DSig, and the result is inverted when there is no floor.
                bool flipped = painter.m_scaleInfo.m_zSig == painter.m_scaleInfo.m_x3DSig;
                if (!painter.m_scaleInfo.HasFloor)
                    flipped = !flipped;

                info.alignment = (info.bAxis2 == flipped) ? farAlignment : nearAlignment;
                textStyles = textStyles | DrawTextStyles.SingleLine;
            }
            else
            {
                info.lineAlignment = verticalLineAlignment;

                // An unrotated vertical axis uses the LeftAligned style; a rotated one aligns by
                // which side the axis is on.
                if (this.rotationAngle == 0)
                    info.alignment = (styles & AxisStyles.LeftAligned) != 0 ? nearAlignment : farAlignment;
                else
                    info.alignment = info.bAxis2 ? nearAlignment : farAlignment;
            }

            return angle;
        }

        /// <summary>
        /// Draws the axis line one iDir step off xyAxis, across the area inset by bottomMargin and
        /// endInset; the pen is disposed by the using block.
        /// </summary>
        void DrawAxisLine(MarkPainter painter, Rectangle[] rects, ref AxisPaintInfo info)
        {
            using (Pen pen = painter.CreatePen(axisLine, ElementColor.Line))
            {
                Rectangle area = rects[info.nRectangleIndex];

                if (info.bHorz)
                    painter.m_engine3D.DrawLine(painter.m_gx, pen, area.Left + this.bottomMargin, info.xyAxis - info.iDir, info.zAxis, area.Right - this.endInset - 1, info.xyAxis - info.iDir, info.zAxis);
                else
                    painter.m_engine3D.DrawLine(painter.m_gx, pen, info.xyAxis + info.iDir, area.Top + this.endInset + 1, info.zAxis, info.xyAxis + info.iDir, area.Bottom - this.bottomMargin, info.zAxis);
            }
        }
    }
}
