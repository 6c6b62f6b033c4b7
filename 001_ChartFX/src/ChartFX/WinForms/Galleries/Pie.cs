/*
 * Lays out, paints and hit-tests a pie or doughnut series, and keeps its options for persistence.
 * The options live in a flag set and a few integer fields. Setters change them and then ask the
 * ambient chart, once SetAmbient has supplied it, to recalculate and repaint. Paint and HitTest
 * both start from CalcRect, which reserves room for point labels and then calls CalcBound to
 * shrink the ellipse for exploded slices and 3D depth, so both methods use the same geometry.
 * Paint walks the points forward from the start angle until a slice ends in the left half. It then
 * walks backward from the start, placing each label inside the slice, beside it with leader lines,
 * or at its edge.
 */
using System;
using System.ComponentModel.Design.Serialization;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Galleries
{
	/// <summary>
	/// Defines the properties of the Pie gallery
	/// </summary>
    /// <include file='doc\Pie.uex' path='docs/doc[@for="Pie"]/*' />
    [DesignerSerializer("ChartFX.Designer.GalleryObjSerializer,ChartFX.Designer, Version=7.0.4962.20724", "System.ComponentModel.Design.Serialization.CodeDomSerializer")]
	public sealed class Pie : IGalleryType, IGalleryTypeHitTest, IPersistable, IRequiresAmbient
	{
        /// <summary>
        /// Bit set of the boolean options. Each public bool property reads or flips one bit through
        /// SetFlag, and Serialize writes the bits either one by one or as a whole.
        /// </summary>
        private enum PieOptions
        {
            Square2 = 1,
            Shadows2 = 2,
            LabelsInside2 = 4,
            ShowLines2 = 8,
            Stacked2 = 16,
            /// <summary>
            /// Square, LabelsInside and ShowLines are on; Shadows and Stacked are off, matching the
            /// DefaultValue attributes on those properties.
            /// </summary>
            Default = Square2 | LabelsInside2 | ShowLines2
        }

        /// <summary>
        /// Text handed in through GetAttr with the DesignString attribute; once set, ToString
        /// returns it instead of the fixed name.
        /// </summary>
        private string m_designStr;
        /// <summary>
        /// Percentage, 0 to 100, of the chart width and height that label margins may take;
        /// persisted and exposed as MaximumLabelMargin. CalcRect keeps at least the remaining share
        /// for the pie itself.
        /// </summary>
        private int m_labelsAngle;
        private PieOptions m_flags;
        /// <summary>
        /// Chooses which slices get m_sliceSeparation when a point has no separation of its own;
        /// see OffsetExploded.
        /// </summary>
        private ExplodingMode m_explodeMode;
        /// <summary>
        /// Separation, in percent of the radius, that the exploding mode applies. CalcBound also
        /// falls back to it when only the mode calls for explosion.
        /// </summary>
        private int m_sliceSeparation;
        /// <summary>
        /// Percent of each radius cut away for the doughnut hole; Paint and HitTest use it only for
        /// the Doughnut gallery.
        /// </summary>
        private int m_doughnutThickness;
        /// <summary>
        /// Gap between the pie and its labels. CalcRect adds it to the label size as is, while
        /// Paint converts it to pixels for leader lines.
        /// </summary>
        private int m_labelLineBreak;
        /// <summary>
        /// Degrees. Paint starts the first slice at its negation, while HitTest starts from the
        /// value itself minus any engine rotation.
        /// </summary>
        private int m_startAngle;

		#region IRequiresAmbient

		/// <summary>
		/// Chart callbacks; null until SetAmbient runs, so every use checks it first.
		/// </summary>
		private IAmbient m_ambient;

        /// <include file='doc\Pie.uex' path='docs/doc/IRequiresAmbient/SetAmbient/*' />
		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			m_ambient = ambient;
		}

		#endregion

		#region Own members

		/// <summary>
		/// Applies the properties that require a refresh to be shown
		/// </summary>
		private void Repaint()
		{
            // Asks for data reload and full layout recalculation; does nothing before the ambient
            // chart is attached.
            if (m_ambient != null) m_ambient.Repaint(RepaintFlags.Data | RepaintFlags.FullRecalc);
		}

        /// <summary>
        /// Sets or clears one option bit, then repaints even if the bit was already in that state.
        /// </summary>
        private void SetFlag(PieOptions flag, bool value)
        {
            if (value)
                m_flags |= flag;
            else
                m_flags &= ~flag;
            Repaint();
        }

		#endregion

        /// <summary>
        /// Defines the properties of the Pie gallery
        /// </summary>
        /// <include file='doc\Pie.uex' path='docs/doc[@for="Pie.Pie"]/*' />
        public Pie()
		{
            // ResetMostly also serves GalleryAttribute.Reset, so construction and reset give the
            // same defaults.
            ResetMostly();
        }

        /// <summary>
        /// These values must stay in step with the defaults passed to Serialize and with the
        /// DefaultValue attributes on the properties.
        /// </summary>
        private void ResetMostly() {
            m_labelsAngle = 70;
            m_flags = PieOptions.Default;
            m_explodeMode = ExplodingMode.None;
            m_sliceSeparation = 20;
            m_doughnutThickness = 50;
            m_labelLineBreak = 10;
            m_startAngle = 90;
        }

        #region IPersistable Members

        /// <summary>
        /// One path serves both directions: each sr call returns or updates the value, which is why
        /// every result is assigned back to its field.
        /// </summary>
        void IPersistable.Serialize(bool saving, IPersistBase sr)
        {
            // Design persistence keeps each option under its own name, while other formats store
            // the whole bit set as Flags.
            if ((sr.Flags & PersistFlags.Design) != 0) {
                uint flags = (uint) m_flags;
                // Each call returns the flag set with this bit read from or written to the
                // serializer. The fifth argument mirrors each option's state in
                // PieOptions.Default.
                flags = ChartUtilities.SerializeFlag(sr, "Square", flags, (uint)PieOptions.Square2, true, true);
                flags = ChartUtilities.SerializeFlag(sr, "Shadows", flags, (uint)PieOptions.Shadows2, false, true);
                flags = ChartUtilities.SerializeFlag(sr, "LabelsInside", flags, (uint)PieOptions.LabelsInside2, true, true);
                flags = ChartUtilities.SerializeFlag(sr, "ShowLines", flags, (uint)PieOptions.ShowLines2, true, true);
                flags = ChartUtilities.SerializeFlag(sr, "Stacked", flags, (uint)PieOptions.Stacked2, false, true);
                m_flags = (PieOptions) flags;
            } else {
                m_flags = (PieOptions) sr.Serialize("Flags", m_flags, PieOptions.Default);
            }

            // The key MaximumLabelMargin holds m_labelsAngle. Each default here matches
            // ResetMostly.
            sr.Serialize("MaximumLabelMargin", ref m_labelsAngle, 70);
            sr.Serialize("SliceSeparation", ref m_sliceSeparation, 20);
            m_explodeMode = (ExplodingMode) sr.Serialize("ExplodingMode", m_explodeMode, ExplodingMode.None);
            sr.Serialize("DoughnutThickness", ref m_doughnutThickness, 50);
            sr.Serialize("LabelLineBreak", ref m_labelLineBreak, 10);
            sr.Serialize("StartAngle", ref m_startAngle, 90);
        }
        #endregion

        #region IGalleryType Members

        /// <summary>
        /// Does nothing; the defaults are restored by ResetMostly through GetAttr's Reset
        /// attribute.
        /// </summary>
        void IGalleryType.Reset()
        {
        }

        /// <summary>
        /// Returns 1 whatever the point count.
        /// </summary>
        int IGalleryType.GetNumSeries(int nPoints)
        {
            return 1;
        }

        /// <summary>
        /// The default series mode follows the Stacked option, which is why the Stacked setter
        /// recomputes the global typeProp.
        /// </summary>
        GalleryProp IGalleryType.GetProperties(int numSeries)
        {
            return GalleryProp.Axis | GalleryProp.StackedAPI |GalleryProp.PointHighlighting | GalleryProp.LabelsAllowed
                | GalleryProp.Legend | (Stacked ? GalleryProp.StackedDefault : GalleryProp.MultiDefault);
        }

        /// <summary>
        /// Highlight is the only case that returns a value. Reset, NumSeriesPaint, DesignString and
        /// every other attribute return null.
        /// </summary>
        object IGalleryType.GetAttr(int nSeries, GalleryAttribute nAttribute, object value,
        ChartFX.WinForms.Internal.PaintMarkBase pmbp)
        {
            switch (nAttribute)
            {
                case GalleryAttribute.Reset:
                    ResetMostly();
                    break;

                case GalleryAttribute.Highlight:
                    return Chart.GetPointAttributes(Gallery.Pie, value);

                case GalleryAttribute.NumSeriesPaint:
                    break;

                case GalleryAttribute.DesignString:
                    m_designStr = value as string;
                    break;
            }
            return null;
        }

        /// <summary>
        /// Shrinks rc so that exploded slices and 3D depth still fit, then takes the center and
        /// radii from what is left. nSep ends as the largest separation percent in use, or 0 when
        /// nothing is exploded.
        /// </summary>
        private void CalcBound(PaintMarkBase ms, ref Rectangle rc, out int nDepth, ref int nPx, ref int nPy, ref int nCx, ref int nCy, out int nSep)
        {
            nSep = 0;
            if (ms.m_attributesThis.sliceSeparation != 0 || ms.IsMulti(MultiFlag.SeparateSlice) || m_explodeMode != ExplodingMode.None)
            {
                nSep = ms.m_attributesThis.sliceSeparation;
                // With no separation on the current point, an exploding mode falls back to the
                // gallery-wide m_sliceSeparation.
                if (nSep == 0 && m_explodeMode != ExplodingMode.None)
                    nSep = m_sliceSeparation;

                // With per-slice separation, every point is visited so the bound fits the
                // furthest-flung slice.
                if (ms.IsMulti(MultiFlag.SeparateSlice))
                {
                    int nPoints = ms.m_scaleInfo.m_data.Points;
                    for (int i = 0; i < nPoints; i++)
                    {
                        ms.BeginLoop();
                        int separation = ms.m_attributesThis.sliceSeparation;
                        if (separation > nSep)
                            nSep = separation;
                        ms.EndLoop(0, 1);
                    }
                    // Clears the previous-point and previous-series markers that the scan's
                    // BeginLoop/EndLoop pairs left behind.
                    ms.m_previousPoint = ms.m_previousSeries = -1;
                }

                if (nSep != 0)
                {
                    int x = (rc.Width) / 2;
                    int y = (rc.Height) / 2;

                    // The half-size is shrunk so that radius plus separation percent still reaches
                    // the old edge. Example: width 200 gives x = 100; with nSep 20, nx = 2000/120
                    // = 16, so the radius becomes 84, and 20% of 84 (16) brings the slice back out
                    // to 100.
                    int nx = nSep * x / (100 + nSep);
                    int ny = nSep * y / (100 + nSep);
                    rc.Inflate(-nx, -ny);
                }
            }

            nDepth = 0;
            if (ms.IsFlag(AttributesFlags.Show3D))
            {
                // The tilt is the engine's X angle when rotated, otherwise 40, folded below 90.
                // Example: 200 becomes 160, then 20. Exactly 90 stays 90 after the second fold and
                // becomes 85.
                int angle = ms.m_engine3D.Rotated ? ms.m_engine3D.AngleX : 40;
                if (angle > 180)
                    angle = 360 - angle;
                if (angle >= 90)
                    angle = 180 - angle;
                if (angle >= 90)
                    angle = 85;

                // height is the vertical room the tilt removes from the ellipse, and nDepth is the
                // slice thickness taken from a third of the height. The top moves down by half
                // their difference so the flattened pie and its depth sit centered.
                int height = ChartUtilities.ScaleByAngle(rc.Height, angle, 90);
                nDepth = ChartUtilities.ScaleByAngle(rc.Height / 3, angle, 90);
                rc.Height -= height;
                rc.Y += (height - nDepth) / 2;
            }

            // nCx and nCy are radii (half the size), and nPx and nPy are the center. They
            // overwrite what CalcEllipse returned, so callers see values for the shrunk rectangle.
            nCx = rc.Width / 2;
            nCy = rc.Height / 2;
            nPx = (rc.Left + rc.Right) / 2;
            nPy = (rc.Top + rc.Bottom) / 2;
        }

        /// <summary>
        /// Used by both Paint and HitTest. Reserves room for point labels on each side, fits an
        /// ellipse (a circle when Square is set), then applies CalcBound. rcAux is the chart area
        /// grown by one pixel; Paint clips to it when adjusted reports that the label room had to
        /// be cut.
        /// </summary>
        private Rectangle CalcRect(PaintMarkBase ms, out PercLabelInfo pi, out int nCenterX, out int nCenterY, out int nRadiusX, out int nRadiusY, out Rectangle rcAux,
        out bool adjusted, out int nDepth, out int nSep)
        {
            Rectangle rc = ms.m_rcChart;
            ms.InitPercentageLabel(out pi);

            adjusted = false;

            rcAux = rc;
            // Grown by one pixel in each direction so the clip region covers the chart rectangle's
            // right and bottom edge pixels.
            ++rcAux.Width;
            ++rcAux.Height;

            if (ms.m_attributesThis.pointLabels.visible)
            {
                int nLabelOffsetX = pi.m_szSizeLabel.Width + m_labelLineBreak;
                int nLabelOffsetY = pi.m_szSizeLabel.Height + m_labelLineBreak;
                // The pie keeps at least (100 - margin) percent of each side. Example: width 400
                // and margin 70 give a desired width of 120. A label offset of 90 leaves 220,
                // which is kept. An offset of 210 would leave -20, so the offset drops to (400 -
                // 120)/2 = 140 and adjusted is set.
                int nDesiredWidth = rc.Width * (100 - m_labelsAngle) / 100;
                if (rc.Width - nLabelOffsetX * 2 < nDesiredWidth)
                {
                    nLabelOffsetX = (rc.Width - nDesiredWidth) / 2;
                    adjusted = true;
                }
                rc.Width -= nLabelOffsetX * 2;
                rc.X += nLabelOffsetX;

                int nDesiredHeight = rc.Height * (100 - m_labelsAngle) / 100;
                if (rc.Height - nLabelOffsetY * 2 < nDesiredHeight)
                {
                    nLabelOffsetY = (rc.Height - nDesiredHeight) / 2;
                    adjusted = true;
                }
                rc.Height -= nLabelOffsetY * 2;
                rc.Y += nLabelOffsetY;
            }

            // When Square is off, the ellipse follows rc's proportions. Unequal radii later send
            // Paint through its elliptic angle conversion.
            ChartUtilities.CalcEllipse(ref rc, out nCenterX, out nCenterY, out nRadiusX, out nRadiusY, (m_flags & PieOptions.Square2) != 0);
            CalcBound(ms, ref rc, out nDepth, ref nCenterX, ref nCenterY, ref nRadiusX, ref nRadiusY, out nSep);
            return rc;
        }

        /// <summary>
        /// A point's own separation wins. Otherwise the exploding mode gives m_sliceSeparation to
        /// all slices, to the first (i 0) or to the last (i n-1), and any other slice keeps 0.
        /// Example: Last with n 5 explodes only i 4.
        /// </summary>
        private int OffsetExploded(int value, int i, int n)
        {
            if (value != 0)
                return value;

            switch (m_explodeMode)
            {
                case ExplodingMode.All:
                    return m_sliceSeparation;

                case ExplodingMode.First:
                    if (i == 0) return m_sliceSeparation;
                    break;

                case ExplodingMode.Last:
                    if (i == (n - 1)) return m_sliceSeparation;
                    break;
            }
            return value;
        }

        /// <summary>
        /// Draws every point of the current series as a slice with its optional label. A zero
        /// radius or a series total of zero or less draws nothing.
        /// </summary>
        void IGalleryType.Paint(int nSeries, PaintMarkBase ms, out int nx, out int ny)
        {
            Flag3D flags = Flag3D.None;
            Rectangle rcAux;
            bool adjusted;
            int nLeftLabelY = 0;
            int nRightLabelY = 0;
            PercLabelInfo percInfo;
            int nCenterX, nCenterY, nRadiusX, nRadiusY, nDepth, nSep;

            nx = 1;
            ny = 0;

            bool is3D = ms.IsFlag(AttributesFlags.Show3D);
            // This is the same test CalcBound uses: separation on the point, per-slice separation,
            // or an exploding mode.
            bool exploded = ms.m_attributesThis.sliceSeparation != 0 || ms.IsMulti(MultiFlag.SeparateSlice) || m_explodeMode != ExplodingMode.None;

            Rectangle rc = CalcRect(ms, out percInfo, out nCenterX, out nCenterY, out nRadiusX, out nRadiusY, out rcAux, out adjusted, out nDepth, out nSep);
            if (nRadiusX == 0 || nRadiusY == 0 || ms.m_dTotalSeries <= 0)
                return;

            if (nDepth <= 0)
                is3D = false;

            IData data = ms.m_scaleInfo.m_data;
            int nPoints = data.Points;
            int direction = 1;

            // Exploded 3D pies ignore StartAngle and rotation and always begin at -90.
            double dStart = (exploded && is3D) ? -90 : -m_startAngle;
            int nStartPoint = 0;

            int nRotation = 0;
            // Only a non-exploded, rotated 3D pie turns with the engine's Y angle.
            if (!exploded && is3D && ms.m_engine3D.Rotated)
                nRotation = ms.m_engine3D.AngleY;

            if (nRotation != 0)
            {
                // Finds the slice that contains the rotated start position and begins the walk
                // there. Example: rotation 90 with total 100 starts dAccum at 25. Values 30, 40
                // and 30 reach 125 at point 2, so dStart = -90 + 95/100*360 = 252.
                double dAccum = nRotation * ms.m_dTotalSeries / 360;
                for (int i = 0; i < nPoints; i++)
                {
                    double dValue = Math.Abs(DataValues.ToVisibleValue(data.Y[ms.m_currentSeries, i]));
                    dAccum += dValue;
                    if (dAccum > ms.m_dTotalSeries)
                    {
                        dStart = -m_startAngle + (dAccum - dValue) / ms.m_dTotalSeries * 360;
                        nStartPoint = i;
                        break;
                    }
                }
            }

            // Kept so that the backward pass restarts from the same angle as the forward one.
            double dFirstStart = dStart;

            Rectangle rcHole;
            // The hole shrinks rc on every side by DoughnutThickness percent of each radius. For a
            // pie, rcHole stays empty, which the inside-label test relies on.
            if (ms.m_attributesThis.gallery == Gallery.Doughnut)
            {
                rcHole = rc;
                rcHole.Inflate(-(nRadiusX * m_doughnutThickness / 100), -(nRadiusY * m_doughnutThickness / 100));
                flags |= Flag3D.PieHole;
            }
            else
                rcHole = Rectangle.Empty;

            Rectangle rcLastLabel = Rectangle.Empty;
            Rectangle rcLabel = Rectangle.Empty;

            Region oldClip = null;
            Region clip = null;
            // CalcRect had to squeeze the label room, so drawing is clipped to the chart area. The
            // previous clip is restored after the loop.
            if (adjusted)
            {
                clip = new Region(rcAux);
                oldClip = ms.m_gx.Clip;
                ms.m_gx.Clip = clip;
            }

            int nPie = nStartPoint;
            // Adding nPoints + direction and then taking the remainder steps forward or, once
            // direction is -1, backward with wraparound. Example: 5 points, start 3, backward
            // gives (3 + 5 - 1) % 5 = 2.
            for (int i = 0; i < nPoints; i++, nPie += nPoints + direction)
            {
                nPie %= nPoints;
                ms.m_currentPoint = nPie;
                ms.BeginLoop();
                if (ms.m_dAcumMax > ms.m_dTotalSeries)
                    ms.m_dAcumMax -= ms.m_dTotalSeries;

                // Zero or negative values give no slice; EndLoop is still called so it stays
                // paired with BeginLoop.
                double dPercent = ms.m_dMarkerValue / ms.m_dTotalSeries;
                if (dPercent <= 0)
                {
                    ms.EndLoop(0, 0);
                    continue;
                }

                // The sweep is negative on the backward pass, so slices are laid out from the
                // start angle the other way round.
                double dSweep = direction * (dPercent * 360);
                double dEnd = dStart + dSweep;
                double dMiddle = dStart + dSweep / 2;
                AngleMath.Normalize(ref dEnd);
                AngleMath.Normalize(ref dMiddle);

                // Slices reaching the left half are drawn backwards from the first slice
                if (direction > 0 && dEnd > 90 && dEnd < 270)
                {
                    // i-- cancels the loop's i++ so the slice that triggered the switch is still
                    // drawn later. The loop increment then moves nPie to the point just before
                    // nStartPoint.
                    direction = -1;
                    nPie = nStartPoint;
                    dStart = dFirstStart;
                    ms.m_dAcumMax = 0;
                    i--;
                    ms.EndLoop(0, 0);
                    continue;
                }

                // Effective separation for this slice, in percent of the horizontal radius.
                int nSeparation = OffsetExploded(ms.m_attributesThis.sliceSeparation, nPie, nPoints);
                ms.SelectPoint(ms.m_currentSeries, nPie, false);
                ms.CreateGDIObjects(true);
                Rectangle rgn = rc;
                Rectangle rgnExp = rcHole;
                int nOffsetX = 0;
                int nOffsetY = 0;
                if (nSeparation != 0)
                {
                    // Moves the slice out along its middle angle, scaling the vertical offset by
                    // nRadiusY/nRadiusX so it follows the ellipse. Example: separation 20 with
                    // radii 100 and 50 gives offsets 20 and 10.
                    int nOffset = nSeparation * nRadiusX / 100;
                    AngleMath.PolarToPoint(dMiddle, nOffset, nOffset * nRadiusY / nRadiusX, 0, 0, out nOffsetX, out nOffsetY);
                    rgn.Offset(nOffsetX, nOffsetY);
                    rgnExp.Offset(nOffsetX, nOffsetY);
                }

                // Exploded slices always get internal borders; otherwise the attribute decides.
                if (ms.IsFlag(AttributesFlags.InternalBorder) || exploded)
                    flags |= Flag3D.InternalBorder;
                else
                    flags &= ~Flag3D.InternalBorder;

                double dSliceStart, dSliceSweep, dLabelAngle;
                // On a circle the data angles are drawn as they are; on an ellipse they are
                // converted with EllipseAngle so the slice areas match the proportions.
                if (nRadiusX == nRadiusY)
                {
                    dSliceSweep = dSweep;
                    dSliceStart = dStart;
                    dLabelAngle = dMiddle;
                }
                else
                {
                    dSliceStart = AngleMath.EllipseAngle(dStart, nRadiusX, nRadiusY);
                    if (dSweep != 360)
                        dSliceSweep = AngleMath.EllipseAngle(dStart + dSweep, nRadiusX, nRadiusY) - dSliceStart;
                    else
                        dSliceSweep = 360;

                    // The converted difference can come out with the wrong sign, so 360 is added
                    // or removed to keep the walk's direction. The 1e-13 margin absorbs rounding
                    // near zero.
                    if (direction < 0 && dSliceSweep + 1e-13 > 0)
                        dSliceSweep -= 360;
                    if (direction > 0 && dSliceSweep - 1e-13 < 0)
                        dSliceSweep += 360;

                    dLabelAngle = AngleMath.EllipseAngle(dMiddle, nRadiusX, nRadiusY);
                }

                bool bShadows = false;
                // Shadows apply only with the default fill mode or a gradient.
                if (ms.m_attributesThis.fillMode == default(FillMode) || ms.m_attributesThis.fillMode == FillMode.Gradient)
                    bShadows = (m_flags & PieOptions.Shadows2) != 0;

                // rgn is passed by ref and is used afterwards by FitsInSlice for the inside-label
                // test.
                ms.m_engine3D.PieSlice(ms.m_gx, ref rgn, dSliceStart, dSliceSweep, ms.m_brushFill, ms.m_penBorder, flags, nDepth, ref rgnExp, exploded, bShadows);

                string label = null;
                if (ms.m_attributesThis.pointLabels.visible)
                {
                    // The percentage text can be replaced through GetPointLabelFromEvent; a null
                    // result skips the label entirely.
                    label = ms.GetPercentageLabel(percInfo, dPercent);
                    label = ms.GetPointLabelFromEvent(ms.m_axisY, label, ms.m_currentSeries, ms.m_currentPoint);
                }

                if (label != null)
                {
                    StringAlignment hAlign = StringAlignment.Near;
                    StringAlignment vAlign = StringAlignment.Near;
                    int nLabelX = 0;
                    int nLabelY = 0;
                    bool drawLines = (m_flags & PieOptions.ShowLines2) != 0;
                    Size szLabel = ms.m_gx.MeasureString(label, ms.m_labelFont).ToSize();
                    // Pen for leader lines in the label's text color; it is disposed once the
                    // label is placed.
                    Pen pen = new Pen(ms.m_attributesThis.pointLabels.textColor);
                    bool inside = false;
                    // Label anchors follow the slice's explode offset.
                    int nSliceX = nCenterX + nOffsetX;
                    int nSliceY = nCenterY + nOffsetY;

                    // Inside labels are tried only on pies, never doughnuts, and only with
                    // LabelsInside set.
                    if (rcHole.IsEmpty && (m_flags & PieOptions.LabelsInside2) != 0)
                    {
                        // Edges are normalized and, on the backward pass, swapped so dFrom is
                        // always the earlier edge. The branches below choose by the quadrants the
                        // two edges fall in.
                        double dFrom = dSliceStart;
                        double dTo = dSliceStart + dSliceSweep;
                        AngleMath.Normalize(ref dFrom);
                        AngleMath.Normalize(ref dTo);
                        if (dSweep < 0)
                            ChartUtilities.Swap(ref dFrom, ref dTo);

                        // Each branch uses the tangents of both edge angles to solve for the label
                        // corner's offset from the slice center, placing the box between the two
                        // edge lines. Very wide slices and some quadrant spans use the center or a
                        // fixed corner offset instead.
                        double tanFrom = Math.Tan(AngleMath.ToRadians(dFrom));
                        double tanTo = Math.Tan(AngleMath.ToRadians(dTo));
                        double dLabelX, dLabelY;

                        // Above 270 degrees the slice wraps around the center, so the label's
                        // corner sits at the center.
                        if (Math.Abs(dSweep) > 270)
                        {
                            dLabelX = dLabelY = 0;
                        }
                        else if (dFrom >= 270 && dTo >= 270)
                        {
                            dLabelY = (szLabel.Width * tanFrom * tanTo - szLabel.Height * tanFrom) / (tanFrom - tanTo);
                            dLabelX = dLabelY / tanFrom;
                        }
                        else if (dFrom >= 270 && dTo <= 90)
                        {
                            dLabelX = szLabel.Height / (tanTo - tanFrom);
                            dLabelY = dLabelX * tanFrom;
                        }
                        else if (dFrom >= 270)
                        {
                            dLabelX = dLabelY = 0;
                        }
                        else if (dFrom <= 90 && dTo <= 90)
                        {
                            dLabelX = (szLabel.Width * tanFrom + szLabel.Height) / (tanTo - tanFrom);
                            dLabelY = dLabelX * tanTo - szLabel.Height;
                        }
                        else if (dFrom <= 90 && dTo <= 180)
                        {
                            dLabelX = -(szLabel.Width * tanFrom) / (tanFrom - tanTo);
                            dLabelY = dLabelX * tanTo;
                        }
                        else if (dFrom <= 90)
                        {
                            dLabelX = -szLabel.Width;
                            dLabelY = 0;
                        }
                        else if (dFrom <= 180 && dTo <= 180)
                        {
                            dLabelX = (szLabel.Height - szLabel.Width * tanFrom) / (tanFrom - tanTo);
                            dLabelY = dLabelX * tanTo;
                        }
                        else if (dFrom <= 180 && dTo <= 270)
                        {
                            dLabelY = -(szLabel.Height * tanTo) / (tanTo - tanFrom);
                            dLabelX = dLabelY / tanTo - szLabel.Width;
                        }
                        else if (dFrom <= 180)
                        {
                            dLabelX = -szLabel.Width;
                            dLabelY = -szLabel.Height;
                        }
                        else if (dTo <= 180)
                        {
                            dLabelX = 0;
                            dLabelY = -szLabel.Height;
                        }
                        else
                        {
                            dLabelY = -((szLabel.Width * tanFrom + szLabel.Height) * tanTo) / (tanTo - tanFrom);
                            dLabelX = (dLabelY + szLabel.Height) / tanFrom;
                        }

                        // Offsets are relative to the exploded slice center. The label counts as
                        // inside only when FitsInSlice accepts the box; otherwise it falls through
                        // to outside placement.
                        rcLabel.X = (int)dLabelX + nSliceX;
                        rcLabel.Y = (int)dLabelY + nSliceY;
                        rcLabel.Size = szLabel;
                        if (AngleMath.FitsInSlice(ref rcLabel, ref rgn, AngleMath.ToRadians(dLabelAngle)))
                        {
                            nLabelX = rcLabel.X;
                            nLabelY = rcLabel.Y;
                            inside = true;
                        }
                    }

                    if (!inside)
                    {
                        // The middle angle picks the side: strictly between 90 and 270 puts the
                        // label on the left, right-aligned.
                        bool leftSide = dMiddle > 90 && dMiddle < 270;
                        if (drawLines)
                        {
                            // nBreakX is LabelLineBreak in pixels. nBreakY scales it by the radius
                            // ratio so the leader's step follows the ellipse.
                            int nBreakX = ms.m_scaleInfo.LogicalToPhysical(m_labelLineBreak);
                            int nBreakY = nRadiusY * nBreakX / nRadiusX;
                            // nSide is +1 for middle angles above 180 and -1 otherwise; it flips
                            // the comparison with the tip below.
                            int nSide = dMiddle > 180 ? 1 : -1;
                            vAlign = StringAlignment.Center;

                            int nEdgeX;
                            if (leftSide)
                            {
                                hAlign = StringAlignment.Far;
                                // Labels stand outside the pie's bounding box by the break plus
                                // the separation, in one column per side. nLeftLabelY and
                                // nRightLabelY hold the next free row in each column.
                                nLabelX = rc.Left - nBreakX - nSep;
                                nLabelY = nLeftLabelY;
                                nEdgeX = rc.Left;
                            }
                            else
                            {
                                hAlign = StringAlignment.Near;
                                nLabelX = rc.Right + nBreakX + nSep;
                                nLabelY = nRightLabelY;
                                nEdgeX = rc.Right;
                            }

                            int nInnerX, nInnerY, nOuterX, nOuterY;
                            // The inner point lies one break inside the edge and the outer point
                            // one break outside, both along the middle angle.
                            AngleMath.PolarToPoint(dMiddle, nRadiusX - nBreakX, nRadiusY - nBreakY, nSliceX, nSliceY, out nInnerX, out nInnerY);
                            AngleMath.PolarToPoint(dMiddle, nRadiusX + nBreakX, nRadiusY + nBreakY, nSliceX, nSliceY, out nOuterX, out nOuterY);

                            // If the outer point is above the next free row, the label must sit
                            // lower, so the leader needs a bend.
                            if (nOuterY < nLabelY)
                            {
                                int nTipX, nTipY;
                                // The tip lies 2 pixels outside the unexploded edge.
                                AngleMath.PolarToPoint(dMiddle, nRadiusX + 2, nRadiusY + 2, nCenterX, nCenterY, out nTipX, out nTipY);
                                if (nSide * nLabelY >= nSide * nTipY)
                                {
                                    ms.m_gx.DrawLine(pen, nInnerX, nInnerY, nTipX, nTipY);
                                    // Within a third of the label height, a single horizontal run
                                    // reaches the label. Otherwise the line runs to the pie's side
                                    // edge and then diagonally to the label.
                                    if (nLabelY - nTipY <= szLabel.Height / 3)
                                    {
                                        ms.m_gx.DrawLine(pen, nTipX, nTipY, nLabelX, nTipY);
                                    }
                                    else
                                    {
                                        ms.m_gx.DrawLine(pen, nTipX, nTipY, nEdgeX, nTipY);
                                        ms.m_gx.DrawLine(pen, nEdgeX, nTipY, nLabelX, nLabelY);
                                    }
                                }
                                else
                                {
                                    int nBendX, nBendY;
                                    // The bend lies on the line from the center through the outer
                                    // point. When that line is horizontal its y is the center's,
                                    // which avoids dividing by zero in the other formula.
                                    // Otherwise the bend is where the line meets the label's row.
                                    if (nOuterY == nCenterY)
                                    {
                                        nBendY = (nLabelX - nCenterX) * (nOuterY - nCenterY) / (nOuterX - nCenterX) + nCenterY;
                                        nBendX = nLabelX;
                                    }
                                    else
                                    {
                                        nBendX = (nLabelY - nCenterY) * (nOuterX - nCenterX) / (nOuterY - nCenterY) + nCenterX;
                                        nBendY = nLabelY;
                                    }

                                    // A bend past the pie's side edge is pulled back to the edge
                                    // while staying on the same line.
                                    if (leftSide ? nBendX < nEdgeX : nBendX > nEdgeX)
                                    {
                                        nBendX = nEdgeX;
                                        nBendY = (nBendX - nCenterX) * (nOuterY - nCenterY) / (nOuterX - nCenterX) + nCenterY;
                                    }

                                    ms.m_gx.DrawLine(pen, nInnerX, nInnerY, nBendX, nBendY);
                                    ms.m_gx.DrawLine(pen, nBendX, nBendY, nLabelX, nLabelY);
                                }
                            }
                            else
                            {
                                // The free row is at or above the outer point, so the label takes
                                // the outer point's y: one segment out, then one horizontal.
                                nLabelY = nOuterY;
                                ms.m_gx.DrawLine(pen, nInnerX, nInnerY, nOuterX, nOuterY);
                                ms.m_gx.DrawLine(pen, nOuterX, nOuterY, nLabelX, nLabelY);
                            }

                            // The next label in this column is pushed below this one.
                            if (leftSide)
                                nLeftLabelY = nLabelY + szLabel.Height;
                            else
                                nRightLabelY = nLabelY + szLabel.Height;
                        }
                        else
                        {
                            // Without lines, the label anchors on the ellipse edge at the middle
                            // angle and is aligned away from the pie by side and by half.
                            AngleMath.PolarToPoint(dMiddle, nRadiusX, nRadiusY, nSliceX, nSliceY, out nLabelX, out nLabelY);
                            rcLabel.Size = szLabel;

                            if (leftSide)
                            {
                                hAlign = StringAlignment.Far;
                                rcLabel.X = nLabelX - szLabel.Width;
                            }
                            else
                            {
                                hAlign = StringAlignment.Near;
                                rcLabel.X = nLabelX;
                            }

                            if (dMiddle > 180)
                            {
                                vAlign = StringAlignment.Far;
                                rcLabel.Y = nLabelY - szLabel.Height;
                            }
                            else
                            {
                                vAlign = StringAlignment.Near;
                                rcLabel.Y = nLabelY;
                            }

                            // For middle angles below 180 in 3D, labels drop by nDepth + 1 so they
                            // clear the slice thickness.
                            if (is3D && dMiddle < 180)
                            {
                                rcLabel.Y += nDepth + 1;
                                nLabelY += nDepth + 1;
                            }

                            // Move the label away from the previous one when they overlap
                            Rectangle rcOverlap = Rectangle.Intersect(rcLastLabel, rcLabel);
                            if (!rcOverlap.IsEmpty)
                            {
                                int nShift;
                                // The shift follows the middle angle in 90-degree sectors centered
                                // on 90, 180, 270 and 0, moving the box just past the previous
                                // label's facing edge. Example: previous bottom 120 and this top
                                // 110 shift it down by 11.
                                if (dMiddle >= 45 && dMiddle < 135)
                                {
                                    nShift = Math.Abs(rcLastLabel.Bottom - rcLabel.Top) + 1;
                                    nLabelY += nShift;
                                    rcLabel.Y += nShift;
                                }
                                else if (dMiddle >= 135 && dMiddle < 225)
                                {
                                    nShift = Math.Abs(rcLastLabel.Left - rcLabel.Right) + 1;
                                    nLabelX -= nShift;
                                    rcLabel.X -= nShift;
                                }
                                else if (dMiddle >= 225 && dMiddle < 315)
                                {
                                    nShift = Math.Abs(rcLastLabel.Top - rcLabel.Bottom) + 1;
                                    nLabelY -= nShift;
                                    rcLabel.Y -= nShift;
                                }
                                else
                                {
                                    nShift = Math.Abs(rcLastLabel.Right - rcLabel.Left) + 1;
                                    nLabelX += nShift;
                                    rcLabel.X += nShift;
                                }
                            }
                            // Overlap is checked only against the most recently placed edge label.
                            rcLastLabel = rcLabel;
                        }
                    }

                    pen.Dispose();
                    // RichText style is applied when the point labels ask for it; the DrawText
                    // helper is disposed after painting.
                    DrawTextStyles style = DrawTextStyles.None;
                    if (ms.m_attributesThis.pointLabels.richText)
                        style = DrawTextStyles.RichText;

                    DrawText dt = new DrawText(ms.m_attributesThis.pointLabels.textColor, hAlign, vAlign, style);
                    ms.PaintPointLabel(dt, label, new Point(nLabelX, nLabelY));
                    dt.Dispose();
                }

                // The next slice starts where this one ended; on the backward pass dSweep is
                // negative.
                dStart += dSweep;
                ms.EndLoop(0, 0);
            }

            // Restores the clip that was replaced before the loop.
            if (clip != null)
            {
                ms.m_gx.Clip = oldClip;
                clip.Dispose();
            }

            ms.m_nValues -= nPoints - 1;
            ms.m_currentPoint = ms.m_lastPoint;
        }
        #endregion

        #region IGalleryTypeHitTest Members

        /// <summary>
        /// Finds the slice under (x, y), sets ms.m_currentPoint to it and returns true. It returns
        /// false when the series total is 0, when the ellipse is degenerate, or when the point
        /// misses every slice; obj always stays null.
        /// </summary>
        bool IGalleryTypeHitTest.HitTest(int nGallery, PaintMarkBase ms, int x, int y, out IUIObject obj)
        {
            obj = null;
            if (ms.m_dTotalSeries == 0)
                return false;

            bool is3D = ms.IsFlag(AttributesFlags.Show3D);
            PercLabelInfo pi;
            int nCenterX, nCenterY, nRadiusX, nRadiusY, nDepth, nSep;
            Rectangle rcAux;
            bool adjusted;
            CalcRect(ms, out pi, out nCenterX, out nCenterY, out nRadiusX, out nRadiusY, out rcAux, out adjusted, out nDepth, out nSep);
            if (nRadiusX == 0 || nRadiusY == 0)
                return false;

            bool exploded = ms.m_attributesThis.sliceSeparation != 0 || ms.IsMulti(MultiFlag.SeparateSlice) || m_explodeMode != ExplodingMode.None;
            // dy is flipped so y grows upward. The angle uses the offsets divided by each radius,
            // which maps the ellipse onto a circle.
            int dy = nCenterY - y;
            int dx = x - nCenterX;
            int nDistance = (int)Math.Sqrt((double)(dx * dx) + (double)(dy * dy));
            double dAngle = AngleMath.GetAngle((double)dx / nRadiusX, (double)dy / nRadiusY);
            AngleMath.Normalize(ref dAngle);
            IData data = ms.m_scaleInfo.m_data;

            int nRotation = 0;
            if (!exploded && is3D && ms.m_engine3D.Rotated)
                nRotation = ms.m_engine3D.AngleY;

            // Slices are walked downward from StartAngle by subtracting each sweep, with the
            // engine rotation removed the same way Paint applies it.
            double dStart = m_startAngle - nRotation;
            AngleMath.Normalize(ref dStart);

            int nPoint = 0;
            // A clicked angle above the start means the walk must wrap. Example: start 90, total
            // 100, values 25, 25, 50 and angle 120. The scan goes negative at point 2 and steps
            // back to point 1 with 0 + 360; point 1 then ends at 270 and point 2 at 90, which is
            // below 120, so point 2 is hit.
            if (dAngle > dStart)
            {
                while (dStart >= 0)
                {
                    dStart -= Math.Abs(DataValues.ToVisibleValue(data.Y[ms.m_currentSeries, nPoint]) / ms.m_dTotalSeries * 360);
                    nPoint++;
                }
                nPoint--;
                dStart += Math.Abs(DataValues.ToVisibleValue(data.Y[ms.m_currentSeries, nPoint]) / ms.m_dTotalSeries * 360);
                dStart += 360;
            }

            // A slice is hit once its end angle drops below the clicked angle.
            for (; nPoint < data.Points; nPoint++)
            {
                double dValue = DataValues.ToVisibleValue(data.Y[ms.m_currentSeries, nPoint]);
                dStart -= Math.Abs(dValue / ms.m_dTotalSeries * 360);
                if (dStart >= dAngle)
                    continue;

                // The outer limit is the radius plus the explode offset at the clicked angle. The
                // inner limit is the explode offset plus any doughnut hole, both measured from the
                // center.
                int nOuter = 0;
                int nInner = 0;
                int nOffsetX = 0;
                int nOffsetY = 0;
                ms.SelectPoint(ms.m_currentSeries, nPoint, false);
                int nSeparation = OffsetExploded(ms.m_attributesThis.sliceSeparation, nPoint, data.Points);
                if (nSeparation != 0)
                {
                    nOffsetX = nSeparation * nRadiusX / 100;
                    nOffsetY = nSeparation * nRadiusY / 100;
                }

                int nEdgeX, nEdgeY;
                AngleMath.PolarToPoint(dAngle, nRadiusX + nOffsetX, nRadiusY + nOffsetY, 0, 0, out nEdgeX, out nEdgeY);
                nOuter = (int)Math.Sqrt((double)(nEdgeX * nEdgeX + nEdgeY * nEdgeY));

                if (nGallery == (int)Gallery.Doughnut)
                {
                    nOffsetX += nRadiusX * m_doughnutThickness / 100;
                    nOffsetY += nRadiusY * m_doughnutThickness / 100;
                }

                if (nOffsetX != 0 || nOffsetY != 0)
                {
                    int nHoleX, nHoleY;
                    AngleMath.PolarToPoint(dAngle, nOffsetX, nOffsetY, 0, 0, out nHoleX, out nHoleY);
                    nInner = (int)Math.Sqrt((double)(nHoleX * nHoleX + nHoleY * nHoleY));
                }

                // Outside the ring, only a 3D pie at angles of 180 and above can still hit through
                // its side band; the depth test below decides.
                if (nDistance > nOuter || nDistance < nInner)
                {
                    if (!is3D || dAngle < 180)
                        return false;

                    ms.m_currentPoint = nPoint;
                    return y + (nEdgeY - nCenterY) <= nDepth;
                }

                ms.m_currentPoint = nPoint;
                return true;
            }
            return false;
        }

        #endregion

        public override string ToString()
        {
            if (m_designStr != null)
                return m_designStr;
            return "Pie/Doughnut";
        }

        #region Properties

        [EldevexDescription("Pie.MaximumLabelMargin")]
        [DefaultValue(70)]
        [NotifyParentProperty(true)]
        public int MaximumLabelMargin
        {
            get { return m_labelsAngle; }
            // Clamped to 0 to 100. At 70, the pie keeps at least 30 percent of each dimension
            // after the label margins.
            set { m_labelsAngle = Math.Max(0, Math.Min(value, 100)); }
        }

        [NotifyParentProperty(true)]
        [EldevexDescription("Pie.Square")]
        [DefaultValue(true)]
        public bool Square
        {
            get { return (m_flags & PieOptions.Square2) != 0; }
            set { SetFlag(PieOptions.Square2, value); }
        }

        [EldevexDescription("Pie.Shadows")]
        [DefaultValue(false)]
        [NotifyParentProperty(true)]
        public bool Shadows
        {
            get { return (m_flags & PieOptions.Shadows2) != 0; }
            set { SetFlag(PieOptions.Shadows2, value); }
        }

        [EldevexDescription("Pie.LabelsInside")]
        [NotifyParentProperty(true)]
        [DefaultValue(true)]
        public bool LabelsInside
        {
            get { return (m_flags & PieOptions.LabelsInside2) != 0; }
            set { SetFlag(PieOptions.LabelsInside2, value); }
        }

        [EldevexDescription("Pie.ShowLines")]
        [DefaultValue(true)]
        [NotifyParentProperty(true)]
        public bool ShowLines
        {
            get { return (m_flags & PieOptions.ShowLines2) != 0; }
            set { SetFlag(PieOptions.ShowLines2, value); }
        }

        [EldevexDescription("Pie.ExplodingMode")]
        [DefaultValue(ExplodingMode.None)]
        [NotifyParentProperty(true)]
        public ExplodingMode ExplodingMode
        {
            get { return m_explodeMode; }
            set
            {
                m_explodeMode = value;
                Repaint();
            }
        }

        [EldevexDescription("Pie.SliceSeparation")]
        [DefaultValue(20)]
        [NotifyParentProperty(true)]
        public int SliceSeparation
        {
            get { return m_sliceSeparation; }
            set
            {
                m_sliceSeparation = value;
                Repaint();
            }
        }

        [NotifyParentProperty(true)]
        [EldevexDescription("Pie.Stacked")]
        [DefaultValue(false)]
        public bool Stacked
        {
            get { return (m_flags & PieOptions.Stacked2) != 0; }
            set
            {
                // Stacking changes the result of GetProperties, so the global properties are
                // recomputed and a gallery repaint is requested on top of SetFlag's own repaint.
                SetFlag(PieOptions.Stacked2, value);
                if (m_ambient != null)
                {
                    AttributesBase attributes = m_ambient.GlobalAttributes;
                    attributes.typeProp = attributes.galleryType.GetProperties((int)attributes.gallery);
                    m_ambient.Repaint(RepaintFlags.Data | RepaintFlags.FullRecalc | RepaintFlags.Gallery);
                }
            }
        }

        [EldevexDescription("Pie.DoughnutThickness")]
        [NotifyParentProperty(true)]
        [DefaultValue(50)]
        public int DoughnutThickness
        {
            get { return m_doughnutThickness; }
            set
            {
                // Clamped to 0 to 100. At 50, the hole is inset by half of each radius.
                m_doughnutThickness = Math.Max(0, Math.Min(value, 100));
                Repaint();
            }
        }

        [DefaultValue(10)]
        [EldevexDescription("Pie.LabelLineBreak")]
        [NotifyParentProperty(true)]
        public int LabelLineBreak
        {
            get { return m_labelLineBreak; }
            set
            {
                m_labelLineBreak = value;
                Repaint();
            }
        }

        [NotifyParentProperty(true)]
        [EldevexDescription("Pie.StartAngle")]
        [DefaultValue(90)]
        public int StartAngle
        {
            get { return m_startAngle; }
            set
            {
                // Not normalized here; Paint and HitTest normalize the angles they derive from it.
                m_startAngle = value;
                Repaint();
            }
        }

        #endregion
    }
}
