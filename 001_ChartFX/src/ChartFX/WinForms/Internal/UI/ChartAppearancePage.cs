/*
 * Builds and runs the general appearance tab of the chart options dialog: axes style, stacking,
 * smoothing, background and plot colors, palette, and the 3D view with a draggable rotation ball.
 * SetChart must run before the page is shown, because the controls are created the first time the
 * page becomes visible and InitTab and InitData read the chart while doing so. InitData copies the
 * chart's settings into the controls. The angle up-downs and mouse drags on the picture keep
 * xAngle and yAngle in step with the ball position through ContinueSlider. ApplyChanges writes the
 * controls back to the chart and repaints it.
 */
using System;
using System.Drawing;
using System.Resources;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using ChartFX.WinForms;

namespace ChartFX.WinForms.Internal.UI
{
    internal sealed class ChartAppearancePage : OptionsPage
    {
        ResourceSet rs;
        Chart chart;
        IAmbient ia;

        GroupBox groupEffects, groupColors, group3D;
        Label lbAxes, lbStacked;
        CommandComboBox cbAxes, cbStacked;
        CheckBox checkCluster, check3D, checkRotated;
        Label lbInsideColor, lbBackColor, lbPalette;
        CommandDropDown cbBackColor, cbInsideColor;
        ComboBox cbPalette;
        PictureBox pictureRotate;

        Label lbXAngle, lbYAngle;
        NumericUpDown udXAngle, udYAngle;
        CheckBox checkSmooth;

        /// <summary>
        /// Radius in screen pixels of the sphere the rotation ball moves on; while dragging, mouse
        /// positions farther than this from the picture center are ignored.
        /// </summary>
        private int cRadius;

        /// <summary>
        /// The 3D angles in degrees that the page edits; they reach View3D only when ApplyChanges
        /// runs.
        /// </summary>
        private int xAngle, yAngle;
        private Bitmap ballImage;
        /// <summary>
        /// Center of the ball in picture coordinates, set by ContinueSlider and used both for hit
        /// testing in MouseDown and for drawing in Paint.
        /// </summary>
        private Point ballPosition;
        private int ballWidth;		// assuming ball is square
        /// <summary>
        /// True between a MouseDown on the ball and the next MouseUp; MouseMove does nothing while
        /// it is false.
        /// </summary>
        private bool dragFlag = false;

        public ChartAppearancePage(ResourceSet rs)
        {
            this.rs = rs;

            ballPosition = new Point();
        }

        /// <summary>
        /// Stores the chart and its IAmbient view and takes the tab caption from the chart's string
        /// table; InitTab and InitData depend on this.chart being set here first.
        /// </summary>
        public override void SetChart(object ChartControl, IUIObject ui, OptionsDialog dialog)
        {
            this.chart = (Chart)ChartControl;
            ia = chart as IAmbient;
            Text = ia.GetStringFromTable("General");
        }

        public override bool AllowsEdit()
        {
            return true;
        }

        /// <summary>
        /// Controls are built the first time the page becomes visible; later shows find Controls
        /// non-empty and keep the existing controls along with their edited values.
        /// </summary>
        protected override void OnVisibleChanged(EventArgs ev)
        {
            if (Visible)
            {
                // create components for when this tab appears
                if (this.Controls.Count == 0)
                {
                    InitTab();
                }
            }
        }

        void InitTab()
        {
            SuspendLayout();
            ResourceContext rt = new ResourceContext(rs, typeof(ChartAppearancePage));
            CommandCollection c = this.chart.Commands;

            // The combo items are in the same order as the Stacked and AxesStyle values, because
            // InitData and ApplyChanges convert between SelectedIndex and the enum by a plain
            // cast.
            cbAxes = OptionsDialog.CreateCommandComboBox(rt, "cbAxes", c, -1, 64, -1);
            lbAxes = OptionsDialog.CreateLabel(rt, "lbAxes");

            cbStacked = OptionsDialog.CreateCommandComboBox(rt, "cbStacked", c, -1, 61, -1);
            lbStacked = OptionsDialog.CreateLabel(rt, "lbStacked");

            // color
            checkCluster = OptionsDialog.CreateCheckBox(rt, "checkCluster");
            check3D = OptionsDialog.CreateCheckBox(rt, "check3D");
            checkRotated = OptionsDialog.CreateCheckBox(rt, "checkRotated");

            lbInsideColor = OptionsDialog.CreateLabel(rt, "lbInsideColor");
            cbBackColor = OptionsDialog.CreateCommandControl(rt, "cbBackColor", c, 19, this.chart.BackColor.ToArgb());
            lbBackColor = OptionsDialog.CreateLabel(rt, "lbBackColor");
            cbInsideColor = OptionsDialog.CreateCommandControl(rt, "cbInsideColor", c, 19, this.chart.PlotAreaColor.ToArgb());
            lbPalette = OptionsDialog.CreateLabel(rt, "lbPalette");
            cbPalette = OptionsDialog.CreateComboBox(rt, "cbPalette");

            // rotation
            lbXAngle = OptionsDialog.CreateLabel(rt, "lbXAngle");
            udXAngle = OptionsDialog.CreateNumericUpDown(rt, "udXAngle");
            lbYAngle = OptionsDialog.CreateLabel(rt, "lbYAngle");
            udYAngle = OptionsDialog.CreateNumericUpDown(rt, "udYAngle");
            pictureRotate = OptionsDialog.CreatePictureBox(rt, "pictureRotate");
            checkSmooth = OptionsDialog.CreateCheckBox(rt, "checkSmooth");

            // These ranges bound the angles the user can type, and the drag code produces values
            // inside the same ranges.
            udXAngle.Increment = 5;
            udXAngle.Maximum = 90;
            udXAngle.Minimum = -90;
            udYAngle.Increment = 5;
            udYAngle.Maximum = 180;
            udYAngle.Minimum = -180;

            pictureRotate.Image = (Image)Chart.GetImage("Rotate.png", true);
            ((Bitmap)pictureRotate.Image).MakeTransparent(Color.Magenta);
            // ballImage holds square frames of side ballWidth placed side by side:
            // pictureRotate_Paint draws the first frame, or the one to its right when yAngle is
            // beyond ±90.
            ballImage = (Bitmap)Chart.GetImage("RotateBalls.png", true);
            ballImage.MakeTransparent(Color.Magenta);
            ballWidth = ballImage.Height;
            pictureRotate.SizeMode = PictureBoxSizeMode.StretchImage;

            // The sphere radius is 55 logical units, converted to screen units so that it matches
            // the picture box coordinates used by the drag math and ball placement.
            cRadius = ScaleInfoBase.LogicalToScreen(55);

            // building the interface
            this.groupEffects = OptionsDialog.CreateGroupBox(rt, "groupEffects", new Control[] { cbAxes, lbAxes, cbStacked, lbStacked, checkSmooth });
            this.groupColors = OptionsDialog.CreateGroupBox(rt, "groupColors", new Control[] { lbBackColor, cbBackColor, lbInsideColor, cbInsideColor, lbPalette, cbPalette });
            this.group3D = OptionsDialog.CreateGroupBox(rt, "group3D", new Control[] { checkCluster, check3D, checkRotated, lbXAngle, udXAngle, lbYAngle, udYAngle, pictureRotate });

            // obtain the palette
            cbPalette.DrawMode = DrawMode.OwnerDrawFixed;
            // Owner drawing lets each palette entry be shown as a color sample instead of as text.
            cbPalette.DrawItem += new DrawItemEventHandler(DrawItem);

            // event handling
            this.udXAngle.ValueChanged += new EventHandler(this.udXAngle_ValueChanged);
            // LostFocus reuses the value handler, so a value typed into the box is read again and
            // the ball moves once focus leaves the box.
            this.udXAngle.LostFocus += new EventHandler(this.udXAngle_ValueChanged);
            this.udYAngle.ValueChanged += new EventHandler(this.udYAngle_ValueChanged);
            this.udYAngle.LostFocus += new EventHandler(this.udYAngle_ValueChanged);
            this.pictureRotate.MouseDown += new MouseEventHandler(this.pictureRotate_MouseDown);
            this.pictureRotate.MouseUp += new MouseEventHandler(this.pictureRotate_MouseUp);
            this.pictureRotate.MouseMove += new MouseEventHandler(this.pictureRotate_MouseMove);
            this.pictureRotate.Paint += new PaintEventHandler(this.pictureRotate_Paint);
            this.check3D.CheckedChanged += new EventHandler(this.checkBox_CheckedChanged);
            this.checkRotated.CheckedChanged += new EventHandler(this.checkBox_CheckedChanged);

            this.Controls.AddRange(new System.Windows.Forms.Control[] { groupColors, groupEffects, group3D });
            this.Size = new Size(376, 222);
            this.TabIndex = 0;

            // InitData runs after the handlers are attached, so setting the up-down values there
            // also fires their ValueChanged handlers.
            InitData();
            ResumeLayout(false);
        }

        /// <summary>
        /// Writes the control states back to the chart, then repaints with a broad set of flags so
        /// that measuring, layout, legends and commands are redone.
        /// </summary>
        public override void ApplyChanges()
        {
            bool bChecked = check3D.Checked;
            // SelectedIndex maps directly to a Stacked value, and Stacked is assigned only when it
            // differs from the current value.
            Stacked s = (Stacked)cbStacked.SelectedIndex;
            if (s != this.chart.AllSeries.Stacked)
                this.chart.AllSeries.Stacked = s;

            this.chart.AxesStyle = (AxesStyle)cbAxes.SelectedIndex;
            Attributes3D ah = this.chart.View3D;
            ah.Cluster = this.checkCluster.Checked;
            ah.AngleX = xAngle;
            ah.AngleY = yAngle;
            ah.Rotated = this.checkRotated.Checked;
            ah.Enabled = bChecked;

            // An indeterminate box carries no definite smoothing choice, so Antialiasing is left
            // unchanged in that case.
            if (this.checkSmooth.CheckState != CheckState.Indeterminate)
                this.chart.Antialiasing = this.checkSmooth.Checked;

            // Items were added in PaletteNames order, so the selected index picks the full palette
            // name; an index of -1 leaves the palette unchanged.
            int n = this.cbPalette.SelectedIndex;
            if (n != -1)
                this.chart.Palette = ((IContainerX)this.chart).PaletteNames[this.cbPalette.SelectedIndex];

            // A result of -1 from SelectedId means no color was picked, so the chart color keeps
            // its value; any other id is resolved through the palette.
            int c = this.cbBackColor.SelectedId();
            if (c != -1)
                chart.BackColor = ia.GetPaletteColor(c);

            int d = this.cbInsideColor.SelectedId();
            if (d != -1)
                this.chart.PlotAreaColor = this.ia.GetPaletteColor(d);

            this.chart.RepaintParts(RepaintFlags.Animate | RepaintFlags.LocalLegend | RepaintFlags.Inner | RepaintFlags.NeedsMeasure | RepaintFlags.Outer
            | RepaintFlags.GlobalLegend | RepaintFlags.ApplyCommands | RepaintFlags.AllObjects | RepaintFlags.NeedsLayout 
			| RepaintFlags.HideOverlapedLabels);
        }

        /// <summary>
        /// Copies the chart's current settings into the controls; the cluster box is enabled only
        /// when the gallery type neither forces nor forbids clustering.
        /// </summary>
        void InitData()
        {
            // general tab
            this.checkCluster.Enabled = (this.chart.AllSeries.TypeProp & GalleryProp.MustCluster) == 0 && (this.chart.AllSeries.TypeProp & GalleryProp.NoCluster) == 0;
            Attributes3D y = this.chart.View3D;
            check3D.Checked = y.Enabled;
            this.checkCluster.Checked = y.Cluster;
            this.checkRotated.Checked = y.Rotated;
            this.xAngle = y.AngleX;
            this.yAngle = y.AngleY;
            this.cbStacked.SelectedIndex = (int)chart.AllSeries.Stacked;
            this.cbAxes.SelectedIndex = (int)chart.AxesStyle;
            this.checkSmooth.Checked = chart.Antialiasing;

            // Angles over 180 are shifted down by 360 to fit the signed up-down ranges; for
            // example, an AngleY of 350 becomes -10.
            if (this.xAngle > 180)
                this.xAngle -= 360;
            if (this.yAngle > 180)
                this.yAngle -= 360;

            // ValueChanged fires only when the value actually changes, so the explicit
            // ContinueSlider call places the ball even when the up-downs already held these
            // values.
            udXAngle.Value = this.xAngle;
            udYAngle.Value = this.yAngle;
            ContinueSlider();

            ComboBox.ObjectCollection items = this.cbPalette.Items;
            string[] objs = ((IContainerX)chart).PaletteNames;
            string palette = chart.Palette;

            // Each palette name is listed by its text after the last dot, or in full when it has
            // no dot, so "A.B" shows as "B". The entry whose full name equals chart.Palette
            // becomes selected, and the combo is disabled when there are no names.
            if (null != objs)
            {
                int j = 0;
                for (; j < objs.Length; j++)
                {
                    string aw, gp;
                    gp = objs[j];
                    int k = gp.LastIndexOf('.');
                    if (k != -1)
                        aw = gp.Substring(k + 1);
                    else
                        aw = gp;
                    int index = items.Add(aw);
                    if (gp == palette)
                        this.cbPalette.SelectedIndex = index;
                }
            }
            else
            {
                this.cbPalette.Enabled = false;
            }

            EnableControls();
        }

        /// <summary>
        /// check3D needs View3D changes to be allowed and a gallery without No3D. The rotation
        /// controls need 3D checked, rotation allowed, a gallery with neither No3D nor No3DView,
        /// and checkRotated checked.
        /// </summary>
        private void EnableControls()
        {
            bool enabled3D = this.check3D.Checked;
            this.check3D.Enabled = chart.IsChangeAllowed(AllowChanges.View3D) && (chart.AllSeries.TypeProp & GalleryProp.No3D) == 0;
            bool canRotate = chart.IsChangeAllowed(AllowChanges.Rotate) && (chart.AllSeries.TypeProp & (GalleryProp.No3D | GalleryProp.No3DView)) == 0;
            this.checkRotated.Enabled = enabled3D && canRotate;
            bool rotated = canRotate && enabled3D && this.checkRotated.Checked;
            this.pictureRotate.Enabled = rotated;
            this.udXAngle.Enabled = rotated;
            this.udYAngle.Enabled = rotated;
        }

        // cbPalette event handling
        private void DrawItem(object sender, DrawItemEventArgs e)
        {
            string sPalette;
            // A negative index means no item, so the chart's current palette is drawn; otherwise
            // the index selects from PaletteNames, which matches the order in which the items were
            // added.
            if (e.Index < 0)
                sPalette = chart.Palette;	// put up (default) if no names
            else
                sPalette = ((IContainerX)chart).PaletteNames[e.Index];

            if (null != sPalette)
            {
                ChartUtilities.DrawPaletteSample(e.Graphics, e.Bounds, sPalette,
                    ((e.State & DrawItemState.Selected) != 0));
            }
        }

        // sliders
        private void udXAngle_ValueChanged(object sender, EventArgs e)
        {
            // Stores the new angle, moves the ball to match it and repaints the picture; the Y
            // handler below does the same for yAngle.
            xAngle = Convert.ToInt16(udXAngle.Value, CultureInfo.CurrentCulture);
            ContinueSlider();
            pictureRotate.Invalidate();
        }
        private void udYAngle_ValueChanged(object sender, EventArgs e)
        {
            yAngle = Convert.ToInt16(udYAngle.Value, CultureInfo.CurrentCulture);
            ContinueSlider();
            pictureRotate.Invalidate();
        }
        /// <summary>
        /// A change in either 3D box can enable or disable the rotation controls, so the enabled
        /// states are derived again.
        /// </summary>
        private void checkBox_CheckedChanged(object sender, System.EventArgs e)
        {
            EnableControls();
        }

        private void pictureRotate_MouseDown(object sender, MouseEventArgs e)
        {
            // A drag starts only when the press falls inside the ballWidth square centered on the
            // ball.
            Rectangle rect = new Rectangle(ballPosition.X - ballWidth / 2,
                ballPosition.Y - ballWidth / 2,
                ballWidth, ballWidth);
            if (!rect.Contains(e.X, e.Y))
                return;

            dragFlag = true;
            try	// could raise a SecurityException if we don't have
            {	// UnmanagedCode permissions (see MSDN remarks)
                pictureRotate.Capture = true;
            }
            catch (System.Security.SecurityException)
            {
            }
        }
        private void pictureRotate_MouseUp(object sender, MouseEventArgs e)
        {
            dragFlag = false;
            try
            { // could raise a SecurityException if we don't have
                // UnmanagedCode permissions (see MSDN remarks)
                pictureRotate.Capture = false;
            }
            catch (System.Security.SecurityException)
            {
            }
        }
        private void pictureRotate_MouseMove(object sender, MouseEventArgs e)
        {
            if (!dragFlag)
                return;

            // The mouse position is taken relative to the picture center, with Y pointing up, and
            // treated as a point on a sphere of radius cRadius; points outside the sphere's
            // outline are ignored.
            int w = pictureRotate.Width / 2;
            int h = pictureRotate.Height / 2;
            // get mouse coordinates
            double mouseX = e.X - w;
            double mouseY = h - e.Y;
            double mouseX2 = mouseX * mouseX;
            double mouseY2 = mouseY * mouseY;
            double queer = cRadius * cRadius;
            if ((mouseX2 + mouseY2) > queer)
                return;

            // otherObj is the depth of that sphere point toward the viewer. xAngle is acos(depth /
            // sqrt(depth² + y²)) and yAngle is 90 minus asin(depth / sqrt(depth² + x²)). At the
            // center the depth equals cRadius, giving 0 and 0. At the top edge the depth is 0,
            // giving an xAngle of 90, and the zero-hypotenuse check sets yAngle to 0 instead of
            // dividing by zero.
            double otherObj = System.Math.Sqrt(queer - mouseX2 - mouseY2);
            double otherObj2 = otherObj * otherObj;
            double hypotenuseOne = System.Math.Sqrt(otherObj2 + mouseY2);
            double hypotenuseTwo = System.Math.Sqrt(otherObj2 + mouseX2);

            if (hypotenuseOne == 0)
            {
                xAngle = 0;
            }
            else
            {
                double aM1 = System.Math.Acos(otherObj / hypotenuseOne);
                xAngle = (int)System.Math.Round(AngleMath.RadiansToDegrees(aM1));
            }

            if (hypotenuseTwo == 0)
            {
                yAngle = 0;
            }
            else
            {
                double rA = System.Math.Asin(otherObj / hypotenuseTwo);
                yAngle = 90 - (int)System.Math.Round(AngleMath.RadiansToDegrees(rA));
            }

            // Holding Shift reflects yAngle about 90, reaching the range 90..180. The signs then
            // follow the mouse quadrant: xAngle turns negative below the center and yAngle turns
            // negative left of it.
            if ((System.Windows.Forms.Control.ModifierKeys & System.Windows.Forms.Keys.Shift) != 0)
                yAngle = 180 - yAngle;
            if (mouseY < 0)
                xAngle = -xAngle;
            if (mouseX < 0)
                yAngle = -yAngle;
            // Keeps both angles within -180..180, the same span as the signed up-down range.
            if (xAngle > 180)
                xAngle -= 360;
            if (yAngle > 180)
                yAngle -= 360;

            // Assigning the up-downs fires their ValueChanged handlers, which recompute
            // ballPosition and repaint, so the ball follows the drag.
            this.udXAngle.Value = xAngle;
            this.udYAngle.Value = yAngle;
        }

        private void pictureRotate_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            // Nothing is drawn while rotation is disabled; otherwise one ball frame is drawn
            // centered on ballPosition.
            if (!pictureRotate.Enabled)
                return;

            Rectangle imageRct;
            if (yAngle < -90 || yAngle > 90)
                imageRct = new Rectangle(ballWidth, 0, ballWidth, ballWidth);
            else
                imageRct = new Rectangle(0, 0, ballWidth, ballWidth);

            e.Graphics.DrawImage(ballImage, ballPosition.X - ballWidth / 2, ballPosition.Y - ballWidth / 2,
                imageRct, GraphicsUnit.Pixel);
        }

        /// <summary>
        /// helper method used to calculate sphere coordinates from 3d angles
        /// </summary>
        private void ContinueSlider()
        {
            // With a as the X angle and s = sin(yAngle), the horizontal offset is sqrt(r²·s²·cos²a
            // / (1 − sin²a·s²)) and the vertical offset is sqrt((r² − horizontal²)·sin²a), each
            // signed by its angle. At 0,0 the ball sits at the center; a yAngle of 90 moves it
            // cRadius to the right, and an xAngle of 90 moves it cRadius up. When the divisor is
            // zero, zSq stays r², so the vertical offset is 0.
            double xRad = Math.Sin(AngleMath.DegreesToRadians(xAngle));
            double yRad = Math.Cos(AngleMath.DegreesToRadians(xAngle));
            double yY = Math.Cos(AngleMath.DegreesToRadians(90 - yAngle));
            double ySq = cRadius * cRadius;
            double xSq = 1 - (xRad * xRad * yY * yY);
            double zSq = ySq;
            if (xSq != 0)
            {
                zSq = Math.Abs(ySq * yY * yY * yRad * yRad / xSq);
            }
            double tmp = Math.Abs((ySq - zSq) * xRad * xRad);
            int x = (int)Math.Sqrt(zSq);
            int y = (int)Math.Sqrt(tmp);
            if (yAngle < 0)
                x = -x;
            if (xAngle < 0)
                y = -y;

            // Y is subtracted because screen Y grows downward while the computed offset grows
            // upward, the same convention the mouse conversion in pictureRotate_MouseMove uses.
            int halfWidth = pictureRotate.Width / 2;
            int halfHeight = pictureRotate.Height / 2;
            ballPosition.X = halfWidth + x;
            ballPosition.Y = halfHeight - y;
        }
    }
}
