using System;
using System.Drawing.Drawing2D;

/// <summary>
/// Limits an element's shadows to a path, in the units the element is drawn in.
/// </summary>
internal sealed class Clipper : IDisposable
{
	private readonly GraphicsPath path;

	private readonly ClipMode mode;

	public Clipper(GraphicsPath path, ClipMode mode)
	{
		this.path = path;
		this.mode = mode;
	}

	/// <summary>The path shadows are limited to.</summary>
	public GraphicsPath Path()
	{
		return this.path;
	}

	/// <summary>How the path limits them.</summary>
	public ClipMode Mode()
	{
		return this.mode;
	}

	public void Dispose()
	{
		this.path.Dispose();
	}
}
