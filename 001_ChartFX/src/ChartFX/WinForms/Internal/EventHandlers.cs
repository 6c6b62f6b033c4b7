using System;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms.Internal
{
	// Handlers of the chart's events whose argument classes are part of the chart core.
	public delegate void CommandEventHandler(object sender, CommandsEventArgs e);
	public delegate void DrawItemCmdEventHandler(object sender, DrawItemCmdEventArgs e);
	public delegate void MeasureItemCmdEventHandler(object sender, MeasureItemCmdEventArgs e);
	public delegate void PaintMarkerEventHandler(object sender, PaintMarkerEventArgs e);
	public delegate void RenderItemCmdEventHandler(object sender, RenderItemCmdEventArgs e);
}
