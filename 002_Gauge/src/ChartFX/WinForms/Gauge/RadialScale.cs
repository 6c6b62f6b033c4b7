using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A circular scale: its values run clockwise over SweepAngle degrees from StartAngle (counted
	/// anticlockwise from three o'clock), by default 270 degrees from the lower left. From the rim
	/// inwards it has its bar, its strips with the tickmarks across them, and the labels of its
	/// steps; its cap sits in the centre.
	/// </summary>
	public sealed class RadialScale : Scale
	{
		private const float DefaultStartAngle = 225f;

		private const float DefaultSweepAngle = 270f;

		internal const float StripInner = 0.70f;

		internal const float StripOuter = 0.84f;

		private const float BarInner = 0.84f;

		private const float BarOuter = 0.88f;

		private const float MajorTickInner = 0.72f;

		private const float MinorTickInner = 0.79f;

		private const float TickOuter = 0.88f;

		private const float LabelRadius = 0.58f;

		private const float LabelSize = 0.11f;

		private float startAngle = DefaultStartAngle;

		private float sweepAngle = DefaultSweepAngle;

		private readonly RadialCap cap;

		private readonly RadialStripCollection stripes;

		public RadialScale()
		{
			this.cap = new RadialCap(this);
			this.stripes = new RadialStripCollection(this);
		}

		[NotifyParentProperty(true), DefaultValue(DefaultStartAngle)]
		public float StartAngle
		{
			get { return this.startAngle; }
			set
			{
				this.startAngle = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true), DefaultValue(DefaultSweepAngle)]
		public float SweepAngle
		{
			get { return this.sweepAngle; }
			set
			{
				this.sweepAngle = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public RadialCap Cap
		{
			get { return this.cap; }
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public RadialStripCollection Stripes
		{
			get { return this.stripes; }
		}

		/// <summary>The angle of the value, in degrees anticlockwise from three o'clock.</summary>
		internal override float GetCoordinate(double value)
		{
			return this.startAngle - this.sweepAngle * (float)this.GetFraction(value);
		}

		/// <summary>The scale's radius in view units: half the width of the gauge's available area.</summary>
		private float Radius
		{
			get
			{
				BaseGauge gauge = this.RelatedGauge;
				return gauge != null ? gauge.RenderingSystem.AvailableArea.Width / 2f : 1f;
			}
		}

		/// <summary>The point of the value at the ratio of the radius.</summary>
		internal PointF GetPoint(double value, float ratio)
		{
			double angle = this.GetCoordinate(value) * Math.PI / 180.0;
			float radius = this.Radius * ratio;
			return new PointF((float)(radius * Math.Cos(angle)), (float)(radius * Math.Sin(angle)));
		}

		/// <summary>The band between the two ratios of the radius over the range of values.</summary>
		internal GraphicsPath CreateBandPath(double from, double to, float inner, float outer)
		{
			float a = this.GetCoordinate(Math.Min(from, to));
			float b = this.GetCoordinate(Math.Max(from, to));
			float sweep = a - b;
			float ro = this.Radius * outer;
			float ri = this.Radius * inner;
			GraphicsPath path = new GraphicsPath();
			if (sweep <= 0f)
			{
				return path;
			}
			path.AddArc(-ro, -ro, 2f * ro, 2f * ro, b, sweep);
			path.AddArc(-ri, -ri, 2f * ri, 2f * ri, a, -sweep);
			path.CloseFigure();
			return path;
		}

		/// <summary>Adds the bar band over the range in the bar's colour.</summary>
		internal void AddBand(ContainerNode node, double from, double to, Bar bar)
		{
			if (!bar.Visible)
			{
				return;
			}
			Color color = bar.AppliedColorImpl;
			node.AddNode(new FilledPath(this.CreateBandPath(from, to, BarInner, BarOuter), color, color.A));
		}

		/// <summary>Adds the scale's bar over the parts of the range that no visible section covers.</summary>
		private void AddUncoveredBands(double low, double high)
		{
			System.Collections.ArrayList sections = new System.Collections.ArrayList();
			foreach (Section section in this.Sections)
			{
				if (section.Visible)
				{
					sections.Add(section);
				}
			}
			double from = low;
			while (from < high)
			{
				double to = high;
				Section covering = null;
				foreach (Section section in sections)
				{
					if (section.Min <= from && section.Max > from)
					{
						covering = section;
						break;
					}
					if (section.Min > from && section.Min < to)
					{
						to = section.Min;
					}
				}
				if (covering != null)
				{
					from = covering.Max;
					continue;
				}
				this.AddBand(this.RootNode, from, to, this.Bar);
				from = to;
			}
		}

		/// <summary>
		/// A step of about a tenth of the range, rounded to 1, 2 or 5 times a power of ten.
		/// </summary>
		private static double ComputeStep(double range)
		{
			double raw = range / 10.0;
			double magnitude = Math.Pow(10.0, Math.Floor(Math.Log10(raw)));
			double normal = raw / magnitude;
			double step = normal < 1.5 ? 1.0 : normal < 3.0 ? 2.0 : normal < 7.0 ? 5.0 : 10.0;
			return step * magnitude;
		}

		/// <summary>The tickmark colour at the value: the colour of a section holding it, or the tickmarks' own.</summary>
		private Color GetTickColor(double value)
		{
			foreach (Section section in this.Sections)
			{
				if (section.Visible && !section.Color.IsEmpty && section.Contains(value))
				{
					return section.AppliedColorImpl;
				}
			}
			return this.Tickmarks.AppliedColorImpl;
		}

		private void AddTick(double value, float inner, float width)
		{
			Color color = this.GetTickColor(value);
			if (color.A == 0)
			{
				return;
			}
			PointF p1 = this.GetPoint(value, inner);
			PointF p2 = this.GetPoint(value, TickOuter);
			double angle = this.GetCoordinate(value) * Math.PI / 180.0;
			float dx = (float)(-Math.Sin(angle) * width / 2.0);
			float dy = (float)(Math.Cos(angle) * width / 2.0);
			GraphicsPath path = new GraphicsPath();
			path.AddPolygon(new PointF[] { new PointF(p1.X - dx, p1.Y - dy), new PointF(p2.X - dx, p2.Y - dy), new PointF(p2.X + dx, p2.Y + dy), new PointF(p1.X + dx, p1.Y + dy) });
			this.RootNode.AddNode(new FilledPath(path, color, color.A));
		}

		private void AddLabel(double value, Color color)
		{
			string text = value.ToString("0.##", CultureInfo.CurrentCulture);
			PointF center = this.GetPoint(value, LabelRadius);
			float size = this.Radius * LabelSize;
			GraphicsPath path = new GraphicsPath();
			using (StringFormat format = new StringFormat())
			{
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Center;
				// Laid out at 100 units and scaled down after, as glyph outlines at sizes below one
				// unit come out coarse.
				path.AddString(text, FontFamily.GenericSansSerif, (int)FontStyle.Regular, 100f, PointF.Empty, format);
			}
			// Text is laid out with Y down; the view's Y points up, so it is flipped before it is moved.
			using (Matrix matrix = new Matrix())
			{
				matrix.Translate(center.X, center.Y);
				matrix.Scale(size / 100f, -size / 100f);
				path.Transform(matrix);
			}
			this.RootNode.AddNode(new FilledPath(path, color, color.A));
		}

		/// <summary>
		/// The bar, over the ranges no section covers, then the tickmarks at each step (five minor
		/// marks a step) and the labels of the steps.
		/// </summary>
		internal override void AddScaleElements(DigitalUpdateEventArgs e)
		{
			double low = this.AppliedMin;
			double high = this.AppliedMax;
			if (!(high > low))
			{
				return;
			}
			this.AddUncoveredBands(low, high);
			double step = ComputeStep(high - low);
			double minor = step / 5.0;
			Color labelColor = this.AppliedColorImpl;
			for (int i = 0; low + i * minor <= high + minor / 1000.0; i++)
			{
				double value = low + i * minor;
				if (this.Tickmarks.Visible)
				{
					this.AddTick(value, i % 5 == 0 ? MajorTickInner : MinorTickInner, i % 5 == 0 ? 0.02f : 0.008f);
				}
				if (i % 5 == 0 && labelColor.A != 0)
				{
					this.AddLabel(value, labelColor);
				}
			}
		}

		/// <summary>The strips under the tickmarks, then the cap, which sets its own layer.</summary>
		internal override void AddPartNodes()
		{
			foreach (RadialStrip strip in this.stripes)
			{
				this.AddChildNode(strip.RootNode, RenderLayer.Strip);
			}
			this.RootNode.AddNode(this.cap.RootNode);
			((IPathNode)this.cap.RootNode).SetScaleLocation(this.Radius);
		}

		/// <summary>Needles and the cap are sized as ratios of the scale's radius.</summary>
		internal override float IndicatorScale
		{
			get { return this.Radius; }
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			pers.Serialize("StartAngle", ref this.startAngle, DefaultStartAngle);
			pers.Serialize("SweepAngle", ref this.sweepAngle, DefaultSweepAngle);
		}
	}
}
