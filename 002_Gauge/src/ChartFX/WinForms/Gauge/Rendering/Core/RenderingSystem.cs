using System.Drawing;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge.Rendering.Core
{
	/// <summary>
	/// Maps a gauge's logical view onto its pixels for one paint: the view is fitted, centred and
	/// at one scale for both axes, into the device bounds; with the Y axis pointing up when asked.
	/// The available area is the part of the view that elements are sized by (inside a gauge's
	/// border); the saved area is the part they may spread over.
	/// </summary>
	internal sealed class RenderingSystem : IViewTransform
	{
		private readonly RectangleF view;

		private readonly RectangleF available;

		private readonly RectangleF saved;

		private readonly RectangleF device;

		private readonly bool yUp;

		private readonly Matrix matrix;

		private readonly Matrix inverse;

		public RenderingSystem(RectangleF view, RectangleF available, RectangleF device, bool yUp)
			: this(view, available, available, device, yUp)
		{
		}

		public RenderingSystem(RectangleF view, RectangleF available, RectangleF saved, RectangleF device, bool yUp)
		{
			this.view = view;
			this.available = available;
			this.saved = saved;
			this.device = device;
			this.yUp = yUp;
			float scale = System.Math.Min(device.Width / view.Width, device.Height / view.Height);
			if (scale <= 0f || float.IsNaN(scale) || float.IsInfinity(scale))
			{
				scale = 1f;
			}
			this.matrix = new Matrix();
			this.matrix.Translate(device.X + device.Width / 2f, device.Y + device.Height / 2f);
			this.matrix.Scale(scale, yUp ? -scale : scale);
			this.matrix.Translate(-(view.X + view.Width / 2f), -(view.Y + view.Height / 2f));
			this.inverse = this.matrix.Clone();
			this.inverse.Invert();
		}

		/// <summary>The part of the view the gauge's elements may use.</summary>
		public RectangleF AvailableArea
		{
			get { return this.available; }
		}

		/// <summary>The part of the view the elements may spread over.</summary>
		public RectangleF SavedArea
		{
			get { return this.saved; }
		}

		/// <summary>
		/// The point of the available area at the fractions given (0 left or top, 1 right or
		/// bottom), in view units.
		/// </summary>
		public PointF TransformPoint(PointF fractions)
		{
			float x = this.available.X + fractions.X * this.available.Width;
			float y = this.yUp ? this.available.Bottom - fractions.Y * this.available.Height : this.available.Y + fractions.Y * this.available.Height;
			return new PointF(x, y);
		}

		/// <summary>A width of the available area in view units; elements lay out in view units.</summary>
		public float TransformWidth(float width)
		{
			return width;
		}

		public ChartFX.WinForms.Gauge.Customization.Orientation ComputeOrientation()
		{
			return this.view.Height > this.view.Width ? ChartFX.WinForms.Gauge.Customization.Orientation.Vertical : ChartFX.WinForms.Gauge.Customization.Orientation.Horizontal;
		}

		public SizeF GetViewSurface()
		{
			return this.view.Size;
		}

		public PointF ToDevice(PointF point)
		{
			PointF[] points = new PointF[] { point };
			this.matrix.TransformPoints(points);
			return points[0];
		}

		public PointF ToLogical(PointF point)
		{
			PointF[] points = new PointF[] { point };
			this.inverse.TransformPoints(points);
			return points[0];
		}

		public float ToDeviceX(float value)
		{
			return this.ToDevice(new SizeF(value, 0f)).Width;
		}

		public float ToLogicalX(float value)
		{
			return this.ToLogical(new SizeF(value, 0f)).Width;
		}

		public SizeF ToDevice(SizeF size)
		{
			PointF[] vectors = new PointF[] { new PointF(size.Width, size.Height) };
			this.matrix.TransformVectors(vectors);
			return new SizeF(System.Math.Abs(vectors[0].X), System.Math.Abs(vectors[0].Y));
		}

		public float ToDeviceY(float value)
		{
			return this.ToDevice(new SizeF(0f, value)).Height;
		}

		public float ToLogicalY(float value)
		{
			return this.ToLogical(new SizeF(0f, value)).Height;
		}

		public SizeF ToLogical(SizeF size)
		{
			PointF[] vectors = new PointF[] { new PointF(size.Width, size.Height) };
			this.inverse.TransformVectors(vectors);
			return new SizeF(System.Math.Abs(vectors[0].X), System.Math.Abs(vectors[0].Y));
		}

		public RectangleF ViewBounds
		{
			get { return this.view; }
		}

		public RectangleF DeviceBounds
		{
			get { return this.device; }
		}

		/// <summary>The available area, in pixels.</summary>
		public RectangleF ClientBounds
		{
			get
			{
				PointF a = this.ToDevice(new PointF(this.available.Left, this.available.Top));
				PointF b = this.ToDevice(new PointF(this.available.Right, this.available.Bottom));
				return RectangleF.FromLTRB(System.Math.Min(a.X, b.X), System.Math.Min(a.Y, b.Y), System.Math.Max(a.X, b.X), System.Math.Max(a.Y, b.Y));
			}
		}

		public Matrix GetMatrix()
		{
			return this.matrix.Clone();
		}

		public ChartFX.WinForms.Gauge.Customization.Orientation Orientation
		{
			get { return this.ComputeOrientation(); }
		}

		public void Dispose()
		{
			this.matrix.Dispose();
			this.inverse.Dispose();
		}
	}
}
