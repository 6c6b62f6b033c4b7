using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Base of the gauges made of scales and indicators: a border, a collection of scales, each
	/// holding its indicators, and the inner gauges drawn on it. The first scale is the main one and
	/// its first indicator shows the main value.
	/// </summary>
	public abstract class Gauge : BaseGauge
	{
		private readonly ScaleCollection scales;

		private readonly Border border;

		private readonly InnerGaugeCollection innerGauges;

		protected Gauge() : base()
		{
			this.scales = this.CreateScaleCollection();
			this.border = this.CreateBorder();
			this.innerGauges = new InnerGaugeCollection(this);
		}

		internal abstract Scale CreateScale();

		internal abstract ScaleCollection CreateScaleCollection();

		internal abstract Indicator CreateDefaultIndicator();

		protected internal abstract Border CreateBorder();

		/// <summary>The size a new gauge of this kind starts with.</summary>
		protected abstract Size DefaultSizeInPixels { get; }

		protected override Size DefaultSize
		{
			get { return this.DefaultSizeInPixels; }
		}

		internal Border GetBorder()
		{
			return this.border;
		}

		internal ScaleCollection GetScales()
		{
			return this.scales;
		}

		/// <summary>The first scale, or null when the gauge has none.</summary>
		internal Scale GetMainScale()
		{
			return this.scales.Count != 0 ? this.scales.GetAt(0) : null;
		}

		/// <summary>The first indicator of the main scale, or null when there is none.</summary>
		internal Indicator MainIndicator
		{
			get
			{
				Scale scale = this.GetMainScale();
				return scale != null && scale.Indicators.Count != 0 ? scale.Indicators[0] : null;
			}
		}

		/// <summary>Lists the gauges drawn inside this one.</summary>
		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public InnerGaugeCollection InnerGauges
		{
			get { return this.innerGauges; }
		}

		/// <summary>
		/// The value of the main indicator. Set on a gauge without scales, it gives the gauge a scale
		/// holding the default indicator to show it.
		/// </summary>
		[DefaultValue(0.0)]
		public double MainValue
		{
			get
			{
				Indicator indicator = this.MainIndicator;
				return indicator != null ? indicator.Value : 0.0;
			}
			set
			{
				if (this.scales.Count == 0)
				{
					Scale scale = this.CreateScale();
					scale.Indicators.Add(this.CreateDefaultIndicator());
					this.scales.Add(scale);
				}
				Indicator indicator = this.MainIndicator;
				if (indicator != null)
				{
					indicator.Value = value;
				}
			}
		}

		/// <summary>
		/// A new clipper keeping shadows inside the gauge's face, in pixels of the paint under way.
		/// </summary>
		internal Clipper ShadowProvider
		{
			get
			{
				GraphicsPath path = new GraphicsPath();
				path.AddEllipse(this.RenderingSystem.ClientBounds);
				return new Clipper(path, ClipMode.Intersect);
			}
		}

		/// <summary>
		/// The border behind everything; inner gauges behind the indicators over it; the scales,
		/// which hold their indicators; then the inner gauges above the indicators and those outside
		/// the border.
		/// </summary>
		internal override ContainerNode BuildTree()
		{
			ContainerNode tree = new ContainerNode();
			this.AddNode(tree, this.border.RootNode, RenderLayer.Background);
			foreach (Scale scale in this.scales)
			{
				this.AddNode(tree, scale.RootNode, RenderLayer.Scale);
			}
			foreach (InnerBaseGauge inner in this.innerGauges)
			{
				RenderLayer layer;
				switch (inner.VerticalPosition)
				{
					case AnnotationVerticalPosition.AboveIndicators:
						layer = RenderLayer.Annotation;
						break;
					case AnnotationVerticalPosition.OutsideBorder:
						layer = RenderLayer.Foreground;
						break;
					default:
						layer = RenderLayer.Border;
						break;
				}
				this.AddNode(tree, inner.RootNode, layer);
			}
			return tree;
		}

		private void AddNode(ContainerNode tree, ContainerNode node, RenderLayer layer)
		{
			((IPathNode)node).SetChildrenOrder(layer);
			tree.AddNode(node);
		}
	}
}
