namespace ChartFX.WinForms
{
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Drawing;
    using System.Windows.Forms;
    using ChartFX.WinForms.Internal;
    using System.Security;
    using System.Security.Permissions;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    using System.Xml.Schema;

    /// <summary>
    /// Chart control - displays a chart with lots of data.
    /// </summary>
    public partial class Chart
        : Control, IDeserializationCallback, IFrameClient, IAdornmentHost, IContainerX, IDualData, IDataAmbient, IPaintDCHost, IPersistable, ISerializable, ISupportInitialize, IChartCompatible
    {
        private static object syncRoot = new object();

        #region IChart
        /// <summary>
        /// The context must implement IUIObject to reach the dialog; anything else is passed on as
        /// null. pageNumber is forwarded unchanged.
        /// </summary>
        public bool ShowPropertiesDialog(object context, int pageNumber)
        {
            return Internal.UI.OptionsDialog.ShowOptions(this.drawSurface, this, context as IUIObject, pageNumber,
                this.GetResourceSet("UI.PropertyFrame", typeof(Internal.UI.ResourceSetOptimized)));
        }
        #endregion

        // special handling
        protected override void Dispose(bool disposing)
        {
            // Chart-owned resources are released only on an explicit Dispose, not from the
            // finalizer path.
            if (disposing)
            {
                this.DisposeResources();
            }
            // Runs on both paths, so the parent control stops holding this chart's handler.
            // Clearing the field makes a second Dispose skip the unhook.
            if (this.parentControl != null)
            {
                this.parentControl.BackColorChanged -= this.loadedHandler;
                this.parentControl = null;
            }

            // The base is disposed last so the chart's own cleanup above still runs against a live
            // control.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Only marks font-dependent parts for repaint. base.OnFontChanged is not called, so the
        /// inherited FontChanged event is not raised from here.
        /// </summary>
        protected override void OnFontChanged(EventArgs e)
        {
            this.RepaintParts(RepaintFlags.FontChanged);
        }

        /// <summary>
        /// This hides Control.Focus rather than overriding it. A SecurityException from the base
        /// call is swallowed and reported as false, so callers never see it.
        /// </summary>
        public bool Focus()
        {
            try
            {
                return base.Focus();
            }
            catch (SecurityException)
            {
            }
            return false;
        }

        /// <summary>
        /// The repaint flags must be set before base.Refresh. Its synchronous paint then redraws
        /// with them; the reverse order would paint stale parts.
        /// </summary>
        public override void Refresh()
        {
            this.RepaintParts(RepaintFlags.Soft | RepaintFlags.RequiresDesigntime | RepaintFlags.VersionChanged);
            base.Refresh();
        }

        #region Events

        #region ProcessUrl

        /// <summary>
        /// Occurs when an URL is clicked
        /// </summary>
        public event ProcessUrlEventHandler ProcessUrl
        {
            // Synchronized accessors lock on the chart instance, so add and remove from several
            // threads cannot lose a subscription.
            [MethodImpl(MethodImplOptions.Synchronized)]add
            {
                this.processUrlHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.processUrlHandler -= value;
            }
        }

        /// <summary>
        /// Occurs when an URL is clicked.
        /// </summary>
        /// <param name="uiObject">The object being processed.</param>
        protected internal void OnProcessUrl(IUIObject uiObject)
        {
            // The args object is built only when a handler exists. Nothing is raised while
            // AllowEvents is false.
            if( this.processUrlHandler != null && AllowEvents )
                this.processUrlHandler( this, new ProcessUrlEventArgs( uiObject ) );
        }

        #endregion

        #region MouseClick

        /// <summary>
        /// Occurs when a mouse button is clicked.
        /// </summary>
        public event HitTestEventHandler MouseClick
        {
            // This hides Control.MouseClick with a HitTestEventHandler. Subscribers land in
            // hitTestHandler.
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.hitTestHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.hitTestHandler -= value;
            }
        }
        /// <summary>
        /// Occurs when a mouse button is clicked.
        /// </summary>
        /// <param name="args">The arguments.</param>
        protected internal void OnMouseClick( HitTestEventArgs args )
        {
            // Every raiser below follows the same rule: no handler, or AllowEvents false, means no
            // call. The chart is always the sender.
            if( this.hitTestHandler != null && AllowEvents )
            {
                this.hitTestHandler( this, args );
            }
        }

        #endregion

        #region MouseDoubleClick

        /// <summary>
        /// Occurs when a mouse button is double-clicked.
        /// </summary>
        public event HitTestEventHandler MouseDoubleClick
        {
            // The backing field name does not follow the event name. MouseDoubleClick is stored in
            // hitTestOverlayHandler.
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.hitTestOverlayHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.hitTestOverlayHandler -= value;
            }
        }
        /// <summary>
        /// Occurs when a mouse button is doubleclicked.
        /// </summary>
        /// <param name="args">The arguments.</param>
        protected internal void OnMouseDoubleClick( HitTestEventArgs args )
        {
            if( this.hitTestOverlayHandler != null && AllowEvents )
                this.hitTestOverlayHandler( this, args );
        }

        #endregion

        #region MouseDown

        /// <summary>
        /// Occurs when a mouse button is pressed
        /// </summary>
        public event HitTestEventHandler MouseDown
        {
            // MouseDown is stored in hitTestLegendHandler, whatever the field name suggests.
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.hitTestLegendHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.hitTestLegendHandler -= value;
            }
        }
        /// <summary>
        /// Occurs when a mouse button is pressed.
        /// </summary>
        /// <param name="args">The arguments.</param>
        protected internal void OnMouseDown( HitTestEventArgs args )
        {
            if( this.hitTestLegendHandler != null && AllowEvents )
                this.hitTestLegendHandler( this, args );
        }

        #endregion

        #region MouseUp

        /// <summary>
        /// Occurs when a mouse button is released.
        /// </summary>
        public event HitTestEventHandler MouseUp
        {
            // MouseUp is stored in hitTestDataHandler.
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.hitTestDataHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.hitTestDataHandler -= value;
            }
        }
        /// <summary>
        /// Occurs when a mouse button is released.
        /// </summary>
        /// <param name="args">The arguments.</param>
        protected internal void OnMouseUp( HitTestEventArgs args )
        {
            if( this.hitTestDataHandler != null && AllowEvents )
                this.hitTestDataHandler( this, args );
        }

        #endregion

        #region MouseMove

        /// <summary>
        /// Occurs when the mouse pointer is moved over the chart.
        /// </summary>
        public event HitTestEventHandler MouseMove
        {
            // MouseMove is stored in hitTestTitleHandler.
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.hitTestTitleHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.hitTestTitleHandler -= value;
            }
        }
        /// <summary>
        /// Occurs when the mouse pointer is moved over the chart.
        /// </summary>
        /// <param name="args">The arguments.</param>
        protected internal void OnMouseMove( HitTestEventArgs args )
        {
            if( this.hitTestTitleHandler != null && AllowEvents )
                this.hitTestTitleHandler( this, args );
        }

        #endregion

        #region GetTip

        /// <summary>
        /// Occurs when a tip is to be displayed over a certain object.
        /// </summary>
        public event GetTipEventHandler GetTip
        {
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.getTipHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.getTipHandler -= value;
            }
        }

        /// <summary>
        /// Occurs when a tip is to be displayed over a certain object.
        /// </summary>
        /// <param name="e">The arguments.</param>
        protected internal void OnGetTip( GetTipEventArgs e )
        {
            if( this.getTipHandler != null && AllowEvents )
                this.getTipHandler( this, e );
        }

        #endregion

        #region DataChangedByUser

        /// <summary>
        /// Occurs when the data is changed with the mouse.
        /// </summary>
        public event PointLabelEventHandler DataChangedByUser
        {
            // DataChangedByUser is stored in pointLabelOverlayHandler.
            [MethodImpl( MethodImplOptions.Synchronized )]
            add
            {
                this.pointLabelOverlayHandler += value;
            }
            [MethodImpl( MethodImplOptions.Synchronized )]
            remove
            {
                this.pointLabelOverlayHandler -= value;
            }
        }
        /// <summary>
        /// Occurs when the data is changed with the mouse.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        protected internal void OnDataChangedByUser( PointLabelEventArgs e )
        {
            if( this.pointLabelOverlayHandler != null && AllowEvents )
                this.pointLabelOverlayHandler( this, e );
        }

        #endregion

		#region Highlighting
        /// <summary>
        /// Occurs when highlighted element changes.
        /// </summary>
        public event HighlightingEventHandler Highlighting {
			 // Subscriptions live on highlightAttributes, not on the chart. The AllowEvents check
			 // and the Synchronized locking used by the other events are not applied here.
			 add {
				this.highlightAttributes.Highlighting += value;
			 }
			 remove {
				this.highlightAttributes.Highlighting -= value;
			 }
		}
		#endregion

        #endregion

        #region Infrastruct Members

        /// <summary>
        /// Not supported. Use TitleCollection instead.
        /// </summary>
        [Bindable(false), DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), Browsable( false ), EditorBrowsable( EditorBrowsableState.Never )]
        public override string Text
        {
            // Hidden from the designer so generated code never calls the throwing setter. Reads
            // always yield null.
            get
            {
                return null;
            }
            set
            {
                throw new NotSupportedException("Use Titles property instead.");
            }
        }

        /// <summary>
        /// Not supported. Use ImageBackground instead.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override Image BackgroundImage
        {
            // Always null, and any assignment throws. Designer serialization is hidden so forms do
            // not persist it.
            get
            {
                return null;
            }
            set
            {
                throw new NotSupportedException("Use Background property to set an ImageBackground object.");
            }
        }

        /// <summary>
        /// Not supported. Use ImageBackground instead.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override ImageLayout BackgroundImageLayout
        {
            // Always reports ImageLayout.None.
            get
            {
                return ImageLayout.None;
            }
            set
            {
                throw new NotSupportedException("Use Background property to set an ImageBackground object.");
            }
        }

        /// <summary>
        /// Always true.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override bool AutoSize
        {
            // The getter always returns true and the setter ignores the value, so AutoSize cannot
            // be turned off.
            get
            {
                return true;
            }
            set
            {
            }
        }

        /// <summary>
        /// Not supported
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override ContextMenuStrip ContextMenuStrip
        {
            // Always null. Setting it throws, so menus cannot be attached this way.
            get
            {
                return null;
            }
            set
            {
                throw new NotSupportedException("Use Commands property instead.");
            }
        }

        #endregion

        private class ChartState
        {
            public MultiFlag Flags;
            public SeriesAttributesCollection SeriesAttributes;
            public PointAttributesCollection PointAttributesStore;
            public ILabelCollection SeriesLabels;
            public ILabelCollection PointLabels;
        }

	}
}
