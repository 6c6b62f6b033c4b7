using System.Drawing;
using ChartFX.WinForms.Gauge.Rendering.Core;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Makes the rendering system of a radial gauge: a view of radius 1 around the centre, Y up,
	/// whose available area lies inside the gauge's border.
	/// </summary>
	internal sealed class GaugeRenderingSystemFactory : RenderingSystemFactory
	{
		private readonly Border border;

		public GaugeRenderingSystemFactory(Border border)
		{
			this.border = border;
		}

		public IViewTransform Create(ImageRenderContext context)
		{
			RectangleF view = new RectangleF(-1f, -1f, 2f, 2f);
			RectangleF available = view;
			if (this.border != null && this.border.Visible)
			{
				available.Inflate(-this.border.Width, -this.border.Width);
			}
			return new RenderingSystem(view, available, new RectangleF(PointF.Empty, context.Size), true);
		}
	}
}
