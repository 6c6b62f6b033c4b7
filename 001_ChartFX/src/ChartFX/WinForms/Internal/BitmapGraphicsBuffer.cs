/*
 * Renders off screen: RequestBuffer frees any earlier bitmap and Graphics, makes a bitmap at the
 * target's resolution when a target is given, and returns a Graphics on it; PaintBuffer flushes,
 * copies the bitmap to the target at 0,0 and returns it.
 */
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>A buffer painted on a bitmap; a target Graphics, when given, gets the bitmap drawn on it by PaintBuffer.</summary>
	public sealed class BitmapGraphicsBuffer : GraphicsBuffer
	{
		private Bitmap bitmap;
		private Graphics graphics;
		private Graphics target;

		public override Graphics RequestBuffer(Graphics target, int width, int height)
		{
			Dispose();
			this.target = target;
			bitmap = target != null ? new Bitmap(width, height, target) : new Bitmap(width, height);
			graphics = Graphics.FromImage(bitmap);
			return graphics;
		}

		public override Bitmap PaintBuffer(bool detach)
		{
			Bitmap result = bitmap;
			if (graphics != null)
				graphics.Flush();
			if (target != null && result != null)
				target.DrawImage(result, 0, 0);
			// Detaching leaves the bitmap to the caller, and Dispose then skips it.
			if (detach)
				bitmap = null;
			return result;
		}

		public override void Dispose()
		{
			if (graphics != null)
			{
				graphics.Dispose();
				graphics = null;
			}
			if (bitmap != null)
			{
				bitmap.Dispose();
				bitmap = null;
			}
		}
	}
}
