using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	// The chart as the client of its dockable frame: what the frame paints behind its bars, and the
	// chart painted into the frame's inside rectangle when the frame paints to a bitmap or metafile.
	public partial class Chart
	{
		void IFrameClient.GetAdornmentInfo(ref AdornmentInfo info)
		{
			info.host = this;
			info.adornmentBack = frame.Background;
			info.clrBack = BackColor;
		}

		void IFrameClient.PaintClient(PaintBar paintBar, IGraphicsEx gx, ref Rectangle r)
		{
			// As the draw surface does on screen: the scale follows the rectangle, then the chart
			// paints into it. Print passes mark the scale as printing.
			((IAmbient)this).UpdateScaleInfo(gx, (paintBar & PaintBar.Print) != 0, r);
			BeginPaintBar(paintBar | PaintBar.Complete | PaintBar.Client, gx);
		}
	}
}
