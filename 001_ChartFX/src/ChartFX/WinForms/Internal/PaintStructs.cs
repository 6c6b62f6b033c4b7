using System;
using System.Drawing;
using System.Text;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// A rectangle kept as its four edges. As margins it holds how far each edge is inset, and
	/// DeflateRectangle insets a rectangle by them.
	/// </summary>
	public struct RECT
	{
		public int left;
		public int top;
		public int right;
		public int bottom;

		public RECT(int left, int top, int right, int bottom)
		{
			this.left = left;
			this.top = top;
			this.right = right;
			this.bottom = bottom;
		}

		public int Width
		{
			get { return right - left; }
		}

		public int Height
		{
			get { return bottom - top; }
		}

		public bool IsEmpty()
		{
			return right <= left || bottom <= top;
		}

		public bool Contains(int x, int y)
		{
			return x >= left && x < right && y >= top && y < bottom;
		}

		public void DeflateRectangle(ref Rectangle r)
		{
			r.X += left;
			r.Y += top;
			r.Width -= left + right;
			r.Height -= top + bottom;
		}

		public static implicit operator Rectangle(RECT r)
		{
			return Rectangle.FromLTRB(r.left, r.top, r.right, r.bottom);
		}

		public static implicit operator RECT(Rectangle r)
		{
			return new RECT(r.Left, r.Top, r.Right, r.Bottom);
		}
	}

	/// <summary>What an adornment painting a bar or the chart is told: where, how, and with which colours.</summary>
	public struct AdornmentInfo
	{
		public IAdornmentHost host;
		public IAdornment adornmentBack;
		public IAdornment adornmentOutside;
		public Color clrBack;
		public Color clrExternal;
		public DockBorder dockBorder;
		public Point ptOffset;
		public Rectangle rBack;
		public bool bNoBack;
		public bool bNoAdornment;
		// The dock area of the bar being painted.
		public int nParam;
	}

	/// <summary>One paint of a bar or of the chart: the graphics, the parts to paint and their rectangles.</summary>
	public struct PaintInfo
	{
		public IGraphicsEx gx;
		public PaintBar paintBar;
		public IAdornment adornment;
		public IAdornment adornmentBack;
		public AdornmentInfo adornmentInfo;
		public Rectangle r;
		public Rectangle rAll;
		public Rectangle rClient;
		public Rectangle rMain;
	}

	/// <summary>What the painter needs to write a point's percentage label.</summary>
	public struct PercLabelInfo
	{
		public StringBuilder m_sb;
		public string m_sFormat;
		public ILabelCollection m_pLabel;
		public int m_nLabelCount;
		public Size m_szSizeLabel;
	}

	/// <summary>The layout of one axis while it paints: where its line, ticks, labels and title go.</summary>
	public struct AxisPaintInfo
	{
		public IGraphicsEx gx;
		public AxisPaint axisPaintRet;
		public AxisSection axisSection;
		public HighlightState highlightGridState;
		public ILabelCollection pLabel;
		public StringAlignment alignment;
		public StringAlignment lineAlignment;
		public Rectangle rcLabel;
		public Size szLabel;
		public bool bHorz;
		public bool bAxis2;
		public bool back;
		public bool clipped;
		public bool is3D;
		public bool hasLabels;
		public bool rightAligned;
		public bool useTwoLevels;
		public bool scrollBarVisible;
		public bool bEmbeddedScroll;
		public bool bFirstInGroup;
		public double dataOffset;
		public double gridOffset;
		public int labelOffset;
		public double paintMin;
		public int adjustedSize;
		public int iDir;
		public int labelPixels;
		public int lastLabelIndex;
		public int nGap;
		public int nRectangleIndex;
		public int nSeparation;
		public int nTick;
		public int nWall;
		public int sizeTitle;
		public int xAct;
		public int yAct;
		public int xGap;
		public int yGap;
		public int xyAxis;
		public int zAxis;
	}
}
