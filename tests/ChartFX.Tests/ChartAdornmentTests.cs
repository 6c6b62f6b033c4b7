/*
 * Three tests of chart adornments. The first checks that measuring an edge with
 * SimpleBorderCore.DrawEdge, with no graphics passed and the Adjust flag set, only narrows the
 * rectangle. The second checks that an ImageBackground with no image fills with the color it is
 * given. The third checks that a two-color vertical gradient still paints with its default effect
 * area after its Position and Factor lists have been read.
 */
using System;
using System.Drawing;
using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartAdornmentTests
    {
        [Fact]
        public void MeasuringAnEdgeWithAMiddleFillOnlyShrinksTheRectangle()
        {
            Rectangle rect = new Rectangle(0, 0, 20, 10);
            SimpleBorderCore.DrawEdge(null, ref rect, BorderCoreType.Outer | BorderCoreType.Inner,
                BorderCoreFlag.Rect | BorderCoreFlag.Middle | BorderCoreFlag.Adjust, Color.Gray, false);
            // Each side loses two pixels, so the 20 by 10 rectangle at the origin becomes 16 (20 -
            // 4) by 6 (10 - 4) at (2, 2).
            Assert.Equal(new Rectangle(2, 2, 16, 6), rect);
        }

        [Fact]
        public void ImageBackgroundWithoutImageIsFilledWithTheGivenColor()
        {
            using (Bitmap bitmap = new Bitmap(10, 10))
            {
                using (Graphics g = Graphics.FromImage(bitmap))
                    new ImageBackground().Draw(g, new Rectangle(0, 0, 10, 10), Color.Red);
                // ARGB values are compared because Color equality also compares names, and a pixel
                // read back never equals the named Color.Red.
                Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(5, 5).ToArgb());
            }
        }

        [Fact]
        public void TwoColorGradientKeepsItsEffectAreaAfterPositionAndFactorAreRead()
        {
            GradientBackground gradient = new GradientBackground(GradientType.Vertical);
            gradient.ColorFrom = Color.Black;
            gradient.ColorTo = Color.White;
            // Position and Factor are read before drawing on purpose, since the test is that
            // reading them leaves the two-color behavior intact.
            Assert.Empty(gradient.Position);
            Assert.Empty(gradient.Factor);
            using (Bitmap bitmap = new Bitmap(10, 100))
            {
                using (Graphics g = Graphics.FromImage(bitmap))
                    gradient.Draw(g, new Rectangle(0, 0, 10, 100), Color.Empty);
                // With the default effect area of 20, the end color is reached a fifth of the way down.
                Assert.True(bitmap.GetPixel(5, 50).R > 240);
            }
        }
    }
}
