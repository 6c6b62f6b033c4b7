/*
 * Draws each point as a bar and overlays a cumulative line whose height is the running total as a
 * share of the series total, mapped between minYPix and maxYPix. dAcum holds the sum of earlier
 * values and lastX the previous line vertex; both carry across Paint calls and dAcum resets at the
 * first point. The line and its markers come from Line's static helpers.
 */
using ChartFX.WinForms.Internal;
namespace ChartFX.WinForms.Galleries {
	/// 
	/// Pareto Gallery
	/// Draws lines and bars to represent parto values
	/// 
	public sealed class Pareto:	IGalleryType {
		int	lastX;
		double dAcum;
		void IGalleryType.Reset()
		{
		}
		int IGalleryType.GetNumSeries(int nSeries)
		{
			return	1;
		}
		GalleryProp IGalleryType.GetProperties(int nSeries)
		{
			return	GalleryProp.NeedPen|GalleryProp.MustCluster|GalleryProp.Marker|GalleryProp.Axis
				|GalleryProp.No3DView
				|GalleryProp.Percentage
				|GalleryProp.AcumScale|GalleryProp.AcumSeries|GalleryProp.NoCrossTab;
		}
		object IGalleryType.GetAttr(int plotFrom,GalleryAttribute nAttribute,object value,PaintMarkBase paintm)
		{
			return	null;
		}
		void IGalleryType.Paint(int plotFrom,PaintMarkBase paintm,out int yDown,out int gDown)
		{
			int	yPix,yPix2;
			int y=paintm.m_xyValue;
			int x=paintm.m_xyIndex+(paintm.m_xyDist-paintm.m_xyWidth)/2;
			if (paintm.m_currentPoint==paintm.m_firstPoint)	dAcum=0;
			if (paintm.m_bPaint) {
				//draw it
				Bar.DrawBar(paintm,x,y,paintm.m_xyWidth,paintm.m_minYPix,paintm.m_p3DMarker.z,paintm.m_zWidth,Face.All);
				if (!paintm.IsFlag(AttributesFlags.Show3D))
					x+=paintm.m_xyWidth;
				if (!paintm.m_bDetecting && paintm.m_currentPoint!=paintm.m_firstPoint && paintm.m_dTotalSeries>0) {
					// With minYPix 300, maxYPix 100, total 50, dAcum 20 and value 10: yPix =
					// 300-20*200/50 = 220, yPix2 = 300-30*200/50 = 180.
					yPix=paintm.m_minYPix-(int)(dAcum*(paintm.m_minYPix-paintm.m_maxYPix)/paintm.m_dTotalSeries);
					yPix2=paintm.m_minYPix-(int)((dAcum+paintm.m_dMarkerValue)*(paintm.m_minYPix-paintm.m_maxYPix)/paintm.m_dTotalSeries);
					Line.PaintLineSegment(paintm,x,yPix2,lastX,yPix);
					Line.PaintPointMarkers(paintm,lastX,yPix,x,yPix2,!paintm.IsFlag(AttributesFlags.Show3D));
				}
			}
			dAcum+=paintm.m_dMarkerValue;
			lastX=x;
			// Moves m_xyIndex half a slot in the axis direction, then GetPointPos recomputes the
			// point position.
			paintm.m_xyIndex=paintm.m_xyIndex+paintm.m_scaleInfo.m_xSign*paintm.m_xyDist/2;
			paintm.GetPointPos();
			yDown=0;			// fi false for pies and stackbars
			gDown=1;			// for indexing dataplane;
		}
		public override string ToString()
		{
			return	"Pareto";
		}
	}
}
