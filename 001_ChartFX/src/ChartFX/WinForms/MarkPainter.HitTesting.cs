/*
 * Finds which chart element lies under a pixel coordinate. HitTestSeriesPoint first checks axes
 * and panes, then lets a gallery that implements IGalleryTypeHitTest answer. Failing that, it runs
 * the point loop and compares each projected marker with the coordinate, falling back to axes,
 * panes and titles. FindGalleryHitObject maps the coordinate to a cell of a grid of per-series
 * charts, picks that cell's series, and lets the gallery hit test or paint to decide. Both methods
 * set the painter's current, first and last series and point fields, which they then read back.
 */
using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter:ChartFX.WinForms.Internal.PaintMarkBase
	{
		private ChartFX.WinForms.Internal.IUIObject FindGalleryHitObject(bool detectSeries,int x,int y)
		{
			// With detectAxes false only the titles branch can match, and it runs only when
			// detectSeries is false.
			IUIObject la=this.FindAxisOrPaneObject(detectSeries,x,y,false);
			if(la!=null) return la;

			if(!detectSeries) return null;

			int seriesCount=m_scaleInfo.m_seriesCount;

			// A grid of separate charts is used only when more than one series is visible and the
			// gallery is one-series or multi-gallery.
			if(m_scaleInfo.m_visibleSeriesCount>1
				&& (0!=(m_scaleInfo.m_dwTypeProp&ChartFX.WinForms.Internal.GalleryProp.OneSeries)
					|| IsMulti(MultiFlag.Gallery)))
			{
				// Example: 5 visible series, depth 1, 3 columns gives N=5, (5+2)/3=2 rows, and
				// each cell is a third of the chart width and half its height.
				int N=m_scaleInfo.m_visibleSeriesCount-m_scaleInfo.m_nDepth+1;
				int _2DCount=this.ComputeGridColumns();
				int _3DCount=(N+_2DCount-1)/_2DCount;
				int _uSize=(m_scaleInfo.m_rcChart.right-m_scaleInfo.m_rcChart.left)/_2DCount;
				int _vSize=(m_scaleInfo.m_rcChart.bottom-m_scaleInfo.m_rcChart.top)/_3DCount;

				int _uIndex=(x-m_scaleInfo.m_rcChart.left)/_uSize;
				int _vIndex=(y-m_scaleInfo.m_rcChart.top)/_vSize;
				// Cell index is row-major: column 1, row 1 in a 3-column grid gives 1*3+1=4.
				int _volume=_vIndex*_2DCount+_uIndex;

				if(!IsMulti(MultiFlag.Gallery) && m_scaleInfo.m_visibleSeriesCount==seriesCount)
				{
					// When every series is visible and the gallery is not multi, each cell covers
					// GetReqSeries series, so the first series is the cell index times that count.
					m_currentSeries=_volume*m_attributesDetect.GetReqSeries();
				}
				else
				{
					// Walks the series in RequiredSeries steps, counting only visible ones, until
					// the visible ordinal reaches the cell index. If no series matches, n ends at
					// or past seriesCount and the check below returns null.
					int n=0,visibleIndex=0;
					while(n<seriesCount)
					{
						SeriesAttributes sa=ud.GetSeriesAttributes(n);

						if(sa.Visible)
						{
							if(visibleIndex>=_volume) break;
							visibleIndex++;
						}

						n+=sa.RequiredSeries;
					}
					m_currentSeries=n;
				}

				m_lastSeries=m_firstSeries=m_currentSeries;

				if(m_currentSeries>=seriesCount)
					return null;

				this.LayoutClusterRect(_2DCount,_volume,(int)m_attributesDetect.volume);
			}
			else
			{
				// Without a grid, the whole chart is one cell spanning the scale's full series
				// range.
				m_firstSeries=m_currentSeries=m_scaleInfo.m_firstSeries;
				m_lastSeries=m_scaleInfo.m_lastSeries;
				this.LayoutClusterRect(1,-1,100);
			}

			this.LoadSeriesAttributes(m_currentSeries);
			this.SetupPointLabels(true);
			
			int h_galleryIndex=m_attributesDetect.galleryIndex;
			IGalleryType h_gallery=m_attributesDetect.galleryType;
			bool h_isGallery=false;
			IGalleryTypeHitTest h_hitTestGallery
				=h_gallery as IGalleryTypeHitTest;
			IUIObject h_hitObject=null;

			if(null!=h_hitTestGallery)
			{
				// A gallery with its own hit test decides directly and may supply the hit object
				// itself.
				if(h_hitTestGallery.HitTest(h_galleryIndex,this,x,y,out h_hitObject))
					h_isGallery=true;
			}
			else
			{
				// Otherwise the gallery is painted between Prepare3DEngine and Restore3DEngine,
				// and both out indices being zero counts as a hit.
				m_bAxis=false;

				this.Prepare3DEngine();

				int _xIndex,_yIndex;
				h_gallery.Paint(h_galleryIndex,this,out _xIndex,out _yIndex);

				this.Restore3DEngine();

				if(0==_xIndex && 0==_yIndex)
					h_isGallery=true;
			}

			// The point counts as inside unless the InBetween flag is set.
			if(h_isGallery && null==h_hitObject)
				h_hitObject=new PointHitElement(this.ud,m_currentSeries,m_currentPoint,(m_flags&ChartFX.WinForms.Internal.PaintMarkFlags.InBetween)==0,this.m_ignoreSeriesHit);

			return h_hitObject;
		}

		private IUIObject FindAxisOrPaneObject(bool detectSeries,int x,int y,bool detectAxes)
		{
			IUIObject ui_object;
				
			System.Drawing.Rectangle[] ma_margins=m_scaleInfo.GetMarginsArray();

			if(detectAxes && !IsStyle(ChartStyles.OnlyChart))
			{
				// Axes are tried before panes, and titles only when series are not being detected
				// and titles would be serialized.
				ui_object=this.ud.AxesX.FindUIObject(this,ma_margins,x,y,false);
				if(null!=ui_object)
					return ui_object;

				ui_object=this.ud.Panes.HitTest(this,ma_margins,x,y,false);
				if(null!=ui_object)
					return ui_object;
			}

			if(!detectSeries && this.ud.ShouldSerializeTitles())
			{
				ui_object=this.ud.Titles.HitTest(this,ma_margins);
				if(null!=ui_object)
					return ui_object;
			}
			
			return null;
		}

		private IUIObject FindAxisOrPaneObjectAt(int x,int y,bool detectAxes)
		{
			IUIObject ui_object;
				
			System.Drawing.Rectangle[] ma_margins=m_scaleInfo.GetMarginsArray();

			// Unlike FindAxisOrPaneObject, this never tests titles and passes true as the last
			// argument to the axes and panes lookups.
			if(!detectAxes || IsStyle(ChartStyles.OnlyChart))
				return null;

			ui_object=this.ud.AxesX.FindUIObject(this,ma_margins,x,y,true);
			if(null!=ui_object)
				return ui_object;
			
			ui_object = this.ud.Panes.HitTest(this,ma_margins,x,y,true);
			if(null!=ui_object)
				return ui_object;

			return null;
		}

		private IUIObject HitTestSeriesPoint(bool detectSeries,int x,int y)
		{
			IUIObject hitTestTarget=null;
			hitTestTarget=this.FindAxisOrPaneObjectAt(x,y,true);
			if(null!=hitTestTarget) return hitTestTarget;

			GlobalAttributes allSeries=this.ud.AllSeries;
		
			IGalleryTypeHitTest hitTestGallery
				=allSeries.GalleryType as IGalleryTypeHitTest;
			
			if(null!=hitTestGallery)
			{
				// True with an object returns it, and true with null falls through to the point
				// loop. False turns off series detection, so the method ends in the axis, pane and
				// title lookup.
				if(hitTestGallery.HitTest(allSeries.GalleryIndex,this,x,y,out hitTestTarget))
				{
					if(null!=hitTestTarget)
						return hitTestTarget;
				}
				else
					detectSeries=false;
			}

			this.m_stackedHit=m_attributesGlobal.stacked!=Stacked.No || m_scaleInfo.m_multiStacked;

			int series=-1,point=-1;
			bool lastInside=false,inside=false;

			if(detectSeries)
			{
				bool markerFound=false;

				// NoDetect galleries set the value count to zero, so the loop is skipped.
				if((this.m_dwTypeProp
						&ChartFX.WinForms.Internal.GalleryProp.NoDetect)!=0)
					m_nValues=0;

				while(m_nValues!=0)
				{
					BeginLoop();

					int offset;
					// Tolerance is the marker size for centered marker galleries with a visible
					// shape, 2 pixels for connected galleries, and 0 otherwise.
					if((this.m_dwTypeProp &
							(ChartFX.WinForms.Internal.GalleryProp.Marker | ChartFX.WinForms.Internal.GalleryProp.Centered))
								==
							(ChartFX.WinForms.Internal.GalleryProp.Marker | ChartFX.WinForms.Internal.GalleryProp.Centered)
						&& m_attributesThis.markerShape!=MarkerShape.None)
						offset=m_attributesThis.markerSize;
					else if(this.m_bConnected)
						offset=2;
					else
						offset=0;

					this.m_bHitMarker=inside=false;

					// With no tolerance or a hidden point there is no box test, and only
					// unconnected galleries count as inside.
					if(0==offset || m_scaleInfo.m_data.IsHidden(m_currentSeries,m_currentPoint))
					{
						inside=!this.m_bConnected;
					}
					else
					{
						this.GetPointPos();
						System.Drawing.Point ma_markerPosition=this.m_engine3D.Project(ref this.m_p3DMarker);

						// Example: marker at (100,50) with offset 4 hits for x in 96..104 and y in
						// 46..54.
						if(x>ma_markerPosition.X+offset
							|| x<ma_markerPosition.X-offset
							|| y>ma_markerPosition.Y+offset
							|| y<ma_markerPosition.Y-offset
							)
						{
							if(!this.m_bConnected)
								m_bPaint=false;
						}
						else
							this.m_bHitMarker=inside=true;
					}

					if(m_bPaint && !m_scaleInfo.m_bUseXData)
					{
						Rectangle markerRect;
						m_bPaint=this.HitTestMarker(x,y,false,out markerRect,false);
					}

					int first,last;
					this.ClipAndPaintPoints(out first,out last);

					// Unstacked charts stop at the first hit. Stacked charts keep looping so a
					// later series can replace it, but once a marker is hit, non-marker hits in
					// the same series no longer change the point.
					if(this.m_bHitMarker || DetectCheck())
					{
						if(!this.m_stackedHit)
						{
							series=m_currentSeriesAttributes;
							point=m_currentPoint;
							break;
						}

						if(series!=m_currentSeries || this.m_bHitMarker || !markerFound)
						{
							point=m_currentPoint;
							lastInside=inside;
						}

						series=m_currentSeriesAttributes;
						ResetDetect();

						if(this.m_bHitMarker)
							markerFound=true;
					}

					EndLoop(first,last);
				}
			}

			// With no series or point found, axes, panes and titles are checked instead.
			if(series<0 || point<0)
				return this.FindAxisOrPaneObject(detectSeries,x,y,true);

			if(this.m_stackedHit)
				inside=lastInside;

			m_attributesThis.galleryType.Reset();

			if(this.m_bConnected)
			{
				// For connected galleries, an outside hit with a positive point sign reports the
				// previous point, the segment's start.
				inside=inside || m_currentPoint==m_firstPoint;

				if(!inside && m_pointSign>0)
					point=m_currentPoint-1;
			}

			PointHitElement hitElement=new PointHitElement(this.ud,series,point,inside,this.m_ignoreSeriesHit);
			Rectangle rc=System.Drawing.Rectangle.Empty;

			if(inside)
			{
				System.Drawing.Point ma_markerPosition=this.m_engine3D.Project(ref this.m_p3DMarker);

				int _u,_v;
				if(
					(this.m_dwTypeProp &
						(ChartFX.WinForms.Internal.GalleryProp.Marker | ChartFX.WinForms.Internal.GalleryProp.Centered))
							==
						(ChartFX.WinForms.Internal.GalleryProp.Marker | ChartFX.WinForms.Internal.GalleryProp.Centered)
				)
				{
					_u=_v=this.m_attributesThis.markerSize;
				}
				else
				{
					// Example: width 40 with 2 side-by-side series gives a 20x6 area, turned
					// sideways for horizontal charts.
					_u=this.m_xyWidth/(this.m_scaleInfo.m_nSideBySide*2);
					_v=3;
					if(this.m_scaleInfo.m_bHorizontal)
						ChartUtilities.Swap(ref _u,ref _v);
				}

				rc=new System.Drawing.Rectangle(ma_markerPosition.X-_u,ma_markerPosition.Y-_v,_u*2,_v*2);
			}

			// When the hit is not inside, the area passed is empty.
			hitElement.SetHitArea(rc,this.m_dwTypeProp,this.m_attributesThis.markerSize);
			return hitElement;
		}
	}
}
