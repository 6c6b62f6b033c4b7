/*
 * Tests for drawing and labelling: each draws into an in-memory bitmap through GraphicsEx and
 * reads pixels back, or inspects painter and collection state. Drawing tests start from a cleared
 * white bitmap, so white means nothing was painted at that pixel. The Layout stub stands in for
 * the scale, so MarkPainter can run without a full chart.
 */
using System.Drawing;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartGalleryTests
    {
        [Fact]
        public void FlatPyramidWithoutBorderPenIsDrawn()
        {
            using (Bitmap bitmap = new Bitmap(100, 100))
            using (GraphicsEx g = new GraphicsEx(Graphics.FromImage(bitmap)))
            {
                Engine3D engine = new Engine3D(new Attributes3D(null));
                // Both pens are null, so the test checks that the flat pyramid is still filled and
                // that (30, 80), inside the span from (10, 10) to (50, 90), comes out blue.
                engine.Pyramid(g, new Point3D(10, 10, 0), new Point3D(50, 90, 10), Brushes.Blue, null, null,
                    Face.Front, Flag3D.None, 80, 0, 4);
                Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(30, 80).ToArgb());
            }
        }

        [Fact]
        public void WideSliceWallIsNotDrawnBelowTheGapOfThePie()
        {
            using (Bitmap bitmap = new Bitmap(200, 160))
            using (GraphicsEx g = new GraphicsEx(Graphics.FromImage(bitmap)))
            {
                g.Graphics.Clear(Color.White);
                Attributes3D view = new Attributes3D(null);
                view.Enabled = true;
                view.Shadow = Shadow.None;
                Engine3D engine = new Engine3D(view);
                engine.SelectColor(g, null, Color.Red, BorderEffect.None);
                Rectangle bounds = new Rectangle(20, 20, 160, 100);
                Rectangle inner = Rectangle.Empty;
                // From 150 clockwise to 30 degrees: the gap of the pie is at the front, around 90.
                engine.PieSlice(g, ref bounds, 150, 240, Brushes.Blue, new Pen(Color.Black), Flag3D.None, 20, ref inner, false, false);
                // (100, 130) lies straight below the middle of bounds (x 20 to 180, y 20 to 120),
                // under the gap, so no wall may cover it.
                Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(100, 130).ToArgb());
                // (176, 92) sits under the right rim at about 12 degrees. That angle is inside the
                // slice, so the red wall colour chosen above shows there.
                Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(176, 92).ToArgb());
            }
        }

        [Fact]
        public void LabelsOfPointsAboveEachOtherMoveApartAndStayVisible()
        {
            using (Bitmap bitmap = new Bitmap(200, 200))
            using (GraphicsEx g = new GraphicsEx(Graphics.FromImage(bitmap)))
            using (Font font = new Font(FontFamily.GenericSansSerif, 8f))
            {
                g.Graphics.Clear(Color.White);
                PointLabelOrganizer organizer = new PointLabelOrganizer();
                organizer.AutoArrange = true;
                // The two anchor points are only 12 pixels apart and both labels are centred above
                // their points, so they collide and the organizer must move them.
                organizer.MaximumCollisions = 1;
                organizer.Reset();
                DrawText top = new DrawText(Color.Black, StringAlignment.Center, StringAlignment.Far);
                organizer.AddLabel(top, "A", new Point(100, 100), 0, font, new SolidBrush(Color.Blue), null);
                organizer.AddLabel(top, "B", new Point(100, 112), 0, font, new SolidBrush(Color.Lime), null);
                organizer.Draw(g, false);
                // The upper label moves to the right of its point, the lower one below its point.
                Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(101, 94).ToArgb());
                Assert.Equal(Color.Lime.ToArgb(), bitmap.GetPixel(97, 113).ToArgb());
            }
        }

        /// <summary>
        /// Stub scale: coordinates map one to one, no flag, style or change is reported, there are
        /// no margins, and scrolling does nothing. This gives the painter just enough context to
        /// run.
        /// </summary>
        private sealed class Layout : ScaleInfoBase
        {
            internal override int LogicalToPhysical(int value) { return value; }
            internal override bool IsFlag(AttributesFlags flag) { return false; }
            internal override bool IsStyle(ChartStyles style) { return false; }
            internal override bool IsChangeAllowed(AllowChanges change) { return false; }
            internal override Rectangle[] GetMarginsArray() { return new Rectangle[0]; }
            internal override void ScrollDataTo(int position) { }
        }

        [Fact]
        public void LabelOfAHiddenPreviousPointLeavesTheCurrentPointInPlace()
        {
            DataValues data = new DataValues(null);
            ((IDataArrayEx)data.Y).SetSize(1, 2, true);
            MarkPainter painter = new MarkPainter((IGraphicsEx)null);
            painter.m_scaleInfo = new Layout();
            painter.m_scaleInfo.m_data = data;
            painter.m_attributesThis = new AttributesBase();
            painter.m_attributesThis.pointLabels.visible = true;
            painter.m_pointSign = 1;
            // The current point is 1, so the previous point whose label is handled is point 0. The
            // assertion checks that the index is not moved.
            painter.m_currentPoint = 1;
            painter.PaintCurrentPointLabel(Point.Empty, true);
            Assert.Equal(1, painter.m_currentPoint);
        }

        [Fact]
        public void GalleryIsRemovedFromACollectionWithNoRegisteredGalleries()
        {
            ExtensionCollection extensions = new ExtensionCollection();
            ChartFX.WinForms.Galleries.Line line = new ChartFX.WinForms.Galleries.Line();
            extensions.Add(line);
            // The collection holds only the one line gallery, so removing it must leave the count
            // at zero.
            extensions.Remove(line);
            Assert.Equal(0, extensions.Count);
        }
    }
}
