/*
 * Declares the delegate types the chart raises its events through; each takes the sender and an
 * argument object of the event-args type that matches its name.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	// Handlers of the chart's events whose argument classes are part of the chart core.
	public delegate void AxisEventHandler(object sender, AxisEventArgs e);
	public delegate void AxisLabelEventHandler(object sender, AxisLabelEventArgs e);
	public delegate void ChangedByUserEventHandler(object sender, ChangedByUserEventArgs e);
	public delegate void CommandUIEventHandler(object sender, CommandUIEventArgs e);
	public delegate void ConditionalAttributesEventHandler(object sender, ConditionalAttributesEventArgs e);
	public delegate void GetTipEventHandler(object sender, GetTipEventArgs e);
	/// <summary>
	/// HighlightingEventArgs derives from HitTestEventArgs, so a handler here also reads the hit
	/// type, series and point, and may swap the resolver.
	/// </summary>
	public delegate void HighlightingEventHandler(object sender, HighlightingEventArgs e);
	/// <summary>
	/// A handler that sets Handled stops the chart's own handling of the mouse event.
	/// </summary>
	public delegate void HitTestEventHandler(object sender, HitTestEventArgs e);
	public delegate void PointLabelEventHandler(object sender, PointLabelEventArgs e);
	public delegate void UserZoomingEventHandler(object sender, UserZoomingEventArgs e);
}
