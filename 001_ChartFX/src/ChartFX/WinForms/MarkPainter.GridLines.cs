/*
 * Turns gallery property flags into connection and accumulation state, and draws zero grid lines
 * and axis-range fills across the chart's panes in flat or 3D mode. DrawGridFronts asks
 * DrawAxisGridLine for each axis's zero line. DrawAxisGridLine maps the value to a pixel, drops
 * positions outside m_rcChart, and hands the rest to DrawHorizontalWallLines or
 * DrawVerticalWallLines. Those methods walk the PaneEnumerator bounds and, when Show3D is set,
 * draw on a wall plane plus a depth segment from z 0 to m_zMax. FillAxisRange clamps a value range
 * and passes its pixel bounds to FillWallPanes or DrawWalls. All of these share m_scaleInfo, m_gx
 * and m_engine3D.
 */
namespace ChartFX.WinForms
{
    using ChartFX.WinForms.Internal;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Text;
    using System.Windows.Forms;

    internal sealed partial class MarkPainter : PaintMarkBase
    {
        /// <summary>
        /// Derives the connected flags and m_nAccumulate from prop. The first if/else resets
        /// m_nAccumulate, and each later test only ORs bits in, so the reset must stay ahead of
        /// them.
        /// </summary>
        private void ApplyGalleryProp(GalleryProp prop)
        {
            this.m_dwTypeProp = prop;
            this.m_bConnected = (this.m_dwTypeProp & GalleryProp.Connected) != ((GalleryProp) 0L);
            // Connected markers count only for connected galleries; a Marker bit alone leaves this
            // false.
            this.m_bConnectedMarkers = this.m_bConnected ? ((this.m_dwTypeProp & GalleryProp.Marker) != ((GalleryProp) 0L)) : false;
            if ((this.m_dwTypeProp & (GalleryProp.Stacked | GalleryProp.Percentage)) != ((GalleryProp) 0L))
            {
                this.m_nAccumulate = ACCUMFLAG.Accumulate;
            }
            else
            {
                this.m_nAccumulate = ACCUMFLAG.None;
            }
            // Stacked100 on either this series' attributes or the shared ones adds PerValue and
            // ReplacePercentage. m_attributesThis may be null and is checked first;
            // m_attributesAll is read directly.
            if (((this.m_attributesThis != null) && (this.m_attributesThis.stacked == Stacked.Stacked100)) || (this.m_attributesAll.stacked == Stacked.Stacked100))
            {
                this.m_nAccumulate |= ACCUMFLAG.PerValue | ACCUMFLAG.ReplacePercentage;
            }
            if ((this.m_dwTypeProp & GalleryProp.AcumSeries) != ((GalleryProp) 0L))
            {
                this.m_nAccumulate |= ACCUMFLAG.Accumulate | ACCUMFLAG.PerSeries;
            }
            // Cone and pyramid bars with Normal stacking also accumulate per value.
            if (((this.m_attributesThis != null) && (this.m_attributesThis.stacked == Stacked.Normal)) && ((this.m_attributesThis.barShape == BarShape.Cone) || (this.m_attributesThis.barShape == BarShape.Pyramid)))
            {
                this.m_nAccumulate |= ACCUMFLAG.PerValue;
            }
            if (this.m_modeHighlight != HighlightModes.None)
            {
                this.m_highlight.ConnectedMarkers = this.m_bConnectedMarkers;
            }
        }

        /// <summary>
        /// Draws the zero line of Y, and of X when X data is used, but only if BreaksZero() is
        /// true. Unless all is set, an axis is drawn when its GridFront bit differs from atWall.
        /// For example, GridFront set with atWall false gives true != false, so it is drawn in the
        /// front pass and skipped in the wall pass.
        /// </summary>
        private void DrawGridFronts(bool all, bool atWall)
        {
            if ((all || (((this.m_axisY.Style & AxisStyles.GridFront) != AxisStyles.None) != atWall)) && this.m_axisY.BreaksZero())
            {
                this.DrawAxisGridLine(atWall, 0.0, this.m_axisY, this.m_scaleInfo.m_bHorizontal, this.m_axisX.Line, true, HighlightState.Always);
            }
            if (this.m_scaleInfo.m_bUseXData && (all || (((this.m_axisX.Style & AxisStyles.GridFront) != AxisStyles.None) != atWall)) && this.m_axisX.BreaksZero())
            {
                this.DrawAxisGridLine(atWall, 0.0, this.m_axisX, !this.m_scaleInfo.m_bHorizontal, this.m_axisY.Line, true, HighlightState.Always);
            }
        }

        /// <summary>
        /// Returns the pixel of value, or -1 when it falls outside the chart rectangle; the bounds
        /// are inclusive. With draw false it only computes the position. The pen is created here
        /// and disposed before returning.
        /// </summary>
        public int DrawAxisGridLine(bool back, double value, Axis axis, bool vertical, Line line, bool draw, HighlightState state)
        {
            Pen pen = this.CreatePenWithDimming(line, state);
            int pos = axis.ValueToPixel(value);
            if (!vertical)
            {
                if ((pos < this.m_scaleInfo.m_rcChart.top) || (pos > this.m_scaleInfo.m_rcChart.bottom))
                {
                    pos = -1;
                }
                else if (draw)
                {
                    this.DrawHorizontalWallLines(pen, pos, back);
                }
            }
            else
            {
                if ((pos < this.m_scaleInfo.m_rcChart.left) || (pos > this.m_scaleInfo.m_rcChart.right))
                {
                    pos = -1;
                }
                else if (draw)
                {
                    this.DrawVerticalWallLines(pen, pos, back);
                }
            }
            pen.Dispose();
            return pos;
        }

        public void DrawHorizontalWallLines(Pen pen, int y, bool back)
        {
            // The sign of m_x3DSig picks which side gets the depth segment, and the front pass
            // uses the opposite side from the back pass.
            bool rightSide = (this.m_scaleInfo.m_x3DSig >= 0) ? back : !back;
            PaneCollection panes = null;
            // The pane collection is passed only when the chart is horizontal, because horizontal
            // lines then run across panes.
            if (this.m_scaleInfo.m_bHorizontal)
            {
                panes = this.m_chart.Panes;
            }
            foreach (Rectangle bounds in new PaneEnumerator(panes, this.m_scaleInfo))
            {
                if (!this.IsFlag(AttributesFlags.Show3D))
                {
                    this.m_gx.DrawLine(pen, bounds.Left, y, bounds.Right, y);
                }
                else
                {
                    // The back pass uses the wall depth. The front pass uses the opposite face: 0
                    // when m_zWall is nonzero, otherwise m_zMax.
                    int zWall;
                    if (back)
                    {
                        zWall = this.m_scaleInfo.m_zWall;
                    }
                    else if (this.m_scaleInfo.m_zWall != 0)
                    {
                        zWall = 0;
                    }
                    else
                    {
                        zWall = this.m_scaleInfo.m_zMax;
                    }
                    // Right - 1 keeps the end point inside the pane.
                    this.m_engine3D.DrawLine(this.m_gx, pen, bounds.Left, y, zWall, bounds.Right - 1, y, zWall);
                    int x = rightSide ? (bounds.Right - 1) : bounds.Left;
                    // Connects the wall line through the full depth, from z 0 to m_zMax, at the
                    // chosen side.
                    this.m_engine3D.DrawLine(this.m_gx, pen, x, y, 0, x, y, this.m_scaleInfo.m_zMax);
                }
            }
        }

        public void DrawVerticalWallLines(Pen pen, int x, bool back)
        {
            PaneCollection panes = null;
            if (!this.m_scaleInfo.m_bHorizontal)
            {
                panes = this.m_chart.Panes;
            }
            foreach (Rectangle bounds in new PaneEnumerator(panes, this.m_scaleInfo))
            {
                if (!this.IsFlag(AttributesFlags.Show3D))
                {
                    this.m_gx.DrawLine(pen, x, bounds.Top, x, bounds.Bottom);
                }
                else
                {
                    int zWall;
                    if (back)
                    {
                        zWall = this.m_scaleInfo.m_zWall;
                    }
                    else if (this.m_scaleInfo.m_zWall != 0)
                    {
                        zWall = 0;
                    }
                    else
                    {
                        zWall = this.m_scaleInfo.m_zMax;
                    }
                    this.m_engine3D.DrawLine(this.m_gx, pen, x, bounds.Bottom, zWall, x, bounds.Top, zWall);
                    // With a floor, the back pass puts the depth segment at the bottom edge;
                    // otherwise the back pass uses the top edge.
                    bool bottomSide = this.m_scaleInfo.HasFloor ? back : !back;
                    int y = bottomSide ? bounds.Bottom : bounds.Top;
                    this.m_engine3D.DrawLine(this.m_gx, pen, x, y, 0, x, y, this.m_scaleInfo.m_zMax);
                }
            }
        }

        /// <summary>
        /// Clamps both ends into the axis's scaled range. A range that lies wholly outside
        /// collapses to one end, for example from and to both above max become max and max, and
        /// nothing is drawn.
        /// </summary>
        public void FillAxisRange(Brush brush, Color color, double from, double to, Axis axis)
        {
            double min;
            double max;
            axis.GetScaledRange(out min, out max, true);
            from = ChartUtilities.ClampToRange(from, min, max);
            to = ChartUtilities.ClampToRange(to, min, max);
            if (from == to)
            {
                return;
            }
            this.m_engine3D.SelectColor(this.m_gx, brush, color, BorderEffect.None);
            int toPixel = axis.ValueToPixel(to);
            // One pixel is taken from the from end to widen the band to cover the edge pixel.
            int fromPixel = axis.ValueToPixel(from) - 1;
            if (!axis.IsHorizontal(this.m_scaleInfo))
            {
                // A non-horizontal axis yields a band with toPixel as top and fromPixel as bottom.
                this.FillWallPanes(brush, toPixel, fromPixel);
            }
            else
            {
                this.DrawWalls(brush, toPixel, fromPixel);
            }
        }

        /// <summary>
        /// Fills the band between top and bottom on the back wall of each pane, at depth m_zWall
        /// and inset one pixel from the pane's left and right edges. In 3D it then fills the
        /// matching strip on the side wall, at x m_xWall from z 0 to m_zMax.
        /// </summary>
        private void FillWallPanes(Brush brush, int top, int bottom)
        {
            Point3D[] pointdArray = new Point3D[] { new Point3D(), new Point3D(), new Point3D(), new Point3D() };
            Point3D[] pointdArray2 = new Point3D[] { new Point3D(), new Point3D(), new Point3D(), new Point3D() };
            pointdArray[3].z = pointdArray[2].z = pointdArray[1].z = pointdArray[0].z = this.m_scaleInfo.m_zWall;
            pointdArray2[3].x = pointdArray2[2].x = pointdArray2[1].x = pointdArray2[0].x = this.m_scaleInfo.m_xWall;
            pointdArray2[2].z = pointdArray2[1].z = 0;
            pointdArray2[3].z = pointdArray2[0].z = this.m_scaleInfo.m_zMax;
            pointdArray2[1].y = pointdArray2[0].y = pointdArray[0].y = pointdArray[1].y = top;
            pointdArray2[3].y = pointdArray2[2].y = pointdArray[2].y = pointdArray[3].y = bottom;
            Pen pen = new Pen(brush);
            try
            {
                PaneCollection panes = null;
                if (this.m_scaleInfo.m_bHorizontal)
                {
                    panes = this.m_chart.Panes;
                }
                foreach (Rectangle bounds in new PaneEnumerator(panes, this.m_scaleInfo))
                {
                    // Only the x coordinates change per pane; y and z were set once before the
                    // loop.
                    pointdArray[3].x = pointdArray[0].x = bounds.Left + 1;
                    pointdArray[2].x = pointdArray[1].x = bounds.Right - 1;
                    this.m_engine3D.Polygon3D(this.m_gx, pointdArray, 4, brush, pen);
                }
            }
            finally
            {
                pen.Dispose();
            }
            // The side-wall strip is drawn once, after all panes, and only in 3D mode.
            if (this.IsFlag(AttributesFlags.Show3D))
            {
                this.m_engine3D.Plane(this.m_gx, pointdArray2, 4, brush, null);
            }
        }
    }
}
