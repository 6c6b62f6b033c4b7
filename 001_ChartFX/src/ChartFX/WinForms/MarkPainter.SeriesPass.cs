using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Paints and detects the series markers of a chart.
	/// </summary>
	internal sealed partial class MarkPainter : PaintMarkBase
	{

	// ------------------------------------ 
	// PrepareSeriesPass() 
	// ------------------------------------ 
	/// <summary>
	/// Loads the series marker attributes and sets up the series and point ranges to be processed. 
	/// </summary>
	/// <param name="onAxis">Whether the markers are laid out along the axes; otherwise the whole range is used.</param>
	/// <returns>Returns true when there are values to process.</returns>
	public bool PrepareSeriesPass( bool onAxis )
	{
		if ( m_engine3D != null )
		{
			m_engine3D.BeginPaint();
		}
		m_attributesThis = (AttributesBase) m_attributesMarker.Clone();
		this.m_attributesClone = m_attributesThis; 
		if (m_modeHighlight != HighlightModes.None)
		{
			m_multiMask |= MultiFlag.Color;
		}
		ApplyGalleryProp(m_attributesMarker.typeProp);
		m_bAxis = onAxis;
		m_rcChart = (Rectangle) m_scaleInfo.m_rcChart;
		m_rcThisPane = m_rcChart;
		m_bFirst = true;
		m_previousPoint = m_previousSeries = - 1;
		if (!onAxis)
		{
			m_firstSeries = m_scaleInfo.m_firstSeries;
			m_lastSeries = m_scaleInfo.m_lastSeries;
			m_firstPoint = 0;
			m_lastPoint = m_scaleInfo.m_nNumMark - 1;
			m_pointSign = 1;
			m_seriesSign = 1;
			return true;
		}

		if (m_scaleInfo.m_nNumMark == 0 || m_scaleInfo.m_visibleSeriesCount == 0)
		{
			return false;
		}
		int nNumPointsOrPN = Math.Min(m_scaleInfo.m_nNumMark, (m_chart.AxisX.Inverted)?m_scaleInfo.m_pointCount + m_scaleInfo.m_nScrollPos:
			m_scaleInfo.m_pointCount - m_scaleInfo.m_nScrollPos);
		m_firstSeries = m_scaleInfo.m_firstSeries;
		m_lastSeries = m_scaleInfo.m_lastSeries;
		// The visible range is clamped to the points actually left after scrolling, then shifted
		// back by the scroll position. Example: 10 points, scroll 4, 8 marks gives 6 usable, so a
		// last point of 7 is clamped to 5 and becomes index 9.
		m_firstPoint = Math.Min( m_scaleInfo.m_firstPoint, nNumPointsOrPN - 1) + m_scaleInfo.m_nScrollPos;
		m_lastPoint = Math.Min( m_scaleInfo.m_lastPoint, nNumPointsOrPN - 1) + m_scaleInfo.m_nScrollPos;
		if (m_fullPaint)
		{
			nNumPointsOrPN = m_scaleInfo.m_pointCount;
			m_firstPoint = 0;
			m_lastPoint = nNumPointsOrPN-1;
		}
		if (m_chart.AxisX.Inverted)
		{
			// With an inverted X axis the window is counted from the other end, so both ends move
			// by the points that fall outside it. Example: 10 points with 6 usable shifts both
			// ends by 4.
			m_firstPoint+=m_scaleInfo.m_pointCount-nNumPointsOrPN;
			m_lastPoint+=m_scaleInfo.m_pointCount-nNumPointsOrPN;
		}
		m_pointSign = m_scaleInfo.m_pointSign;
		m_seriesSign = m_scaleInfo.m_seriesSign;

		if (m_bDetecting)
		{
			// Detection walks points, and unstacked series, in reverse paint order, so the marker
			// painted last, which is on top, is tested first. Stacked series keep their order
			// because each stack level depends on the ones before it.
			ChartUtilities.Swap(ref m_firstPoint, ref m_lastPoint);
			m_pointSign =-m_pointSign;
			if (m_attributesThis.stacked == StackedType.None &&
				!m_scaleInfo.m_multiStacked)
			{
				m_seriesSign =-m_seriesSign;
				ChartUtilities.Swap(ref m_firstSeries, ref m_lastSeries);
			}
		}

		//set defaults
		m_nCluster = m_seriesSign > 0 ? 0 : m_nDepth - 1;

		m_nSide = m_seriesSign > 0 ? 0 : m_nSideBySide - 1;

		m_nThisCluster = GetReqSeries( m_firstSeries );
		if (m_panelData != null)
		{
			for (int pane = 0 ; pane < m_panelData.Length ; pane++)
			{
				m_panelData[pane].nCluster = (m_seriesSign > 0) ? 0 : 
																  m_scaleInfo.m_paneInfo[pane].depth - 1;
				m_panelData[pane].nSide = (m_seriesSign > 0) ? 0 : 
															   m_scaleInfo.m_paneInfo[pane].sideBySide - 1;
			}
		}

		m_currentSeries = m_firstSeries;
		m_currentPoint = m_firstPoint;
		m_xyIndex = m_xyValue = -1;
		m_brushClipped = new SolidBrush(Color.Gray);
		// Zero marks or zero visible series leave nothing to process, which makes the method
		// return false.
		m_nValues = nNumPointsOrPN * m_scaleInfo.m_visibleSeriesCount;
		m_minYPix = m_scaleInfo.m_minYPix;
		m_maxYPix = m_scaleInfo.m_maxYPix;
		m_minXPix = m_scaleInfo.m_minXPix;
		m_maxXPix = m_scaleInfo.m_maxXPix;
		if ( m_chart.AllSeries.PointLabels.Visible )
		{
			m_pointLabelOrganizer = m_chart.AllSeries.PointLabelOrganizer;
			if (!m_pointLabelOrganizer.Enabled)
			{
				m_pointLabelOrganizer = null;
			}
			else
			{
				m_pointLabelOrganizer.Reset();
			}
		}
		m_udtLineConn = new LineInfo();
		m_colorShadow = Color.Empty;
		m_colorConn = Color.Empty;
		m_hatchStyleLineConn = HatchStyle.Horizontal;

		return (m_nValues > 0);
	}

	// ------------------------------------ 
	// ReleaseResources() 
	// ------------------------------------ 
	/// <summary>
	/// Frees the pens, brushes and other drawing objects used while painting. 
	/// </summary>
	public void ReleaseResources()
	{
		if (m_brushClipped != null)
		{
			// The clipped brush is created on every pass, detection included, so it is always
			// released here.
			m_brushClipped.Dispose();
			m_brushClipped = null;
		}
		// The fill, font, pens and labels are only disposed when painting, not when detecting.
		if (!m_bDetecting)
		{
			if (m_brushFill != null)
			{
				m_brushFill.Dispose();
				m_brushFill = null;
			}
			if (m_markerFont != null)
			{
				m_markerFont.Dispose();
				m_markerFont = null;
			}		
			if (m_penBorder != null)
			{
				m_penBorder.Dispose();
				m_penBorder = null;
			}
			if (m_penMarker != null)
			{
				m_penMarker.Dispose();
				m_penMarker = null;
			}
			if (m_udtLabels != null)
			{
				m_udtLabels.Dispose();
				m_udtLabels = null;
			}
			if (m_udtLabelsInvert != null)
			{
				m_udtLabelsInvert.Dispose();
				m_udtLabelsInvert = null;
			}
		}
		if (m_bitmapDetect != null)
		{
			m_bitmapDetect.Dispose(); m_bitmapDetect=null;
		}
		if (m_gxUtil != null)
		{
			((IDisposable)m_gxUtil).Dispose();
			m_gxUtil = null;
		}
		if (m_engine3D != null)
		{
			// This closes the 3D paint started in PrepareSeriesPass.
			m_engine3D.EndPaint();
		}
		if (m_penShadow != null)
		{
			m_penShadow.Dispose();
			m_penShadow = null;
		}
		if (m_penConn != null)
		{
			m_penConn.Dispose();
			m_penConn = null;
		}
		if (m_pointLabelOrganizer != null)
		{
			m_pointLabelOrganizer.DisposeLabels();
			m_pointLabelOrganizer = null;
		}
	}

	/// <summary>
	/// Returns true when any highlight mode is active.
	/// </summary>
	public bool IsHighlightActive
	{
		get
		{
			return m_modeHighlight != HighlightModes.None;
		}
	}

	/// <summary>
	/// Returns the series marker attributes.
	/// </summary>
	public override AttributesBase CurrentAttributes
	{
		get
		{
			return m_attributesMarker;
		}
	}

	// ------------------------------------ 
	// BeginLoop() 
	// ------------------------------------ 
	/// <summary>
	/// Issue this method at the very beginning of each loop step before anything else.
	/// <para>Updates flags, positions and values according to the current series and point.</para>
	/// </summary>
	public override void BeginLoop()
	{
		m_dwMultiMask = m_multiMask;
		m_pointMultiMask = 0;
		int seriesTemp = m_currentSeries;
		if (m_previousSeries != m_currentSeries)
		{
			m_clippedFlags = m_clippedFlagsLast = 0;
			m_hiddenCount = 0;
			int pane = m_axisY.Pane.Index;
			seriesTemp = SelectSeries(m_currentSeries);
			SetPaneLayout(pane);
			m_flags &= ~(PaintMarkFlags.FirstStack|PaintMarkFlags.LastStack|
								  PaintMarkFlags.MiddleStack);
			if (IsMulti(MultiFlag.Stacked | MultiFlag.Gallery))
			{
				m_flags |= (PaintMarkFlags)m_scaleInfo.m_seriesStackFlags[m_currentSeries];
			}
			else if (m_attributesThis.stacked != StackedType.None)
			{
				if (m_currentSeries==m_firstSeries)
				{
					m_flags |= PaintMarkFlags.FirstStack;
				}
				if ( m_currentSeries==m_lastSeries)
				{
					m_flags |= PaintMarkFlags.LastStack;
				}
				if (m_currentSeries!=m_firstSeries && m_currentSeries!=m_lastSeries)
				{
					m_flags |= PaintMarkFlags.MiddleStack;
				}
			}
		}
		

		// Connected galleries draw a segment from the previous point, so the previous point is
		// selected except on the first point, where there is none. With highlighting on, the first
		// point is still selected so its attributes are set.
		if (!m_bConnected || m_currentPoint != m_firstPoint)
		{
			SelectPoint(seriesTemp, (m_bConnected && m_pointSign > 0)? m_currentPoint - 1:
								m_currentPoint, true);
		}
		else if ( 0 != ( m_modeHighlight & HighlightModes.On ) )
			SelectPoint( seriesTemp, m_currentPoint, true );


		// The shape is saved before markerStep may clear it for this point, so it can be put back
		// afterwards.
		m_nOriginalMarkerShape = m_attributesThis.markerShape;
		// get rid of points which have been defined with markerStep
		int nMarker = m_currentPoint;
		int nInterval = 0;
		if (m_attributesThis.markerStep >= 0)
		{
			// A step of 0 is treated as 1 so the modulo below never divides by zero.
			nInterval = Math.Max(m_attributesThis.markerStep, (short)1);
		}
		else
		{
			// A negative step keeps the last point of each interval instead of the first. Example:
			// step -3 keeps points 2, 5, 8.
			nInterval = -m_attributesThis.markerStep;
			nMarker +=nInterval-1;
		}

		if (m_bConnected)
		{
			// Connected galleries also drop the marker while the point is clipped, and test the
			// index itself rather than index plus one.
			if (m_clippedFlags != 0 || nMarker%nInterval != 0)
			{
				m_attributesThis.markerShape = MarkerShape.None;
			}
		}
		else if ((nMarker + 1)%nInterval != 0) 
		{
			m_attributesThis.markerShape = MarkerShape.None;
		}
		m_bPaint = true;
		if (!m_bAxis)
		{
			ComputeStackedValue();
			return;
		}
		m_xyDist = m_scaleInfo.m_xyDist;
		if (m_bDistributeRemainder)
		{
			// When whole pixels per point do not add up to the axis width, a point gets one extra
			// pixel wherever rounding the next edge lands further than this point's truncated
			// start plus the base distance.
			if (m_scaleInfo.m_nRemainder != 0 &&
				(int)(m_currentPoint*m_chart.AxisX.PixelsPerUnit)+m_xyDist!=(int)((m_currentPoint+1)*m_chart.AxisX.PixelsPerUnit+0.5))
			{
				m_xyDist++;
			}
		}
		else
		{
			m_xyDist = m_axisX.GetDistance(m_xyDist, m_currentPoint);
		}
		// The volume is a percentage of the slot. Example: a distance of 20 pixels at volume 60
		// gives a width of 12.
		m_xyWidth = (m_xyDist * m_attributesThis.volume/100);

		if (m_currentPoint != m_previousPoint)
		{
			// Totals are computed once per point, so all series of the same point reuse them.
			m_dAcumMin = m_dAcumMax = 0;
			if ((m_nAccumulate & ACCUMFLAG.PerValue) != 0)
			{
				m_dTotalValue = m_scaleInfo.m_data.GetPointTotal(m_currentPoint, out m_dTotalValueP, out m_dTotalValueN) ;
				if ((m_nAccumulate & ACCUMFLAG.ReplacePercentage) != 0
					&& !m_attributesMarker.axisY.LabelsFormat.IsPercentage)
				{
					// The total is divided by 100 so that dividing a value by it yields a
					// percentage on an axis not formatted as percentage.
					m_dTotalValue /= 100.0;
				}
			}
		}

		ComputeStackedValue();

		m_xyZero = m_axisY.ValueToPixel(m_scaleInfo, m_iniValue);

		m_xyIndex = GetMarkerPos(m_currentSeries, m_currentPoint, out m_dXValue);

		// The hidden counter counts down one point each step, and painting stays off until it
		// reaches zero.
		if (m_hiddenCount != 0)
		{
			m_hiddenCount--;
		}

		if (m_scaleInfo.m_data.IsHidden(m_currentSeries, m_currentPoint))
		{
			m_hidden = true;
			m_xyValue = m_minYPix;
			if (m_bConnected && m_hiddenCount == 0)
			{
				// A hidden point in a connected gallery suppresses the next paint steps as well.
				// Two steps cover both segments touching the gap, and one step is enough when
				// hidden values are interpolated.
				m_hiddenCount = m_scaleInfo.m_data.InterpolateHidden ? 1 : 2;
			}
			else
			{
				m_hiddenCount++;
			}
		}
		else
		{
			m_xyValue = m_axisY.ValueToPixel(m_scaleInfo, m_dValue);
			m_hidden = false;
		}

		m_bPaint = m_bPaint && m_hiddenCount == 0;
		// The marker depth is centred within its cluster slot.
		m_p3DMarker.z = m_nCluster*m_zDist+(m_zDist-m_zWidth)/2;
	}

	/// <summary>
	/// Stores the given highlight state and changes the current attributes accordingly.
	/// </summary>
	/// <param name="state">The highlight state to apply.</param>
	public override void ApplyHighlight(HighlightState state)
	{
		m_highlightState = state;
		if (state == HighlightState.Highlighted)
		{
			// The highlight attributes are skipped when the flag asks for none, but the state is
			// still recorded.
			if ((m_flags & PaintMarkFlags.NoHighlightAttr) == 0)
			{
				m_highlightManager.ApplyHighlight(m_attributesThis);
			}
		}
		else if (0 != (m_modeHighlight & HighlightModes.Dimmed) && state == HighlightState.Dimmed)
		{
			m_attributesThis.color = DimmedColor(m_attributesThis.color);
			m_attributesThis.alternateColor = DimmedColor(m_attributesThis.alternateColor);
			m_attributesThis.pointLabels.textColor = DimmedColor(m_attributesThis.pointLabels.textColor);
			m_attributesThis.pointLabels.backColor = DimmedColor(m_attributesThis.pointLabels.backColor);
			m_attributesThis.pointLabels.borderColor = DimmedColor(m_attributesThis.pointLabels.borderColor);
			// The multi-mask flags make the dimmed colours apply per point instead of using the
			// series values.
			m_attributesThis.multiMask |= MultiFlag.BorderColor | MultiFlag.Color | MultiFlag.PointLabelTextColor |
				MultiFlag.PointLabelBackColor | MultiFlag.PointLabelBorderColor;
		}
	}

	// ------------------------------------ 
	// DimOrHighlight() 
	// ------------------------------------ 
	/// <summary>
	/// Computes the highlight state of a series or point and applies it.
	/// </summary>
	/// <param name="nSeries">The series index.</param>
	/// <param name="nPoint">The point index. Specify -1 for the whole series.</param>
	/// <param name="inBetween">Whether the position lies between points.</param>
	/// <returns>Returns true when the state is not normal.</returns>
	public override bool DimOrHighlight(int nSeries, int nPoint, bool inBetween)
	{
		HighlightState state;
		state = GetHighlightState(nSeries, nPoint, inBetween);
		ApplyHighlight(state);
		return state != HighlightState.Normal;
	}

	/// <summary>
	/// Computes the highlight state of a series or point.
	/// </summary>
	/// <param name="nSeries">The series index.</param>
	/// <param name="nPoint">The point index. Specify -1 for the whole series.</param>
	/// <param name="inBetween">Whether the position lies between points.</param>
	/// <returns>Returns the highlight state reported by the highlight manager.</returns>
	private HighlightState GetHighlightState(int nSeries, int nPoint, bool inBetween)
	{
		HighlightType highlightType;

		// Negative series values are special codes: -3 means always normal, -2 means always
		// highlighted, and -1 means the point across all series.
		switch (nSeries)
        {
			case -3:
				return HighlightState.Normal;
			case -2:
				return HighlightState.Highlighted;
			case -1:
				highlightType = HighlightType.Point;
				m_oInfo.Point = nPoint;
				break;
			default:
				if (nPoint >= 0)
				{
					highlightType = HighlightType.SeriesPoint;
					m_oInfo.Series = nSeries;
					m_oInfo.Point = nPoint;
					m_oInfo.InBetween = inBetween;
					break;
				}
				else
				{
					highlightType = HighlightType.Series;
					m_oInfo.Series = nSeries;
					break;
				}
		}

		return m_highlightManager.GetState(highlightType, m_oInfo);
	}

	/// <summary>
	/// Never and Dimmed states are dimmed only while the dimmed mode is on. Other states return the
	/// colour unchanged.
	/// </summary>
	public Color GetStateColor( Color color, HighlightState state )
	{
		if ( 0 != ( this.m_modeHighlight & HighlightModes.Dimmed ) )
		{
			switch ( state )
			{
				case HighlightState.Never:
				case HighlightState.Dimmed:
					color = this.DimmedColor ( color );
					break;
			}
		}
		return color;
	}

	/// <summary>
	/// Maps a color into a dimmed version of it. When the gallery allows no
	/// transparency, the dimmed color is blended over white.
	/// </summary>
	/// <param name="color">The color to change</param>
	/// <returns>Returns the dimmed color.</returns>	
	public override Color DimmedColor ( Color color )
	{
		if ( color.IsEmpty )
			return color;
		
		GalleryProp gp=m_attributesMarker.typeProp;
		// Single-series galleries dim less strongly, with alpha 96 instead of 32.
		int alpha = ( 0 != ( gp & GalleryProp.OneSeries ) ) ? 96 : 32;
		Color dimmed = ChartUtilities.WithAlpha(alpha, color);
		if ( 0 == ( gp & GalleryProp.NoTransparency ) )
		{
			return dimmed;
		}
		// The one-pixel bitmap and its graphics wrapper are kept and reused between calls, and
		// ReleaseResources frees them.
		if ( null == m_bitmapDetect )
		{
			m_bitmapDetect = new Bitmap(1, 1);
			Graphics gr = Graphics.FromImage(m_bitmapDetect);
			m_gxUtil = new GraphicsEx(gr);
		}
		// The pixel is reset to white before every blend so earlier results do not add up.
		m_bitmapDetect.SetPixel(0, 0, Color.White);
		SolidBrush brush = new SolidBrush(dimmed);
		m_gxUtil.FillRectangle(brush, 0, 0, 4, 4);
		brush.Dispose();
		// The blended opaque colour is read back, so galleries without transparency still look
		// dimmed.
		color = m_bitmapDetect.GetPixel(0, 0);
		return color;
	}
	}
}
