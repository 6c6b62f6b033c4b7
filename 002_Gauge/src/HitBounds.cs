/*
 * Pairs an element with the rectangle it occupies and answers layout questions about that
 * rectangle: containment, overlap, overflow per axis, clipping, shrinking and the share lost to a
 * smaller rectangle. Every query goes through Bounds, which yields an empty rectangle once the
 * element is hidden or the stored size is not positive, so hiding collapses all derived geometry.
 * Subtract cuts an area away and keeps the largest remaining strip, chosen by the nested
 * RegionCollector.
 */
using System;
using System.Collections;
using System.Drawing;

internal sealed class HitBounds
{
	private readonly ElementBase element;

	private readonly RectangleF bounds;

	public HitBounds(ElementBase layer, RectangleF bounds)
	{
		this.element = layer;
		this.bounds = bounds;
	}

	public void Hide()
	{
		this.element.SetVisible(false);
	}

	public bool IsVisible()
	{
		// Both the element's own visibility and a positive stored width and height are required.
		if (this.element.IsVisible() && this.bounds.Width > 0f)
		{
			return this.bounds.Height > 0f;
		}
		return false;
	}

	public object Tag()
	{
		return this.element.Tag();
	}

	public ChartFX.WinForms.Gauge.HitDetection.IHitTestTarget Target()
	{
		return this.element.Target();
	}

	public override string ToString()
	{
		return string.Format("Bounds: {0} - Target: {1}", this.Bounds(), this.Target());
	}

	public RectangleF Bounds()
	{
		if (this.IsVisible())
		{
			return this.bounds;
		}
		return RectangleF.Empty;
	}

	public float Width()
	{
		return this.Bounds().Width;
	}

	public float Height()
	{
		return this.Bounds().Height;
	}

	public static RectangleF GetBounds(HitBounds item)
	{
		return item.Bounds();
	}

	/// <summary>
	/// Gives the width or the height; any other Dimension value gives -1.
	/// </summary>
	private static float Measure(RectangleF rect, Dimension dimension)
	{
		float single = -1f;
		switch (dimension)
		{
			case Dimension.Width:
			{
				single = rect.Width;
				break;
			}
			case Dimension.Height:
			{
				single = rect.Height;
				break;
			}
		}
		return single;
	}

	/// <summary>
	/// Fraction of the current measure that rect lacks: current width 100 and rect width 80 give
	/// (100-80)/100 = 0.2, and a wider rect gives a negative value.
	/// </summary>
	private float Loss(RectangleF rect, Dimension dimension)
	{
		float current = HitBounds.Measure(this.Bounds(), dimension);
		float single = HitBounds.Measure(rect, dimension);
		return (current - single) / current;
	}

	public float WidthLoss(RectangleF rect)
	{
		return this.Loss(rect, Dimension.Width);
	}

	public float HeightLoss(RectangleF rect)
	{
		return this.Loss(rect, Dimension.Height);
	}

	/// <summary>
	/// Shrinks the bounds about their centre: ratio 0.2 on (0,0,100,50) removes 20 and 10, giving
	/// (10,5,80,40). Ratio 0 returns the bounds unchanged.
	/// </summary>
	private RectangleF Inset(float ratio)
	{
		if (ratio == 0f)
		{
			return this.Bounds();
		}
		RectangleF rectangleF = this.Bounds();
		float width = rectangleF.Width * ratio;
		float height = rectangleF.Height * ratio;
		return new RectangleF(new PointF(rectangleF.X + width / 2f, rectangleF.Y + height / 2f), new SizeF(rectangleF.Width - width, rectangleF.Height - height));
	}

	public bool ContainsInset(RectangleF rect, float ratio)
	{
		RectangleF rectangleF = this.Inset(ratio);
		if (rectangleF.X >= rect.X && rectangleF.Y >= rect.Y && rectangleF.X + rectangleF.Width <= rect.X + rect.Width && rectangleF.Y + rectangleF.Height <= rect.Y + rect.Height)
		{
			return true;
		}
		return false;
	}

	public bool Overlaps(RectangleF rect)
	{
		return this.Bounds().IntersectsWith(rect);
	}

	/// <summary>
	/// True when the bounds stick out of rect on either side, that is rect begins right of their
	/// left edge or ends left of their right edge.
	/// </summary>
	public bool ExceedsHorizontally(RectangleF rect)
	{
		if (rect.X > this.Bounds().X || rect.X + rect.Width < this.Bounds().X + this.Bounds().Width)
		{
			return true;
		}
		return false;
	}

	public bool ExceedsVertically(RectangleF rect)
	{
		if (rect.Y > this.Bounds().Y || rect.Y + rect.Height < this.Bounds().Y + this.Bounds().Height)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Tests whether rect encloses these bounds, not the reverse.
	/// </summary>
	public bool Contains(RectangleF rect)
	{
		return rect.Contains(this.Bounds());
	}

	public RectangleF ClipTo(RectangleF rect)
	{
		return this.ClipInset(rect, 0f);
	}

	/// <summary>
	/// Intersect changes only the local copy; with no overlap it leaves an empty rectangle.
	/// </summary>
	public RectangleF ClipInset(RectangleF rect, float ratio)
	{
		RectangleF rectangleF = this.Inset(ratio);
		rectangleF.Intersect(rect);
		return rectangleF;
	}

	/// <summary>
	/// Tries the strips below, right of, above and left of area, each only if its axis is in
	/// dimension and area leaves room there. For current (0,0,100,100), area (0,0,100,30) and
	/// Height, only the strip below qualifies, so (0,30,100,70) is returned. A fully covered
	/// rectangle gives Empty; a disjoint one comes back whole.
	/// </summary>
	public RectangleF Subtract(RectangleF area, Dimension dimension)
	{
		RectangleF current = this.Bounds();
		if (area.Contains(current))
		{
			return RectangleF.Empty;
		}
		if (!current.IntersectsWith(area))
		{
			return current;
		}
		HitBounds.RegionCollector collector = new HitBounds.RegionCollector();
		if ((dimension & Dimension.Height) != 0 && area.Y + area.Height < current.Y + current.Height)
		{
			RectangleF below = new RectangleF(new PointF(current.X, area.Y + area.Height), new SizeF(current.Width, current.Y + current.Height - (area.Y + area.Height)));
			collector.Add(below);
		}
		if ((dimension & Dimension.Width) != 0 && area.X + area.Width < current.X + current.Width)
		{
			RectangleF right = new RectangleF(new PointF(area.X + area.Width, current.Y), new SizeF(current.X + current.Width - (area.X + area.Width), current.Height));
			collector.Add(right);
		}
		if ((dimension & Dimension.Height) != 0 && area.Y > current.Y)
		{
			RectangleF above = new RectangleF(new PointF(current.X, current.Y), new SizeF(current.Width, area.Y - current.Y));
			collector.Add(above);
		}
		if ((dimension & Dimension.Width) != 0 && area.X > current.X)
		{
			RectangleF left = new RectangleF(new PointF(current.X, current.Y), new SizeF(area.X - current.X, current.Height));
			collector.Add(left);
		}
		RectangleF largest = collector.Largest(dimension);
		return largest;
	}

	private sealed class RegionCollector
	{
		private ArrayList regions;

		public RegionCollector()
		{
		}

		public void Add(RectangleF r)
		{
			if (this.regions == null)
			{
				this.regions = new ArrayList();
			}
			this.regions.Add(r);
		}

		public int Count()
		{
			if (this.regions == null)
			{
				return 0;
			}
			return this.regions.Count;
		}

		/// <summary>
		/// Width or Height scores by that side; Both scores by the larger side; any other value
		/// scores -1.
		/// </summary>
		private static float Score(RectangleF rect, Dimension dimension)
		{
			float single = -1f;
			switch (dimension)
			{
				case Dimension.Width:
				case Dimension.Height:
				{
					single = HitBounds.Measure(rect, dimension);
					break;
				}
				case Dimension.Both:
				{
					single = Math.Max(HitBounds.Measure(rect, Dimension.Width), HitBounds.Measure(rect, Dimension.Height));
					break;
				}
			}
			return single;
		}

		/// <summary>
		/// Starts from the first strip and takes a later one only if it has positive size and a
		/// strictly higher score, so ties keep the earlier strip and the add order below, right,
		/// above, left decides. No strips gives Empty.
		/// </summary>
		public RectangleF Largest(Dimension dimension)
		{
			if (this.Count() == 0)
			{
				return RectangleF.Empty;
			}
			RectangleF item = (RectangleF)this.regions[0];
			if (this.Count() > 1)
			{
				for (int i = 1; i < this.regions.Count; i++)
				{
					RectangleF rectangleF = (RectangleF)this.regions[i];
					if (rectangleF.Height <= 0f || rectangleF.Width <= 0f)
					{
						continue;
					}
					float single = HitBounds.RegionCollector.Score(rectangleF, dimension);
					float single1 = HitBounds.RegionCollector.Score(item, dimension);
					if (single <= single1)
					{
						continue;
					}
					item = rectangleF;
				}
			}
			return item;
		}
	}
}
