/*
 * Draws a single series as a stacked pyramid or cone: each nonzero point becomes one slice whose
 * height comes from its accumulated share of the series total. Paint walks the points in an order
 * picked from the view angle and the Inverted setting. It carries the two corners of the current
 * slice from one slice to the next, asks the 3D engine for a pyramid or cone, and then either
 * hit-tests the slice or draws its percentage label through DrawLabel. The public properties feed
 * the private fields that Paint reads; each setter asks the ambient, if one is set, to recompute
 * and redraw.
 */
namespace ChartFX.WinForms.Galleries {
    using System;
    using System.Drawing.Drawing2D;
    using System.Drawing;
    using System.ComponentModel;
    using System.Windows.Forms;

    using ChartFX.WinForms;
    using ChartFX.WinForms.Adornments;
    using ChartFX.WinForms.Internal;

    /// <summary>
    /// Implements the Pyramid gallery type.
    /// </summary>
    [System.ComponentModel.Design.Serialization.DesignerSerializer("DravoTec.Designer.GalleryObjSerializer,DravoTec.Designer, Version=7.0.4962.20724", "System.ComponentModel.Design.Serialization.CodeDomSerializer")]
    public sealed class Pyramid : IGalleryType, IRequiresAmbient, IPersistable {
        /// <summary>
        /// Stays null until SetAmbient runs; Repaint checks for that.
        /// </summary>
        IAmbient ambient;
        /// <summary>
        /// Number of sides used in 3D mode; the Faces setter keeps it at 3 or more.
        /// </summary>
        int faces;
        bool shadow2D;
        bool inverted;
        bool conic;
        /// <summary>
        /// Vertical gap in pixels between slices; it is also taken off the height that the area
        /// mode shares out.
        /// </summary>
        int sep;
        /// <summary>
        /// When set, slice heights grow linearly with the accumulated share instead of with the
        /// square root of it.
        /// </summary>
        bool grDist;

        /// <summary>
        /// Constructor.
        /// </summary>
        public Pyramid() {
            // These defaults match the defaults passed to Serialize, so a default object writes no
            // values.
            this.faces = 4;
            this.sep = 5;
        }


        #region IRequiresAmbient implementation
        void IRequiresAmbient.SetAmbient(IAmbient ambient) {
            this.ambient = ambient;
        }
        #endregion

        #region IPersistable implementation
        const int PERSISTPYRAMID_VERSION_DISTHEIGHT_PROP = 9;
        /// <summary>
        /// The same call reads or writes depending on the persist object. DistributeHeight is only
        /// handled when the file version is 9 or higher, so older files keep the false default.
        /// </summary>
        void IPersistable.Serialize(bool read, IPersistBase p) {
            p.Serialize ("Faces", ref faces, 4);
            p.Serialize ("Shadow2D", ref shadow2D, false);
            p.Serialize ("Conic", ref conic, false);
            p.Serialize ("Inverted", ref inverted, false);
            p.Serialize ("Separation", ref sep, 5);
            if (p.FileVersion >= PERSISTPYRAMID_VERSION_DISTHEIGHT_PROP) {
                p.Serialize ("DistributeHeight", ref grDist, false);
            }
        }
        #endregion

        #region IGalleryType implementation
        void IGalleryType.Reset() {
        }

        int IGalleryType.GetNumSeries(int numPoints) {
            // The whole gallery shows one series, whatever the point count.
            return 1;
        }

        GalleryProp IGalleryType.GetProperties(int numPoints) {
            return GalleryProp.AcumSeries | GalleryProp.NoCluster | GalleryProp.NoDetect | GalleryProp.Percentage | GalleryProp.OneSeries;
        }

        object IGalleryType.GetAttr(int numPoints, GalleryAttribute attr, object value, PaintMarkBase p) {
            switch (attr) {
                case GalleryAttribute.Highlight:
                    // Hover highlighting reuses the point attributes of the Pie gallery.
                    return Chart.GetPointAttributes(Gallery.Pie, value);

                default:
                    return null;
            }
        }

        /// <summary>
        /// firstPoint and lastPoint stay 1 and 0 unless a hit test succeeds, in which case both
        /// become 0.
        /// </summary>
        void IGalleryType.Paint(int numValues, PaintMarkBase p, out int firstPoint, out int lastPoint) {
            firstPoint = 1; lastPoint = 0;

            PercLabelInfo li;
            p.InitPercentageLabel (out li);

            IData data = p.m_scaleInfo.m_data;
            int points = data.Points;
            Rectangle rc = p.m_rcChart;
            // The depth offset m_zDesp is taken off the width and off the top, so the 3D extrusion
            // fits inside m_rcChart.
            rc.Width -= p.m_scaleInfo.m_zDesp;
            rc.Y += p.m_scaleInfo.m_zDesp;
            rc.Height -= p.m_scaleInfo.m_zDesp;
            int nOriginalHeight = rc.Height;
            int nOriginalWidth = rc.Width;

            // The area of the whole triangle, with half the width as the half-base, after removing
            // the gaps between slices. A slice's share of this area later decides its height.
            double weightHeight = ((double)nOriginalHeight - (((double)sep) * (((double)points) - 1))) * rc.Width / 2;
            // For a cut at height h from the apex, the triangle above it has width h/aspectRatio
            // and area h²/(2·aspectRatio). Solving for h gives the square roots below.
            double aspectRatio = (double)nOriginalHeight / nOriginalWidth;

            Face faceIn = Face.NoDefaultBrush | (Face)p.m_attributesThis.borderEffect;
            if (!p.IsFlag (AttributesFlags.Show3D))
                faceIn |= Face.NoShadows;
            if (sep != 0)
                faceIn |= Face.Top | Face.Bottom;

            int nTotalHeight;
            int nSign;
            int nBegin;
            int nEnd;

            // The apex sits at nBegin and the base at nEnd. Inverted swaps them and flips every
            // height offset with nSign = -1.
            if (!inverted) {
                nTotalHeight = nOriginalHeight;
                nSign = 1;
                nBegin = rc.Y;
                nEnd = rc.Bottom;
            } else {
                nTotalHeight = -nOriginalHeight;
                nSign = -1;
                nBegin = rc.Bottom;
                nEnd = rc.Y;
            }

            // p1le and p2le are opposite corners of the current slice's box: x from left to right,
            // z from 0 to m_zMax. Only y changes per slice.
            Point3D p1le = new Point3D();
            Point3D p2le = new Point3D();
            p1le.x = rc.Left;
            // These starting values make the first slice on either walk begin exactly at its end
            // of the shape: p1le.y at nBegin when walking forward, p2le.y at nEnd when walking
            // backward.
            p1le.y = nEnd + nSign * sep;
            p1le.z = 0;
            p2le.x = rc.Right;
            p2le.y = nBegin - nSign * sep;
            p2le.z = p.m_scaleInfo.m_zMax;
            bool bDetected = false;
            int center = (rc.Right + rc.Left) / 2;

            // Picks the point order from the view angle and inversion. A sign of -1 walks from the
            // last point down to 0.
            if ((p.m_engine3D.AngleX > 90) == inverted) {
                p.m_pointSign = -1;
                p.m_firstPoint = p.m_currentPoint = points - 1; p.m_lastPoint = 0;
            }
            else {
                p.m_pointSign = 1;
                p.m_firstPoint = p.m_currentPoint = 0; p.m_lastPoint = points - 1;
            }

            // In 2D the section is always drawn with four faces, whatever the Faces setting.
            int nFaces = p.IsFlag(AttributesFlags.Show3D) ? faces : 4;
            int nHeight = 0;
            double dValTemp;

            for (int i = 0; i < points; i++) {
                p.BeginLoop ();

                // Zero and hidden values draw nothing, and they skip EndLoop too.
                if (p.m_dMarkerValue == 0 || DataValues.IsHiddenValue(p.m_dMarkerValue))
                    continue;

                // Forward walk: the cut is measured from the apex by the accumulated share.
                // Example: H=200, W=100, sep=0, share 0.25 gives weightHeight=10000,
                // aspectRatio=2, so dValTemp=2500 and the height is sqrt(2·2500·2)=100. A quarter
                // of the area takes half the height. With grDist set, the height would be 50.
                if (p.m_pointSign >= 0) {
                    if (grDist)
                        nHeight = (int)(p.m_dAcumMax / p.m_dTotalSeries * nOriginalHeight);
                    else {
                        dValTemp = p.m_dAcumMax * weightHeight / p.m_dTotalSeries;
                        nHeight = (int)System.Math.Sqrt(System.Math.Abs(2 * dValTemp * aspectRatio));
                    }
                    // The new top is the previous bottom moved by one gap, and the new bottom is
                    // the cut.
                    p1le.y = p2le.y + nSign * sep;
                    p2le.y = nBegin + nSign * nHeight;
                } else {
                    if (grDist)
                        nHeight = nOriginalHeight - (int)(p.m_dAcumMax / p.m_dTotalSeries * nOriginalHeight);
                    else {
                        dValTemp = weightHeight - p.m_dAcumMax * weightHeight / p.m_dTotalSeries;
                        nHeight = (int)System.Math.Sqrt(System.Math.Abs(2 * dValTemp * aspectRatio));
                    }
                    p2le.y = p1le.y - nSign * sep;
                    p1le.y = nBegin + nSign * nHeight;
                }

                // Distance from the base side of the rectangle to this slice's p2le edge, passed
                // to the engine together with the signed total height.
                int nTopOffset;
                if (inverted)
                    nTopOffset = rc.Y - p2le.y;
                else
                    nTopOffset = rc.Bottom - p2le.y;

                Flag3D flag = Flag3D.None;
                if (!p.IsFlag(AttributesFlags.Show3D) && !this.shadow2D)
                    flag |= Flag3D.NoShadow;
                if (p.IsFlag(AttributesFlags.InternalBorder))
                    flag |= Flag3D.InternalBorder;

                p.SelectPoint(p.m_currentSeries, p.m_currentPoint, false);
                p.CreateGDIObjects(true);

                Face face = faceIn;
                // The last slice drawn always gets both caps. Other slices only get them when a
                // gap separates them.
                if (i == points - 1)
                    face |= Face.Top | Face.Bottom;

                if (conic)
                    p.m_engine3D.Cone(p.m_gx, p1le, p2le, p.m_brushFill, p.m_penBorder, null, face, flag, nTotalHeight, nTopOffset);
                else
                    p.m_engine3D.Pyramid(p.m_gx, p1le, p2le, p.m_brushFill, p.m_penBorder, null, face, flag, nTotalHeight, nTopOffset, nFaces);

                double dValueP = p.m_dMarkerValue / p.m_dTotalSeries;

                // In hit-test mode the first hit stops the loop, and no labels are drawn.
                if (p.m_bDetecting) {
                    if (p.DetectCheck()) {
                        bDetected = true;
                        break;
                    }
                }
                else if (p.m_attributesThis.pointLabels.visible)
                    this.DrawLabel(p, ref li, nOriginalWidth, nOriginalHeight, ref p1le, ref p2le, center, nBegin, dValueP);

                p.EndLoop(0, 1);
            }

            if (bDetected) {
                firstPoint = lastPoint = 0;
                return;
            }

            // Adjusts the shared value counter by points - 1 and leaves m_currentPoint on the last
            // point of the walk.
            p.m_nValues -= points - 1;
            p.m_currentPoint = p.m_lastPoint;
        }

        private void DrawLabel(PaintMarkBase p, ref PercLabelInfo li, int originalWidth, int originalHeight, ref Point3D p1le, ref Point3D p2le, int centerX, int baseY, double percentage)
        {
            // In 3D a centred label is moved to the Near side.
            StringAlignment alignment = p.m_attributesThis.pointLabels.alignment;
            StringAlignment alignment2 = p.m_attributesThis.pointLabels.lineAlignment;
            if (p.IsFlag(AttributesFlags.Show3D) && alignment == StringAlignment.Center)
                alignment = StringAlignment.Near;

            Point3D labelPos = new Point3D();

            // Near always takes the upper screen edge of the slice and Far the lower one: p1le is
            // upper when not inverted, p2le when inverted. Anything else takes the midpoint.
            switch (alignment2) {
                case StringAlignment.Near:
                    if (inverted)
                        labelPos.y = p2le.y;
                    else
                        labelPos.y = p1le.y;
                    break;

                case StringAlignment.Far:
                    if (inverted)
                        labelPos.y = p1le.y;
                    else
                        labelPos.y = p2le.y;
                    break;

                default:
                    labelPos.y = (p1le.y + p2le.y) / 2;
                    break;
            }

            if (alignment == StringAlignment.Center) {
                labelPos.x = centerX;
            }
            else {
                // Half-width of the shape at the label's y, measured from the apex. Example: 100
                // px below the apex with W=100 and H=200 gives 25. When inverted, baseY is the
                // bottom, so the value is negative.
                int pieDx = ChartUtilities.MulDiv(labelPos.y - baseY, originalWidth / 2, originalHeight);

                bool lineOk;
                // The negative pieDx is why the test flips when inverted. Either way, Far anchors
                // on the left edge and Near on the right edge.
                if (inverted)
                    lineOk = alignment == StringAlignment.Near;
                else
                    lineOk = alignment == StringAlignment.Far;

                if (lineOk)
                    labelPos.x = centerX - pieDx;
                else
                    labelPos.x = centerX + pieDx;

                // Moves the anchor half a label height further out, away from the edge.
                if (alignment == StringAlignment.Far)
                    labelPos.x = labelPos.x - p.m_cyLabel / 2;
                else
                    labelPos.x = labelPos.x + p.m_cyLabel / 2;
            }

            // Labels are placed at mid-depth before projection to screen coordinates.
            labelPos.z = p.m_scaleInfo.m_zMax / 2;
            Point lineStart = p.m_engine3D.Project(ref labelPos);
            string text = p.GetPercentageLabel(li, percentage);
            // The percentage text can still be replaced by the Y axis label event.
            text = p.GetAxisLabelFromEvent(p.m_axisY, text);

            DrawTextStyles textStyle = DrawTextStyles.None;
            if (p.m_attributesThis.pointLabels.richText)
                textStyle = DrawTextStyles.RichText;

            // The DrawText object is disposed right after painting the label.
            using (DrawText label = new DrawText (p.m_attributesThis.pointLabels.textColor, alignment, alignment2, textStyle)) {
                p.PaintPointLabel(label, text, lineStart);
            }
        }

        private void Repaint () {
            // Before SetAmbient has run, property changes only update the fields.
            if (this.ambient != null)
                ambient.Repaint(RepaintFlags.UpdateAuxData | RepaintFlags.RedrawWindow);
        }

        #endregion

        #region "ToString" override
        public override string ToString() {
            return "Pyramid";
        }
        #endregion

        #region Attributes
        /// <summary>
        /// Gets or sets the number of faces.
        /// </summary>
        [DefaultValue(4)]
        [EldevexDescription("Pyramid.Faces")]
        [NotifyParentProperty(true)]
        public int Faces {
            get { return faces; }
            set {
                // Values below 3 are raised to 3.
                this.faces = System.Math.Max (value, 3);
                this.Repaint();
            }
        }

        /// <summary>
        /// Gets or sets a value that indicates if shadows are displayed in the 2D mode.
        /// </summary>
        [DefaultValue(false)]
        [EldevexDescription("Pyramid.Shadow2D")]
        [NotifyParentProperty(true)]
        public bool Shadow2D {
            get { return this.shadow2D; }
            set {
                this.shadow2D = value;
                this.Repaint();
            }
        }
        
        /// <summary>
        /// Gets or sets a value that indicates if the pyramid is inverted.
        /// </summary>
        [DefaultValue(false)]
        [EldevexDescription("Pyramid.Inverted")]
        [NotifyParentProperty(true)]
        public bool Inverted {
            get { return this.inverted; }
            set {
                this.inverted = value;
                this.Repaint();
            }
        }

        /// <summary>
        /// Gets or sets a value that indicates if the pyramid is conic.
        /// </summary>
        [DefaultValue(false)]
        [EldevexDescription("Pyramid.Conic")]
        [NotifyParentProperty(true)]
        public bool Conic {
            get { return this.conic; }
            set {
                this.conic = value;
                this.Repaint();
            }
        }

        /// <summary>
        /// Gets or sets the separation between the pyramids.
        /// </summary>
        [EldevexDescription("Pyramid.Separation")]
        [NotifyParentProperty(true)]
        [DefaultValue(5)]
        public int Separation {
            get { return this.sep; }
            set {
                // No range is enforced here, so negative values flow straight into the height
                // arithmetic.
                this.sep = value;
                this.Repaint();
            }
        }

        /// <summary>
        /// Gets or sets a value that indicates if the heights of pyramids sections in the stacks are distributed.
        /// </summary>
        [NotifyParentProperty(true)]
        [DefaultValue(false)]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool DistributeHeight {
            get { return this.grDist; }
            set {
                this.grDist = value;
                this.Repaint();
            }
        }
        #endregion
    } // class Pyramid
} // namespace ChartFX.WinForms.Galleries
