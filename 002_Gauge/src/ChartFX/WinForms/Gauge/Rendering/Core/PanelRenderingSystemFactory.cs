using System.Drawing;

namespace ChartFX.WinForms.Gauge.Rendering.Core
{
	/// <summary>
	/// Makes the rendering system of a panel drawn in its own units, Y down: the view is the given
	/// size, elements are sized by the largest square in its middle and may spread over all of it.
	/// </summary>
	internal sealed class PanelRenderingSystemFactory : RenderingSystemFactory
	{
		public IViewTransform Create(ImageRenderContext context)
		{
			return Create(new SizeF(context.Size.Width, context.Size.Height));
		}

		internal static RenderingSystem Create(SizeF size)
		{
			RectangleF view = new RectangleF(PointF.Empty, size);
			float side = System.Math.Min(size.Width, size.Height);
			RectangleF square = new RectangleF((size.Width - side) / 2f, (size.Height - side) / 2f, side, side);
			return new RenderingSystem(view, square, view, view, false);
		}
	}
}
