/*
 * Declares two partial highlight interfaces: the source gets ResetMouse, and IHighlightManager's
 * mouse methods take an IHighlightSource as their source.
 */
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
    public partial interface IHighlightObject
    {
    }
    public partial interface IHighlightSource
    {
        void ResetMouse();
    }
}
