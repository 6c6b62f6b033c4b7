/*
 * Implements the shared behaviour of a bar docked along one edge of a frame, backed by a hit-test
 * control, with derived classes supplying content through PaintClient and OnBarEvent. The frame's
 * layout pass calls RecalcDockable through IDockableBar.RecalcLayout; it sizes the bar, cuts its
 * strip from the remaining rectangle and moves the control there. Paint then recomputes stale
 * margins and titles, narrows the area by borders, title margins, plot margins and gaps, paints
 * the titles, and hands the rest to PaintClient. Dirty bits in m_state (dock, margins, titles,
 * pending autosize) let both passes recompute only what changed. A nesting counter,
 * m_nNoLayoutCount, keeps construction, loading and frame attachment from asking the ambient for a
 * relayout.
 */
using ChartFX.WinForms.Internal;
using System;
using System.Drawing;
using System.ComponentModel;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Base UI bar.
	/// </summary>
	public abstract class DockableBar : IDockableBar, IToolTipProvider, IRequiresFrameAmbient, IFrameAmbient, IDisposable
	{
		/// <summary>
		/// Control behind the bar; bounds, invalidation, visibility, double buffering and measuring
		/// graphics all go through it.
		/// </summary>
		HitTestContext m_control;
		protected IFrameAmbient m_ambient;
		protected IFrame m_frame;
		/// <summary>
		/// Back color that can fall back to an ambient element color; ShouldSerializeBackColor
		/// checks IsFromAmbient on it.
		/// </summary>
		AmbientColor m_back;
		DockArea m_dock;
		DockBorder m_border;
		bool m_bVisible;
		bool m_bAutoSize;
		/// <summary>
		/// Explicit thickness including the external offset, as SetSizeEx stores it; -1 means no
		/// explicit size, and 0 makes a dock change fall back to autosizing.
		/// </summary>
		int m_nWidth, m_nHeight;
		TitleCollection m_titles;
		/// <summary>
		/// Nesting counter; while it is nonzero RecalcFrameLayout does not call the ambient and
		/// IgnoreResize reports true.
		/// </summary>
		int m_nNoLayoutCount;

		/// <summary>
		/// m_rectMargins holds border insets from the adornment and m_rectTitleMargins the space
		/// the titles need; GetExternalOffset sums them.
		/// </summary>
		RECT m_rectMargins, m_rectTitleMargins;
		/// <summary>
		/// Width measured for the titles; it is a lower bound for the autosized width and for the
		/// horizontal guide length.
		/// </summary>
		int m_nTitlesWidth;

		/// <summary>
		/// Bar bounds inside the frame including margins, written by each layout pass and by
		/// SetSizeEx.
		/// </summary>
		Rectangle m_rectWithBorders;
		Rectangle m_rectClient;
		/// <summary>
		/// Content area from the last Paint, before title and border margins are added back;
		/// ContainsPoint tests against it.
		/// </summary>
		Rectangle m_paintRectangle;
		/// <summary>
		/// m_flags holds configuration bits such as Compact, PlotAreaOnly and InternalLine; m_state
		/// holds the dirty and runtime bits.
		/// </summary>
		BarFlags m_flags;
		private BarStateFlags m_state;
		/// <summary>
		/// Gap in logical units; converted with LogicalToPhysical wherever it is used.
		/// </summary>
		int m_nExternalGap;
		Size m_sizeInternalGap;
		/// <summary>
		/// Negated extent of the adornment's internal rectangle along the dock axis; RecalcDockable
		/// uses it to shift the frame's background rectangle.
		/// </summary>
		int m_nInternalLineOffset;
		int m_nZOrder;
		/// <summary>
		/// Client location from the last layout, passed to adornments as ptOffset when painting in
		/// the frame.
		/// </summary>
		Point m_ptFrameOffset;

		/// <summary>
		/// Paints the client area of this bar.
		/// </summary>
		protected abstract bool PaintClient(PaintBar paint, ref PaintInfo paintInfo);

		/// <summary>
		/// Handles a bar event.
		/// </summary>
		protected abstract int OnBarEvent(BarEvent barEvent, object param);

		/// <summary>
		/// The counter starts at 1 so nothing done while defaults are set asks for a relayout, and
		/// drops to 0 once the control exists.
		/// </summary>
		protected DockableBar(ElementColor backColor)
		{
			m_nNoLayoutCount = 1;
			InitializeDefaults(backColor);
			// The control is built after the defaults because it receives this bar.
			m_control = new HitTestContext(this);
			m_nNoLayoutCount = 0;
		}

        /// <summary>
        /// The cast yields null when the ambient does not implement IChartCompatible, and that null
        /// is what the control receives.
        /// </summary>
        private void InitGraphicsFactory()
        {
            m_control.SetChart(Ambient as IChartCompatible);
        }

		/// <summary>
		/// Reads or writes the persisted properties; after a load it reapplies any explicit width
		/// or height with the layout counter raised, so IgnoreResize reports true meanwhile.
		/// </summary>
		protected void Serialize(bool saving, IPersistBase persistence)
		{
			SerializeProperties(saving, persistence);
			if (!saving)
			{
				m_nNoLayoutCount++;
				if ((persistence.Flags & Internal.PersFlags.Loading) != 0)
				{
					// A value of -1 means no explicit size; SerializeProperties sets that for
					// auto-sized bars when loading.
					if (m_nWidth >= 0)
						SetSizeEx(m_nWidth, true);
					if (m_nHeight >= 0)
						SetSizeEx(m_nHeight, false);
				}
				m_nNoLayoutCount--;
			}
		}

		/// <summary>
		/// Creates a new Graphics object usable for measuring text.
		/// </summary>
		/// <returns>A new Graphics object.</returns>
		protected IGraphicsEx CreateGraphics()
		{
			// The caller owns the returned object and must dispose it, as RecalcTitles does.
			return new GraphicsEx(m_control.CreateGraphics());
		}

		/// <summary>
		/// Gets the Control.
		/// </summary>
		protected internal System.Windows.Forms.Control Control
		{
			get {return m_control;}
		}

		/// <summary>
		/// Invalidates only r, in control client coordinates.
		/// </summary>
		protected void Repaint(Rectangle r)
		{
			m_control.Invalidate(r);
		}

		#region Tooltip management
		protected void ResetMouseEventArgs()
		{
			m_control.ResetMouseEventArgs();
		}
		#endregion
		/// <summary>
		/// Turns autosizing off and stores the requested size plus the current external offset; for
		/// example a height of 30 with border margins 2 and 2 and a title top margin of 10 stores
		/// 44. It does not request a layout; the Width and Height setters call RecalcFrameLayout
		/// afterwards.
		/// </summary>
		private void SetSizeEx(int size, bool bForWidth)
		{
			AutoSize = false;
			Size offsetSize = GetExternalOffset();
			if (bForWidth)
			{
				m_rectWithBorders.Width = size + offsetSize.Width;
				m_nWidth = m_rectWithBorders.Width;
			}
			else
			{
				m_rectWithBorders.Height = size + offsetSize.Height;
				m_nHeight = m_rectWithBorders.Height;
			}
		}

		/// <summary>
		/// Only toggles the UserCapture bit in m_state.
		/// </summary>
		protected bool Capture
		{
			get {return (m_state & BarStateFlags.UserCapture) != 0;}
			set
			{
				if (value)
					m_state |= BarStateFlags.UserCapture;
				else
					m_state &= ~BarStateFlags.UserCapture;
			}
		}

		/// <summary>
		/// Builds paint info covering the control's whole client rectangle. The adornment comes
		/// from the frame when one is attached, and the external color is copied from the adornment
		/// info's back color.
		/// </summary>
		private PaintInfo GetPaintInfoSimple(IGraphicsEx gx)
		{
			PaintInfo tpi = new PaintInfo();
			tpi.gx = gx;

			tpi.r = m_control.ClientRectangle;
			tpi.rAll = tpi.r;
			tpi.rClient = tpi.r;

			if (m_frame != null)
				tpi.adornment = m_frame.GetAdornmentInfo(ref tpi.adornmentInfo);
			tpi.adornmentInfo.clrExternal = tpi.adornmentInfo.clrBack;
			tpi.adornmentInfo.ptOffset = m_ptFrameOffset;
			tpi.adornmentInfo.dockBorder = m_border;
			return tpi;
		}

		/// <summary>
		/// Borders other than Internal let the adornment host paint the background; an internal
		/// border paints the bar's own BackColor.
		/// </summary>
		internal void PaintBackground(IGraphicsEx gx, Rectangle r)
		{
			PaintInfo tpi = GetPaintInfoSimple(gx);
			tpi.r = r;
			if (m_border != DockBorder.Internal)
				tpi.adornmentInfo.host.PaintBackground(ref tpi, ref tpi.r, m_border);
			else
				ChartUtilities.PaintDockBarBackground(ref tpi, ref tpi.r, tpi.adornmentBack, BackColor);
		}

		internal void PaintWithInfo(IGraphicsEx gx, PaintBar paintBar)
		{
			PaintInfo tpi = GetPaintInfoSimple(gx);
			Paint(paintBar, ref tpi);
		}

		internal Rectangle DisplayRectangle
		{
			get {return m_control.DisplayRectangle;}
		}

		internal Rectangle DisplayRectangleWithBorders
		{
			get {return m_rectWithBorders;}
			set {m_rectWithBorders = value;}
		}

		/// <summary>
		/// Resize handling is wanted only when layout is not suppressed, an autosize is pending, a
		/// frame is attached and the frame is not ignoring layout; any failed condition returns
		/// true.
		/// </summary>
		internal bool IgnoreResize
		{
			get
			{
				if (m_nNoLayoutCount != 0)
					return true;
				if ((m_state & BarStateFlags.AutoSizeNeeded) == 0)
					return true;
				if (m_frame == null)
					return true;
				return m_frame.IgnoreLayout != 0;
			}
		}

		#region IDockable Members
		protected string GetId()
		{
			return null;
		}

		/// <summary>
		/// Computes placement and, unless NoVisible is set, moves the control. When the autosize
		/// path ran, the counter is raised around SetBounds, so IgnoreResize reports true for the
		/// resize it causes.
		/// </summary>
		void IDockableBar.RecalcLayout(BarLayoutEventArgs e)
		{
			bool bFlow = RecalcDockable(e, m_rectWithBorders.Size);
			if ((e.m_flags & LayoutFlag.NoVisible) == 0)
			{
				if (bFlow)
					m_nNoLayoutCount++;
				m_control.SetBounds(e.m_rectLastBarClient.X, e.m_rectLastBarClient.Y, e.m_rectLastBarClient.Width, e.m_rectLastBarClient.Height);
				if (bFlow)
					--m_nNoLayoutCount;
				Repaint();
			}
		}

		bool IDockableBar.Paint(PaintBar paintBar, ref PaintInfo paintInfo)
		{
			return Paint(paintBar, ref paintInfo);
		}

		/// <summary>
		/// Print and export paints leave out bars flagged as interactive-only.
		/// </summary>
		bool IDockableBar.PaintTest(PaintBar paintBar)
		{
			if ((paintBar & (PaintBar.Print | PaintBar.Export)) != 0 && (m_flags & BarFlags.InteractiveOnly) != 0)
				return false;
			return true;
		}

		bool IDockableBar.PaintTest(LayoutFlag layoutFlags)
		{
			// As for paints: print layouts leave out the bars flagged as interactive-only.
			if ((layoutFlags & (LayoutFlag.Print | LayoutFlag.PrintLike)) != 0 && (m_flags & BarFlags.InteractiveOnly) != 0)
				return false;
			return true;
		}

		/// <summary>
		/// Three events are handled here and return 0 without reaching the derived class; all
		/// others go to OnBarEvent. SetDoubleBuffer and ParentVisible need a boxed bool, or the
		/// cast throws.
		/// </summary>
		int IDockableBar.BarEvent(BarEvent x, object param)
		{
			switch(x)
			{
				case BarEvent.SetDoubleBuffer:
					m_control.SetDoubleBuffered((bool)param);
					return 0;
				case BarEvent.ParentVisible:
					if ((bool)param)
						m_state |= BarStateFlags.ParentVisible;
					else
						m_state &= ~BarStateFlags.ParentVisible;
					return 0;
				case BarEvent.Repaint:
					Repaint();
					return 0;
			}
			return OnBarEvent(x, param);
		}

		internal bool ContainsPoint(int x, int y)
		{
			if (Compact)
				return m_paintRectangle.Contains(x,y);
			else
				return m_paintRectangle.Contains(x,y);
		}

		System.Windows.Forms.Control IDockableBar.Control
		{
			get {return m_control;}
		}

		IHitTestElement IHitTest.HitTest(int x, int y)
		{
			return null;
		}

		#endregion

		#region IToolTipProvider

		bool IToolTipProvider.IsOnMe()
		{
			return false;
		}

		string IToolTipProvider.GetHelpTopic(Point tp)
		{
			return null;
		}

		// A bar shows no tool tips of its own; a bar that has them (the toolbar) implements these again.
		bool IToolTipProvider.HasToolTips()
		{
			return false;
		}

		string IToolTipProvider.GetToolTipText(Point point)
		{
			return null;
		}
		
		#endregion IToolTipProvider

		#region Properties
		/// <summary>
		/// Pushes the value to the control and raises VisibleChanged on every set, even when the
		/// value is unchanged.
		/// </summary>
		[SfxDescription("DockableBar.Visible")]
		[NotifyParentProperty(true)]
		public virtual bool Visible
		{
			get {return m_bVisible;}
			set
			{
				m_bVisible = value; 
				m_control.Visible = m_bVisible;
				OnVisibleChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Gets or sets a value that indicates whether this <see cref="DockableBar"/> has automatic size adjustment.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool AutoSize
		{
			get {return m_bAutoSize;}
			// Turning autosize on requests a relayout with autosize pending; turning it off only
			// clears the pending bit, with no relayout.
			set
			{
				m_bAutoSize = value;
				if (value)
					RecalcFrameLayout(true);
				else
					m_state &= ~BarStateFlags.AutoSizeNeeded;
			}
		}
		/// <summary>
		/// Gets or sets a width value for this <see cref="DockableBar"/>.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public int Width
		{
			// The getter reports the control's current width, while the setter takes a size
			// without margins, and that size applies only after the next layout.
			get {return m_control.Width;}
			set
			{
				SetSizeEx(value, true);
				RecalcFrameLayout(false);
			}
		}

		/// <summary>
		/// Gets or sets a height value for this <see cref="DockableBar"/>.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public int Height
		{
			get {return m_control.Height;}
			set
			{
				SetSizeEx(value, false);
				RecalcFrameLayout(false);
			}
		}

		/// <summary>
		/// Gets or sets a DockArea enumeration value.
		/// </summary>		
		[NotifyParentProperty(true)]
		[SfxDescription("DockableBar.DockArea")]
		public DockArea Dock
		{
			get {return m_dock;}
			// Margins and title layout depend on orientation, so all three are marked dirty; the
			// next RecalcDockable raises ChangeDock.
			set
			{
				m_dock = value;
				m_state |= BarStateFlags.DockChanged | BarStateFlags.TitlesChanged | BarStateFlags.MarginsChanged;
				RecalcFrameLayout(true);
			}
		}

		protected internal void Repaint()
		{
			m_control.Invalidate();
		}
		#endregion Properties

		#region IDisposable Members
		void IDisposable.Dispose()
		{
			Dispose(true);
		}
		#endregion
		
		/// <summary>
		/// Disposes the titles and then the control, whatever the value of disposing.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (m_titles != null)
				((IDisposable)m_titles).Dispose();
			m_control.Dispose();
		}
		/// <summary>
		/// New bars start hidden and docked at the top, with dock and margins dirty so the first
		/// layout computes them.
		/// </summary>
		private void InitializeDefaults(ElementColor backColor)
		{
			m_bVisible = false;
			m_flags = BarFlags.New;
			m_dock = DockArea.Top;
			m_state = BarStateFlags.DockChanged | BarStateFlags.MarginsChanged;
			m_rectWithBorders = new Rectangle();
			m_back = new AmbientColor(backColor);
		}
		/// <summary>
		/// Clears the Fresh flag on every call; the ref overloads both read and write, while Dock
		/// and DockBorder take the returned value.
		/// </summary>
		private void SerializeProperties(bool saving, IPersistBase persistence)
		{
			m_flags &= ~BarFlags.Fresh;

			persistence.Serialize("Visible", ref m_bVisible, this.DefaultVisible);
			persistence.Serialize("ZOrder", ref m_nZOrder, m_nZOrder);
			m_back.Serialize("BackColor", persistence);

			m_dock = (DockArea) persistence.Serialize("Dock", m_dock, DefaultDock);
			m_border = (DockBorder)persistence.Serialize("DockBorder", m_border, DefaultDockBorder);

			// Titles are persisted only for bars that set SupportTitles, and are created on load
			// if absent.
			if ((m_flags & BarFlags.SupportTitles) != 0)
				m_titles = (TitleCollection)persistence.Serialize("Titles", m_titles, "TitleCollection",
					ObjFlags.InstantiateIfMissing);

			persistence.Serialize("AutoSize", ref m_bAutoSize, true);
			bool bLoading = (persistence.Flags & Internal.PersFlags.Loading) != 0;
			// With autosize on, a load resets both sizes to -1 first, so sizes missing from the
			// store stay -1.
			if (bLoading && !saving && m_bAutoSize)
				m_nWidth = m_nHeight = -1;

			// Width and Height are skipped only when saving with the Loading flag set and autosize
			// on; in every other combination they are persisted.
			if (!bLoading || !saving || !m_bAutoSize)
			{
				persistence.Serialize("Width", ref m_nWidth, -1);
				persistence.Serialize("Height", ref m_nHeight, -1);
			}

			if (saving)
				return;

			// A loaded explicit size turns autosize off, and a non-auto bar drops any pending
			// autosize.
			if (bLoading && (m_nWidth != -1 || m_nHeight != -1))
				m_bAutoSize = false;
			if (!m_bAutoSize)
				m_state &= ~BarStateFlags.AutoSizeNeeded;

			// Compact paint depends on the loaded flags and border, and the loaded titles need
			// this bar as their ambient.
			SetupCompactPaint();
			AmbientUtils.SetFrameAmbient(m_titles, this);
		}
		/// <summary>
		/// Prepares the adornment info and draws one item. Background mode fills with BackColor,
		/// otherwise the fill is transparent with no back. The border is drawn only for
		/// PaintBar.Border, the frame offset applies only to frame-only paints, and the dock area
		/// travels in nParam.
		/// </summary>
		private void DrawAdornment(PaintBar paintBar, AdornmentItem item, ref Rectangle r, ref PaintInfo paintInfo, bool bBackground)
		{
			IAdornment adornment = paintInfo.adornment;
			IAdornment adornmentBack = paintInfo.adornmentInfo.adornmentBack;
			if (bBackground)
				paintInfo.adornmentInfo.clrBack = BackColor;
			else
			{
				paintInfo.adornmentInfo.clrBack = Color.Transparent;
				paintInfo.adornmentInfo.bNoBack = true;
			}
			paintInfo.adornmentInfo.bNoAdornment = (paintBar & PaintBar.Border) == 0;
			paintInfo.adornmentInfo.dockBorder = m_border;
			if ((paintInfo.paintBar & PaintBar.Client) == 0 && (paintInfo.paintBar & PaintBar.Frame) != 0)
				paintInfo.adornmentInfo.ptOffset = m_ptFrameOffset;
			else
				paintInfo.adornmentInfo.ptOffset = new Point(0, 0);
			paintInfo.adornmentInfo.nParam = (int)m_dock;
			if (adornment != null)
				adornment.Draw(item, paintInfo.gx, ref r, ref paintInfo.adornmentInfo, ref paintInfo);
			// Puts back the adornmentBack read before Draw, so any change Draw makes does not
			// reach later steps.
			paintInfo.adornmentInfo.adornmentBack = adornmentBack;
		}
		/// <summary>
		/// Horizontal and vertical space taken by border and title margins; for example borders of
		/// 1 on each side and title margins of 4 left, 0 right give a width of 6.
		/// </summary>
		private Size GetExternalOffset()
		{
			return new Size(m_rectMargins.left + m_rectMargins.right + m_rectTitleMargins.left + m_rectTitleMargins.right, m_rectMargins.top + m_rectMargins.bottom + m_rectTitleMargins.top + m_rectTitleMargins.bottom);
		}
		/// <summary>
		/// Clears the dirty bit first. Without titles the title margins become zero; otherwise the
		/// titles are measured with a temporary graphics when none is given.
		/// </summary>
		private void RecalcTitles(IGraphicsEx gx)
		{
			m_state &= ~BarStateFlags.TitlesChanged;
			if (m_titles == null)
			{
				m_rectTitleMargins = new RECT(0, 0, 0, 0);
				return;
			}
			Rectangle margins = new Rectangle(0, 0, 0, 0);
			bool bDispose = false;
			if (gx == null)
			{
				gx = CreateGraphics();
				bDispose = true;
			}
			m_nTitlesWidth = m_titles.Measure(gx, RepaintFlags.All, ref margins);
			if (bDispose)
				((IDisposable)gx).Dispose();
			// Measure returns the margins in a Rectangle whose Width and Height hold the right and
			// bottom margins.
			m_rectTitleMargins.left = margins.X;
			m_rectTitleMargins.top = margins.Y;
			m_rectTitleMargins.right = margins.Width;
			m_rectTitleMargins.bottom = margins.Height;
		}
		/// <summary>
		/// Asks the adornment for border insets and copies its InternalLine flag into m_flags;
		/// without an adornment all margins are zero.
		/// </summary>
		private void RecalcMargins(IAdornment adornment)
		{
			m_state &= ~BarStateFlags.MarginsChanged;
			if (adornment == null)
			{
				m_rectMargins = new RECT(0, 0, 0, 0);
				m_flags &= ~BarFlags.InternalLine;
				return;
			}
			Rectangle rectMargins = new Rectangle(0, 0, 0, 0);
			Rectangle rectInternal = rectMargins;
			if (m_border != DockBorder.None)
			{
				// Compact paint uses the compact border item, so compact bars can get different
				// margins.
				AdornmentItem item = (m_flags & BarFlags.CompactPaint) != 0 ? AdornmentItem.CompactBorder : AdornmentItem.Border;
				adornment.RecalcLayout(item, ref rectMargins, ref rectInternal, (int)m_dock);
			}
			if ((adornment.Flags & AdornmentFlags.InternalLine) == 0)
				m_flags &= ~BarFlags.InternalLine;
			else
				m_flags |= BarFlags.InternalLine;
			// The adornment returns a deflation rectangle; for example (2, 3, -5, -7) gives left
			// 2, top 3, right 3 and bottom 4.
			m_rectMargins.left = rectMargins.X;
			m_rectMargins.top = rectMargins.Y;
			m_rectMargins.right = -rectMargins.Width - rectMargins.X;
			m_rectMargins.bottom = -rectMargins.Height - rectMargins.Y;
			// Only the axis across the dock direction matters; any other dock area leaves the
			// previous offset.
			if (IsVertical)
				m_nInternalLineOffset = -rectInternal.Width;
			else if (IsHorizontal)
				m_nInternalLineOffset = -rectInternal.Height;
		}
		internal void DeflateMargins(ref Rectangle r, bool bIncludeBorder)
		{
			if (bIncludeBorder)
				m_rectMargins.DeflateRectangle(ref r);
			m_rectTitleMargins.DeflateRectangle(ref r);
		}
		/// <summary>
		/// Compact paint is on when Compact or PlotAreaOnly is set and the border is not Internal.
		/// Margins always become dirty, and an autosize is queued when autosize is on.
		/// </summary>
		private void SetupCompactPaint()
		{
			if ((m_flags & (BarFlags.Compact | BarFlags.PlotAreaOnly)) == 0 || Border == DockBorder.Internal)
				m_flags &= ~BarFlags.CompactPaint;
			else
				m_flags |= BarFlags.CompactPaint;

			m_state |= BarStateFlags.MarginsChanged;
			if (m_bAutoSize)
				m_state |= BarStateFlags.AutoSizeNeeded;
		}
		internal Rectangle ClientRectangle
		{
			get {return m_rectClient;}
		}
		/// <summary>
		/// Computes the bar's thickness and position, takes its strip out of e.m_rect, adjusts the
		/// frame's background rectangle when drawing, and records the bar and client rectangles.
		/// Returns true when the autosize path ran.
		/// </summary>
		private bool RecalcDockable(BarLayoutEventArgs e, Size size)
		{
			int nDockResult = 0;
			bool bWantFlow = false;
			bool bHorizontal = IsHorizontal;
			bool bVertical = IsVertical;
			bool bAutoSize = m_bAutoSize;
			// After a dock change the derived class may return a fixed thickness from ChangeDock;
			// otherwise a non-auto bar restores its stored thickness, and a stored 0 switches this
			// pass to autosize.
			if ((m_state & BarStateFlags.DockChanged) != 0)
			{
				m_state &= ~BarStateFlags.DockChanged;
				nDockResult = OnBarEvent(BarEvent.ChangeDock, null);
				if (!m_bAutoSize && nDockResult == 0)
				{
					if (bHorizontal)
					{
						if (m_nHeight != 0)
							size.Height = m_nHeight;
						else
							bAutoSize = true;
					}
					else if (bVertical)
					{
						if (m_nWidth != 0)
							size.Width = m_nWidth;
						else
							bAutoSize = true;
					}
				}
			}

			if (e.m_bCalcDraw && m_border != DockBorder.Internal)
				e.DrawBackground();

			// The bar spans the full remaining length; its thickness is the ChangeDock result or,
			// for a non-auto bar, the stored size less the offset, so it becomes a client
			// thickness.
			Size offsetSize = GetExternalOffset();
			if (bHorizontal)
			{
				size.Width = e.m_rect.Width;
				if (nDockResult != 0)
					size.Height = nDockResult;
				else if (!bAutoSize)
					size.Height -= offsetSize.Height;
			}
			else if (bVertical)
			{
				size.Height = e.m_rect.Height;
				if (nDockResult != 0)
					size.Width = nDockResult;
				else if (!bAutoSize)
					size.Width -= offsetSize.Width;
			}

			IAdornment adornment = e.m_adornment;
			if ((e.m_flags & LayoutFlag.FullLayout) != 0)
				m_state |= BarStateFlags.MarginsChanged;
			if (bAutoSize)
				m_state |= BarStateFlags.AutoSizeNeeded;
			// Margins and titles are refreshed before the offset is read again, since both change
			// it.
			if ((m_state & BarStateFlags.MarginsChanged) != 0)
				RecalcMargins(adornment);
			if ((m_state & BarStateFlags.TitlesChanged) != 0)
				RecalcTitles(e.m_gx);

			offsetSize = GetExternalOffset();
			// The derived class gets the available client size, minus plot margins and the offset,
			// and returns its best size through BestSize. The new thickness is that size plus the
			// offset plus the physical gap; for example best 20, offset 8 and gap 4 give 32.
			if ((m_state & BarStateFlags.AutoSizeNeeded) != 0)
			{
				m_state &= ~BarStateFlags.AutoSizeNeeded;
				BarBestSize tsizes = new BarBestSize();
				tsizes.rTotal = e.m_rect;
				Size sizeHead = new Size(0, 0), sizeTail = new Size(0, 0);
				if ((m_flags & BarFlags.PlotAreaOnly) != 0 && m_ambient != null)
					m_ambient.GetMargins(ref sizeHead, ref sizeTail);
				tsizes.nCurrDockPos = tsizes.nDockPos = m_dock;
				if (bHorizontal)
					tsizes.size = new Size(size.Width - sizeHead.Width - sizeTail.Width, size.Height);
				else if (bVertical)
					tsizes.size = new Size(size.Width, size.Height - sizeHead.Height - sizeTail.Height);
				tsizes.size.Width -= offsetSize.Width;
				tsizes.size.Height -= offsetSize.Height;
				tsizes.sizeAvail = tsizes.size;
				tsizes.gx = e.m_gx;
				tsizes.printing = (e.m_flags & LayoutFlag.Print) != 0;
				OnBarEvent(BarEvent.BestSize, tsizes);
				tsizes.size.Width = Math.Max(tsizes.size.Width, m_nTitlesWidth);
				int offset = m_ambient.LogicalToPhysical(m_nExternalGap);
				if (bHorizontal)
					size.Height = tsizes.size.Height + offsetSize.Height + offset;
				else if (bVertical)
					size.Width = tsizes.size.Width + offsetSize.Width + offset;
				bWantFlow = true;
			}
			else if (bAutoSize)
				bWantFlow = true;
			else if (bHorizontal)
				size.Height += offsetSize.Height;
			else if (bVertical)
				size.Width += offsetSize.Width;

			// The bar never exceeds the remaining area.
			size.Width = Math.Min(size.Width, e.m_rect.Width);
			size.Height = Math.Min(size.Height, e.m_rect.Height);
			e.m_rectLastBarClient.Size = size;
			int x = e.m_rect.X, y = e.m_rect.Y;
			// A bottom bar sits at the bottom of the remaining area, and a top bar at its top,
			// pushing it down. For example, remaining (0,0,400,300) and thickness 40 put a top bar
			// at y 0, leaving (0,40,400,260), or a bottom bar at y 260, leaving (0,0,400,260).
			if (bHorizontal)
			{
				int length = size.Height;
				int back;
				if (m_dock == DockArea.Bottom)
				{
					y = e.m_rect.Bottom - length;
					back = e.m_rect.Y - e.m_rectBack.Y;
				}
				else
				{
					back = e.m_rectBack.Bottom;
					e.m_rect.Y += length;
					// With an internal line the background starts at the new remaining top;
					// otherwise it moves by the thickness minus the internal offset.
					if (e.m_bCalcDraw)
					{
						if ((m_flags & BarFlags.InternalLine) != 0)
							e.m_rectBack.Y = e.m_rect.Y;
						else
							e.m_rectBack.Y += length - m_nInternalLineOffset;
					}
				}
				e.m_rect.Height -= length;
				if (e.m_bCalcDraw)
				{
					if ((m_flags & BarFlags.InternalLine) != 0)
					{
						if (m_dock == DockArea.Top)
							e.m_rectBack.Height = back - e.m_rectBack.Y;
						else
							e.m_rectBack.Height = e.m_rect.Height + back;
					}
					else
						e.m_rectBack.Height -= length - m_nInternalLineOffset;
				}
			}
			else if (bVertical)
			{
				int length = size.Width;
				int back;
				if (m_dock == DockArea.Right)
				{
					x = e.m_rect.Right - length;
					back = e.m_rect.X - e.m_rectBack.X;
				}
				else
				{
					back = e.m_rectBack.Right;
					e.m_rect.X += length;
					if (e.m_bCalcDraw)
					{
						if ((m_flags & BarFlags.InternalLine) != 0)
							e.m_rectBack.X = e.m_rect.X;
						else
							e.m_rectBack.X += length - m_nInternalLineOffset;
					}
				}
				e.m_rect.Width -= length;
				if (e.m_bCalcDraw)
				{
					if ((m_flags & BarFlags.InternalLine) != 0)
					{
						if (m_dock == DockArea.Left)
							e.m_rectBack.Width = back - e.m_rectBack.X;
						else
							e.m_rectBack.Width = e.m_rect.Width + back;
					}
					else
						e.m_rectBack.Width -= length - m_nInternalLineOffset;
				}
			}

			int clientX = x, clientY = y;
			// Internal borders sit inside the bar, so the client rectangle is deflated by the
			// border margins.
			if (m_border == DockBorder.Internal)
			{
				e.m_rectLastBarClient.Height -= m_rectMargins.top + m_rectMargins.bottom;
				e.m_rectLastBarClient.Width -= m_rectMargins.left + m_rectMargins.right;
				clientY += m_rectMargins.top;
				clientX += m_rectMargins.left;
			}
			e.m_rectLastBar.Location = new Point(x, y);
			e.m_rectLastBar.Size = size;
			e.m_rectLastBarClient.Location = new Point(clientX, clientY);
			// The results are kept for painting, for the internal-border client and as the
			// adornment offset.
			m_rectWithBorders.Location = e.m_rectLastBar.Location;
			m_rectWithBorders.Size = size;
			m_rectClient = e.m_rectLastBarClient;
			m_ptFrameOffset = e.m_rectLastBarClient.Location;

            return bWantFlow;
		}
        /// <summary>
        /// Forces a frame re-calculation.
        /// </summary>
		protected internal void RecalcFrameLayout(bool bNeedAutoSize)
		{
			if (bNeedAutoSize && m_bAutoSize)
			{
				m_state |= BarStateFlags.MarginsChanged | BarStateFlags.AutoSizeNeeded;
			}
			if (m_ambient != null && m_nNoLayoutCount == 0)
			{
                m_ambient.RecalcLayout();
			}
		}
		#region Flags/methods used by derived implementations
		/// <summary>
		/// Raw access; setting it recomputes nothing.
		/// </summary>
		protected internal BarFlags Flags
		{
			get {return m_flags;}
			set {m_flags = value;}
		}

		internal BarStateFlags State
		{
			get {return m_state;}
			set {m_state = value;}
		}

		/// <summary>
		/// Reports 0 unless compact paint is on, though Paint and RecalcDockable read the stored
		/// field directly.
		/// </summary>
		protected int ExternalGap
		{
			get
			{
				if ((m_flags & BarFlags.CompactPaint) == 0)
					return 0;
				return m_nExternalGap;
			}
			set {m_nExternalGap = value;}
		}

		protected Size InternalGap
		{
			get {return m_sizeInternalGap;}
			set {m_sizeInternalGap = value;}
		}

		/// <summary>
		/// Recomputes compact paint and repaints, without a relayout.
		/// </summary>
		protected bool Compact
		{
			get {return (m_flags & BarFlags.Compact) != 0;}
			set
			{
				if (value)
					m_flags |= BarFlags.Compact;
				else
					m_flags &= ~BarFlags.Compact;
				SetupCompactPaint();
				Repaint();
			}
		}

		/// <summary>
		/// Created on first access and given this bar as its ambient.
		/// </summary>
		protected TitleCollection Titles
		{
			get
			{
				if (m_titles == null)
				{
					m_titles = new TitleCollection();
					AmbientUtils.SetFrameAmbient(m_titles, this);
				}
				return m_titles;
			}
		}

        /// <summary>
        /// Gets the Ambient.
        /// </summary>
        protected internal IAmbientDisplay Ambient
        {
            get { return m_ambient; }
        }

		/// <summary>
		/// Plot-area mode changes margins and compact paint, so it requests a full relayout.
		/// </summary>
		protected bool PlotAreaOnly
		{
			get {return (m_flags & BarFlags.PlotAreaOnly) != 0;}
			set
			{
				if (value)
					m_flags |= BarFlags.PlotAreaOnly;
				else
					m_flags &= ~BarFlags.PlotAreaOnly;
				SetupCompactPaint();
				RecalcFrameLayout(true);
			}
		}

		/// <summary>
		/// Returns false while the ambient is serializing. Layout paints use the bar's own bounds
		/// and restore paintInfo.r afterwards; in every other completed case paintInfo.r is then
		/// moved past the bar so the next bar paints in what remains.
		/// </summary>
		protected bool Paint(PaintBar paintBar, ref PaintInfo paintInfo)
		{
			if (m_ambient.IsSerializing)
				return false;

			Rectangle r = paintInfo.r;
			Region originalClip = null,
				currentClip = null;
			if ((paintBar & PaintBar.Layout) != 0)
				paintInfo.r = m_rectWithBorders;

			// Adornment painting applies unless this is a frame-only paint; without the Client
			// flag, Paint returns right after the internal border.
			bool bPaintAdornment = (paintBar & PaintBar.Frame) == 0 || (paintBar & PaintBar.Client) != 0;
			bool bBackground = (paintBar & PaintBar.Background) != 0;
			bool bExternal = m_border == DockBorder.External;
			bool bPaintBack;
			// Only background paints without the client paint the back; an internal border does so
			// only when BackColor is not fully opaque.
			if (bBackground && (paintBar & PaintBar.Client) == 0)
			{
				if (m_border != DockBorder.Internal)
					bPaintBack = true;
				else
					bPaintBack = BackColor.A != 255;
			}
			else
				bPaintBack = false;

			if (bPaintAdornment)
			{
				if (m_border == DockBorder.Internal && (paintBar & PaintBar.Border) != 0)
				{
					Rectangle rectAll = paintInfo.r;
					DrawAdornment(paintBar, AdornmentItem.Border, ref rectAll, ref paintInfo, bBackground);
				}
				if ((paintBar & PaintBar.Client) == 0)
					return true;
			}
			else if (bPaintBack)
				paintInfo.adornmentInfo.host.PaintBackground(ref paintInfo, ref paintInfo.r, m_border);

			// Cleared so the bar's own background paints without a background adornment.
			paintInfo.adornmentBack = null;
			if (bBackground && !bExternal)
				ChartUtilities.PaintDockBarBackground(ref paintInfo, ref paintInfo.r, paintInfo.adornmentBack, BackColor);

			bool bIsHorizontal = IsHorizontal;
			bool bIsVertical = IsVertical;
			IAdornment adornment = paintInfo.adornment;
			if ((m_state & BarStateFlags.MarginsChanged) != 0)
				RecalcMargins(adornment);
			if ((m_state & BarStateFlags.TitlesChanged) != 0)
				RecalcTitles(paintInfo.gx);

			Size gapBetweenUs = new Size(0, 0), border = new Size(0, 0);
			Rectangle rAdorned = paintInfo.r;
			if ((paintBar & PaintBar.Client) != 0 && m_border == DockBorder.Internal)
				m_rectMargins.DeflateRectangle(ref rAdorned);

			// Plot-area bars are inset along their length by the ambient's head and tail margins.
			if ((m_flags & BarFlags.PlotAreaOnly) != 0 && m_ambient != null)
			{
				m_ambient.GetMargins(ref gapBetweenUs, ref border);
				if (bIsHorizontal)
				{
					rAdorned.X += gapBetweenUs.Width;
					rAdorned.Width -= gapBetweenUs.Width + border.Width;
				}
				else if (bIsVertical)
				{
					rAdorned.Y += gapBetweenUs.Height;
					rAdorned.Height -= gapBetweenUs.Height + border.Height;
				}
			}

			// The two sizes are reused for title margins, plus border margins for external
			// borders.
			gapBetweenUs.Width = m_rectTitleMargins.left;
			gapBetweenUs.Height = m_rectTitleMargins.top;
			border.Width = m_rectTitleMargins.right;
			border.Height = m_rectTitleMargins.bottom;
			if (bExternal)
			{
				gapBetweenUs.Width += m_rectMargins.left;
				gapBetweenUs.Height += m_rectMargins.top;
				border.Width += m_rectMargins.right;
				border.Height += m_rectMargins.bottom;
			}

			if (bIsHorizontal)
			{
				rAdorned.X += gapBetweenUs.Width;
				rAdorned.Width -= gapBetweenUs.Width + border.Width;
			}
			else if (bIsVertical)
			{
				rAdorned.Y += gapBetweenUs.Height;
				rAdorned.Height -= gapBetweenUs.Height + border.Height;
			}

			// Compact bars shrink to their content length and are placed by the derived layout.
			if ((m_flags & BarFlags.Compact) != 0)
				PaintGuides(paintInfo.gx, m_dock, ref rAdorned);

			// An external border takes the whole gap on one side; otherwise it is split. For
			// example a gap of 6 without an external border removes 6 and shifts by 3; with one, a
			// top bar shifts by 6 and a bottom bar not at all.
			if (m_nExternalGap != 0)
			{
				int gap = m_ambient.LogicalToPhysical(m_nExternalGap);
				int offset = bExternal ? gap : gap / 2;
				if (bIsHorizontal)
				{
					rAdorned.Height -= gap;
					if (!bExternal || m_dock == DockArea.Top)
						rAdorned.Y += offset;
				}
				else if (bIsVertical)
				{
					rAdorned.Width -= gap;
					if (!bExternal || m_dock == DockArea.Left)
						rAdorned.X += offset;
				}
			}

			// Stored before the margins are added back, so it is the content area ContainsPoint
			// tests.
			m_paintRectangle = rAdorned;

			if (bIsHorizontal)
			{
				rAdorned.X -= gapBetweenUs.Width;
				rAdorned.Width += gapBetweenUs.Width + border.Width;
			}
			else if (bIsVertical)
			{
				rAdorned.Y -= gapBetweenUs.Height;
				rAdorned.Height += gapBetweenUs.Height + border.Height;
			}

			if (bExternal)
				DrawAdornment(paintBar, AdornmentItem.CompactBorder, ref rAdorned, ref paintInfo, bBackground);

			// Client paints are clipped to the bar; the original clip is restored and both regions
			// disposed after PaintClient.
			OnBarEvent(BarEvent.PrepareGraphics, paintInfo.gx);
			if ((paintBar & PaintBar.Client) != 0 && paintInfo.gx.Graphics != null)
			{
				originalClip = paintInfo.gx.Clip;
				currentClip = new Region(paintInfo.r);
				paintInfo.gx.Clip = currentClip;
			}

			// Titles paint in the margin strips around the area, and the client gets what is
			// inside them.
			if (m_titles != null)
			{
				Rectangle rectTitleMargins = rAdorned;
				m_rectTitleMargins.DeflateRectangle(ref rectTitleMargins);
				Rectangle[] titleAreas = ChartUtilities.GetMarginRectangles(ref rAdorned, ref rectTitleMargins, 0);
				m_titles.Paint(new MarkPainter(paintInfo.gx), titleAreas);
				rAdorned = rectTitleMargins;
			}

			paintInfo.rClient = rAdorned;
			bool wantpaint = PaintClient(paintBar, ref paintInfo);
			if (currentClip != null)
			{
				paintInfo.gx.Clip = originalClip;
				if (originalClip != null)
					originalClip.Dispose();
				currentClip.Dispose();
			}

			if ((paintBar & PaintBar.Layout) != 0)
				paintInfo.r = r;

			if (IsHorizontal)
			{
				int height = m_rectWithBorders.Height;
				if (m_dock == DockArea.Top)
					paintInfo.r.Y += height;
				paintInfo.r.Height -= height;
			}
			else if (IsVertical)
			{
				int width = m_rectWithBorders.Width;
				if (m_dock == DockArea.Left)
					paintInfo.r.X += width;
				paintInfo.r.Width -= width;
			}
			return wantpaint;
		}
		/// <summary>
		/// Narrows r to the content length and places it by layout; when the content does not fit,
		/// r is left as it was. Near keeps the start. Center example: X 10, right 110, length 40
		/// gives X 10 + 71/2 = 45.
		/// </summary>
		private void PaintGuides(IGraphicsEx gx, DockArea dock, ref Rectangle r)
		{
			int length, right;
			ContentLayout layout;
			Size size = GetCompactDisplaySizeAndLayout(gx, r, out layout);
			if (ChartUtilities.IsHorizontal(dock))
			{
				// Horizontal guides are at least as long as the titles; vertical ones use the
				// content height alone.
				length = Math.Max(size.Width, m_nTitlesWidth);
				if (length > r.Width)
					return;
				right = r.Right;
				r.Width = length;
			}
			else
			{
				length = size.Height;
				if (length > r.Height)
					return;
				right = r.Bottom;
				r.Height = length;
			}
			switch(layout)
			{
				case ContentLayout.Far:
					if (ChartUtilities.IsHorizontal(dock))
						r.X = right - length;
					else
						r.Y = right - length;
					break;
				case ContentLayout.Center:
					if (ChartUtilities.IsHorizontal(dock))
						r.X += (right - r.X - length + 1) / 2;
					else
						r.Y += (right - r.Y - length + 1) / 2;
					break;
			}
		}
		/// <summary>
		/// Exposes the layout counter so derived classes can suppress relayout around batches of
		/// changes.
		/// </summary>
		protected int IgnoreLayout
		{
			get {return m_nNoLayoutCount;}
			set {m_nNoLayoutCount = value;}
		}

		protected Rectangle PaintRectangle
		{
			get {return m_paintRectangle;}
		}

		#endregion Flags/methods used by derived implementations

		#region IDockableBar Members
		/// <summary>
		/// Stores the frame and raises Init with layout suppressed.
		/// </summary>
		void IDockableBar.AddToFrame(IFrame frame)
		{
			m_nNoLayoutCount++;
			m_frame = frame;
			OnBarEvent(BarEvent.Init, null);
			--m_nNoLayoutCount;
		}
		int IDockableBar.ExternalGap
		{
			get {return ExternalGap;}
		}

		IFrame IDockableBar.Frame
		{
			get {return m_frame;}
		}
		#endregion

        /// <summary>
        /// Gets whether this <see cref="DockableBar"/> is of vertical alignment.
        /// </summary>
		internal bool IsVertical
		{
			get {return m_dock == DockArea.Left || m_dock == DockArea.Right;}
		}

        /// <summary>
        /// Gets whether this <see cref="DockableBar"/> is of horizontal alignment.
        /// </summary>
		internal bool IsHorizontal
		{
			get { return m_dock == DockArea.Top || m_dock == DockArea.Bottom; }
		}
    
        #region IRequiresFrameAmbient Members
		/// <summary>
		/// Reassigning Visible pushes the stored visibility to the control and raises
		/// VisibleChanged; the control then gets the ambient as its chart.
		/// </summary>
		void IRequiresFrameAmbient.SetAmbient(IFrameAmbient ambient)
		{
			m_ambient = ambient;
			Visible = m_bVisible;

			InitGraphicsFactory();
		}

		#endregion

        #region IAmbientDisplay Members
        System.Drawing.Font IAmbientDisplay.AmbientFont
        {
            get
            {
                if (m_ambient != null)
                    return m_ambient.AmbientFont;
                return null;
            }
        }

        void IAmbientDisplay.Repaint()
        {
            Repaint();
        }

        /// <summary>
        /// Both forward to the ambient, which must already be set.
        /// </summary>
        Color IAmbientDisplay.GetElementColor(ElementColor color)
        {
            return m_ambient.GetElementColor(color);
        }

        int IAmbientDisplay.LogicalToPhysical(int size)
        {
            return m_ambient.LogicalToPhysical(size);
        }

		void IAmbientDisplay.ShowContextMenu(Point location, IUIObject component, bool fromKeyboard)
		{
		}
        #endregion

        #region IFrameAmbient Members
		/// <summary>
		/// A full update marks titles dirty, queues an autosize, relayouts and tells the derived
		/// class its client changed; every call repaints.
		/// </summary>
		void IFrameAmbient.UpdateMargin(RepaintFlags flags)
		{
			if ((flags & RepaintFlags.All) != 0)
			{
				m_state |= BarStateFlags.TitlesChanged;
				if (m_bAutoSize)
					m_state |= BarStateFlags.AutoSizeNeeded;
				RecalcFrameLayout(true);
				OnBarEvent(BarEvent.ChangeClient, true);
			}
			Repaint();
		}

		/// <summary>
		/// The bar offers no head or tail margins to its children.
		/// </summary>
		void IFrameAmbient.GetMargins(ref Size headSize, ref Size tailSize)
		{
			headSize.Width = headSize.Height = 0;
			tailSize.Width = tailSize.Height = 0;
		}

		bool IFrameAmbient.IsSerializing
		{
			get {return m_ambient.IsSerializing;}
		}

        #endregion

        void IAmbientDisplay.RecalcLayout()
        {
            if (m_ambient != null)
                m_ambient.RecalcLayout();
        }

        #region Designer members

        #region Serialization members
        /// <summary>
        /// Specifies this DockableBar's default visibility.
        /// </summary>
        protected virtual bool DefaultVisible
        {
            get { return false; }
        }
        #endregion
        #endregion

        #region compact mode members
        /// <summary>
                /// Attemps to calculate both compact mode size and required positioning.
                /// This method's default implementation simply returns an empty size with no content layout.
                /// </summary>
                /// <param name="gx">DockableBar's graphics factory.</param>
                /// <param name="r">Paint area in screen coordinates.</param>
                /// <param name="layout">Layout reference.</param>
                /// <returns>A Size object.</returns>
		protected virtual Size GetCompactDisplaySizeAndLayout(IGraphicsEx gx, Rectangle r, out ContentLayout layout)
		{
			layout = ContentLayout.Near;
			return Size.Empty;
		}
        #endregion compact mode members

        #region DockableBar Members

        /// <summary>
        /// Gets or sets a <see cref="DockableBar"/>'s back color.
        /// </summary>
        [NotifyParentProperty(true)]
        [SfxDescription("DockableBar.BackColor")]
        public Color BackColor
        {
            // Resolved through the ambient on each read.
            get { return m_back.Get(m_ambient); }
            set
            {
                m_back.Set(value);
                Repaint();
            }
        }

        /// <summary>
        /// Gets or sets the border of this <see cref="DockableBar"/>.
        /// </summary>
        [SfxDescription("DockableBar.Border")]
        [NotifyParentProperty(true)]
        public DockBorder Border
        {
            get { return m_border; }
            // Compact paint depends on the border kind, so it is recomputed before the relayout.
            set
            {
                m_border = value;
                SetupCompactPaint();
                RecalcFrameLayout(true);
            }
        }

        /// <summary>
        /// Gets or sets the Z-Order of this <see cref="DockableBar"/>.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public int ZOrder
        {
            get { return m_nZOrder; }
            set
            {
                m_nZOrder = value;
                RecalcFrameLayout(true);
            }
        }
    
        #endregion

        /// <summary>
        /// Decides whether to 'serialize' this DockableBar's back color.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeBackColor()
        {
            return !m_back.IsFromAmbient;
        }

        /// <summary>
        /// Sets back color to its default value.
        /// </summary>
        public void ResetBackColor()
        {
            BackColor = Color.Empty;
        }

        /// <summary>
        /// Decides whether to 'serialize' this DockableBar's visible state.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeVisible()
        {
            // Only a visibility different from the derived default is persisted.
            return this.m_bVisible != DefaultVisible;
        }

		/// <summary>
		/// Decides whether to 'serialize' this DockableBar's border state.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeBorder()
		{
			return this.Border != DefaultDockBorder;
		}

		/// <summary>
		/// Decides whether to 'serialize' this DockableBar's dock area state.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeDock()
		{
			return this.Dock != DefaultDock;
		}

        /// <summary>
        /// Specifies this DockableBar's default dock border style.
        /// </summary>
        protected abstract DockBorder DefaultDockBorder
        {
            get;
        }

        /// <summary>
        /// Specifies this DockableBar's default dock area alignment.
        /// </summary>
        protected abstract DockArea DefaultDock
        {
            get;
        }
    
		/// <summary>
		/// Occurs when the <see cref="DockableBar.Visible"/> property value changes.
		/// </summary>
		[Browsable(false)]
		public event EventHandler VisibleChanged;

		/// <summary>
		/// Raises the VisibleChanged event.
		/// </summary>
		/// <param name="e"></param>
		protected virtual void OnVisibleChanged(EventArgs e)
		{
			if (VisibleChanged != null)
			{
				VisibleChanged(this, e);
			}
		}

    }
}
