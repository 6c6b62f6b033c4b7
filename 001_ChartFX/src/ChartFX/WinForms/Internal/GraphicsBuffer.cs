using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// An off-screen surface: RequestBuffer gives a Graphics of the size to paint on, PaintBuffer
	/// delivers what was painted.
	/// </summary>
	public abstract class GraphicsBuffer : IDisposable
	{
		/// <summary>A Graphics of the given size; target, when given, is the surface the buffer is for.</summary>
		public abstract Graphics RequestBuffer(Graphics target, int width, int height);

		/// <summary>What was painted; with detach the caller owns the image and the buffer lets go of it.</summary>
		public abstract Bitmap PaintBuffer(bool detach);

		public abstract void Dispose();
	}
}
