/*
 * Paints a surface chart as a grid of 3D patches, where each patch is cut into horizontal value
 * bands and each band gets its own color. Paint is called once per series and point. For each
 * series it keeps the point painted before in `points`, and it keeps the value that point had for
 * the series just visited in `_zDelta`. A patch is drawn only once all four corners are known.
 * `CalcStep` sets the band height. Colors come either from the user `Colors` array or from a
 * `ColorBlender` built at the first series of the first point. The same bands become legend items,
 * one value range each, and `SineWaveDesign` supplies sample design-time data.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Forms;

using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Adornments;
using System.Text;

namespace ChartFX.WinForms.Galleries
{
	/// <summary>
	/// Gallery type that draws a surface colored in value bands.
	/// </summary>
	[DesignerSerializer("ChartFX.Designer.GalleryObjSerializer,ChartFX.Designer, Version=7.0.4962.20724",
		"System.ComponentModel.Design.Serialization.CodeDomSerializer")] 
	public sealed class Surface : IGalleryType, IRequiresAmbient, IPersistable, ILegendItemCollection
	{
        #region Members and constructors
        IAmbient ambient;
	    /// <summary>
	    /// Screen X and Y last painted for each series, indexed by series; a Y of -1 marks a point
	    /// that was not painted.
	    /// </summary>
	    Point[] points;
        /// <summary>
        /// The Y that `points` held for the series just visited before it was overwritten, which is
        /// that series's value at the previous point.
        /// </summary>
        int _zDelta;
	    ColorBlender _cb;
	    /// <summary>
	    /// Number of value bands, computed on the first Paint call of a pass.
	    /// </summary>
	    int _stepY;
	    Pen _cachedBorderPen;
	    string _toString;
	    /// <summary>
	    /// A positive value is a user step. Zero or negative means automatic: `CalcStep` recomputes
	    /// it on each call and stores it negated.
	    /// </summary>
	    double _Step;
	    Color[] _colors;
	    bool _ShowContourLines;
	    bool _ShowGridLines;

        /// <summary>
        /// Initializes a new instance of the <see cref="Surface"/> class.
        /// </summary>
        public Surface()
        {
        }
        #endregion Members and constructors

        #region Persistence Support
		void IRequiresAmbient.SetAmbient(IAmbient gpinfo)
		{
			this.ambient = gpinfo;
		}

		void IPersistable.Serialize(bool bSaving, IPersistBase pb)
		{
			pb.Serialize("ShowContourLines", ref _ShowContourLines, false);
			pb.Serialize("ShowGridLines", ref _ShowGridLines, false);
			_colors = (Color[])pb.Serialize("Colors",_colors,null,ObjFlags.NoNameSpecific|ObjFlags.RefType);
		}
		#endregion Persistence Support

        #region IGalleryType Members

		void IGalleryType.Reset()
		{
			if(this._cachedBorderPen != null)
			{
				this._cachedBorderPen.Dispose();
				this._cachedBorderPen = null;
			}
		}

		int IGalleryType.GetNumSeries(int pointCount)
		{
			return 1;
		}

        GalleryProp IGalleryType.GetProperties(int pointCount)
        {
            // The `No3D` flag is left out only when `pointCount` is exactly 10.
            if (pointCount != 10)
                return GalleryProp.MustCluster | GalleryProp.NoDetect | GalleryProp.XY | GalleryProp.Centered
                    | GalleryProp.Axis | GalleryProp.No3D | GalleryProp.NoMulti
                    | GalleryProp.NoClip | GalleryProp.ConnectedZAxis | GalleryProp.CustomLegend;
            return GalleryProp.MustCluster | GalleryProp.NoDetect | GalleryProp.XY | GalleryProp.Centered
                     | GalleryProp.Axis | GalleryProp.NoMulti
                     | GalleryProp.NoClip | GalleryProp.ConnectedZAxis | GalleryProp.CustomLegend;
        }

		object IGalleryType.GetAttr( int pointCount, GalleryAttribute attr, object param, PaintMarkBase pmb )
		{
			switch(attr)
			{
				case GalleryAttribute.DesignObject:
					return new SineWaveDesign();
				case GalleryAttribute.DesignString:
					// A non-string `param` sets this to null, so `ToString` falls back to the
					// fixed name.
					this._toString = param as string;
					return null;
				default:
					return null;
			}
		}

		void IGalleryType.Paint( int pointCount, PaintMarkBase pb, out int deltaSeries, out int deltaPoint )
		{
			if(pb.m_bFirst)
			{
				// Band count example: minY 0, maxY 25, step 10 gives ceil(2.5) = 3 bands.
				if(this.points == null || this.points.Length != pb.m_scaleInfo.m_seriesCount + 1)
					this.points = new Point[pb.m_scaleInfo.m_seriesCount + 1];

				double step = this.CalcStep(pb.m_axisY, pb.m_minY, pb.m_maxY);
				this._stepY = (int)Math.Abs(Math.Ceiling((pb.m_maxY - pb.m_minY) / step));
			}

			if(pb.m_currentSeries == 0 && pb.m_currentPoint == pb.m_firstPoint)
			{
				// The pen is cloned so that `Reset` can dispose this copy without touching the
				// border pen owned by `pb`.
				SetColors(pb.m_attributesThis.color, pb.m_attributesThis.alternateColor, this._stepY);
				if (this.ShowGridLines || this.ShowContourLines)
				{
					this._cachedBorderPen = (Pen)pb.m_penBorder.Clone();
				}
				else
				{
					this._cachedBorderPen = null;
				}
			}

			int x = pb.m_p3DMarker.x;

			int y;
			// Unpainted points store -1, and `DrawPolygon` then skips every patch that touches
			// them.
			if(pb.m_bPaint)
			{
				y = pb.m_xyValue;
			}
			else
			{
				y = -1;
			}

			// A patch needs a neighbor series and a previous point, so the first series and first
			// point only record values.
			if(pb.m_bPaint && pb.m_currentSeries != pb.m_firstSeries && pb.m_currentPoint != pb.m_firstPoint)
			{
				int sign = 1;
				// `sign` follows the order in which series are walked, so `currentSeries - sign`
				// is the series visited just before, already updated with this point's Y.
				if(pb.m_lastSeries < pb.m_firstSeries)
				{
					sign = -1;
				}
				
				DrawPolygon(pb, x, points[pb.m_currentSeries].X, y, points[pb.m_currentSeries].Y, this._zDelta, points[ pb.m_currentSeries - sign].Y);
			}

			// Read before writing: the old Y becomes the previous-point corner used when the next
			// series is painted.
			this._zDelta = points[pb.m_currentSeries].Y;
			points[pb.m_currentSeries].X = x;
			points[pb.m_currentSeries].Y = y;

			deltaSeries = 1;
			deltaPoint = 0;

			// After the last series of the last point, `Reset` disposes the cloned border pen.
			if(pb.m_currentSeries == pb.m_lastSeries && pb.m_currentPoint == pb.m_lastPoint)
			{
				((IGalleryType)this).Reset();
			}
		}
        #endregion IGalleryType Members

        #region Surface Implementation
		/// <summary>
		/// Corner order: `pts[0]` is the previous point in this series, `pts[1]` the previous point
		/// in the neighbor series, `pts[2]` the current point in the neighbor series, and `pts[3]`
		/// the current point in this series.
		/// </summary>
		private void DrawPolygon( PaintMarkBase pb, int x1, int x2, int y1, int y2, int z1, int z2)
		{
			if (y1 == -1 || y2 == -1 || z1 == -1 || z2 == -1)
				return;

			int i, n, m;
			IEngine3D e = pb.m_engine3D;
			int sign;
           
			if(pb.m_lastSeries < pb.m_firstSeries)
			{
				sign = -1;
			}
			else
			{
				sign = 1;
			}
			
			Point3D[] pts = new Point3D[4];
			Point3D[] npts = new Point3D[8];

			// `zback` is this series's depth. `znear` moves toward the neighbor series by one
			// depth step plus a share per series, and the direction follows `sign`.
			int zback = pb.m_p3DMarker.z+ChartUtilities.CalcZ(pb.m_zDist, pb.m_currentSeries, pb.m_scaleInfo.m_seriesCount);
			int znear = zback - sign*(pb.m_zDist+pb.m_zDist/pb.m_scaleInfo.m_seriesCount+1);
			
			pts[0].x = x2;
			pts[0].y = y2;
			pts[0].z = zback;
			pts[1].x = x2;
			pts[1].y = z1;
			pts[1].z = znear;
			pts[2].x = x1;
			pts[2].y = z2;
			pts[2].z = znear;
			pts[3].x = x1;
			pts[3].y = y1;
			pts[3].z = zback;

			// True when opposite corners 0 and 2 are both above, or both below, corners 1 and 3.
			// Such a saddle-shaped patch is drawn as two triangles, 0-1-2 and then 0-3-2.
			bool split = (pts[0].y > pts[1].y && pts[0].y > pts[3].y && pts[2].y > pts[1].y && pts[2].y > pts[3].y)
				|| (pts[0].y < pts[1].y && pts[0].y < pts[3].y && pts[2].y < pts[1].y && pts[2].y < pts[3].y);

			Axis axis = pb.m_axisY;

			double value = pb.m_minY;
			double maxY = pb.m_maxY;
			double step = this.CalcStep(axis, value, maxY);

			// Each band spans from the previous band's top pixel, moved by one, to the pixel of
			// the next value step.
			int top = pb.m_minYPix;
			double y = value;

			this.BeginBlend();

			for( i = 0; i < this._stepY; i++)
			{
				Color c;
				int xpt2;

				c = this.GetColorAt(i);
				Brush brush = new SolidBrush(c);

				// With grid lines on, every band is outlined with the border pen. Otherwise a pen
				// of the band's own color is used, so the band edges match the fill.
				Pen bandPen = this.ShowGridLines ? this._cachedBorderPen : new Pen(brush);
				// Contour lines are drawn only when they are on and grid lines are off.
				Pen pen = (this.ShowContourLines && !this.ShowGridLines) ? this._cachedBorderPen : null;

				// The last band is clamped to maxY. With min 0, max 25 and step 10 the bands are
				// 0-10, 10-20 and 20-25.
				y+= step;
				if (y > maxY)
					y = maxY;

				xpt2 = top;

				top = axis.ValueToPixel(pb.m_scaleInfo, y);
				xpt2++;

				if (split)
				{
					// `pts[1]` is restored because the second triangle of the previous band
					// overwrote it with corner 3.
					pts[1].x = x2;
					pts[1].y = z1;
					pts[1].z = znear;
					// `ClipPolygon` writes into `npts` only the part of the triangle or quad that
					// lies between the band's pixel bounds, and returns its vertex count (0 if
					// nothing is left).
					n = Engine3D.ClipPolygon(pts, npts, top, xpt2, 3);
					if (n != 0)
					{
						e.Polygon3D(pb.m_gx, npts, n, brush, bandPen);
						DrawPolyLines(pb.m_gx, e, npts, n, xpt2, pen);
					}

					pts[1].x = x1;
					pts[1].y = y1;
					pts[1].z = zback;
					m = Engine3D.ClipPolygon(pts, npts, top, xpt2, 3);
					if (m != 0)
					{
						e.Polygon3D(pb.m_gx, npts, m, brush, bandPen);
						DrawPolyLines(pb.m_gx, e, npts, m, xpt2, pen);
					}
				}
				else
				{
					n = Engine3D.ClipPolygon(pts, npts, top, xpt2, 4);
					if (n != 0)
					{
						e.Polygon3D(pb.m_gx, npts, n, brush, bandPen);
						DrawPolyLines(pb.m_gx, e, npts, n, xpt2, pen);
					}
				}

				brush.Dispose();

				// When grid lines are on, bandPen is the shared cached border pen and must not be
				// disposed here; otherwise it is a pen made for this band.
				if (!this.ShowGridLines)
					bandPen.Dispose();
			}
		}

		/// <summary>
		/// Draws only the polygon edges whose two ends both lie exactly on `pos`, the band's lower
		/// bound, which traces the contour line there. The modulo closes the loop from the last
		/// vertex back to the first.
		/// </summary>
		private void DrawPolyLines(IGraphicsEx g, IEngine3D e, Point3D[] pts, int nPts, int pos, Pen pen)
		{
			int l, i;
			if (!this.ShowContourLines || this.ShowGridLines)
				return;

			for(l = 0; l < nPts; l++)
			{
				i = (l+1) % nPts;

				if(pts[i].y != pts[l].y || pts[l].y != pos) continue;
				e.DrawLine(g, pen, pts[i].x, pts[i].y, pts[i].z, pts[l].x, pts[l].y, pts[l].z);
			}
		}

		/// <summary>
		/// The blender is used whenever no user colors are set, including an empty array.
		/// </summary>
		bool UseColorBlender
		{
			get
			{
				return	this._colors == null ||
					this._colors.Length == 0;
			}
		}

		void SetColors(Color c1, Color c2, int points)
		{
			if(UseColorBlender)
			{
				// With no alternate color, the blend runs toward a color made from `c1` by
				// `SetTransparency`.
				if(c2.IsEmpty)
				{
					c2 = ChartUtilities.SetTransparency(c1, 0f);
				}
				this._cb = new ColorBlender(c1, c2, points);
			}
		}

		/// <summary>
		/// Restarts the blend for each patch so that band i gets the same color in every patch; it
		/// must come before the `GetColorAt` calls.
		/// </summary>
		void BeginBlend()
		{
			if(UseColorBlender)
			{
				this._cb.StartBlending();
			}
		}

		Color GetColorAt(int index)
		{
            Color c;
			if(UseColorBlender)
			{
				// The blender ignores `index` and returns colors in sequence, so the call order
				// matters.
				return this._cb.NextColor();
			}
			else
			{
				// User colors wrap: with 3 colors, index 4 takes `colors[1]`. Empty entries fall
				// back to the default series color.
				c = this._colors[index%this._colors.Length];
			}		

			if(c.IsEmpty)
			{
				c = ambient.GetDefaultSeriesColor(index%this._colors.Length);
			}

			return c;
		}

		private double CalcStep(Axis axis, double min, double max)
		{
			if (this._Step <= 0)
			{
				this._Step = -axis.CurrentStep;
				if (this._Step >= 0)
					this._Step = -Math.Abs((max-min)/10);
			}
			return Math.Abs(this._Step);
		}
		#endregion Surface Implementation

		#region ILegendItemCollection Members
		bool ILegendItemCollection.ShowInLegend
		{
			get
			{
				if(this.ambient != null)
				{
					// Legend items appear only when this object is the chart's global gallery
					// type.
					return (this.ambient.GlobalAttributes.galleryType == this);
				}
				return false;
			}
		}

		/// <summary>
		/// The step uses the scaled range, while the item count divides the axis Min-to-Max span by
		/// that step.
		/// </summary>
		int ILegendItemCollection.CountVisible()
		{
			Axis YAxis = this.ambient.GlobalAttributes.axisY;
			double min, max;
			YAxis.GetScaledRange(out min, out max, true);
			double step = this.CalcStep(YAxis, min, max);
			return (int)Math.Ceiling((YAxis.Max-YAxis.Min)/step);
		}

		bool ILegendItemCollection.HasKeyLegends
		{
			get
			{
				return false;
			}
		}

		bool ILegendItemCollection.DrawLine(PaintMarkBase pb)
		{
			return false;
		}

		/// <summary>
		/// Walks legend segments as series, ascending when `bOrder` is set and descending
		/// otherwise. It starts one step before the first segment so that the first increment in
		/// `NextItem` lands on it. Reversed order also swaps the blend endpoints.
		/// </summary>
		void ILegendItemCollection.BeforeLoop(PaintMarkBase pmb, bool bOrder, bool bInterlace, ref bool bStacked)
		{
			int segments;

			segments = ((ILegendItemCollection)this).CountVisible();
			bStacked = true;

			pmb.m_firstSeries = segments-1;
			pmb.m_lastSeries =0;
			if(bOrder)
			{
				ChartUtilities.Swap(ref pmb.m_firstSeries, ref pmb.m_lastSeries);
			}

			int delta = bOrder?1:-1;
			pmb.m_seriesSign = delta;
			
			pmb.m_currentSeries = pmb.m_firstSeries-delta;
			pmb.SelectSeries( 0 );

			if(bOrder)
			{
				SetColors(pmb.m_attributesThis.color, pmb.m_attributesThis.alternateColor, segments);
			}
			else
			{
				SetColors(pmb.m_attributesThis.alternateColor, pmb.m_attributesThis.color, segments);
			}
		}

		void ILegendItemCollection.AfterLoop(PaintMarkBase pb)
		{
		}
        /// <summary>
        /// Each item is labeled "low - high" for its band. With Min 0, step 10 and segment 2 the
        /// label is "20 - 30", each side left-padded to the wider of the formatted axis Max and
        /// Min. Returns false once the last segment is passed.
        /// </summary>
        bool ILegendItemCollection.NextItem(PaintMarkBase pb, bool bOrder, out string key, out string label, out ILegendBoxItem icon, out int seriesIndex)
		{
			key = label = null;
			icon = null;
			seriesIndex = -1;
			if(pb.m_currentSeries == pb.m_lastSeries) return false;
			pb.m_currentSeries+=pb.m_seriesSign;
			seriesIndex = pb.m_currentSeries;
			Axis axis = pb.m_axisY;
			double step = this.CalcStep(axis, pb.m_minY, pb.m_maxY);
			ValueFormat format = axis.GetActiveFormat();
			const string hyphen = " - ";
			StringBuilder b = new StringBuilder();
			int maxWidth = Math.Max(format.FormatNumber(axis.Max).Length, format.FormatNumber(axis.Min).Length);
			double nextVal;
			string val;
			nextVal = axis.Min+step*pb.m_currentSeries;
			val = format.FormatNumber(nextVal);
			val = val.PadLeft(maxWidth, ' ');
			b.Append(val);
			b.Append(hyphen);
            nextVal = axis.Min + step * (pb.m_currentSeries + 1);
			val = format.FormatNumber(nextVal);
			val = val.PadLeft(maxWidth, ' ');
			b.Append(val);
            label = b.ToString();
			pb.m_attributesThis.markerShape = MarkerShape.None;
			// The band color goes into the item's attributes, and `CreateGDIObjects` then builds
			// the drawing objects from it.
			pb.m_attributesThis.color = GetColorAt(pb.m_currentSeries);
			pb.CreateGDIObjects(true);
			return true;
		}

		/// <summary>
		/// Measures a pattern of nines twice the widest formatted bound plus the separator. A width
		/// of 3 gives "999999 - ".
		/// </summary>
		Size ILegendItemCollection.GetTextExtent(IGraphicsEx g, Font font, out bool IsText, out Size IconSize)
		{
			IconSize = Size.Empty;
			Axis axis = this.ambient.GlobalAttributes.axisY;
			ValueFormat format = axis.GetActiveFormat();
			int maxWidth = Math.Max(format.FormatNumber(axis.Max).Length, format.FormatNumber(axis.Min).Length);
			string pattern = String.Empty.PadLeft(maxWidth*2, '9');
			pattern += " - ";
			IsText = true;
			return g.MeasureString( pattern, font).ToSize();
		}

		bool ILegendItemCollection.GetHighlightArgs(Chart chart, int index, ChartFX.WinForms.Internal.Highlight.HighlightEventArgs args)
		{
			return false;
		}

		ILabelCollection ILegendItemCollection.Labels
		{
			get
			{
				return null;
			}
		}
		#endregion

		#region Repaint
        private void Repaint()
        {
            Repaint(RepaintFlags.DRAW);
        }
		/// <summary>
		/// Does nothing without an ambient, and always adds `NO_RESIZE`.
		/// </summary>
		private void Repaint(RepaintFlags extra)
		{
			if (this.ambient != null)
			{
				this.ambient.Repaint(extra | ChartFX.WinForms.Internal.RepaintFlags.NO_RESIZE);
			}
		}
		#endregion Repaint

		#region Overrides
		/// <summary>
		/// Returns the name of the gallery.
		/// </summary>
		public override string ToString()
		{
			if(this._toString != null) return this._toString;
			return "Surface";
		}

		[EldevexDescription("Surface.ShowContourLines")]
		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool ShowContourLines
		{
			get
			{
                return this._ShowContourLines;
			}
            set
            {
                this._ShowContourLines = value;
                Repaint();
            }
		}

		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		[EldevexDescription("Surface.ShowGridLines")]
		public bool ShowGridLines
		{
			get 
			{
                return this._ShowGridLines;
			}
            set
            {
                this._ShowGridLines = value;
                Repaint();
            }
		}

		[Browsable(false)]
        [DefaultValue(null)]		
        public Color[] Colors
		{
			get 
			{
				return this._colors;
			}
			set 
			{
				// The array is copied, so later changes to the caller's array do not reach the
				// surface.
				if (value == null)
				{
					this._colors = null;
				}
				else
				{
					this._colors = new Color[value.Length];
					value.CopyTo(_colors, 0);
				}
				Repaint(RepaintFlags.LEGEND | RepaintFlags.SERIES);
			}
		}

        [EldevexDescription("Surface.Step")]
        [NotifyParentProperty(true)]
        public double Step
        {
            get
            {
                // Automatic mode stores a negative value internally, which is reported as 0.
                return this._Step < 0 ? 0 : this._Step;
            }
            set
            {
                this._Step = value;
                Repaint(RepaintFlags.LEGEND | RepaintFlags.SERIES);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeStep()
        {
            // Only a user-set positive step is serialized.
            return this._Step > 0;
        }
		#endregion		
	}

	internal sealed class SineWaveDesign : IGalleryDesign
	{
        double m_minVal;
        double m_maxVal;

        public SineWaveDesign()
        {
        }

        #region IGalleryDesign Members

        /// <summary>
        /// value = min + (1 + sin(2πp/(pMax-1))·cos(2π(sNum+5)/(pMax-1)))·(max-min)/2. The product
        /// of the sine and cosine stays within ±1, so values stay within min..max. Point 0 gives
        /// the midpoint.
        /// </summary>
        void IGalleryDesign.GetRandomData(double[] dpoints, Random r, int currentPoint, int points, int sNum, int offsetY)
        {
            int pMax = points;
            dpoints[0] = m_minVal + (1 + Math.Sin(currentPoint * 2 * Math.PI / (pMax - 1))
                * Math.Cos((sNum + 5) * 2 * Math.PI / (pMax - 1))) * (m_maxVal - m_minVal) / 2;
        }

        void IGalleryDesign.SetRange(double minVal, double maxVal)
        {
            this.m_minVal = minVal;
            this.m_maxVal = maxVal;
        }

        int IGalleryDesign.DesiredSeries
        {
            get
            {
                return -1;
            }
        }

        int IGalleryDesign.DesiredPoints
        {
            get 
            {
                return -1;
            }
        }

        string IGalleryDesign.GetLabel(int index)
        {
            return null;
        }

        #endregion
    }
}
