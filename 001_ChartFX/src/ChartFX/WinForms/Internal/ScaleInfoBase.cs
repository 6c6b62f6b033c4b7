using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>Which sides of the plot area carry an axis's margin.</summary>
	[Flags]
	public enum UsedMargins
	{
		None = 0,
		Left = 0x1,
		Top = 0x2,
		Right = 0x4,
		Bottom = 0x8,
	}

	/// <summary>State of the last layout that painting checks.</summary>
	[Flags]
	public enum ScaleFlags
	{
		None = 0,
		InvalidGallery = 0x1,
		IgnoreInvalDraw = 0x2,
	}

	/// <summary>The layout of one pane: its bounds and how its series stand in depth and side by side.</summary>
	public struct PaneInfo
	{
		public Rectangle bounds;
		public int depth;
		public int sideBySide;
		public int seriesCount;
	}

	/// <summary>
	/// The chart's scale as the last layout worked it out: the data and how many series and points
	/// show, the plot area in pixels, the direction and depth of each axis, and the 3D walls. The
	/// chart's layout (ChartLayout) computes it; painters, axes and galleries read it.
	/// </summary>
	public abstract class ScaleInfoBase
	{
		private static double screenDpi;

		// Data and what shows of it.
		internal IData m_data;
		internal IDataEx m_dataRaw;
		internal int m_seriesCount;
		internal int m_visibleSeriesCount;
		internal int m_pointCount;
		internal int m_firstSeries;
		internal int m_lastSeries;
		internal int m_firstPoint;
		internal int m_lastPoint;
		internal int m_nNumMark;
		internal int m_nScrollPos;
		internal int m_nRemainder;
		internal int m_seriesSign;
		internal int m_pointSign;
		internal int[] m_seriesStackFlags;
		internal bool m_multiStacked;
		internal bool m_bUseXData;
		internal GalleryProp m_dwTypeProp;
		internal ScaleFlags m_flags;
		internal RepaintFlags m_pendingUpdates;

		// Plot area in pixels.
		internal RECT m_rcControl;
		internal RECT m_rcChart;
		internal UsedMargins m_usedMargins;
		internal PaneInfo[] m_paneInfo;
		internal bool m_bHorizontal;
		internal int m_minXPix;
		internal int m_maxXPix;
		internal int m_minYPix;
		internal int m_maxYPix;
		internal int m_xSign;
		internal int m_ySign;
		internal int m_xyDist;
		internal int m_nLogX;
		internal int m_nLogY;

		// 3D.
		internal Engine3D m_engine3D;
		internal bool m_rotatedView;
		internal int m_nDepth;
		internal int m_nSideBySide;
		internal int m_zMax;
		internal int m_zDesp;
		internal int m_zSig;
		internal int m_x3DSig;
		internal int m_xWall;
		internal int m_zWall;
		internal int m_wallWidth;

		internal bool IsPrinting;
		internal bool HasFloor;
		internal bool EvenSpacing;

		/// <summary>True when the points stand at their X values instead of one after the other.</summary>
		internal bool UseXData
		{
			get { return m_bUseXData; }
		}

		/// <summary>Dots per inch of the screen; sizes in the chart are given at 96.</summary>
		internal static double ScreenDpi
		{
			get
			{
				if (screenDpi == 0)
				{
					using (Bitmap bitmap = new Bitmap(1, 1))
					using (Graphics graphics = Graphics.FromImage(bitmap))
						screenDpi = graphics.DpiX;
				}
				return screenDpi;
			}
		}

		/// <summary>A size given at 96 dpi in screen pixels.</summary>
		internal static int LogicalToScreen(int value)
		{
			return (int)Math.Round(value * ScreenDpi / 96.0);
		}

		/// <summary>A size given at 96 dpi in pixels of the device being painted.</summary>
		internal abstract int LogicalToPhysical(int value);

		/// <summary>A length given at 96 dpi (pixels per unit of an axis) in device pixels, unrounded.</summary>
		internal double LogicalToPhysical(double value)
		{
			return value * m_nLogX / 96.0;
		}

		internal abstract bool IsFlag(AttributesFlags flag);
		internal abstract bool IsStyle(ChartStyles style);
		internal abstract bool IsChangeAllowed(AllowChanges change);
		internal abstract Rectangle[] GetMarginsArray();
		internal abstract void ScrollDataTo(int position);
	}
}
