/*
 * Draws bubble charts from pairs of series: the first series of a pair gives the bubble position
 * and the next one gives its size. Paint is called once per series and flips m_bAlternativeMarker
 * on every call, so one call draws and its partner turns painting off; Reset clears that toggle.
 * The bubble size is the size value's fraction of its Y axis range, scaled by MaximumBubbleSize
 * and the smaller pane side. RangeRandomDesign supplies random size values for design-time data.
 * Only MaximumBubbleSize is persisted, and setting it repaints the chart.
 */
using System;
using System.ComponentModel;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Adornments;

using System.ComponentModel.Design.Serialization;


namespace ChartFX.WinForms.Galleries {
	/// <summary>
	/// Bubble gallery.
	/// </summary>
	public sealed class Bubble : IGalleryType, IRequiresAmbient, IPersistable {
		// Default value of MaximumBubbleSize
		const int MaximumDimension = 20;

		#region AMBIENT
		private IAmbient m_ambient;
		void IRequiresAmbient.SetAmbient( IAmbient ambient ) {
			m_ambient = ambient;
		}
		#endregion AMBIENT

		#region INSTANCE
		int m_nMaximumBubbleSize;
		bool m_bAlternativeMarker;

		/// <summary>
		/// Default constructor
		/// </summary>
		public Bubble() {
			m_nMaximumBubbleSize = MaximumDimension;
		}
		#endregion INSTANCE

		#region IPERSISTABLE
		void IPersistable.Serialize( bool read, IPersistBase persist ) {
			persist.Serialize("MaximumBubbleSize", ref m_nMaximumBubbleSize, MaximumDimension);
		}
		#endregion IPERSISTABLE

		#region IGALLERYTYPE

		void IGalleryType.Reset() {
			m_bAlternativeMarker = false;
		}

		#region IGALLERYTYPE.GetNumSeries
		int IGalleryType.GetNumSeries( int currentIndex ) {
			return 2;
		}
		#endregion IGALLERYTYPE.GetNumSeries

		#region IGALLERYTYPE.GetProperties
		GalleryProp IGalleryType.GetProperties( int currentIndex ) {
			return GalleryProp.Horz | GalleryProp.Marker | GalleryProp.XY | GalleryProp.Centered | GalleryProp.Axis;
		}
		#endregion IGALLERYTYPE.GetProperties

		#region IGALLERYTYPE.GetAttr
		object IGalleryType.GetAttr( int currentIndex, GalleryAttribute attrib, object value, PaintMarkBase pmb ) {
			switch ( attrib ) {
				case GalleryAttribute.DesignObject:
					return new RangeRandomDesign();
			}
			return null;
		}
		#endregion IGALLERYTYPE.GetAttr

		#region IGALLERYTYPE.Paint
		void IGalleryType.Paint(int nSeriesIndex, PaintMarkBase pmb, out int bPaintingThisSeries, out int currentXCount) {
			// Series are painted in pairs: the first holds the value, the second the bubble size
			bool bPaintThis = pmb.m_firstSeries == pmb.m_lastSeries ||
				( pmb.m_firstSeries < pmb.m_lastSeries ) != m_bAlternativeMarker;
			m_bAlternativeMarker = !m_bAlternativeMarker;
			if ( !bPaintThis ) {
				// The skipped partner call turns painting off for that series through m_bPaint.
				pmb.m_bPaint = false;
				bPaintingThisSeries = 1;
				currentXCount = 0;
				return;
			}

			int x = pmb.m_p3DMarker.x, y = pmb.m_p3DMarker.y;
			AxisX axisX;
			AxisY axisY;
			// The size comes from the next series and is scaled against that series' own Y axis.
			m_ambient.GetSeriesAxes(pmb.m_currentSeries + 1, out axisX, out axisY);
			double dMarkerValue = 0;
			// When there is no next series, the size value stays 0.
			if (pmb.m_currentSeries + 1 < pmb.m_scaleInfo.m_seriesCount)
				dMarkerValue = DataValues.ToVisibleValue(pmb.m_scaleInfo.m_data.Y[pmb.m_currentSeries + 1, pmb.m_currentPoint]);

			int nPaneSize = System.Math.Min(pmb.m_rcThisPane.Width, pmb.m_rcThisPane.Height);
			double dMin, dMax;
			axisY.GetScaledRange(out dMin, out dMax, true);
			// E.g. range 0 to 100, size value 50, MaximumBubbleSize 20 and pane 400 give 50/100 *
			// (20*400/200) = 20; the cast truncates any fraction.
			int nSize = (int)((dMarkerValue - dMin) / (dMax - dMin) * (m_nMaximumBubbleSize * nPaneSize / 200.0));

			// Bubbles are drawn only for unclipped points; the clip region is applied for the
			// marker and reset to m_regionFull afterwards.
			if ( pmb.m_bPaint && pmb.m_clippedFlags == ClippedFlags.None ) {
				if ( pmb.m_regionClip != null )
					pmb.m_gx.Clip = pmb.m_regionClip;
				// The marker is placed at half the z distance into the point's depth.
				pmb.DrawMarker( x, y, pmb.m_p3DMarker.z+(pmb.m_zDist/2), nSize );
				if ( pmb.m_regionClip != null )
					pmb.m_gx.Clip = pmb.m_regionFull;
			}
			bPaintingThisSeries = 1;
			currentXCount = 0;
		}
		#endregion IGALLERYTYPE.Paint

		#region TOSTRING, PROPS
		/// <summary>
		/// Returns the string representation of this instance
		/// </summary>
		/// <returns></returns>
		public override string ToString() {
			return typeof( Bubble ).Name;
		}

		/// <summary>
		/// Gets and sets the value of the MaximumBubbleSize property.
		/// </summary>
		[DefaultValue( MaximumDimension )]
		[SfxDescription("Bubble.MaximumBubbleSize")]
		public int MaximumBubbleSize {
			get {
				return m_nMaximumBubbleSize;
			}
			set {
				// No range check; the new size applies after the repaint.
				m_nMaximumBubbleSize = value;
				Refresh();
			}
		}
		#endregion TOSTRING, PROPS

		#region PRIVATE HELPERS

		/// <summary>
		/// Repaints the chart after a property change.
		/// </summary>
		private void Refresh() {
			if ( m_ambient != null ) {
				m_ambient.Repaint( RepaintFlags.Update | RepaintFlags.Render );
			}
		}
		#endregion PRIVATE HELPERS

		#endregion IGALLERYTYPE
	}

	/// <summary>
	/// Produces design-time random data for bubble sizes; SetRange must run first, because
	/// GetRandomData reads the centre and width it stores.
	/// </summary>
	internal sealed class RangeRandomDesign : IGalleryDesign {
		// Width and center of the value range
		private double y;
		private double x;
		public RangeRandomDesign() {
		}

		void IGalleryDesign.GetRandomData( double[] yValues, Random rnd, int points, int seriesIndex, int pointIndex, int totalSeries ) {
			// The value runs from the centre toward the width, e.g. range 0 to 100 gives centre
			// 50, width 100 and values in [50, 100).
			double limitsOfValues = x + (rnd.NextDouble() * (y - x));
			// Only slot 1 is written; the other entries of yValues are left unchanged.
			yValues[1] = limitsOfValues;
		}

		void IGalleryDesign.SetRange( double minY, double maxY ) {
			x = minY + ( maxY - minY ) / 2.0;
			y = maxY - minY;
		}

		/// <summary>
		/// Both DesiredSeries and DesiredPoints return -1.
		/// </summary>
		int IGalleryDesign.DesiredSeries {
			get {
				return -1;
			}
		}

		int IGalleryDesign.DesiredPoints {
			get {
				return -1;
			}
		}

		string IGalleryDesign.GetLabel( int index ) {
			return null;
		}
	}
}
