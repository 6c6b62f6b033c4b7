/*
 * Edits one chart axis on a tab of the options dialog: whether it shows, its major grid, its
 * interlaced bands, and either an automatic scale or a typed minimum and maximum. SetChart picks
 * the axis, which is the Axis passed in or else the chart's main Y axis. The controls are built
 * and filled from the axis only when the tab first becomes visible. CanApply then checks the typed
 * bounds, and ApplyChanges writes everything back to the same axis. When the tab was never shown,
 * both CanApply and ApplyChanges do nothing.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Windows.Forms;
using ChartFX.WinForms;

namespace ChartFX.WinForms.Internal.UI
{
    /// <summary>
    /// The axis page of the options dialog: whether the axis picked (the main Y axis when no axis was
    /// picked) shows, with its grid and interlaced bands, and its minimum and maximum or an automatic
    /// scale.
    /// </summary>
    internal sealed class AxisPropertyPage : OptionsPage
    {
        ResourceSet rs;
        Chart chart;
        Axis axis;

        GroupBox groupAxis, groupScale;
        CheckBox checkVisible, checkGrid, checkInterlaced, checkAutoScale;
        Label lbMin, lbMax;
        TextBox textMin, textMax;

        public AxisPropertyPage(ResourceSet rs)
        {
            this.rs = rs;
        }

        public override void SetChart(object ChartControl, IUIObject ui, OptionsDialog dialog)
        {
            this.chart = (Chart)ChartControl;
            // The picked object may be a series or other element; anything that is not an Axis
            // falls back to AxisY below.
            this.axis = ui as Axis;
            if (this.axis == null)
                this.axis = this.chart.AxisY;
            Text = ((IAmbient)this.chart).GetStringFromTable("Axis");
        }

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
            ResourceContext rt = new ResourceContext(rs, typeof(AxisPropertyPage));

            checkVisible = OptionsDialog.CreateCheckBox(rt, "checkVisible");
            checkGrid = OptionsDialog.CreateCheckBox(rt, "checkGrid");
            checkInterlaced = OptionsDialog.CreateCheckBox(rt, "checkInterlaced");
            checkAutoScale = OptionsDialog.CreateCheckBox(rt, "checkAutoScale");
            lbMin = OptionsDialog.CreateLabel(rt, "lbMin");
            textMin = OptionsDialog.CreateTextBox(rt, "textMin");
            lbMax = OptionsDialog.CreateLabel(rt, "lbMax");
            textMax = OptionsDialog.CreateTextBox(rt, "textMax");

            this.groupAxis = OptionsDialog.CreateGroupBox(rt, "groupAxis", new Control[] { checkVisible, checkGrid, checkInterlaced });
            this.groupScale = OptionsDialog.CreateGroupBox(rt, "groupScale", new Control[] { checkAutoScale, lbMin, textMin, lbMax, textMax });

            this.checkAutoScale.CheckedChanged += new EventHandler(this.checkAutoScale_CheckedChanged);

            this.Controls.AddRange(new System.Windows.Forms.Control[] { groupAxis, groupScale });
            this.Size = new Size(376, 222);
            this.TabIndex = 0;

            InitData();
            ResumeLayout(false);
        }

        void InitData()
        {
            checkVisible.Checked = axis.Visible;
            checkGrid.Checked = axis.Grids.Major.Visible;
            checkInterlaced.Checked = axis.Grids.Interlaced;
            checkAutoScale.Checked = axis.AutoScale;
            // Current culture is used both here and when parsing, so a value like 1.5 shown as
            // "1,5" in some locales parses back unchanged.
            textMin.Text = axis.Min.ToString(CultureInfo.CurrentCulture);
            textMax.Text = axis.Max.ToString(CultureInfo.CurrentCulture);
            // Called directly because CheckedChanged fires only on a change; with AutoScale false
            // the box stays unchecked, no event fires, and the bounds would otherwise keep their
            // default enabled state.
            checkAutoScale_CheckedChanged(null, EventArgs.Empty);
        }

        void checkAutoScale_CheckedChanged(object sender, EventArgs e)
        {
            textMin.Enabled = textMax.Enabled = !checkAutoScale.Checked;
        }

        /// <summary>A fixed scale needs a minimum and a maximum that read as numbers.</summary>
        public override bool CanApply()
        {
            // A null textMin means InitTab never ran; with automatic scaling the typed bounds are
            // ignored, so neither case needs checking.
            if (textMin == null || checkAutoScale.Checked)
                return true;
            // Only whether both texts parse matters; the parsed value is thrown away.
            double value;
            return double.TryParse(textMin.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out value)
                && double.TryParse(textMax.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out value);
        }

        public override void ApplyChanges()
        {
            // Nothing changed while the tab was never shown.
            if (textMin == null)
                return;
            axis.Visible = checkVisible.Checked;
            axis.Grids.Major.Visible = checkGrid.Checked;
            axis.Grids.Interlaced = checkInterlaced.Checked;
            if (checkAutoScale.Checked)
            {
                // Min and Max are left as they were, so switching back to a fixed scale shows the
                // old bounds.
                axis.AutoScale = true;
            }
            else
            {
                axis.AutoScale = false;
                // Parse throws on bad text, so this branch relies on CanApply having returned
                // true.
                axis.Min = double.Parse(textMin.Text, NumberStyles.Float, CultureInfo.CurrentCulture);
                axis.Max = double.Parse(textMax.Text, NumberStyles.Float, CultureInfo.CurrentCulture);
            }
        }
    }
}
