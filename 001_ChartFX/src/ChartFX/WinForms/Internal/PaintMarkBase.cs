/*
 * Keeps one paint pass's state as internal fields that a derived painter stores and galleries read
 * directly, with no copying in between, and declares as abstract the operations that painter must
 * supply. The three bit tests read those fields as they stand at call time: IsFlag reads the flags
 * of m_attributesThis, IsMulti reads m_dwMultiMask and IsStyle reads m_dwTypeExVal, and each is
 * true when any bit of its argument is set. So a field must be stored before a test or a gallery
 * reads it, and a test made after the painter moves on sees the new point's values.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// The state of one paint pass over the chart's series and points, shared by the painter and
	/// the galleries it calls: the graphics, the scale, the current series and point with their
	/// attributes and pixel positions, and the pens and brushes made for them. The painter
	/// (MarkPainter) fills it in and supplies the operations below.
	/// </summary>
	public abstract class PaintMarkBase
	{
		// Graphics and scale.
		internal IGraphicsEx m_gx;
		internal IGraphicsEx m_gxUtil;
		internal ScaleInfoBase m_scaleInfo;
		internal Engine3D m_engine3D;
		internal Engine3D m_savedEngine3D;
		internal Axis m_axisX;
		internal Axis m_axisY;
		internal AxesStyle m_axesStyle;
		internal CultureInfo m_culture;
		internal Chart m_chart;
		internal Chart m_seriesData;
		internal PointLabelOrganizer m_pointLabelOrganizer;
		internal IHighlightManager m_highlightManager;
		internal HighlightModes m_modeHighlight;
		internal HighlightState m_highlightState;
		internal SeriesPointInfo m_highlight;
		internal SeriesPointInfo m_oInfo;
		internal int m_highlightedSeries;
		internal object m_seriesFilter;
		internal object m_sharedLabelObjects;

		// Attributes of what is being painted.
		internal AttributesBase m_attributesThis;
		internal AttributesBase m_attributesMain;
		internal AttributesBase m_attributesSeries;
		internal AttributesBase m_attributesAll;
		internal AttributesBase m_attributesClone;
		internal AttributesBase m_attributesMarker;
		internal AttributesBase m_seriesAttributes;
		internal AttributesBase m_defaultAttributes;
		internal int m_currentSeriesAttributes;
		internal GalleryProp m_dwTypeProp;
		internal ChartStyles m_dwTypeExVal;
		/// <summary>
		/// The one mask IsMulti reads; m_multiMask, m_multiMaskAll, m_combinedMultiMask and
		/// m_pointMultiMask change IsMulti only through what is stored here. MultiFlag is long, so
		/// Tag (0x80000000) and Text (0x100000000) fit.
		/// </summary>
		internal MultiFlag m_dwMultiMask;
		internal MultiFlag m_multiMask;
		internal MultiFlag m_multiMaskAll;
		internal MultiFlag m_combinedMultiMask;
		internal MultiFlag m_pointMultiMask;
		/// <summary>
		/// One PaintMarkFlags value for the point at hand; its bits are independent, so
		/// HighlightSeries and HighlightPoint can be set together.
		/// </summary>
		internal PaintMarkFlags m_flags;
		internal PaintBar m_wPaintBar;
		/// <summary>
		/// ACCUMFLAG bits join: Accumulate | PerSeries is 0x5.
		/// </summary>
		internal ACCUMFLAG m_nAccumulate;
		internal MarkerShape m_nOriginalMarkerShape;

		// Position in the loop over series and points.
		internal int m_currentSeries;
		internal int m_currentPoint;
		internal int m_previousSeries;
		internal int m_previousPoint;
		internal int m_firstSeries;
		internal int m_lastSeries;
		internal int m_firstPoint;
		internal int m_lastPoint;
		internal int m_seriesSign;
		internal int m_pointSign;
		internal int m_nValues;
		internal int m_nValidated;
		internal int m_hiddenCount;
		internal bool m_hidden;
		internal bool m_hiddenLast;
		internal bool m_bFirst;
		internal bool m_bPaint;
		internal bool m_fullPaint;
		internal bool m_bAxis;
		internal bool m_bAxisSectionAttr;
		internal bool m_bAxisSections;
		internal bool m_bBorders;
		internal bool m_bConnected;
		internal bool m_bConnectedMarkers;
		internal bool m_bDistributeRemainder;
		internal bool m_rotatedView;

		// Values of the current point.
		internal double m_dValue;
		internal double m_dXValue;
		internal double m_dMarkerValue;
		internal double m_dAcumMin;
		internal double m_dAcumMax;
		internal double m_dTotalValue;
		internal double m_dTotalValueP;
		internal double m_dTotalValueN;
		internal double m_dTotalSeries;
		internal double m_dTotalSeriesP;
		internal double m_dTotalSeriesN;
		internal double m_iniValue;
		internal double m_fZero;
		internal double m_minX;
		internal double m_maxX;
		internal double m_minY;
		internal double m_maxY;

		// Pixel layout.
		internal Rectangle m_rcChart;
		internal Rectangle m_rcThisPane;
		internal int m_minXPix;
		internal int m_maxXPix;
		internal int m_minYPix;
		internal int m_maxYPix;
		internal int m_xyIndex;
		internal int m_xyValue;
		internal int m_xyLastIndex;
		internal int m_xyLastValue;
		internal int m_xyZero;
		internal int m_xyDist;
		internal int m_xyWidth;
		internal int m_zDist;
		internal int m_zWidth;
		internal int m_nDepth;
		internal int m_nDepthVal;
		internal int m_nCluster;
		internal int m_nThisCluster;
		internal int m_nSide;
		internal int m_nSideBySide;
		internal int m_cyLabel;
		internal Point3D m_p3DMarker;
		internal PaneLayout[] m_paneLayouts;
		internal PaneOffset[] m_paneOffsets;
		internal PanelData[] m_panelData;
		/// <summary>
		/// Of type Outside, whose Horizontal and Vertical masks test both sides of an axis in one
		/// step.
		/// </summary>
		internal Outside m_clippedFlags;
		internal Outside m_clippedFlagsLast;
		/// <summary>
		/// Region, and the Bitmap, pens, brushes and fonts below, hold GDI+ handles; replacing one
		/// without calling Dispose keeps the old handle alive until its finalizer runs.
		/// </summary>
		internal Region m_regionClip;
		internal Region m_regionFull;

		// Hit testing.
		internal bool m_bDetecting;
		internal bool m_bHitMarker;
		internal int m_xDetect;
		internal int m_yDetect;
		internal Bitmap m_bitmapDetect;

		// Pens, brushes and fonts made for the current attributes.
		internal Pen m_penBorder;
		internal Pen m_penMarker;
		internal Pen m_penMarkerLeft;
		internal Pen m_penConn;
		internal Pen m_penShadow;
		internal Brush m_brushFill;
		internal Brush m_brushClipped;
		internal Color m_colorConn;
		internal Color m_colorShadow;
		internal HatchStyle m_hatchStyleLineConn;
		internal LineInfo m_udtLineConn;
		internal LineInfo m_lastBorderLine;
		internal FillMode m_lastFillMode;
		internal Color m_lastFillColor;
		internal Color m_lastAlternateColor;
		internal HatchStyle m_lastPattern;
		internal Font m_markerFont;
		internal Font m_labelFont;
		internal Pen m_labelBorderPen;
		internal Brush m_labelBackBrush;
		internal DrawText m_udtLabels;
		internal DrawText m_udtLabelsInvert;
		internal Point m_labelOffset;
		internal Point m_labelOffsetUser;
		internal StringAlignment m_labelsAlignment;
		internal StringAlignment m_labelsLineAlignment;

		// Set up by the painter from the chart it paints.
		internal Chart uc;
		internal Chart ud;
		internal PaneCollection m_panes;
		internal PaneLayout[] m_paneLayoutSlots;
		internal MultiFlag m_globalMultiMask;
		internal AttributesBase m_attributesGlobal;
		internal AttributesBase m_attributesDetect;
		internal SeriesPointInfo m_highlightProbe;
		internal bool m_contourView;
		internal bool m_linearAxisX;
		internal bool m_pointAttrAxisX;
		internal bool m_ignoreSeriesHit;
		internal bool m_stackedHit;
		// The watermark image, loaded once for every chart (MarkPainter.DrawVersionInfo).
		internal static Image uz;

		/// <summary>The chart's global attributes as this pass uses them.</summary>
		internal AttributesBase AttributesGlobal
		{
			// Read-only here, but m_attributesGlobal is internal, so code in the assembly can
			// still assign it directly.
			get { return m_attributesGlobal; }
		}

		internal bool IsFlag(AttributesFlags flag)
		{
			// True when any bit of flag is set in the current attributes:
			// IsFlag(AttributesFlags.Cluster | AttributesFlags.EachBar) holds with either 0x20000
			// or 0x10000 set. It reads m_attributesThis at call time, so that field must be set
			// first.
			return (m_attributesThis.flags & flag) != 0;
		}

		/// <summary>True when the attribute varies from series to series (or point to point) in this pass.</summary>
		internal bool IsMulti(MultiFlag flag)
		{
			// Any bit counts: IsMulti(MultiFlag.Color | MultiFlag.Pattern) is true when the mask
			// has 0x10 or 0x80000. The test is done on long, so bits past 31, such as Visible
			// (0x200000000), are kept.
			return (m_dwMultiMask & flag) != 0;
		}

		internal bool IsStyle(ChartStyles style)
		{
			// The same any-bit test, on the ChartStyles value in m_dwTypeExVal.
			return (m_dwTypeExVal & style) != 0;
		}

		public abstract AttributesBase CurrentAttributes { get; }
		public abstract Color FrameColor { get; }
		public abstract Color GridColor { get; }
		public abstract Color InsideColor { get; }
		public abstract Color DimmedColor(Color color);
		public abstract Pen CreateBorderPen(Color color, BorderEffect effect, out bool visible);
		public abstract Pen CreatePen(Line line, ElementColor elementColor);
		public abstract Pen CreatePenWithDimming(Line line, HighlightState state);
		public abstract void CreateGDIObjects(bool incremental);
		public abstract void ApplyHighlight(HighlightState state);
		public abstract bool DimOrHighlight(int nSeries, int nPoint, bool inBetween);
		public abstract bool DetectCheck();
		public abstract void ResetDetect();
		public abstract void BeginLoop();
		public abstract void EndLoop(int seriesStep, int pointStep);
		public abstract void GetPointPos();
		public abstract int GetMarkerPos(int series, int point, out double value);
		public abstract int GetReqSeries(int series);
		public abstract void DrawMarker(int x, int y, int z);
		public abstract void DrawMarker(int x, int y, int z, int size);
		public abstract int SelectSeries(int nSerie);
		public abstract bool SelectPoint(int nSerie, int nPoint, bool fSelect);
		public abstract void SelectSeriesUIObject(int series);
		public abstract void SelectPointUIObject(int point);
		public abstract void SelectSeriesPointUIObject(int series, int point);
		public abstract void SelectSeriesPointUIObject(int series, int point, bool inBetween);
		public abstract string GetAxisLabelFromEvent(Axis axis, string text);
		public abstract string GetPointLabelFromEvent(Axis axis, string text, int series, int point);
		/// <summary>
		/// InitPercentageLabel fills a PercLabelInfo that GetPercentageLabel then takes for each
		/// value. The struct is copied into each call, yet its StringBuilder field still refers to
		/// one builder, so changes to that builder carry from call to call, while changes to the
		/// struct's other fields never reach the caller.
		/// </summary>
		public abstract void InitPercentageLabel(out PercLabelInfo info);
		public abstract string GetPercentageLabel(PercLabelInfo info, double value);
		public abstract void PaintPointLabel(DrawText drawText, string text, Point point);
		public abstract void PaintCurrentPointLabel(Point point, bool previous);
	}
}
