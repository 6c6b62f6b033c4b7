/*
 * Lays out and paints a frame made of an ordered list of dockable bars plus an optional border
 * adornment and background adornment. RecalcLayoutCore works out the side gaps and lets the border
 * shrink the outer rectangle. It then passes one shared BarLayoutEventArgs through each visible
 * bar in list order and reports the remainder to the frame client, which owns the content area.
 * Paint draws the background and border, then the bars. PaintToGraphics runs BeginPaint, DoPaint
 * and EndPaint in that order, so an image or print pass gets its own layout before the normal
 * layout is redone. A nonzero IgnoreLayout counter stops every layout pass.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using ChartFX.WinForms.Adornments;
using ChartFX.WinForms;

namespace ChartFX.WinForms.Internal
{
	public abstract class DockableFrameCore:IPersistable,IFrame
	{		
		/// <summary>
		/// Frame client passed to the constructor; it supplies adornment info and ambient values,
		/// and it lays out and paints the content area.
		/// </summary>
		IFrameClient  m_afx;
		/// <summary>
		/// Per-side external gaps, rebuilt by RecalcGaps on each layout and exposed through Gaps.
		/// </summary>
		RECT m_rect;
		/// <summary>
		/// The same frame client seen as an adornment host; it is null when the client does not
		/// implement IAdornmentHost.
		/// </summary>
		IAdornmentHost m_afy;
		IAdornment m_adornment;
		IAdornment m_adornmentBack;
		/// <summary>
		/// Rectangle the border and background are drawn in; each layout resets it to the outer
		/// rectangle before bars may replace it.
		/// </summary>
		Rectangle m_rAdornmentOutside;
		Rectangle m_rAdornmentInside;
		Point m_ptOrigin;
		/// <summary>
		/// Holds HasSize, LayoutPending, FullBorder and AdornmentFullBorder bits, all set and
		/// cleared only by this class.
		/// </summary>
		FrameFlags m_nFlags;		
		Rectangle m_rInsideRect; // what we return as the "inside" frame size
		/// <summary>
		/// Counter rather than bool, so nested suppressions stack; Dispose raises it and nothing
		/// here lowers it.
		/// </summary>
		int m_nIgnoreLayout; // if nonzero, ignore the RecalcLayout function
		
		/// <summary>
		/// Title whose show flags are cleared at the next paint; the ClientImage and PaintInClient
		/// paths also drop the reference.
		/// </summary>
		ChartFX.WinForms.Title m_objToShow;
		
		/// <summary>
		/// Bars kept sorted by ZOrder as GetBarPosition places them, with ZOrder 0 bars appended at
		/// the end.
		/// </summary>
		ArrayList m_arrBars;
		
		public abstract Rectangle OutsideRectangle
		{ 
			get; 
			set;
		}

		public abstract void PostAdd(IDockableBar bar);
		
		#region constructor & destructor

		protected DockableFrameCore(IFrameClient frameClient)
		{
			m_afx=frameClient;
			m_afy=frameClient as IAdornmentHost;

			m_ptOrigin=new Point(0,0);

			m_arrBars=new ArrayList();
		}

		/// <summary>
		/// Raises IgnoreLayout first, so a layout triggered while the adornments are torn down
		/// returns at once.
		/// </summary>
		public void Dispose()
		{
			IgnoreLayout++;
			if(m_adornment!=null)
			{
				((IDisposable)m_adornment).Dispose();
				m_adornment=null;
			}
			if(m_adornmentBack!=null)
			{
				((IDisposable)m_adornmentBack).Dispose();
				m_adornmentBack=null;
			}
		}
		#endregion
		#region adornments

		public IAdornment Border
		{
			get {return m_adornment;}
			// Sets the host, refreshes the AdornmentFullBorder flag from the new border's flags
			// and asks the host to re-lay out; a null value clears that flag.
			set
			{
				m_adornment=value;
				if(m_adornment!=null)
					m_adornment.Host=m_afy;

				GetAdornmentInfo(m_adornment);
				m_afy.RecalcLayout(true);
			}
		}
		
		public IAdornment Background
		{
			get {return m_adornmentBack;}
			// Only recomputes the background rectangles against the current outside and inside
			// rectangles; no relayout is requested.
			set
			{
				m_adornmentBack=value;
				if(m_adornmentBack!=null)
				{
					m_adornmentBack.RecalcLayout(
						AdornmentItem.Background, 
						ref m_rAdornmentOutside,
						ref m_rAdornmentInside,
						0 );
				}
			}
		}
		#endregion

		#region properties

		public IFrameAmbient Ambient
		{
			get { return m_afx; }
		}

		public bool FullBorder
		{
			get { return (m_nFlags&FrameFlags.FullBorder)!=0; }
		}

		public bool HasSize
		{
			get{ return (m_nFlags&FrameFlags.HasSize)!=0;}
			set
			{
				if(value)
					m_nFlags|=FrameFlags.HasSize;
				else
					m_nFlags&=~FrameFlags.HasSize;
			}
		}

		public int IgnoreLayout
		{
			get	{return m_nIgnoreLayout;}
			set {m_nIgnoreLayout=value;}
		}
		
		public Point Origin { get{ return	m_ptOrigin;}}
		public Rectangle InsideRectangle { get{ return m_rInsideRect;}}


		public RECT Gaps{get{return m_rect;}}
		#endregion

		#region layout
		/// <summary>
		/// Fills info from the client and hands back the current border, not any substitute made
		/// for printing.
		/// </summary>
		public IAdornment GetAdornmentInfo(ref AdornmentInfo info)
		{	
			m_afx.GetAdornmentInfo(ref info);
			return m_adornment;	
		}

		/// <summary>
		/// Works on a copy of OutsideRectangle, so changes the core makes to the rectangle are not
		/// written back.
		/// </summary>
		public void RecalcLayout(IGraphicsEx gx, LayoutFlag flags)
		{
			Rectangle r=OutsideRectangle;
			
			RecalcLayoutCore(gx,flags,ref r);
		}
		
		internal void RecalcLayoutCore(IGraphicsEx graphics, LayoutFlag layoutFlags, ref Rectangle outerRect)
		{
			if(m_nIgnoreLayout!=0)
				return;

			IAdornment adornment=m_adornment;

			// without a size the layout is postponed until the frame gets one
			if((m_nFlags&FrameFlags.HasSize)==0)
			{
				// Only a full-layout request is remembered; it is honoured by the first later
				// layout once HasSize is set.
				if((layoutFlags & LayoutFlag.FullLayout)!=0)
					m_nFlags|=FrameFlags.LayoutPending;
				return;
			}

			// An empty outer rectangle leaves all previous layout results untouched.
			if(outerRect.Width==0 || outerRect.Height==0)
				return;

			if((layoutFlags & LayoutFlag.BuiltinBorder)!=0)
			{
				// A fresh SimpleBorder replaces the configured one for this pass, and FullLayout
				// is forced so the AdornmentFullBorder flag reflects the substitute.
				adornment=CreateDefaultBorder();
				layoutFlags|=LayoutFlag.FullLayout;
			}

			if((layoutFlags & LayoutFlag.FullLayout)!=0 || (m_nFlags&FrameFlags.LayoutPending)!=0)
			{
				m_nFlags&=~FrameFlags.LayoutPending;
				GetAdornmentInfo(adornment);
			}

			// Previous gaps are kept so the client gets PreLayout only when a bar's gap or dock
			// side changed.
			RECT prev=m_rect;
			RecalcGaps();

			// When the border claims the full border, bars never move the outside rectangle; fCalc
			// records whether the outside rectangle has been settled.
			bool fFixed=((m_nFlags&FrameFlags.AdornmentFullBorder)!=0);
			bool fCalc=fFixed;

			m_rAdornmentOutside=outerRect;
			m_rAdornmentInside=outerRect;

			if(adornment!=null && (layoutFlags & (LayoutFlag.Border | LayoutFlag.Interactive))!=0)
			{
				adornment.RecalcLayout(
					AdornmentItem.Window, 
					ref outerRect,
					ref m_rAdornmentInside,
					0 );
			}

			BarLayoutEventArgs args=new BarLayoutEventArgs(
				adornment,
				m_afy,
				ref outerRect,
				graphics,
				layoutFlags);
	
			// The background rectangle handed to bars is the border's inside rectangle.
			args.m_rectBack=m_rAdornmentInside;

			if(fFixed)
				args.m_bFixDraw=false;

			if(!m_rect.Equals(prev))
				m_afx.LayoutClient(args, LayoutClientState.PreLayout);

			if((layoutFlags & LayoutFlag.IgnoreBars)==0)
			{
				foreach(IDockableBar barImpl in m_arrBars)
				{
					if(barImpl!=null && barImpl.Visible && barImpl.PaintTest(layoutFlags))
					{
						barImpl.RecalcLayout(args);

						// The first visible bar whose layout leaves m_bCalcDraw false sets the
						// outside rectangle; later bars cannot change it.
						if(!fCalc && !args.m_bCalcDraw)
						{
							fCalc=true;
							m_rAdornmentOutside=args.m_rectDraw;
						}
					}
				}	
			}

			if(!fFixed && args.m_bCalcDraw)
			{
				args.Begin();
				fCalc=true;
				m_rAdornmentOutside=args.m_rectDraw;
			}

			// In a print-like pass with nothing else settling the outside rectangle, the area left
			// after the bars becomes it and the border is laid out again in mode 1.
			if((layoutFlags & LayoutFlag.PrintLike)!=0 && !fFixed && !fCalc)
			{
				Rectangle rDraw=args.m_rect;
				m_rAdornmentOutside=args.m_rect;

				if(adornment!=null)
				{
					adornment.RecalcLayout(
						AdornmentItem.Window, 
						ref args.m_rect,
						ref rDraw, 
						1);
				}
			}

			// FullBorder decides who draws the border: Paint draws it when set, PaintInClient only
			// when clear.
			if(fCalc)
				m_nFlags|=FrameFlags.FullBorder;
			else
				m_nFlags&=~FrameFlags.FullBorder;

			if(m_adornmentBack!=null)
			{
				m_adornmentBack.RecalcLayout(
					AdornmentItem.Background, 
					ref m_rAdornmentOutside,
					ref m_rAdornmentInside,
					0 );
			}

			m_ptOrigin=args.m_rect.Location;

			// In an invisible pass the client gets LayoutPaint, the inside rectangle takes
			// location and size, and no repaint happens.
			if((layoutFlags & LayoutFlag.NoVisible)!=0)
			{
				m_afx.LayoutClient(args, LayoutClientState.LayoutPaint);
				m_rInsideRect=args.m_rect;
				return;
			}

			m_afx.LayoutClient(args, LayoutClientState.Layout);
			((IAmbientDisplay)m_afx).Repaint();

			// Only the size is copied here, so the inside rectangle keeps the location from the
			// last invisible pass.
			m_rInsideRect.Size=args.m_rect.Size;
		}

		/// <summary>
		/// Returns the base flags with Text cleared when ClientImage was asked for, and leaves r
		/// set to the inside rectangle.
		/// </summary>
		public PaintBar Paint(IGraphicsEx gx, ref Rectangle r, 
			PaintBar paintBarBase)
		{
			PaintInfo paintInfo=new PaintInfo();
				
			paintInfo.gx=gx;
			paintInfo.rMain=m_rInsideRect;
			bool fPaintBack= ((m_nFlags&FrameFlags.AdornmentFullBorder)!=0);
			IAdornment adornment=m_adornment;

			// when printing, an adornment that cannot print itself is replaced by a simple border
			if((paintBarBase & PaintBar.Backscreen)==0 && 
				(paintBarBase & (PaintBar.Print | PaintBar.PrintBkImage))!=0 &&
				adornment!=null && (adornment.Flags & AdornmentFlags.Printable)==0)
			{
				adornment=CreateDefaultBorder();
				fPaintBack=true;
			}

			if((paintBarBase & PaintBar.ClientImage)!=0)
				paintBarBase|=PaintBar.Text;

			PaintBar paintBar=paintBarBase;
			paintInfo.adornment=adornment;
			m_afx.GetAdornmentInfo(ref paintInfo.adornmentInfo);
			Color clrBack=paintInfo.adornmentInfo.clrBack;
			IAdornment adornmentBack=paintInfo.adornmentInfo.adornmentBack;
			paintInfo.adornmentBack=adornmentBack;

			// The border is drawn unless the caller set Border without Backscreen; for example,
			// Print alone gives true and Border alone gives false.
			bool fDrawBorder=((paintBarBase & PaintBar.Border)==0) || ((paintBarBase & PaintBar.Backscreen)!=0);

			if((paintBarBase & PaintBar.ClientImage)!=0)
			{
				paintBar&=~PaintBar.Text;
				paintInfo.paintBar=paintBarBase | PaintBar.Contents;

				if(m_objToShow!=null)
					UpdateTitleFlags(true);

				// With no border, the background fills the inside rectangle directly. With a
				// full-border adornment, the border is laid out on r to find the background
				// rectangle, and painting is offset to its corner.
				if(adornment==null)
				{
					ChartUtilities.PaintBackground(ref paintInfo, ref m_rAdornmentInside, m_adornmentBack, clrBack);
				}
				else if(fPaintBack)
				{
					paintInfo.adornmentInfo.rBack=r;

					Rectangle rBack=r;
					if(fDrawBorder)
					{
						adornment.RecalcLayout(
							AdornmentItem.Window,
							ref rBack,
							ref paintInfo.adornmentInfo.rBack, 
							1);
					}

					paintInfo.adornmentInfo.ptOffset=paintInfo.adornmentInfo.rBack.Location;
					paintInfo.paintBar|=PaintBar.NoBackImage | PaintBar.BackgroundFilled;
					ChartUtilities.PaintBackground(ref paintInfo, ref m_rAdornmentInside, m_adornmentBack, clrBack);
					paintInfo.paintBar&=~(PaintBar.NoBackImage | PaintBar.ImageOnly);
				}
			}

			// The border is drawn over the outside rectangle here only when layout settled it or
			// the caller asked for foreground; r becomes that rectangle.
			if((m_nFlags&FrameFlags.FullBorder)!=0 || (paintBarBase & PaintBar.Foreground)!=0)
			{
				paintInfo.adornmentInfo.clrBack=clrBack;
				paintInfo.adornmentInfo.bNoBack=fPaintBack;
				if(fPaintBack)
					paintInfo.adornmentInfo.adornmentBack=adornmentBack;

				paintInfo.adornmentInfo.dockBorder=DockBorder.None;
				r=m_rAdornmentOutside;

				if(adornment!=null && fDrawBorder)
					adornment.Draw(AdornmentItem.Window, paintInfo.gx, ref r, ref paintInfo.adornmentInfo, ref paintInfo);
			}

			if(m_objToShow!=null)
				UpdateTitleFlags(false);

			paintInfo.paintBar=paintBarBase | PaintBar.Contents | PaintBar.Backscreen;
			if(fPaintBack)
				paintInfo.paintBar|=PaintBar.BackgroundFilled;
			
			paintInfo.r=r;

			Paint(paintBarBase, ref paintInfo);

			r=m_rInsideRect;
			return paintBar;
		}

		/// <summary>
		/// Bars are painted in list order. The visibility test uses the caller's flags, while each
		/// bar receives the flags built in paintInfo.
		/// </summary>
		void Paint(PaintBar paintBar, ref PaintInfo paintInfo)
		{
			if((paintBar & PaintBar.SkipBars)!=0)
				return;

			foreach(IDockableBar barImpl in m_arrBars)
			{
				if(barImpl==null || !barImpl.Visible || !barImpl.PaintTest(paintBar))
					continue;

				barImpl.Paint(paintInfo.paintBar, ref paintInfo);			
			}	
		}

		/// <summary>
		/// Entries that are not IDockableBar are skipped, and the event goes to bars whether
		/// visible or not.
		/// </summary>
		public void SendBarEvent(BarEvent barEvent, object objParam)
		{
			foreach(object o in m_arrBars)
			{
				IDockableBar barImpl=o as IDockableBar;
			
				if(barImpl!=null)
					barImpl.BarEvent(barEvent, objParam);	
			}
		}
		
		#endregion

		#region manage circle bar

		/// <summary>
		/// The ambient is set before insertion and AddToFrame runs after, with the bar already in
		/// the list; unlike RemoveBar, no layout is triggered.
		/// </summary>
		public virtual void Add(IDockableBar bar, bool designMode)
		{
			AmbientUtils.SetFrameAmbient(bar, m_afx);
			int nLoc=GetBarPosition(bar);
			if(nLoc==-1)
				m_arrBars.Add(bar);
			else
				m_arrBars.Insert(nLoc,bar);

			bar.AddToFrame(this);
		}

		public virtual void RemoveBar(IDockableBar barImpl)
		{
			m_arrBars.Remove(barImpl);
			// Passing a null graphics is allowed here; the full layout may still be postponed if
			// the frame has no size yet.
			RecalcLayout(null,LayoutFlag.FullLayout);
		}

		public virtual void DeleteAll(bool disposing,object controlMain)
		{
			m_arrBars.Clear();
			RecalcLayout(null,LayoutFlag.FullLayout);
		}

		public virtual PaintBar PaintInClient(IGraphicsEx gx, ref Rectangle r, PaintBar paint)
		{			
			if((m_nFlags&FrameFlags.FullBorder)==0 && m_adornment!=null)
			{
				PaintInfo paintInfo=new PaintInfo();
				paintInfo.gx=gx;
				paintInfo.paintBar=paint | PaintBar.NoBackImage;

				GetAdornmentInfo(ref paintInfo.adornmentInfo);

				if(m_objToShow!=null)
					UpdateTitleFlags(true);

				m_adornment.Draw(AdornmentItem.Window, gx, ref r, ref paintInfo.adornmentInfo, ref paintInfo);
			}
			return paint;
		}

		#endregion

		#region IPersistable Members

		/// <summary>
		/// Bars are written as a run of records each preceded by _Pos = 1, ending with _Pos = 0.
		/// Reading adds bars until the 0 marker, or until no further bar is found, since the XML
		/// writer leaves the 0 marker out. Adornments follow the bars in both directions.
		/// </summary>
		void IPersistable.Serialize(bool fWrite, IPersistBase cache)
		{
			short relPos=1;

			if(fWrite)
			{
				foreach(IDockableBar bar in m_arrBars)
				{
					if(bar==null)
						continue;

					cache.Serialize("_Pos",ref relPos,0);
					cache.Serialize("_Contents", bar, null, ObjFlags.Packed | ObjFlags.ReadArrayElement);
				}

				relPos=0;
				cache.Serialize("_Pos",ref relPos,0);
			}
			else
			{
				while(true)
				{
					cache.Serialize("_Pos",ref relPos,0);
					if(relPos==0)
						break;

					// A missing bar also ends reading, which covers streams without the closing 0
					// marker.
					IDockableBar bar=(IDockableBar)cache.Serialize("_Contents",null, null, ObjFlags.Packed | ObjFlags.ReadArrayElement);
					if(bar==null)
						break;
					Add(bar, false);
				}
			}

			// Adornments are written and read after the bars; on read the host is reattached and
			// the full-border flag refreshed, without any relayout.
			m_adornment=(IAdornment)cache.Serialize("_Adornment",m_adornment, null, ObjFlags.Packed | ObjFlags.ReadArrayElement);
			m_adornmentBack=(IAdornment)cache.Serialize("_AdornmentBack",m_adornmentBack, null, ObjFlags.Packed | ObjFlags.ReadArrayElement);

			if(fWrite)
				return;

			if(m_adornment!=null)
				m_adornment.Host=m_afy;

			GetAdornmentInfo(m_adornment);
		}

        #endregion
        
        #region printing

		/// <summary>
		/// Builds the flags for a one-off paint layout and the flags EndPaint restores with. For
		/// example, Print with a non-printable border gives NoVisible, ClientImage, PrintLike,
		/// Border, Print and BuiltinBorder, and the reset flags become NoVisible plus FullLayout.
		/// </summary>
		public void BeginPaint(IGraphicsEx gx, ref Rectangle r, PaintBar paintBar, 
			out LayoutFlag layoutPaint, out LayoutFlag layoutReset)
		{
			layoutPaint=LayoutFlag.NoVisible | LayoutFlag.ClientImage | LayoutFlag.PrintLike;
			layoutReset=LayoutFlag.NoVisible;

			if((paintBar & PaintBar.Border)==0 || (paintBar & PaintBar.Backscreen)!=0)
				layoutPaint|=LayoutFlag.Border;
				
			if( (paintBar & PaintBar.Print)!=0)
				layoutPaint|=LayoutFlag.Print;

			if((paintBar & PaintBar.Backscreen)==0 && (paintBar & (PaintBar.Print | PaintBar.PrintBkImage))!=0)
			{
				if(m_adornment!=null && (m_adornment.Flags & AdornmentFlags.Printable)==0)
					layoutPaint|=LayoutFlag.BuiltinBorder;

				layoutReset|=LayoutFlag.FullLayout;
			}

			// Layout runs on a copy, so the caller's rectangle is not altered by the layout pass.
			Rectangle rTemp=r;
							
			RecalcLayoutCore(gx, layoutPaint, ref rTemp);
			BarLayoutEventArgs args=new BarLayoutEventArgs
				(m_adornment, m_afy, ref m_rInsideRect,
				gx, layoutPaint);
			m_afx.LayoutClient(args, LayoutClientState.PreLayoutPaint);
		}

		public void DoPaint(IGraphicsEx gx, ref Rectangle r, 
			PaintBar paintBar, LayoutFlag layoutPaint)
		{
			// ImageOnly and Foreground force the border draw in Paint, then the client paints into
			// the inside rectangle.
			PaintBar pb=Paint(gx, ref r,
				paintBar | PaintBar.ImageOnly | PaintBar.Foreground);
			
			m_afx.PaintClient(pb, gx, ref m_rInsideRect);
		}

		public void EndPaint(IGraphicsEx gx, LayoutFlag layoutReset)
		{
			// Lays out OutsideRectangle again with the reset flags; FullLayout among them
			// recomputes the full-border flag after a substituted border.
			RecalcLayout(gx, layoutReset);			
		}
		#endregion
		#region external interface
		public void AddObjectToShow(object objToShow)
		{
			// Any object that is not a Title clears the pending title.
			m_objToShow=objToShow as ChartFX.WinForms.Title;
		}
		public IEnumerable Bars{get{return m_arrBars;}}

		#endregion

		/// <summary>
		/// Each call creates a new border bound to the same host.
		/// </summary>
		internal IAdornment CreateDefaultBorder()
		{
			IAdornment adornment=new SimpleBorder();
			adornment.Host=m_afy;
			return adornment;
		}

		/// <summary>
		/// Passing true clears both show flags and forgets the title; passing false clears only
		/// ShowPending and keeps it.
		/// </summary>
		internal void UpdateTitleFlags(bool fPaint)
		{
			if(fPaint)
			{
				m_objToShow.Flags&=~(TitleFlags.ShowPending | TitleFlags.Showing);
				m_objToShow=null;		
				return;
			}

			m_objToShow.Flags&=~TitleFlags.ShowPending;
		}

		/// <summary>
		/// Each side holds one gap; when several visible bars dock on one side, the last in list
		/// order wins, and other dock areas add nothing.
		/// </summary>
		protected void RecalcGaps()
		{		
			m_rect.left=m_rect.top=m_rect.right=m_rect.bottom=0;
			
			foreach(IDockableBar barImpl in m_arrBars)
			{
				if(barImpl==null || !barImpl.Visible)
					continue;

				DockArea dockArea=barImpl.Dock;
				int rGap=barImpl.ExternalGap;
			
				switch(dockArea)
				{
					case DockArea.Left:
						m_rect.left=rGap;
						break;
					case DockArea.Top:
						m_rect.top=rGap;
						break;
					case DockArea.Right:
						m_rect.right=rGap;
						break;
					case DockArea.Bottom:
						m_rect.bottom=rGap;
						break;
				}
			}
		}

		protected void GetAdornmentInfo(IAdornment adornment)
		{
			if(adornment!=null && (adornment.Flags & AdornmentFlags.FullBorder) !=0)
			{
				m_nFlags|=FrameFlags.AdornmentFullBorder;
				return;
			}
			m_nFlags&=~FrameFlags.AdornmentFullBorder;
		}

		/// <summary>
		/// Returns -1 (append) for ZOrder 0, otherwise the index before the first bar with a larger
		/// or zero ZOrder. For orders [1,3,0] and a new bar of 2 it returns 1; a null entry stops
		/// the scan at its index.
		/// </summary>
		protected int GetBarPosition(IDockableBar barNew)
		{
			int z=barNew.ZOrder;
			if(z==0)
				return -1;

			int nLoc=0;
			foreach(IDockableBar barImpl in m_arrBars)
			{
				if(barImpl==null)
					break;

				if(barImpl.ZOrder>z || barImpl.ZOrder==0)
					return nLoc;

				nLoc++;
			}

			return nLoc;
		}

		public void PaintToGraphics(IGraphicsEx gx, ref Rectangle r, PaintBar paintBar)
		{
			// HasSize is forced so the paint layout is not postponed; the three steps must run in
			// this order.
			HasSize=true;
			
			LayoutFlag layoutPaint;
			LayoutFlag layoutReset;

			BeginPaint(gx, ref r, paintBar, out layoutPaint,
				out layoutReset);
			
			DoPaint(gx, ref r,paintBar,layoutPaint);
			
			EndPaint(gx, layoutReset);
		}
		
		/// <summary>
		/// Renders into an off-screen buffer of the given size and returns the bitmap it produces
		/// after releasing the graphics wrappers.
		/// </summary>
		public Bitmap PaintToBitmap(Size size, PaintBar paintBar)
		{
			GraphicsBuffer gb=new BitmapGraphicsBuffer();
			Rectangle r=new Rectangle(0,0,size.Width, size.Height);
			
			Graphics g=gb.RequestBuffer(null, size.Width, size.Height);
			GraphicsEx gx=new GraphicsEx(g);

			PaintToGraphics(gx, ref r, paintBar);
			
			Bitmap b=gb.PaintBuffer(true);
				
			gx.Dispose();
			gb.Dispose();
			
			return b;
		}
		public void PaintToMetafile(Metafile mf,Size size)
		{
			Graphics g = Graphics.FromImage(mf);
			GraphicsEx gx=new GraphicsEx(g);
			Rectangle r=new Rectangle(0,0,size.Width,size.Height);

			// Fills one unit past the size so the whole target area starts transparent before
			// painting.
			gx.FillRectangle(Brushes.Transparent,0,0,size.Width+1,size.Height+1);
			
			PaintToGraphics(gx, ref r, PaintBar.ClientImage | PaintBar.Backscreen | PaintBar.Transparent | PaintBar.PrintBkImage);

			gx.Dispose();
		}
	}
}
