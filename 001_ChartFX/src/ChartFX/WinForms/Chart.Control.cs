/*
 * Connects the Chart control to WinForms: it supplies designer serialization predicates,
 * construction, and binary serialization, and it routes repaint requests to the draw surface and
 * docked bars. RepaintParts first queues the requested RepaintFlags, then either invalidates the
 * draw surface or notifies the legend, grid and toolbars individually, forwarding remeasure bits
 * to RequestRepaint. Runtime serialization and the Template property both go through Export and
 * Import, so the chart state survives as one byte blob. The ISupportInitialize counter,
 * internalFlags and the frame are shared by layout, visibility and repaint handling.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;
using System.Security;
using System.Security.Permissions;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
    public partial class Chart : Control, ISerializable, IDeserializationCallback, IFrameClient, IAdornmentHost, IContainerX, IDualData, IDataAmbient, IPaintDCHost, IPersistable, ISupportInitialize, IChartCompatible
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeConditionalAttributes()
        {
            // Both a null collection and an empty one count as nothing to serialize.
            return conditionalAttributes != null && conditionalAttributes.Count != 0;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeCommands()
        {
            return commands != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializePanes()
        {
            // A single pane is the default layout, so panes are written only when there are two or
            // more.
            return panes.Count > 1;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeLegendBox()
        {
            return legendPanel != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeDataGrid()
        {
            return grid != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeToolBar()
        {
            return toolBar != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeMenuBar()
        {
            // The MenuBar property is backed by the bottomToolBar field.
            return bottomToolBar != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializePlotAreaMargin()
        {
            // Margins are persisted only when they are no longer computed automatically.
            return !chartMargins.Auto;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetPlotAreaMargin()
        {
            chartMargins.Reset();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeExtensions()
        {
            return extensions != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeGallery()
        {
            return globalAttributes.ShouldSerializeGallery();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeGalleryAttributes()
        {
            // Gallery-specific attributes are written only for galleries ordered at or before
            // Gantt in the enum, and only when the attribute object can persist itself.
            return globalAttributes.Gallery <= Gallery.Gantt && GalleryAttributes != null && GalleryAttributes is IPersistable;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializePalette()
        {
            return Internal.Palette.IsCustomPalette(Palette);
        }

        #region ctor & dtor
        ///<summary>
        ///Default constructor method. 
        ///</summary>
        public Chart() : base()
        {
            // Resources are set up before layout is suspended, so they are available while
            // InitializeChart builds the chart.
            InitializeResources();

            SuspendLayout();
            // LicenseManager.Validate throws a LicenseException when no valid license is found, so
            // construction stops before the chart is initialized.
            license = (LicenseInfo)LicenseManager.Validate(typeof(Chart), this);
            InitializeChart();
            FinishInitialization();
            ResumeLayout();

        }

        ///<summary>
        ///Deserialization constructor. 
        ///</summary>
        protected Chart(SerializationInfo info, StreamingContext context)
            : this()
        {
            // The chained default constructor has already built a default chart, and Import then
            // overlays the saved state. The "Data" key must match the one written in
            // GetObjectData.
            byte[] data = (byte[])info.GetValue("Data", typeof(byte[]));
            MemoryStream stream = new MemoryStream(data, false);
            Import(FileFormat.Binary, stream);
        }

        /// <summary>
        /// Because of the Conditional attribute, calls to this method are removed at compile time
        /// unless the NEVER symbol is defined.
        /// </summary>
        [Conditional("NEVER")]
        private static void NotifyUIObject(IUIObject uiObject)
        {
        }
        #endregion

        #region Properties

        private bool AllowEvents
        {
            get { return true; }
        }
        #endregion
        #region Public Methods

        private void UpdateLayout()
        {
            // Galleries ordered after Gantt need a remeasure before PerformLayout runs, so the
            // flag is queued first.
            if (globalAttributes.Attributes.gallery > Gallery.Gantt)
                RequestRepaint(RepaintFlags.Remeasure);

            PerformLayout();
            // Tracking is reset after layout because element positions may have moved.
            drawSurface.ResetTracking();
        }
    #endregion

        internal bool IsInitializingFromDesignerOutput
        {
            // The depth is nonzero between BeginInit and EndInit, and nested BeginInit calls stack
            // because each one increments the counter.
            get { return initializingDepth != 0; }
        }

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
        protected virtual void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // The whole chart is exported in the binary format, and the resulting bytes are stored
            // as a single value.
            MemoryStream m = new MemoryStream();
            Export(FileFormat.Binary, m);
            byte[] data = m.ToArray();
            info.AddValue("Data", data);
        }

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter)]
        void ISerializable.GetObjectData(SerializationInfo s, StreamingContext c)
        {
            // The explicit interface member forwards to the protected virtual method so that
            // derived classes can override serialization.
            GetObjectData(s, c);
        }

        [Conditional("NEVER")]
        internal static void WritePersistBase(IPersistBase persist, bool value) 
        {
        }

        [Conditional("NEVER")]
        internal static void WritePersistValue(bool leaving, IPersistBase p, string text, LicenseFlags flags)
        {
        }

        [Conditional("NEVER")]
        internal static void TraceFlag(bool p)
        {
        }

        internal bool CanRenderTo(IGraphicsEx graphics)
        {
            return true;
        }

        [Conditional("NEVER")]
        internal void ClearState()
        {

        }

        [Conditional("NEVER")]
        internal void ProcessLink(ILink link)
        {

        }

        internal void RaiseChangedByUser()
        {
            this.OnChangedByUser(new ChangedByUserEventArgs());
        }

        internal string UniqueID
        {
            get
            {
                // Worked example: if Name is empty and the parent is named "Form1", the result is
                // "Form1.Chart1". If the parent's name is null, the bare name is returned.
                string s = Name;
                if (string.IsNullOrEmpty(s))
                    s = "Chart1";

                if (Parent != null)
                {
                    string parentName = Parent.Name;
                    if (parentName != null)
                        s = parentName + "." + s;
                }

                return s;
            }
        }

        #region Control
        #region DefaultSize
        protected override Size DefaultSize
        {
            // The default size of a newly created chart is 375 by 250 pixels.
            get { return new Size(375, 250); }
        }
        #endregion

        #region Input stuff
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData)
            {
                // Arrow, page and Home/End keys are claimed as input keys, so they reach the
                // chart's key handlers instead of being used for dialog navigation.
                case Keys.Left:
                case Keys.Right:
                case Keys.Up:
                case Keys.Down:
                case Keys.Next:
                case Keys.Prior:
                case Keys.Home:
                case Keys.End:
                    return true;
            }
            return base.IsInputKey(keyData);
        }
        #endregion

        #region GUI Events

        /// <param name="e">Parametro e </param>
        protected override void OnBindingContextChanged(EventArgs e)
        {
            // A new binding context can change which data provider applies, so the provider is
            // reattached before the base class raises the event.
            DataSourceSettings.ReattachDataProvider();
            base.OnBindingContextChanged(e);
        }

        /// <param name="e">Parametro e </param>
        protected override void OnHandleCreated(EventArgs e)
        {
            if (!frame.HasSize)
                OnResize(e);// We don't see a SIZE message if we are contained in MDIFORM.
            base.OnHandleCreated(e);
        }

        /// <param name="e">Parametro e </param>
        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);

            // While the chart is loading, bars are not notified and no layout is run.
            if ((internalFlags & ChartFlags.OnLoading) != 0)
                return;

            frame.SendBarEvent(BarEvent.ParentVisible, Visible);

            // By the time this is called, Visible is already changed.
            if (Visible && (chartLayout.m_pendingUpdates & RepaintFlags.Initialize) != 0)
            {
                // A pending Initialize request is satisfied here by running a non-full layout with
                // a temporary graphics object, which is disposed afterwards.
                IGraphicsEx g = CreateGraphicsEx();
                RecalcLayout(g, false);
                g.Dispose();
            }
        }

        /// <param name="e">Parametro e </param>
        protected override void OnEnabledChanged(EventArgs e)
        {
            // In design mode the base handler is skipped, so EnabledChanged is not raised and the
            // designer view does not react.
            if (!IsDesignMode)
                base.OnEnabledChanged(e);
        }

        #endregion

        #endregion

        #region PUBLIC
        #region Font
        public override Font Font
        {
            get
            {
                // A chart-specific font takes precedence; otherwise the inherited or ambient
                // control font is returned.
                if (chartFont != null)
                    return chartFont;
                return base.Font;
            }
            set
            {
                SetChartFont(value);
                base.Font = value;
            }
        }

        #endregion

        #region Template
        [EditorBrowsable(EditorBrowsableState.Never), Bindable(true), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Template
        {
            get
            {
                // A chart that is not dirty reports no template, so nothing is serialized.
                // Otherwise the binary template export is returned as a Base64 string.
                if (!Dirty)
                    return null;

                MemoryStream m = new MemoryStream();
                Export(FileFormat.BinaryTemplate, m);
                m.Flush();
                byte[] b = m.ToArray();
                string s = Convert.ToBase64String(b);
                m.Close();
                return s;
            }
            set
            {
                // A null value is ignored. A string that is not valid Base64 makes
                // Convert.FromBase64String throw a FormatException before anything is imported.
                if (value == null)
                    return;
                byte[] buff = Convert.FromBase64String(value);
                MemoryStream m = new MemoryStream(buff);
                Import(FileFormat.BinaryTemplate, m);
                m.Close();
            }
        }
        #endregion

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeFont()
        {
            // The font is serialized only when the HasFont flag has been set.
            return (internalFlags & ChartFlags.HasFont) != 0;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void ResetFont()
        {
            // The chart font is disposed and cleared, and the flag is dropped, so Font falls back
            // to the base font. The Initialize repaint then invalidates the control and its
            // children.
            ChartUtilities.DisposeAndClear(ref chartFont, true);
            internalFlags &= ~ChartFlags.HasFont;
            RepaintParts(RepaintFlags.Initialize);
        }
        #endregion

        #region Control
        #region Implementation
        void IContainerX.NavigateToHyperlink(ILink link, bool postBack)
        {
        }

        /// <summary>
        /// Relative URLs are returned unchanged, and both post URL methods return null.
        /// </summary>
        string ILinkHost.ResolveUrl(string relativeUrl)
        {
            return relativeUrl;
        }

        string ILinkHost.GetCrossPostUrl(string argument, string postUrl)
        {
            return null;
        }

        string ILinkHost.GetPostBackUrl(string point, bool useCookies)
        {
            return null;
        }
        #endregion
        #endregion

        #region sdk
        #region Methods
        void ISupportInitialize.BeginInit()
        {
            initializingDepth++;
        }

        void ISupportInitialize.EndInit()
        {
            initializingDepth--;
        }

        private void InitializeDrawSurface()
        {
            // UserPaint, Opaque and AllPaintingInWmPaint mean the control paints everything itself
            // without a separate background erase. The chart is drawn on the drawSurface child
            // control.
            BackColor = ambientBackColor.Get(this);
            SetStyle(ControlStyles.UserPaint | ControlStyles.Opaque | ControlStyles.Selectable | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            drawSurface = new ChartSurface(this);
            Controls.Add(drawSurface);
        }

        private void SetDrawSurfaceVisible(bool leaving)
        {
            // When leaving, the frame removes all its children, including the draw surface.
            // Otherwise the draw surface is added back to Controls.
            if (frame != null)
                frame.DeleteAll(leaving, drawSurface);

            if (!leaving)
                Controls.Add(drawSurface);
        }

        internal void RepaintParts(RepaintFlags repaint)
        {
            // The flags are passed by reference, so QueueRepaint may change them before the checks
            // below. With NoRepaint set, requests are only queued.
            QueueRepaint(ref repaint);
            if ((internalFlags & ChartFlags.NoRepaint) != 0)
                return;

            bool chart = (repaint & RepaintFlags.Chart) != 0;
            if ((repaint & RepaintFlags.Resize) != 0)
            {
                // The sizeChanged argument is 1 when the chart area itself is affected and 0
                // otherwise. For example, Resize|Legend sends 0 to the legend and invalidates
                // nothing on the draw surface.
                int sizeChanged = chart ? 1 : 0;
                if (drawSurface != null && chart)
                    drawSurface.Invalidate(true);

                if ((repaint & (RepaintFlags.AllBars | RepaintFlags.Legend | RepaintFlags.Chart)) != 0 && legendPanel != null)
                    ((IDockableBar)legendPanel).BarEvent(BarEvent.SizeChanged, sizeChanged);

                if ((repaint & (RepaintFlags.AllBars | RepaintFlags.DataGrid | RepaintFlags.Chart)) != 0 && grid != null)
                    ((IDockableBar)grid).BarEvent(BarEvent.SizeChanged, sizeChanged);
            }
            else
            {
                // The IgnoreInvalDraw scale flag suppresses invalidation of the draw surface.
                if (chart && drawSurface != null && (chartLayout.m_flags & ScaleFlags.IgnoreInvalDraw) == 0)
                    drawSurface.Invalidate();

                // A chart repaint that covers all bars sends one Repaint event through the frame.
                // Otherwise each bar named in the flags repaints on its own, for example a
                // Legend-only request repaints only the legend panel.
                if (chart && (repaint & RepaintFlags.AllBars) != 0)
                {
                    if (frame != null)
                        frame.SendBarEvent(BarEvent.Repaint, null);
                }
                else
                {
                    if ((repaint & RepaintFlags.Legend) != 0 && legendPanel != null)
                        legendPanel.Repaint();
                    if ((repaint & RepaintFlags.DataGrid) != 0 && grid != null)
                        grid.Repaint();
                    if ((repaint & RepaintFlags.ToolBar) != 0 && toolBar != null)
                        toolBar.Repaint();
                    if ((repaint & RepaintFlags.MenuBar) != 0 && bottomToolBar != null)
                        bottomToolBar.Repaint();
                }

                if ((repaint & RepaintFlags.Background) != 0)
                    Invalidate();
            }

            if ((repaint & RepaintFlags.Initialize) != 0)
                Invalidate(true);

            // Any remeasure bits are forwarded, so a layout pass follows the invalidation.
            if ((repaint & RepaintFlags.RemeasureMask) != 0)
                RequestRepaint(repaint);
        }

        private void UpdateDoubleBufferStyle()
        {
            bool baseBuffer;
            // The base control is double-buffered only when the DoubleBuffer style is on and
            // either there is no border adornment or the border asks for base double buffering.
            if ((extraStyles & ChartStyles.DoubleBuffer) == 0)
                baseBuffer = false;
            else
            {
                IAdornment d = frame.Border;
                baseBuffer = d == null || (d.Flags & AdornmentFlags.BaseDoubleBuffer) != 0;
            }
            SetStyle(ControlStyles.OptimizedDoubleBuffer, baseBuffer);
        }

        private void ApplyDoubleBuffering()
        {
            bool useDB = (extraStyles & ChartStyles.DoubleBuffer) != 0;
            // When image caching is enabled, the draw surface is not double-buffered even if
            // DoubleBuffer is set. The setting is then pushed to the bars and to the base control.
            drawSurface.SetControlStyle(ControlStyles.OptimizedDoubleBuffer, useDB && !HasChartStyle(ChartStyles.CacheImage));
            frame.SendBarEvent(BarEvent.SetDoubleBuffer, useDB);
            UpdateDoubleBufferStyle();
        }

        private bool InteractiveImage
        {
            get { return false; }
        }

        private void RecalcLayout(IGraphicsEx g, bool fullLayout)
        {
            chartLayout.BeginLayout();
            // The RecalcLayout and Initialize pending bits are cleared before the frame lays out,
            // so the same request is not handled twice.
            chartLayout.m_pendingUpdates &= ~(RepaintFlags.RecalcLayout | RepaintFlags.Initialize);
            LayoutFlag flags = LayoutFlag.Interactive;
            // At design time, bars are excluded from the layout.
            if (license.IsDesignTime())
                flags |= LayoutFlag.IgnoreBars;
            if (fullLayout)
                flags |= LayoutFlag.FullLayout;
            frame.RecalcLayout(g, flags);
        }

        private Rectangle GetClientRectangle()
        {
            return drawSurface.ClientRectangle;
        }

        #endregion
        #endregion

        #region GetInfoString
        internal string GetInfoString(string name, HitType hit, int p1, int h1, GetInfoStringFlag flags)
        {
            // This overload passes null as the final argument to BuildInfoString.
            return BuildInfoString(name, hit, p1, h1, flags, null);
        }
        #endregion

        #region IsDesignMode
        internal bool IsDesignMode
        {
            get { return DesignMode; }
        }

        #endregion

        internal ChartSurface DrawWindow 
        {
            get { return drawSurface; }
        }

        #region MessageBox Helpers
        internal MessageBoxOptions GetMessageBoxOptions()
        {
            try
            {
                // The search walks up the parent chain while RightToLeft is Inherit. The first Yes
                // gives right-aligned RTL reading, the first No stops the search, and a
                // SecurityException falls through to no options.
                Control c = this;
                while (c != null)
                {
                    RightToLeft rtl = c.RightToLeft;
                    if (rtl == RightToLeft.Yes)
                        return MessageBoxOptions.RightAlign | MessageBoxOptions.RtlReading;
                    if (rtl != RightToLeft.Inherit)
                        break;
                    c = c.Parent;
                }
            }
            catch (SecurityException)
            {
            }
            return (MessageBoxOptions)0;
        }

        internal void ShowMessage(string message, string title)
        {
            // Messages are shown with an OK button and an error icon, and they follow the
            // right-to-left setting found above.
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1,
                GetMessageBoxOptions());
        }
        #endregion

        #region Hyperlinks
        internal bool CheckUnmanagedCodePermission()
        {
            try
            {
                // Demand throws a SecurityException when unmanaged code permission is not granted.
                // The result is stored in the HasFullTrust flag in both cases.
                new SecurityPermission(SecurityPermissionFlag.UnmanagedCode).Demand();
                internalFlags |= ChartFlags.HasFullTrust;
                return true;
            }
            catch (SecurityException)
            {
                internalFlags &= ~ChartFlags.HasFullTrust;
            }
            return false;
        }
        #endregion

    }
}
