using System;

/// <summary>
/// Sent to the nodes of a gauge before it paints: the canvas their images are made on and the
/// gauge's width in pixels.
/// </summary>
internal sealed class DigitalUpdateEventArgs : EventArgs
{
	private readonly GaugeCanvas canvas;

	private readonly int physicalWidth;

	public DigitalUpdateEventArgs(GaugeCanvas canvas, int physicalWidth)
	{
		this.canvas = canvas;
		this.physicalWidth = physicalWidth;
	}

	public GaugeCanvas GetCanvas()
	{
		return this.canvas;
	}

	public int PhysicalWidth
	{
		get { return this.physicalWidth; }
	}
}
