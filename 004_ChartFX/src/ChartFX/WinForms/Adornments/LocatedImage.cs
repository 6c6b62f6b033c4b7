using System.Drawing;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>A piece of a skin: the image holding it and where in that image it lies.</summary>
	internal struct LocatedImage
	{
		internal Image Image;
		internal Rectangle Bounds;

		internal LocatedImage(Image image, Rectangle bounds)
		{
			Image = image;
			Bounds = bounds;
		}
	}
}
