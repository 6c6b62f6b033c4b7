/*
 * Draws a chart and turns mouse input into chart actions. OnPaint renders through the core Chart's
 * frame and paint calls, and with CacheImage on it keeps the result in a bitmap that is reused
 * until the scale info's pending Redraw flag is set again. A mouse press hit-tests the point, lets
 * extensions and the core's events handle it first, then picks an object to track. Moves and
 * releases are routed to that tracker; when the tracker is the surface itself, it draws a zoom
 * rectangle or crosshair lines with reversible screen drawing. resizeUIObject and mouseTracker
 * carry state from press to release, while tooltips, highlighting, the credits banner and context
 * menus hang off the same events.
 */
namespace ChartFX.WinForms
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;


	using ChartFX.WinForms.Internal;
	using ChartFX.WinForms.Internal.UI;
	using ChartFX.WinForms.Internal.Highlight;


	/// <summary>
	/// The surface is its own hit-test fallback, UI object and tracker, so a press on empty chart
	/// space still has an object to select, track or show a menu for.
	/// </summary>
	internal sealed class ChartSurface : Control, IHitTest, ChartFX.WinForms.Internal.Highlight.IHighlightSource, IPropertyPageProvider, IToolTipProvider
		, IUIObjectTrack
	{
		/// <summary>
		/// core and ambient hold the same Chart object, seen through two interfaces.
		/// </summary>
		private Chart core;
		private IAmbient ambient;
		/// <summary>
		/// Taken once from the chart in the constructor; painting, tracking and invalidation read
		/// its layout rectangles and write its pending repaint flags.
		/// </summary>
		private ScaleInfoBase scaleInfo;
		/// <summary>
		/// The client area shrunk by a partial border; set in OnResize and returned by the
		/// DisplayRectangle override.
		/// </summary>
		private Rectangle displayRectangle;
		/// <summary>
		/// Written as an out parameter by every GetObjectAt call and reported by HitType while no
		/// zoom or drag is active.
		/// </summary>
		private HitType hitType;
		/// <summary>
		/// The object hit by the last press; mouse up uses it and then resets it to null.
		/// </summary>
		private IUIObject resizeUIObject;
		/// <summary>
		/// Non-null only while a drag is in progress; it blocks new presses, tooltips, hover
		/// highlighting and leave handling.
		/// </summary>
		private IUIObjectTrack mouseTracker;
		private ToolTipController toolTips;
		private bool suspendToolTip;
		private TrackMode tracking;
		/// <summary>
		/// Last crosshair point; Point.Empty means no crosshair is drawn yet.
		/// </summary>
		private Point trackedLine;
		private CreditsBanner creditsBanner;
		/// <summary>
		/// The pane whose splitter was under the mouse on the last move; a press then targets the
		/// pane instead of the hit object.
		/// </summary>
		private ChartPane hoverPane;
		private HighlightEventHandler highlightHandler;
		private IHighlightManager highlightManager;
		/// <summary>
		/// Created on the first context menu and reused afterwards.
		/// </summary>
		private Control cmdMenuOwner;
		private Cursor zoomCursor;
		/// <summary>
		/// The cached rendering used when the chart has the CacheImage style.
		/// </summary>
		private Bitmap tempBitmap;

		public ChartSurface(Chart core)
		{
			this.SuspendLayout();
			this.core = core;
			this.ambient = core;
			this.scaleInfo = ambient.ScaleInfo;

			// The control paints every pixel itself, so no background erase is wanted before
			// OnPaint.
			this.SetStyle(
				ControlStyles.UserPaint
				| ControlStyles.Opaque
				| ControlStyles.StandardClick
				| ControlStyles.StandardDoubleClick
				| ControlStyles.AllPaintingInWmPaint
				| ControlStyles.OptimizedDoubleBuffer,
				true);

			// Double buffering is turned back off right after being set, and the control cannot
			// take focus; StartCredits and StopCredits switch buffering later.
			SetStyle(ControlStyles.Selectable | ControlStyles.OptimizedDoubleBuffer, false);

			this.toolTips = new ToolTipController(this, this, 2000, 30000);
			this.highlightManager = core.Highlight;
			// Every non-transition highlight change then triggers a full repaint through
			// HandleHighlight.
			AttachHighlightHandler(true);
			// The zoom cursor is loaded from a resource stored alongside this type.
			zoomCursor = new Cursor(typeof(ChartSurface), "Res.ZoomCursor.ico");
			this.ResumeLayout();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
				toolTips.Dispose();
			// The cached bitmap and the zoom cursor are released whatever the disposing flag is.
			if (tempBitmap != null)
			{
				tempBitmap.Dispose();
				tempBitmap = null;
			}
			zoomCursor.Dispose();
			base.Dispose(disposing);
		}

		#region IHighlightSource

		bool IHighlightSource.IsHighlight(Chart core, Point currentPoint, HighlightEventArgs args)
		{
			// GetObjectAt falls back to the surface, which is not an IHighlightObject, so empty
			// space never reports a highlight.
			IUIObject iui = GetObjectAt(currentPoint.X, currentPoint.Y);
			IHighlightObject ih = iui as IHighlightObject;
			return ih == null ? false : ih.IsHighlight(this.core, ((IHitTestElement)iui).ContextData, args);
		}

		void IHighlightSource.ResetMouse()
		{
			this.ResetMouseEventArgs();
		}

		#endregion

		#region #Highlighting

		/// <summary>
		/// The handler delegate is kept in a field so detaching removes the same instance that was
		/// attached.
		/// </summary>
		void AttachHighlightHandler(bool attach)
		{
			if (attach)
			{
				if (this.highlightHandler == null)
				{
					this.highlightHandler = new HighlightEventHandler(this.HandleHighlight);
				}
				this.highlightManager.Highlighted += this.highlightHandler;
			}
			else
			{
				this.highlightManager.Highlighted -= this.highlightHandler;
				this.highlightHandler = null;
			}
		}

		void HandleHighlight(object sender, HighlightEventArgs args)
		{
			// transitions are hilited with fake mouse coordinates, we ignore them
			if ((args.Mode & (HighlightModes.Transition)) != 0)
				return;

			Repaint();
		}
		#endregion

		string IToolTipProvider.GetToolTipText(Point point)
		{
			// While an extension owns mouse moves no tooltip is shown.
			if (this.suspendToolTip)
				return null;

			// GetObjectAt never returns null, so the hit object can be asked for its text
			// directly; handlers of OnGetTip may replace that text.
			IUIObject io = this.GetObjectAt(point.X, point.Y);
			string text = io.GetString(UIString.ToolTipText);

			GetTipEventArgs args = new GetTipEventArgs(io, text);
			core.OnGetTip(args);
			return args.Text;
		}

		bool IToolTipProvider.HasToolTips()
		{
			// Tooltips are off during a drag even when the chart enables them.
			return (core.ToolTips && this.mouseTracker == null);
		}

		bool IToolTipProvider.IsOnMe()
		{
			return false;
		}

		string IToolTipProvider.GetHelpTopic(Point point)
		{
			return null;
		}

		#region #ToolTipController

		internal void ShowToolTip(string text)
		{
			// Under restricted permissions the tooltip call may throw SecurityException, which is
			// dropped so tooltips simply do not appear.
			try
			{
				this.toolTips.Show(text);
			}
			catch (System.Security.SecurityException ) {}
		}

		internal void ClearToolTip()
		{
			try
			{
				this.toolTips.Clear();
			}
			catch (System.Security.SecurityException ) {}
		}

		internal void UpdateToolTip(string text)
		{
			try
			{
				this.toolTips.Update(text);
			}
			catch (System.Security.SecurityException ) {}
		}

		/// <summary>Shows the value of a point being dragged in the tooltip.</summary>
		internal void ShowDragValue(string text)
		{
			UpdateToolTip(text);
		}

		/// <summary>Takes the drag value off the tooltip once the drag ends.</summary>
		internal void ClearDragValue()
		{
			ClearToolTip();
		}

		#endregion

		#region #Rendering

		protected override void OnPaint(PaintEventArgs pea)
		{
			if (this.core.IsSerializing)
				return;

			Rectangle bounds = this.ClientRectangle;
			// A zero-sized client area has nothing to draw, and a Bitmap cannot be created at zero
			// width or height.
			if (bounds.Width == 0 || bounds.Height == 0)
				return;

			bool cacheImage = this.core.HasChartStyle(ChartStyles.CacheImage);
			IGraphicsEx gx;
			if (cacheImage)
			{
				if (this.tempBitmap != null)
				{
					// The cache is reused only while no Redraw is pending; for example, after
					// InvalidateMarkerRegion sets Redraw, the old bitmap is disposed and rebuilt
					// at the current client size.
					if ((this.scaleInfo.m_pendingUpdates & RepaintFlags.Redraw) == 0)
					{
						pea.Graphics.DrawImage(tempBitmap, bounds.Location);
						// Credits are drawn on the screen graphics, never into the cache, so the
						// banner does not stay in later frames.
						DrawCredits(pea.Graphics);
						return;
					}
					this.tempBitmap.Dispose();
				}
				tempBitmap = new Bitmap(bounds.Width, bounds.Height);
				Graphics g = Graphics.FromImage(tempBitmap);
				gx = new ChartFX.WinForms.Internal.GraphicsEx(g);
			}
			else
				gx = new ChartFX.WinForms.Internal.GraphicsEx(pea.Graphics, false);

			// PaintInClient shrinks bounds by the frame it paints. The scale info below uses the
			// shrunken rectangle, while the cached image covers the full client area.
			PaintBar paintBar = this.core.Frame.PaintInClient(gx, ref bounds, PaintBar.Default | PaintBar.Legend);
			// The scale layout is computed from the inner rectangle that remains after the frame
			// is painted.
			this.ambient.UpdateScaleInfo(gx, false, bounds);
			paintBar |= PaintBar.Complete;
			paintBar |= PaintBar.Client;
			this.core.BeginPaintBar(paintBar, gx);

			if (cacheImage)
				pea.Graphics.DrawImage(tempBitmap, Point.Empty);

			// Clearing Redraw lets the next paint blit the cache instead of rendering again.
			this.scaleInfo.m_pendingUpdates &= ~RepaintFlags.Redraw;
			DrawCredits(pea.Graphics);
			((IDisposable)gx).Dispose();
		}
		
		#endregion

		#region #Resize

		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			// The display rectangle starts as the full client area and is trimmed by the border
			// only when the frame does not draw a full border.
			this.displayRectangle = this.ClientRectangle;

			IFrame frame = this.core.Frame;
			if (!frame.FullBorder)
			{
				IAdornment border = frame.Border;
				if (border != null)
				{
					Rectangle original = this.displayRectangle;
					border.RecalcLayout(AdornmentItem.None, ref this.displayRectangle, ref original, 0);
				}
			}
			// A size change invalidates both the drawing and the layout.
			this.core.RepaintParts(RepaintFlags.Redraw | RepaintFlags.Sizing);
		}

		#endregion

		/// <summary>
		/// Forces a repaint of everything
		/// </summary>
		void Repaint()
		{
			core.RepaintParts(RepaintFlags.Redraw);
		}

		/// <summary>
		/// Returns an object based on the X,Y coordinate passed
		/// </summary>
		public IUIObject GetObjectAt(int X, int Y)
		{
			// A fresh MarkPainter is built for each hit test; it also sets hitType as a side
			// effect.
			MarkPainter store = new MarkPainter(this.core, true, true);
			IUIObject retObj = store.HitTest(X, Y, out this.hitType);
			// Callers rely on a non-null result: empty space returns the surface itself.
			if (retObj == null)
				retObj = this;
			return retObj;
		}
		IHitTestElement IHitTest.HitTest(int x, int y)
		{
			return this.GetObjectAt(x, y);
		}
		#region #Credits

		void DrawCredits(Graphics g)
		{
			if (this.creditsBanner != null)
			{
				MarkPainter.DrawVersionInfo(new ChartFX.WinForms.Internal.GraphicsEx(g), core, 0.4f);
				creditsBanner.Draw(g);
			}
		}

		/// <summary>
		/// returns true when event has to be propagated, false when it has been handled by this routine
		/// </summary>
		bool ProcessCredits(MouseEventArgs e)
		{
			// Any press while the banner shows stops it and is still passed on; a credits click
			// starts the banner and is consumed.
			if (this.creditsBanner != null)
			{
				StopCredits();
				return true;
			}
			if (ChartUtilities.IsCreditsClick(e))
			{
				StartCredits();
				return false;
			}
			return true;
		}

		void StartCredits()
		{
			// Double buffering stays on while the banner animates.
			SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			creditsBanner = new CreditsBanner(this, ambient, 2, 30000);
			Invalidate();
		}

		void StopCredits()
		{
			creditsBanner.Dispose();
			// Buffering goes back to what the chart's DoubleBuffer style asks for, and Refresh
			// repaints at once to remove the banner.
			SetStyle(ControlStyles.OptimizedDoubleBuffer, (this.core.ExtraStyle & ChartStyles.DoubleBuffer) != 0);
			creditsBanner = null;
			Refresh();
		}

		#endregion

		#region #Drag and resize
		private enum TrackMode
		{
			None,
			Drag,
			Zoom,
		}

		/// <summary>
		/// Puts the surface back in the idle state: default cursor, tooltips allowed, no tracker.
		/// </summary>
		internal void ResetTracking()
		{
			this.RestoreCursor();
			this.suspendToolTip = false;
			this.tracking = TrackMode.None;
			this.mouseTracker = null;
		}

		/// <summary>The object the last click selected; the surface itself when none.</summary>
		internal IUIObject GetSelectedObject()
		{
			return GetCurrentObject();
		}

		internal IUIObject GetCurrentObject()
		{
			return this.resizeUIObject != null
				? this.resizeUIObject
				: this;
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown (e);
			// When this check returns true, only the license dialog is shown and the press is
			// otherwise ignored.
			if (this.core.License.b())
			{
				LogoAdornment.ShowLicenseDialog(this.core);
				return;
			}

			// A second button pressed during a drag is ignored, so the active tracker is not
			// replaced.
			if (this.mouseTracker != null)
				return;

			this.core.Focus();
			if (!ProcessCredits(e))
				return;

			if (this.core.ShouldSerializeExtensions())
			{
				if (this.core.Extensions.InvokeExtensionMethod(ExtensionKind.WinForms, IMouseXMethod.MouseDown, new object[] { e }))
					return;
			}

			IUIObject io = this.GetObjectAt(e.X, e.Y);
			HitTestEventArgs hitArgs = new HitTestEventArgs(e, this, io);
			// The click count is read before the core event; tracking later starts only on a
			// single left click.
			int detail = ChartUtilities.GetClickCount(e);
			this.core.OnMouseDown(hitArgs);
			if (hitArgs.Handled)
				return;

			this.core.ReleaseHighlight(false);
			// A splitter under the mouse wins over the hit object, so the press resizes the pane.
			if (this.hoverPane != null)
				io = this.hoverPane;
			this.resizeUIObject = io;
			this.mouseTracker = null;

			if (e.Button != MouseButtons.Left || detail != 1)
				return;

			// With zoom or crosshairs on, an object that will not track hands the press to the
			// surface, whose MouseTrack accepts zoom inside the plot area and crosshairs anywhere.
			if (this.core.Zoom || this.core.Crosshairs)
			{
				if (!io.MouseTrack(e.X, e.Y))
				{
					this.highlightManager.ClearHighlight(null);
					this.resizeUIObject = this;
				}
			}

			// Any object returning true from MouseTrack must implement IUIObjectTrack, since the
			// cast below is unchecked.
			if (this.resizeUIObject.MouseTrack(e.X, e.Y))
			{
				this.mouseTracker = (IUIObjectTrack)this.resizeUIObject;
				// The surface returns None here, leaving the zoom cursor set by BeginMouseTrack in
				// place.
				SetResizeCursorFromTrackDirection(this.mouseTracker.BeginMouseTrack(e.X, e.Y));
			}
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp (e);
			// During a drag only the left button's release ends it; releases of other buttons are
			// ignored.
			if (this.mouseTracker != null && e.Button != MouseButtons.Left)
				return;

			if (this.core.ShouldSerializeExtensions())
			{
				if (this.core.Extensions.InvokeExtensionMethod(ExtensionKind.WinForms, IMouseXMethod.MouseUp, new object[] { e }))
					return;
			}

			this.suspendToolTip = false;
			HitTestEventArgs hitArgs = new HitTestEventArgs(e, this, this.resizeUIObject);
			this.core.OnMouseUp(hitArgs);
			// Without a preceding press on this surface, a release does nothing further.
			if (hitArgs.Handled || this.resizeUIObject == null)
				return;

			if (e.Button == MouseButtons.Left && this.highlightManager != null)
			{
				this.highlightManager.ClearHighlight(null);
				highlightManager.Ignore(this);
			}

			// The right button opens the pressed object's menu at the release point, which is
			// already in client coordinates.
			if (e.Button == MouseButtons.Right)
				ShowContextMenu(new Point(e.X, e.Y), this.resizeUIObject, false);
			else if (this.mouseTracker != null)
			{
				this.mouseTracker.EndMouseTrack(e.X, e.Y);
				this.RestoreCursor();
				this.mouseTracker = null;
			}
			else if (((ILinkHost)this.ambient).HasUrls)
			{
				object finalUrl = this.resizeUIObject.GetValue(UIValue.LinkURI);
				if (finalUrl != null)
					this.core.OnProcessUrl(this.resizeUIObject);
			}

			// Clearing the pressed object means a later release without a press is ignored.
			this.resizeUIObject = null;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);
			if (this.core.ShouldSerializeExtensions())
			{
				if (this.core.Extensions.InvokeExtensionMethod(ExtensionKind.WinForms, IMouseXMethod.MouseMove, new object[] { e }))
				{
					this.suspendToolTip = true;
					return;
				}
			}

			this.suspendToolTip = false;
			// mouseTracker is null outside a drag, so handlers then see no tracked element.
			HitTestEventArgs hitArgs = new HitTestEventArgs(e, this, (IHitTestElement)this.mouseTracker);
			core.OnMouseMove(hitArgs);
			if (hitArgs.Handled)
				return;

			// During a drag, moves go only to the tracker; highlighting, splitter and link checks
			// are skipped.
			if (this.mouseTracker != null)
			{
				this.mouseTracker.MouseTracking(e.X, e.Y);
				return;
			}

			if (this.toolTips.MouseNotMoved())
				return;

			if (this.highlightManager != null)
				this.highlightManager.OnMouseMove(e.X, e.Y, this);

			// resizing
			if (core.IsChangeAllowed(AllowChanges.ResizePanes))
			{
				// The split cursor from the previous splitter is dropped before looking for a new
				// one.
				if (this.hoverPane != null)
					this.RestoreCursor();
				this.hoverPane = this.core.Panes.FindSplitter(e.X, e.Y);
				if (this.hoverPane != null)
				{
					// Over a splitter the split cursor is shown and link checks are skipped.
					this.ResetCursorForResize();
					return;
				}
			}

			// Look for the links
			if (((ILinkHost)this.ambient).HasUrls)
			{
				IUIObject io = GetObjectAt(e.X, e.Y);
				ILink il = null;
				// The surface itself never counts as a link, and a link without a final URL is
				// ignored.
				if ((object)io != this)
				{
					il = io.GetValue(UIValue.LinkURI) as ILink;
					if (il != null && il.FinalUrl == null)
						il = null;
				}

				if (il != null)
					OverLinkCursor();
				else
					RestoreCursor();
			}
		}

		protected override void OnMouseClick(MouseEventArgs e)
		{
			base.OnMouseClick (e);
			HitTestEventArgs hte = new HitTestEventArgs(e, this, this.resizeUIObject);
			this.core.OnMouseClick(hte);
		}

		protected override void OnMouseDoubleClick(MouseEventArgs e)
		{
			base.OnMouseDoubleClick (e);

			HitTestEventArgs hte = new HitTestEventArgs(e, this, this.resizeUIObject);
			this.core.OnMouseDoubleClick(hte);
		}

		HitType IHitTestElement.HitType
		{
			get
			{
				// While tracking, the surface reports the crosshair or zoom hit type instead of
				// the last hit test.
				switch (this.tracking)
				{
					case TrackMode.Drag:
						return HitType.Crosshair;
					case TrackMode.Zoom:
						return HitType.Zoom;
				}
				return this.hitType;
			}
		}

		object IHitTestElement.ContextData
		{
			get
			{
				return null;
			}
		}

		int IUIObject.GetCommandMenu()
		{
			ICommand command = this.ambient.GetCommand(CommandId.EditTitle);
			// Edit Title is enabled only if title changes are allowed and the first title, when
			// one exists, is not rich text.
			command.Enabled = this.core.IsChangeAllowed(AllowChanges.Titles)
				&& (this.core.Titles.Count == 0 || !this.core.Titles[0].RichText);
			return 34;
		}

		void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool handled)
		{
		}

		string IUIObject.GetString(UIString id)
		{
			return string.Empty;
		}

		object IUIObject.GetValue(UIValue id)
		{
			switch (id)
			{
				case UIValue.BackColor:
					return this.core.BackColor;
				case UIValue.ForeColor:
					return Color.Black;
			}
			return null;
		}

		bool IUIObject.MouseTrack(int x, int y)
		{
			// For example, with zoom on and crosshairs off, a point outside the plot area is
			// rejected.
			if (this.core.Zoom && this.ambient.ScaleInfo.m_rcChart.Contains(x, y))
				return true;
			return this.core.Crosshairs;
		}

		UITrackDirection IUIObjectTrack.BeginMouseTrack(int x, int y)
		{
			this.beginTrack = new System.Drawing.Point(x, y);
			this.selection = new Rectangle(x, y, 0, 0);

			// Zoom takes priority over crosshairs when both are on.
			this.tracking = this.core.Zoom ? TrackMode.Zoom : TrackMode.Drag;
			// An empty tracked line makes the first reversible draw a no-op, so there is nothing
			// to erase.
			this.trackedLine = Point.Empty;
			if (this.tracking == TrackMode.Zoom)
				ResetCursorForZoom();
			return UITrackDirection.None;
		}
		void IUIObjectTrack.MouseTracking(int x, int y)
		{
			string text = null;

			// Drawing the same reversible frame or lines again erases them, so the old overlay is
			// removed before the state changes and drawn again afterwards.
			this.ClearToolTip();
			this.InvalidateHi();
			int deltaX = Math.Abs(this.beginTrack.X - x);
			int deltaY = Math.Abs(this.beginTrack.Y - y);

			if ((System.Windows.Forms.Control.ModifierKeys & Keys.Shift) != 0)   // normalize
			{
				if (deltaX >= deltaY)
					deltaX = deltaY;
				else
					deltaY = deltaX;
			}

			// The selection is centered on the start point: from start (100,100) to mouse
			// (130,110) gives deltas 30 and 10 and the rectangle (70,90,60,20); with Shift held
			// both deltas become 10, giving (90,90,20,20).
			this.selection = new Rectangle(this.beginTrack.X - deltaX, this.beginTrack.Y - deltaY, deltaX * 2, deltaY * 2);
			// clip to the plot area
			this.selection.Intersect((Rectangle)this.scaleInfo.m_rcChart);

			this.trackedLine = new System.Drawing.Point(x, y);
			this.InvalidateHi();

			// Only crosshair dragging shows a value tooltip, and only when tooltips are on.
			if (this.tracking != TrackMode.Drag || !this.core.ToolTips)
				return;

			// On horizontal charts the screen axes are swapped, so x and y are exchanged before
			// the pixels are converted through AxisX and AxisY.
			if (this.scaleInfo.m_bHorizontal)
				ChartUtilities.Swap(ref x, ref y);

			// Each axis formats its value with its active format in the chart's culture.
			text = string.Format(this.core.Culture, "{0}, {1}",
				this.core.AxisX.GetActiveFormat().FormatNumber(this.core.AxisX.PixelToValue(x)),
				this.core.AxisY.GetActiveFormat().FormatNumber(this.core.AxisY.PixelToValue(y)));

			if (this.core.HasChartStyle(ChartStyles.GetTipDrag))
			{
				GetTipEventArgs tipArgs = new GetTipEventArgs(this, text);
				this.core.OnGetTip(tipArgs);
				text = tipArgs.Text;
			}

			Rectangle meRect = this.ClientRectangle;

			// The tooltip is shown only when this point lies in the client area.
			if (meRect.Contains(x, y))
			{
				this.ShowToolTip(text);
			}
		}

		void IUIObjectTrack.EndMouseTrack(int x, int y)
		{
			switch (this.tracking)
			{
				case TrackMode.Zoom:
					// The zoom applies the selection's corners, and Update paints the zoomed chart
					// at once.
					core.ZoomRange(this.selection.X, this.selection.Y, this.selection.Right, this.selection.Bottom);
					Update();
					break;

				case TrackMode.Drag:
					if (this.core.ToolTips)
						this.ClearToolTip();
					// One more reversible draw erases the last crosshair.
					this.InvalidateHi();
					break;
			}

			this.tracking = TrackMode.None;
		}

		void InvalidateHi()
		{
			// Screen drawing can throw SecurityException under restricted permissions; the overlay
			// is then simply not drawn.
			try
			{
				this.ReallyInvalidateHi();
			}
			catch (System.Security.SecurityException ) {}
		}

		void ReallyInvalidateHi()
		{
			if (this.tracking == TrackMode.Zoom)
			{
				if (!this.selection.IsEmpty)
				{
					// The selection is drawn as a dashed reversible frame in screen coordinates,
					// and only when it is not empty.
					Rectangle res = RectangleToScreen(this.selection);
					ControlPaint.DrawReversibleFrame(res, Color.Transparent, FrameStyle.Dashed);
				}
				return;
			}

			Rectangle original = RectangleToScreen((Rectangle)this.scaleInfo.m_rcControl);
			if (this.trackedLine.IsEmpty)
				return;

			System.Drawing.Point pTrackedLine = PointToScreen(this.trackedLine);
			// The horizontal and vertical crosshair lines span the control rectangle, and each is
			// drawn only when the point lies within it along that axis.
			if (pTrackedLine.Y >= original.Y && pTrackedLine.Y <= original.Bottom)
				ControlPaint.DrawReversibleLine(new System.Drawing.Point(original.Left, pTrackedLine.Y), new System.Drawing.Point(original.Right, pTrackedLine.Y), Color.Transparent);
			if (pTrackedLine.X >= original.X && pTrackedLine.X <= original.Right)
				ControlPaint.DrawReversibleLine(new System.Drawing.Point(pTrackedLine.X, original.Top), new System.Drawing.Point(pTrackedLine.X, original.Bottom), Color.Transparent);
		}

		internal void InvalidateAxisMarks(int nOffset, bool bAxis, bool bMinorStep)
		{
			// Scrolling the painted plot by nOffset steps avoids a full repaint, with only the
			// edges it exposes invalidated; an offset of zero changes nothing.
			if (nOffset == 0)
				return;

			Axis axis = this.core.AxisX;
			if (this.core.ShouldSerializeLegendBox() && ((ILegendItemCollection)axis).ShowInLegend)
				this.core.LegendBox.Repaint();
			if (this.core.ShouldSerializeDataGrid())
				this.core.DataGrid.Repaint();

			// 3D charts, uneven spacing and charts using X data cannot be shifted pixel by pixel,
			// so they are fully repainted.
			if (this.scaleInfo.IsFlag(AttributesFlags.Show3D) || !this.scaleInfo.EvenSpacing || this.scaleInfo.m_bUseXData)
			{
				this.Repaint();
				return;
			}

			try
			{
				// The overlay is erased before scrolling and redrawn after, so the reversible
				// lines are not shifted along with the pixels.
				if (this.tracking != TrackMode.None)
					this.InvalidateHi();

				Rectangle front = (Rectangle)this.scaleInfo.m_rcChart;
				double step = bMinorStep ? Math.Abs(axis.MinorStep) : 1d;
				bool centered = (this.scaleInfo.m_dwTypeProp & GalleryProp.Centered) != 0 && !this.scaleInfo.m_bUseXData;
				int halfDist = centered ? this.scaleInfo.m_xyDist / 2 : 0;
				// For example, nOffset 2, step 1 and 15 pixels per unit give a scroll of -30
				// pixels.
				int scroll = (int)(-(nOffset * step * axis.PixelsPerUnit));
				// The scrolled span covers the mark slots; with spacing 20 and 10 marks, centered
				// charts use 180 pixels and the others 200.
				int width = centered
					? this.scaleInfo.m_xyDist * (this.scaleInfo.m_nNumMark - 1)
					: this.scaleInfo.m_xyDist * this.scaleInfo.m_nNumMark;
				int axisSize;
				// When axis labels scroll too, the area is widened by the measured axis size;
				// otherwise a fixed 6-pixel margin is used.
				if (bAxis)
				{
					ChartFX.WinForms.Internal.GraphicsEx graphics = new ChartFX.WinForms.Internal.GraphicsEx(CreateGraphics());
					axisSize = axis.MeasureAxisSize(this.scaleInfo, graphics);
					graphics.Dispose();
				}
				else
					axisSize = 6;

				// Horizontal charts scroll vertically, with the area anchored at the plot's bottom
				// edge.
				if (this.scaleInfo.m_bHorizontal)
				{
					front.X -= axisSize;
					front.Width += axisSize;
					front.Height -= halfDist;
					front.Y = front.Bottom - width + 1;
					ChartUtilities.ScrollRectangle(this, 0, -scroll, front, ChartAlignment.Stretch);
				}
				else
				{
					front.Height += axisSize;
					front.X += halfDist + 1;
					front.Width = width - 1;
					ChartUtilities.ScrollRectangle(this, scroll, 0, front, ChartAlignment.Stretch);
					Rectangle mark = front;
					int markSize = (this.scaleInfo.m_dwTypeProp & GalleryProp.Marker) != 0
						? this.core.AllSeries.Attributes.markerSize
						: 0;

					// In centered charts, markers near both ends and along the top would be cut by
					// the scroll, so those strips are repainted.
					if (centered)
					{
						mark.X = front.X - markSize - 1;
						mark.Width = markSize + 2;
						this.Invalidate(mark);
						mark.X = front.Right - 1;
						mark.Width = markSize + 2;
						this.Invalidate(mark);
						mark = new Rectangle(front.X - markSize - 1, front.Y - markSize - 1, front.Width + (markSize + 1) * 2, (markSize + 1) * 2);
						this.Invalidate(mark);
					}

					if (!bAxis)
					{
						mark.Y = front.Bottom;
						this.Invalidate(mark);
					}
					else
					{
						// With axis labels, the label strips at the left and right ends, one step
						// wide, are repainted because the scroll exposes them.
						mark.Y = this.scaleInfo.m_rcChart.bottom + 1;
						mark.Height = this.scaleInfo.m_rcControl.bottom - mark.Y;
						int subtractDim = (int)Math.Abs(axis.CurrentStep * axis.PixelsPerUnit);
						mark.X = this.scaleInfo.m_rcControl.left;
						mark.Width = (this.scaleInfo.m_rcChart.left + subtractDim) - mark.X;

						this.Invalidate(mark);

						mark.X = this.scaleInfo.m_rcChart.right - subtractDim;
						mark.Width = this.scaleInfo.m_rcControl.right - mark.X;

						this.Invalidate(mark);
					}
				}

				if (this.tracking != TrackMode.None)
					this.InvalidateHi();
			}
			catch (System.Security.SecurityException ) {this.Repaint();}
		}

		private Point beginTrack;
		private Rectangle selection;
		public override Rectangle DisplayRectangle
		{
			get
			{
				return this.displayRectangle;
			}
		}

		#endregion
	

		/// <summary>
		/// Lets other chart code change the protected control styles, for example double buffering.
		/// </summary>
		internal void SetControlStyle(ControlStyles cs, bool onOffSwitcher)
		{
			SetStyle(cs, onOffSwitcher);
		}

		void SetResizeCursorFromTrackDirection(ChartFX.WinForms.Internal.UITrackDirection td)
		{
			switch (td)
			{
				// None leaves the current cursor in place, as for the surface's own zoom and
				// crosshair tracking.
				case ChartFX.WinForms.Internal.UITrackDirection.None:
					break;
				case ChartFX.WinForms.Internal.UITrackDirection.Horizontal:
					this.Cursor = Cursors.SizeWE;
					break;
				case ChartFX.WinForms.Internal.UITrackDirection.Vertical:
					this.Cursor = Cursors.SizeNS;
					break;
				case ChartFX.WinForms.Internal.UITrackDirection.Everything:
					this.Cursor = Cursors.SizeAll;
					break;
				case ChartFX.WinForms.Internal.UITrackDirection.Split:
					ResetCursorForResize();
					break;
			}
		}

		void RestoreCursor()
		{
			this.ResetCursor();
		}
		void OverLinkCursor()
		{
			this.Cursor = Cursors.Hand;
		}
		void ResetCursorForResize()
		{
			// Horizontal charts stack panes the other way, so the opposite split cursor is used.
			this.Cursor = (this.scaleInfo.m_bHorizontal)
				?	Cursors.VSplit
				:	Cursors.HSplit;
		}
		void ResetCursorForZoom()
		{
			this.Cursor = zoomCursor;
		}
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter (e);
			toolTips.MouseEntered(this, this);
			if (this.highlightManager != null)
				this.highlightManager.OnMouseEnter(this);
			this.core.OnMouseEnter(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave (e);
			// During a drag, tooltips and highlighting ignore the mouse leaving; the core's leave
			// event is still raised.
			if (this.mouseTracker == null) // prevent losing mouse capture while D&D
			{
				toolTips.MouseLeft();
				if (this.highlightManager != null)
					this.highlightManager.OnMouseLeave(this);
			}
			this.core.OnMouseLeave(e);
		}

		protected override void OnMouseHover(EventArgs e)
		{
			base.OnMouseHover (e);

			// Hover highlighting happens only while idle and while tooltips are not suspended.
			if (this.mouseTracker == null && this.tracking == TrackMode.None && !this.suspendToolTip)
				this.highlightManager.OnMouseHover(this, this);
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated (e);
			if (this.core.IsDesignMode)
			{
				// In design mode the control is disabled, so it receives no mouse input.
				this.Enabled = false;
			}
		}
		protected override void OnHandleDestroyed(EventArgs e)
		{
			base.OnHandleDestroyed(e);
			toolTips.WindowDestroyed();
			// The banner is released with the window handle, and a later press starts a fresh one
			// if asked.
			if (this.creditsBanner != null)
			{
				this.creditsBanner.Dispose();
				this.creditsBanner = null;
			}
		}

		internal void RedrawChart()
		{
			this.core.ReleaseHighlight(true);
		}


		internal void ShowContextMenu(Point menuPoint, ChartFX.WinForms.Internal.IUIObject uiObj, bool mouseDown)
		{
			if (uiObj == null)
				uiObj = this;

			// A point coming from a mouse press is in screen coordinates and is converted; release
			// points are already client coordinates.
			if (mouseDown)
				menuPoint = this.PointToClient(menuPoint);

			if (!this.core.ContextMenus)
				return;

			int nCmd = uiObj.GetCommandMenu();
			// An object returning -1 has no menu.
			if (nCmd == -1)
				return;

			if (this.cmdMenuOwner == null)
			{
				// With unmanaged code permission a hidden watcher control owns the menu; otherwise
				// the surface owns it and the pressed object is not highlighted.
				if (this.core.CheckUnmanagedCodePermission())
					this.AddCommandMenuOwner();
				else
					this.cmdMenuOwner = this;
			}

			if ((object)this.cmdMenuOwner != this)
				this.core.HighlightObject(this.resizeUIObject);

			((ChartFX.WinForms.Internal.ICommandCollection)this.core.Commands).ShowCommandMenu(null, nCmd, cmdMenuOwner, menuPoint, null, CommandMenuFlags.ExternalHandler, uiObj);
			// A full command repaint follows once the menu has been shown.
			this.core.RequestRepaint(RepaintFlags.CommandAll);
		}
		private void AddCommandMenuOwner()
		{
			this.cmdMenuOwner = new MenuExitWatcher(this);
			// The owner is a zero-size child, so it takes part in the window without being seen.
			this.cmdMenuOwner.Size = new System.Drawing.Size(0, 0);	// won't be visible
			this.Controls.Add(this.cmdMenuOwner);
			this.cmdMenuOwner.Visible = true;
		}

		OptionsPage [] IPropertyPageProvider.CreatePages(OptionsDialog dialog)
		{
			OptionsPage [] pcPages = new OptionsPage[3];
			// String resources must be loaded before the three pages read their resource sets.
			core.EnsureStringResources();
			pcPages[0] = new ChartAppearancePage(core.GetResourceSet("UI.GeneralPage", typeof( ChartFX.WinForms.Internal.UI.ResourceSetOptimized)));
			pcPages[1] = new SeriesEditorPanel(core.GetResourceSet("UI.SeriesPage", typeof( ChartFX.WinForms.Internal.UI.ResourceSetOptimized)));
			pcPages[2] = new AxisPropertyPage(core.GetResourceSet("UI.AxisPage", typeof( ChartFX.WinForms.Internal.UI.ResourceSetOptimized)));
			return pcPages;
		}


		internal void InvalidateMarkerRegion(int nPoint, GalleryProp dwTypeProp, bool bScroll, bool bHorizontal, int nLegOff)
		{
			// The marker painter, set to point nPoint, computes the rectangle that point's marker
			// occupies.
			MarkPainter store = new MarkPainter(this.core, false, false);
			store.m_currentPoint = nPoint;
			store.m_dwTypeProp = dwTypeProp;
			Rectangle repaint;
			store.HitTestMarker(0, 0, true, out repaint, bHorizontal);
			bool hipoint = (nPoint == this.scaleInfo.m_nScrollPos);
			// While scrolling, any point but the first visible one also repaints one spacing
			// toward its neighbor, to the left or downward on horizontal charts.
			if (!hipoint && bScroll)
			{
				if (this.scaleInfo.m_bHorizontal)
				{
					repaint.Height += (this.scaleInfo.m_xyDist);
				}
				else
				{
					repaint.X -= (this.scaleInfo.m_xyDist);
					repaint.Width += (this.scaleInfo.m_xyDist);
				}
			}

			if (nLegOff != 0)
				repaint.Inflate(nLegOff, nLegOff);

			// Setting Redraw stops OnPaint from reusing a stale cached bitmap.
			this.scaleInfo.m_pendingUpdates |= RepaintFlags.Redraw;
			Invalidate(repaint);

			if (hipoint && bScroll)
			{
				// also repaint last point only for one who appears on left side.
				store.m_currentPoint = this.scaleInfo.m_nNumMark + this.scaleInfo.m_nScrollPos - 1;
				store.HitTestMarker(0, 0, true, out repaint, bHorizontal);
				if (nLegOff != 0)
					repaint.Inflate(nLegOff, nLegOff);
				Invalidate(repaint);
			}
		}
	}
}
