using System;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The chart's layout: works out, for the chart it belongs to, the scale that painters, axes and
	/// galleries read (ScaleInfoBase). It takes the data and what shows of it, places the plot area in
	/// the space the docked bars leave (less titles, axes and 3D depth), splits it among the panes and
	/// lays every axis out along it.
	/// </summary>
	internal sealed class ChartLayout : ScaleInfoBase
	{
		// Depth of the 3D view in percent of the plot width when the view leaves it to the chart.
		private const int DefaultDepth = 15;
		// Thickness of the 3D walls and floor, in logical units.
		private const int WallWidth = 4;
		// Space kept free round the plot area where no axis stands, in logical units.
		private const int PlotGap = 10;

		private readonly Chart chart;
		private Rectangle[] margins;

		// The chart's styles, kept in step by the chart (SetChartStyles / SetChartStyleFlag).
		internal ChartStyles m_chartStyleMask;

		internal ChartLayout(Chart chart)
		{
			this.chart = chart;
			m_engine3D = new Engine3D(chart.View3D);
			m_nLogX = m_nLogY = (int)ScreenDpi;
			m_xSign = m_seriesSign = m_pointSign = 1;
			m_ySign = -1;
			m_zSig = 1;
			m_x3DSig = -1;
			m_nDepth = m_nSideBySide = 1;
			m_paneInfo = new PaneInfo[0];
			m_seriesStackFlags = new int[0];
			// A new chart has everything to do.
			m_pendingUpdates = RepaintFlags.All;
		}

		/// <summary>
		/// Takes the chart's data (once it has its data store): the data shown (compacted when the
		/// store is) and the store itself; and asks for a full layout.
		/// </summary>
		internal void TakeData()
		{
			IDualData data = chart;
			m_data = data.Data;
			m_dataRaw = data.RawData;
			m_pendingUpdates |= RepaintFlags.All;
		}

		/// <summary>The chart loaded other data: the layout takes it and starts again from its first point.</summary>
		internal void Reset()
		{
			TakeData();
			m_nScrollPos = 0;
		}

		/// <summary>A new layout of the frame starts: the margins of the last one no longer hold.</summary>
		internal void BeginLayout()
		{
			margins = null;
			m_usedMargins = UsedMargins.None;
		}

		/// <summary>
		/// Lays the chart out in rect, the space the docked bars leave: the plot area (m_rcChart) within
		/// it, the panes and every axis.
		/// </summary>
		internal void LayOut(IGraphicsEx gx, bool printing, ref Rectangle rect)
		{
			IsPrinting = printing;
			if (gx != null && gx.Graphics != null)
			{
				m_nLogX = (int)Math.Round(gx.Graphics.DpiX);
				m_nLogY = (int)Math.Round(gx.Graphics.DpiY);
			}
			UpdateData();
			m_rcControl = rect;
			margins = null;
			m_usedMargins = UsedMargins.None;

			Rectangle plot = rect;
			if (chart.ShouldSerializeTitles())
				chart.Titles.Measure(gx, RepaintFlags.AllScales, ref plot);

			bool axes = (m_dwTypeProp & GalleryProp.Axis) != 0 && !IsStyle(ChartStyles.OnlyChart);
			if (axes)
			{
				// The plot area so far lets the axes measure their labels against it.
				m_rcChart = plot;
				Rectangle inner = plot;
				chart.AxesX.PaintAxes(this, gx, RepaintFlags.AllScales, ref inner);
				// Panes stand one after the other along the Y axes, so each side takes the room of
				// the widest pane's axes there.
				Rectangle afterX = inner;
				foreach (Pane pane in chart.Panes)
				{
					Rectangle paneBounds = afterX;
					pane.PaintAxes(this, gx, RepaintFlags.AllScales, ref paneBounds);
					inner = Rectangle.FromLTRB(Math.Max(inner.Left, paneBounds.Left), Math.Max(inner.Top, paneBounds.Top),
						Math.Min(inner.Right, paneBounds.Right), Math.Min(inner.Bottom, paneBounds.Bottom));
				}
				// A side no axis took keeps a gap to the edge, for the ends of the labels along it.
				int gap = LogicalToPhysical(PlotGap);
				inner = Rectangle.FromLTRB(inner.Left == plot.Left ? inner.Left + gap : inner.Left,
					inner.Top == plot.Top ? inner.Top + gap : inner.Top,
					inner.Right == plot.Right ? inner.Right - gap : inner.Right,
					inner.Bottom == plot.Bottom ? inner.Bottom - gap : inner.Bottom);
				plot = inner;
			}
			else
			{
				int gap = LogicalToPhysical(PlotGap);
				plot.Inflate(-gap, -gap);
			}

			Layout3D(ref plot);
			ApplyFixedMargins(ref plot);
			if (plot.Width < 0)
				plot.Width = 0;
			if (plot.Height < 0)
				plot.Height = 0;
			m_rcChart = plot;

			LayoutAxes(gx);
		}

		/// <summary>Lays the panes and axes out again in the present plot area (m_rcChart).</summary>
		internal void LayOutAxesAgain()
		{
			using (Bitmap bitmap = new Bitmap(1, 1))
			using (Graphics graphics = Graphics.FromImage(bitmap))
			{
				IGraphicsEx gx = new GraphicsEx(graphics, false);
				LayoutAxes(gx);
			}
		}

		/// <summary>The data, how many series and points show, the gallery and how the series stand.</summary>
		private void UpdateData()
		{
			IDualData data = chart;
			m_data = data.Data;
			m_dataRaw = data.RawData;
			AttributesBase global = chart.GlobalAttributes;
			m_dwTypeProp = global.typeProp;
			m_bUseXData = m_data.X != null && m_data.X.HasData;
			m_seriesCount = m_data.Series;
			m_pointCount = m_data.Points;

			IAmbient ambient = chart;
			m_visibleSeriesCount = 0;
			for (int series = 0; series < m_seriesCount; series++)
			{
				if (ambient.IsSeriesVisible(series))
					m_visibleSeriesCount++;
			}

			bool show3D = IsFlag(AttributesFlags.Show3D);
			m_rotatedView = show3D && chart.View3D.Rotated;
			bool cluster = show3D && (((global.flags & AttributesFlags.Cluster) != 0 && (m_dwTypeProp & GalleryProp.NoCluster) == 0)
				|| ((m_dwTypeProp & GalleryProp.MustCluster) != 0 && !IsStacked(global.stacked)));
			m_multiStacked = (global.multiMask & MultiFlag.Stacked) != 0;
			GroupSeries(global, cluster);
			Signs3D(show3D, cluster);
		}

		private static bool IsStacked(Stacked stacked)
		{
			return stacked == Stacked.Normal || stacked == Stacked.Stacked100;
		}

		/// <summary>
		/// Groups the visible series of each pane as they stack (a stack counts once), and from the
		/// groups how many stand one behind the other (clustered 3D) or side by side.
		/// </summary>
		private void GroupSeries(AttributesBase global, bool cluster)
		{
			PaneCollection panes = chart.Panes;
			IAmbient ambient = chart;
			int[] groups = new int[panes.Count];
			int[] counts = new int[panes.Count];
			int[] lastSeries = new int[panes.Count];
			for (int pane = 0; pane < lastSeries.Length; pane++)
				lastSeries[pane] = -1;
			m_seriesStackFlags = new int[m_seriesCount];
			bool allStacked = !m_multiStacked && IsStacked(global.stacked);

			for (int series = 0; series < m_seriesCount; series++)
			{
				if (!ambient.IsSeriesVisible(series))
					continue;
				SeriesAttributes attributes = chart.GetSeriesAttributes(series);
				int pane = PaneOf(attributes);
				bool stacked = m_multiStacked ? attributes.Stacked : allStacked;
				int previous = lastSeries[pane];
				if (stacked && previous >= 0)
				{
					// Joins the stack of the series before it in the pane.
					m_seriesStackFlags[previous] &= ~(int)PaintMarkFlags.LastStack;
					if ((m_seriesStackFlags[previous] & (int)PaintMarkFlags.FirstStack) == 0)
						m_seriesStackFlags[previous] |= (int)PaintMarkFlags.MiddleStack;
					m_seriesStackFlags[series] = (int)PaintMarkFlags.LastStack;
				}
				else
				{
					groups[pane]++;
					m_seriesStackFlags[series] = (int)(PaintMarkFlags.FirstStack | PaintMarkFlags.LastStack);
				}
				counts[pane]++;
				lastSeries[pane] = series;
			}

			bool sideBySide = (m_dwTypeProp & GalleryProp.SideBySide) != 0;
			m_paneInfo = new PaneInfo[panes.Count];
			m_nDepth = m_nSideBySide = 1;
			for (int pane = 0; pane < panes.Count; pane++)
			{
				int count = Math.Max(groups[pane], 1);
				m_paneInfo[pane].seriesCount = counts[pane];
				m_paneInfo[pane].depth = cluster ? count : 1;
				m_paneInfo[pane].sideBySide = !cluster && sideBySide ? count : 1;
				m_nDepth = Math.Max(m_nDepth, m_paneInfo[pane].depth);
				m_nSideBySide = Math.Max(m_nSideBySide, m_paneInfo[pane].sideBySide);
			}
		}

		private int PaneOf(SeriesAttributes attributes)
		{
			Pane pane = attributes.Pane;
			if (pane == null && attributes.AxisY != null)
				pane = attributes.AxisY.Pane;
			if (pane == null || pane.Index < 0 || pane.Index >= chart.Panes.Count)
				return 0;
			return pane.Index;
		}

		/// <summary>
		/// Which sides the 3D walls stand on, as the view sees them, and the order series and points are
		/// painted in so that what stands behind is painted first.
		/// </summary>
		private void Signs3D(bool show3D, bool cluster)
		{
			m_zSig = 1;
			m_x3DSig = -1;
			HasFloor = show3D;
			m_wallWidth = show3D ? WallWidth : 0;
			if (show3D)
			{
				Point3D result;
				// The back wall stands where its inner face (toward -z) looks at the viewer, the side
				// wall where its inner face (toward +x) does.
				m_zSig = m_engine3D.IsVisible(0, 0, -100, out result) ? 1 : -1;
				m_x3DSig = m_engine3D.IsVisible(100, 0, 0, out result) ? -1 : 1;
			}

			// Clustered series stand one behind the other: the one at the back is painted first.
			m_seriesSign = cluster && m_zSig > 0 ? -1 : 1;
			m_firstSeries = 0;
			m_lastSeries = m_seriesCount - 1;
			if (m_seriesSign < 0)
				ChartUtilities.Swap(ref m_firstSeries, ref m_lastSeries);
			// With the side wall on the right the left faces show: points are painted right to left.
			m_pointSign = show3D && m_x3DSig > 0 ? -1 : 1;
		}

		/// <summary>Takes the depth of a 3D view out of the plot area, with the room of its walls.</summary>
		private void Layout3D(ref Rectangle plot)
		{
			m_zMax = m_zDesp = 0;
			m_zWall = m_xWall = 0;
			if (!IsFlag(AttributesFlags.Show3D))
				return;
			int depth = chart.View3D.Depth;
			if (depth <= 0)
				depth = DefaultDepth * m_nDepth;
			int wall = LogicalToPhysical(m_wallWidth);
			if (m_x3DSig < 0)
				plot.X += wall;
			plot.Width -= wall;
			if (HasFloor)
				plot.Height -= wall;
			m_zMax = ChartUtilities.AdjustDepth(ChartUtilities.MulDiv(plot.Width, depth, 100));
			if (!m_rotatedView)
			{
				// The oblique view shifts the depth up and to the right by 0.35355 of it; the front
				// face gives that room up.
				m_zMax = (int)(m_zMax / (1 + Engine3D.ObliqueScaleX));
				m_zDesp = (int)(m_zMax * Engine3D.ObliqueScaleX);
				plot.Width -= m_zDesp;
				plot.Y += m_zDesp;
				plot.Height -= m_zDesp;
			}
		}

		/// <summary>The sides of the plot area margin the user fixed (not -1), in logical units from the edge.</summary>
		private void ApplyFixedMargins(ref Rectangle plot)
		{
			Margins fixedMargins = chart.PlotAreaMargin;
			if (fixedMargins == null || fixedMargins.Auto)
				return;
			RECT control = m_rcControl;
			int left = fixedMargins.Left >= 0 ? control.left + LogicalToPhysical(fixedMargins.Left) : plot.Left;
			int top = fixedMargins.Top >= 0 ? control.top + LogicalToPhysical(fixedMargins.Top) : plot.Top;
			int right = fixedMargins.Right >= 0 ? control.right - LogicalToPhysical(fixedMargins.Right) : plot.Right;
			int bottom = fixedMargins.Bottom >= 0 ? control.bottom - LogicalToPhysical(fixedMargins.Bottom) : plot.Bottom;
			plot = Rectangle.FromLTRB(left, top, right, bottom);
		}

		/// <summary>
		/// The pixel ends of the axes in the plot area, the 3D walls, the panes along the Y axes and
		/// every axis laid out along its length; then the points the X axis shows.
		/// </summary>
		private void LayoutAxes(IGraphicsEx gx)
		{
			RECT rc = m_rcChart;
			if (!m_bHorizontal)
			{
				m_minXPix = rc.left;
				m_maxXPix = rc.right;
				m_xSign = 1;
				m_minYPix = rc.bottom;
				m_maxYPix = rc.top;
				m_ySign = -1;
			}
			else
			{
				// Horizontal galleries run the categories up the left side and the values to the right.
				m_minXPix = rc.bottom;
				m_maxXPix = rc.top;
				m_xSign = -1;
				m_minYPix = rc.left;
				m_maxYPix = rc.right;
				m_ySign = 1;
			}
			m_xWall = m_x3DSig < 0 ? rc.left : rc.right;
			m_zWall = m_zSig > 0 ? m_zMax : 0;
			margins = null;

			int xLength = Math.Abs(m_maxXPix - m_minXPix);
			int yLength = Math.Abs(m_maxYPix - m_minYPix);
			m_nScrollPos = 0;
			bool axes = (m_dwTypeProp & GalleryProp.Axis) != 0;
			if (axes)
			{
				foreach (Axis axis in chart.AxesX)
					axis.LayoutAxis(this, gx, xLength, yLength, 0, 0);
				LayoutPanes(gx, xLength, yLength);
			}

			// The points the X axis shows from the scroll position, and the pixels each takes.
			if (axes && !m_bUseXData)
			{
				double min, max;
				chart.AxisX.GetScaledRange(out min, out max, true);
				m_nScrollPos = Math.Max(0, Math.Min(m_nScrollPos, m_pointCount));
				m_nNumMark = Math.Max(0, Math.Min(m_pointCount - m_nScrollPos, (int)Math.Round(Math.Abs(max - min))));
			}
			else
			{
				m_nScrollPos = 0;
				m_nNumMark = m_pointCount;
			}
			double pixelsPerPoint = axes ? Math.Abs(chart.AxisX.PixelsPerUnit) : (m_nNumMark > 0 ? (double)xLength / m_nNumMark : 0);
			m_xyDist = (int)pixelsPerPoint;
			// Whole pixels a point that do not add up to the axis length leave a remainder the
			// painter spreads over the points.
			m_nRemainder = (int)Math.Round(pixelsPerPoint * m_nNumMark) - m_xyDist * m_nNumMark;
			m_firstPoint = 0;
			m_lastPoint = m_nNumMark - 1;
			if (m_pointSign < 0)
				ChartUtilities.Swap(ref m_firstPoint, ref m_lastPoint);

			if (m_rotatedView)
			{
				int wall = LogicalToPhysical(m_wallWidth);
				RECT view = m_rcChart;
				m_engine3D.SelectView(ref m_rcControl, ref view, -wall, m_zMax + wall);
			}
		}

		/// <summary>
		/// Shares the length of the Y axes among the visible panes by their proportions (the first pane
		/// at the far end), each with the room of its title, and lays out each pane's axes.
		/// </summary>
		private void LayoutPanes(IGraphicsEx gx, int xLength, int yLength)
		{
			PaneCollection panes = chart.Panes;
			double total = 0;
			int titles = 0;
			bool first = true;
			foreach (Pane pane in panes)
			{
				if (!pane.Visible || pane.Proportion <= 0)
				{
					pane.ResetOffsets();
					continue;
				}
				total += pane.Proportion;
				titles += pane.ComputeOffset(gx, first);
				first = false;
			}
			if (total <= 0)
				return;

			int length = Math.Max(yLength - titles, 0);
			int startOffset = 0;
			int endOffset = titles;
			double position = total;
			foreach (Pane pane in panes)
			{
				if (!pane.Visible || pane.Proportion <= 0)
					continue;
				pane.UpdateOffsets(length, position, total, ref startOffset, ref endOffset);
				position -= pane.Proportion;
				pane.UpdateTitleDock(this);
				pane.PaintAxisRange(this, gx, xLength, yLength);
				if (pane.Index >= 0 && pane.Index < m_paneInfo.Length)
					m_paneInfo[pane.Index].bounds = pane.GetInnerBounds(this);
			}
		}

		/// <summary>A size given at 96 dpi in pixels of the device laid out for.</summary>
		internal override int LogicalToPhysical(int value)
		{
			return (int)Math.Round(value * (double)m_nLogX / 96.0);
		}

		/// <summary>An attribute flag of the chart as its gallery lets it show (no 3D for galleries without it).</summary>
		internal override bool IsFlag(AttributesFlags flag)
		{
			AttributesFlags flags = chart.GlobalAttributes.flags;
			if ((m_dwTypeProp & GalleryProp.No3D) != 0)
				flags &= ~AttributesFlags.Show3D;
			return (flags & flag) != 0;
		}

		internal override bool IsStyle(ChartStyles style)
		{
			return (m_chartStyleMask & style) != 0;
		}

		internal override bool IsChangeAllowed(AllowChanges change)
		{
			return chart.IsChangeAllowed(change);
		}

		/// <summary>
		/// The plot area's margins: left, top, right and bottom of it (in the order of DockArea), the
		/// plot area itself and the whole area laid out. Callers may change the copy they get.
		/// </summary>
		internal override Rectangle[] GetMarginsArray()
		{
			if (margins == null)
			{
				RECT control = m_rcControl;
				RECT plot = m_rcChart;
				margins = new Rectangle[6];
				margins[(int)DockArea.Left] = Rectangle.FromLTRB(control.left, plot.top, plot.left, plot.bottom);
				margins[(int)DockArea.Top] = Rectangle.FromLTRB(plot.left, control.top, plot.right, plot.top);
				margins[(int)DockArea.Right] = Rectangle.FromLTRB(plot.right, plot.top, control.right, plot.bottom);
				margins[(int)DockArea.Bottom] = Rectangle.FromLTRB(plot.left, plot.bottom, plot.right, control.bottom);
				margins[4] = (Rectangle)m_rcChart;
				margins[5] = (Rectangle)m_rcControl;
			}
			return (Rectangle[])margins.Clone();
		}

		/// <summary>The X axis scrolled: the data shows from this point on.</summary>
		internal override void ScrollDataTo(int position)
		{
			m_nScrollPos = Math.Max(position, 0);
		}
	}
}
