using System.Drawing;

namespace ChartFX.WinForms.Gauge.Primitives
{
	public abstract partial class BaseImage
	{
		/// <summary>The image's own size in pixels; each kind of image gives it from what it loaded.</summary>
		internal abstract Size PhysicalSize { get; }
	}
}
