/*
 * Draws one band between 0.70 and 0.84 of its radial scale's radius, over the range from Min to
 * Max. The strip gets its scale through SetScale from the collection that holds it; without a
 * scale it has no gauge and draws nothing. Each update clears the node, asks the scale for the
 * band path, and fills that path with a brush chosen by the fill type.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A coloured band inside a radial scale over a range of values, filled by its fill type: plain,
	/// a gradient from Color to AlternateColor, or its pattern in the two colours. Min and Max not set
	/// follow the scale's ends.
	/// </summary>
	public sealed class RadialStrip : BaseElement
	{
		/// <summary>
		/// NaN means unset: the getter then returns the scale's AppliedMin, or NaN when there is no
		/// scale, and setting NaN makes the bound follow the scale again.
		/// </summary>
		private double min = double.NaN;

		private double max = double.NaN;

		private Color alternateColor = Color.Empty;

		private StripFillType fillType = StripFillType.Solid;

		private HatchStyle pattern = HatchStyle.Horizontal;

		private RadialScale scale;

		[NotifyParentProperty(true)]
		public double Min
		{
			get { return double.IsNaN(this.min) && this.scale != null ? this.scale.AppliedMin : this.min; }
			set
			{
				this.min = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true)]
		public double Max
		{
			get { return double.IsNaN(this.max) && this.scale != null ? this.scale.AppliedMax : this.max; }
			set
			{
				this.max = value;
				this.Refresh();
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeMin()
		{
			// Only bounds that were set explicitly are saved, so a bound that follows the scale
			// keeps following it.
			return !double.IsNaN(this.min);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeMax()
		{
			return !double.IsNaN(this.max);
		}

		[NotifyParentProperty(true)]
		public Color AlternateColor
		{
			get { return this.alternateColor; }
			set
			{
				this.alternateColor = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true), DefaultValue(StripFillType.Solid)]
		public StripFillType FillType
		{
			get { return this.fillType; }
			set
			{
				EnumValidator.Validate(value);
				this.fillType = value;
				this.Refresh();
			}
		}

		[NotifyParentProperty(true), DefaultValue(HatchStyle.Horizontal)]
		public HatchStyle Pattern
		{
			get { return this.pattern; }
			set
			{
				this.pattern = value;
				this.Refresh();
			}
		}

		internal void SetScale(RadialScale value)
		{
			this.scale = value;
		}

		internal override BaseGauge RelatedGauge
		{
			get { return this.scale != null ? this.scale.RelatedGauge : null; }
		}

		/// <summary>The alternate colour drawn: the alternate colour, or the colour when none is set.</summary>
		private Color AppliedAlternateColor
		{
			get
			{
				Color color = this.alternateColor.IsEmpty ? this.AppliedColorImpl : this.alternateColor;
				// The alpha is scaled by ColorTransparency: alpha 255 with a transparency of 128
				// gives 255 * 128 / 255 = 128.
				return Color.FromArgb(color.A * this.ColorTransparency / 255, color);
			}
		}

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			this.RootNode.Clear();
			if (!this.Visible || this.scale == null)
			{
				return;
			}
			// The scale orders the two bounds itself, so Min above Max draws the same band; equal
			// bounds give an empty path.
			GraphicsPath path = this.scale.CreateBandPath(this.Min, this.Max, RadialScale.StripInner, RadialScale.StripOuter);
			Brush brush;
			switch (this.fillType)
			{
				case StripFillType.Linear:
					PointF from = this.scale.GetPoint(this.Min, RadialScale.StripOuter);
					PointF to = this.scale.GetPoint(this.Max, RadialScale.StripOuter);
					// Two points at the same place, as when Min equals Max, would give a gradient
					// with no direction, so the end point is moved by 0.001 view units.
					if (from == to)
					{
						to = new PointF(from.X + 0.001f, from.Y);
					}
					brush = new LinearGradientBrush(from, to, this.AppliedColorImpl, this.AppliedAlternateColor);
					break;
				case StripFillType.Pattern:
					// The pattern is drawn in Color on a ground of the alternate colour.
					brush = new HatchBrush(this.pattern, this.AppliedColorImpl, this.AppliedAlternateColor);
					break;
				default:
					brush = new SolidBrush(this.AppliedColorImpl);
					break;
			}
			this.RootNode.AddNode(new BrushedPath(path, brush));
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			// The NaN default keeps an unset bound unset through a save and a load.
			pers.Serialize("Min", ref this.min, double.NaN);
			pers.Serialize("Max", ref this.max, double.NaN);
			pers.Serialize("AlternateColor", ref this.alternateColor);
			this.fillType = (StripFillType)pers.Serialize("FillType", this.fillType, StripFillType.Solid);
			this.pattern = (HatchStyle)pers.Serialize("Pattern", this.pattern, HatchStyle.Horizontal);
		}
	}
}
