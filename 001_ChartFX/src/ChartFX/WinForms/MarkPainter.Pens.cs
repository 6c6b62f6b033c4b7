/*
 * Keeps the fill brush and the border and marker pens in step with the current attributes, and
 * draws the marker glyphs themselves. UpdateFillBrush and UpdateBorderPen compare the attributes
 * with cached last values and build new GDI+ objects only on a change. When they do, they dispose
 * the previous object and set NewBrush or NewPen in m_flags. RefreshPens must update the border
 * pen before the marker pen, because UpdateMarkerPen reads the m_bBorders value that
 * UpdateBorderPen writes. In detect mode most members return at once or hand back a clone of the
 * border pen. DrawMarkerGlyph maps each shape onto IGraphicsEx calls around a box of side 2*size+1
 * and draws negative shape values as a text character.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Security.Permissions;
namespace ChartFX.WinForms
{
    internal sealed partial class MarkPainter : ChartFX.WinForms.Internal.PaintMarkBase
    {
        /// <summary>
        /// The brush is rebuilt only when fill mode, colour, alternate colour or pattern differ
        /// from the cached values; otherwise m_brushFill stays as it is. rect and gradientOption
        /// matter only for gradients.
        /// </summary>
        private void UpdateFillBrush(ref Rectangle rect, bool gradientOption)
        {
            if (m_bDetecting)
                return;

            Color color = m_attributesThis.color;
            Color alternateColor = m_attributesThis.alternateColor;
            Color borderColor = color;
            Brush brush = null;
            FillMode fillMode = m_attributesThis.fillMode;

            switch (fillMode)
            {
                case FillMode.Solid:
                    if (m_lastFillMode != FillMode.Solid || color != m_lastFillColor)
                        brush = new SolidBrush(color);
                    break;
                case FillMode.Monochrome:
                case FillMode.Pattern:
                    // Monochrome shares the pattern path, with a black foreground and white for
                    // both the alternate and border colours.
                    if (fillMode == FillMode.Monochrome)
                    {
                        color = Color.Black;
                        borderColor = alternateColor = Color.White;
                    }
                    if (m_lastFillMode != FillMode.Pattern || color != m_lastFillColor || alternateColor != m_lastAlternateColor || m_attributesThis.pattern != m_lastPattern)
                        brush = CreateFillBrush(color, alternateColor);
                    break;
                case FillMode.Gradient:
                    if (m_lastFillMode != FillMode.Gradient || color != m_lastFillColor || alternateColor != m_lastAlternateColor)
                        brush = CreateGradientBrush(color, alternateColor, rect, gradientOption);
                    break;
                // Unknown fill modes create no brush, so the current brush and the cache are left
                // untouched.
                default:
                    brush = null;
                    break;
            }

            if (brush == null)
                return;

            // The 3D engine receives the new brush, the border colour and the effect before the
            // brush becomes current.
            if (m_engine3D != null)
                m_engine3D.SelectColor(m_gx, brush, borderColor, m_attributesThis.borderEffect);

            // The painter disposes the brush it replaces, so no caller may keep a reference to
            // m_brushFill across this call.
            if (m_brushFill != null)
                m_brushFill.Dispose();

            m_brushFill = brush;
            m_lastFillColor = color;
            m_lastAlternateColor = alternateColor;
            m_lastFillMode = fillMode;
            m_lastPattern = m_attributesThis.pattern;
            m_flags |= ChartFX.WinForms.Internal.PaintMarkFlags.NewBrush;
        }

        private void RefreshPens()
        {
            if (m_bDetecting)
                return;
            // Order matters: UpdateMarkerPen reads m_bBorders, which is set on the next line down.
            UpdateBorderPen();
            UpdateMarkerPen();
        }

        private void UpdateBorderPen()
        {
            // Gallery types flagged NeedPen draw with the line attributes; other types use the
            // border attributes, and only when borders are on.
            bool needPen = (m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.NeedPen) != 0;
            m_bBorders = !IsFlag(ChartFX.WinForms.Internal.AttributesFlags.NoBorders);
            Pen pen = null;

            if (needPen || m_bBorders)
            {
                ChartFX.WinForms.Internal.LineInfo lineInfo = needPen ? m_attributesThis.line : m_attributesThis.border;
                // The fill colour is requested only for NeedPen types without UseBorderForLines;
                // all other cases get the border or effect colour.
                lineInfo.color = GetBorderColor(needPen && !IsFlag(ChartFX.WinForms.Internal.AttributesFlags.UseBorderForLines));
                // A pen is built when the line info differs from the cached copy or no pen exists
                // yet; new pens are aligned Right.
                if (!lineInfo.Equals(ref m_lastBorderLine) || m_penBorder == null)
                {
                    pen = lineInfo.CreatePen();
                    pen.Alignment = PenAlignment.Right;
                    m_lastBorderLine = lineInfo;
                }
            }
            else if (m_penBorder == null || m_penBorder.Color.A != 0)
            {
                // With no pen needed and borders off, a transparent pen replaces a visible one; a
                // pen whose alpha is already 0 is kept.
                pen = new Pen(Color.Transparent);
            }

            if (pen == null)
                return;

            if (m_penBorder != null)
                m_penBorder.Dispose();

            m_penBorder = pen;
            m_flags |= ChartFX.WinForms.Internal.PaintMarkFlags.NewPen;
        }

        private void UpdateMarkerPen()
        {
            if ((m_dwTypeProp & ChartFX.WinForms.Internal.GalleryProp.Marker) == 0)
                return;

            // The existing marker pen is kept only when neither colour nor border colour varies
            // per point, there is no border effect, and borders are on; in any other case it is
            // rebuilt on every call.
            if (m_penMarker != null
                && (m_dwMultiMask & (ChartFX.WinForms.Internal.MultiFlag.BorderColor | ChartFX.WinForms.Internal.MultiFlag.Color)) == 0
                && m_attributesThis.borderEffect == BorderEffect.None
                && m_bBorders)
                return;

            // Disposal of the old marker pen is skipped while detecting, even though the field is
            // reassigned.
            if (m_penMarker != null && !m_bDetecting)
                m_penMarker.Dispose();

            // With borders off, the marker outline takes the fill colour.
            Color color = GetBorderColor(!m_bBorders);
            m_penMarker = ChartUtilities.CreatePen(color, (float)m_attributesThis.border.width);

            // Raised uses white for the upper-left edges. Otherwise penLeft is the same object as
            // m_penMarker, and the glyph code tests exactly that to skip its second pass.
            if (m_attributesThis.borderEffect == BorderEffect.Raised)
                m_penMarkerLeft = Pens.White;
            else
                m_penMarkerLeft = m_penMarker;
        }

        /// <summary>
        /// Monochrome fill or chart style always yields black. Otherwise the result is the fill
        /// colour when requested, else a colour derived from the fill colour when an effect is set,
        /// else the border colour attribute.
        /// </summary>
        private Color GetBorderColor(bool useFillColor)
        {
            if (m_attributesThis.fillMode == FillMode.Monochrome || IsStyle(ChartStyles.Monochrome))
                return Color.Black;

            Color color = m_attributesThis.border.color;
            if (useFillColor)
                color = m_attributesThis.color;
            else if (m_attributesThis.borderEffect != BorderEffect.None)
                color = ChartUtilities.GetBorderColor(m_attributesThis.borderEffect, m_attributesThis.color);
            return color;
        }

        public override Pen CreatePen(Line line, ChartFX.WinForms.Internal.ElementColor elementColor)
        {
            // While detecting, the arguments are ignored and a clone of the border pen is
            // returned.
            if (m_bDetecting)
                return ChartUtilities.ClonePen(m_penBorder);

            Color color = Color.Empty;
            if (IsStyle(ChartStyles.Monochrome))
                color = Color.Black;

            // With a null line, the pen comes from ResolveColor, and the monochrome black chosen
            // above is not applied.
            if (line == null)
                return new Pen(ResolveColor(elementColor, Color.Empty));

            return line.CreatePen(color);
        }

        public override Pen CreatePenWithDimming(Line line, HighlightState state)
        {
            if (m_bDetecting)
                return ChartUtilities.ClonePen(m_penBorder);

            Color color = line.Color;
            if (IsStyle(ChartStyles.Monochrome))
                color = Color.Black;

            // The colour is adjusted for the highlight state; a highlighted line is also drawn one
            // unit wider.
            color = GetStateColor(color, state);
            Pen pen = line.CreatePen(color);
            if (state == HighlightState.Highlighted)
                pen.Width += 1f;
            return pen;
        }

        public override Pen CreateBorderPen(Color color, BorderEffect effect, out bool visible)
        {
            // With NoBorders, the shared stock Pens.Transparent comes back with visible false, so
            // callers must not dispose that result; otherwise they receive a new pen.
            if (IsFlag(ChartFX.WinForms.Internal.AttributesFlags.NoBorders))
            {
                visible = false;
                return Pens.Transparent;
            }

            visible = true;
            return new Pen(ChartUtilities.GetBorderColor(effect, color));
        }

        public static void DrawMarkerGlyph(ChartFX.WinForms.Internal.IGraphicsEx g, int x, int y, int size, MarkerShape shape, Brush brush, Pen pen, Pen penLeft, bool monochrome, Font font, Image image, Color color)
        {
            // Geometry example: size 3 at (10, 10) gives diameter 7, left = top = 6 and right =
            // bottom = 13.
            int diameter = 2 * size + 1;
            // Monochrome replaces the fill with black for every shape, character glyphs included.
            Brush fill = monochrome ? Brushes.Black : brush;

            int left = x - size - 1;
            int top = y - size - 1;
            int right = left + diameter;
            int bottom = top + diameter;

            switch (shape)
            {
                case MarkerShape.None:
                    return;

                case MarkerShape.Picture:
                    // The image rect starts at x-size, one pixel right of left; a picture shape
                    // without an image is drawn as a rectangle.
                    if (image != null)
                    {
                        RectangleF imageRect = new RectangleF(x - size, y - size, size * 2 + 1, size * 2 + 1);
                        g.DrawImage(image, imageRect);
                        return;
                    }
                    DrawRectMarker(g, fill, pen, penLeft, left, top, right, bottom, diameter);
                    return;

                case MarkerShape.Rect:
                    DrawRectMarker(g, fill, pen, penLeft, left, top, right, bottom, diameter);
                    return;

                case MarkerShape.Circle:
                    g.FillEllipse(fill, left, top, diameter, diameter);
                    g.DrawEllipse(pen, left, top, diameter, diameter);
                    return;

                case MarkerShape.Triangle:
                {
                    Point[] points = new Point[3];
                    points[0].X = x;
                    points[0].Y = y - size;
                    points[1].X = x - size;
                    points[1].Y = y + size;
                    points[2].X = x + size;
                    points[2].Y = y + size;
                    g.FillPolygon(fill, points);
                    g.DrawPolygon(pen, points);
                    // penLeft redraws the upper-left edge only when it is a separate pen, as with
                    // the Raised effect.
                    if (pen != penLeft)
                        g.DrawLine(penLeft, points[0].X, points[0].Y, points[1].X, points[1].Y);
                    return;
                }

                case MarkerShape.Diamond:
                {
                    Point[] points = new Point[4];
                    points[0].X = x;
                    points[0].Y = y - size;
                    points[1].X = x + size;
                    points[1].Y = y;
                    points[2].X = x;
                    points[2].Y = y + size;
                    points[3].X = x - size;
                    points[3].Y = y;
                    g.FillPolygon(fill, points);
                    g.DrawPolygon(pen, points);
                    if (pen != penLeft)
                        g.DrawLine(penLeft, points[0].X, points[0].Y + 1, points[3].X + 1, points[3].Y);
                    return;
                }

                case MarkerShape.Marble:
                    Engine3D.DrawSphere(g, left, top, diameter, diameter, fill, pen, true, color);
                    return;

                case MarkerShape.HorizontalLine:
                    // A one-pixel row at y is filled, then outlined by a rectangle one pixel
                    // larger on each side.
                    g.FillRectangle(fill, left, y, diameter + 1, 1);
                    g.DrawRectangle(pen, left - 1, y - 1, diameter + 2, 2);
                    return;

                case MarkerShape.VerticalLine:
                    g.FillRectangle(fill, x, top, 1, diameter + 1);
                    g.DrawRectangle(pen, x - 1, top - 1, 2, diameter + 2);
                    return;

                // The outlines are drawn first and the fills after, so the fill rows cover the
                // inner edges where the two bars cross.
                case MarkerShape.Cross:
                    g.DrawRectangle(pen, left - 1, y - 1, diameter + 2, 2);
                    g.DrawRectangle(pen, x - 1, top - 1, 2, diameter + 2);
                    g.FillRectangle(fill, left, y, diameter + 1, 1);
                    g.FillRectangle(fill, x, top, 1, diameter + 1);
                    return;

                case MarkerShape.InvertedTriangle:
                {
                    Point[] points = new Point[3];
                    points[0].X = x;
                    points[0].Y = y + size;
                    // The base runs along row top, from left to x+size, with the apex below the
                    // centre at y+size.
                    points[1].X = left;
                    points[1].Y = top;
                    points[2].X = x + size;
                    points[2].Y = top;
                    g.FillPolygon(fill, points);
                    g.DrawPolygon(pen, points);
                    if (pen != penLeft)
                        g.DrawLine(penLeft, left + 1, top + 1, points[2].X - 1, top + 1);
                    return;
                }

                case MarkerShape.X:
                {
                    // A temporary pen made from the fill brush draws the two centre diagonals.
                    // Each diagonal is flanked by pen lines shifted one pixel left and right, and
                    // short caps close the four ends; the temporary pen is disposed at the end.
                    Pen crossPen = ChartUtilities.CreatePen(fill);
                    g.DrawLine(pen, left - 1, top, right - 1, bottom);
                    g.DrawLine(crossPen, left, top, right, bottom);
                    g.DrawLine(pen, left + 1, top, right + 1, bottom);
                    g.DrawLine(pen, right - 1, top, left - 1, bottom);
                    g.DrawLine(crossPen, right, top, left, bottom);
                    g.DrawLine(pen, right + 1, top, left + 1, bottom);
                    g.DrawLine(pen, left - 1, top, left + 1, top);
                    g.DrawLine(pen, left - 1, bottom, left + 1, bottom);
                    g.DrawLine(pen, right - 1, top, right + 1, top);
                    g.DrawLine(pen, right - 1, bottom, right + 1, bottom);
                    crossPen.Dispose();
                    return;
                }

                // Many draws a grey rectangle, a grey circle and a triangle in the real brush,
                // each at size-1 and slightly offset. DrawMarker and DrawSeriesMarker resolve Many
                // through GetMarkerShape first, so they never pass it here.
                case MarkerShape.Many:
                    DrawMarkerGlyph(g, x - 1, y - 1, size - 1, MarkerShape.Rect, Brushes.Gray, Pens.Black, penLeft, monochrome, font, image, color);
                    DrawMarkerGlyph(g, x + 1, y + 1, size - 1, MarkerShape.Circle, Brushes.Gray, Pens.Black, penLeft, monochrome, font, image, color);
                    DrawMarkerGlyph(g, x, y + 2, size - 1, MarkerShape.Triangle, brush, pen, penLeft, monochrome, font, image, color);
                    return;
            }

            // A negative shape names a character by its absolute value, drawn centred on (x, y)
            // with the marker font; e.g. shape -65 draws the character with code 65.
            if ((int)shape < 0)
            {
                string text = new string((char)Math.Abs((int)shape), 1);
                StringFormat format = new StringFormat();
                format.Alignment = StringAlignment.Center;
                format.LineAlignment = StringAlignment.Center;
                g.DrawString(text, font, fill, x, y, format);
                format.Dispose();
            }
        }

        /// <summary>
        /// The box is filled first. With a separate penLeft, the top and left edges go one pixel
        /// inside in penLeft and the bottom and right edges in pen; otherwise one rectangle of side
        /// diameter spans left..right.
        /// </summary>
        private static void DrawRectMarker(ChartFX.WinForms.Internal.IGraphicsEx g, Brush fill, Pen pen, Pen penLeft, int left, int top, int right, int bottom, int diameter)
        {
            g.FillRectangle(fill, left, top, diameter, diameter);
            if (pen != penLeft)
            {
                g.DrawLine(penLeft, left + 1, top + 1, left + 1, bottom);
                g.DrawLine(penLeft, left + 1, top + 1, right, top + 1);
                g.DrawLine(pen, left, bottom, right, bottom);
                g.DrawLine(pen, right, top, right, bottom);
            }
            else
            {
                g.DrawRectangle(pen, left, top, diameter, diameter);
            }
        }
    }
}
