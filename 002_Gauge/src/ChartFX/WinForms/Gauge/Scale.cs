using System;
using System.ComponentModel;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A scale of a gauge: the range of values from Min to Max, its bar, tickmarks and sections, and
	/// the indicators showing values on it. The first scale of a gauge is its main scale.
	/// </summary>
	public abstract class Scale : BaseElement
	{
		private const double DefaultMin = 0.0;

		private const double DefaultMax = 100.0;

		private double min = DefaultMin;

		private double max = DefaultMax;

		private double? autoScaleInterval;

		private Gauge gauge;

		private readonly IndicatorCollection indicators;

		private readonly SectionCollection sections;

		private readonly Bar bar;

		private readonly Tickmarks tickmarks;

		protected Scale()
		{
			this.indicators = new IndicatorCollection(this);
			this.sections = new SectionCollection(this);
			this.bar = new Bar(this);
			this.tickmarks = new Tickmarks(this);
		}

		[NotifyParentProperty(true), DefaultValue(DefaultMin)]
		public double Min
		{
			get { return this.min; }
			set
			{
				this.min = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true), DefaultValue(DefaultMax)]
		public double Max
		{
			get { return this.max; }
			set
			{
				this.max = value;
				this.Refresh();
			}
		}

		/// <summary>
		/// When set, the scale widens beyond Min and Max to hold its indicators' values, to the next
		/// multiples of the interval; when not set (the default) the scale keeps Min and Max.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(null)]
		public double? AutoScaleInterval
		{
			get { return this.autoScaleInterval; }
			set
			{
				this.autoScaleInterval = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public IndicatorCollection Indicators
		{
			get { return this.indicators; }
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SectionCollection Sections
		{
			get { return this.sections; }
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Bar Bar
		{
			get { return this.bar; }
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Tickmarks Tickmarks
		{
			get { return this.tickmarks; }
		}

		/// <summary>Whether this is the first scale of its gauge.</summary>
		internal bool Main
		{
			get { return this.gauge != null && this.gauge.GetScales().Count != 0 && this.gauge.GetScales().GetAt(0) == this; }
		}

		internal override BaseGauge RelatedGauge
		{
			get { return this.gauge; }
		}

		internal void SetGauge(Gauge value)
		{
			this.gauge = value;
		}

		/// <summary>The low end drawn: Min, or lower to hold the indicators when auto-scaling.</summary>
		internal double AppliedMin
		{
			get
			{
				if (!this.autoScaleInterval.HasValue || this.autoScaleInterval.Value <= 0.0)
				{
					return this.min;
				}
				double low = this.min;
				foreach (Indicator indicator in this.indicators)
				{
					low = Math.Min(low, indicator.Value);
				}
				return Math.Floor(low / this.autoScaleInterval.Value) * this.autoScaleInterval.Value;
			}
		}

		/// <summary>The high end drawn: Max, or higher to hold the indicators when auto-scaling.</summary>
		internal double AppliedMax
		{
			get
			{
				if (!this.autoScaleInterval.HasValue || this.autoScaleInterval.Value <= 0.0)
				{
					return this.max;
				}
				double high = this.max;
				foreach (Indicator indicator in this.indicators)
				{
					high = Math.Max(high, indicator.Value);
				}
				return Math.Ceiling(high / this.autoScaleInterval.Value) * this.autoScaleInterval.Value;
			}
		}

		/// <summary>Where the value lies between the ends drawn, from 0 to 1; values outside stop at the ends.</summary>
		internal double GetFraction(double value)
		{
			double low = this.AppliedMin;
			double high = this.AppliedMax;
			if (high == low || double.IsNaN(value))
			{
				return 0.0;
			}
			return Math.Max(0.0, Math.Min(1.0, (value - low) / (high - low)));
		}

		/// <summary>The place of the value along the scale (an angle, in degrees, on a radial scale).</summary>
		internal abstract float GetCoordinate(double value);

		/// <summary>Draws the scale's own bar, sections' bars, tickmarks and labels into its node.</summary>
		internal abstract void AddScaleElements(DigitalUpdateEventArgs e);

		/// <summary>Adds the nodes of the parts only this kind of scale has.</summary>
		internal virtual void AddPartNodes()
		{
		}

		/// <summary>
		/// Rebuilds the scale's node: its own marks, then the nodes of its sections, its other parts
		/// and its indicators, which then rebuild themselves. A hidden scale shows nothing of these.
		/// </summary>
		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			this.RootNode.Clear();
			if (!this.Visible)
			{
				return;
			}
			this.AddScaleElements(e);
			foreach (Section section in this.sections)
			{
				this.AddChildNode(section.RootNode, RenderLayer.Strip);
			}
			this.AddPartNodes();
			foreach (Indicator indicator in this.indicators)
			{
				this.AddChildNode(indicator.RootNode, RenderLayer.Indicator);
				((IPathNode)indicator.RootNode).SetScaleLocation(this.IndicatorScale);
			}
		}

		/// <summary>The size, in view units, that indicator sizes are ratios of.</summary>
		internal virtual float IndicatorScale
		{
			get { return 1f; }
		}

		internal void AddChildNode(ContainerNode node, RenderLayer layer)
		{
			((IPathNode)node).SetChildrenOrder(layer);
			this.RootNode.AddNode(node);
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			pers.Serialize("Min", ref this.min, DefaultMin);
			pers.Serialize("Max", ref this.max, DefaultMax);
		}
	}
}
