/*
 * Draws a series as a smooth curve, or as a filled curve area, over two passes of the chart's
 * point loop. In the first pass, Paint stores each point's pixel position in _aPt and records runs
 * of consecutive points in _aList. A run ends at a hidden point, a pen or brush change, or the
 * last point. On the last point, EndSeries pads the array ends with neighbouring data and
 * precomputes spline coefficients when GDI+ curves are not used. It then rewinds the loop, and the
 * second pass draws each run's curve through DrawSegment, followed by the markers.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Collections;

using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Galleries
{
	[System.ComponentModel.Design.Serialization.DesignerSerializer("ChartFX.Designer.GalleryObjSerializer,ChartFX.Designer, Version=7.0.4962.20724","System.ComponentModel.Design.Serialization.CodeDomSerializer")]
	public sealed class Curve : IGalleryType, IPersistable, IRequiresAmbient
	{
		IAmbient _IAmbient;
		int _xprev, _yprev;
		/// <summary>
		/// Next free slot in _aPt; stored points start at index _nObsolete, leaving that many
		/// padding slots at the front.
		/// </summary>
		int _n;
		/// <summary>
		/// True during the second (drawing) pass of a series.
		/// </summary>
		bool _bIgnore;
		Point[] _aPt;
		double[] _aPtOrgX, _aPtOrgY;
		double[] _aDelta;
		/// <summary>
		/// Flat list of run records, four ints each: last-run flag, first data point, start slot in
		/// _aPt, end slot in _aPt.
		/// </summary>
		ArrayList _aList;
		/// <summary>
		/// Array copy of _aList, read by the second pass; _nBorder indexes the next record in it.
		/// </summary>
		int[] _aIntSorted;
		int _nLastRun;
		int _xFirst, _xLast;
		/// <summary>
		/// True when whole runs are drawn with GDI+ curve calls; false selects the per-pixel spline
		/// in drawCurve.
		/// </summary>
		bool _bClipUp;
		bool _bClipDown;
		int _nObsolete;
		int _nBorder;
		private bool native = true;
		private float tension = 0.5f;
		string _designString;

		public Curve()
		{
			// Two padding slots before and after the stored points.
			_nObsolete = 2;
		}

		[EldevexDescriptionAttribute("Curve.Native")]
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool Native {
			get{
				return native;
			}
			set {
				native = value;
				Ambient_OnRepaintRequired();
			}
		}

		[NotifyParentProperty(true)]
		[EldevexDescriptionAttribute("Curve.Tension")]
		[DefaultValue(0.5f)]
		public float Tension {
			get {
				return tension;
			}
			set {
				tension = value;
				Ambient_OnRepaintRequired();
			}
		}

		/// <summary>
		/// Any change to Native or Tension asks the ambient to repaint, when one has been set.
		/// </summary>
		private void Ambient_OnRepaintRequired()  {
			if (_IAmbient != null)
			{
				_IAmbient.Repaint((RepaintFlags)0x1000020);
			}
		}

		public override string ToString()
		{
			if (_designString != null)
				return _designString;
			return "Curve";
		}

		/// <summary>
		/// Reads or writes both properties, with true and 0.5 as their defaults.
		/// </summary>
		void ChartFX.WinForms.Internal.IPersistable.Serialize( bool bRead, IPersistBase persist ) {
			persist.Serialize( "Native", ref native, true );
			persist.Serialize( "Tension", ref tension, 0.5f );
		}
		
		void ChartFX.WinForms.Internal.IRequiresAmbient.SetAmbient(IAmbient ambient) {
			_IAmbient = ambient;
		}
		
		void IGalleryType.Reset()
		{
			ResetState();
		}

		/// <summary>
		/// _aList is created in BeginSeries, so this must not run before the first series has
		/// begun.
		/// </summary>
		internal void ResetState()
		{
			_n = _nObsolete;
			_bIgnore = false;
			_nLastRun = _nObsolete;
			_aList.Clear();
			_aIntSorted = null;
			_nBorder = 0;
		}
		
		int IGalleryType.GetNumSeries(int seriesAttributes) {
			return 1;
		}

		GalleryProp IGalleryType.GetProperties(int seriesAttributes)
		{
			// The value 6 selects a variant that also needs a pen and paints markers.
			if (seriesAttributes == 6)
				return GalleryProp.NeedPen | GalleryProp.Connected | GalleryProp.Marker |
						GalleryProp.XY | GalleryProp.Centered | GalleryProp.Axis | GalleryProp.NoClip;
			return GalleryProp.Connected | GalleryProp.MustCluster |
						GalleryProp.XY | GalleryProp.Centered | GalleryProp.Axis | GalleryProp.NoClip;
		}

		object IGalleryType.GetAttr(int seriesAttributes, GalleryAttribute attr, object value, PaintMarkBase pmb)
		{
			switch (attr)
			{
				case GalleryAttribute.NumSeriesPaint:
					return null;
				case GalleryAttribute.Highlight:
					return Chart.GetPointAttributes(Gallery.Lines, value);
				case GalleryAttribute.DesignString:
					// Whatever string arrives here replaces the text returned by ToString.
					_designString = value as string;
					return null;
			}
			return null;
		}

		void IGalleryType.Paint( int series, PaintMarkBase pmb, out int nPoints, out int nSeries )
		{
			nPoints = 0;
			nSeries = 1;

			if (pmb.m_bFirst)
			{
				// BeginSeries sizes the buffers before ResetState clears the run list.
				BeginSeries( pmb ); // initialize
				ResetState();
				_xFirst = pmb.m_firstPoint;
			}

			int xmark = pmb.m_p3DMarker.x;
			int ymark = pmb.m_p3DMarker.y;

			if (_bIgnore)
			{
				// Second pass: the curve is already drawn, paint the borders and the markers
				if (_nBorder < _aIntSorted.Length && _aIntSorted[_nBorder+1] == pmb.m_currentPoint - pmb.m_pointSign)
				{
					PaintBorders( pmb, _nBorder, _nBorder + 4 );
					_nBorder += 4;
				}

				Line.PaintPointMarkers( pmb, _xprev, _yprev, xmark, ymark,
					!pmb.IsFlag(AttributesFlags.Show3D) && pmb.m_attributesThis.gallery == Gallery.Curve );

				// Slot count advances only for real values, mirroring the first pass.
				if (pmb.m_dValue != double.MaxValue)
					_n++;

				// Clears state once the second pass reaches the last point, ready for the next
				// series.
				if (pmb.m_currentPoint == pmb.m_lastPoint)
					ResetState();

				_xprev = xmark;
				_yprev = ymark;
				return;
			}

			// Points with no value are skipped entirely in the first pass.
			if (pmb.m_dValue == double.MaxValue)
				return;

			bool bSolid = true;

			if (pmb.m_hiddenCount != 0)
			{
				bool bNewRun;
				// A hidden point closes the current run as a last run and is not stored.
				if (pmb.m_hidden)
				{
					bNewRun = EndRun( pmb, true );
					bSolid = false;
				}
				else
					bNewRun = true;

				if (bNewRun)
				{
					_xFirst = pmb.m_currentPoint;
					_nLastRun = _n;
				}
			}

			// A pen or brush change closes the run, but only after at least one stored point. The
			// new run starts one point back, so the curve stays connected across the colour
			// change.
			if ((pmb.m_flags & (PaintMarkFlags.NewPen | PaintMarkFlags.NewBrush)) != 0 && _n != _nObsolete && bSolid && EndRun( pmb, false ))
			{
				_xFirst = pmb.m_currentPoint - pmb.m_pointSign;
				_nLastRun = _n - 1;
			}

			if (bSolid) // write point
			{
				_aPt[_n].X = xmark;
				_aPt[_n].Y = pmb.m_xyValue;
				_xLast = _n;
				_n++;
			}

			// Counted even when the point is hidden and not stored.
			pmb.m_nValues++;

			if (pmb.m_currentPoint == pmb.m_lastPoint)
			{
				// Closes the final run and switches to the drawing pass. The current point is set
				// one step before the first point, so advancing by m_pointSign revisits the series
				// from its start.
				EndRun( pmb, true );
				_bIgnore = true;
				_n = _nObsolete;
				pmb.m_currentPoint = pmb.m_firstPoint - pmb.m_pointSign;
				pmb.m_bHitMarker = false;
				_xFirst = pmb.m_firstPoint;
				EndSeries( pmb );
			}

			_nBorder = 0;
		}
		
		private void BeginSeries( PaintMarkBase pmb )
		{
			// Buffers hold one slot per mark plus _nObsolete padding slots at each end; they are
			// reallocated only when that size changes.
			int nSize = pmb.m_scaleInfo.m_nNumMark;

			// In 3D, _bClipUp is always false. _bClipDown then keeps its earlier value, but it is
			// only read when _bClipUp is true.
			if (pmb.IsFlag(AttributesFlags.Show3D))
				_bClipUp = false;
			else
			{
				GraphicsExCaps caps = pmb.m_gx.Caps;
				_bClipUp = ((caps & GraphicsExCaps.ClipUp) != 0);
				_bClipDown = ((caps & GraphicsExCaps.ClipDown) != 0);
			}

			if (!native)
				_bClipUp = false;

			if (_aList == null)
				_aList = new ArrayList();

			nSize += 2*_nObsolete;

			if (_aPt == null || _aPt.Length != nSize)
			{
				_aPt = new Point[ nSize ];
				_aPtOrgX = new double[ nSize ];
				_aPtOrgY = new double[ nSize ];
				_aDelta = new double[ nSize ];
			}
		}

		private bool EndRun( PaintMarkBase pmb, bool bLast )
		{
			// A run spanning one slot or fewer has no segment, so it is not recorded and false is
			// returned.
			if (Math.Abs(_n - _nLastRun) <= 1)
				return false;

			_aList.Add( bLast ? 1 : 0 );
			_aList.Add( _xFirst );
			_aList.Add( _nLastRun );
			_aList.Add( _n );
			return true;
		}

		private void PaintBorders( PaintMarkBase pmb, int nStart, int nEnd )
		{
			if (pmb.m_regionClip != null)
				pmb.m_gx.Clip = pmb.m_regionClip;

			// Limits the end index to the record array, so a request for four entries past the end
			// stops at the last record.
			nEnd = Math.Min(_aIntSorted.Length, nEnd);

			int i = nStart;
			while (i < nEnd)
			{
				i++; // skip the last run flag
				int nPoint = _aIntSorted[ i++ ];
				int nFirst = _aIntSorted[ i++ ];
				int nLast = _aIntSorted[ i++ ];
				// A run from slot 2 to slot 6 gives 6-2-1 = 3 segments, joining slots 2 through 5.
				int nRun = Math.Abs(nLast - nFirst) - 1;

				if (nRun < 1)
					continue;

				// DrawSegment returns false once hit detection has found its point, which ends the
				// loop.
				if (!DrawSegment( pmb, nFirst, nRun, nPoint ))
					break;
			}

			if (pmb.m_regionClip != null)
				pmb.m_gx.Clip = pmb.m_regionFull;
		}

		private bool DrawSegment( PaintMarkBase pmb, int nStart, int nRun, int nPoint )
		{
			int nLength = _aPt.Length;
			if (nStart >= nLength)
				return true;

			// Limits the segment count so that index nStart+nCount stays inside _aPt.
			int nCount = Math.Min(nLength - nStart - 1, nRun);
			int i;

			// When hit-testing with X data or with manual splines, each segment is drawn and
			// tested on its own. On the first hit, the point after the hit segment becomes current
			// and false is returned.
			if (pmb.m_bDetecting && ((pmb.m_flags & PaintMarkFlags.UseXData) != 0 || !_bClipUp) && nCount > 1)
			{
				// hit test each segment on its own
				for (i = 0; i < nCount; i++)
				{
					int nNext = nPoint + pmb.m_pointSign;
					if (!DrawSegment( pmb, nStart, 1, nPoint ))
					{
						pmb.m_currentPoint = nNext;
						return false;
					}
					nStart++;
					nPoint = nNext;
				}
				return true;
			}

			if (_bClipUp)
			{
				// GDI+ curve calls with an offset use the points just outside the drawn range as
				// tangent neighbours; the padding slots supply them at the series ends.
				try
				{
					if (pmb.m_attributesThis.gallery == Gallery.CurveArea)
					{
						// The area path is the curve plus a polyline from its last point down to
						// the zero line, across, and back up to its first point.
						Point[] pti = new Point[4];
						GraphicsPath gp = new GraphicsPath();

						if (nCount <= 1 && nCount >= _aPt.Length)
							gp.AddLine(_aPt[nStart], _aPt[nStart + nCount]);
						else
							gp.AddCurve(_aPt, nStart, nCount, tension);

						pti[0] = _aPt[nStart + nCount];
						pti[1] = new Point( _aPt[nStart + nCount].X, pmb.m_xyZero );
						pti[2] = new Point( _aPt[nStart].X, pmb.m_xyZero );
						pti[3] = _aPt[nStart];
						gp.AddLines(pti);
						pmb.m_gx.FillPath(pmb.m_brushFill, gp);
						pmb.m_gx.DrawPath(pmb.m_penBorder, gp);
						gp.Dispose();

						if (pmb.IsFlag(AttributesFlags.InternalBorder))
						{
							for (i = nStart; i < nStart + nCount; i++)
								pmb.m_gx.DrawLine(pmb.m_penBorder, _aPt[i].X, _aPt[i].Y, _aPt[i].X, pmb.m_xyZero);
						}
					}
					else if (_bClipDown)
					{
						GraphicsPath gp = new GraphicsPath();
						gp.AddCurve(_aPt, nStart, nCount, tension);
						pmb.m_gx.DrawPath(pmb.m_penBorder, gp);
						gp.Dispose();
					}
					else
						pmb.m_gx.DrawCurve(pmb.m_penBorder, _aPt, nStart, nCount, tension);
				}
				catch (OutOfMemoryException)
				{
				}
			}
			else
			{
				// Without GDI+ curves, each segment is drawn by drawCurve from the coefficients
				// computed by ComputeSpline.
				for (i = 0; i < nCount; i++)
				{
					drawCurve( pmb, nStart, i, nCount,
						_aPt[nStart].X, _aPt[nStart].Y,
						_aPt[nStart+1].X, _aPt[nStart+1].Y );
					nStart++;
				}
			}

			// Outside detection, or without a hit, true lets the caller continue.
			if (!pmb.m_bDetecting || !pmb.DetectCheck())
				return true;

			int nLast = nPoint + nRun * pmb.m_pointSign;

			if (pmb.m_pointSign > 0)
				pmb.m_currentPoint = nPoint;
			else
				pmb.m_currentPoint = nLast;

			if ((pmb.m_flags & PaintMarkFlags.UseXData) != 0 || nCount == 1)
				return false;

			// With several segments and no X data, the hit point is taken from the detected
			// pixel's axis value minus one. It is then limited to the run: nPoint 3, nRun 4, sign
			// 1 gives a range of 3..7, so a value of 9.6 becomes 8 and then 7.
			pmb.m_currentPoint = (int)pmb.m_axisX.PixelToValue( pmb.m_xDetect ) - 1;

			if (nPoint > nLast)
				Swap( ref nPoint, ref nLast );

			pmb.m_currentPoint = Math.Max( pmb.m_currentPoint, nPoint );
			pmb.m_currentPoint = Math.Min( pmb.m_currentPoint, nLast );
			return false;
		}

		/// <summary>
		/// Starting at data point nPoint, steps outward in direction nDir and skips hidden values.
		/// Up to _nObsolete neighbouring points are written next to slot nIndex in pixel
		/// coordinates, stopping at the data bounds; the count written is returned.
		/// </summary>
		private int AddExtraPoints( PaintMarkBase pmb, int nPoint, int nIndex, int nDir )
		{
			int nAdded = 0;
			double value;

			while (nAdded < _nObsolete)
			{
				nPoint += nDir * pmb.m_pointSign;
				if (nPoint < 0 || nPoint >= pmb.m_scaleInfo.m_pointCount)
					break;

				value = pmb.m_scaleInfo.m_data.Y[pmb.m_currentSeries, nPoint];
				if (DataValues.IsHiddenValue(value))
					continue;

				nIndex += nDir;
				_aPt[nIndex].Y = pmb.m_axisY.ValueToPixel(pmb.m_scaleInfo, value);
				_aPt[nIndex].X = pmb.GetMarkerPos(pmb.m_currentSeries, nPoint, out value);
				nAdded++;
			}
			return nAdded;
		}

		/// <summary>
		/// Fills the front padding with data before the first point and the back padding with data
		/// after the last. Any slots still empty copy the outermost filled point; with nBefore 0,
		/// slots 1 and 0 both copy slot 2.
		/// </summary>
		private void EndSeries( PaintMarkBase pmb )
		{
			int nStart = _nObsolete;
			int nBefore = AddExtraPoints( pmb, pmb.m_firstPoint, _nObsolete, -1 );
			int i = nStart - nBefore;
			Point p = _aPt[ i ];

			for (i--; i >= 0; i--)
				_aPt[i] = p;

			int nAfter = AddExtraPoints( pmb, pmb.m_lastPoint, _xLast, 1 );
			i = _xLast + nAfter;
			if (i < _aPt.Length)
			{
				p = _aPt[ i ];
				for (i++; i < _aPt.Length; i++)
					_aPt[i] = p;
			}

			if (!_bClipUp)
				ComputeSpline( nStart - nBefore, _xLast + nAfter );

			// The run records become an array for the second pass.
			_aIntSorted = (int[])_aList.ToArray(typeof(int));
		}

		private double GetSegmentWidth( int n )
		{
			return _aPt[n+1].X - _aPt[n].X;
		}

		/// <summary>
		/// Solves a natural cubic spline: _aDelta holds second derivatives at each slot, set to
		/// zero at both ends. The tridiagonal system is built in _aPtOrgX (diagonal) and _aPtOrgY
		/// (right side), reduced by forward elimination, then solved by back substitution. Zero
		/// widths are replaced by 1 to avoid dividing by zero.
		/// </summary>
		private void ComputeSpline( int nStart, int nEnd )
		{
			int i;
			double h0, h1;

			for (i = nStart + 1; i < nEnd; i++)
			{
				_aPtOrgX[i] = 2 * (_aPt[i+1].X - _aPt[i-1].X);
				if (_aPtOrgX[i] == 0)
					_aPtOrgX[i] = 1;
			}

			for (i = nStart + 1; i < nEnd; i++)
			{
				h1 = GetSegmentWidth(i);
				if (h1 == 0)
					h1 = 1;
				h0 = GetSegmentWidth(i - 1);
				if (h0 == 0)
					h0 = 1;
				_aPtOrgY[i] = 6 * ((_aPt[i+1].Y - _aPt[i].Y) / h1 - (_aPt[i].Y - _aPt[i-1].Y) / h0);
			}

			_aDelta[nStart] = 0;
			_aDelta[nEnd] = 0;

			for (i = nStart + 1; i < nEnd - 1; i++)
			{
				_aPtOrgY[i+1] -= _aPtOrgY[i] * GetSegmentWidth(i) / _aPtOrgX[i];
				_aPtOrgX[i+1] -= GetSegmentWidth(i) * GetSegmentWidth(i) / _aPtOrgX[i];
			}

			for (i = nEnd - 1; i > nStart; i--)
				_aDelta[i] = (_aPtOrgY[i] - GetSegmentWidth(i) * _aDelta[i+1]) / _aPtOrgX[i];
		}

		private static double SplineTerm( double t )
		{
			return t * t * t - t;
		}

		/// <summary>
		/// Evaluates the spline in segment n. Linear interpolation is corrected by h²/6 times the
		/// weighted second derivatives; at t = 0 the correction is zero and the result is the
		/// slot's own Y.
		/// </summary>
		private int GetSplineY( int x, int n )
		{
			double h = GetSegmentWidth(n);
			if (h == 0)
				h = 1;

			double t = (x - _aPt[n].X) / h;
			double y = t * _aPt[n+1].Y + (1 - t) * _aPt[n].Y;
			double c = GetSegmentWidth(n) * GetSegmentWidth(n) * (SplineTerm(t) * _aDelta[n+1] + SplineTerm(1 - t) * _aDelta[n]) / 6;
			return (int)(y + c);
		}

		private static void Swap( ref int a, ref int b )
		{
			int t = a;
			a = b;
			b = t;
		}

		private void drawCurve( PaintMarkBase pmb, int nStart, int nRun, int nCount, int xa, int ya, int xb, int yb )
		{
			int ix = pmb.m_scaleInfo.m_xSign;
			// Skips the segment when both ends lie beyond the same horizontal plot edge; ix flips
			// the comparisons for a reversed axis.
			if (xa * ix < pmb.m_minXPix * ix && xb * ix < pmb.m_minXPix * ix)
				return;
			if (xa * ix > pmb.m_maxXPix * ix && xb * ix > pmb.m_maxXPix * ix)
				return;

			IGraphicsEx gx = pmb.m_gx;
			int x, y = 0;

			if (pmb.IsFlag(AttributesFlags.Show3D))
			{
				IEngine3D engine3D = pmb.m_engine3D;
				int a = pmb.m_p3DMarker.z, b = a;
				Point3D ptVisible;

				// Chooses which z edge gets the series depth, depending on whether a point toward
				// negative z is visible.
				if (engine3D.IsVisible( 0, 0, -100, out ptVisible ))
					b += pmb.m_zWidth;
				else
					a += pmb.m_zWidth;

				int xSide = pmb.m_bDetecting ? xb : xa;
				Face faceSide;

				if (xa <= xb)
					faceSide = pmb.m_bDetecting ? Face.Left : Face.Right;
				else
				{
					Swap( ref xa, ref xb );
					Swap( ref ya, ref yb );
					faceSide = pmb.m_bDetecting ? Face.Right : Face.Left;
				}

				// A side face is drawn only on the last segment of the run; lines never get one.
				if (nRun != nCount - 1)
					faceSide = 0;

				Face faces;
				if (pmb.m_attributesThis.gallery == Gallery.CurveArea)
					faces = Face.Front | Face.Back | Face.Top | Face.Bottom | Face.NoSideBorders;
				else
				{
					faces = Face.Top | Face.Bottom | Face.NoSideBorders;
					faceSide = 0;
				}

				Point3D left = new Point3D();
				Point3D right = new Point3D();
				left.z = a;
				right.z = b;
				y = ya;
				bool bClipped = false;
				x = xa;

				// Walks the segment in steps of at most 6 pixels, drawing one trapezoid per step.
				while (x < xb)
				{
					left.x = x;
					left.y = y;
					x = Math.Min(x + 6, xb);
					right.x = x;
					y = GetSplineY(x, nStart);

					if (pmb.m_attributesThis.gallery == Gallery.CurveArea)
					{
						// Areas clamp y to the plot range and extend down to the zero line.
						y = Math.Min(y, pmb.m_minYPix);
						y = Math.Max(y, pmb.m_maxYPix);
						left.y = Math.Min(left.y, pmb.m_minYPix);
						left.y = Math.Max(left.y, pmb.m_maxYPix);
						right.y = pmb.m_xyZero;

						Face facesArea = faces;
						if (left.x == xSide || right.x == xSide)
							facesArea |= faceSide;

						Brush brush2 = (pmb.m_clippedFlags != 0) ? pmb.m_brushClipped : null;
						engine3D.Trapezoid(gx, left, right, pmb.m_brushFill, pmb.m_penBorder,
										   brush2, facesArea, Flag3D.None, 0, y - left.y);
						continue;
					}

					right.y = y;

					// Steps fully inside the plot are drawn as a plain ribbon piece.
					if (!bClipped && y <= pmb.m_minYPix && y >= pmb.m_maxYPix)
					{
						engine3D.Trapezoid(gx, left, right, pmb.m_brushFill, pmb.m_penBorder,
										   null, faces, Flag3D.None, left.y - right.y, right.y - left.y);
						continue;
					}

					if (y == left.y)
						continue;

					pmb.m_clippedFlags = Outside.Up;

					int xClip, yClip;
					// Finds where the step crosses the lower edge, or failing that the upper edge.
					// With neither crossing inside the step, everything is treated as clipped and
					// nothing is drawn. The crossing replaces the left end when re-entering the
					// plot, and the right end when leaving it.
					xClip = (int)((double)((pmb.m_minYPix - left.y) * (x - left.x)) / (double)(y - left.y) + left.x);
					if (xClip < left.x || xClip > x)
					{
						xClip = (int)((double)((pmb.m_maxYPix - left.y) * (x - left.x)) / (double)(y - left.y) + left.x);
						if (xClip < left.x || xClip > x)
						{
							bClipped = true;
							continue;
						}
						yClip = pmb.m_maxYPix;
					}
					else
						yClip = pmb.m_minYPix;

					if (bClipped)
					{
						left.x = xClip;
						left.y = yClip;
					}
					else
					{
						right.x = xClip;
						right.y = yClip;
					}

					bClipped = y > pmb.m_minYPix || y < pmb.m_maxYPix;

					engine3D.Trapezoid(gx, left, right, pmb.m_brushFill, pmb.m_penBorder,
									   null, faces, Flag3D.None, left.y - right.y, right.y - left.y);
				}

				if (pmb.m_attributesThis.gallery != Gallery.CurveArea)
					return;

				// The vertical edge at xa is drawn with an internal border, or on the run starting
				// at slot 2, the first stored slot.
				if (!pmb.IsFlag(AttributesFlags.InternalBorder) && nStart != 2)
					return;

				engine3D.MoveTo3D(gx, xa, pmb.m_xyZero, a);
				engine3D.LineTo3D(gx, pmb.m_penBorder, xa, ya, a);
				engine3D.LineTo3D(gx, pmb.m_penBorder, xa, ya, b);
				return;
			}

			if (xa > xb)
				Swap( ref xa, ref xb );

			// The 2D path walks one pixel column at a time across the plot-limited span.
			xa = Math.Max(pmb.m_minXPix, xa);
			xb = Math.Min(pmb.m_maxXPix, xb);

			bool bPrevClipped = true, bClippedNow = true;
			int xPrev = 0, yPrev = 0;
			SmoothFlags smooth = gx.Smooth;
			// Smoothing is turned off while drawing single-pixel pieces and restored afterwards.
			gx.Smooth = 0;

			for (x = xa; x <= xb; x++)
			{
				if (x == xa)
					y = ya;
				else if (x == xb)
					y = yb;
				else
					y = GetSplineY(x, nStart);

				if (y > pmb.m_minYPix || y < pmb.m_maxYPix)
				{
					y = Math.Min(y, pmb.m_minYPix);
					y = Math.Max(y, pmb.m_maxYPix);
					bClippedNow = true;
					pmb.m_clippedFlags = Outside.Up;
				}
				else
					bClippedNow = false;

				if (x == xa)
				{
					xPrev = x;
					yPrev = y;
				}

				// A line is drawn unless both this column and the previous one are clipped, so
				// off-plot stretches are not traced along the edge.
				if (!bPrevClipped || !bClippedNow)
				{
					gx.DrawLine(pmb.m_penBorder, xPrev, yPrev, x, y);
					xPrev = x;
					yPrev = y;
				}

				if (pmb.m_attributesThis.gallery == Gallery.CurveArea)
					gx.FillRectangle(pmb.m_brushFill, x, y, 1, pmb.m_xyZero - y);

				bPrevClipped = bClippedNow;
			}

			gx.Smooth = smooth;

			if (pmb.m_attributesThis.gallery != Gallery.CurveArea)
				return;

			// Area borders: the baseline, the left edge at the first segment, and the right edge
			// at the last point or with internal borders. After the loop, x-1 is the last column
			// drawn.
			gx.DrawLine(pmb.m_penBorder, xa, pmb.m_xyZero, xb, pmb.m_xyZero);

			if (pmb.m_currentPoint == pmb.m_firstPoint + 1)
				gx.DrawLine(pmb.m_penBorder, xa, pmb.m_xyZero, xa, ya);

			if (pmb.m_currentPoint == pmb.m_lastPoint || pmb.IsFlag(AttributesFlags.InternalBorder))
				gx.DrawLine(pmb.m_penBorder, x - 1, pmb.m_xyZero, x - 1, y);
		}
	}
}
