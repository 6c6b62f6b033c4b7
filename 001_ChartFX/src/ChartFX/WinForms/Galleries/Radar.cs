/*
 * Draws a radar or polar chart and persists its options. Paint shrinks the plot rectangle to leave
 * room for category labels. It then has PaintSectors draw the background sectors, spokes and
 * labels, and PaintValueAxis draw the value rings. After that it walks each visible series point
 * by point, turning every value into a radius from the centre and handing each segment to
 * DrawPoint. In hit-detection mode (m_bDetecting) the same path runs, and DrawPoint reports a hit
 * through stopSeries/stopPoint and a false return that ends the loops. All options live in the bit
 * field m_Attributes: the boolean properties read it, Serialize persists it, and SetAttr changes
 * it and asks the ambient host to repaint.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Galleries
{
    /// <summary>
    /// Defines the <b>radar</b> or <b>polar</b> gallery.
    /// </summary>
	[DesignerSerializer("ChartFX.Designer.GalleryObjSerializer,ChartFX.Designer, Version=7.0.4962.20724", "System.ComponentModel.Design.Serialization.CodeDomSerializer")]
		public sealed class Radar:IGalleryType, IRequiresAmbient, IPersistable
	{
		/// <summary>
		/// Bit field holding every radar option; each public boolean property reads or writes one
		/// bit of it.
		/// </summary>
		private	RadarOptions	m_Attributes;
		/// <summary>
		/// Host set by SetAmbient; while it is null, UpdateDesign requests no repaint.
		/// </summary>
		private	Internal.IAmbient	m_ptrInternalWFC;

        #region main methods

        public Radar()
		{
			Reset();
		}

        private void Reset() {
			// RadarOptions.None2 is also the default value that Serialize uses on its non-binary
			// path.
			m_Attributes = RadarOptions.None2;
		}

        void IPersistable.Serialize( bool bStoring, IPersistBase ar )
		{
			// The binary format stores each option as its own named flag with its own default
			// (true for ShowLines, Closed and Clockwise, false for the rest) and rebuilds the bit
			// field one flag at a time; other formats store the whole enum value.
			if( (ar.Flags & SerializeFlags.Binary) != 0 ) {
				uint n = (uint) m_Attributes;
				n = ChartUtilities.SerializeFlag( ar, "ShowLines",		n, (uint) RadarOptions.ShowLines,	true,			true	);
				n = ChartUtilities.SerializeFlag( ar, "FillArea",		n, (uint) RadarOptions.FillArea,	false,			true	);
				n = ChartUtilities.SerializeFlag( ar, "Circular",		n, (uint) RadarOptions.Circular,	false,			true	);
				n = ChartUtilities.SerializeFlag( ar, "Closed",			n, (uint) RadarOptions.Closed,		true,			true	);
				n = ChartUtilities.SerializeFlag( ar, "Clockwise",		n, (uint) RadarOptions.Clockwise,	true,			true	);
				n = ChartUtilities.SerializeFlag( ar, "Shadows",		n, (uint) RadarOptions.Shadows,		false,			true	);
				m_Attributes = (RadarOptions) n;
			}
			else {
				m_Attributes = (RadarOptions) ar.Serialize( null, m_Attributes, RadarOptions.None2 );
			}
		}
		
        /// <summary>
        /// Options are reset through GetAttr with GalleryAttribute.Reset, not through this method.
        /// </summary>
        void IGalleryType.Reset()								{   }

        int IGalleryType.GetNumSeries( int depth )
		{
			// A radar reports one series whatever the depth.
			return 1;
		}

		GalleryProp IGalleryType.GetProperties( int depth )
		{
			return
				GalleryProp.NeedPen			|
				GalleryProp.Connected		|
				GalleryProp.Marker			|
				GalleryProp.XY				|
				GalleryProp.No3D			|
				GalleryProp.NoCluster		|
				GalleryProp.NoCrossTab;
		}

		object IGalleryType.GetAttr( int depth, GalleryAttribute attr, object o, PaintMarkBase paint )
		{
			switch( attr ) {
				case GalleryAttribute.Reset:
					Reset();
					break;
				case GalleryAttribute.Highlight:
					// Highlight attributes are taken from the line gallery's point attributes.
					return Chart.GetPointAttributes( Gallery.Lines, o );
			}
            return	null;
		}

        void IGalleryType.Paint( int depth, PaintMarkBase paint, out int nSeriesPainted, out int nPointsPainted )
		{
			// These counts stay 1 and 0 unless a detection stop sets both to zero at the end.
			nSeriesPainted = 1;
			nPointsPainted = 0;
            IData d	= paint.m_scaleInfo.m_data;
			int s	= d.Points;
			Rectangle rcChart = paint.m_rcChart;

			// When the X axis is visible, the plot shrinks on every side by the label extent; with
			// no labels, the width of the point count printed as text serves as the estimate.
			if( paint.m_axisX.Visible ) {
				ILabelCollection labels	= paint.m_axisX.GetLabels();
				int nLabels				= labels.Count;
				Size size;
				if( nLabels != 0 ) {
					bool bDone;
					size = labels.GetTextExtent( paint.m_gx, paint.m_axisX.Font, false, out bDone );
				}
				else {
					string text = string.Format( paint.m_culture, "{0}", s );
					size = paint.m_gx.MeasureString( text, paint.m_axisX.Font ).ToSize();
				}
				rcChart.Inflate( -size.Width, -size.Height );
			}

			int x, y, w, h;
			// w and h serve as radii from the centre (x, y); the circular background is drawn w*2
			// by h*2. Clamping them to 1 keeps the value scaling and sector geometry from
			// collapsing to zero.
			ChartUtilities.AdjustRect( ref rcChart, out x, out y, out w, out h, true );
			w = Math.Max( w, 1 );
			h = Math.Max( h, 1 );

			bool bUseXData =  ((paint.m_flags & PaintMarkFlags.UseXData) != 0);

			// One angular step per point, e.g. 8 points gives 45 degrees. The sector step is 45
			// when X values supply the angles, one sector per point otherwise, or the axis Step
			// when set by hand.
			double fAngleStep = 360.0 / s;
			double fStepValue;
			if( paint.m_axisX.IsAutoStep )
				fStepValue = bUseXData ? 45 : fAngleStep;
			else
				fStepValue = paint.m_axisX.Step;

			// Counter-clockwise plotting negates both steps so that angles decrease.
			if( !Clockwise ) {
				fAngleStep = -fAngleStep;
				fStepValue = -fStepValue;
			}

			int nSectors = PaintSectors( paint, x, y, w, h, rcChart, fStepValue );
			// PaintValueAxis returns false only for an empty value range, and then no series is
			// plotted.
			if( !PaintValueAxis( paint, x, y, w, h, fStepValue, nSectors, Circular ) )
				return;

			// Without X data, the first point sits at -90, which AdjustAngle maps to 270, the same
			// angle where PaintSectors starts its first sector.
			double angle		= bUseXData ? 0 : -90;
			bool bStopped		= false;
			bool bBreak			= false;
			int stopSeries		= 0;
			int stopPoint		= 0;

			for( int nSeries = paint.m_firstSeries; nSeries <= paint.m_lastSeries; nSeries++ ) {
				paint.m_currentSeries = nSeries;
				paint.SelectSeries( nSeries );
				if( paint.IsFlag(	Internal.AttributesFlags.HideSeries	) )
					continue;

				bool bFirstHidden	= false;
				int x2 = 0, y2 = 0;
				int x1 = 0, y1 = 0;
				int xFirst = 0, yFirst = 0;
				double lastValue	= 0;
				double fYMin		= paint.m_minY;
				double fYMax		= paint.m_maxY;
				// Maps the value range onto the radius, e.g. min 0, max 100 and w 200 give value
				// 50 a radius of 100 pixels; the same radius is used for both directions.
				double fNormalizeX	= w / ( fYMax - fYMin );

				for( int nPoint = 0; nPoint < s; nPoint++ ) {
					paint.m_currentPoint = nPoint;
					paint.BeginLoop();
					paint.CreateGDIObjects( true );
					// After an earlier DrawPoint has reported a stop, bBreak starts true, so the
					// loop ends at the next visible value once x1 and y1 are updated.
					bBreak = bStopped;
					double value = paint.m_dValue;

					if( bUseXData )
						angle = Clockwise ? paint.m_dXValue : -paint.m_dXValue;
					AngleMath.AdjustAngle( ref angle );

					// A hidden first point is remembered so that no closing segment reaches it. A
					// hidden later point ends the previous segment with a marker-only call
					// (bNoLine) for the previous point.
					if( DataValues.IsHiddenValue( value ) ) {
						if( nPoint == 0 )
							bFirstHidden = true;
						else if( !DataValues.IsHiddenValue( lastValue ) &&
							!DrawPoint( paint, x1, y1, x2, y2, nSeries, nPoint, nPoint - 1, true, x, y, ref stopSeries, ref stopPoint ) ) {
							bStopped = true;
							if( ( paint.m_flags & PaintMarkFlags.InBetween ) == 0 )
								bBreak = true;
							if( bBreak )
								break;
						}
					}
					else {
						// A value outside [min, max] gets no new position, so x2 and y2 keep the
						// previous point's coordinates.
						if( value <= fYMax && value >= fYMin ) {
							value -= fYMin;
							int radius = (int) ( value * fNormalizeX );
							AngleMath.GetPointCoordinates( angle, radius, radius, x, y, out x2, out y2 );
							// The first point draws nothing yet; its position is kept for the
							// closing segment.
							if( nPoint == 0 ) {
								xFirst = x2;
								yFirst = y2;
							}
							else if( !DataValues.IsHiddenValue( lastValue ) &&
								!DrawPoint( paint, x1, y1, x2, y2, nSeries, nPoint, nPoint - 1, false, x, y, ref stopSeries, ref stopPoint ) ) {
								bStopped = true;
								if( ( paint.m_flags & PaintMarkFlags.InBetween ) == 0 )
									bBreak = true;
								if( bBreak )
									break;
							}
						}
						x1 = x2;
						y1 = y2;
						if( bBreak )
							break;
					}

					lastValue = value;
					// The angle advances even for hidden values, so each point keeps its fixed
					// spoke.
					angle += fAngleStep;
					paint.EndLoop( 0, 0 );
				}

				if( bBreak )
					break;
				// A series that ends on a hidden value gets no closing segment.
				if( DataValues.IsHiddenValue( lastValue ) )
					continue;

				paint.m_bConnected = false;
				paint.BeginLoop();
				paint.CreateGDIObjects( true );
				// Without Closed, the closing call becomes a zero-length segment at the last
				// point, which still draws the last point's marker and label.
				if( !Closed ) {
					xFirst = x2;
					yFirst = y2;
				}
				if( !DrawPoint( paint, x2, y2, xFirst, yFirst, nSeries, paint.m_currentPoint, paint.m_currentPoint, bFirstHidden, x, y, ref stopSeries, ref stopPoint ) ) {
					bStopped = true;
					break;
				}
				paint.EndLoop( 0, 0 );

				// The first point's marker is drawn last and with bNoLine set. Because
				// nMarkerPoint is -1, DrawPoint adds no point label for it. This step is skipped
				// during detection, when the first value was hidden, or when the plot is open.
				if( !bFirstHidden && !paint.m_bDetecting && Closed ) {
					paint.m_currentPoint = 0;
					paint.m_bConnected = false;
					paint.BeginLoop();
					paint.CreateGDIObjects( true );
					DrawPoint( paint, xFirst, yFirst, xFirst, yFirst, nSeries, 0, -1, true, x, y, ref stopSeries, ref stopPoint );
					paint.EndLoop( 0, 0 );
				}
			}

			// A detection hit is reported through the current series and point, with both painted
			// counts set to zero.
			if( bStopped ) {
				paint.m_currentSeries	= stopSeries;
				paint.m_currentPoint	= stopPoint;
				nPointsPainted = nSeriesPainted = 0;
				return;
			}

			paint.m_nValues -= s - 1;
			paint.m_currentPoint = paint.m_lastPoint;
		}	
        #region Radar

		/// <summary>
		/// nSectors is the truncated count of whole steps in a circle, e.g. a step of 45 gives 8
		/// and a step of 50 gives 7. The method returns it so that PaintValueAxis can draw polygon
		/// rings with the same corners.
		/// </summary>
		private int PaintSectors( PaintMarkBase paint, int x, int y, int w, int h, Rectangle rcChart, double fStep ) {
			Axis axisX			= paint.m_axisX;
			bool bMono			= paint.IsStyle( ChartStyles.Monochrome );
			Point[] pts			= new Point[3];
			pts[0].X			= x;
			pts[0].Y			= y;
			bool bCircular		= Circular;
			bool bShadows		= Shadows;
			Color insideColor	= paint.InsideColor;
			int nSectors		= (int) Math.Abs( 360.0 / fStep );

			int dr, dg, db;
			// Shading lowers each channel by channel/(nSectors+1) per sector, e.g. R 200 with 8
			// sectors gives a drop of 22. It is turned off for a fully transparent inside colour
			// or in monochrome.
			if( bShadows && insideColor.A != 0 && !bMono ) {
				dr = insideColor.R / ( nSectors + 1 );
				dg = insideColor.G / ( nSectors + 1 );
				db = insideColor.B / ( nSectors + 1 );
			}
			else {
				bShadows = false;
				dr = dg = db = 0;
			}

			Brush insideBrush	= new SolidBrush( insideColor );
			Pen axisXpen		= paint.m_axisX.Line.CreatePen( Color.Empty );
			Pen axisYpen		= paint.m_axisY.Line.CreatePen( Color.Empty );

			// In circular mode the background is filled once here unless shadows are on, in which
			// case each sector is filled as a pie below; the outline is drawn either way.
			if( bCircular && !paint.m_bDetecting ) {
				if( !bShadows )
					paint.m_gx.FillEllipse( insideBrush, rcChart.Left, rcChart.Top, w * 2, h * 2 );
				paint.m_gx.DrawEllipse( axisXpen, rcChart.Left, rcChart.Top, w * 2, h * 2 );
			}

			GridLine gridMajor		= axisX.Grids.Major;
			bool gridMajorVisible	= gridMajor.Visible;
			Pen xGridPen			= null;
			if( gridMajorVisible )
				xGridPen = paint.CreatePen( gridMajor, Internal.ElementColor.Major );

			ILabelCollection labels	= axisX.GetLabels();
			int nLabels				= labels.Count;
			Font font				= axisX.Font;
			Color color				= bMono ? Color.Black : axisX.TextColor;

			// The start angle matches the first data point in Paint: 0 with X data, otherwise 270.
			double angle			= ( ( paint.m_flags & PaintMarkFlags.UseXData ) != 0 ) ? 0 : 270;
			Color sectorColor		= insideColor;
			Brush fillBrush			= insideBrush;
			paint.m_gx.CurrentObject = null;

			int x1, y1, x2, y2;
			// x1 and y1 start at the outer corner of the first sector boundary; each pass then
			// moves to the next boundary.
			AngleMath.GetPointCoordinates( angle, w, h, x, y, out x1, out y1 );

			for( int i = 0; i < nSectors; i++ ) {
				bool bShowLabels = !paint.m_bDetecting && axisX.Visible;
				// The label goes at the boundary where the sector starts, before the angle
				// advances.
				if( bShowLabels )
					DrawLabel( paint, nSectors, labels, nLabels, font, color, x1, y1, angle, i );

				angle += fStep;
				AngleMath.AdjustAngle( ref angle );
				AngleMath.GetPointCoordinates( angle, w, h, x, y, out x2, out y2 );
				pts[1].X = x1;
				pts[1].Y = y1;
				pts[2].X = x2;
				pts[2].Y = y2;
				if( Clockwise )
					ChartUtilities.SwapPoints( ref pts[1], ref pts[2] );

				if( !paint.m_bDetecting ) {
					// With shadows, each sector gets its own brush in the current shade, which is
					// disposed after use; otherwise the shared inside brush fills every sector.
					if( bShadows )
						fillBrush = new SolidBrush( sectorColor );

					if( bCircular ) {
						if( bShadows )
							paint.m_gx.FillPie( fillBrush, rcChart, angle - fStep, fStep );
					}
					else {
						// In polygon mode each sector is a triangle from the centre, and its outer
						// edge is drawn with the X-axis pen.
						paint.m_gx.FillPolygon( fillBrush, pts );
						paint.m_gx.DrawLine( axisXpen, x1, y1, x2, y2 );
					}

					if( bShadows )
						fillBrush.Dispose();

					// The first spoke uses the Y-axis pen, later spokes the major grid pen. Spokes
					// are drawn only while labels are shown.
					if( ( i == 0 || gridMajorVisible ) && bShowLabels )
						paint.m_gx.DrawLine( i == 0 ? axisYpen : xGridPen, x, y, x1, y1 );
				}

				x1 = x2;
				y1 = y2;

				// The shade darkens over the first half and brightens back over the rest. For R
				// 200 with 8 sectors, sectors 0 to 7 get 200, 178, 156, 134, 112, 134, 156, 178.
				if( bShadows ) {
					if( i < ( nSectors + 1 ) / 2 )
						sectorColor = ChartUtilities.BlendColors( insideColor.A, sectorColor.R - dr, sectorColor.G - dg, sectorColor.B - db );
					else if( i != nSectors )
						sectorColor = ChartUtilities.BlendColors( insideColor.A, sectorColor.R + dr, sectorColor.G + dg, sectorColor.B + db );
					else
						sectorColor = insideColor;
				}
			}

			axisXpen.Dispose();
			axisYpen.Dispose();
			if( xGridPen != null )
				xGridPen.Dispose();
			insideBrush.Dispose();
			return nSectors;
		}

		private static void DrawLabel( PaintMarkBase paint, int nSectors, 
			ILabelCollection labels, int nLabels, Font font, Color color, 
			int vx, int vy, double angle, int currentIndex
		) 
		{
			// Horizontal alignment is centred at 90 and 270 degrees, far for angles between them
			// and near otherwise. Vertical alignment is far from 180 degrees on.
			StringAlignment hAlignment = StringAlignment.Near;
			StringAlignment vAlignment;

			if( angle == 270 || angle == 90 )
				hAlignment = StringAlignment.Center;
			else if( angle >= 90 && angle <= 270 )
				hAlignment = StringAlignment.Far;

			vAlignment = angle >= 180 ? StringAlignment.Far : StringAlignment.Near;

			string lbl;
			// Custom labels are indexed by sector. With X data, labels show degrees, e.g. sector 2
			// of 8 gives 90°. Otherwise they show a 1-based index under auto step, or index times
			// CurrentStep.
			if( nLabels != 0 )
				lbl = labels[currentIndex];
			else if( ( paint.m_flags & PaintMarkFlags.UseXData ) != 0 )
				lbl = paint.m_axisX.LabelsFormat.FormatNumber( currentIndex * 360.0 / nSectors ) + "°";
			else {
				ValueFormat format	= paint.m_axisX.LabelsFormat;
				double value		= paint.m_axisX.IsAutoStep ? currentIndex + 1 : currentIndex * paint.m_axisX.CurrentStep;
				lbl = format.FormatNumber( value );
			}

			// An event may replace the label text before it is drawn.
			lbl = paint.GetAxisLabelFromEvent( paint.m_axisX, lbl );
			DrawText text = new DrawText( color, hAlignment, vAlignment );
			text.DrawString( paint.m_gx, font, lbl, new Point( vx, vy ) );
			text.Dispose();
		}

		/// <summary>
		/// Returns false only when min &gt;= max. A hidden axis, detection mode, or a step that is
		/// not positive draws nothing but still returns true.
		/// </summary>
		private static bool PaintValueAxis( PaintMarkBase paint, int x, int y, int w, int h, double fStep, int nSectors, bool bCircular ) {
			double fYMin	= paint.m_minY;
			double fYMax	= paint.m_maxY;
			if( fYMin >= fYMax )
				return false;

			Axis axisY				= paint.m_axisY;
			AxisStyles axisStyle	= axisY.Style;
			if( ( axisStyle & AxisStyles.Hide ) != 0 || paint.m_bDetecting )
				return true;

			// The automatic step is worked out against h, the vertical radius.
			if( axisY.IsAutoStep )
				axisY.CalculateStep( paint.m_scaleInfo, paint.m_gx, h, true );

			double fStepY	= axisY.CurrentStep;
			bool bWithText	= ( ( axisStyle & AxisStyles.HideText ) == 0 );
			if( !( fStepY > 0 ) )
				return true;

			ValueFormat	format			= axisY.LabelsFormat;
			Font font					= axisY.Font;
			bool bMono					= paint.IsStyle( ChartStyles.Monochrome );
			ILabelCollection labelsY	= axisY.GetLabels();
			int nLabelsY				= labelsY.Count;
			Color color					= bMono ? Color.Black : axisY.TextColor;
			GridLine gridMajor			= axisY.Grids.Major;
			bool gridMajorVisible		= gridMajor.Visible;

			Pen yGridPen = paint.CreatePen( gridMajor, Internal.ElementColor.Major );
			DrawText text = new DrawText( color, StringAlignment.Near, StringAlignment.Near );

			double normalizeX = w / ( fYMax - fYMin );
			int textHeight = paint.m_gx.MeasureString( format.FormatNumber( paint.m_maxY ), font ).ToSize().Height;

			int x1 = 0, y1 = 0;
			// One ring per step above the minimum, e.g. min 0, max 100, step 25 and w 200 give
			// radii 50, 100, 150 and 200.
			for( double yVal = fYMin + fStepY; yVal <= fYMax; yVal += fStepY ) {
				double angle = 270;
				int radius = (int) ( ( yVal - fYMin ) * normalizeX );

				if( gridMajorVisible && bCircular )
					paint.m_gx.DrawEllipse( yGridPen, x - radius, y - radius, radius * 2, radius * 2 );

				// Each polygon ring visits nSectors+1 corners starting at 270, so its last edge
				// closes at the first corner. Circular rings stop after the first corner, which
				// carries the label and tick.
				for( int i = 0; i <= nSectors; i++ ) {
					int x2, y2;
					AngleMath.GetPointCoordinates( angle, radius, radius, x, y, out x2, out y2 );

					if( i == 0 ) {
						if( bWithText ) {
							string lbl;
							if( nLabelsY != 0 )
								lbl = labelsY[ (int) AngleMath.Floor( ( yVal - fYMin ) / axisY.LabelValue + 0.1 ) ];
							else
								lbl = format.FormatNumber( yVal );
							lbl = paint.GetAxisLabelFromEvent( axisY, lbl );
							text.DrawString( paint.m_gx, font, lbl, new Point( x2 + 4, y2 - textHeight / 2 ) );
						}
						paint.m_gx.DrawLine( yGridPen, x2 - 2, y2, x2 + 2, y2 );
					}
					else if( !gridMajorVisible )
						break;

					if( bCircular )
						break;

					if( i != 0 )
						paint.m_gx.DrawLine( yGridPen, x1, y1, x2, y2 );
					angle += fStep;
					x1 = x2;
					y1 = y2;
				}
			}

			text.Dispose();
			yGridPen.Dispose();
			return true;
		}

		/// <summary>
		/// Returns false to stop painting at a detected hit. The segment runs from x1,y1 to x2,y2,
		/// while the marker and point label belong to the point at x1,y1 (nMarkerPoint).
		/// </summary>
		private bool DrawPoint( PaintMarkBase paint, int x1, int y1, int x2, int y2,
			int nSeries, int nPoint, int nMarkerPoint, bool bNoLine,
			int centerX, int centerY, ref int stopSeries, ref int stopPoint )
		{
			bool bDetected	= false;
			bool bDetecting	= paint.m_bDetecting;

			if( !bNoLine ) {
				// The filled area is a triangle from the segment to the centre, so consecutive
				// segments tile the series' polygon.
				if( FillArea ) {
					Point[] pts = new Point[3];
					pts[0].X = x1;
					pts[0].Y = y1;
					pts[1].X = x2;
					pts[1].Y = y2;
					pts[2].X = centerX;
					pts[2].Y = centerY;
					paint.m_gx.FillPolygon( paint.m_brushFill, pts );
				}

				if( ShowLines )
					paint.m_gx.DrawLine( paint.m_penBorder, x1, y1, x2, y2 );

				// A hit on a segment records the stop with InBetween set, but does not return at
				// once, so the marker can still claim the hit.
				if( bDetecting && paint.DetectCheck() ) {
					stopSeries = nSeries;
					stopPoint = nMarkerPoint;
					paint.m_flags |= PaintMarkFlags.InBetween;
					bDetected = true;
					paint.ResetDetect();
				}
			}

			int index = nPoint;
			int markerStep;
			// A positive marker step n puts markers on every nth point, with 0 treated as 1. A
			// negative step shifts the index, e.g. -3 adds 2 so markers land on points 1, 4 and 7.
			if( paint.m_attributesThis.markerStep >= 0 )
				markerStep = Math.Max( paint.m_attributesThis.markerStep, (short) 1 );
			else {
				markerStep = -paint.m_attributesThis.markerStep;
				index += markerStep - 1;
			}

			if( paint.m_attributesThis.markerShape != MarkerShape.None && index % markerStep == 0 ) {
				if( ( paint.m_flags & ( PaintMarkFlags.HighlightPoint | PaintMarkFlags.HighlightMarker ) ) != 0 &&
					paint.SelectPoint( paint.m_currentSeries, nMarkerPoint, false ) )
					paint.CreateGDIObjects( true );

				paint.DrawMarker( x1, y1, 0 );

				// A hit on the marker clears InBetween and stops at once.
				if( bDetecting && paint.DetectCheck() ) {
					paint.m_flags &= ~PaintMarkFlags.InBetween;
					stopSeries = nSeries;
					stopPoint = nMarkerPoint;
					return false;
				}
			}

			// In detection mode the method returns false only when the segment was hit.
			if( bDetecting )
				return !bDetected;

			paint.m_gx.CurrentObject = null;
			if( paint.m_attributesThis.pointLabels.visible && nMarkerPoint != -1 )
				paint.PaintCurrentPointLabel( new Point( x1, y1 ), nMarkerPoint != nPoint );
			return true;
		}
		#endregion
	#endregion

		/// <summary>
		/// Sets or clears one option bit, then asks the host to repaint.
		/// </summary>
		private void SetAttr( RadarOptions attr, bool value ) {
			if( value )
				m_Attributes |= attr;
			else
				m_Attributes &= ~attr;
			UpdateDesign();
		}

		void UpdateDesign() {
			if( m_ptrInternalWFC != null ) {
				m_ptrInternalWFC.Repaint( 
					ChartFX.WinForms.Internal.RepaintFlags.DesignRepaintSpecial	|
					ChartFX.WinForms.Internal.RepaintFlags.DataServerRetain	
					);
			}
		}

		/// <summary>Returns a string that represents the current object.</summary>
		public override string ToString() {
			return "Radar / Polar";
		}

#region user accessible properties
		/// <summary>
		///	Gets or sets a value indicating whether lines are visible.
		/// </summary>
		[
		EldevexDescriptionAttribute("Radar.ShowLines"),
		NotifyParentProperty(true),
		DefaultValue( true )
		]
		public bool ShowLines {
			get { return (m_Attributes & RadarOptions.ShowLines ) != 0; }
			set {	SetAttr( RadarOptions.ShowLines, value ); }
		}
		/// <summary>
		///	Gets or sets a value indicating whether lines have their area filled.
		/// </summary>
		[
		EldevexDescriptionAttribute("Radar.FillArea"),
		NotifyParentProperty(true),
		DefaultValue( false )
		]
		public bool FillArea {
			get { return (m_Attributes & RadarOptions.FillArea) != 0; }
			set {	SetAttr( RadarOptions.FillArea, value ); }
		}
		/// <summary>
		///	Gets or sets a value indicating if plotting should be circular.
		/// </summary>
		[
		NotifyParentProperty(true),
		DefaultValue( false )
		]
		public bool Circular {
			get { return (m_Attributes & RadarOptions.Circular ) != 0; }
			set {  SetAttr( RadarOptions.Circular, value ); }
		}
		/// <summary>
		///	Gets or sets a value indicating whether to close the plot.
		/// </summary>
		[
		NotifyParentProperty(true),
		DefaultValue( true )
		]
		public bool Closed {
			get { return (m_Attributes & RadarOptions.Closed ) != 0; }
			set {  SetAttr( RadarOptions.Closed, value ); }
		}
		/// <summary>
		///	Gets or sets a value indicating whether to plot shadows.
		/// </summary>
		[
		NotifyParentProperty(true),
		DefaultValue( false )
		]
		public bool Shadows {
			get { return (m_Attributes & RadarOptions.Shadows ) != 0; }
			set {  SetAttr( RadarOptions.Shadows, value ); }
		}
		/// <summary>
		///	Gets or sets a value indicating whether to plot in a clockwise manner.
		/// </summary>
		[
		NotifyParentProperty(true),
		DefaultValue( true )
		]
		public bool Clockwise {
			get { return (m_Attributes & RadarOptions.Clockwise ) != 0; }
			set {  SetAttr( RadarOptions.Clockwise, value ); }
		}
#endregion
	
		/// <summary>
		/// Until this runs, option changes trigger no repaint.
		/// </summary>
		void IRequiresAmbient.SetAmbient( Internal.IAmbient data )
		{
			m_ptrInternalWFC = data;
		}

	} // class Radar
} // namespace
