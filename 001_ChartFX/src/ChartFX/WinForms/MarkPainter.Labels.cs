/*
 * Paints point labels for chart markers, locates markers on the X axis and clips line segments
 * against a rectangle. PaintCurrentPointLabel reads the current Y value and picks a cached
 * DrawText, a mirrored one for values below m_iniValue. It then moves the anchor clear of the
 * marker, formats the text and sends it through GetPointLabelFromEvent to PaintPointLabel.
 * PaintPointLabel either queues the label with LabelOrganizer or draws its background, border and
 * text itself. ClipSegmentToRect mirrors coordinates by sign so one set of edge tests covers every
 * direction, and collects crossings through the two edge-point helpers.
 */
using System;
namespace ChartFX.WinForms {
	sealed partial class MarkPainter:  ChartFX.WinForms.Internal.PaintMarkBase  
	{
		public override void PaintCurrentPointLabel( System.Drawing.Point point, bool previous){
			int savedPoint;System.Drawing.Point offset;System.Drawing.StringAlignment alignment,lineAlignment;System.Drawing.Point projected;
			double  value;ChartFX.WinForms.Internal.DrawText drawText;int angle;ChartFX.WinForms.Internal.DrawTextStyles styles;int dx,dy;string text;ChartFX.WinForms.Internal.Point3D position;double  radians;
			if(!m_attributesThis.pointLabels.visible)return;
			// A label is skipped when its point was clipped: m_clippedFlagsLast is checked for the
			// previous point, m_clippedFlags for the current one.
			if(previous)
			{
				if(m_clippedFlagsLast!=0)return;
			}
			else if(m_clippedFlags!=0)return;
			// During detection nothing is painted, and m_currentPoint has not been moved yet, so
			// no restore is needed.
			if(m_bDetecting)return;
			savedPoint =m_currentPoint;
			// When painting the previous point's label, steps m_currentPoint back one step in the
			// drawing direction; it is restored at the end and before the hidden-value return
			// below.
			if(previous)m_currentPoint-=m_pointSign;
			value=m_scaleInfo.m_data.Y[m_currentSeries, m_currentPoint];
			if(DataValues.IsHiddenValue(value)){m_currentPoint=savedPoint;return;}
			offset=m_labelOffset;
			// The angle is passed to DrawText at ten times its value and divided by 10.0 again
			// before conversion to radians, e.g. 45 becomes 450 and then 45.0 degrees.
			angle=m_attributesThis.pointLabels.angle*10;
			styles=ChartFX.WinForms.Internal.DrawTextStyles.NoClipping;
			if(m_attributesThis.pointLabels.richText)styles|=ChartFX.WinForms.Internal.DrawTextStyles.RichText;
			// Below the origin value a second DrawText is built once and reused. Its line
			// alignment is flipped when orientation and rotation disagree (a vertical chart with
			// unrotated text, or a horizontal chart with rotated text), otherwise its horizontal
			// alignment; the X offset is also mirrored.
			if(m_dValue<m_iniValue)
			{
				if(m_udtLabelsInvert==null)
				{
					alignment=m_labelsAlignment;
					lineAlignment=m_labelsLineAlignment;
					if(m_scaleInfo.m_bHorizontal!=(angle==0))lineAlignment=FlipAlignment(lineAlignment);
					else alignment=FlipAlignment(alignment);
					m_udtLabelsInvert=new ChartFX.WinForms.Internal.DrawText(m_attributesThis.pointLabels.textColor,alignment,lineAlignment,styles,angle);
				}
				drawText=m_udtLabelsInvert;
				offset.X=-offset.X;
			}
			else
			{
				if(m_udtLabels==null)m_udtLabels=new ChartFX.WinForms.Internal.DrawText(m_attributesThis.pointLabels.textColor,m_labelsAlignment,
					m_labelsLineAlignment,styles,angle);
				drawText=m_udtLabels;
			}
			// Moves the label by markerSize+1 along the text's rotated up direction. Example:
			// angle 0 and markerSize 4 give dy=-5, so Near adds 5 to offset.Y and Far subtracts 5.
			// At 90 degrees dx=-5 and dy truncates to 0; Center alignment leaves the offset alone.
			if(LabelOrganizer==null && (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Marker)!=0 && m_attributesThis.markerShape!=MarkerShape.None)
			{
				if(angle==0)
				{
					dx=0;
					dy=-(m_attributesThis.markerSize+1);
				}
				else
				{
					radians = AngleMath.ToRad(angle/10.0);
					dy=(int)(-System.Math.Cos(radians)*(m_attributesThis.markerSize+1));
					dx=(int)(-System.Math.Sin(radians)*(m_attributesThis.markerSize+1));
				}
				if(m_labelsLineAlignment==System.Drawing.StringAlignment.Near)
				{
					offset.Y-=dy;
					offset.X-=dx;
				}
				else if(m_labelsLineAlignment==System.Drawing.StringAlignment.Far)
				{
					offset.Y+=dy;
					offset.X+=dx;
				}
			}
			// With a format string the text comes from GetInfoString. Otherwise the value is
			// divided by the Y axis ScaleUnit and formatted with the axis's active format.
			text= m_attributesThis.pointLabels.format!=null?ud.GetInfoString(m_attributesThis.pointLabels.format,HitType.PointLabels,
				m_currentSeries,m_currentPoint,ChartFX.WinForms.Internal.GetInfoStringFlag.None):m_axisY.GetActiveFormat().FormatNumber(value/m_axisY.ScaleUnit);
			// A null result means an event handler took over, so the null check below paints
			// nothing.
			text=GetPointLabelFromEvent(m_axisY,text,m_currentSeries,m_currentPoint);
			offset.Offset(m_labelOffsetUser.X,m_labelOffsetUser.Y);
			// For unconnected galleries drawn from origin values with fully centered labels, the
			// anchor moves to the midpoint between the marker and the zero line along the value
			// axis. The other coordinate comes from projecting the zero-line point.
			if(!m_bConnected && (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.UseIniValues)!=0 &&
				m_attributesThis.pointLabels.alignment==System.Drawing.StringAlignment.Center &&
				m_attributesThis.pointLabels.lineAlignment==System.Drawing.StringAlignment.Center)
			{
				position=default(ChartFX.WinForms.Internal.Point3D);
				position.z=m_p3DMarker.z;
				if(m_scaleInfo.m_bHorizontal)
				{
					position.y=m_p3DMarker.y;
					position.x=m_xyZero;
					projected=m_engine3D.Project(ref  position);
					projected.X=(point.X+projected.X)/2;
				}
				else
				{
					position.x=m_p3DMarker.x;
					position.y=m_xyZero;
					projected=m_engine3D.Project(ref  position);
					projected.Y=(point.Y+projected.Y)/2;
				}
				point.X=projected.X;
				point.Y=projected.Y;
			}
			point.Y+= offset.Y;
			point.X+= offset.X;
			if(text!=null)PaintPointLabel(drawText,text,point);
			// Restores the point index stepped back for a previous-point label.
			m_currentPoint=savedPoint;
		}
		public override void PaintPointLabel( ChartFX.WinForms.Internal.DrawText drawText, string text, System.Drawing.Point point){
			object currentObject;
			System.Drawing.Point[] polygon;
			System.Drawing.Rectangle bounds;
			int margin;
			// With an organizer the label is only queued; the margin tells it how far the marker
			// extends (markerSize+1) or 0 when no marker is drawn.
			if(LabelOrganizer!=null)
			{
				if((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Marker)!=0 && m_attributesThis.markerShape!=MarkerShape.None)margin=m_attributesThis.markerSize+1;
				else margin=0;
				LabelOrganizer.AddLabel(drawText, text, point, margin, m_labelFont, LabelBackBrush, LabelBorderPen);
				return;
			}
			currentObject=m_gx.CurrentObject;
			m_gx.CurrentObject=null;
			if(LabelBackBrush!=null||LabelBorderPen!=null)
			{
				// If GetTextBounds yields no polygon, the rectangle it returns through bounds is
				// filled and outlined instead.
				polygon=drawText.GetTextBounds(m_gx,m_labelFont,text,point, out bounds);
				if(polygon!=null)
				{
					if(LabelBackBrush!=null)m_gx.FillPolygon(LabelBackBrush,polygon);
					if(LabelBorderPen!=null)m_gx.DrawPolygon(LabelBorderPen,polygon);
				}
				else
				{
					if(LabelBackBrush!=null)m_gx.FillRectangle(LabelBackBrush,bounds);
					if(LabelBorderPen!=null)m_gx.DrawRectangle(LabelBorderPen,bounds);
				}
			}
			drawText.DrawString(m_gx,m_labelFont,text,point);
			m_gx.CurrentObject=currentObject;
		}
		public override string GetPointLabelFromEvent( Axis axis, string text, int series, int point){
			// Only axes with the Notify style raise the event. A handler may replace the text;
			// setting Handled makes this return null so the caller paints no label.
			if((axis.Style & AxisStyles.Notify) != 0)
			{
				var args = new PointLabelEventArgs(text, series, point, axis);
				ud.OnGetPointLabel(args);
				if(args.TextChanged)text=args.Text;
				if(args.Handled)return null;
			}
			return text;
		}
		public override string GetAxisLabelFromEvent( Axis axis, string text){
			// Unlike point labels, axis labels cannot be suppressed here, only replaced.
			if((axis.Style & AxisStyles.Notify) != 0)
			{
				var args = new AxisLabelEventArgs(axis, text);
				ud.OnGetAxisLabel(args);
				if(args.TextChanged) return args.Text;
			}
			return text;
		}
		/// <summary>
		/// With X data the point's own X value is used. Otherwise the index is offset from the axis
		/// minimum (point 2 with ValidatedMin 0 gives 2, or 2.5 for centered galleries). Inverted
		/// axes are counted from ValidatedMax+1 and subtract the half step.
		/// </summary>
		public override int GetMarkerPos( int series, int point, out double value){
			Axis axis=m_axisX;
			if((m_flags & ChartFX.WinForms.Internal.PaintMarkFlags.UseXData)!=0)
			{
				value=m_scaleInfo.m_data.X[series,point];
			}
			else if((axis.Style & AxisStyles.Inverted)!=0)
			{
				value=axis.ValidatedMax+point+1;
				if((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Centered)!=0)value=value-0.5;
			}
			else
			{
				value=point+axis.ValidatedMin;
				if((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Centered)!=0)value=value+0.5;
			}
			return axis.ValueToPixel(value);
		}
		/// <summary>
		/// Interpolates the segment's y at column x; segment (0,0)-(10,20) at x=5 gives y=10. It
		/// adds nothing once two points exist, for a vertical segment (zero divisor), or when y
		/// falls outside visible.
		/// </summary>
		private static void AddVerticalEdgePoints(ref ChartFX.WinForms.Internal.RECT segment, ref ChartFX.WinForms.Internal.RECT visible, ref System.Drawing.Point[] points, ref int count, int x){
			int y; 
			if(count>=2)return;
			else if(segment.right==segment.left)return;
			y=segment.top+ChartUtilities.MulDiv(x-segment.left,segment.bottom-segment.top,segment.right-segment.left);
			if(y<visible.top||y>visible.bottom)return;
			points[count++]=new System.Drawing.Point(x,y);
		}
		/// <summary>
		/// Mirror of the vertical case: interpolates x at row y and adds nothing for a horizontal
		/// segment or once two points exist.
		/// </summary>
		private static void AddHorizontalEdgePoints(ref ChartFX.WinForms.Internal.RECT segment, ref ChartFX.WinForms.Internal.RECT visible, ref System.Drawing.Point[] points, ref int count, int y){
			int x; 
			if(count>=2)return;
			else if(segment.top==segment.bottom)return;
			x=segment.left+ChartUtilities.MulDiv(y-segment.top,segment.right-segment.left,segment.bottom-segment.top);
			if(x<visible.left||x>visible.right)return;
			points[count++]=new System.Drawing.Point(x,y);
		}
		/// <summary>
		/// clip and segment are passed by ref, so the caller keeps the sign-multiplied values after
		/// return. points must have room for two crossings plus the end point.
		/// </summary>
		private static void ClipSegmentToRect(ref ChartFX.WinForms.Internal.RECT clip, ref ChartFX.WinForms.Internal.RECT segment, int signX, int signY, bool clipSegment, bool includeSides, ChartFX.WinForms.Internal.Outside outsideStart, ChartFX.WinForms.Internal.Outside outsideEnd, ref System.Drawing.Point[] points, ref int count){
			int i,low,high;ChartFX.WinForms.Internal.RECT visible=default(ChartFX.WinForms.Internal.RECT);ChartFX.WinForms.Internal.Outside flags;
			clip.left *=signX;
			clip.top *=signY;	
			clip.right *=signX;
			clip.bottom *=signY;
			segment.left *=signX;
			segment.top *=signY;
			segment.right *=signX;
			segment.bottom *=signY;
			if(clipSegment)
			{
				flags = outsideStart | outsideEnd;
				// Returns early, leaving points and count unchanged, when both ends lie outside on
				// the same horizontal side, or when both ends share identical flags with no
				// vertical bit.
				if((flags & ChartFX.WinForms.Internal.Outside.Horizontal)!=0 &&
					(outsideStart & ChartFX.WinForms.Internal.Outside.Horizontal)==(outsideEnd & ChartFX.WinForms.Internal.Outside.Horizontal))return;
				if(outsideStart==outsideEnd && (flags & ChartFX.WinForms.Internal.Outside.Vertical)==0)return;
				low=System.Math.Min(segment.top,segment.bottom);
				high=System.Math.Max(segment.top,segment.bottom);
				// visible is the overlap of clip and the segment's bounding box, with right and
				// bottom widened by 1 so the box is inclusive.
				visible.left = System.Math.Max(clip.left, System.Math.Min(segment.left, segment.right));
				visible.top = System.Math.Max(clip.top, low);
				visible.right=System.Math.Min(clip.right,System.Math.Max(segment.left,segment.right))+1;
				visible.bottom=System.Math.Min(clip.bottom,high)+1;
				if(!visible.IsEmpty())
				{
					if((flags & ChartFX.WinForms.Internal.Outside.Up)!=0)AddHorizontalEdgePoints(ref segment, ref visible, ref points, ref count, clip.top);
					if((flags & ChartFX.WinForms.Internal.Outside.Down)!=0)AddHorizontalEdgePoints(ref segment, ref visible, ref points, ref count, clip.bottom);
				}
				if(includeSides)
				{
					// For side crossings the vertical limit is widened back to the segment's full
					// y-range, because the side point may lie outside the clip rows and is clamped
					// later.
					if((flags & ChartFX.WinForms.Internal.Outside.Vertical)!=0)
					{
						visible.top=low;
						visible.bottom=high+1;
					}
					if((flags & ChartFX.WinForms.Internal.Outside.Left)!=0)AddVerticalEdgePoints(ref segment, ref visible, ref points, ref count, clip.left);
					if((flags & ChartFX.WinForms.Internal.Outside.Right)!=0)AddVerticalEdgePoints(ref segment, ref visible, ref points, ref count, clip.right);
				}
			}
			// Orders two crossings so the one nearer the segment's start comes first.
			if(count==2 && System.Math.Abs(points[0].X-segment.left)>System.Math.Abs(points[1].X-segment.left))ChartUtilities.Swap(ref points[0], ref points[1]);
			points[count].X=segment.right;
			points[count].Y=segment.bottom;
			count=count+1;
			// Each point is clamped into clip and then multiplied by the signs again to undo the
			// mirroring.
			for(i=0;i<count;i++)
			{
				if(points[i].X<clip.left)points[i].X=clip.left;
				else if(points[i].X>clip.right)points[i].X=clip.right;
				if(points[i].Y<clip.top)points[i].Y=clip.top;
				else if(points[i].Y>clip.bottom)points[i].Y=clip.bottom;
				points[i].X *=signX;
				points[i].Y*=signY;
			}
		}
		public override void GetPointPos(){
			// Horizontal charts put the value on x and the index on y; vertical charts do the
			// reverse.
			if(m_scaleInfo.m_bHorizontal)
			{
				m_p3DMarker.x=m_xyValue;
				m_p3DMarker.y=m_xyIndex;
			}else
			{
				m_p3DMarker.x=m_xyIndex;
				m_p3DMarker.y=m_xyValue;
			}
		}
	}
}
