using System.Drawing;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartSurfaceTests
    {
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
            painter.m_currentPoint = 1;
            painter.PaintCurrentPointLabel(Point.Empty, true);
            Assert.Equal(1, painter.m_currentPoint);
        }
    }
}
