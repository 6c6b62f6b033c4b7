/*
 * Projects 3D coordinates to screen points and draws boxes, trapezoids, cylinders, cones,
 * pyramids, spheres and pie slices on an IGraphicsEx. SelectView fits the plot box into the plot
 * rectangle and records the center, scale, offsets and depth range that Transform uses, applying
 * either the rotation and perspective from the shared Attributes3D or a fixed oblique shift.
 * SelectColor must run before the shape methods, since it creates the per-face brushes and pens
 * they read, and ReleaseGraphics, reached from EndPaint, Dispose or the next SelectColor, disposes
 * them. Faces are culled with IsPlaneVisible and IsVisible.
 */
namespace ChartFX.WinForms
{
    using ChartFX.WinForms.Internal;
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    internal sealed partial class Engine3D : IEngine3D, IDisposable
    {
        /// <summary>
        /// Oblique-mode shift per unit of depth: Transform moves x right and y up by depth times
        /// this value, so a point at depth 100 lands 35 pixels right and 35 pixels up. IsVisible
        /// also scales its oblique direction vectors by these constants.
        /// </summary>
        internal const double ObliqueScaleX = 0.35355;
        internal const double ObliqueScaleY = 0.35355;
        /// <summary>
        /// Upper bound on pyramid base sides; BuildBase clamps its side count to it and Pyramid
        /// sizes its base and top arrays by it, so every index BuildBase writes fits.
        /// </summary>
        private const int MaxSides = 0x20;
        /// <summary>
        /// Shared view settings (enabled flag, rotation, angles, perspective, shadow mode) read on
        /// every call rather than copied, so changes made to the object after construction take
        /// effect at once, as CreateDefault relies on.
        /// </summary>
        private Attributes3D attributes;
        /// <summary>
        /// Middle of the plot rectangle from SelectView; the rotated Transform turns points around
        /// it, with y flipped so it grows upward during rotation.
        /// </summary>
        private int centerX;
        private int centerY;
        /// <summary>
        /// Fit ratios from SelectView, at most 1.0, applied by ApplyScale after rotation; the
        /// constructor and each SelectView start them at 1.0 so the fitting pass measures unscaled
        /// extents.
        /// </summary>
        private double scaleX;
        private double scaleY;
        /// <summary>
        /// Screen shift added last in the rotated Transform, moving the scaled box to the middle of
        /// the plot rectangle.
        /// </summary>
        private int offsetX;
        private int offsetY;
        /// <summary>
        /// Range of transformed z over the eight plot-box corners, recorded by SelectView;
        /// ApplyPerspective maps a z inside it to a shrink factor.
        /// </summary>
        private int maxZ;
        private int minZ;
        /// <summary>
        /// Base colour from the last SelectColor call; CreateShadeBrush, Pyramid, Sphere and
        /// PieSlice derive their gradients and side shades from it.
        /// </summary>
        private Color color;
        /// <summary>
        /// Per-face brushes and pens created by SelectColor and disposed by ReleaseGraphics. A null
        /// topBrush means no per-face shading, which Plane, the round shapes and Sphere test for; a
        /// null frontBrush makes Plane and Trapezoid fill front faces with the caller's brush.
        /// </summary>
        private Brush frontBrush;
        private Brush topBrush;
        private Brush sideBrush;
        /// <summary>
        /// Pens for the raised border effect, created only when SelectColor runs in flat mode;
        /// DrawFlatCube uses them for the lower-right and upper-left edges, DrawFace for a
        /// one-pixel highlight.
        /// </summary>
        private Pen darkPen;
        private Pen lightPen;
        /// <summary>
        /// Outline that goes with the caller's brush whenever a per-face brush is missing; made
        /// from the caller's brush or, if that is null, from the plain colour.
        /// </summary>
        private Pen borderPen;
        private Pen topPen;
        private Pen sidePen;
        private Pen frontPen;
        /// <summary>
        /// Pen position shared by MoveTo3D and LineTo3D; every LineTo3D advances it to its own end
        /// point, so consecutive calls draw a connected polyline.
        /// </summary>
        private System.Drawing.Point currentPoint;
        /// <summary>
        /// Three-stop blend made on first use by CreateShadeBrush and then reused by every gradient
        /// it returns.
        /// </summary>
        private Blend highlightBlend;

        /// <summary>
        /// Builds an engine with 3D, rotation and both angles turned off, so Project drops z and
        /// shapes take the flat drawing paths. The settings are changed after the engine is built,
        /// which works because the engine keeps the same Attributes3D instance.
        /// </summary>
        internal static Engine3D CreateDefault()
        {
            Attributes3D settings = new Attributes3D(null);
            Engine3D engine = new Engine3D(settings);
            settings.AngleX = 0;
            settings.AngleY = 0;
            settings.Rotated = false;
            settings.Enabled = false;
            return engine;
        }

        /// <summary>
        /// Keeps the given attributes by reference; scale starts at 1.0 so Transform has a neutral
        /// scale before the first SelectView, while center and offsets start at 0.
        /// </summary>
        public Engine3D(Attributes3D attributes)
        {
            this.attributes = attributes;
            this.scaleX = 1.0;
            this.scaleY = 1.0;
        }

        /// <summary>
        /// Disposing only releases the brushes and pens made by SelectColor; a later SelectColor
        /// creates new ones.
        /// </summary>
        void IDisposable.Dispose()
        {
            this.ReleaseGraphics();
        }

        /// <summary>
        /// These interface members forward straight to the shared attributes, so they report the
        /// current settings on every read.
        /// </summary>
        int IEngine3D.AngleX =>
            this.attributes.AngleX;

        int IEngine3D.AngleY =>
            this.attributes.AngleY;

        bool IEngine3D.Rotated =>
            this.attributes.Rotated;

        Shadow IEngine3D.Shadow =>
            this.attributes.Shadow;

        internal bool Rotated =>
            this.attributes.Rotated;

        internal Shadow Shadow =>
            this.attributes.Shadow;

        /// <summary>
        /// Converts a 3D point to a screen point. With 3D disabled z is ignored; otherwise a copy
        /// goes through Transform, so the caller's point is not altered even though it is passed by
        /// ref.
        /// </summary>
        public System.Drawing.Point Project(ref Point3D point)
        {
            if (!this.attributes.Enabled)
            {
                return new System.Drawing.Point(point.x, point.y);
            }
            Point3D transformed = point;
            this.Transform(ref transformed);
            return new System.Drawing.Point(transformed.x, transformed.y);
        }

        /// <summary>
        /// Projects the first count points in order; points must hold at least count entries, and
        /// the result has exactly count elements.
        /// </summary>
        public System.Drawing.Point[] ProjectPolygon(Point3D[] points, int count)
        {
            System.Drawing.Point[] projected = new System.Drawing.Point[count];
            for (int i = 0; i < count; i++)
            {
                projected[i] = this.Project(ref points[i]);
            }
            return projected;
        }

        /// <summary>
        /// Maps a point in place to screen coordinates, using the rotated pipeline or, when
        /// rotation is off, the fixed oblique shift. The rotated pipeline depends on SelectView
        /// having set the center, scale, offsets and z range.
        /// </summary>
        public void Transform(ref Point3D point)
        {
            if (this.attributes.Rotated)
            {
                // Moves the origin to the plot center and turns y upward, so rotation and
                // perspective act around the plot center; the lines after them undo both before
                // scaling.
                point.x = point.x - this.centerX;
                point.y = this.centerY - point.y;
                this.attributes.Rotate(ref point);
                this.ApplyPerspective(ref point);
                // Back in screen coordinates before scaling, so ApplyScale works on absolute
                // positions; this is why SelectView scales its measured minimum and maximum and
                // then computes offsets to recenter the result.
                point.x = point.x + this.centerX;
                point.y = this.centerY - point.y;
                this.ApplyScale(ref point);
                point.x = point.x + this.offsetX;
                point.y = point.y + this.offsetY;
            }
            else
            {
                // Oblique mode: depth is read before z is rewritten, and x and y then shift by
                // that depth times the oblique factors; for example depth 40 moves the point 14
                // right and 14 up after truncation.
                int depth = point.z;
                point.z = point.z + (int)((-point.x * ObliqueScaleX) + (point.x * ObliqueScaleX));
                point.x = point.x + (int)(depth * ObliqueScaleX);
                point.y = point.y - (int)(depth * ObliqueScaleY);
            }
        }

        /// <summary>
        /// Has no effect; the projection changes only through SelectView.
        /// </summary>
        public void Resize(ref RECT clientRect, int width, int height, int depth)
        {
        }

        /// <summary>
        /// Fits the projected plot box into plotRect. It transforms the eight corners of the box
        /// spanning plotRect between nearZ and farZ with scale 1 and no offset, measures their
        /// screen extent, then picks scale factors and offsets that center the result in plotRect.
        /// </summary>
        public void SelectView(ref RECT clientRect, ref RECT plotRect, int nearZ, int farZ)
        {
            Point3D[] corners = new Point3D[8];
            double ratioX = 0.0;
            double ratioY = 0.0;
            // Reset before the corner transforms, since Transform applies the current scale and
            // offsets and the measurement must see raw rotated positions.
            this.scaleY = this.scaleX = 1.0;
            this.offsetY = this.offsetX = 0;
            this.centerX = (plotRect.right + plotRect.left) / 2;
            this.centerY = (plotRect.top + plotRect.bottom) / 2;
            // Corners 0 to 3 lie on the top edge: 0 and 1 at plotRect.left, 2 and 3 at
            // plotRect.right, with 0 and 3 at nearZ and 1 and 2 at farZ; the loop copies them to
            // plotRect.bottom as corners 4 to 7.
            corners[0].x = corners[1].x = plotRect.left;
            corners[0].y = corners[1].y = corners[2].y = corners[3].y = plotRect.top;
            corners[0].z = corners[3].z = nearZ;
            corners[1].z = corners[2].z = farZ;
            corners[2].x = corners[3].x = plotRect.right;
            for (int i = 4; i < 8; i++)
            {
                corners[i].x = corners[i - 4].x;
                corners[i].z = corners[i - 4].z;
                corners[i].y = plotRect.bottom;
            }
            // The first corner seeds every minimum and maximum, so the loop compares the other
            // seven; the else-if is enough because once min is at most max, one value cannot set a
            // new maximum and a new minimum together.
            this.Transform(ref corners[0]);
            this.minZ = this.maxZ = corners[0].z;
            int minX = corners[0].x;
            int maxX = corners[0].x;
            int minY = corners[0].y;
            int maxY = corners[0].y;
            for (int i = 1; i < 8; i++)
            {
                this.Transform(ref corners[i]);
                if (corners[i].x > maxX)
                {
                    maxX = corners[i].x;
                }
                else if (corners[i].x < minX)
                {
                    minX = corners[i].x;
                }
                if (corners[i].y > maxY)
                {
                    maxY = corners[i].y;
                }
                else if (corners[i].y < minY)
                {
                    minY = corners[i].y;
                }
                if (corners[i].z > this.maxZ)
                {
                    this.maxZ = corners[i].z;
                }
                else if (corners[i].z < this.minZ)
                {
                    this.minZ = corners[i].z;
                }
            }
            // Ratio of plot size to projected size. It stays 0.0 when the projected extent in that
            // direction is zero, and Math.Min caps it at 1.0, so the box is shrunk but never
            // enlarged; a plot width of 400 and a projected span of 500 give 0.8.
            if (minX != maxX)
            {
                ratioX = ((double)plotRect.Width) / ((double)(maxX - minX));
            }
            if (minY != maxY)
            {
                ratioY = ((double)plotRect.Height) / ((double)(maxY - minY));
            }
            ratioX = Math.Min(ratioX, 1.0);
            ratioY = Math.Min(ratioY, 1.0);
            // The extents are scaled as ApplyScale will scale the points, and each offset moves
            // the scaled box's midpoint onto the plot's midpoint. Example: a plot from 0 to 400
            // and a scaled span from -20 to 380 give offsetX = (0 + 20 + 400 - 380) / 2 = 20,
            // placing the box at 0 to 400.
            minX = (int)(ratioX * minX);
            maxX = (int)(ratioX * maxX);
            minY = (int)(ratioY * minY);
            maxY = (int)(ratioY * maxY);
            this.offsetX = (plotRect.left - minX + plotRect.right - maxX) / 2;
            this.offsetY = (plotRect.bottom - maxY + plotRect.top - minY) / 2;
            this.scaleX = ratioX;
            this.scaleY = ratioY;
        }

        /// <summary>
        /// Transforms (x, y, z) as a direction, without moving it to the plot center, and reports
        /// whether its z comes out negative, which the callers treat as facing the viewer. In
        /// oblique mode (50, 0, 0) gives z = -25 and counts as visible, while (0, 0, 50) gives z =
        /// 50 and does not.
        /// </summary>
        public bool IsVisible(int x, int y, int z, out Point3D result)
        {
            if (this.attributes.Rotated)
            {
                result.x = x;
                result.y = y;
                result.z = z;
                this.attributes.Rotate(ref result);
                this.ApplyPerspective(ref result);
            }
            else
            {
                result.x = (int)(x * ObliqueScaleX);
                result.y = (int)(y * ObliqueScaleY);
                result.z = ((-x / 2) + z) - ((y * 3) / 4);
            }
            return (result.z < 0);
        }

        /// <summary>
        /// Transforms the first three points and computes a normal from them component by
        /// component, returning true when its z is negative. Only three points are read, so the
        /// array needs at least three; swapping two of them flips the sign of every component.
        /// </summary>
        public bool IsPlaneVisible(ref Point3D[] points, out Point3D normal)
        {
            Point3D[] transformed = new Point3D[3];
            for (int i = 0; i < 3; i++)
            {
                transformed[i] = points[i];
                this.Transform(ref transformed[i]);
            }
            normal.x = ((transformed[0].y * (transformed[1].z - transformed[2].z)) + (transformed[1].y * (transformed[2].z - transformed[0].z))) + (transformed[2].y * (transformed[0].z - transformed[1].z));
            normal.y = ((transformed[0].z * (transformed[1].x - transformed[2].x)) + (transformed[1].z * (transformed[2].x - transformed[0].x))) + (transformed[2].z * (transformed[0].x - transformed[1].x));
            normal.z = ((transformed[0].x * (transformed[2].y - transformed[1].y)) + (transformed[1].x * (transformed[0].y - transformed[2].y))) + (transformed[2].x * (transformed[1].y - transformed[0].y));
            return (normal.z < 0);
        }

        /// <summary>
        /// Has no effect; the drawing resources come from SelectColor.
        /// </summary>
        public void BeginPaint()
        {
        }

        /// <summary>
        /// Releases the SelectColor resources, so SelectColor has to run again before shapes are
        /// drawn in the next paint pass.
        /// </summary>
        public void EndPaint()
        {
            this.ReleaseGraphics();
        }

        /// <summary>
        /// Prepares the pens and brushes that later shape calls use for one colour. Each call first
        /// disposes those of the previous call, then fills only what the current mode needs:
        /// raised-border pens in flat mode, a single side brush when shadows are off,
        /// light-dependent brushes for rotated views with non-fixed shadows, and fixed face colours
        /// otherwise.
        /// </summary>
        public void SelectColor(IGraphicsEx g, Brush brush, Color color, BorderEffect effect)
        {
            this.color = color;
            this.ReleaseGraphics();
            // borderPen is created on every call, since it is the fallback outline whenever a face
            // brush is missing.
            if (brush != null)
            {
                this.borderPen = ChartUtilities.PenFromBrush(brush);
            }
            else
            {
                this.borderPen = new Pen(color);
            }
            // Flat mode stops here; only a raised border adds pens, the first shade for the dark
            // edge and the third for the light one. The 3D face brushes stay null, so later calls
            // fall back to the caller's brush.
            if (!this.attributes.Enabled)
            {
                if (effect == BorderEffect.Raised)
                {
                    Color shade1;
                    Color shade2;
                    Color shade3;
                    Color shade4;
                    ChartUtilities.GetShades(color, out shade1, out shade2, out shade3, out shade4);
                    this.darkPen = new Pen(shade1);
                    this.lightPen = new Pen(shade3);
                }
                return;
            }
            // With shadows off only the side brush and pen exist; topBrush stays null, which
            // switches per-face shading off in Plane, the round shapes and Sphere.
            if (this.attributes.Shadow == Shadow.None)
            {
                this.sideBrush = new SolidBrush(color);
                this.sidePen = ChartUtilities.PenFromBrush(this.sideBrush);
                return;
            }
            // Each face colour scales the base colour by the magnitude of a transformed
            // direction's z plus 50, read as a percentage. Example: if the side direction (50, 0,
            // 0) comes out with z = -30, the side uses 80 percent of each channel, so a red of 200
            // becomes 160; alpha is kept as it is.
            if ((this.attributes.Shadow != Shadow.Fixed) && this.attributes.Rotated)
            {
                int red = color.R;
                int green = color.G;
                int blue = color.B;
                int alpha = color.A;
                Point3D normal;
                this.IsVisible(50, 0, 0, out normal);
                normal.z = Math.Abs(normal.z) + 50;
                this.sideBrush = new SolidBrush(ChartUtilities.ColorFromArgb(alpha, (red * normal.z) / 100, (green * normal.z) / 100, (blue * normal.z) / 100));
                this.IsVisible(0, -50, 0, out normal);
                normal.z = Math.Abs(normal.z) + 50;
                this.topBrush = new SolidBrush(ChartUtilities.ColorFromArgb(alpha, (red * normal.z) / 100, (green * normal.z) / 100, (blue * normal.z) / 100));
                this.IsVisible(0, 0, -50, out normal);
                normal.z = Math.Abs(normal.z) + 50;
                this.frontBrush = new SolidBrush(ChartUtilities.ColorFromArgb(alpha, (red * normal.z) / 100, (green * normal.z) / 100, (blue * normal.z) / 100));
                this.frontPen = ChartUtilities.PenFromBrush(this.frontBrush);
            }
            else
            {
                // Fixed or oblique shading takes its top and side colours from ChartUtilities.Get3DFaceColors.
                // frontBrush stays null, and callers then use their own brush for the front.
                Color topColor;
                Color sideColor;
                ChartUtilities.Get3DFaceColors(color, out topColor, out sideColor);
                this.sideBrush = new SolidBrush(sideColor);
                this.topBrush = new SolidBrush(topColor);
            }
            // The side and top pens match their brushes; the front pen exists only in the lit
            // branch above.
            this.sidePen = ChartUtilities.PenFromBrush(this.sideBrush);
            this.topPen = ChartUtilities.PenFromBrush(this.topBrush);
        }

        /// <summary>
        /// Fills a plane with a face brush chosen from its normal: positive z picks the side brush,
        /// otherwise negative x picks the front brush, and anything else the top brush. When
        /// topBrush is null, or the chosen brush is null, the caller's brush and borderPen are used
        /// instead; pen becomes DrawFace's outline.
        /// </summary>
        public void Plane(IGraphicsEx g, Point3D[] points, int count, Brush brush, Pen pen)
        {
            Brush fill;
            Pen border;
            if (this.topBrush == null)
            {
                fill = brush;
                border = this.borderPen;
            }
            else
            {
                Point3D normal;
                // The normal's components, not the returned flag, decide the face kind.
                this.IsPlaneVisible(ref points, out normal);
                if (normal.z > 0)
                {
                    fill = this.sideBrush;
                    border = this.sidePen;
                }
                else if (normal.x < 0)
                {
                    fill = this.frontBrush;
                    border = this.frontPen;
                }
                else
                {
                    fill = this.topBrush;
                    border = this.topPen;
                }
                if (fill == null)
                {
                    fill = brush;
                    border = this.borderPen;
                }
            }
            this.DrawFace(g, points, count, fill, border, pen, default(Face));
        }

        /// <summary>
        /// Projects the polygon, then fills and outlines it, skipping each step whose brush or pen
        /// is null; unlike DrawFace it has no border effect handling.
        /// </summary>
        public void Polygon3D(IGraphicsEx g, Point3D[] points, int count, Brush brush, Pen pen)
        {
            System.Drawing.Point[] projected = this.ProjectPolygon(points, count);
            if (brush != null)
            {
                g.FillPolygon(brush, projected);
            }
            if (pen != null)
            {
                g.DrawPolygonBorder(pen, projected);
            }
        }

        /// <summary>
        /// Projects and fills a polygon, then outlines it. The low 16 bits of face hold a
        /// BorderEffect: a raised effect replaces the outline with a light highlight along the
        /// first edge, any other effect outlines with outlinePen if one is given. A raised effect
        /// reads the first two points, so count must be at least 2.
        /// </summary>
        public void DrawFace(IGraphicsEx g, Point3D[] points, int count, Brush brush, Pen pen, Pen outlinePen, Face face)
        {
            System.Drawing.Point[] projected = new System.Drawing.Point[count];
            BorderEffect effect = (BorderEffect)((int)face & 0xffff);
            for (int i = 0; i < count; i++)
            {
                projected[i] = this.Project(ref points[i]);
            }
            if (brush != null)
            {
                g.FillPolygon(brush, projected);
                // When bit 0 of g.Smooth is set, the filled shape is also stroked with pen along
                // its own edge.
                if ((pen != null) && (((int)g.Smooth & 1) != 0))
                {
                    g.DrawPolygonBorder(pen, projected);
                }
            }
            if (effect != BorderEffect.Raised)
            {
                if (outlinePen != null)
                {
                    g.DrawPolygonBorder(outlinePen, projected);
                }
            }
            else if (this.lightPen != null)
            {
                // The highlight is drawn only when the first edge runs upward or level on screen,
                // its first point not above the second, shifted one pixel right and down.
                System.Drawing.Point[] edge = new System.Drawing.Point[] { projected[0], projected[1] };
                if (projected[0].Y >= projected[1].Y)
                {
                    edge[0].Offset(1, 1);
                    edge[1].Offset(1, 1);
                    g.DrawPolygonBorder(this.lightPen, edge);
                }
            }
        }

        /// <summary>
        /// Projects both ends separately and draws one segment; currentPoint is left as it was.
        /// </summary>
        public void DrawLine(IGraphicsEx g, Pen pen, int x1, int y1, int z1, int x2, int y2, int z2)
        {
            Point3D start;
            Point3D end;
            start.x = x1;
            start.y = y1;
            start.z = z1;
            System.Drawing.Point startPoint = this.Project(ref start);
            end.x = x2;
            end.y = y2;
            end.z = z2;
            System.Drawing.Point endPoint = this.Project(ref end);
            g.DrawLine(pen, startPoint.X, startPoint.Y, endPoint.X, endPoint.Y);
        }

        /// <summary>
        /// Starts a polyline by storing the projected point, without drawing.
        /// </summary>
        public void MoveTo3D(IGraphicsEx g, int x, int y, int z)
        {
            Point3D point;
            point.x = x;
            point.y = y;
            point.z = z;
            this.currentPoint = this.Project(ref point);
        }

        public void LineTo3D(IGraphicsEx g, Pen pen, int x, int y, int z)
        {
            Point3D target;
            target.x = x;
            target.y = y;
            target.z = z;
            System.Drawing.Point point = this.Project(ref target);
            g.DrawLine(pen, this.currentPoint.X, this.currentPoint.Y, point.X, point.Y);
            this.currentPoint = point;
        }

        /// <summary>
        /// Flat-mode box: draws the rectangle spanned by from and to in screen coordinates,
        /// ignoring z. The corners may come in any order; they are sorted so width and height are
        /// never negative. A transparent pen stops after the fill and shadow, before any border
        /// work.
        /// </summary>
        private void DrawFlatCube(IGraphicsEx g, ref Point3D from, ref Point3D to, Brush brush, Pen pen, Face face, Flag3D flags, BorderEffect effect)
        {
            int top = from.y;
            int bottom = to.y;
            if (to.y < from.y)
            {
                ChartUtilities.Swap(ref top, ref bottom);
            }
            int left = from.x;
            int right = to.x;
            if (to.x < from.x)
            {
                ChartUtilities.Swap(ref left, ref right);
            }
            int width = right - left;
            int height = bottom - top;
            if (brush != null)
            {
                g.FillRectangle(brush, left, top, width, height);
            }
            // The shadow strip is drawn after the fill, outside the rectangle along its right or
            // bottom edge.
            if (effect == BorderEffect.Shadow)
            {
                DrawShadow(g, left, top, width, height, (flags & Flag3D.Horizontal) != 0);
            }
            if ((pen != null) && (pen.Color == Color.Transparent))
            {
                return;
            }
            // Raised border: light lines along the top and, only with the Left face bit, the left
            // side, both one pixel inside; dark lines along the right and bottom. The light lines
            // also need from.x != to.x, and nothing at all is drawn for a zero-width or
            // zero-height box.
            if (effect == BorderEffect.Raised)
            {
                if ((width != 0) && (height != 0) && (this.lightPen != null) && (from.x != to.x))
                {
                    if ((face & Face.Left) != 0)
                    {
                        g.DrawLine(this.lightPen, left + 1, top + 1, left + 1, bottom);
                    }
                    g.DrawLine(this.lightPen, left + 1, top + 1, right, top + 1);
                }
                if ((width != 0) && (height != 0) && (this.darkPen != null))
                {
                    g.DrawLine(this.darkPen, right, top + 1, right, bottom);
                    g.DrawLine(this.darkPen, left, bottom, right, bottom);
                }
                return;
            }
            // CubeExactBorder trims one pixel from the width of a vertical box or from the height
            // of a horizontal one before outlining; a zero size stays zero.
            if ((flags & Flag3D.CubeExactBorder) != 0)
            {
                if ((flags & Flag3D.Horizontal) == 0)
                {
                    if (width != 0)
                    {
                        width--;
                    }
                }
                else if (height != 0)
                {
                    height--;
                }
            }
            if (pen == null)
            {
                return;
            }
            // A box with zero height or width collapses to a single line, so DrawRectangle is
            // reached only when both sizes are positive.
            if (height == 0)
            {
                g.DrawLine(pen, left, top, left + width, top);
            }
            else if (width == 0)
            {
                g.DrawLine(pen, left, top, left, top + height);
            }
            else
            {
                g.DrawRectangle(pen, left, top, width, height);
            }
        }

        /// <summary>
        /// A cuboid is a trapezoid with no offsets on its top and bottom edges.
        /// </summary>
        public void Cuboid(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, Face face, Flag3D flags)
        {
            this.Trapezoid(g, from, to, brush, pen, shadeBrush, face, flags, 0, 0);
        }

        /// <summary>
        /// Draws a box whose front face can be a trapezoid: bottomOffset moves the lower-left
        /// corner and topOffset the upper-right one. It orders the corners, culls and draws front
        /// or back, top or bottom, and right or left faces with the shared face brushes, then draws
        /// the edges itself when side borders are suppressed. In flat mode without offsets it hands
        /// off to DrawFlatCube.
        /// </summary>
        public void Trapezoid(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, Face face, Flag3D flags, int bottomOffset, int topOffset)
        {
            Point3D[] plane = new Point3D[4];
            BorderEffect effect = (BorderEffect)((int)face & 0xffff);
            bool raisedBorders = false;
            if ((flags & Flag3D.Horizontal) != 0)
            {
                // For horizontal boxes, exchanges the two face bits under mask 0xC0000 with the
                // two under 0x300000, leaving every other bit as it was.
                face = (Face)(((int)face & ~0x3C0000) | (((int)face >> 2) & 0xC0000) | (((int)face << 2) & 0x300000));
            }
            // x and z are sorted so from holds the smaller values; the face planes below depend on
            // that order.
            if (from.x > to.x)
            {
                ChartUtilities.Swap(ref from.x, ref to.x);
            }
            if (from.z > to.z)
            {
                ChartUtilities.Swap(ref from.z, ref to.z);
            }
            // y is swapped together with the offsets so the same four corner heights survive.
            // Example: from.y 100, to.y 20, bottomOffset 5 and topOffset 3 become from.y 25, to.y
            // 103, bottomOffset -3 and topOffset -5; the left edge still spans 25 to 100 and the
            // right edge 20 to 103.
            if ((from.y > to.y + bottomOffset) || (from.y + topOffset > to.y))
            {
                int temp = from.y;
                from.y = to.y + bottomOffset;
                to.y = temp + topOffset;
                temp = bottomOffset;
                bottomOffset = -topOffset;
                topOffset = -temp;
            }
            // DrawFlatCube is used only when 3D is off, both offsets are zero and side borders are
            // allowed; a flat trapezoid goes on below with just its front face.
            if (!this.attributes.Enabled && ((bottomOffset | topOffset) == 0) && ((face & Face.NoSideBorders) == 0))
            {
                this.DrawFlatCube(g, ref from, ref to, brush, pen, face, flags, effect);
                return;
            }
            // leftBottom is the lower end of the left edge and rightTop the upper end of the right
            // edge; the front plane runs through (from.x, from.y), (to.x, rightTop), (to.x, to.y)
            // and (from.x, leftBottom).
            int leftBottom = to.y + bottomOffset;
            int rightTop = from.y + topOffset;
            Pen leftPen = pen;
            Pen rightPen = pen;
            if (!this.attributes.Enabled)
            {
                // In flat mode the back, side, top and bottom face bits are cleared, so no top, bottom or
                // side faces are drawn.
                face &= ~(Face.Back | Face.Right | Face.Left | Face.Top | Face.Bottom);
                // Left-side edges take lightPen and right-side edges darkPen; both are null unless
                // SelectColor saw a raised effect in flat mode, and null pens are skipped below.
                if (effect == BorderEffect.Raised)
                {
                    leftPen = this.lightPen;
                    rightPen = this.darkPen;
                }
            }
            bool topDrawn = false;
            bool bottomDrawn = false;
            Brush sideFill = this.sideBrush;
            Pen sideBorder = this.sidePen;
            Brush topFill = this.topBrush;
            Pen topBorder = this.topPen;
            Pen shadePen = null;
            // A shade brush replaces the top fill of a vertical box or the side fill of a
            // horizontal one; its pen is created here and disposed at the end of the method.
            if (shadeBrush != null)
            {
                shadePen = ChartUtilities.PenFromBrush(shadeBrush);
                if ((flags & Flag3D.Horizontal) == 0)
                {
                    topFill = shadeBrush;
                    topBorder = shadePen;
                }
                else
                {
                    sideFill = shadeBrush;
                    sideBorder = shadePen;
                }
            }
            // With NoSideBorders the faces get a transparent outline, and the edges are drawn
            // separately afterwards.
            Pen facePen = ((face & Face.NoSideBorders) == 0) ? rightPen : Pens.Transparent;
            // nearZ and farZ name the depth of the drawn end face and of the opposite one; they
            // swap when the back face is drawn, so the edge lines below land on the visible face.
            int nearZ = from.z;
            int farZ = to.z;
            Brush fill;
            Pen border;
            Point3D normal;
            // A box of zero width has no front or back face to draw.
            if (from.x != to.x)
            {
                if (this.frontBrush == null)
                {
                    fill = brush;
                    border = this.borderPen;
                }
                else
                {
                    fill = this.frontBrush;
                    border = this.frontPen;
                }
                plane[0].x = plane[3].x = from.x;
                plane[1].x = plane[2].x = to.x;
                plane[0].y = from.y;
                plane[1].y = rightTop;
                plane[2].y = to.y;
                plane[3].y = leftBottom;
                // The front is drawn unless its normal z is positive; the back, built with the
                // same vertex order, is drawn only when its normal z is positive.
                if ((face & Face.Front) != 0)
                {
                    for (int i = 0; i < 4; i++)
                    {
                        plane[i].z = from.z;
                    }
                    this.IsPlaneVisible(ref plane, out normal);
                    if (normal.z <= 0)
                    {
                        this.DrawFace(g, plane, 4, fill, border, facePen, face);
                    }
                }
                if ((face & Face.Back) != 0)
                {
                    for (int i = 0; i < 4; i++)
                    {
                        plane[i].z = to.z;
                    }
                    this.IsPlaneVisible(ref plane, out normal);
                    if (normal.z > 0)
                    {
                        this.DrawFace(g, plane, 4, fill, border, facePen, face);
                        nearZ = to.z;
                        farZ = from.z;
                    }
                }
            }
            // Top and bottom need 3D on, nonzero depth, and a front outline that is not a single
            // vertical line.
            if (this.attributes.Enabled && (from.z != to.z) && ((from.x != to.x) || (from.y != rightTop) || (to.y != leftBottom)))
            {
                if (topFill == null)
                {
                    fill = brush;
                    border = this.borderPen;
                }
                else
                {
                    fill = topFill;
                    border = topBorder;
                }
                plane[0].x = plane[1].x = from.x;
                plane[2].x = plane[3].x = to.x;
                if ((face & Face.Top) != 0)
                {
                    plane[0].z = plane[3].z = from.z;
                    plane[1].z = plane[2].z = to.z;
                    plane[0].y = plane[1].y = from.y;
                    plane[2].y = plane[3].y = rightTop;
                    // topDrawn and bottomDrawn record which caps were painted, so the edge pass
                    // adds far-depth lines only for those.
                    if (this.IsPlaneVisible(ref plane, out normal))
                    {
                        topDrawn = true;
                        this.DrawFace(g, plane, 4, fill, border, facePen, face);
                    }
                }
                if ((face & Face.Bottom) != 0)
                {
                    plane[0].z = plane[3].z = to.z;
                    plane[1].z = plane[2].z = from.z;
                    plane[0].y = plane[1].y = leftBottom;
                    plane[2].y = plane[3].y = to.y;
                    if (this.IsPlaneVisible(ref plane, out normal))
                    {
                        bottomDrawn = true;
                        this.DrawFace(g, plane, 4, fill, border, facePen, face);
                    }
                }
            }
            // Side faces use the right pen as outline even when NoSideBorders made the other faces
            // borderless.
            facePen = rightPen;
            if (this.attributes.Enabled && (from.z != to.z))
            {
                if (sideFill == null)
                {
                    fill = brush;
                    border = this.borderPen;
                }
                else
                {
                    fill = sideFill;
                    border = sideBorder;
                }
                plane[0].z = plane[3].z = from.z;
                plane[1].z = plane[2].z = to.z;
                // A drawn right face already shows its outer edge, so RightBorder is cleared and
                // the edge pass skips it; LeftBorder is cleared the same way below.
                if ((face & Face.Right) != 0)
                {
                    for (int i = 0; i < 4; i++)
                    {
                        plane[i].x = to.x;
                    }
                    plane[0].y = plane[1].y = rightTop;
                    plane[2].y = plane[3].y = to.y;
                    if (this.IsPlaneVisible(ref plane, out normal))
                    {
                        this.DrawFace(g, plane, 4, fill, border, facePen, face);
                        face &= ~Face.RightBorder;
                    }
                }
                if ((face & Face.Left) != 0)
                {
                    for (int i = 0; i < 4; i++)
                    {
                        plane[i].x = from.x;
                    }
                    plane[0].y = plane[1].y = from.y;
                    plane[2].y = plane[3].y = leftBottom;
                    // The left face repeats the right face's vertex pattern on the opposite side,
                    // so it is drawn when its normal z is positive rather than when IsPlaneVisible
                    // returns true.
                    this.IsPlaneVisible(ref plane, out normal);
                    if (normal.z > 0)
                    {
                        this.DrawFace(g, plane, 4, fill, border, facePen, face);
                        face &= ~Face.LeftBorder;
                    }
                }
            }
            // A raised border in flat mode is drawn by the edge pass, with the left highlight
            // inset by one pixel.
            if (!this.attributes.Enabled && (effect == BorderEffect.Raised))
            {
                face |= Face.NoSideBorders;
                raisedBorders = true;
            }
            // Edge pass: lines from right to left along the top and bottom of the front outline at
            // nearZ, the same lines at farZ when that cap was drawn, then the left and right
            // vertical edges.
            if ((face & Face.NoSideBorders) != 0)
            {
                if (rightPen != null)
                {
                    if (topDrawn)
                    {
                        this.MoveTo3D(g, to.x, rightTop, farZ);
                        this.LineTo3D(g, rightPen, from.x, from.y, farZ);
                    }
                    this.MoveTo3D(g, to.x, rightTop, nearZ);
                    this.LineTo3D(g, rightPen, from.x, from.y, nearZ);
                    if (bottomDrawn)
                    {
                        this.MoveTo3D(g, to.x, to.y, farZ);
                        this.LineTo3D(g, rightPen, from.x, leftBottom, farZ);
                    }
                    this.MoveTo3D(g, to.x, to.y, nearZ);
                    this.LineTo3D(g, rightPen, from.x, leftBottom, nearZ);
                }
                if (((face & Face.LeftBorder) != 0) && (leftPen != null))
                {
                    int lineOffsetX;
                    int startOffsetY;
                    int endOffsetY;
                    // For a raised border the left highlight moves one pixel right and its ends
                    // follow the slopes of the top and bottom edges, using integer division.
                    // Example: a plain rectangle has both slopes 0, so both end offsets are -1 and
                    // the line runs from leftBottom - 1 up to from.y + 1 at from.x + 1.
                    if (raisedBorders && (to.x != from.x))
                    {
                        lineOffsetX = 1;
                        int slope = (from.y - rightTop) / (to.x - from.x);
                        endOffsetY = (slope >= 0) ? (slope - 1) : (-3 + slope);
                        slope = (to.y - leftBottom) / (to.x - from.x);
                        if (slope < 0)
                        {
                            startOffsetY = slope / 2;
                        }
                        else if (slope <= 0)
                        {
                            startOffsetY = -1;
                        }
                        else
                        {
                            startOffsetY = slope - 1;
                        }
                    }
                    else
                    {
                        lineOffsetX = startOffsetY = endOffsetY = 0;
                    }
                    // When the bottom cap was drawn the left edge starts at its far end and comes
                    // forward, so MoveTo3D and LineTo3D trace one connected path up the edge.
                    if (bottomDrawn)
                    {
                        this.MoveTo3D(g, from.x, leftBottom, farZ);
                        this.LineTo3D(g, leftPen, from.x, leftBottom, nearZ);
                    }
                    else
                    {
                        this.MoveTo3D(g, from.x + lineOffsetX, leftBottom + startOffsetY, nearZ);
                    }
                    this.LineTo3D(g, leftPen, from.x + lineOffsetX, from.y - endOffsetY, nearZ);
                    if (topDrawn)
                    {
                        this.LineTo3D(g, leftPen, from.x, from.y - endOffsetY, farZ);
                    }
                }
                // The right edge is drawn only if its bit survived the face pass; it runs up the
                // near face and back along the top when the top was drawn.
                if (((face & Face.RightBorder) != 0) && (rightPen != null))
                {
                    if (bottomDrawn)
                    {
                        this.MoveTo3D(g, to.x, to.y, farZ);
                        this.LineTo3D(g, rightPen, to.x, to.y, nearZ);
                    }
                    else
                    {
                        this.MoveTo3D(g, to.x, to.y, nearZ);
                    }
                    this.LineTo3D(g, rightPen, to.x, rightTop, nearZ);
                    if (topDrawn)
                    {
                        this.LineTo3D(g, rightPen, to.x, rightTop, farZ);
                    }
                }
            }
            if (shadeBrush != null)
            {
                shadePen.Dispose();
            }
        }

        public void EraseBkgnd(IGraphicsEx g, Color color)
        {
        }

        /// <summary>
        /// Quarter turn about (centerX, centerY): the offset (dx, dy) becomes (-dy, dx) and z is
        /// unchanged. Example: with center (0, 0), (10, 0) becomes (0, 10). The Point overload
        /// below does the same for screen points.
        /// </summary>
        private static void RotateAround(ref Point3D point, int centerX, int centerY)
        {
            int x = point.x;
            int y = point.y;
            point.x = centerX + (centerY - y);
            point.y = centerY - (centerX - x);
        }

        private static void RotateAround(ref System.Drawing.Point point, int centerX, int centerY)
        {
            int x = point.X;
            int y = point.Y;
            point.X = centerX + (centerY - y);
            point.Y = centerY - (centerX - x);
        }

        /// <summary>
        /// Shrinks x and y toward the origin by depth, with factor = 1 - (z - minZ) * Perspective /
        /// 200 / (maxZ - minZ); Perspective 100 gives 1 at minZ and 0.5 at maxZ. Nothing changes
        /// when perspective is 0 or the recorded z range is empty. Transform calls it on centered
        /// coordinates, so the shrink is toward the plot center.
        /// </summary>
        internal void ApplyPerspective(ref Point3D point)
        {
            if ((this.attributes.Perspective != 0) && ((this.maxZ - this.minZ) != 0))
            {
                double perspective = ((double)this.attributes.Perspective) / 200.0;
                double factor = 1.0 - ((((double)(point.z - this.minZ)) * perspective) / ((double)(this.maxZ - this.minZ)));
                point.x = (int)(((double)point.x) * factor);
                point.y = (int)(((double)point.y) * factor);
            }
        }

        /// <summary>
        /// Scales absolute screen coordinates; Transform applies it after moving points back from
        /// the plot center and before adding the offsets.
        /// </summary>
        internal void ApplyScale(ref Point3D point)
        {
            point.x = (int)(point.x * this.scaleX);
            point.y = (int)(point.y * this.scaleY);
        }

        /// <summary>
        /// Disposes every SelectColor resource and nulls each field, so a second call does nothing
        /// and the null checks elsewhere see no selected colour. The cached blend is left in place.
        /// </summary>
        internal void ReleaseGraphics()
        {
            if (this.frontBrush != null)
            {
                this.frontBrush.Dispose();
                this.frontBrush = null;
            }
            if (this.topBrush != null)
            {
                this.topBrush.Dispose();
                this.topBrush = null;
            }
            if (this.sideBrush != null)
            {
                this.sideBrush.Dispose();
                this.sideBrush = null;
            }
            if (this.borderPen != null)
            {
                this.borderPen.Dispose();
                this.borderPen = null;
            }
            if (this.sidePen != null)
            {
                this.sidePen.Dispose();
                this.sidePen = null;
            }
            if (this.frontPen != null)
            {
                this.frontPen.Dispose();
                this.frontPen = null;
            }
            if (this.darkPen != null)
            {
                this.darkPen.Dispose();
                this.darkPen = null;
            }
            if (this.lightPen != null)
            {
                this.lightPen.Dispose();
                this.lightPen = null;
            }
            if (this.topPen != null)
            {
                this.topPen.Dispose();
                this.topPen = null;
            }
        }

        /// <summary>
        /// Clips a polygon to the band minY..maxY, writing into target and returning its vertex
        /// count, or 0 when every y is less than minY or every y greater than maxY. Inside vertices
        /// are copied; each outside vertex is replaced by the crossings of its two adjacent edges
        /// with the band edge it lies beyond. target must allow up to two points per source vertex.
        /// </summary>
        internal static int ClipPolygon(Point3D[] source, Point3D[] target, int minY, int maxY, int count)
        {
            bool allBelow = true;
            bool allAbove = true;
            for (int i = 0; i < count; i++)
            {
                if (source[i].y >= minY)
                {
                    allBelow = false;
                }
                if (source[i].y <= maxY)
                {
                    allAbove = false;
                }
            }
            if (allBelow || allAbove)
            {
                return 0;
            }
            int result = 0;
            for (int i = 0; i < count; i++)
            {
                if ((source[i].y > maxY) || (source[i].y < minY))
                {
                    int limit = (source[i].y > maxY) ? maxY : minY;
                    int previous = i - 1;
                    if (previous < 0)
                    {
                        previous = count - 1;
                    }
                    int next = (i + 1) % count;
                    // Horizontal edges are skipped so InterpolateAtY never divides by zero; an
                    // interpolated point is kept only if its x and z lie between that edge's end
                    // values, inclusive.
                    if ((source[i].y - source[previous].y) != 0)
                    {
                        InterpolateAtY(ref source[previous], ref source[i], limit, ref target[result]);
                        if (IsBetween(target[result].x, source[previous].x, source[i].x) && IsBetween(target[result].z, source[previous].z, source[i].z))
                        {
                            result++;
                        }
                    }
                    if ((source[i].y - source[next].y) != 0)
                    {
                        InterpolateAtY(ref source[next], ref source[i], limit, ref target[result]);
                        if (IsBetween(target[result].x, source[next].x, source[i].x) && IsBetween(target[result].z, source[next].z, source[i].z))
                        {
                            result++;
                        }
                    }
                }
                else
                {
                    target[result].x = source[i].x;
                    target[result].y = source[i].y;
                    target[result].z = source[i].z;
                    result++;
                }
            }
            return result;
        }

        /// <summary>
        /// Integer linear interpolation at height y; callers ensure start.y != end.y. Example:
        /// start (0, 0, 0), end (10, 20, 40) and y = 5 give x = 50 / 20 = 2 after truncation and z
        /// = 10.
        /// </summary>
        private static void InterpolateAtY(ref Point3D start, ref Point3D end, int y, ref Point3D result)
        {
            result.x = (((y - start.y) * (end.x - start.x)) / (end.y - start.y)) + start.x;
            result.y = y;
            result.z = (((y - start.y) * (end.z - start.z)) / (end.y - start.y)) + start.z;
        }

        /// <summary>
        /// Inclusive range test that accepts the bounds in either order.
        /// </summary>
        private static bool IsBetween(int value, int first, int second)
        {
            return (value >= Math.Min(first, second)) && (value <= Math.Max(first, second));
        }

        /// <summary>
        /// Half-transparent hatched strip three pixels thick: to the right of a vertical box,
        /// starting 3 pixels below its top, or below a horizontal box, stopping 3 pixels short of
        /// its right edge.
        /// </summary>
        private static void DrawShadow(IGraphicsEx g, int x, int y, int width, int height, bool horizontal)
        {
            using (HatchBrush brush = new HatchBrush(HatchStyle.Percent50, Color.FromArgb(0x40, 0, 0, 0), Color.FromArgb(0x80, 0, 0, 0)))
            {
                if (!horizontal)
                {
                    g.FillRectangle(brush, x + width, y + 3, 3, height - 3);
                }
                else
                {
                    g.FillRectangle(brush, x, y + height, width - 3, 3);
                }
            }
        }

        /// <summary>
        /// Cylinder and Cone share DrawRoundShape; a cylinder has no taper, so height and offset
        /// are passed as 0.
        /// </summary>
        public void Cylinder(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, Face face, Flag3D flags)
        {
            this.DrawRoundShape(g, from, to, brush, pen, shadeBrush, false, face, flags, 0, 0);
        }

        public void Cone(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, Face face, Flag3D flags, int height, int offset)
        {
            this.DrawRoundShape(g, from, to, brush, pen, shadeBrush, true, face, flags, height, offset);
        }

        /// <summary>
        /// Draws a cylinder or cone along y, or along x with Flag3D.Horizontal. The body is one
        /// closed path: a half-ellipse arc on the rear rim and a reversed arc on the front rim, or
        /// a single point for a pointed cone, each arc drawn in an unprojected rectangle and mapped
        /// onto the projected rim by an affine matrix. The body gets a gradient fill, and the one
        /// end cap facing the viewer is drawn as an ellipse through the same matrix.
        /// </summary>
        private void DrawRoundShape(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, bool isCone, Face face, Flag3D flags, int height, int offset)
        {
            bool horizontal = (flags & Flag3D.Horizontal) != 0;
            Point3D[] outline = GetBaseOutline(ref from, ref to, height, offset, horizontal, isCone);
            if (!this.attributes.Enabled)
            {
                this.DrawFlatRoundShape(g, ref from, ref to, brush, pen, horizontal, isCone, outline);
                return;
            }
            // pointed is true for a cone that narrows to a point: height 0, or height minus offset
            // equal to the shape's length. Example: height 120, offset 20 and length 100 give a
            // point.
            bool pointed;
            if (!isCone)
            {
                pointed = false;
            }
            else if (height == 0)
            {
                pointed = true;
            }
            else if (horizontal)
            {
                pointed = (height - offset) == (to.x - from.x);
            }
            else
            {
                pointed = (height - offset) == (to.y - from.y);
            }
            // shaded also needs NoShadows cleared; it decides whether the cap uses the shade or
            // top brush.
            bool shaded = (this.topBrush != null) && ((face & Face.NoShadows) == 0);
            GraphicsPath path = new GraphicsPath();
            Rectangle rearBounds;
            Rectangle frontBounds;
            System.Drawing.Point[] rear = this.GetRearOutline(outline, horizontal, out rearBounds);
            System.Drawing.Point[] front = this.GetFrontOutline(outline, horizontal, out frontBounds);
            float startAngle;
            // Start of the visible half of each rim: from the view angles when rotated, or fixed
            // at 112.5 or -22.5 degrees otherwise, then converted by EllipseAngle for the rim
            // rectangle's proportions. A sweep of 180 degrees covers half the rim.
            if (this.attributes.Rotated)
            {
                startAngle = horizontal ? (float)this.attributes.CombinedAngle : -this.attributes.AngleY;
            }
            else
            {
                startAngle = horizontal ? 112.5f : -22.5f;
            }
            startAngle = (float)AngleMath.EllipseAngle((double)startAngle, (double)(rearBounds.Width / 2), (double)(rearBounds.Height / 2), horizontal);
            float sweepAngle = 180f;
            if (isCone)
            {
                this.AdjustConeArc(from, to, height, offset, rear, horizontal, ref startAngle, ref sweepAngle);
            }
            System.Drawing.Point gradientStart;
            System.Drawing.Point gradientEnd;
            System.Drawing.Point frontStart;
            System.Drawing.Point frontEnd;
            // The rear arc runs forward and the front arc runs back from its end, so together they
            // trace the body's outline before CloseFigure joins them.
            Matrix rearMatrix = AddArcSegment(path, rearBounds, rear, startAngle, sweepAngle, out gradientStart, out gradientEnd);
            Matrix frontMatrix = null;
            if (!pointed)
            {
                frontMatrix = AddArcSegment(path, frontBounds, front, startAngle + sweepAngle, -sweepAngle, out frontStart, out frontEnd);
            }
            else
            {
                // A pointed cone closes on its apex, added as a zero-length line at the front
                // outline's first point.
                path.AddLine(front[0], front[0]);
            }
            path.CloseFigure();
            // The gradient ends start as the corners of the path's bounds. Vertical shapes get a
            // horizontal gradient and unrotated horizontal ones a vertical gradient; rotated
            // horizontal ones get gradientStart moved to the same distance from gradientEnd,
            // perpendicular to the projected axis.
            if (!horizontal)
            {
                gradientEnd.Y = gradientStart.Y;
            }
            else if (!this.attributes.Rotated)
            {
                gradientEnd.X = gradientStart.X;
            }
            else
            {
                Point3D axisStart = new Point3D(from.x, from.y, from.z);
                Point3D axisEnd = new Point3D(to.x, from.y, from.z);
                System.Drawing.Point projectedStart = this.Project(ref axisStart);
                System.Drawing.Point projectedEnd = this.Project(ref axisEnd);
                // The axis direction comes from projecting two points along x at the start's y and
                // z; screen y is negated so the angle is measured with y pointing up.
                float axisAngle = (float)Math.Atan2((double)(-(projectedEnd.Y - projectedStart.Y)), (double)(projectedEnd.X - projectedStart.X));
                double distance = Math.Sqrt((double)(((gradientEnd.Y - gradientStart.Y) * (gradientEnd.Y - gradientStart.Y)) + ((gradientEnd.X - gradientStart.X) * (gradientEnd.X - gradientStart.X))));
                gradientStart.X = (int)(gradientEnd.X + (distance * Math.Sin((double)-axisAngle)));
                gradientStart.Y = (int)(gradientEnd.Y - (distance * Math.Cos((double)-axisAngle)));
            }
            // The body is painted only if at least one of the four side face bits is set; the caps
            // are decided separately below. The gradient brush is disposed only when
            // CreateShadeBrush made a new one.
            if ((face & (Face.Front | Face.Back | Face.Right | Face.Left)) != 0)
            {
                Brush bodyBrush = this.CreateShadeBrush(gradientStart, gradientEnd, brush);
                g.FillPath(bodyBrush, path);
                if (pen != null)
                {
                    g.DrawPath(pen, path);
                }
                if (bodyBrush != brush)
                {
                    bodyBrush.Dispose();
                }
            }
            path.Dispose();
            // reversed marks a shape drawn toward decreasing coordinates; it flips the axis
            // direction tested for visibility and swaps which Face bit names the front and rear
            // caps.
            bool reversed = horizontal ? (from.x > to.x) : (from.y > to.y);
            Point3D direction;
            bool frontVisible;
            if (horizontal)
            {
                frontVisible = this.IsVisible(reversed ? -100 : 100, 0, 0, out direction);
            }
            else
            {
                frontVisible = this.IsVisible(0, reversed ? -100 : 100, 0, out direction);
            }
            Face frontFace = reversed ? Face.Bottom : Face.Top;
            Face rearFace = reversed ? Face.Top : Face.Bottom;
            // A zero z means the axis lies flat in the screen plane and neither cap is drawn;
            // otherwise only one cap is drawn, the front one if it faces the viewer and is not a
            // point, else the rear one. Shaded caps take the caller's shade brush if given, else
            // topBrush.
            if (direction.z != 0)
            {
                Brush capBrush;
                if (shaded)
                {
                    capBrush = (shadeBrush != null) ? shadeBrush : this.topBrush;
                }
                else
                {
                    capBrush = brush;
                }
                if (frontVisible)
                {
                    if (((face & frontFace) != 0) && !pointed)
                    {
                        DrawEllipseEnd(g, frontMatrix, capBrush, pen, frontBounds);
                    }
                }
                else if ((face & rearFace) != 0)
                {
                    DrawEllipseEnd(g, rearMatrix, capBrush, pen, rearBounds);
                }
            }
            // The matrices from AddArcSegment are owned here; either can be null when its rim was
            // too small for an arc.
            if (rearMatrix != null)
            {
                rearMatrix.Dispose();
            }
            if (frontMatrix != null)
            {
                frontMatrix.Dispose();
            }
        }

        /// <summary>
        /// Builds four base points. Indices 0 and 1 describe the start end of the axis, and indices
        /// 2 and 3 describe the far end. For a cone, each end is inset toward the axis by an amount
        /// from ChartUtilities.MulDiv, based on offset, length and height.
        /// </summary>
        private static Point3D[] GetBaseOutline(ref Point3D from, ref Point3D to, int height, int offset, bool horizontal, bool isCone)
        {
            // The insets stay 0 for a cylinder. For a cone with height 0 the start end is inset by
            // the full half width and half depth, collapsing it onto the axis: for a vertical cone
            // points 0 and 1 meet, within one unit, at the middle of the from.y end.
            int startInsetX = 0;
            int endInsetX = 0;
            int startInsetZ = 0;
            int endInsetZ = 0;
            if (isCone)
            {
                int halfWidth = horizontal ? ((to.y - from.y) / 2) : ((to.x - from.x) / 2);
                int halfDepth = (to.z - from.z) / 2;
                if (height != 0)
                {
                    int length = horizontal ? (to.x - from.x) : (to.y - from.y);
                    startInsetZ = ChartUtilities.MulDiv(halfDepth, offset + length, height);
                    endInsetZ = ChartUtilities.MulDiv(halfDepth, offset, height);
                    startInsetX = ChartUtilities.MulDiv(halfWidth, offset + length, height);
                    endInsetX = ChartUtilities.MulDiv(halfWidth, offset, height);
                }
                else
                {
                    startInsetZ = halfDepth;
                    startInsetX = halfWidth;
                }
            }
            Point3D[] points = new Point3D[4];
            // Points 0 and 1 lie on the from.y end and points 2 and 3 on the to.y end; each pair
            // spans the inset x and z range diagonally, which is what GetRearOutline and
            // GetFrontOutline read the rim rectangles from.
            if (!horizontal)
            {
                points[0] = new Point3D(from.x + startInsetX, from.y, from.z + startInsetZ);
                points[1] = new Point3D(to.x - startInsetX, from.y, to.z - startInsetZ);
                points[2] = new Point3D(to.x - endInsetX, to.y, from.z + endInsetZ);
                points[3] = new Point3D(from.x + endInsetX, to.y, to.z - endInsetZ);
            }
            else
            {
                // The horizontal layout puts the end inset at from.x and the start inset at to.x,
                // so a horizontal cone with height 0 narrows at the to.x end.
                points[0] = new Point3D(from.x, from.y + endInsetX, from.z + endInsetZ);
                points[1] = new Point3D(to.x, from.y + startInsetX, to.z - startInsetZ);
                points[2] = new Point3D(to.x, to.y - startInsetX, from.z + startInsetZ);
                points[3] = new Point3D(from.x, to.y - endInsetX, to.z - endInsetZ);
            }
            return points;
        }

        /// <summary>
        /// Flat fallback: the gradient runs across the shape's width for vertical shapes or its
        /// height for horizontal ones. A cone is drawn as its four-point outline polygon, which
        /// Project reduces to x and y; a cylinder as the plain rectangle.
        /// </summary>
        private void DrawFlatRoundShape(IGraphicsEx g, ref Point3D from, ref Point3D to, Brush brush, Pen pen, bool horizontal, bool isCone, Point3D[] outline)
        {
            System.Drawing.Point gradientStart = new System.Drawing.Point(from.x, from.y);
            System.Drawing.Point gradientEnd = horizontal ? new System.Drawing.Point(from.x, to.y) : new System.Drawing.Point(to.x, from.y);
            Brush fill = this.CreateShadeBrush(gradientStart, gradientEnd, brush);
            if (isCone)
            {
                this.Polygon3D(g, outline, outline.Length, fill, pen);
            }
            else
            {
                Rectangle rect = new Rectangle(Math.Min(from.x, to.x), Math.Min(from.y, to.y), Math.Abs(to.x - from.x), Math.Abs(to.y - from.y));
                g.FillRectangle(fill, rect);
                if (pen != null)
                {
                    g.DrawRectangle(pen, rect);
                }
            }
            if (fill != brush)
            {
                fill.Dispose();
            }
        }

        /// <summary>
        /// Rear rim for the round shapes: three projected points and the unprojected rim rectangle,
        /// in z by y for horizontal shapes and in x by z for vertical ones. Matrix(rectangle,
        /// points) maps the rectangle's upper-left, upper-right and lower-left corners onto these
        /// three points in order, which is how AddArcSegment and DrawEllipseEnd place the rim.
        /// </summary>
        public System.Drawing.Point[] GetRearOutline(Point3D[] outline, bool horizontal, out Rectangle bounds)
        {
            Point3D[] corners = new Point3D[3];
            if (horizontal)
            {
                corners[0] = new Point3D(outline[0].x, outline[0].y, outline[0].z);
                corners[1] = new Point3D(outline[0].x, outline[0].y, outline[3].z);
                corners[2] = new Point3D(outline[0].x, outline[3].y, outline[0].z);
                bounds = new Rectangle(outline[0].z, outline[0].y, outline[3].z - outline[0].z, outline[3].y - outline[0].y);
            }
            else
            {
                corners[0] = new Point3D(outline[3].x, outline[2].y, outline[3].z);
                corners[1] = new Point3D(outline[2].x, outline[2].y, outline[3].z);
                corners[2] = new Point3D(outline[3].x, outline[2].y, outline[2].z);
                bounds = new Rectangle(outline[3].x, outline[2].z, outline[2].x - outline[3].x, outline[3].z - outline[2].z);
            }
            return this.ProjectPolygon(corners, 3);
        }

        /// <summary>
        /// Same for the opposite rim, at outline[1].x for horizontal shapes and outline[0].y for
        /// vertical ones; the vertical rectangle is one unit larger each way and uses the absolute
        /// depth.
        /// </summary>
        public System.Drawing.Point[] GetFrontOutline(Point3D[] outline, bool horizontal, out Rectangle bounds)
        {
            Point3D[] corners = new Point3D[3];
            if (horizontal)
            {
                corners[0] = new Point3D(outline[1].x, outline[1].y, outline[2].z);
                corners[1] = new Point3D(outline[1].x, outline[1].y, outline[1].z);
                corners[2] = new Point3D(outline[1].x, outline[2].y, outline[2].z);
                bounds = new Rectangle(outline[2].z, outline[1].y, outline[1].z - outline[2].z, outline[2].y - outline[1].y);
            }
            else
            {
                corners[0] = new Point3D(outline[0].x, outline[0].y, outline[1].z);
                corners[1] = new Point3D(outline[1].x, outline[0].y, outline[1].z);
                corners[2] = new Point3D(outline[0].x, outline[0].y, outline[0].z);
                bounds = new Rectangle(outline[0].x, outline[0].z, (outline[1].x - outline[0].x) + 1, Math.Abs(outline[1].z - outline[0].z) + 1);
            }
            return this.ProjectPolygon(corners, 3);
        }

        /// <summary>
        /// Adjusts the rim arc of a rotated cone. It projects the apex, compares its distance from
        /// the projected rim's center with the rim radius along one axis, and either shows the
        /// whole rim when the apex falls inside it or widens the arc on both sides by the tangent
        /// angle.
        /// </summary>
        private void AdjustConeArc(Point3D from, Point3D to, int height, int offset, System.Drawing.Point[] corners, bool horizontal, ref float startAngle, ref float sweepAngle)
        {
            if (!this.attributes.Rotated)
            {
                return;
            }
            if (corners[2].Y == corners[0].Y)
            {
                return;
            }
            // The radii come from integer halving before conversion, so a span of 7 pixels gives
            // 3.0; a zero radius leaves the arc unchanged.
            double radiusX = Math.Abs(corners[1].X - corners[2].X) / 2;
            double radiusY = Math.Abs(corners[0].Y - corners[2].Y) / 2;
            if ((radiusX == 0.0) || (radiusY == 0.0))
            {
                return;
            }
            double ellipseX = (corners[0].X + corners[1].X) / 2;
            double ellipseY = (corners[0].Y + corners[2].Y) / 2;
            double distanceX = 0.0;
            double distanceY;
            bool inside;
            if (horizontal)
            {
                Point3D apex = new Point3D((height != 0) ? ((from.x + height) - offset) : to.x, (from.y + to.y) / 2, (from.z + to.z) / 2);
                System.Drawing.Point projected = this.Project(ref apex);
                distanceX = projected.X - ellipseX;
                distanceY = ellipseY - projected.Y;
                // inside holds when the distance is at most the radius in size; a distance of 0
                // divides to positive infinity and also counts as inside. Only one axis is tested:
                // x for horizontal cones, y for vertical ones.
                inside = ((radiusX * radiusX) / (distanceX * distanceX)) >= 1.0;
            }
            else
            {
                Point3D apex = new Point3D((from.x + to.x) / 2, (height != 0) ? ((to.y - height) + offset) : from.y, (from.z + to.z) / 2);
                System.Drawing.Point projected = this.Project(ref apex);
                distanceY = ellipseY - projected.Y;
                inside = ((radiusY * radiusY) / (distanceY * distanceY)) >= 1.0;
            }
            if (inside)
            {
                startAngle = 0f;
                sweepAngle = 360f;
                return;
            }
            double tangentX;
            double tangentY;
            if (horizontal)
            {
                // Tangent point from an outside point at distance d: the contact lies r * r / d
                // along the axis and r * sqrt(1 - r * r / (d * d)) across it, then scaled by the
                // radius ratio onto the ellipse. For a circle of radius 3 at distance 5 that gives
                // 1.8 along and 2.4 across.
                tangentY = radiusY * Math.Sqrt(((distanceX * distanceX) - (radiusX * radiusX)) / (distanceX * distanceX));
                tangentX = (radiusX * radiusX) / distanceX;
                tangentX *= radiusX / radiusY;
            }
            else
            {
                tangentY = radiusX * Math.Sqrt(((distanceY * distanceY) - (radiusY * radiusY)) / (distanceY * distanceY));
                tangentX = (radiusY * radiusY) / distanceY;
                tangentY *= radiusY / radiusX;
            }
            // The tangent angle is converted through AngleMath.ToDegrees and then adjusted to the
            // ellipse's aspect in the same way as the start angle at the call site.
            double angle = AngleMath.ToDegrees(Math.Atan2(tangentX, tangentY));
            angle = AngleMath.EllipseAngle(angle, radiusX, radiusY, horizontal);
            // With an X angle above 90 the tangent angle changes sign. The arc then grows by twice
            // the angle, half on each side: an angle of 20 turns a start of 30 and sweep of 180
            // into 10 and 220.
            if (this.attributes.AngleX > 90)
            {
                angle = -angle;
            }
            startAngle = startAngle - (float)angle;
            sweepAngle = sweepAngle + (float)(angle * 2.0);
        }

        /// <summary>
        /// Adds one rim to the path: an arc drawn in bounds and mapped by Matrix(bounds, corners)
        /// onto the projected rim, or, when bounds is 2 pixels or thinner either way, a straight
        /// line between the first two corners whose direction follows the sign of startAngle.
        /// Returns the matrix, which the caller disposes and which is null in the line case, plus
        /// the corners of the whole path's bounds so far.
        /// </summary>
        private static Matrix AddArcSegment(GraphicsPath path, Rectangle bounds, System.Drawing.Point[] corners, float startAngle, float sweepAngle, out System.Drawing.Point topLeft, out System.Drawing.Point bottomRight)
        {
            Matrix matrix = null;
            if ((bounds.Width > 2) && (bounds.Height > 2))
            {
                GraphicsPath arc = new GraphicsPath();
                arc.AddArc(bounds, startAngle, sweepAngle);
                matrix = new Matrix(bounds, corners);
                arc.Transform(matrix);
                path.AddPath(arc, true);
                arc.Dispose();
            }
            else if (startAngle > 0f)
            {
                path.AddLine(corners[0].X, corners[0].Y, corners[1].X, corners[1].Y);
            }
            else
            {
                path.AddLine(corners[1].X, corners[1].Y, corners[0].X, corners[0].Y);
            }
            RectangleF extent = path.GetBounds();
            topLeft = new System.Drawing.Point((int)extent.X, (int)extent.Y);
            bottomRight = new System.Drawing.Point((int)extent.Right, (int)extent.Bottom);
            return matrix;
        }

        /// <summary>
        /// Returns the caller's brush when shadows are off or start and end are at most 2 pixels
        /// apart; otherwise a new linear gradient that the caller must dispose. The blend puts
        /// shade2 at both ends and the base colour in the middle.
        /// </summary>
        private Brush CreateShadeBrush(System.Drawing.Point start, System.Drawing.Point end, Brush brush)
        {
            if (this.attributes.Shadow == Shadow.None)
            {
                return brush;
            }
            if (AngleMath.Distance(start, end) <= 2.0)
            {
                return brush;
            }
            Color shade1;
            Color shade2;
            Color shade3;
            Color shade4;
            ChartUtilities.GetShades(this.color, out shade1, out shade2, out shade3, out shade4);
            if (this.highlightBlend == null)
            {
                this.highlightBlend = new Blend(3) {
                    Factors = new float[] { 0f, 1f, 0f },
                    Positions = new float[] { 0f, 0.5f, 1f }
                };
            }
            return new LinearGradientBrush(start, end, shade2, this.color) { Blend = this.highlightBlend };
        }

        /// <summary>
        /// Draws an end cap by setting g.Transform to the rim matrix, so an ellipse inscribed in
        /// the unprojected bounds lands on the projected rim, then restoring the previous
        /// transform. A null matrix, from a rim too thin for an arc, draws nothing, and if
        /// assigning the transform throws, the cap is skipped.
        /// </summary>
        private static void DrawEllipseEnd(IGraphicsEx g, Matrix matrix, Brush brush, Pen pen, Rectangle bounds)
        {
            if (matrix == null)
            {
                return;
            }
            Matrix saved = g.Transform;
            try
            {
                g.Transform = matrix;
            }
            catch
            {
                return;
            }
            if (brush != null)
            {
                g.FillEllipse(brush, bounds.X, bounds.Y, bounds.Width, bounds.Height);
            }
            if (pen != null)
            {
                g.DrawEllipse(pen, bounds.X, bounds.Y, bounds.Width, bounds.Height);
            }
            g.Transform = saved;
        }

        /// <summary>
        /// Draws a pyramid or frustum with up to 32 sides whose base lies at to.y and whose top is
        /// a point or a smaller polygon at from.y. Horizontal pyramids are built as vertical ones
        /// after a quarter turn of from and to about the center, and each side plane and cap gets a
        /// quarter turn before drawing. Visible sides are culled by normal and shaded by their
        /// position around the base; flat mode draws outline lines instead of caps.
        /// </summary>
        public void Pyramid(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, Face face, Flag3D flags, int height, int offset, int sides)
        {
            BorderEffect effect = (BorderEffect)((int)face & 0xffff);
            Point3D originalFrom = from;
            Point3D originalTo = to;
            // outlinePen is the caller's pen only with InternalBorder; otherwise shaded faces get
            // no separate outline and unshaded ones get a pen made from their brush.
            Pen outlinePen = ((flags & Flag3D.InternalBorder) != 0) ? pen : null;
            Point3D[] basePoints = new Point3D[MaxSides];
            Point3D[] topPoints = new Point3D[MaxSides];
            Point3D[] plane = new Point3D[4];
            int centerX = (from.x + to.x) / 2;
            int centerY = (from.y + to.y) / 2;
            int centerZ = (from.z + to.z) / 2;
            bool horizontal = (flags & Flag3D.Horizontal) != 0;
            // odd is taken from the x sum before the quarter turn; when it is odd, a horizontal
            // pyramid's to.y is reduced by one after the turn.
            bool odd = ((from.x + to.x) & 1) != 0;
            if (horizontal)
            {
                RotateAround(ref from, centerX, centerY);
                RotateAround(ref to, centerX, centerY);
                if (from.x > to.x)
                {
                    ChartUtilities.Swap(ref from.x, ref to.x);
                }
                if (odd)
                {
                    to.y = to.y - 1;
                }
            }
            // inverted means the from.y end lies below the base on screen; the side vertex order
            // and the cap face bits are flipped for it.
            bool inverted = from.y > to.y;
            int length = to.y - from.y;
            int width = to.x - from.x;
            int depth = to.z - from.z;
            int halfWidth = width / 2;
            int halfDepth = depth / 2;
            bool pointed = true;
            int count;
            double step;
            // With a non-zero height, the base and the top are both inset toward the axis using
            // ChartUtilities.MulDiv with offset and offset + length, as GetBaseOutline does for cones.
            if (height != 0)
            {
                int insetX = ChartUtilities.MulDiv(halfWidth, offset, height);
                int insetZ = ChartUtilities.MulDiv(halfDepth, offset, height);
                count = BuildBase(sides, centerX, to.y, centerZ, halfWidth - insetX, halfDepth - insetZ, basePoints, out step, -1);
                insetX = ChartUtilities.MulDiv(halfWidth, offset + length, height);
                insetZ = ChartUtilities.MulDiv(halfDepth, offset + length, height);
                if (horizontal)
                {
                    pointed = (height - offset) == (to.x - from.x);
                }
                else
                {
                    pointed = (height - offset) == (to.y - from.y);
                }
                if (!pointed)
                {
                    BuildBase(sides, centerX, from.y, centerZ, halfWidth - insetX, halfDepth - insetZ, topPoints, out step, -1);
                }
            }
            else
            {
                // With height 0 the base takes the full half width and depth and its rightmost
                // points are pinned to to.x; pointed stays true, so the sides meet at the apex.
                count = BuildBase(sides, centerX, to.y, centerZ, halfWidth, halfDepth, basePoints, out step, to.x);
            }
            // The side loop starts at the middle index, (count - 1) / 2, moved by the rounded Y
            // view angle over step when rotated and wrapped by count. Example: four sides and no
            // rotation start at side 1.
            int current = (count - 1) / 2;
            if (this.attributes.Rotated)
            {
                current += (int)Math.Floor((AngleMath.NormalizeDegrees(this.attributes.AngleY) / step) + 0.5);
                current %= count;
            }
            // Shading needs 3D on, shadows not None and NoShadow clear; divisor is 3 or 2 times
            // the side count and sets how dark the sides get.
            bool shaded = this.attributes.Enabled && (this.attributes.Shadow != Shadow.None) && ((flags & Flag3D.NoShadow) == 0);
            Color shade = this.color;
            int red;
            int green;
            int blue;
            int alpha;
            int divisor;
            if (shaded)
            {
                red = shade.R;
                green = shade.G;
                blue = shade.B;
                alpha = shade.A;
                // Example for four pointed sides: divisor 12 and half 2, so ShadeColor gives the
                // sides distances 0, 1, 2 and 1, and a red of 120 becomes 120, 80, 40 and 80.
                divisor = count * ((pointed || (height != 0)) ? 3 : 2);
            }
            else
            {
                red = green = blue = 0;
                alpha = 255;
                divisor = 1;
            }
            int half = count / 2;
            int planeCount = pointed ? 3 : 4;
            System.Drawing.Point[] flatOutline = null;
            // The flat outline is a triangle or quadrilateral: two base points at to.y from base
            // indices 1 and 3, the leftmost and rightmost when there are four sides, then either
            // the apex at the center or the two top points at from.y in reverse order, so the
            // points run around the shape.
            if (!this.attributes.Enabled && ((height != 0) || pointed))
            {
                flatOutline = new System.Drawing.Point[planeCount];
                flatOutline[0].X = basePoints[1].x;
                flatOutline[0].Y = to.y;
                flatOutline[1].X = basePoints[3].x;
                flatOutline[1].Y = to.y;
                flatOutline[2].Y = from.y;
                if (pointed)
                {
                    flatOutline[2].X = (from.x + to.x) / 2;
                }
                else
                {
                    flatOutline[2].X = topPoints[3].x;
                    flatOutline[3].X = topPoints[1].x;
                    flatOutline[3].Y = from.y;
                }
                if (horizontal)
                {
                    for (int i = 0; i < planeCount; i++)
                    {
                        RotateAround(ref flatOutline[i], centerX, centerY);
                    }
                }
            }
            Point3D normal;
            // A pyramid of zero length has no side faces.
            if (to.y != from.y)
            {
                int index = current;
                for (int side = 0; side < count; side++)
                {
                    int next = (index + 1) % count;
                    // For an inverted pyramid the pair is swapped so the vertex order reverses;
                    // the swap also leaves the next index in index, which is why index is advanced
                    // only when not inverted.
                    if (inverted)
                    {
                        ChartUtilities.Swap(ref index, ref next);
                    }
                    FillSidePlane(pointed, plane, ref from, ref to, basePoints, topPoints, index, next);
                    if (horizontal)
                    {
                        for (int i = 0; i < planeCount; i++)
                        {
                            RotateAround(ref plane[i], centerX, centerY);
                        }
                    }
                    if (this.IsPlaneVisible(ref plane, out normal))
                    {
                        if (shaded)
                        {
                            // The colour follows the loop counter side, not the base index, so the
                            // first side drawn gets the full colour. Each face gets its own brush
                            // and pen, disposed right after.
                            Color faceColor = ShadeColor(side, alpha, red, green, blue, count, half, divisor);
                            Brush faceBrush = new SolidBrush(faceColor);
                            Pen facePen = new Pen(faceColor);
                            this.DrawFace(g, plane, planeCount, faceBrush, facePen, outlinePen, default(Face));
                            facePen.Dispose();
                            faceBrush.Dispose();
                        }
                        else
                        {
                            // Without shading, faces use the caller's brush, outlined by
                            // outlinePen or by a pen made from that brush, which is disposed here.
                            Pen sideOutline = (outlinePen != null) ? outlinePen : new Pen(brush);
                            this.Polygon3D(g, plane, planeCount, brush, sideOutline);
                            if (outlinePen == null)
                            {
                                sideOutline.Dispose();
                            }
                        }
                    }
                    if (!inverted)
                    {
                        index = next;
                    }
                }
            }
            // The flat outline is drawn only with internal borders off and either a border effect
            // or a pen that is not transparent.
            if (!this.attributes.Enabled && ((flags & Flag3D.InternalBorder) == 0) && ((effect != default(BorderEffect)) || ((pen != null) && (pen.Color != Color.Transparent))))
            {
                if (flatOutline == null)
                {
                    this.DrawFlatCube(g, ref originalFrom, ref originalTo, null, pen, face, flags, effect);
                }
                else
                {
                    Pen edgePen;
                    if (effect == BorderEffect.Raised)
                    {
                        // For a raised border, the slanted edge uses the shade of the side at a
                        // quarter turn. The pen returned by ChartUtilities.CreateEdgePen is new, so it is
                        // disposed after use.
                        Color edgeColor = ShadeColor(count / 4, alpha, red, green, blue, count, half, divisor);
                        edgePen = ChartUtilities.CreateEdgePen(pen, edgeColor, effect);
                    }
                    else
                    {
                        edgePen = pen;
                    }
                    // The left slanted edge, from the first point to the last, and the top edge
                    // use the caller's pen; the right slanted edge and the bottom use edgePen,
                    // which differs only for a raised border.
                    g.DrawLine(pen, flatOutline[0].X, flatOutline[0].Y, flatOutline[planeCount - 1].X, flatOutline[planeCount - 1].Y);
                    if (((face & Face.Top) != 0) && !pointed)
                    {
                        g.DrawLine(pen, flatOutline[2].X, flatOutline[2].Y, flatOutline[3].X, flatOutline[3].Y);
                    }
                    g.DrawLine(edgePen, flatOutline[1].X, flatOutline[1].Y, flatOutline[2].X, flatOutline[2].Y);
                    if ((face & Face.Bottom) != 0)
                    {
                        g.DrawLine(edgePen, flatOutline[0].X, flatOutline[0].Y, flatOutline[1].X, flatOutline[1].Y);
                    }
                    if (effect == BorderEffect.Raised)
                    {
                        edgePen.Dispose();
                    }
                }
            }
            // Caps are drawn only in 3D.
            if (!this.attributes.Enabled)
            {
                return;
            }
            Brush capBrush;
            if (shaded)
            {
                capBrush = (shadeBrush != null) ? shadeBrush : this.topBrush;
            }
            else
            {
                capBrush = brush;
            }
            // The axis direction toward the top end is tested; the top cap is drawn if it faces
            // the viewer and the pyramid is not pointed, otherwise the base cap if its face bit is
            // set. Inversion swaps which Face bit belongs to each cap.
            Face topFace = inverted ? Face.Bottom : Face.Top;
            Face baseFace = inverted ? Face.Top : Face.Bottom;
            bool topVisible;
            if (horizontal)
            {
                topVisible = this.IsVisible(inverted ? -100 : 100, 0, 0, out normal);
                // Only the cap that may be drawn gets the quarter turn.
                Point3D[] cap = topVisible ? topPoints : basePoints;
                for (int i = 0; i < count; i++)
                {
                    RotateAround(ref cap[i], centerX, centerY);
                }
            }
            else
            {
                topVisible = this.IsVisible(0, inverted ? -100 : 100, 0, out normal);
            }
            if (topVisible)
            {
                if (((face & topFace) != 0) && !pointed)
                {
                    this.Polygon3D(g, topPoints, count, capBrush, outlinePen);
                }
            }
            else if ((face & baseFace) != 0)
            {
                this.Polygon3D(g, basePoints, count, capBrush, outlinePen);
            }
        }

        /// <summary>
        /// Fills points with a regular polygon at height y: x is radiusX times a sine and z is
        /// radiusZ times a cosine about the center, rounded to nearest. The (cosine, sine) pair is
        /// turned by -2π / sides each step with the angle-difference formulas instead of calling
        /// Sin and Cos per point. Returns the clamped count and the step angle in radians.
        /// </summary>
        private static int BuildBase(int sides, int centerX, int y, int centerZ, int radiusX, int radiusZ, Point3D[] points, out double step, int edgeX)
        {
            // The side count becomes its absolute value clamped to 2..32; the returned count, not
            // the argument, is the number of points written.
            sides = Math.Max(Math.Abs(sides), 2);
            sides = Math.Min(sides, MaxSides);
            double angle = (2.0 * Math.PI) / ((double)sides);
            double sin = Math.Sin(angle);
            double cos = Math.Cos(angle);
            double cosine = 1.0;
            double sine = 0.0;
            // Example with four sides and radius 10: the points go to (cx, cz + 10), (cx - 10,
            // cz), (cx, cz - 10) and (cx + 10, cz).
            for (int i = 0; i < sides; i++)
            {
                points[i].y = y;
                points[i].x = centerX + ((int)Math.Floor((radiusX * sine) + 0.5));
                points[i].z = centerZ + ((int)Math.Floor((radiusZ * cosine) + 0.5));
                double nextCosine = (cosine * cos) + (sine * sin);
                sine = (sine * cos) - (cosine * sin);
                cosine = nextCosine;
            }
            step = angle;
            // An edgeX of -1 skips the pinning; otherwise every point sharing the largest x moves
            // to edgeX, so tied points move together.
            if (edgeX == -1)
            {
                return sides;
            }
            int maxX = int.MinValue;
            int maxIndex = -1;
            for (int i = 0; i < sides; i++)
            {
                if (points[i].x > maxX)
                {
                    maxIndex = i;
                    maxX = points[i].x;
                }
            }
            if (maxIndex == -1)
            {
                return sides;
            }
            for (int i = 0; i < sides; i++)
            {
                if (points[i].x == maxX)
                {
                    points[i].x = edgeX;
                }
            }
            return sides;
        }

        /// <summary>
        /// Builds one side face from base points first and second: a triangle up to the apex at the
        /// center of the from.y end when pointed, otherwise a quad from the top pair down to the
        /// base pair. Listing second before first sets the vertex order that IsPlaneVisible tests.
        /// </summary>
        private static void FillSidePlane(bool pointed, Point3D[] plane, ref Point3D from, ref Point3D to, Point3D[] basePoints, Point3D[] topPoints, int first, int second)
        {
            if (pointed)
            {
                plane[0].y = from.y;
                plane[0].x = (from.x + to.x) / 2;
                plane[0].z = (from.z + to.z) / 2;
                plane[1].y = plane[2].y = to.y;
                plane[1].x = basePoints[second].x;
                plane[1].z = basePoints[second].z;
                plane[2].x = basePoints[first].x;
                plane[2].z = basePoints[first].z;
                return;
            }
            plane[0].y = from.y;
            plane[1].y = to.y;
            plane[2].y = to.y;
            plane[3].y = from.y;
            plane[0].x = topPoints[second].x;
            plane[1].x = basePoints[second].x;
            plane[2].x = basePoints[first].x;
            plane[3].x = topPoints[first].x;
            plane[0].z = topPoints[second].z;
            plane[1].z = basePoints[second].z;
            plane[2].z = basePoints[first].z;
            plane[3].z = topPoints[first].z;
        }

        /// <summary>
        /// Darkens each channel by 4 * distance / divisor of itself, where distance counts sides
        /// from index 0 going either way around a ring of count sides; integer arithmetic
        /// truncates.
        /// </summary>
        private static Color ShadeColor(int index, int alpha, int red, int green, int blue, int count, int half, int divisor)
        {
            int distance = (index < half) ? index : (count - index);
            return ChartUtilities.ColorFromArgb(alpha, red - ((distance * red * 4) / divisor), green - ((distance * green * 4) / divisor), blue - ((distance * blue * 4) / divisor));
        }

        /// <summary>
        /// Draws a sphere as a circle of the given screen radius around the projected center; a
        /// radius of 0 draws nothing. Shading follows the same topBrush test as the other shapes.
        /// </summary>
        public void Sphere(IGraphicsEx g, Point3D center, int radius, Brush brush, Pen pen)
        {
            if (radius == 0)
            {
                return;
            }
            System.Drawing.Point point = this.Project(ref center);
            bool shaded = this.topBrush != null;
            DrawSphere(g, point.X - radius, point.Y - radius, radius * 2, radius * 2, brush, pen, shaded, this.color);
        }

        /// <summary>
        /// Unshaded spheres get a plain fill and outline. Shaded ones get a path gradient over the
        /// ellipse, the fourth shade at a center point a third of the way down fading to the second
        /// shade at the rim; the path and brush are disposed here.
        /// </summary>
        public static void DrawSphere(IGraphicsEx g, int x, int y, int width, int height, Brush brush, Pen pen, bool shaded, Color color)
        {
            if (!shaded)
            {
                g.FillEllipse(brush, x, y, width, height);
                g.DrawEllipse(pen, x, y, width, height);
                return;
            }
            GraphicsPath path = new GraphicsPath();
            path.AddEllipse(x, y, width, height);
            PathGradientBrush gradient = new PathGradientBrush(path);
            path.Dispose();
            Color shade1;
            Color shade2;
            Color shade3;
            Color shade4;
            ChartUtilities.GetShades(color, out shade1, out shade2, out shade3, out shade4);
            gradient.CenterColor = shade4;
            gradient.CenterPoint = new PointF(x + (width / 2), y + (height / 3));
            gradient.SurroundColors = new Color[] { shade2 };
            g.FillEllipse(gradient, x, y, width, height);
            g.DrawEllipse(pen, x, y, width, height);
            gradient.Dispose();
        }

        /// <summary>
        /// Draws the top face of a pie slice, or of a ring segment when PieHole is set, and returns
        /// its path for the caller to dispose. The fill covers the whole shape; with InternalBorder
        /// the whole path is outlined, otherwise only the curved edges are stroked.
        /// </summary>
        private static GraphicsPath DrawPieBody(IGraphicsEx g, ref Rectangle bounds, double startAngle, double sweepAngle, Pen pen, Brush brush, Flag3D flags, ref Rectangle innerBounds)
        {
            GraphicsPath path = new GraphicsPath();
            if ((flags & Flag3D.PieHole) == 0)
            {
                path.AddPie(bounds, (float)startAngle, (float)sweepAngle);
                g.FillPath(brush, path);
                // An OutOfMemoryException while stroking is swallowed, so a failed outline still
                // leaves the fill; GDI+ reports some drawing failures with this exception.
                try
                {
                    if ((flags & Flag3D.InternalBorder) != 0)
                    {
                        g.DrawPath(pen, path);
                    }
                    else
                    {
                        g.DrawArc(pen, bounds.Left, bounds.Top, bounds.Width, bounds.Height, startAngle, sweepAngle);
                    }
                }
                catch (OutOfMemoryException)
                {
                }
            }
            else
            {
                path.AddArc(bounds, (float)startAngle, (float)sweepAngle);
                // The inner arc runs backward from the end angle, so the two arcs and CloseFigure
                // form one ring outline.
                path.AddArc(innerBounds, (float)(startAngle + sweepAngle), (float)(-sweepAngle));
                path.CloseFigure();
                g.FillPath(brush, path);
                try
                {
                    if ((flags & Flag3D.InternalBorder) != 0)
                    {
                        g.DrawPath(pen, path);
                    }
                    else
                    {
                        g.DrawArc(pen, bounds.Left, bounds.Top, bounds.Width, bounds.Height, startAngle, sweepAngle);
                        g.DrawArc(pen, innerBounds.Left, innerBounds.Top, innerBounds.Width, innerBounds.Height, startAngle + sweepAngle, -sweepAngle);
                    }
                }
                catch (OutOfMemoryException)
                {
                }
            }
            return path;
        }

        /// <summary>
        /// Draws a pie slice: in flat mode only the top face, optionally with a radial gradient; in
        /// 3D the walls visible below the top, then the top face over them, then the two flat cut
        /// faces when drawCuts is set. The pen's alignment is switched to Inset and stays changed
        /// for the caller.
        /// </summary>
        public void PieSlice(IGraphicsEx g, ref Rectangle bounds, double startAngle, double sweepAngle, Brush brush, Pen pen, Flag3D flags, int depth, ref Rectangle innerBounds, bool drawCuts, bool gradient)
        {
            Color shade1;
            Color shade2;
            Color shade3;
            Color shade4;
            ChartUtilities.GetShades(this.color, out shade1, out shade2, out shade3, out shade4);
            pen.Alignment = PenAlignment.Inset;
            GraphicsPath path;
            Blend blend;
            if (!this.attributes.Enabled)
            {
                // Without a gradient the flat slice is just the top face from DrawPieBody.
                if (!gradient)
                {
                    path = DrawPieBody(g, ref bounds, startAngle, sweepAngle, pen, brush, flags, ref innerBounds);
                    path.Dispose();
                    return;
                }
                // A gradient flat slice uses a path gradient over the whole ellipse, with shade2
                // at its center and the base colour around it; a ring uses extra stops set from
                // the share of width taken by the ring. Example: bounds 200 wide and an inner
                // width of 100 give ratio 0.5 and stops at 0, 0.2, about 0.301, 0.5 and 1.
                path = new GraphicsPath();
                path.AddEllipse(bounds);
                PathGradientBrush radial = new PathGradientBrush(path);
                path.Dispose();
                if ((flags & Flag3D.PieHole) == 0)
                {
                    blend = new Blend(3) {
                        Factors = new float[] { 1f, 0f, 0f },
                        Positions = new float[] { 0f, 0.2f, 1f }
                    };
                }
                else
                {
                    float ratio = (((float)bounds.Width) - ((float)innerBounds.Width)) / bounds.Width;
                    blend = new Blend(5) {
                        Factors = new float[] { 1f, 0f, 0f, 1f, 1f },
                        Positions = new float[] { 0f, ratio / 2.5f, ratio / 1.66f, ratio, 1f }
                    };
                }
                radial.Blend = blend;
                radial.CenterColor = shade2;
                radial.SurroundColors = new Color[] { this.color };
                path = DrawPieBody(g, ref bounds, startAngle, sweepAngle, pen, radial, flags, ref innerBounds);
                radial.Dispose();
                path.Dispose();
                return;
            }
            double start = startAngle;
            double end = startAngle + sweepAngle;
            // The start and end angles are passed through AngleMath.Normalize before being compared with
            // 180. The original startAngle and sweepAngle are still used for the arcs.
            AngleMath.Normalize(ref start);
            AngleMath.Normalize(ref end);
            LinearGradientBrush gradientBrush = null;
            Brush wallBrush;
            // Walls use the plain side brush when shadows are off, otherwise a horizontal gradient
            // across the slice's bounds whose blend is set per wall below and which is disposed
            // before the top face is drawn.
            if (this.attributes.Shadow == Shadow.None)
            {
                wallBrush = this.sideBrush;
            }
            else
            {
                gradientBrush = new LinearGradientBrush(bounds, shade2, this.color, LinearGradientMode.Horizontal);
                wallBrush = gradientBrush;
            }
            // GDI+ measures angles clockwise from the positive x axis, so 0 to 180 degrees is the
            // lower half of the ellipse. The inner wall of a ring shows on the upper half, so it
            // is drawn when either end lies past 180 or the slice spans more than 180 degrees.
            if (((flags & Flag3D.PieHole) != 0) && ((start > 180.0) || (end > 180.0) || (Math.Abs(sweepAngle) > 180.0)))
            {
                if (gradientBrush != null)
                {
                    // Blend 1, 0, 1 puts the base colour at both sides and shade2 in the middle,
                    // the reverse of the outer wall's blend.
                    blend = new Blend(3) {
                        Factors = new float[] { 1f, 0f, 1f },
                        Positions = new float[] { 0f, 0.5f, 1f }
                    };
                    gradientBrush.Blend = blend;
                }
                // The inner wall is bounded by the inner arc and the same arc moved down by depth,
                // each grown by one pixel on every side, traced forward then back.
                Rectangle innerBottom = new Rectangle(new System.Drawing.Point(innerBounds.Left, innerBounds.Top + depth), innerBounds.Size);
                path = new GraphicsPath();
                path.AddArc(innerBounds.Left - 1, innerBounds.Top - 1, innerBounds.Width + 2, innerBounds.Height + 2, (float)startAngle, (float)sweepAngle);
                path.AddArc(innerBottom.Left - 1, innerBottom.Top - 1, innerBottom.Width + 2, innerBottom.Height + 2, (float)(startAngle + sweepAngle), (float)(-sweepAngle));
                path.CloseFigure();
                if ((flags & Flag3D.InternalBorder) == 0)
                {
                    g.DrawArc(pen, bounds.Left, bounds.Top, bounds.Width, bounds.Height, startAngle, sweepAngle);
                    g.DrawArc(pen, innerBounds.Left, innerBounds.Top, innerBounds.Width, innerBounds.Height, startAngle + sweepAngle, -sweepAngle);
                }
                else
                {
                    g.DrawPath(pen, path);
                }
                g.FillPath(wallBrush, path);
                path.Dispose();
            }
            // The outer wall shows on the lower half, so it is drawn when either end lies below
            // 180 or the slice spans more than 180 degrees; its arc range is then clipped to
            // 0..180.
            if ((start < 180.0) || (end < 180.0) || (Math.Abs(sweepAngle) > 180.0))
            {
                if (gradientBrush != null)
                {
                    blend = new Blend(3) {
                        Factors = new float[] { 0f, 1f, 0f },
                        Positions = new float[] { 0f, 0.5f, 1f }
                    };
                    gradientBrush.Blend = blend;
                }
                Rectangle bottom = new Rectangle(new System.Drawing.Point(bounds.Left, bounds.Top + depth), bounds.Size);
                int passes = 1;
                bool split = false;
                // A slice that covers more than 180° while both ends are on the near half wraps
                // across the far side. Its near wall is then drawn in two pieces: one from the start
                // to the edge of the near half it runs into, and one from the other edge to the end.
                if ((Math.Abs(sweepAngle) > 180.0) && (start < 180.0) && (end < 180.0))
                {
                    // passes counts down in the loop condition, so the first pass sees 1 and the
                    // second 0. Example: start 150 and sweep 240, with the end normalized to 30,
                    // draw 150 to 180 in the first pass and 0 to 30 in the second.
                    passes = 2;
                    split = true;
                }
                while (passes-- != 0)
                {
                    float from = (float)start;
                    float to = (float)end;
                    if (split)
                    {
                        if (passes == 1)
                        {
                            if (sweepAngle > 0.0)
                            {
                                to = 180f;
                            }
                            else
                            {
                                from = 180f;
                            }
                        }
                        else if (sweepAngle < 0.0)
                        {
                            to = 0f;
                        }
                        else
                        {
                            from = 0f;
                        }
                    }
                    // An end past 180 moves to whichever edge of the lower half the sweep enters
                    // from or leaves toward. Example: start 300 and sweep 90, with the end
                    // normalized to 30, give a wall from 0 to 30.
                    if (from > 180f)
                    {
                        from = (sweepAngle < 0.0) ? 180f : 0f;
                    }
                    if (to > 180f)
                    {
                        to = (sweepAngle < 0.0) ? 0f : 180f;
                    }
                    // If both ends land on 180, one moves to 0, so the wall covers the whole lower
                    // half instead of nothing.
                    if ((from == 180f) && (to == 180f))
                    {
                        if (sweepAngle < 0.0)
                        {
                            to = 0f;
                        }
                        else
                        {
                            from = 0f;
                        }
                    }
                    // The wall is the top arc and the same arc depth pixels lower, traced forward
                    // then back and joined by CloseFigure; Winding keeps overlapping parts filled.
                    path = new GraphicsPath();
                    path.AddArc(bounds.Left, bounds.Top, bounds.Width, bounds.Height, from, to - from);
                    path.AddArc(bottom.Left, bottom.Top, bottom.Width, bottom.Height, to, from - to);
                    path.CloseFigure();
                    path.FillMode = System.Drawing.Drawing2D.FillMode.Winding;
                    g.FillPath(wallBrush, path);
                    if ((flags & Flag3D.InternalBorder) == 0)
                    {
                        g.DrawArc(pen, bounds.Left, bounds.Top, bounds.Width, bounds.Height, (double)from, (double)(to - from));
                        g.DrawArc(pen, bottom.Left, bottom.Top, bounds.Width, bounds.Height, (double)to, (double)(from - to));
                        // Where the wall ends at 0 or 180 degrees, a vertical line at the
                        // ellipse's right or left extreme closes its side, spanning the depth plus
                        // one pixel.
                        int middleY = (bounds.Y + bounds.Bottom) / 2;
                        if ((to == 0f) || (from == 0f))
                        {
                            g.DrawLine(pen, bounds.Right, middleY, bounds.Right, middleY + depth + 1);
                        }
                        if ((to == 180f) || (from == 180f))
                        {
                            g.DrawLine(pen, bounds.X, middleY, bounds.X, middleY + depth + 1);
                        }
                    }
                    else
                    {
                        g.DrawPath(pen, path);
                    }
                    path.Dispose();
                }
            }
            if (gradientBrush != null)
            {
                gradientBrush.Dispose();
            }
            // The top face is drawn last, over the walls.
            path = DrawPieBody(g, ref bounds, startAngle, sweepAngle, pen, brush, flags, ref innerBounds);
            if (!drawCuts)
            {
                path.Dispose();
                return;
            }
            // The cut faces use the top path's corner points: a start point (type 0) adds itself,
            // a line point (type 1) adds its previous point and itself, and a point carrying the
            // close flag (128) adds itself, while Bezier points add nothing. The cut array has
            // four slots.
            System.Drawing.Point[] cut = new System.Drawing.Point[4];
            PointF[] pathPoints = path.PathPoints;
            byte[] pathTypes = path.PathTypes;
            int cutCount = 0;
            for (int i = 0; i < pathPoints.Length; i++)
            {
                PointF point = pathPoints[i];
                if (pathTypes[i] == 0)
                {
                    cut[cutCount++] = new System.Drawing.Point((int)point.X, (int)point.Y);
                }
                else if (pathTypes[i] == 1)
                {
                    cut[cutCount++] = new System.Drawing.Point((int)pathPoints[i - 1].X, (int)pathPoints[i - 1].Y);
                    cut[cutCount++] = new System.Drawing.Point((int)point.X, (int)point.Y);
                }
                else if ((pathTypes[i] & 128) != 0)
                {
                    cut[cutCount++] = new System.Drawing.Point((int)point.X, (int)point.Y);
                }
            }
            System.Drawing.Point[] side = new System.Drawing.Point[4];
            // A cut face is the quad from one top point to another and down by depth, drawn only
            // when the two points are more than one pixel apart in x in the direction of the
            // sweep; cut[0] pairs with cut[3] and cut[1] with cut[2], both filled with sideBrush.
            if (((sweepAngle > 0.0) && ((cut[0].X + 1) < cut[3].X)) || ((sweepAngle < 0.0) && (cut[0].X > (cut[3].X + 1))))
            {
                side[0] = cut[0];
                side[1] = cut[3];
                side[2] = cut[3];
                side[2].Y += depth;
                side[3] = cut[0];
                side[3].Y += depth;
                g.FillPolygon(this.sideBrush, side);
                g.DrawPolygon(pen, side);
            }
            if (((sweepAngle > 0.0) && ((cut[2].X + 1) < cut[1].X)) || ((sweepAngle < 0.0) && (cut[2].X > (cut[1].X + 1))))
            {
                side[0] = cut[1];
                side[1] = cut[2];
                side[2] = cut[2];
                side[2].Y += depth;
                side[3] = cut[1];
                side[3].Y += depth;
                g.FillPolygon(this.sideBrush, side);
                g.DrawPolygon(pen, side);
            }
            path.Dispose();
        }
    }
}
