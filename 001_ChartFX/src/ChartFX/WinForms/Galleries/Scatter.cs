using ChartFX.WinForms.Internal;
namespace ChartFX.WinForms.Galleries {
	/// <summary>
	///	Scatter Chart Gallery: a marker at each point, nothing joining them.
	/// </summary>
	public sealed class Scatter : IGalleryType {
		string designString;
		void IGalleryType.Reset()
		{
		}
		int IGalleryType.GetNumSeries(int nSeries)
		{
			return	1;
		}
		GalleryProp IGalleryType.GetProperties(int nSeries)
		{
			return	GalleryProp.Marker|GalleryProp.Horz|GalleryProp.XY|GalleryProp.Centered|GalleryProp.Axis;
		}
		object IGalleryType.GetAttr(int plotFrom,GalleryAttribute nAttribute,object value,PaintMarkBase paintm)
		{
			switch (nAttribute)
			{
				case GalleryAttribute.Highlight:
					return Chart.GetPointAttributes(Gallery.Scatter,value);
				case GalleryAttribute.DesignString:
					designString = value as string;
					return null;
				default:
					return null;
			}
		}
		/// <summary>
		/// Draws the marker and the label of this point, as the line gallery does for its points but
		/// without a segment and without waiting for the next point.
		/// </summary>
		void IGalleryType.Paint(int plotFrom,PaintMarkBase paintm,out int yDown,out int gDown)
		{
			yDown=0;
			gDown=1;
			if (!paintm.m_bPaint || paintm.m_hidden || (int)paintm.m_clippedFlags!=0) return;
			if ((int)paintm.m_attributesThis.markerShape!=0)
				paintm.DrawMarker(paintm.m_p3DMarker.x,paintm.m_p3DMarker.y,paintm.m_p3DMarker.z);
			if (paintm.m_bDetecting) return;
			System.Drawing.Point pt=paintm.m_engine3D.Project(ref paintm.m_p3DMarker);
			paintm.PaintCurrentPointLabel(pt,false);
		}
		public override string ToString()
		{
			if (designString!=null)	return designString;
			return	"Scatter";
		}
	}
}
