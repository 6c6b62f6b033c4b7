using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms.Internal.Highlight
{
    public interface IHighlightObject
    {
        bool IsHighlight(Chart chart, object obj, HighlightEventArgs e);
    }
    public interface IHighlightSource
    {
        bool IsHighlight(Chart chart, Point point, HighlightEventArgs args);
        void ResetMouse();
    }
}
