/*
 * Draws a single marker, or a legend-style series marker, from the painter's current attributes.
 * The four-argument DrawMarker returns early for shape None or while detecting. Otherwise it may
 * move z forward and, when Show3D is set, projects the point to the screen. It then resolves the
 * shape with GetMarkerShape and passes the instance brush, pens, font and image to
 * DrawMarkerGlyph. DrawSeriesMarker gives the same state to the static DrawMarkerSymbol, which
 * draws either a filled bar or a line with a half-size glyph.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
namespace ChartFX.WinForms
{
    internal sealed partial class MarkPainter : ChartFX.WinForms.Internal.PaintMarkBase
    {
        public override void DrawMarker(int x, int y, int z)
        {
            // Uses the marker size from the current attributes, truncated to int.
            DrawMarker(x, y, z, (int)m_attributesThis.markerSize);
        }

        public override void DrawMarker(int x, int y, int z, int size)
        {
            if (m_attributesThis.markerShape == MarkerShape.None)
                return;

            if (m_bDetecting)
                return;

            bool show3D = IsFlag(ChartFX.WinForms.Internal.AttributesFlags.Show3D);
            ChartFX.WinForms.Internal.Point3D visiblePoint;
            // The engine is asked about the fixed point (0, 0, 100); when it reports that point
            // visible, z is shifted by m_zWidth before any projection.
            if (m_engine3D.IsVisible(0, 0, 100, out visiblePoint))
                z += m_zWidth;

            if (show3D)
            {
                ChartFX.WinForms.Internal.Point3D point;
                point.x = x;
                point.y = y;
                point.z = z;
                // Only the projected X and Y are kept; z serves solely as input to the projection.
                Point projected = m_engine3D.Project(ref point);
                x = projected.X;
                y = projected.Y;
            }

            MarkerShape shape = GetMarkerShape(m_currentSeries, m_attributesThis.markerShape, m_attributesThis.fillMode);
            DrawMarkerGlyph(m_gx, x, y, size, shape, m_brushFill, m_penMarker, m_penMarkerLeft, IsStyle(ChartStyles.Monochrome), m_markerFont, m_attributesThis.image, m_attributesThis.color);
        }

        public void DrawSeriesMarker(int x, int y, int size, int height, bool drawBorder)
        {
            MarkerShape shape;
            bool hasMarker;
            shape = GetMarkerShape(m_currentSeries, m_attributesThis.markerShape, m_attributesThis.fillMode);
            // Without the gallery Marker property, the border pen stands in for both marker pens
            // and monochrome is forced off.
            hasMarker = (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Marker) != 0;
            DrawMarkerSymbol(m_gx, shape, x, y, size, height, drawBorder ? m_penBorder : null, m_brushFill != null ? m_brushFill : Brushes.Transparent, hasMarker ? m_penMarker : m_penBorder, hasMarker ? m_penMarkerLeft : m_penBorder, m_markerFont, hasMarker ? IsStyle(ChartStyles.Monochrome) : false, m_attributesThis.image, m_attributesThis.color);
        }

        public static void DrawMarkerSymbol(ChartFX.WinForms.Internal.IGraphicsEx g, MarkerShape shape, int x, int y, int size, int height, Pen borderPen, Brush brush, Pen markerPen, Pen markerPenLeft, Font font, bool monochrome, Image image, Color color)
        {
            // A nonzero height draws a filled bar 2*size wide centred on the point and ignores the
            // shape; e.g. size 4, height 6 at (10, 20) fills x 6..14, y 17..23.
            if (height != 0)
            {
                g.FillRectangle(brush, x - size, y - height / 2, size * 2, height);
                return;
            }

            if (shape != MarkerShape.Picture && borderPen != null && (int)shape >= 0)
            {
                g.DrawLine(borderPen, x - size * 3 / 2, y, x + size * 3 / 2, y);
                size /= 2;
            }

            if (shape != MarkerShape.None)
                DrawMarkerGlyph(g, x, y, size, shape, brush, markerPen, markerPenLeft, monochrome, font, image, color);
        }

        public static MarkerShape GetMarkerShape(int seriesIndex, MarkerShape shape, FillMode fillMode)
        {
            // Many picks shape values 1 to 11 in turn by series index; e.g. series 13 gives 13 %
            // 11 = 2, so shape value 3.
            if (shape == MarkerShape.Many)
                shape = (MarkerShape)(1 + seriesIndex % 11);

            // Marble is kept only with solid fill; any other fill mode falls back to Circle.
            if (shape == MarkerShape.Marble && fillMode != FillMode.Solid)
                shape = MarkerShape.Circle;

            return shape;
        }
    }
}
