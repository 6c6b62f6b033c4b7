using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Gauge.HitDetection;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Something showing a value on a scale, such as a needle.
	/// </summary>
	public abstract class Indicator : BaseElement
	{
		private double value;

		private Scale scale;

		protected Indicator(Color color) : base(color)
		{
		}

		/// <summary>The value shown.</summary>
		[NotifyParentProperty(true), DefaultValue(0.0)]
		public double Value
		{
			get { return this.value; }
			set
			{
				this.value = value;
				this.Refresh();
			}
		}

		/// <summary>The value as drawn: the value, stopped at the ends of the scale.</summary>
		internal double ValueDisplayed
		{
			get
			{
				if (this.scale == null)
				{
					return this.value;
				}
				return System.Math.Max(this.scale.AppliedMin, System.Math.Min(this.scale.AppliedMax, this.value));
			}
		}

		internal Scale RelatedScale
		{
			get { return this.scale; }
		}

		internal void SetScale(Scale value)
		{
			this.scale = value;
		}

		internal override BaseGauge RelatedGauge
		{
			get { return this.scale != null ? this.scale.RelatedGauge : null; }
		}

		/// <summary>The targets a hit on the indicator stands for: the indicator itself.</summary>
		protected virtual IHitTestTarget[] GetLinksToIndicator()
		{
			return new IHitTestTarget[] { this };
		}

		/// <summary>Whether parts of the indicator are hit apart from the whole.</summary>
		internal virtual bool SupportSubHitZone
		{
			get { return false; }
		}

		/// <summary>Empties the indicator's node; the kind of indicator draws itself into it.</summary>
		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			this.RootNode.Clear();
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			pers.Serialize("Value", ref this.value, 0.0);
		}
	}
}
