/*
 * Paints one axis section's tick marks, grid lines, interlaced bands and labels by walking the
 * scale values from min to max in steps. The first block sets gap sizes and edge-clipping flags
 * from the axis orientation, 3D walls and repaint flags. The outer loop then runs a minor pass,
 * only when minorStep is nonzero and differs from majorStep, followed by a major pass. Each pass
 * steps value through the range, extends to the exact ends when required, and when zero is broken
 * also walks downward from zero. The last tick pixel position is written back into paintInfo for
 * the caller.
 */
using System;
using System.Drawing;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;
using ChartFX.WinForms.Adornments;

namespace ChartFX.WinForms {
    public abstract partial class Axis {

        /// <summary>
        /// Horizontal axes keep yAct fixed at the axis line and move xAct per tick; vertical axes
        /// do the reverse. paintInfo is both input and output, and attributes is refilled for each
        /// grid pass.
        /// </summary>
        private void PaintAxisSection(PaintMarkBase paintMark, Rectangle[] rects, RepaintFlags repaintFlags, AxisPaint axisPaint, ref SectionAttributes attributes, ref AxisPaintInfo paintInfo, double min, double max) {
            MarkPainter painter = paintMark as MarkPainter;
            IGraphicsEx graphics = painter.m_gx;
            ScaleInfoBase scaleInfo = painter.m_scaleInfo;
            bool show3D = painter.IsFlag(AttributesFlags.Show3D);
            SmoothFlags smooth = graphics.Smooth;
            // Ticks at the start edge are normally skipped within one pixel of the plot rectangle;
            // this flag turns that skipping off for the default axes style and for 3D math axes.
            bool noClipStart = painter.m_axesStyle == default(AxesStyle) || (show3D && painter.m_axesStyle == AxesStyle.Math);
            int xAct = 0, yAct = 0;

            if (paintInfo.bHorz) {
                if (paintInfo.bAxis2) {
                    if ((repaintFlags & RepaintFlags.TopAxisOnly) != 0)
                        noClipStart = true;
                }
                else {
                    if ((repaintFlags & RepaintFlags.BottomAxisOnly) != 0)
                        noClipStart = true;
                }

                yAct = paintInfo.xyAxis;
                paintInfo.yGap = paintInfo.nGap;

                // A 3D axis that is first in its group and not at the Z wall offsets by the wall
                // thickness instead of the tick length.
                if (show3D && paintInfo.zAxis != scaleInfo.m_zWall && paintInfo.bFirstInGroup && paintInfo.nWall != 0)
                    paintInfo.yGap += paintInfo.nWall;
                else
                    paintInfo.yGap += paintInfo.nTick;
            }
            else {
                if (paintInfo.bAxis2) {
                    if ((repaintFlags & RepaintFlags.RightAxisOnly) != 0)
                        noClipStart = true;
                }
                else {
                    if ((repaintFlags & RepaintFlags.LeftAxisOnly) != 0)
                        noClipStart = true;
                }

                xAct = paintInfo.xyAxis;
                paintInfo.xGap = paintInfo.nGap;

                // Unlike the horizontal case, the wall offset is subtracted and scaled by
                // m_x3DSig, so its direction follows the sign of that value.
                if (show3D && paintInfo.zAxis != scaleInfo.m_zWall && paintInfo.bFirstInGroup && paintInfo.nWall != 0)
                    paintInfo.xGap -= scaleInfo.m_x3DSig * paintInfo.nWall;
                else
                    paintInfo.xGap += paintInfo.nTick;
            }

            // The end edge is never clipped when the start edge is not, and never for math-style
            // axes.
            bool noClipEnd = noClipStart || painter.m_axesStyle == AxesStyle.Math;

            // NoBorder restores clipping at both edges; grids are also turned off further down for
            // this mode.
            if ((axisPaint & AxisPaint.NoBorder) != 0) {
                noClipStart = false;
                noClipEnd = false;
            }

            bool embedScroll = ShouldEmbedScroll(scaleInfo.m_bUseXData);
            double halfOffset = 0d;
            // With embedded scrolling, ticks sit half a unit inside the data: for min 0 and max
            // 10, max becomes 9.5 and the start value 0.5.
            if (embedScroll) {
                halfOffset = 0.5;
                max -= halfOffset;
            }

            // Sets up the Grids (Minor and Major)
            bool major = minorStep == majorStep || minorStep == 0d;
            bool again = true;

            while (again) {
                bool showLabels;
                int fixedCount;
                double step;
                GridLine grid;

                // Only the major pass clears again, so the loop always ends after the major pass.
                if (major) {
                    showLabels = (styles & AxisStyles.HideText) == 0 && (axisPaint & AxisPaint.Labels) != 0;
                    fixedCount = this.firstLabel;
                    step = majorStep;
                    grid = Grids.Major;
                    again = false;
                }
                else {
                    showLabels = false;
                    fixedCount = 0;
                    step = minorStep;
                    grid = Grids.Minor;
                }

                attributes.ReadGridInfo(painter, grid, paintInfo.highlightGridState);
                attributes.major = major;

                if (painter.m_bDetecting)
                    attributes.showGrid = false;

                // Grids are drawn in the back pass only when GridFront is off, and in the front
                // pass only when it is on.
                if (paintInfo.back) {
                    if ((styles & AxisStyles.GridFront) != 0)
                        attributes.showGrid = false;
                }
                else {
                    if ((styles & AxisStyles.GridFront) == 0)
                        attributes.showGrid = false;
                }

                paintInfo.lastLabelIndex = -1;
                paintInfo.labelOffset = 0;

                if ((axisPaint & AxisPaint.NoBorder) != 0)
                    attributes.showGrid = false;

                int realTimeOffset = 0;
                double centerOffset = 0d;
                if (embedScroll) {
                    centerOffset = halfOffset;
                    realTimeOffset = scaleInfo.m_data.RealTimeDataOffset;
                    paintInfo.labelOffset = scaleInfo.m_data.RealTimeLabelOffset;
                }

                // When zero is broken, the walk starts at zero and goes upward; the downward half
                // is handled when max is passed.
                bool breaksZero = BreaksZero();
                double value = breaksZero ? 0d : min + halfOffset;
                bool centered = major && (styles & AxisStyles.Centered) != 0;

                double logMin = ValueToLog(breaksZero ? 0d : paintInfo.paintMin + halfOffset);
                // A negative step from GetTickValue is clamped to zero; centered may also be
                // changed by that call.
                step = System.Math.Max(cachedScaleData.GetTickValue(ValueToLog(value), logMin, step, ref centered), 0d);

                bool showEnds = (styles & AxisStyles.ShowEnds) != 0 || centered;
                int tickSize = paintInfo.nTick;
                // Minor ticks are half the major length, using integer division: 7 becomes 3.
                if (!major)
                    tickSize /= 2;

                paintInfo.gridOffset = 0d;
                if (centered) {
                    if (embedScroll)
                        paintInfo.gridOffset = halfOffset;

                    // Long grid
                    if ((styles & AxisStyles.LongTick) != 0 && major && !painter.m_rotatedView) {
                        // Long ticks grow by the label width in the direction of the tick's sign.
                        if (paintInfo.nTick >= 0)
                            tickSize += paintInfo.labelPixels;
                        else
                            tickSize -= paintInfo.labelPixels;
                    }
                }

                // A fixed label count replaces the step on linear axes: firstLabel 3 with
                // minorStep 2 gives a step of 6, or 5 when scrolling is embedded.
                if (logBase == 0d && fixedCount != 0) {
                    double count = fixedCount;
                    if (minorStep > 0d)
                        count *= minorStep;

                    if (embedScroll)
                        step = count - 1d;
                    else
                        step = count;
                }

                paintInfo.dataOffset = 0d;
                if (embedScroll && realTimeOffset != 0) {
                    double absStep = System.Math.Abs(majorStep);
                    // Example: realTimeOffset 7, labelOffset 2, majorStep 2 gives dataOffset 5 -
                    // 2*2 = 1. The remainder is 7 - 3*2 = 1, so step grows by 2 - 1 = 1.
                    paintInfo.dataOffset = realTimeOffset - paintInfo.labelOffset - AngleMath.TolerantFloor((realTimeOffset - paintInfo.labelOffset) / absStep) * absStep;
                    int remainder = (int)(realTimeOffset - AngleMath.TolerantFloor(realTimeOffset / absStep) * absStep);
                    if (remainder != 0)
                        step += absStep - remainder;
                }

                // The first value visited is the start value plus the step computed above.
                value += step;
                // index counts ticks from the whole-number start; its parity selects the
                // interlaced bands.
                int index = (int)(min + halfOffset);

                if (this.sections != null)
                    this.sections.BeginScan(false);

                int pixel = 0;
                int firstPixel = centered ? ValueToPixel(min) : 0;
                int lastPixel = firstPixel;
                int prevPixel = firstPixel;
                bool startDone = false;
                bool endDone = false;
                int direction = 1;
                bool firstTick = true;

                for (; ; ) {
                    // The tolerance is a thousandth of the step, signed by the walk direction, so
                    // rounding drift does not drop the last tick.
                    double epsilon = direction * (step / 1000d);
                    bool atEnd = false;

                    if (value > max + epsilon) {
                        // With ShowEnds, one extra tick is placed exactly at max and its step
                        // shrinks to the remaining distance. For example, max 10 and value 12 with
                        // step 4 become value 10 and step 2. A value that is exactly one step past
                        // max means max was already hit, so it is not repeated.
                        if (showEnds && !endDone && value != max + step) {
                            step = max - (value - step);
                            endDone = true;
                            value = max;
                            prevPixel = pixel;
                            atEnd = true;
                        }
                        else {
                            if (!breaksZero)
                                break;

                            // The downward half restarts one step below zero with direction -1,
                            // and sections are scanned again in reverse.
                            value = -step;
                            step = -step;
                            direction = -1;
                            index = 1;

                            if (this.sections != null) {
                                this.sections.ReleaseAttributes(ref attributes);
                                this.sections.BeginScan(true);
                            }
                            continue;
                        }
                    }

                    if (value < min - epsilon) {
                        // The start end is clamped once in the same way as max.
                        if (!showEnds || startDone || value == min + step)
                            break;

                        value = min;
                        startDone = true;
                        prevPixel = pixel;
                        atEnd = true;
                    }

                    double labelShift = paintInfo.dataOffset;
                    double labelValue = value + paintInfo.labelOffset + paintInfo.dataOffset;
                    bool altLabel, showLabel;
                    // GetTickPosition gives the distance to the next tick, the label flags and
                    // possibly a changed labelValue; the distance is negated when walking
                    // downward.
                    double nextStep = direction * System.Math.Max(cachedScaleData.GetTickPosition(value, max, out altLabel, out showLabel, ref labelValue), 0d);
                    labelValue = labelValue * labelMultiplier / this.minimumSpacing;

                    // Axis section
                    if (this.sections != null)
                        paintInfo.axisSection = this.sections.NextSection(painter, this, major, labelValue, ref attributes);

                    bool showTick = attributes.tickMark != TickMark.None;
                    bool interlace = major && attributes.interlaced && paintInfo.back && !painter.m_bDetecting;

                    // Bands are filled on ticks whose index parity differs from realTimeOffset's
                    // parity. The range ends are swapped when walking downward so the lower value
                    // comes first.
                    if (interlace && (index & 1) != (realTimeOffset & 1)) {
                        Brush fillBrush = new SolidBrush(attributes.colorInterlaced);
                        if (direction < 0)
                            painter.FillAxisRange(fillBrush, attributes.colorInterlaced, value + nextStep + paintInfo.gridOffset, value + paintInfo.gridOffset, this);
                        else
                            painter.FillAxisRange(fillBrush, attributes.colorInterlaced, value + paintInfo.gridOffset, value + paintInfo.gridOffset + nextStep, this);
                        fillBrush.Dispose();
                    }

                    // The grid and ticks are drawn with no current object; the saved object is
                    // restored before labels are painted.
                    object currentObject = graphics.CurrentObject;
                    graphics.CurrentObject = null;
                    pixel = ValueToPixel(scaleInfo, value + paintInfo.gridOffset);

                    // Dashed lines are drawn without smoothing, and the saved smoothing mode is
                    // restored right after.
                    if (attributes.dashLine)
                        graphics.Smooth = SmoothFlags.None;

                    // Grid line/tick
                    if (paintInfo.bHorz) {
                        xAct = pixel;
                        // Ticks within one pixel of the left or right rectangle edge are skipped
                        // unless clipping is off for that edge.
                        if ((showTick || attributes.showGrid)
                            && (noClipEnd || xAct < rects[paintInfo.nRectangleIndex].Right - 1)
                            && (noClipStart || xAct > rects[paintInfo.nRectangleIndex].Left + 1))
                            DrawOppositeTickMarks(painter, ref paintInfo, xAct, ref attributes, tickSize);
                    }
                    else {
                        yAct = pixel;
                        // On vertical axes the edge tests also allow for endInset at the top and
                        // bottomMargin at the bottom.
                        if ((showTick || attributes.showGrid)
                            && (noClipEnd || yAct > rects[paintInfo.nRectangleIndex].Top + this.endInset + 1)
                            && (noClipStart || yAct < rects[paintInfo.nRectangleIndex].Bottom - this.bottomMargin - 1))
                            DrawTickMarks(painter, ref paintInfo, yAct, ref attributes, tickSize);
                    }

                    if (attributes.dashLine)
                        graphics.Smooth = smooth;

                    if (centered) {
                        // Centered labels move back half a step, less centerOffset, so they sit
                        // between ticks. With step 2 and no scrolling, the shift is dataOffset -
                        // 1.
                        labelShift -= step / 2d - centerOffset;
                        if (firstTick) {
                            // The first centered label moves a further half unit when scrolling is
                            // embedded. Otherwise it is treated as an end label, or hidden when
                            // the step is zero.
                            if (embedScroll)
                                labelShift -= halfOffset;
                            else if (step != 0d)
                                atEnd = true;
                            else
                                showLabel = false;
                        }
                    }

                    graphics.CurrentObject = currentObject;

                    if (showLabels && showLabel && (labelShift == 0d || value + labelShift <= max || value + labelShift >= min)) {
                        // With custom steps and clipped labels, the label rectangle is resized for
                        // this tick's step.
                        if (paintInfo.clipped && customSteps != null) {
                            Size extent = GetLabelExtent(step, paintInfo.clipped, paintInfo.bHorz, paintInfo.useTwoLevels, paintInfo.szLabel);
                            paintInfo.rcLabel = AlignRectangle(paintInfo.alignment, paintInfo.lineAlignment, extent);
                        }

                        PaintLabel(painter, ref paintInfo, xAct, yAct, ref attributes, value, index, pixel, ref prevPixel, ref lastPixel, atEnd, labelShift, labelValue, altLabel);

                        // In hit-test mode the walk stops at the first label that registers a hit.
                        if (painter.m_bDetecting && painter.DetectCheck()) {
                            paintInfo.axisPaintRet |= AxisPaint.Detected;
                            break;
                        }
                    }

                    index++;
                    step = nextStep;
                    value += step;
                    firstTick = false;
                }

                if (this.sections != null)
                    this.sections.ReleaseAttributes(ref attributes);

                // The grid pen read for this pass is disposed before the next pass reads its own.
                if (attributes.penGrid != null)
                    attributes.penGrid.Dispose();

                // After the minor pass the next pass is the major one.
                major = true;
            }

            paintInfo.xAct = xAct;
            paintInfo.yAct = yAct;
        }
    }
}
