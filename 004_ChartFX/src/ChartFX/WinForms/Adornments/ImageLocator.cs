using System;
using System.Collections.Generic;
using System.Drawing;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>Finds the pieces of a skin in the skin's images.</summary>
	internal sealed class ImageLocator : IDisposable
	{
		private readonly Dictionary<BorderRegion, LocatedImage> pieces = new Dictionary<BorderRegion, LocatedImage>();

		/// <summary>Records where a piece lies; a piece without an image is left out.</summary>
		internal void Add(BorderRegion pos, Image image, Rectangle bounds)
		{
			if (image != null)
				pieces[pos] = new LocatedImage(image, bounds);
		}

		/// <summary>The piece; one the skin does not hold comes back without an image and with empty bounds.</summary>
		internal LocatedImage Locate(BorderRegion pos)
		{
			LocatedImage piece;
			if (pieces.TryGetValue(pos, out piece))
				return piece;
			return new LocatedImage(null, Rectangle.Empty);
		}

		internal bool Contains(BorderRegion pos)
		{
			return pieces.ContainsKey(pos);
		}

		internal bool IsEmpty()
		{
			return pieces.Count == 0;
		}

		/// <summary>A blank (transparent) image large enough to hold the given pieces, for a missing image.</summary>
		internal static Image CreateBlank(IEnumerable<KeyValuePair<BorderRegion, Rectangle>> bounds)
		{
			int width = 1, height = 1;
			foreach (KeyValuePair<BorderRegion, Rectangle> piece in bounds)
			{
				width = Math.Max(width, piece.Value.Right);
				height = Math.Max(height, piece.Value.Bottom);
			}
			return new Bitmap(width, height);
		}

		/// <summary>Disposes the images the pieces lie in.</summary>
		public void Dispose()
		{
			List<Image> images = new List<Image>();
			foreach (LocatedImage piece in pieces.Values)
			{
				if (!images.Contains(piece.Image))
					images.Add(piece.Image);
			}
			foreach (Image image in images)
				image.Dispose();
			pieces.Clear();
		}
	}
}
