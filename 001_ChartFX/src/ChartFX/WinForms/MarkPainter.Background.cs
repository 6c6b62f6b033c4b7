/*
 * Paints the chart's background layer: the side wall per pane, the 3D floor, depth-axis series
 * labels, the real-time loop marker, a watermark with version text, and the area outside the plot.
 * It also holds the brush factories used to fill marks. Hit testing shares the detect bitmap with
 * DetectCheck and ResetDetect: marks are redrawn in black, and a non-white pixel at (0,0) counts
 * as a hit. Most methods read the layout fields of m_scaleInfo and project 3D coordinates through
 * m_engine3D.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;
using zt = ChartFX.WinForms.Internal.ScaleInfoBase;

namespace ChartFX.WinForms {
    sealed partial class MarkPainter : PaintMarkBase
    {
        /// <summary>
        /// Draws one wall quad per pane band, at depth m_zWall and spanning x1..x2. In 3D with a
        /// floor it also draws a floor plane along the chart bottom, from z 0 to m_zMax.
        /// </summary>
        void DrawWalls(Brush brush, int x1, int x2)
        {
            // Corners 0 and 3 sit at x1 and corners 1 and 2 at x2, so the four points go around
            // the quad in order.
            Internal.Point3D[] old = new Internal.Point3D[4] { new Internal.Point3D(), new Internal.Point3D(), new Internal.Point3D(), new Internal.Point3D() }; 
            Internal.Point3D[] yLine = new Internal.Point3D[4] { new Internal.Point3D(), new Internal.Point3D(), new Internal.Point3D(), new Internal.Point3D() };
            old[0].z = old[1].z = old[2].z = old[3].z = m_scaleInfo.m_zWall;
            yLine[0].y = yLine[1].y = yLine[2].y = yLine[3].y = m_rcChart.Bottom;
            yLine[0].z = yLine[3].z = 0;
            yLine[1].z = yLine[2].z = m_scaleInfo.m_zMax;
            yLine[0].x = yLine[3].x = old[0].x = old[3].x = x1;
            yLine[1].x = yLine[2].x = old[1].x = old[2].x = x2;
            Pen borderPen = new Pen(brush);
            try {
                // Horizontal charts pass no pane collection, so the enumerator builds the bands
                // from m_scaleInfo alone.
                PaneCollection panes = m_scaleInfo.m_bHorizontal ? null : ud.Panes;
                foreach (Rectangle bandInfo in new PaneEnumerator(panes, m_scaleInfo)) {
                    // Each band is inset by one pixel at top and bottom.
                    old[0].y = old[1].y = bandInfo.Top + 1;
                    old[2].y = old[3].y = bandInfo.Bottom - 1;
                    m_engine3D.Polygon3D(m_gx, old, 4, brush, borderPen);
                }
            }
            finally {
                borderPen.Dispose();
            } /*finally*/
            if (IsFlag(AttributesFlags.Show3D) && m_scaleInfo.HasFloor) {
                // The floor is filled with no border pen.
                m_engine3D.Plane(m_gx, yLine, 4, brush, null);
            } /*if*/
        } /*DrawWalls*/

        public override int GetReqSeries(int series_) 
        {
            return ud.GetSeriesAttributes(series_).RequiredSeries;
        } /*GetReqSeries*/        

        public void DrawCaption(Font font, string s)
        {
            // Inflate(-10, 10) narrows the box and makes it taller: a 400x300 rectangle becomes
            // 380x320, moved 10 right and 10 up.
            Rectangle r = m_scaleInfo.m_rcControl;
            r.Inflate(-10, 10);
            DrawText dt = new DrawText(ResolveColor(ElementColor.PointLabel, m_attributesThis.pointLabels.textColor), StringAlignment.Center, StringAlignment.Center, DrawTextStyles.WordBreak);
            dt.DrawString(m_gx, font, s, ref r);
            dt.Dispose();
        } /*DrawCaption*/

        public override Color FrameColor {
            get {
                // In monochrome style the frame is always white, whatever the ambient element
                // color is.
                if (!IsStyle(ChartStyles.Monochrome)) {
                    return ((IAmbientDisplay)uc).GetElementColor(ElementColor.Frame);
                }
                return Color.White;
            }
        }

        public override Color GridColor {
            get {
                // Grid color follows the same monochrome rule as FrameColor.
                if (!IsStyle(ChartStyles.Monochrome)) {
                    return ((IAmbientDisplay)uc).GetElementColor(ElementColor.Grid);
                }
                return Color.White;
            }
        }

        bool LegendVisible {
            get {
                // If ShouldSerializeLegendBox() is false, the legend is treated as hidden without
                // reading LegendBox.
                if (ud.ShouldSerializeLegendBox()) {
                    return ud.LegendBox.Visible;
                }
                return false;
            }
        }

        /// <summary>
        /// Expose the collection of labels.
        /// </summary>
        /// <returns>ILabelCollection.</returns>
        internal ILabelCollection GetAxisLabels() {
            ILabelCollection labels = null;

            // The depth count must be above 1 for labels to be returned. DrawDepthLabels relies on
            // this: it divides by m_nDepth, which is therefore at least 2.
            if (!IsFlag(AttributesFlags.Cluster) || (m_scaleInfo.m_nDepth <= 1) || IsStyle(ChartStyles.HideZLabels)) {
                return null;
            }
            // When the legend is visible and the gallery lacks CustomLegend, no depth labels are
            // returned.
            if ((m_attributesGlobal.typeProp & GalleryProp.CustomLegend) == 0 && LegendVisible) {
                return null;
            }
            // Series names are used only when HasMultiMask() is true. An empty collection is
            // treated the same as none.
            if (ud.HasMultiMask()) {
                labels = ud.Series;
            }
            if (labels == null || labels.Count == 0) {
                return null;
            }
            return labels;
        }

        /// <summary>
        /// Draws each visible series' label beside the depth axis, at that series' z slot projected
        /// to the screen.
        /// </summary>
        void DrawDepthLabels()
        {
            ILabelCollection labels = GetAxisLabels();
            if (labels == null) {
                return;
            }
            int dw = m_scaleInfo.LogicalToPhysical(m_scaleInfo.m_wallWidth);
            Internal.Point3D p3D = new Internal.Point3D();
            // The label sits one wall width outside the chart: past the right edge when m_x3DSig
            // is negative, and before the left edge otherwise.
            p3D.x = m_scaleInfo.m_x3DSig < 0 ? m_scaleInfo.m_rcChart.right + dw : m_scaleInfo.m_rcChart.left - dw;
            p3D.y = m_scaleInfo.m_rcChart.bottom;
            p3D.z = 0;
            bool b90 = (m_dwTypeProp & GalleryProp.ConnectedZAxis) != 0;
            // This is integer division. For example, m_zMax 300 with depth 3 gives a slot width of
            // 100.
            int dz = m_scaleInfo.m_zMax / m_scaleInfo.m_nDepth;
            StringFormat sf = new StringFormat();
            sf.Alignment = m_rotatedView && m_scaleInfo.m_zSig == m_scaleInfo.m_x3DSig ? StringAlignment.Far : StringAlignment.Near;
            sf.LineAlignment = b90 && m_engine3D.AngleX == 90 ? StringAlignment.Center : StringAlignment.Near;
            Font fnt = m_axisX.Font;
            Brush brText = new SolidBrush(ResolveColor(ElementColor.AxisTickLabel, Color.Empty));
            int nSeries = m_scaleInfo.m_data.Series;
            // Hidden series keep their index, so later series still land in their own z slot.
            for (int nSeriesToDraw = 0; nSeriesToDraw < nSeries; nSeriesToDraw++) {
                if (ud.GetSeriesAttributes(nSeriesToDraw).Visible) {
                    string s = labels[nSeriesToDraw];
                    // With a connected z axis, the position is the slot start plus a MulDiv term
                    // of the index, slot width and series count.
                    if (b90) {
                        p3D.z = dz*nSeriesToDraw + ChartUtilities.MulDiv(nSeriesToDraw, dz, nSeries);
                    } else {
                        // Otherwise the label is centered in its slot: series 1 with dz 100 goes
                        // to z = 150.
                        p3D.z = dz*nSeriesToDraw + dz/2;
                    }
                    Point pt = m_engine3D.Project(ref p3D);
                    m_gx.DrawString(s, fnt, brText, pt.X, pt.Y, sf);
                }
            }
            brText.Dispose();
            sf.Dispose();
        } /*DrawDepthLabels*/

        /// <summary>
        /// Marks the loop head of real-time data with a line across the plot. Nothing is drawn when
        /// printing, outside Loop mode, or when the head point is scrolled out of view.
        /// </summary>
        void DrawRealTimeMarkers()
        {
            if (m_scaleInfo.IsPrinting) {
                return;
            }
            if (ud.RealTime.Mode != RealTimeMode.Loop) {
                return;
            }
            // The marker sits on the point before the head. A head of 5 gives point 4; a head of 0
            // wraps to the last point, so 100 points give 99.
            int pos = (m_scaleInfo.m_data.RealTimeHeadPosition != 0 ? m_scaleInfo.m_data.RealTimeHeadPosition - 1 : m_scaleInfo.m_pointCount - 1);
            // The point is visible only if it lies in [m_nScrollPos, m_nScrollPos + m_nNumMark).
            if (pos < m_scaleInfo.m_nScrollPos || pos - m_scaleInfo.m_nScrollPos >= m_scaleInfo.m_nNumMark) {
                return;
            } /*if*/
            // These shared cursor fields are set so GetMarkerPos and the wall-line helpers work on
            // this point of series 0.
            m_currentPoint = pos;
            m_currentSeries = 0;
            m_xyIndex = GetMarkerPos(m_currentSeries, m_currentPoint, out m_dXValue);
            // In non-centered galleries, the marker moves half a point spacing in the x direction
            // so it falls between points.
            if ((m_scaleInfo.m_dwTypeProp & GalleryProp.Centered) == 0) {
                m_xyIndex += m_scaleInfo.m_xSign*m_scaleInfo.m_xyDist/2;
            } /*if*/
            Pen marker = CreatePen(ud.RealTime.LoopMarker, ElementColor.Line);
            // Horizontal charts draw the marker with the horizontal wall-line routine, and other
            // charts with the vertical one.
            if (m_scaleInfo.m_bHorizontal) {
                DrawHorizontalWallLines(marker, m_xyIndex, false);
            }
            else {
                DrawVerticalWallLines(marker, m_xyIndex, false);
            }
            marker.Dispose();
        } /*DrawRealTimeMarkers*/

        /// <summary>
        /// Draws a watermark image centered on the plot area, then two lines of text in black with
        /// alpha set from opacity: 0.5 gives alpha 127.
        /// </summary>
        public static void DrawVersionInfo(IGraphicsEx gx, Chart u, float opacity) {
            // The image is loaded once into the static field uz. If loading yields null, the
            // method returns early and tries again on the next call.
            if (uz == null) {
                uz = (Image)Chart.GetImage("Watermark.png", true);
            }

            Image watermark = uz;
            if (watermark == null) {
                return;
            }
            IAmbient a = u;
            zt szt = a.ScaleInfo;
            Rectangle r = szt.m_rcChart;
            ChartUtilities.DrawImage(gx, ref r, watermark, ChartUtilities.ImagePlacement.Center, u.PlotAreaColor, opacity);

            Version cfxVer = ChartUtilities.GetVersion();
            // Both version strings list four parts, Major.Minor.Build.Revision, formatted with the
            // chart's culture.
            string cfxVersion = String.Format(a.Culture, "Chart FX {0}.{1}.{2}.{3}", cfxVer.Major, cfxVer.Minor, cfxVer.Build, cfxVer.Revision);
            Version dotNetVer = System.Environment.Version;
            string dotNetVersion = String.Format(a.Culture, "Framework {0}.{1}.{2}.{3}", dotNetVer.Major, dotNetVer.Minor, dotNetVer.Build, dotNetVer.Revision);
            r = szt.m_rcControl;
            DrawText dt = new DrawText(ChartUtilities.ColorFromArgb((int)(opacity * 255), 0, 0, 0), StringAlignment.Far, StringAlignment.Far);
            dt.DrawString(gx, ((IAmbientDisplay)a).AmbientFont, dotNetVersion + " - " + cfxVersion, ref r);
            dt.Dispose();
            // The table entry is used as a format string, filled with u.License.d().
            string registeredMsg = a.GetStringFromTable("Serial");
            registeredMsg = String.Format(a.Culture, registeredMsg, u.License.d());
            // The second line uses the same control rectangle but is aligned to the top, while the
            // version line sits at the bottom.
            dt = new DrawText(ChartUtilities.ColorFromArgb((int)(opacity * 255), 0, 0, 0), StringAlignment.Far, StringAlignment.Near);
            dt.DrawString(gx, ((IAmbientDisplay)a).AmbientFont, registeredMsg, ref r);
            dt.Dispose();
        }

        public override bool DetectCheck()
        {
            // A pixel that is not pure white in any channel means something was drawn over the
            // detect point since the last reset. Alpha is ignored.
            Color c = m_bitmapDetect.GetPixel(0, 0);
            return (c.R != 255 || c.G != 255 || c.B != 255);
        } /*DetectCheck*/

        public override void ResetDetect()
        {
            // Restores the white pixel so the next DetectCheck starts clean.
            m_bitmapDetect.SetPixel(0, 0, Color.White);
        } /*ResetDetect*/

        /// <summary>
        /// A set image always wins and gives a texture brush. Otherwise the hatch index comes from
        /// the pattern, or from the current series when the pattern is negative.
        /// </summary>
        Brush CreateFillBrush(Color c, Color c2)
        {
            if (m_attributesThis.image != null) {
                return new TextureBrush(m_attributesThis.image);
            } /*if*/
            int index;
            if ((int)m_attributesThis.pattern >= 0) {
                index = (int)m_attributesThis.pattern;
            } else {
                index = m_currentSeries;
            }
            // Modulo 53 keeps the index within HatchStyle's defined values 0 to 52, so series 55
            // uses style 2.
            int res = index % 53;
            return new HatchBrush((HatchStyle)res, c, c2);
        }

        Brush CreateGradientBrush(Color c, Color c2, Rectangle rc, bool sp)
        {
            // For sp, the gradient rectangle grows by one pixel. In non-rotated 3D it is also
            // moved to the projected origin of the current cluster, and widened and raised to
            // cover the depth face.
            if (sp) {
                rc.Inflate(1, 1);
                if (IsFlag(AttributesFlags.Show3D) && !m_rotatedView) {
                    Point3D origin = new Point3D();
                    origin.x = 0;
                    origin.y = 0;
                    origin.z = m_nCluster*m_zDist;
                    Point ptOrigin = m_engine3D.Project(ref origin);
                    rc.Offset(ptOrigin.X, ptOrigin.Y);
                    // The depth face adds about 0.35355 of m_zWidth: a width of 40 adds 14 pixels.
                    int offset = (int)(m_zWidth*0.35355);
                    rc.Width += offset;
                    rc.Y -= offset;
                    rc.Height += offset;
                }
            } 
            // The second gradient color comes from the series' alternate color.
            c2 = m_attributesThis.alternateColor;
            Brush ret;
            // Vertical charts shade top to bottom, and horizontal charts shade left to right.
            if (!m_scaleInfo.m_bHorizontal) {
                ret = new LinearGradientBrush(rc, c, c2, LinearGradientMode.Vertical);
            } else {
                ret = new LinearGradientBrush(rc, c, c2, LinearGradientMode.Horizontal);
            }
            return ret;
        } /*CreateGradientBrush*/


        /// <summary>
        /// Determines what Axis/Axes/Point this point in the chart lies within.
        /// </summary>
        /// <param name="X">Horizontal position.</param>
        /// <param name="Y">Vertical position.</param>
        /// <param name="objHit">Kind of area that was hit.</param>
        /// <returns>The item in the chart this point lies within.</returns>
        public IUIObject HitTest(int X, int Y, out HitType objHit)
        {
            objHit = HitType.Rectangle;
            if (!IsGalleryValid()) {
                return null;
            }
            Rectangle r = new Rectangle(m_scaleInfo.m_rcChart.left, m_scaleInfo.m_rcChart.top, m_scaleInfo.m_rcChart.Width, m_scaleInfo.m_rcChart.Height);
            // The hit rectangle is widened and raised by m_zDesp so the 3D depth offset of the
            // plot counts as inside.
            r.Width += m_scaleInfo.m_zDesp;
            r.Height += m_scaleInfo.m_zDesp;
            r.Y -= m_scaleInfo.m_zDesp;
            bool b = r.Contains(X, Y);
            CreateDetectGraphics(X, Y);

            // Points inside a gallery with axes report Inside. Otherwise the result stays
            // Rectangle unless a series routine finds more.
            if (b && (m_scaleInfo.m_dwTypeProp & GalleryProp.Axis) != 0) {
                objHit = HitType.Inside;
            }

            IUIObject objFound;
            if (PrepareSeriesPass(true)) {
                // Marks are redrawn with black tools so any drawn pixel fails DetectCheck's white
                // test. The border pen is at least 3 pixels wide.
                m_penBorder = ChartUtilities.CreatePen(Color.Black, Math.Max(3, (int)m_attributesGlobal.border.width));
                // Brushes.Black and Pens.Black are shared system objects. Only m_penBorder is
                // created here, so only it is disposed.
                m_brushFill = Brushes.Black;
                m_penMarker = Pens.Black;
                m_penMarkerLeft = Pens.Black;
                if ((m_dwTypeProp & GalleryProp.Axis) != 0) {
                    // Axis galleries are searched point by point. Other galleries use the
                    // gallery-specific finder.
                    objFound = HitTestSeriesPoint(b, X, Y);
                } else {
                    objFound = FindGalleryHitObject(b, X, Y);
                }
                m_penBorder.Dispose();
            } else {
                objFound = null;
            }
            // Resources are released on every path after detection, including when
            // PrepareSeriesPass fails.
            ReleaseResources();
            return objFound;
        } /*HitTest*/

        /// <summary>
        /// Calls to the main routine to paint a mark element
        /// </summary>
        public void DrawBar(PaintBar gm, IAdornment adornmentCurr, bool bTransparent, Point ptAdOffset)
        {
            // The outside region gets its own fill only for transparent painting of an axis chart
            // with a non-empty plot, no adornment, and OnlyChart off.
            bool bOutside = bTransparent && !IsStyle(ChartStyles.OnlyChart) && (m_dwTypeProp & GalleryProp.Axis) != 0 && !m_scaleInfo.m_rcChart.IsEmpty() && adornmentCurr == null;
            Color colBack = BackColor;

            if (colBack != Color.Transparent) {
                Rectangle rc = m_scaleInfo.m_rcControl;
                Color color = this.InsideColor;

                // The band fill needs a 2D chart with an opaque inside color different from the
                // back color. The four bands then cover the control around the plot and leave the
                // plot area unpainted.
                if (bOutside && !IsFlag(AttributesFlags.Show3D) && color.A == 255 && colBack != color) {
                    Brush outsideBrush = new SolidBrush(colBack);
                    //create four rectangles around the inner plot model (if it needs filled)
                    Rectangle rcFill = m_scaleInfo.m_rcControl;

                    //TOP Rectangle
                    rcFill.Height = m_scaleInfo.m_rcChart.top - m_scaleInfo.m_rcControl.top + 1;
                    // The top band reaches one pixel into the plot: control top 0 and chart top 40
                    // give a height of 41. The left band overlaps the same way.
                    m_gx.FillRectangle(outsideBrush, rcFill);

                    //Bottom Rectangle
                    rcFill.Y = m_scaleInfo.m_rcChart.bottom;
                    rcFill.Height = m_scaleInfo.m_rcControl.bottom - m_scaleInfo.m_rcChart.bottom;
                    m_gx.FillRectangle(outsideBrush, rcFill);

                    //Right Rectangle
                    rcFill.Y = m_scaleInfo.m_rcControl.top;
                    rcFill.Height = m_scaleInfo.m_rcControl.bottom - m_scaleInfo.m_rcControl.top;
                    rcFill.X = m_scaleInfo.m_rcChart.right;
                    rcFill.Width = m_scaleInfo.m_rcControl.right - m_scaleInfo.m_rcChart.right;
                    m_gx.FillRectangle(outsideBrush, rcFill);

                    //Left Rectangle
                    rcFill.X = m_scaleInfo.m_rcControl.left;
                    rcFill.Width = m_scaleInfo.m_rcChart.left - m_scaleInfo.m_rcControl.left + 1;
                    m_gx.FillRectangle(outsideBrush, rcFill);

                    outsideBrush.Dispose();
                } else {
                    PaintInfo paintInfo = default(PaintInfo);
                    paintInfo.gx = m_gx;
                    paintInfo.adornmentInfo.ptOffset = ptAdOffset;
                    paintInfo.adornmentInfo.host = ud;
                    paintInfo.paintBar = gm;
                    // In every other case, the whole control rectangle gets the background through
                    // PaintBackground, including any adornment.
                    ChartUtilities.PaintBackground(ref paintInfo, ref rc, adornmentCurr, colBack);
                } /*if*/
            } /*if*/

            // The 3D engine's erase runs whether or not any fill was done above.
            m_engine3D.EraseBkgnd(m_gx, BackColor);
        } /*DrawBar*/
    } /*MarkPainter*/
} 
