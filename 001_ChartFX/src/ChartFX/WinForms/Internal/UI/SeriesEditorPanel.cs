/*
 * Provides the "Series" page of the chart options dialog, which edits the gallery, fill, marker,
 * bar and border settings of one series or of all series at once. LoadSeries chooses the target
 * from the selected object, and the controls are built lazily the first time the page becomes
 * visible. While the user edits, the chosen values are held in private fields and previewed in
 * owner-drawn lists; nothing touches the chart until ApplyToSeries writes the fields and controls
 * back and repaints. The gallery's property flags, cached by GetGalleryProperties, decide which
 * groups are shown and which controls are enabled.
 */
using System;
using System.Globalization;
using System.Resources;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace ChartFX.WinForms.Internal.UI
{
	/// <exclude />
    internal sealed class SeriesEditorPanel : OptionsPage
    {
        private GroupBox groupBorder;
        private GroupBox groupMarker;
        private CheckBox checkPointLabels;
        private Label lbMarkerShape;
        private GroupBox groupFill;
        private Label lbFillColor;
        private CheckBox checkUseBorderForLines;
        private Label lbSeries;
        private ComboBox cbBorderStyle;
        private Label lbBorderWeight;
        private ComboBox cbBorderWeight;
        private Label lbMarkerSize;
        private Label lbBorderStyle;
        private Label lbBorderColor;
        private Label lbGallery;
        private Label lbScheme;
        private Label lbPattern;
        private Label lbAlternateColor;
        private Label lbBorderEffect;
        private ComboBox cbMarkerShape;
        private ComboBox cbPattern;
        private ComboBox cbBorderEffect;
        private NumericUpDown udMarkerSize;
        private CheckBox checkBorder;
        private RadioButton radioSquare;
        private RadioButton radioCylinder;
        private RadioButton radioCone;
        private Label lbGapWidth;
        private NumericUpDown udGapWidth;
        private GroupBox groupBar;
        private CommandDropDown cbAlternateColor;
        private CommandDropDown cbFillColor;
        private CommandDropDown cbBorderColor;
        private CommandComboBox cbGallery;
        private CommandComboBox cbScheme;

        /// <summary>
        /// Resources passed to the constructor; InitInterface reads control text and layout from
        /// them.
        /// </summary>
        private ResourceSet resourceSet;
        private Chart chart;
        private IAmbient ambientSelection;
        /// <summary>
        /// The series being edited: one series, or chart.AllSeries when selection is -1.
        /// </summary>
        private SeriesAttributes sselection;
        /// <summary>
        /// Index of the edited series, or -1 for all series; most enable rules and ApplyToSeries
        /// branch on its sign.
        /// </summary>
        private int selection;
        /// <summary>
        /// Translucent highlight brush for selected list items; created on first draw and disposed
        /// with the handle.
        /// </summary>
        private Brush fgBrush;
        /// <summary>
        /// Staged gallery and visual values: UpdateUserInterface loads them, the event handlers
        /// change them, the previews draw with them and ApplyToSeries writes them to the chart.
        /// </summary>
        private Gallery gallery;
        private bool onlyOneSeriesAllowed;
        private BarShape barShape;
        /// <summary>
        /// Flags of the staged gallery, refreshed by GetGalleryProperties whenever the gallery may
        /// have changed.
        /// </summary>
        private GalleryProp properties;
        private FillMode fillMode;
        private Color fillColor;
        private Color alternateColor;
        private Color borderColor;
        private BorderEffect borderEffect;  

        /// <exclude />
        public SeriesEditorPanel(ResourceSet rmCommands)
        {
            resourceSet = rmCommands;
        }

        /// <exclude />
        public override void LoadSeries(Object context, IUIObject selectedObject, OptionsDialog dialog)
        {
            // The context must be a Chart; it also serves as the ambient source for localized
            // strings and default colors.
            chart = (Chart) context;
            ambientSelection = chart;
            Text = ambientSelection.GetStringFromTable("Series");

            PointHitElement ap = selectedObject as PointHitElement;
            if (ap != null)
            {
                // With a multi-mask the chart's own series object is edited; otherwise a new
                // SeriesAttributes is built for that index.
                sselection = chart.HasMultiMask() ? chart.Series[ap.SeriesIndex()] : new SeriesAttributes(ambientSelection, ap.SeriesIndex());
                selection = ap.SeriesIndex();
                // A clicked point takes priority over the other selection kinds.
                return;
            }

            SeriesAttributes sa = selectedObject as SeriesAttributes;
            if (sa != null)
            {
                sselection = sa;
                selection = sa.Series;
            }
            else
            {
                // Any other selection, including null, edits every series at once.
                sselection = chart.AllSeries;
                selection = -1; // represents all series
            }
        }
        public override bool CanApply()
        {
            return true;
        }
        /// <exclude />
        protected override void OnVisibleChanged(EventArgs ev)
        {
            // Builds the controls only on the first show; the Controls.Count test keeps later
            // visibility changes from building them again.
            if (Visible && Controls.Count == 0)
            {
                InitInterface();
            }
        }
        /// <exclude />
        protected override void OnHandleDestroyed(EventArgs e)
        {
            // The brush is created when a list item is first drawn and released when the handle goes away.
            base.OnHandleDestroyed(e);
            if (fgBrush != null)
            {
                fgBrush.Dispose();
                fgBrush = null;
            }
        }
        private void InitInterface()
        {
            SuspendLayout();
            
            // Each control takes its text and layout from these resources, keyed by the control's
            // name.
            ResourceContext resources = new ResourceContext(resourceSet, typeof(SeriesEditorPanel));
            CommandCollection commands = chart.Commands;
            
            this.lbBorderColor = OptionsDialog.CreateLabel(resources, "lbBorderColor");
            this.checkUseBorderForLines = OptionsDialog.CreateCheckBox(resources, "checkUseBorderForLines");
            this.lbFillColor = OptionsDialog.CreateLabel(resources, "lbFillColor");
            // Color pickers start from the current ARGB values of the edited series.
            this.cbFillColor = OptionsDialog.CreateCommandControl(resources, "cbFillColor", commands, 19, sselection.Color.ToArgb());
            this.checkPointLabels = OptionsDialog.CreateCheckBox(resources, "checkPointLabels");
            this.udMarkerSize = OptionsDialog.CreateNumericUpDown(resources, "udMarkerSize");
            this.lbMarkerSize = OptionsDialog.CreateLabel(resources, "lbMarkerSize");
            this.cbMarkerShape = OptionsDialog.CreateComboBox(resources, "cbMarkerShape");
            this.lbMarkerShape = OptionsDialog.CreateLabel(resources, "lbMarkerShape");
            this.lbGallery = OptionsDialog.CreateLabel(resources, "lbGallery");
            this.cbGallery = OptionsDialog.CreateCommandComboBox(resources, "cbGallery", commands, 27, 41, -1);
            this.cbBorderStyle = OptionsDialog.CreateComboBox(resources, "cbBorderStyle");
            this.cbBorderColor = OptionsDialog.CreateCommandControl(resources, "cbBorderColor", commands, 19, sselection.Border.Color.ToArgb());
            this.lbBorderWeight = OptionsDialog.CreateLabel(resources, "lbBorderWeight");
            this.lbBorderStyle = OptionsDialog.CreateLabel(resources, "lbBorderStyle");
            this.cbBorderWeight = OptionsDialog.CreateComboBox(resources, "cbBorderWeight");
            this.lbSeries = OptionsDialog.CreateLabel(resources, "lbSeries");
            this.lbBorderEffect = OptionsDialog.CreateLabel(resources, "lbBorderEffect");
            this.cbBorderEffect = OptionsDialog.CreateComboBox(resources, "cbBorderEffect");
            this.lbScheme = OptionsDialog.CreateLabel(resources, "lbScheme");
            this.cbScheme = OptionsDialog.CreateCommandComboBox(resources, "cbScheme", commands, -1, 68, -1);
            this.lbPattern = OptionsDialog.CreateLabel(resources, "lbPattern");
            this.cbPattern = OptionsDialog.CreateComboBox(resources, "cbPattern");
            this.lbAlternateColor = OptionsDialog.CreateLabel(resources, "lbAlternateColor");
            this.cbAlternateColor = OptionsDialog.CreateCommandControl(resources, "cbAlternateColor", commands, 19, sselection.AlternateColor.ToArgb());
            this.checkBorder = OptionsDialog.CreateCheckBox(resources, "checkBorder");
            this.lbGapWidth = OptionsDialog.CreateLabel(resources, "lbGapWidth");
            this.udGapWidth = OptionsDialog.CreateNumericUpDown(resources, "udGapWidth");
            this.radioSquare = OptionsDialog.CreateRadioButton(resources, "radioSquare");
            this.radioCylinder = OptionsDialog.CreateRadioButton(resources, "radioCylinder");
            this.radioCone = OptionsDialog.CreateRadioButton(resources, "radioCone");
            // A marker size of zero is not offered by default, but UpdateUserInterface lowers this
            // minimum if the series already uses a smaller size.
            udMarkerSize.Minimum = 1;
            udGapWidth.Increment = 10;
            groupFill = OptionsDialog.CreateGroupBox(resources, "groupFill", new Control[] {lbFillColor, cbFillColor, lbScheme, cbScheme, lbPattern, cbPattern, lbAlternateColor, cbAlternateColor});            
            groupMarker = OptionsDialog.CreateGroupBox(resources, "groupMarker", new Control[] {udMarkerSize, lbMarkerSize, cbMarkerShape, lbMarkerShape, checkUseBorderForLines});
            groupBar = OptionsDialog.CreateGroupBox(
                resources, "groupBar", new Control[]
                                                      {
                                                          lbGapWidth, udGapWidth, radioSquare, radioCylinder, radioCone
                                                      });
            groupBorder = OptionsDialog.CreateGroupBox(
                resources, "groupBorder", new Control[]
                                              {
                                                  cbBorderStyle, cbBorderColor, lbBorderWeight, lbBorderStyle,
                                                  lbBorderColor, cbBorderWeight, lbBorderEffect, cbBorderEffect,
                                                  checkBorder
                                              });
        
            // Each list's item index is the matching enum value, which is what lets ApplyToSeries
            // cast SelectedIndex straight back to the enum.
            ChartUtilities.Fill(cbMarkerShape, typeof(MarkerShape));
            ChartUtilities.Fill(cbPattern, typeof(HatchStyle));
            ChartUtilities.Fill(cbBorderStyle, typeof(DashStyle));
            // Drops the final DashStyle value (Custom), so the remaining indexes still match the
            // enum values.
            cbBorderStyle.Items.RemoveAt(cbBorderStyle.Items.Count-1);
            // Weight item i stands for width i + 1; ApplyToSeries and UpdateUserInterface both
            // rely on that offset.
            ChartUtilities.Fill(cbBorderWeight, 1, 5);
            ChartUtilities.Fill(cbBorderEffect, typeof(BorderEffect));

            // Owner drawing lets these lists show previews of shapes, hatches and lines instead of
            // plain text.
            cbMarkerShape.DrawMode = DrawMode.OwnerDrawFixed;
            cbPattern.DrawMode = DrawMode.OwnerDrawFixed;
            cbBorderStyle.DrawMode = DrawMode.OwnerDrawFixed;
            cbBorderWeight.DrawMode = DrawMode.OwnerDrawFixed;
            cbBorderEffect.DrawMode = DrawMode.OwnerDrawFixed;

            cbMarkerShape.DrawItem += this.DrawShapeItem;
            cbPattern.DrawItem += this.DrawPatternItem;
            cbBorderStyle.DrawItem += this.DrawStyleItem;
            cbBorderWeight.DrawItem += this.DrawWeightItem;
            cbBorderEffect.DrawItem += DrawBorderEffect;

            // Commit events only update the staged fields and the enabled state; the chart itself
            // is not changed until ApplyToSeries runs.
            cbBorderEffect.SelectionChangeCommitted += new EventHandler(this.cbBorderEffect_SelectionChangeCommitted);
            cbScheme.SelectionChangeCommitted += new EventHandler(this.cbScheme_SelectionChangeCommitted);
            cbGallery.SelectionChangeCommitted += new EventHandler(this.cbGallery_SelectionChangeCommitted);
            this.cbAlternateColor.AddSelectionChanged(new EventHandler(this.cbAlternateColor_SelectionChangeCommitted));
            this.cbFillColor.AddSelectionChanged(new EventHandler(this.cbFillColor_SelectionChangeCommitted));
            this.cbBorderColor.AddSelectionChanged(new EventHandler(this.cbBorderColor_SelectionChangeCommitted));
            // Attached before UpdateUserInterface, so setting checkBorder while loading also
            // refreshes the enabled states.
            checkBorder.CheckedChanged += new EventHandler(this.checkBorder_CheckedChanged);           

            Controls.AddRange(new Control[] {checkPointLabels, groupMarker, groupBar, groupBorder, groupFill, lbSeries, lbGallery, cbGallery});
            // Fills the controls from the edited series before the next handler is attached, so
            // loading the check box does not raise a CheckUseBorder call of its own.
            UpdateUserInterface();
            checkUseBorderForLines.CheckedChanged += new EventHandler(checkUseBorderForLines_CheckedChanged);

            ResumeLayout(false);
        }
        /// <exclude />
        public override void ApplyToSeries()
        {
            CultureInfo ci = CultureInfo.CurrentCulture;

            SeriesAttributes sa;
            // For all series, sa is chart.AllSeries, as set by LoadSeries.
            if (selection < 0)
                sa = sselection;
            else
                sa = chart.Series[selection];

            // With selection -1, SetSeriesGallery receives -1, the all-series index.
            if (sa.Gallery != gallery)
                chart.SetSeriesGallery(selection, (int) gallery);

            // Fill and alternate colors are written only for a single series, matching
            // ApplyPropertyStatus, which disables those pickers for all series.
            if (selection >= 0)
            {
                if (sa.Color != fillColor)
                    sa.Color = fillColor;
                if (sa.AlternateColor != alternateColor)
                    sa.AlternateColor = alternateColor;
            }

            int markerShape = cbMarkerShape.SelectedIndex;
            // An index of -1 (nothing chosen) leaves the marker shape unchanged.
            if (markerShape >= 0)
                sa.MarkerShape = (MarkerShape) markerShape;

            sa.FillMode = fillMode;
            HatchStyle pattern = (HatchStyle) cbPattern.SelectedIndex;
            if (sa.Pattern != pattern)
                sa.Pattern = pattern;

            // The gallery may have changed on this page, so its flags are fetched again before
            // deciding where the pen settings go.
            GetGalleryProperties();
            bool needsPen = ((properties & GalleryProp.NeedPen) != 0);
            // Galleries that need a pen draw lines, so weight and style go to Line; they also go
            // to Border when the gallery has no pen or the border is used for lines.
            if (needsPen)
            {
                // Weight index 2, for example, becomes width 3.
                sa.Line.Width = (short) (cbBorderWeight.SelectedIndex + 1);
                sa.Line.Style = (DashStyle) cbBorderStyle.SelectedIndex;
            }
            if (!needsPen || checkUseBorderForLines.Checked)
            {
                sa.Border.Width = (short) (cbBorderWeight.SelectedIndex + 1);
                sa.Border.Style = (DashStyle) cbBorderStyle.SelectedIndex;
            }
            if (sa.Border.Color != borderColor)
                sa.Border.Color = borderColor;

            sa.Border.Effect = borderEffect;
            sa.Border.Visible = checkBorder.Checked;
            sa.Border.UseForLines = this.checkUseBorderForLines.Checked;
            sa.PointLabels.Visible = this.checkPointLabels.Checked;

            sa.MarkerSize = Convert.ToInt16(this.udMarkerSize.Value, ci);
            // Gap width is the complement of volume: a gap of 30 stores a volume of 70.
            sa.Volume = (short) (100 - Convert.ToInt16(this.udGapWidth.Value, ci));
            // Defaults to Cone when neither of the other two buttons is checked.
            sa.BarShape = radioSquare.Checked ? BarShape.Square : radioCylinder.Checked ? BarShape.Cylinder : BarShape.Cone;
            // A single series drops values that merely repeat the all-series settings, so they
            // keep following later all-series changes.
            if (selection != -1)
                RemoveInheritedAttributes(sa);
            // Repaints every part except the appearance recalculation.
            chart.RepaintParts(RepaintFlags.All & ~RepaintFlags.RecalcAppearance);
        }
        /// <summary>
        /// For each attribute code from BarShape up to the highest code, removes the series' own
        /// value when it equals the all-series value. Codes with no value on either side are left
        /// alone. The delayed multi-mask flag is then cleared on the chart.
        /// </summary>
        private void RemoveInheritedAttributes(SeriesAttributes series)
        {
            // The highest code is taken as the count of enum values minus one.
            AttributeCode last = (AttributeCode) (Enum.GetValues(typeof(AttributeCode)).Length - 1);
            SeriesAttributes all = chart.AllSeries;
            for (AttributeCode code = AttributeCode.BarShape; code <= last; code++)
            {
                // The false argument is passed to both reads, so the two values come from the same
                // kind of lookup before they are compared.
                object allValue = all.GetAttribute(code, false);
                object seriesValue = series.GetAttribute(code, false);
                if (seriesValue != null && allValue != null && allValue.Equals(seriesValue))
                    series.RemoveAttribute(code);
            }
            chart.RemoveAttribute(AttributeCode.DelayedMultiMask);
        }
        private void UpdateUserInterface()
        {
            // The heading shows the series' own text for one series and a localized "AllSeries"
            // string otherwise.
            if (selection >= 0)
                lbSeries.Text = sselection.ToString();
            else
                lbSeries.Text = ambientSelection.GetStringFromTable("AllSeries");

            fillMode = sselection.FillMode;
            fillColor = sselection.Color;
            // An empty color is shown as the default color of that series; for all series, series
            // 0's default is used.
            if (fillColor.IsEmpty)
                this.fillColor = ambientSelection.GetDefaultSeriesColor(selection >= 0 ? selection : 0);

            alternateColor = sselection.AlternateColor;
            gallery = sselection.Gallery;
            GetGalleryProperties();
            bool needsPen = ((properties & GalleryProp.NeedPen) != 0);
            this.checkUseBorderForLines.Checked = sselection.Border.UseForLines;

            // This mirrors ApplyToSeries: a pen gallery that does not use the border for lines
            // shows the Line settings; every other gallery shows the Border settings.
            if (needsPen && !sselection.Border.UseForLines)
            {
                // Width 1 maps to index 0.
                cbBorderWeight.SelectedIndex = sselection.Line.Width - 1;
                cbBorderStyle.SelectedIndex = (int) sselection.Line.Style;
            }
            else
            {
                cbBorderWeight.SelectedIndex = sselection.Border.Width - 1;
                cbBorderStyle.SelectedIndex = (int) sselection.Border.Style;
            }

            this.borderEffect = sselection.Border.Effect;
            this.borderColor = sselection.Border.Color;
            this.checkBorder.Checked = sselection.Border.Visible;
            // The scheme list's indexes are FillMode values, so the cast in
            // cbScheme_SelectionChangeCommitted restores the same mode.
            this.cbScheme.SelectedIndex = (int) fillMode;
            this.cbPattern.SelectedIndex = (int) sselection.Pattern;
            this.cbBorderEffect.SelectedIndex = (int) borderEffect;

            int indexInList;
            // Galleries above 20 are command IDs found through the command collection; galleries 1
            // to 20 map to list items 41 to 60, for example gallery 3 to item 43.
            // cbGallery_SelectionChangeCommitted reverses this mapping.
            if ((int) gallery > 20)
            {
                ICommandCollection commands = chart.Commands;
                indexInList = commands.GetCommandIndexFromID((int) gallery);
            }
            else
                indexInList = (int) gallery - 1 + 41;
            // The list holds these indexes as its items, so the matching item is found by value.
            cbGallery.SelectedIndex = cbGallery.Items.IndexOf(indexInList);
            this.checkPointLabels.Checked = sselection.PointLabels.Visible;

            int markerShape = (int) sselection.MarkerShape;
            if (markerShape >= 0)
                cbMarkerShape.SelectedIndex = markerShape;

            int markerSize = sselection.MarkerSize;
            // Widens the allowed range before Value is set, because NumericUpDown throws when
            // Value is outside Minimum and Maximum.
            if (markerSize < udMarkerSize.Minimum)
                udMarkerSize.Minimum = markerSize;
            else if (markerSize > udMarkerSize.Maximum)
                udMarkerSize.Maximum = markerSize;
            udMarkerSize.Value = markerSize;
            
            udGapWidth.Value = 100 - sselection.Volume;
            barShape = sselection.BarShape;
            if (barShape == BarShape.Square)
                radioSquare.Checked = true;
            else if (barShape == BarShape.Cone)
                radioCone.Checked = true;
            else
                radioCylinder.Checked = true;

            // Changing the gallery of all series and of one series are checked against different
            // AllowChanges flags.
            cbGallery.Enabled = chart.IsChangeAllowed(selection == -1 ? AllowChanges.Gallery : AllowChanges.SeriesGallery);
            // Visibility is decided first, then the color and border enable states, all from the
            // freshly loaded values.
            CheckUseBorder();
            ApplyPropertyStatus();
            EnableUserInterface();
        }

        /// <summary>
        /// Shows or hides the marker and bar groups and sets up the border group from the gallery
        /// flags. For galleries that need a pen it also retitles the group for lines or border,
        /// following the check box. It also updates onlyOneSeriesAllowed, which ApplyPropertyStatus
        /// reads.
        /// </summary>
        private void CheckUseBorder()
        {
            GetGalleryProperties();
            onlyOneSeriesAllowed = ((properties & GalleryProp.OneSeries) != 0);
            bool marker = (properties & GalleryProp.Marker) != 0;
            bool cylinder = (properties & GalleryProp.Cylinder) != 0;
            bool visible = (properties & GalleryProp.NeedPen) != 0;

            groupMarker.Visible = marker;
            // Marker galleries hide the bar group even if they also report the Cylinder flag.
            groupBar.Visible = marker ? false : cylinder;
            this.checkUseBorderForLines.Visible = visible;

            if (visible)
            {
                // For pen galleries the border's visibility is not offered as a separate choice.
                this.checkBorder.Enabled = false;
                groupBorder.Text = ambientSelection.GetStringFromTable(this.checkUseBorderForLines.Checked ? "Border" : "Line");
            }
            else
            {
                this.checkBorder.Enabled = true;
                groupBorder.Text = ambientSelection.GetStringFromTable("Border");
            }
            EnableUserInterface();
        }

        /// <summary>
        /// Galleries 1 to 20 are built-in types looked up through AllSeries, where the gallery
        /// value is also the type's index. Higher values are found among the chart's extensions,
        /// which also return the index to query.
        /// </summary>
        private void GetGalleryProperties()
        {
            IGalleryType galleryType;
            IGalleryTypeEx galleryTypeEx;
            int galleryIndex;
            if ((int) gallery <= 20)
            {
                chart.AllSeries.GetGalleryTypes(gallery, out galleryType, out galleryTypeEx);
                galleryIndex = (int) gallery;
            }
            else
            {
                galleryType = chart.Extensions.FindGalleryType((int) gallery, out galleryIndex);
            }
            properties = galleryType.GetProperties(galleryIndex);
        }
        private void ApplyPropertyStatus()
        {
            // Pattern and color pickers are enabled only for a single series in a gallery that
            // allows more than one series. Patterns apply to Monochrome and Pattern fills, fill
            // color to every mode except Monochrome, and alternate color to Pattern and Gradient.
            cbPattern.Enabled = (selection >= 0 && (fillMode == FillMode.Monochrome || fillMode == FillMode.Pattern)) && !onlyOneSeriesAllowed;
            cbFillColor.Enabled = (selection >= 0 && fillMode != FillMode.Monochrome) && !onlyOneSeriesAllowed;
            cbAlternateColor.Enabled = (selection >= 0 && (fillMode == FillMode.Pattern || fillMode == FillMode.Gradient)) && !onlyOneSeriesAllowed;
        }
        private void EnableUserInterface()
        {
            bool border = checkBorder.Checked;
            // For a line gallery that keeps its own pen, border effect and color do not apply, but
            // weight and style still edit the line.
            bool linesOnly = ((properties & GalleryProp.NeedPen) != 0) && !checkUseBorderForLines.Checked;
            cbBorderEffect.Enabled = border && !linesOnly;
            // Border color is also disabled while an effect is set, because GetPen then derives
            // the color from the fill color.
            cbBorderColor.Enabled = border && !linesOnly && borderEffect == BorderEffect.None;
            cbBorderWeight.Enabled = border;
            cbBorderStyle.Enabled = border;
        }
        private void DrawListItem(Object sender, DrawItemEventArgs ev)
        {
            // The highlight color at alpha 64 of 255 lets the item preview show through the
            // selection.
            if (fgBrush == null)
                fgBrush = new System.Drawing.SolidBrush(
                    Color.FromArgb(64, SystemColors.Highlight.R, SystemColors.Highlight.G, SystemColors.Highlight.B));
            // Disabled lists use the control color, selected items the translucent highlight and
            // other items the window color.
            ev.Graphics.FillRectangle(
                ((Control) sender).Enabled ? (((ev.State & DrawItemState.Selected) != 0) ? fgBrush : SystemBrushes.Window) : SystemBrushes.Control,
                ev.Bounds);
        }
        private void DrawBorderEffect(Object sender, DrawItemEventArgs ev)
        {
            this.DrawListItem(sender, ev);
            StringFormat sf = new StringFormat();
            sf.LineAlignment = StringAlignment.Center;
            // The item text is a key into the chart's string table, so the effect names are shown
            // localized.
            ev.Graphics.DrawString(
                ambientSelection.GetStringFromTable(cbBorderEffect.Items[ev.Index].ToString()),
                ev.Font,
                SystemBrushes.WindowText, ev.Bounds,
                sf);
        }
        private void DrawPatternItem(Object sender, DrawItemEventArgs ev)
        {
            this.DrawListItem(sender, ev);
            // An index of -1 (the edit area with no selection) gets only the background.
            if (ev.Index < 0)
                return ;
            // The preview uses the staged fill and alternate colors, or black on white in
            // Monochrome mode; the index is wrapped modulo 53 before the cast.
            Brush b = new HatchBrush((HatchStyle) (ev.Index % 53),
                                     fillMode == FillMode.Monochrome ?
                                     Color.Black : this.fillColor,
                                     fillMode == FillMode.Monochrome ?
                                     Color.White : this.alternateColor);
            Rectangle r = ev.Bounds;
            r.Inflate(-3, -3);
            ev.Graphics.FillRectangle(b, r);
            ev.Graphics.DrawRectangle(SystemPens.ControlDarkDark, r);
            b.Dispose();
        }
        /// <summary>
        /// Builds the preview pen. With a border effect the color is derived from the fill color,
        /// or black when the fill is empty; otherwise the staged border color is used. The caller
        /// disposes the pen.
        /// </summary>
        private Pen GetPen(int w, DashStyle style)
        {
            Color color = fillColor;
            if (color.IsEmpty)
            {
                color = Color.Black;
            }
            if (borderEffect != BorderEffect.None)
            {
                color = ChartUtilities.ChangeColor(this.borderEffect, color);
            }
            else
            {
                color = borderColor;
            }
            Pen pen = new Pen(color, w);
            pen.DashStyle = style;
            return pen;
        }
        private void DrawStyleItem(Object sender, DrawItemEventArgs ev)
        {
            this.DrawListItem(sender, ev);
            Pen pen = GetPen(2, (DashStyle) ev.Index);
            int y;
            Rectangle r = ev.Bounds;
            // A vertical midline, for example (10 + 26) / 2 = 18 for an item from y 10 to 26.
            y = (r.Y + ev.Bounds.Bottom) / 2;
            ev.Graphics.DrawLine(pen, ev.Bounds.X + 2, y, ev.Bounds.Right - 2, y);
            pen.Dispose();
        }
        private void DrawWeightItem(Object sender, DrawItemEventArgs ev)
        {
            this.DrawListItem(sender, ev);
            // Item i previews width i + 1, matching how ApplyToSeries stores the weight.
            Pen pen = GetPen(ev.Index + 1, DashStyle.Solid);
            int y;
            Rectangle r = ev.Bounds;
            y = (r.Y + ev.Bounds.Bottom) / 2;
            ev.Graphics.DrawLine(pen, ev.Bounds.X + 2, y, ev.Bounds.Right - 2, y);
            pen.Dispose();
        }
        private void DrawShapeItem(Object sender, DrawItemEventArgs ev)
        {
            this.DrawListItem(sender, ev);
            if (ev.Index < 0)
                return ;
            Brush brush = new System.Drawing.SolidBrush(fillColor);
            Pen pen = GetPen(1, DashStyle.Solid);
            ev.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            // The glyph is centered in the item with a size of half the height minus 2, for
            // example 6 for a 16-pixel item.
            MarkPainter.DrawMarkerGlyph(
                new GraphicsEx(ev.Graphics),
                ev.Bounds.X + ev.Bounds.Width / 2,
                ev.Bounds.Y + ev.Bounds.Height / 2 ,
                ev.Bounds.Height / 2 - 2,
                (MarkerShape) ev.Index,
                brush,
                pen,
                pen,
                false,
                null,
                null,
                fillColor);
            pen.Dispose();
            brush.Dispose();
        }
        // events
        private void cbGallery_SelectionChangeCommitted(Object sender, EventArgs e)
        {
            // Items 41 to 60 map back to galleries 1 to 20, for example 43 to gallery 3; any other
            // item is a command index whose ID is the gallery.
            int indexInList = (int) cbGallery.SelectedItem;
            if ( indexInList < 41 || indexInList > 60)
            {
                ICommandCollection commands = chart.Commands;
                gallery = (Gallery) commands.GetCommandFromIndex(indexInList).ID;
            }
            else
                gallery = (Gallery) indexInList - 41 + 1;
            // A new gallery can change which groups are visible and which color controls apply.
            CheckUseBorder();
            ApplyPropertyStatus();            
        }
        private void cbScheme_SelectionChangeCommitted(Object sender, EventArgs e)
        {
            fillMode = (FillMode) cbScheme.SelectedIndex;
            ApplyPropertyStatus();
        }
        private void cbBorderEffect_SelectionChangeCommitted(Object sender, EventArgs e)
        {
            borderEffect = (BorderEffect) cbBorderEffect.SelectedIndex;
            // Invalidates the lists whose previews use GetPen, which now picks its color
            // differently.
            cbMarkerShape.Invalidate();
            cbBorderWeight.Invalidate();
            cbBorderStyle.Invalidate();
            EnableUserInterface();
        }
        private void cbFillColor_SelectionChangeCommitted(Object sender, EventArgs e)
        {
            int id = cbFillColor.SelectedId();
            // A negative ID means the picker's value is read as a raw ARGB color; otherwise the
            // palette color is used and the previous alpha is kept.
            fillColor = id < 0 ? Color.FromArgb(cbFillColor.ListIndex()) : Color.FromArgb(fillColor.A, ambientSelection.GetPaletteColor(id));
            // The hatch preview uses the fill color, and the pen previews use it when a border
            // effect is set.
            cbPattern.Invalidate();
            cbMarkerShape.Invalidate();
            cbBorderWeight.Invalidate();
            cbBorderStyle.Invalidate();
        }
        private void cbAlternateColor_SelectionChangeCommitted(Object sender, EventArgs e)
        {
            int id = cbAlternateColor.SelectedId();
            alternateColor = id < 0 ? Color.FromArgb(cbAlternateColor.ListIndex()) : Color.FromArgb(alternateColor.A, ambientSelection.GetPaletteColor(id));
            // Only the pattern preview uses the alternate color.
            cbPattern.Invalidate();
        }
        private void cbBorderColor_SelectionChangeCommitted(Object sender, EventArgs e)
        {
            int id = cbBorderColor.SelectedId();
            borderColor = id < 0 ? Color.FromArgb(cbBorderColor.ListIndex()) : Color.FromArgb(borderColor.A, ambientSelection.GetPaletteColor(id));
            // The pen previews use the border color while no effect is set.
            cbMarkerShape.Invalidate();
            cbBorderWeight.Invalidate();
            cbBorderStyle.Invalidate();
        }
        private void checkBorder_CheckedChanged(Object sender, EventArgs e)
        {
            EnableUserInterface();
        }
        private void checkUseBorderForLines_CheckedChanged(Object sender, EventArgs e)
        {
            // Switching whether the border is used for lines retitles the border group and changes
            // which controls are enabled.
            CheckUseBorder();
        }        
    }
}
