/*
 * Part of the Chart control that resets or tears down its parts, builds the palette name table,
 * exposes smoothing, gallery and style settings, attaches border and background adornments,
 * collects repaint requests and applies a user zoom rectangle. ApplyChangeFlags reads the
 * Disposing bit of internalFlags to choose between disposing each selected part and rebuilding
 * some of them with defaults, which run through SetBorder and SetBackground. Repaint requests
 * reach QueueRepaint, which widens the flags and merges them into the layout's pending updates.
 * ZoomRange turns a pixel rectangle into value ranges and zooms every axis between BeginUpdate and
 * EndUpdate.
 */
using System;
using System.Security.Permissions;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Reflection;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Collections.Generic;
using System.Windows.Forms;
using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
    /// <summary>
    /// Implements a Chart object.
    /// <para>Use <see cref="Chart"/> to build data charts for use within your Microsoft Windows Forms applications.</para>
    /// </summary>
    public partial class Chart : Control, 
        Internal.IContainerX
    {
        #region Constructor/Destructor
        /// <summary>
        /// Each ChartDefaults bit selects one part to clear, and parts whose bit is absent are left
        /// alone. For example, flags = SeriesAttributes disposes the series attributes, then adds
        /// PointAttributes so the point attributes go too.
        /// </summary>
        private void ApplyChangeFlags(ChartDefaults flags)
        {
            // The Disposing flag in internalFlags selects teardown: when set, parts are disposed and left
            // null; when clear, several of them are rebuilt with defaults instead.
            bool disposing = (internalFlags & ChartFlags.Disposing) != 0;

            // IgnoreLayout is raised here and lowered at the end of the method, so the increment
            // and decrement must stay paired around every step in between.
            if (frame != null)
                frame.IgnoreLayout++;
            if ((flags & ChartDefaults.DataValues) != 0)
                dataStore = activeDataValues = new DataValues(this);
            if ((flags & ChartDefaults.SeriesAttributes) != 0)
            {
                if (seriesAttributes != null)
                {
                    ((IDisposable)seriesAttributes).Dispose();
                    seriesAttributes.Clear();
                    seriesAttributes = null;
                }
                // Clearing series attributes always drops point attributes too, so the PointAttributes
                // step below runs even when the caller did not ask for it.
                flags |= ChartDefaults.PointAttributes;
                // Resetting MultiMask to None, together with seriesAttributes being null, makes
                // HasMultiMask return false afterwards.
                if (globalAttributes != null)
                    globalAttributes.MultiMask = Internal.MultiFlag.None;
            }
            if ((flags & ChartDefaults.PointAttributes) != 0 && pointAttributes != null)
            {
                ((IDisposable)pointAttributes).Dispose();
                pointAttributes.Clear();
                pointAttributes = null;
            }
            if ((flags & ChartDefaults.ConditionalAttributes) != 0 && conditionalAttributes != null)
            {
                ((IDisposable)conditionalAttributes).Dispose();
                conditionalAttributes.Clear();
                conditionalAttributes = null;
            }
            if ((flags & ChartDefaults.Panes) != 0)
            {
                // Panes and X axes are cleared together under the one Panes flag.
                panes.Clear();
                xAxes.Clear();
            }
            // Section and custom grid-line disposal share one pass over every axis, so a
            // single enumeration serves both the AxisSections and CustomGridLines flags.
            if ((flags & (ChartDefaults.AxisSections | ChartDefaults.CustomGridLines)) != 0)
            {
                foreach (Axis axis in GetAllAxes(true))
                {
                    if ((flags & ChartDefaults.AxisSections) != 0)
                        axis.DisposeSections();
                    if ((flags & ChartDefaults.CustomGridLines) != 0)
                        axis.DisposeCustomGridLines();
                }
            }
            if ((flags & ChartDefaults.Titles) != 0 && titleCollection != null)
            {
                ((IDisposable)titleCollection).Dispose();
                titleCollection.Clear();
                titleCollection = null;
            }
            if ((flags & ChartDefaults.Labels) != 0)
            {
                // If SeriesAttributes was also requested in this call, seriesAttributes is already
                // null here, so only the axis label collections are cleared.
                if (seriesAttributes != null)
                    seriesAttributes.ClearText();
                foreach (Axis axis in GetAllAxes(true))
                    axis.ClearLabelCollections();
            }
            if (extensions != null && (flags & ChartDefaults.Extensions) != 0)
            {
                // On teardown the extensions are first copied into an array and the lists cleared
                // with false, so disposal walks a snapshot rather than the live collection;
                // entries that are not IDisposable are skipped. Otherwise ClearLists(true) is
                // used, and in both cases the field ends up null.
                if (disposing)
                {
                    object[] array = new object[extensions.Count];

                    extensions.CopyTo(array, 0);
                    extensions.ClearLists(false);
                    foreach (object ex in array)
                    {
                        IDisposable obj = ex as IDisposable;
                        if (obj != null)
                            obj.Dispose();
                    }
                }
                else
                    extensions.ClearLists(true);
                extensions = null;
            }
            if ((flags & ChartDefaults.DockableBars) != 0)
            {
                // These references are dropped in both modes, but personalizeSettings is disposed
                // only on teardown and is not set to null here.
                toolBar = bottomToolBar = null;
                grid = null;
                legendPanel = null;
                if (personalizeSettings != null && disposing)
                    personalizeSettings.Dispose();
                commandBridge = null;
                SetDrawSurfaceVisible(disposing);
            }
            if ((flags & ChartDefaults.Adornments) != 0)
            {
                // Teardown disposes and nulls the background, border and adornment. A reset
                // instead installs a diagonal gradient background and a 3D extrusion image border.
                if (disposing)
                {
                    ChartUtilities.DisposeObject(Background);
                    Background = null;
                    ChartUtilities.DisposeObject(Border);
                    Border = null;
                    ChartUtilities.DisposeObject(adornment);
                    adornment = null;
                }
                else
                {
                    ApplyDefaultBorder();
                    ApplyDefaultBackground();
                }
            }
            if ((flags & ChartDefaults.Commands) != 0)
            {
                // The old command collection is always disposed. A new one is built only when not
                // tearing down, and toolbars still present are pointed at it; if DockableBars was
                // set in the same call, both toolbars are already null and none is updated.
                if (commands != null)
                {
                    commands.Dispose();
                    commands = null;
                }
                if (!disposing)
                {
                    EnsureCommandCollection(false, false, false);
                    if (toolBar != null)
                        ((IToolBar)toolBar).Commands = commands;
                    if (bottomToolBar != null)
                        ((IToolBar)bottomToolBar).Commands = commands;
                }
            }
            if ((flags & ChartDefaults.DataSource) != 0)
            {
                // The data source configuration is disposed only on teardown, but it is set to
                // null in both modes.
                if (disposing)
                    ChartUtilities.DisposeObject(dataSourceConfig);
                dataSourceConfig = null;
            }
            if (frame != null)
                frame.IgnoreLayout--;
        }

        /// <summary>
        /// schemeNames is filled only while it is null, and only under a lock on the Chart type, so
        /// concurrent first calls fill it once; paletteNames then refers to that same array.
        /// </summary>
        private void InitializePalettes()
        {
            if (paletteNames == null)
            {
                lock (typeof(Chart))
                {
                    if (schemeNames == null)
                    {
                        // Ten slots are filled from six named sub-palette groups, each index array
                        // placing that group's entries into positions of schemeNames.
                        schemeNames = new String[10];
                        sharedDefaultPalette.GetSubPalettes("Default", schemeNames, new int[] {
                         0});
                        sharedDefaultPalette.GetSubPalettes("Schemes", schemeNames, new int[] {
                         -1,  1,  6,  8});
                        sharedDefaultPalette.GetSubPalettes("Schemes2", schemeNames, new int[] {
                         -1,  2,  5});
                        sharedDefaultPalette.GetSubPalettes("ChartFX6", schemeNames, new int[] {
                         -1, -1,  4, 3});
                        sharedDefaultPalette.GetSubPalettes("Schemes3", schemeNames, new int[] {
                          7});
                        sharedDefaultPalette.GetSubPalettes("HighContrast", schemeNames, new int[] {
                          9});
                    }
                    paletteNames = schemeNames;
                }
            }
        }
        #endregion Constructor/Destructor
        #region IContainerX
        /// <summary>
        /// The &amp;&amp; means globalAttributes is read only when series attributes exist, and the
        /// method returns false whenever they do not.
        /// </summary>
        internal bool HasMultiMask()
        {
            return seriesAttributes != null && globalAttributes.MultiMask != Internal.MultiFlag.None;
        }

        /// <summary>
        /// Nothing happens while the chart is initializing from designer output or serializing.
        /// Otherwise random data is generated if needed, and the series attributes are then synced
        /// with the active values, so seriesAttributes must not be null.
        /// </summary>
        private void PrepareSeriesData()
        {
            if (IsInitializingFromDesignerOutput || IsSerializing)
                return;
            ((Internal.IDataEx)dataStore).RandomIfNeeded(Internal.RandomFlags.None);
            seriesAttributes.SyncWithData(activeDataValues);
        }

        /// <summary>
        /// Gets and sets the GDI+ smoothing mode.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public bool Antialiasing
        {
            // The Text bit is masked out, so the property reads true only when some other
            // smoothing bit is set. Setting false stores either Text or None, and both read back
            // as false.
            get { return (smoothing & (~Internal.SmoothFlags.Text)) != 0; }
            set
            {
                // Example: true stores AntiAlias|HighQuality|Text. False stores None when the
                // NoTextSmoothing style is on, and Text otherwise.
                smoothing = value
                    ? (Internal.SmoothFlags.AntiAlias | Internal.SmoothFlags.HighQuality | Internal.SmoothFlags.Text)
                    : (HasChartStyle(ChartStyles.NoTextSmoothing) ? Internal.SmoothFlags.None : Internal.SmoothFlags.Text);
                // ResetGDIP is passed along with the repaint of all graphics, so the new smoothing
                // value reaches GDI+ drawing.
                RepaintParts(Internal.RepaintFlags.AllGraphics | Internal.RepaintFlags.ResetGDIP);
            }
        }


        /// <summary>
        /// Gets or sets the gallery.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [RefreshProperties(RefreshProperties.All)]
        public Gallery Gallery
        {
            get
            {
                return globalAttributes.Gallery;
            }
            set
            {
                globalAttributes.Gallery = value;
            }
        }

        /// <summary>
        /// Gets or sets gallery attributes.
        /// </summary>
        [ TypeConverterAttribute(typeof(ExpandableObjectConverter)),
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content),
        EditorAttribute("ChartFX.Designer.ExternalEditor,ChartFX.Designer, Version=7.0.4962.20724", typeof(System.Drawing.Design.UITypeEditor)),
        Category("Attributes"),
        Browsable(false), SfxDescriptionAttribute("Chart.GalleryAttributes")]
        public Object GalleryAttributes
        {
            get
            {
                return globalAttributes.GalleryType;
            }
            set
            {
                Gallery gallery;
                int index3D = 0;
                // A plain Gallery value is handed to the Gallery property, and a value that is not
                // an IGalleryType is ignored without error.
                if (typeof(Gallery).IsInstanceOfType(value))
                {
                    this.Gallery = (Gallery)value;
                    return;
                }
                IGalleryType hints = value as IGalleryType;
                if (hints == null)
                    return;
                // When the hints do not map to a built-in gallery, the extensions are asked, and
                // they may also supply a 3D index; otherwise index3D stays 0.
                gallery = Extensions.GetBuiltInGallery(hints);
                // A None result means the hints did not map to a built-in gallery, so the
                // extensions are asked, and they may also supply a 3D index.
                if (gallery == Gallery.None)
                    gallery = (Gallery)extensions.FindGalleryIndex(hints, out index3D);
                // Gallery-change warnings are switched off only while the gallery is activated and
                // switched back on right after.
                this.globalAttributes.WarnOfGalleryChange = false;
                this.globalAttributes.ActivateGallery(gallery, index3D, hints, value as IGalleryTypeEx, false);
                this.globalAttributes.WarnOfGalleryChange = true;
                RequestRepaint(Internal.RepaintFlags.Gallery);
                RepaintParts(Internal.RepaintFlags.WarpAll);
                // In design mode the random sample data is refreshed so the new gallery shows
                // data.
                if (IsDesignMode)
                    this.RandomData.Update();
            }
        }


        /// <summary>
        /// [Not intended for direct end-user use.]Do not use.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public ChartStyles ExtraStyle
        {
            get
            {
                return extraStyles;
            }
            set
            {
                RepaintFlags flags = RepaintFlags.All;
                ChartStyles oldValue = extraStyles;

                SetChartStyles(value);
                // Double buffering is reapplied only when the Actual3D or the Arrows3D bit changed
                // between the old and the new styles.
                if ((extraStyles & ChartStyles.Actual3D) != (oldValue & ChartStyles.Actual3D)
                    || (extraStyles & ChartStyles.Arrows3D) != (oldValue & ChartStyles.Arrows3D))
                    ApplyDoubleBuffering();
                if (flags != 0)
                    RepaintParts(flags);
            }
        }

        #endregion IContainerX
        #region Border/Background Adornments
        /// <summary>
        /// The adornment is stored on the frame before the host is set, and null is accepted to
        /// remove it. frame must already exist.
        /// </summary>
        internal void SetBackground(Internal.IAdornment background)
        {
            frame.Background = background;
            if (background != null)
            {
                background.Host = this;
            }
            RepaintParts(Internal.RepaintFlags.Back | Internal.RepaintFlags.Border | Internal.RepaintFlags.AllGraphics);
        }

        /// <summary>
        /// Unlike SetBackground, a border change updates the double-buffer style instead of
        /// requesting a repaint.
        /// </summary>
        internal void SetBorder(Internal.IAdornment border)
        {
            frame.Border = border;
            if (border != null)
            {
                border.Host = this;
            }
            this.UpdateDoubleBufferStyle();
        }

        void ApplyDefaultBackground()
        {
            SetBackground(new GradientBackground(GradientType.Diagonal1));
        }

        void ApplyDefaultBorder()
        {
            SetBorder(new ImageBorder(ImageBorderType.Type3DExtrusion));
        }

        #endregion Border/Background Adornments
        #region IAttributesHost Repaint
        /// <summary>
        /// Flags widen in a chain: Resize or Scroll adds Recalc, Recalc adds Layout, and any
        /// AllContent bit adds Invalidate. For example, Scroll becomes Scroll|Recalc|Layout.
        /// Because flags is passed by ref, the caller sees the widened value.
        /// </summary>
        void QueueRepaint(ref Internal.RepaintFlags flags)
        {
            if ((flags & Internal.RepaintFlags.InviteAttributesChanged) != 0)
            {
                OnAttributesChanged(EventArgs.Empty);
            }
            if ((flags & (Internal.RepaintFlags.Resize | Internal.RepaintFlags.Scroll)) != 0)
            {
                flags |= Internal.RepaintFlags.Recalc;
            }
            if ((flags & Internal.RepaintFlags.Recalc) != 0)
            {
                flags |= Internal.RepaintFlags.Layout;
            }
            if ((flags & Internal.RepaintFlags.AllContent) != 0)
            {
                flags |= Internal.RepaintFlags.Invalidate;
            }
            ChartLayout layout = chartLayout;
            // The flags are OR-ed into the pending updates, so requests accumulate rather than
            // replace one another.
            layout.m_pendingUpdates |= flags;
        }
        #endregion IAttributesHost Repaint
        #region IAttributesHost other
        internal ChartFlags InternalFlag
        {
            get { return internalFlags; }
            set { internalFlags = value; }
        }

        internal bool IgnoreBackground
        {
            get { return (internalFlags & ChartFlags.IgnoreBackground) != 0; }
            set
            {
                // Only the IgnoreBackground bit changes, and every other bit of internalFlags is
                // preserved.
                if (value) internalFlags |= ChartFlags.IgnoreBackground; else internalFlags &= ~ChartFlags.IgnoreBackground;
            }
        }

        #endregion IAttributesHost other
        #region Zoom control from interactions
        internal void ZoomRange(int x1, int y1, int x2, int y2)
        {
            double value1, value2;
            // A handler that sets Handled cancels the zoom before any axis is touched, and
            // OnUserZoom is then not raised.
            var args = new UserZoomingEventArgs(x1, y1, x2, y2);
            OnUserZooming(args);
            if (args.Handled) return;

            // On horizontal charts x and y are swapped first, so the code below can treat x as the
            // category direction.
            if (chartLayout.m_bHorizontal)
            {
                ChartUtilities.Swap(ref x1, ref y1);
                ChartUtilities.Swap(ref x2, ref y2);
            }
            // Corners are ordered so that x1 <= x2 and y1 <= y2 on vertical charts; the
            // comparisons are reversed for horizontal ones. For example, x1=200 and x2=50 become
            // 50 and 200.
            if (chartLayout.m_bHorizontal ? x1 < x2 : x1 > x2)
                ChartUtilities.Swap(ref x1, ref x2);
            if (chartLayout.m_bHorizontal ? y1 < y2 : y1 > y2)
                ChartUtilities.Swap(ref y1, ref y2);

            // All axis zooms happen between BeginUpdate and EndUpdate, and OnUserZoom is raised
            // only after EndUpdate.
            BeginUpdate();
            foreach (Axis axis in GetAllAxes(true))
            {
                if (axis == null)
                    continue;
                if (!axis.YAxis)
                {
                    value1 = axis.PixelToValue(x1);
                    value2 = axis.PixelToValue(x2);
                    // On category axes that have no X data and no date labels, the range is
                    // snapped inward to whole values. For example, 2.3..5.8 becomes 3..5.
                    if (!chartLayout.m_bUseXData && !axis.LabelsFormat.IsDateTime)
                    {
                        value1 = AngleMath.TolerantCeiling(value1);
                        value2 = AngleMath.TolerantFloor(value2);
                    }
                }
                else
                {
                    // On Y axes the pixel ends are read in reverse order, y2 first and y1 second.
                    value1 = axis.PixelToValue(y2);
                    value2 = axis.PixelToValue(y1);
                }
                axis.Zoom(value1, value2);
            }
            EndUpdate();
            OnUserZoom(EventArgs.Empty);
        }

        #endregion Zoom control from interactions
    }
}
