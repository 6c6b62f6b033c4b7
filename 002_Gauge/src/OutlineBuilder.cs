/*
 * Builds an outline path for a composite by laying it out in a region shrunk by a thickness factor
 * and collecting each masked layer's border-clipping shape at its placed position. The nested
 * ScaledGeometry wraps the caller's region, pulling start and end inward and forwarding every
 * other property.
 */
using ChartFX.WinForms.Gauge.Customization;
using ChartFX.WinForms.Gauge.VectorialEngine;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

internal class OutlineBuilder
{
	private IRegion region;

	private MetaDataComposite composite;

	public OutlineBuilder(MetaDataComposite visual, IRegion parameters)
	{
		this.composite = visual;
		this.region = parameters;
	}

	public GraphicsPath BuildClippedPath(float thickness, DigitalUpdateEventArgs e)
	{
		// The refresh with e computes placements before they are read below; only MaskedElement
		// children take part.
		LayoutContainer container = new LayoutContainer(null, null, this.composite, new OutlineBuilder.ScaledGeometry(thickness, this.region));
		container.ShowLayers(false);
		((IPathNode)container).Refresh(e);
		GraphicsPath graphicsPath = new GraphicsPath();
		foreach (IPathNode layer in container.ChildNodes())
		{
			if (!(layer is MaskedElement))
			{
				continue;
			}
			MaskedElement vectorialLayer = (MaskedElement)layer;
			GraphicsPath[] masks = vectorialLayer.GetMaskPaths(MaskTypes.BorderClipping);
			// Exactly one BorderClipping path per layer is required; any other count throws
			// InvalidOperationException.
			if (masks.Length != 1)
			{
				throw new InvalidOperationException(string.Format("The image needs to have one and only BorderClipping mask. Current Count: {0}", masks.Length));
			}
			GraphicsPath graphicsPath1 = null;
			// With an intersecting clipper the outline becomes the overlap rectangle of the
			// clipper's and the mask's bounds, not the mask shape.
			if (vectorialLayer.GetClipper() != null && vectorialLayer.GetClipper().Mode() == ClipMode.Intersect)
			{
				RectangleF bounds = vectorialLayer.GetClipper().Path().GetBounds();
				RectangleF rectangleF = masks[0].GetBounds();
				bounds.Intersect(rectangleF);
				graphicsPath1 = new GraphicsPath();
				graphicsPath1.AddRectangle(bounds);
			}
			else
			{
				graphicsPath1 = masks[0];
			}
			// masks[0] is the layer's own stored path, so it is cloned before the placement
			// transform.
			GraphicsPath graphicsPath2 = (GraphicsPath)graphicsPath1.Clone();
			System.Drawing.Drawing2D.Matrix matrix = new System.Drawing.Drawing2D.Matrix();
			((IPathNode)vectorialLayer).ApplyPlacement(matrix);
			graphicsPath2.Transform(matrix);
			graphicsPath.AddPath(graphicsPath2, false);
		}
		return graphicsPath;
	}

	private class ScaledGeometry : IRegion
	{
		private float factor;

		private IRegion inner;

		/// <summary>
		/// Thickness 10 and factor 0.1 give inset 1, so Start 0 becomes 1, End 20 becomes 19 and
		/// Thickness becomes 8.
		/// </summary>
		private float Inset()
		{
			return this.inner.Thickness * this.factor;
		}

		float IRegion.Thickness
		{
			get { return this.inner.Thickness - this.Inset() * 2f; }
		}

		float IRegion.End
		{
			get { return this.inner.End - this.Inset(); }
		}

		float IRegion.Start
		{
			get { return this.inner.Start + this.Inset(); }
		}

		bool IRegion.IsInverted
		{
			get { return this.inner.IsInverted; }
		}

		bool IRegion.IsVisible
		{
			get { return this.inner.IsVisible; }
		}

		Orientation2 IRegion.Orientation
		{
			get { return this.inner.Orientation; }
		}

		bool IRegion.IsClosed
		{
			get { return this.inner.IsClosed; }
		}

		FillerCoverage IRegion.Coverage
		{
			get { return this.inner.Coverage; }
		}

		public ScaledGeometry(float value, IRegion g)
		{
			this.factor = value;
			this.inner = g;
		}
	}
}
