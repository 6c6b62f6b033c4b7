/*
 * Draws bar, cylinder, cone and pyramid bars for the chart. Paint works out each bar's horizontal
 * slot from the point position, the bar spacing and the side-by-side index, and picks which 3D
 * faces to draw. It then passes the coordinates to DrawBar, which builds a 3D box and hands it to
 * the matching routine of the 3D engine. GetProperties reports the gallery flags and adds
 * SideBySide unless Overlap is set. Setting Overlap recomputes the global attributes' properties
 * through the ambient and repaints, which only happens once SetAmbient has supplied an ambient.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Adornments;

using System.ComponentModel.Design.Serialization;


namespace ChartFX.WinForms.Galleries {

	/// <summary>
	/// Bar gallery.
	/// </summary>
	[DesignerSerializer("ChartFX.Designer.GalleryObjSerializer,ChartFX.Designer, Version=7.0.4962.20724", 
		"System.ComponentModel.Design.Serialization.CodeDomSerializer")]
	public sealed class Bar : IGalleryType, IRequiresAmbient, IPersistable {
		/// <summary>
		/// Face bits for the side of a stacked 3D segment that faces the positive or the negative
		/// direction; Paint picks one by the sign of the value times PixelsPerUnit.
		/// </summary>
		const Face PositiveSideFace = (Face)0x100000;
		const Face NegativeSideFace = (Face)0x200000;

		#region AMBIENT
		private IAmbient m_ambient;
		void IRequiresAmbient.SetAmbient( IAmbient ambient ) {
			m_ambient = ambient;
		}
		#endregion AMBIENT

		#region INSTANCE
		string m_designName;
		bool m_overlap;

		/// <summary>
		/// Default constructor
		/// </summary>
		public Bar() {
		}
		#endregion INSTANCE

		#region IPERSISTABLE
		void IPersistable.Serialize( bool read, IPersistBase persist ) {
			persist.Serialize("Overlap", ref m_overlap, false);
		}
		#endregion IPERSISTABLE

		#region IGALLERYTYPE

		void IGalleryType.Reset() {
		}

		#region IGALLERYTYPE.GetNumSeries
		int IGalleryType.GetNumSeries( int currentIndex ) {
			return 1;
		}
		#endregion IGALLERYTYPE.GetNumSeries

		#region IGALLERYTYPE.GetProperties
		GalleryProp IGalleryType.GetProperties( int currentIndex ) {
			GalleryProp props = 0;
			// Only indexes 2, 20 and 12 get fixed flag sets; any other index starts from no flags,
			// so it returns just SideBySide, or nothing when Overlap is true.
			switch ( currentIndex ) {
				case 2:
					props = GalleryProp.Horz | GalleryProp.Cylinder | GalleryProp.Axis | GalleryProp.UseIniValues | GalleryProp.Stacked;
					break;
				case 20:
					props = GalleryProp.Horz | GalleryProp.Cylinder | GalleryProp.Axis | GalleryProp.UseIniValues | GalleryProp.AlwaysHorz | GalleryProp.Stacked;
					break;
				case 12:
					props = GalleryProp.Horz | GalleryProp.Cylinder | GalleryProp.Axis;
					break;
			}
			if ( !m_overlap )
				props |= GalleryProp.SideBySide;
			return props;
		}
		#endregion IGALLERYTYPE.GetProperties

		#region IGALLERYTYPE.GetAttr
		object IGalleryType.GetAttr( int currentIndex, GalleryAttribute attrib, object value, PaintMarkBase pmb ) {
			switch ( attrib ) {
				case GalleryAttribute.Highlight:
					// Highlight returns the point attributes for the Bar gallery; the DesignString
					// case only records the name used by ToString and returns null.
					return Chart.GetPointAttributes( Gallery.Bar, value );
				case GalleryAttribute.DesignString:
					m_designName = value as string;
					break;
			}
			return null;
		}
		#endregion IGALLERYTYPE.GetAttr

		#region IGALLERYTYPE.Paint
		void IGalleryType.Paint( int nSeriesIndex, PaintMarkBase pmb, out int bPaintingThisSeries, out int currentXCount ) {
			// The bar is offset from m_xyIndex by half the spare spacing, e.g. m_xyDist 30 and
			// m_xyWidth 20 give (30-20+1)/2 = 5 pixels, applied in the direction of m_xSign.
			int x = pmb.m_xyValue,
				iActualBarWidth = ( pmb.m_xyDist - pmb.m_xyWidth + 1 ) / 2,
				i = pmb.m_xyIndex + pmb.m_scaleInfo.m_xSign * iActualBarWidth,
				right, width;
			Face faces;

			// With several series side by side, this side's left and right edges come from
			// GetSidePosition for slots m_nSide and m_nSide+1, and the width is their distance;
			// otherwise the full width is split by m_nSideBySide with a minimum of 1.
			if (pmb.m_nSideBySide > 1) {
				right = i + pmb.m_scaleInfo.m_xSign * ChartUtilities.GetSidePosition(pmb.m_nSide+1, pmb.m_xyWidth, pmb.m_nSideBySide);
				i = i + pmb.m_scaleInfo.m_xSign * ChartUtilities.GetSidePosition(pmb.m_nSide, pmb.m_xyWidth, pmb.m_nSideBySide);
				width = System.Math.Abs(right - i);
			}
			else width = System.Math.Max(pmb.m_xyWidth/pmb.m_nSideBySide, 1);

			if ( pmb.m_bPaint ) {
				// Stacked 3D segments draw only their four side faces, and the face between
				// segments is added only when not detecting or on the last series.
				if ( pmb.m_attributesThis.stacked != Stacked.None && pmb.IsFlag(AttributesFlags.Show3D) ) {
					faces = Face.Front | Face.Back | Face.Right | Face.Left;
					if ( !pmb.m_bDetecting || pmb.m_currentSeries == pmb.m_lastSeries ) {
						bool bEnd;
						// The top and bottom faces belong only to the end segment: in
						// multi-stacked scales that is the one whose marker value equals its
						// value, otherwise the first series.
						if ( pmb.m_scaleInfo.m_multiStacked )
							bEnd = ( pmb.m_dMarkerValue == pmb.m_dValue );
						else
							bEnd = ( pmb.m_currentSeries == pmb.m_firstSeries );
						if ( bEnd )
							faces |= Face.Top | Face.Bottom;
						else if ( pmb.m_dValue * pmb.m_axisY.PixelsPerUnit > 0 )
							faces |= PositiveSideFace;
						else faces |= NegativeSideFace;
					}
				} else
					faces = Face.All;

				// Border-effect bits are added only when m_bDetecting is false.
				if ( !pmb.m_bDetecting )
					faces |= (Face)pmb.m_attributesThis.borderEffect;

				DrawBar( pmb, i, x, width, pmb.m_xyZero, pmb.m_p3DMarker.z, pmb.m_zWidth, faces );
			}

			// Moves m_xyIndex to the bar's centre before GetPointPos, e.g. i 105, width 10, sign
			// +1 gives 110.
			pmb.m_xyIndex = i + pmb.m_scaleInfo.m_xSign * width/2;
			pmb.GetPointPos();

			// Clustered or 2D charts that are neither stacked nor multi-stacked report 0 and 1
			// through the out values; every other case reports 1 and 0.
			if ( ( pmb.IsFlag( AttributesFlags.Cluster) || !pmb.IsFlag(AttributesFlags.Show3D) ) &&
				pmb.m_attributesThis.stacked == Stacked.None && !pmb.m_scaleInfo.m_multiStacked ) {
				bPaintingThisSeries = 0;
				currentXCount = 1;
				return;
			}
			bPaintingThisSeries = 1;
			currentXCount = 0;
		}
		#endregion IGALLERYTYPE.Paint

		#region PAINT.BAR
		internal static void DrawBar( PaintMarkBase pmb, int left, int x, int width, int zero, int z, int zWidth, Face border ) {
			z = System.Math.Max( z, 0 );
			width = System.Math.Max( width, 1 );
			// In 2D without borders, a zero-height bar (x equals zero) is given one pixel so it
			// still shows.
			if ( x == zero && !pmb.IsFlag(AttributesFlags.Show3D) && !pmb.m_bBorders )
				zero++;

			bool bCubeStacked = ( pmb.m_attributesThis.gallery == Gallery.Cube );
			// For the Cube gallery, the base is moved to the previous value offset by one width
			// and clamped between m_maxYPix and m_minYPix; if that base equals x, nothing is
			// drawn.
			int last = pmb.m_xyLastValue + ( zero < x ? -width : width );
			if ( bCubeStacked ) {
				zero = System.Math.Min( last, pmb.m_minYPix );
				zero = System.Math.Max( zero, pmb.m_maxYPix );
				if ( zero == x )
					return;
			}

			// Horizontal charts swap the roles of the axes, e.g. left 50, width 10, x 200, zero 40
			// give width 160, x 58, left 40 and zero 49.
			if ( pmb.m_scaleInfo.m_bHorizontal ) {
				int o = width - 1;
				width = x - zero;
				x = left + pmb.m_scaleInfo.m_xSign * o;
				ChartUtilities.Swap( ref left, ref zero );
				x--;
				zero--;
			}

			Point3D topLeft = new Point3D(), bottomRight = new Point3D();
			topLeft.x = left;
			topLeft.y = x;
			topLeft.z = z;
			bottomRight.x = left + width;
			bottomRight.y = zero;
			bottomRight.z = z + zWidth;
			// The clipped brush is passed only when the point is clipped; otherwise the shade is
			// null.
			Brush bShade = ( pmb.m_clippedFlags != ClippedFlags.None ? pmb.m_brushClipped : null );
			Flag3D flags = Flag3D.None;
			if ( pmb.m_scaleInfo.m_bHorizontal ) flags |= Flag3D.Horizontal;
			if ( pmb.IsFlag(AttributesFlags.InternalBorder) )
				flags |= Flag3D.InternalBorder;

			// Rectangle and Cylinder draw and return here, Cone and Pyramid go on below, and any
			// other shape draws nothing.
			switch ( pmb.m_attributesThis.barShape ) {
				case BarShape.Rectangle:
					pmb.m_engine3D.Cuboid( pmb.m_gx, topLeft, bottomRight, pmb.m_brushFill, pmb.m_penBorder, bShade, border, flags );
					return;
				case BarShape.Cylinder:
					pmb.m_engine3D.Cylinder( pmb.m_gx, topLeft, bottomRight, pmb.m_brushFill, pmb.m_penBorder, bShade, border, flags );
					return;
				case BarShape.Cone:
				case BarShape.Pyramid:
					break;
				default:
					return;
			}

			// for cone and pyramid...
			int zLabel = 0, yLabel = 0;
			// For stacked cones and pyramids, yLabel is the pixel length of the stack total and
			// zLabel the pixel length of value minus marker value. For 100% stacking the total is
			// 1 when the labels are percentages and 100 otherwise; for other stacking it is the
			// negative or positive total, chosen by the sign of the value.
			if ( pmb.m_attributesThis.stacked != Stacked.None ) {
				double total;
				if ( pmb.m_attributesThis.stacked == Stacked.Stacked100 )
					total = pmb.m_axisY.LabelsFormat.IsPercentage ? 1 : 100;
				else if ( pmb.m_dValue < 0 )
					total = pmb.m_dTotalValueN;
				else
					total = pmb.m_dTotalValueP;
				yLabel = pmb.m_axisY.DistanceToPixel( total );
				zLabel = pmb.m_axisY.DistanceToPixel( pmb.m_dValue-pmb.m_dMarkerValue );
			}
			if ( pmb.m_attributesThis.barShape == BarShape.Cone ) {
				pmb.m_engine3D.Cone( pmb.m_gx, topLeft, bottomRight, pmb.m_brushFill, pmb.m_penBorder, bShade, border, flags, yLabel, zLabel );
				return;
			}
			pmb.m_engine3D.Pyramid( pmb.m_gx, topLeft, bottomRight, pmb.m_brushFill, pmb.m_penBorder, bShade, border, flags, yLabel, zLabel, 4 );
		}
		#endregion PAINT.BAR

		#region TOSTRING, PROPS
		/// <summary>
		/// Returns the string representation of this instance
		/// </summary>
		/// <returns></returns>
		public override string ToString() {
			// Returns the name last received through GetAttr with DesignString, or "Bar" when none
			// was set.
			return m_designName ?? typeof( Bar ).Name;
		}

		/// <summary>
		/// Gets and sets the <see cref="Bar.Overlap"/> property.
		/// </summary>
		[DefaultValue( false )]
		[SfxDescription("Bar.Overlap")]
        [NotifyParentProperty(true)]
		public bool Overlap {
			get {
				return m_overlap;
			}
			set {
				m_overlap = value;
				if ( m_ambient != null ) {
					AttributesBase a = (AttributesBase)m_ambient.GlobalAttributes;
					// Re-reads the flags for the current gallery index so that the SideBySide bit
					// follows the new Overlap value before the recalculating repaint.
					a.typeProp = a.galleryType.GetProperties((int)a.gallery);
					m_ambient.Repaint( RepaintFlags.Update | RepaintFlags.Render | RepaintFlags.Calculate);
				}
			}
		}
		#endregion TOSTRING, PROPS

		#endregion IGALLERYTYPE
	}
}
