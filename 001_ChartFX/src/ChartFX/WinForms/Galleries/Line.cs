/*
 * Draws a line or step-line series one point per Paint call, keeping the previous visible point's
 * pixel position between calls so each call joins it to the current point. Paint clears that state
 * at the series' first point, draws the segment through InternalPaint, then passes both points to
 * PaintPointMarkers. That method draws the previous point's marker and label and, at the last
 * point, the current one too. PaintLineSegment draws a pen line in 2D or a filled plane in 3D, and
 * Pareto also calls it.
 */
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
namespace ChartFX.WinForms.Galleries {
	/// <summary>
	///	Line Chart Gallery
	/// </summary>
	public sealed class Line : IGalleryType {
		/// <summary>
		/// Pixel position of the last non-hidden point; hasLastPoint says whether it belongs to the
		/// current series and may be joined.
		/// </summary>
		int lastX,lastY;
		string designString;
		bool hasLastPoint;
		void IGalleryType.Reset()
		{
		}
		int IGalleryType.GetNumSeries(int nSeries)
		{
			return	1;
		}
		GalleryProp IGalleryType.GetProperties(int nSeries)
		{
			if (nSeries==1)	
				return	GalleryProp.NeedPen|GalleryProp.Connected|GalleryProp.Horz|GalleryProp.Marker
					|GalleryProp.XY|GalleryProp.Centered|GalleryProp.Axis;
			// With eight series ClipStraight is added; every other count gets the same flags as
			// one series.
			if (nSeries==8)	
				return	GalleryProp.NeedPen|GalleryProp.Connected|GalleryProp.Horz|GalleryProp.Marker
					|GalleryProp.XY|GalleryProp.Centered|GalleryProp.Axis|GalleryProp.ClipStraight;
			return	GalleryProp.NeedPen|GalleryProp.Connected|GalleryProp.Horz|GalleryProp.Marker
				|GalleryProp.XY|GalleryProp.Centered|GalleryProp.Axis;
		}
		object IGalleryType.GetAttr(int plotFrom,GalleryAttribute nAttribute,object value,PaintMarkBase paintm)
		{
			switch (nAttribute)
			{
				case GalleryAttribute.Highlight:
					return Chart.GetPointAttributes(Gallery.Lines,value);
				case GalleryAttribute.DesignString:
					// The stored value is returned by ToString; a non-string value stores null, so
					// ToString falls back to "Line".
					designString = value as string;
					return null;
				case GalleryAttribute.NumSeriesPaint:
				default:
					return null;
			}
		}

		void IGalleryType.Paint(int plotFrom,PaintMarkBase paintm,out int yDown,out int gDown)
		{
			int xPix=paintm.m_p3DMarker.x;
			int yPix=paintm.m_p3DMarker.y;
			if (paintm.m_currentPoint==paintm.m_firstPoint) hasLastPoint=false;
			
			if (paintm.m_bPaint) {
				// A clipped point skips its segment only for plain lines; other galleries such as
				// Step check clipping per segment in InternalPaint.
				if ((int)paintm.m_clippedFlags==0 || paintm.m_attributesThis.gallery!=Gallery.Lines)
					InternalPaint(paintm,xPix,yPix,lastX,lastY);
			}
			PaintPointMarkers(paintm,lastX,lastY,xPix,yPix,!paintm.IsFlag(AttributesFlags.Show3D));
			// Hidden points leave lastX/lastY unchanged, so the next visible point connects back
			// across the gap.
			if (!paintm.m_hidden) {
				this.lastX=xPix;
				this.lastY=yPix;
				hasLastPoint=true;
			}
			yDown=0;			// fi false for pies and stackbars
			gDown=1;			// for indexing dataplane;
		}
		void InternalPaint(PaintMarkBase paintm,int x,int y,int prevX,int prevY)
		{
			if (!hasLastPoint) return;
			//do normal line
			if (paintm.m_attributesThis.gallery!=Gallery.Step) {
				Line.PaintLineSegment(paintm,x,y,prevX,prevY);
				return;
			}
			//step lines are drawn as a vertical and a horizontal segment
			if (x<prevX) {
				// When x runs backwards, the vertical part is drawn first at prevX and then the
				// horizontal part at y; each part is skipped if its clip flags show the end
				// outside.
				if (prevY!=y && (paintm.m_clippedFlagsLast&Outside.Right)==0)
					Line.PaintLineSegment(paintm,prevX,y,prevX,prevY);
				if (prevX!=x && (paintm.m_clippedFlags&Outside.Vertical)==0)
					Line.PaintLineSegment(paintm,x,y,prevX,y);
			}
			else {
				// Horizontal first, then vertical: prev (10,50) to current (30,20) draws 10→30 at
				// y 50, then x 30 from 50 to 20.
				if (prevX!=x && (paintm.m_clippedFlagsLast&Outside.Vertical)==0)
					Line.PaintLineSegment(paintm,x,prevY,prevX,prevY);
				if (prevY!=y && (paintm.m_clippedFlags&Outside.Right)==0)
					Line.PaintLineSegment(paintm,x,y,x,prevY);
			}
		}
		internal static void PaintLineSegment(PaintMarkBase paintm,int x1,int y1,int x2,int y2)
		{
			if (!paintm.IsFlag(AttributesFlags.Show3D)) {
				//don't do useless effort on empty lines
				if ((x2==x1) && (y2==y1)) return;
				paintm.m_gx.DrawLine(paintm.m_penBorder,x2,y2,x1,y1);
				return;
			}
			// After the swap x1 is the larger x; corners 0,1 sit at x2 and 2,3 at x1, at depth z
			// (0,3) and z+zWidth (1,2).
			if (x2>x1) { ChartUtilities.Swap(ref x2,ref x1); ChartUtilities.Swap(ref y2,ref y1); }
			Point3D[] pts3D=new Point3D[4];
			pts3D[0].z=pts3D[3].z=paintm.m_p3DMarker.z;
			pts3D[1].z=pts3D[2].z=paintm.m_p3DMarker.z+paintm.m_zWidth;
			pts3D[2].x=pts3D[3].x=x1;
			pts3D[2].y=pts3D[3].y=y1;
			pts3D[0].x=pts3D[1].x=x2;
			pts3D[0].y=pts3D[1].y=y2;
			Pen penr=null;
			// The plane gets an outline only when borders are on; a null pen leaves it unoutlined.
			if (paintm.m_bBorders)	penr=paintm.m_penMarker;
			paintm.m_engine3D.Plane(paintm.m_gx,pts3D,4,paintm.m_brushFill,penr);
		}
		internal static void PaintPointMarkers(PaintMarkBase paintm,int x1,int y1,int x2,int y2,bool drawMarkers)
		{
			// No markers or labels during hit detection.
			if (paintm.m_bDetecting) return;
			Point pt;
			//paint the previous point
			if (paintm.m_currentPoint!=paintm.m_firstPoint) {
				// The previous point's marker is drawn one call late, so its attributes are
				// selected and GDI objects rebuilt first.
				if ((paintm.m_flags&(PaintMarkFlags.HighlightPoint|PaintMarkFlags.HighlightMarker))!=0
					&& paintm.SelectPoint(paintm.m_currentSeries,paintm.m_previousPoint,false))
					paintm.CreateGDIObjects(false);
				if (!paintm.m_hiddenLast && (int)paintm.m_clippedFlagsLast==0) {
					if (drawMarkers && (int)paintm.m_nOriginalMarkerShape!=0)
						paintm.DrawMarker(x1,y1,paintm.m_p3DMarker.z);
					Point3D pt3=new Point3D();
					pt3.x=x1;
					pt3.y=y1;
					pt3.z=paintm.m_p3DMarker.z;
					pt=paintm.m_engine3D.Project(ref pt3);
					paintm.PaintCurrentPointLabel(pt,true);
				}
			}
			//paint the last point
			if (paintm.m_currentPoint!=paintm.m_lastPoint) return;
			// The marker shape is restored before selecting the last point, so its marker uses the
			// original shape.
			paintm.m_attributesThis.markerShape=paintm.m_nOriginalMarkerShape;
			if (paintm.SelectPoint(paintm.m_currentSeries,paintm.m_currentPoint,false))
				paintm.CreateGDIObjects(true);
			if (paintm.m_hidden) return;
			if ((int)paintm.m_clippedFlags!=0) return;
			if (drawMarkers && (int)paintm.m_attributesThis.markerShape!=0)
				paintm.DrawMarker(x2,y2,paintm.m_p3DMarker.z);
			pt=paintm.m_engine3D.Project(ref paintm.m_p3DMarker);
			paintm.PaintCurrentPointLabel(pt,false);
		}
		public override string ToString()
		{
			if (designString!=null)	return designString;
			return	"Line";
		}
	}
}
