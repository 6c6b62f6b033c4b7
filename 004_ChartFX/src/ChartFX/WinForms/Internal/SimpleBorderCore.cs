/*
 * Draws bevelled one-pixel borders with an outer and an inner layer, and shrinks a rectangle by
 * the space those layers take. DrawEdge derives four shades from one base color. It then draws the
 * outer edge before the inner one, or the inner one first when Swap is set. Each edge picks its
 * top-left and bottom-right colors, paints them with FillBorderLines, and shrinks the working
 * rectangle through CalcEdge. A null graphics object skips the painting but still does the
 * shrinking, so callers can measure the border without drawing it.
 */
using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	public struct SimpleBorderCore
	{
		/// <summary>
		/// Res counts the layers: 1 for Outer or Inner alone, 2 for both. When every Rect bit is
		/// set, all four sides shrink at once, so 0,0,10,10 with both layers becomes 2,2,6,6.
		/// Otherwise only the flagged sides shrink, and left or top moves the origin as well as
		/// reducing the size.
		/// </summary>
		public static void CalcEdge(ref Rectangle r, BorderCoreType wEdge, BorderCoreFlag wFlags, bool bFlat)
		{
			int Res=0;
			if ((wEdge & BorderCoreType.Outer)!=0)
			Res++;
			if ((wEdge & BorderCoreType.Inner)!=0)
			Res++;
			if ((wFlags & BorderCoreFlag.Rect)==BorderCoreFlag.Rect)
			{
				r.Inflate(-Res, -Res);
				return;
			}
			if ((wFlags & BorderCoreFlag.Left)!=0)
			{
				r.X+=Res;
				r.Width-=Res;
			}
			if ((wFlags & BorderCoreFlag.Top)!=0)
			{
				r.Y+=Res;
				r.Height-=Res;
			}
			// A flat edge has no right or bottom lines, so it uses space only on the left and top.
			if ((wEdge & BorderCoreType.Flat)!=0)
			return;
			if ((wFlags & BorderCoreFlag.Right)!=0)
			{
				// With bFlat the origin also moves for right and bottom; the calls shown here pass
				// false, so they reduce only the size.
				if (bFlat)
					r.X+=Res;
				r.Width-=Res;
			}
			if ((wFlags & BorderCoreFlag.Bottom)!=0)
			{
				if (bFlat)
					r.Y+=Res;
				r.Height-=Res;
			}
		}
		/// <summary>
		/// Raised outer uses highlight top-left and dark shadow bottom-right, and it is tested
		/// before sunken. Sunken outer uses shadow then highlight. Any other type gives one color
		/// for both sides: shadow for Dark, highlight for Light, otherwise the face color.
		/// </summary>
		internal static void DrawOuterEdge(IGraphicsEx gx, ref Rectangle rcDraw, BorderCoreType wOut, BorderCoreFlag wFlags, Color clrBtnFace, Color clrBtnShadow, Color clrBtnDkShadow, Color clrBtnHilight, Color clrBtnLight)
		{
			Color clrOut, clrIn;
			if ((wOut & BorderCoreType.RaisedOuter)==BorderCoreType.RaisedOuter)
			{
			    clrOut=clrBtnHilight;
			    clrIn=clrBtnDkShadow;
			}
			else if ((wOut & BorderCoreType.SunkenOuter)==BorderCoreType.SunkenOuter)
			{
    			clrOut=clrBtnShadow;
    			clrIn=clrBtnHilight;
			}
			else
			{
				if ((wOut & BorderCoreType.DarkOuter)==BorderCoreType.DarkOuter)
					clrOut=clrBtnShadow;
				else if ((wOut & BorderCoreType.LightOuter)==BorderCoreType.LightOuter)
					clrOut=clrBtnHilight;
				else
					clrOut=clrBtnFace;
				clrIn=clrOut;
			}
			if (gx!=null)
			{
				FillBorderLines(gx, rcDraw, clrOut, clrIn, wFlags, wOut);
			}
			CalcEdge(ref rcDraw, BorderCoreType.Outer, wFlags, false);
		}
		/// <summary>
		/// Raised inner uses light top-left when the outer is also raised and highlight otherwise,
		/// with shadow bottom-right. Every other case uses dark shadow top-left and light or
		/// highlight bottom-right, depending on whether the outer is sunken.
		/// </summary>
		internal static void DrawInnerEdge(IGraphicsEx gx, ref Rectangle rcDraw, BorderCoreType wInn, BorderCoreFlag wFlags, Color clrBtnFace, Color clrBtnShadow, Color clrBtnDkShadow, Color clrBtnHilight, Color clrBtnLight)
		{
			Color clrOut, clrIn;
			if ((wInn & BorderCoreType.RaisedInner)==BorderCoreType.RaisedInner)
			{
				if ((wInn & BorderCoreType.RaisedOuter)==BorderCoreType.RaisedOuter)
					clrOut=clrBtnLight;
				else
					clrOut=clrBtnHilight;
				clrIn=clrBtnShadow;
			}
			else
			{
				clrOut=clrBtnDkShadow;
				if ((wInn & BorderCoreType.SunkenOuter)==BorderCoreType.SunkenOuter)
					clrIn=clrBtnLight;
				else
					clrIn=clrBtnHilight;
			}
			if (gx!=null)
			{
				FillBorderLines(gx, rcDraw, clrOut, clrIn, wFlags, wInn);
			}
			CalcEdge(ref rcDraw, BorderCoreType.Inner, wFlags, false);
    }
		public static void DrawEdge(IGraphicsEx gx, ref Rectangle rSrc, BorderCoreType wEdge, BorderCoreFlag wFlags, Color clr, bool bForceSystem)
		{
			Color clrBtnShadow;
			Color clrBtnDkShadow;
			Color clrBtnHilight;
			Color clrBtnLight;
			// The shades come back as shadow, dark shadow, highlight and light, in the order the
			// edge methods expect.
			CalculateSidesColors3d(clr, out clrBtnShadow, out clrBtnDkShadow, out clrBtnHilight, out clrBtnLight);
			Rectangle rcDraw=rSrc;
			// Swap draws the inner edge first. With both layers, the rectangle is shrunk by one
			// pixel on the axis that runs along the edge, then restored before the outer edge is
			// drawn.
			if ((wFlags & BorderCoreFlag.Swap)!=0)
			{
				if ((wEdge & BorderCoreType.Inner)!=0)
				{
					if ((wEdge & BorderCoreType.Outer)!=0)
					{
						if ((wFlags & BorderCoreFlag.Left)!=0)
							rcDraw.Inflate(0, -1);
						else
							rcDraw.Inflate(-1, 0);
					}
					DrawInnerEdge(gx, ref rcDraw, wEdge, wFlags, clr, clrBtnShadow, clrBtnDkShadow, clrBtnHilight, clrBtnLight);
					if ((wEdge & BorderCoreType.Outer)!=0)
					{
						if ((wFlags & BorderCoreFlag.Left)!=0)
							rcDraw.Inflate(0, 1);
						else
							rcDraw.Inflate(1, 0);
					}
				}
				if ((wEdge & BorderCoreType.Outer)!=0)
				{
					DrawOuterEdge(gx, ref rcDraw, wEdge, wFlags, clr, clrBtnShadow, clrBtnDkShadow, clrBtnHilight, clrBtnLight);
				}
			}
			else
			{
				if ((wEdge & BorderCoreType.Outer)!=0)
				{
					DrawOuterEdge(gx, ref rcDraw, wEdge, wFlags, clr, clrBtnShadow, clrBtnDkShadow, clrBtnHilight, clrBtnLight);
				}
				if ((wEdge & BorderCoreType.Inner)!=0)
				{
					DrawInnerEdge(gx, ref rcDraw, wEdge, wFlags, clr, clrBtnShadow, clrBtnDkShadow, clrBtnHilight, clrBtnLight);
				}
			}
			// Middle fills whatever is left inside the edges with the base color.
			if (gx!=null && (wFlags & BorderCoreFlag.Middle)!=0)
			{
				using (Brush brush=new SolidBrush(clr))
					gx.FillRectangle(brush, rcDraw);
			}
			// Only Adjust writes the shrunk rectangle back to the caller.
			if ((wFlags & BorderCoreFlag.Adjust)!=0)
			{
				rSrc=rcDraw;
			}
		}
		/// <summary>
		/// Lines are drawn as one-pixel filled rectangles. For a 10x5 rectangle at 0,0, the left
		/// line is 1x4 at x=0, the top line is 9x1, the right line is 1x4 at x=9, and the bottom
		/// line is 10x1 at y=4. Only the bottom line covers a full side.
		/// </summary>
		internal static void FillBorderLines(IGraphicsEx gx, Rectangle lpRect, Color clrTopLeft, Color clrBottomRight, BorderCoreFlag wFlags, BorderCoreType wType)
		{
			Brush brBottomRight;
			Brush brTopLeft;
			int nx1;
			int ny1;
			int nx2;
			int ny2;
			int nxt;
			int nw=lpRect.Width-1;
			int nh=lpRect.Height-1;
			using (brTopLeft=new SolidBrush(clrTopLeft))
			{
				using (brBottomRight=new SolidBrush(clrBottomRight))
				{
					nx1=lpRect.X;
					ny1=lpRect.Y;
					nx2=lpRect.Right-1;
					ny2=lpRect.Bottom-1;
					if ((wFlags & BorderCoreFlag.Rect)==BorderCoreFlag.Rect)
					{
						gx.FillRectangle(brTopLeft, nx1, ny1, 1, nh);
						gx.FillRectangle(brTopLeft, nx1, ny1, nw, 1);
						gx.FillRectangle(brBottomRight, nx2, ny1, 1, nh);
						gx.FillRectangle(brBottomRight, nx1, ny2, nw+1, 1);
						return;
					}
					//Left
					if ((wFlags & BorderCoreFlag.Left)!=0)
					{
						// Swap moves the left line to the right column and the top line to the
						// bottom row, still in the top-left color. The right and bottom lines then
						// use the swapped nx2 and ny2.
						if ((wFlags & BorderCoreFlag.Swap)!=0)
						{
							nxt=nx1;
							nx1=nx2;
							nx2=nxt;
						}
						gx.FillRectangle(brTopLeft, nx1, ny1, 1, nh);
					}
					//Top
					if ((wFlags & BorderCoreFlag.Top)!=0)
					{
						if ((wFlags & BorderCoreFlag.Swap)!=0)
						{
							nxt=ny1;
							ny1=ny2;
							ny2=nxt;
						}
						gx.FillRectangle(brTopLeft, nx1, ny1, nw, 1);
					}
					// Flat types stop here, after the left and top lines.
					if ((wType & BorderCoreType.Flat)!=0)
						return;
					//Right
					if ((wFlags & BorderCoreFlag.Right)!=0)
						gx.FillRectangle(brBottomRight, nx2, ny1, 1, nh);
					//Bottom
					if ((wFlags & BorderCoreFlag.Bottom)!=0)
						gx.FillRectangle(brBottomRight, nx1, ny2, nw+1, 1);
				}
			}
		}
    /// <summary>
    /// Each channel is raised by 1 before scaling, giving 3/4 and 1/2 of it: 255 gives 192 and 128,
    /// and 0 stays 0. The alpha of oColor is not carried over.
    /// </summary>
    private static void CalculateDarkColors3d(Color oColor, out Color oFirstColor, out Color oSecondColor)
    {
      int nFirstRed=oColor.R+1;
      int nFirstGreen=oColor.G+1;
      int nFirstBlue=oColor.B+1;
      oFirstColor=Color.FromArgb((nFirstRed*3)/4, (nFirstGreen*3)/4, (nFirstBlue*3)/4);
      oSecondColor=Color.FromArgb(nFirstRed/2, nFirstGreen/2, nFirstBlue/2);
    }

    /// <summary>
    /// Each channel gains a third, then a seventh, capped at 255: 150 gives 200 and 171. Black
    /// stays black.
    /// </summary>
    private static void CalculateLightColors3d(Color oColor, out Color oSide1Color, out Color oSide2Color)
    {
      int nRed=oColor.R;
      int nGreen=oColor.G;
      int nBlue=oColor.B;
      oSide1Color=Color.FromArgb(Math.Min(255, nRed+nRed/3), Math.Min(255, nGreen+nGreen/3), Math.Min(255, nBlue+nBlue/3));
      oSide2Color=Color.FromArgb(Math.Min(255, nRed+nRed/7), Math.Min(255, nGreen+nGreen/7), Math.Min(255, nBlue+nBlue/7));
    }

    private static void CalculateSidesColors3d(
      Color oColor, 
      out Color oColor1, 
      out Color oColor2, 
      out Color oColor3, 
      out Color oColor4)
    {
      CalculateDarkColors3d(oColor, out oColor1, out oColor2);
      CalculateLightColors3d(oColor, out oColor3, out oColor4);
    }
	}
}
