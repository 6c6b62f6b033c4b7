using System.ComponentModel;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// The border drawn around a gauge; its width is a ratio of the gauge's radius and is kept out of
	/// the area the scales use.
	/// </summary>
	public abstract class Border : BaseElement
	{
		private const float DefaultWidth = 0.08f;

		private readonly Gauge gauge;

		private float width = DefaultWidth;

		protected Border(Gauge gauge)
		{
			this.gauge = gauge;
		}

		internal override BaseGauge RelatedGauge
		{
			get { return this.gauge; }
		}

		[NotifyParentProperty(true), DefaultValue(DefaultWidth)]
		public float Width
		{
			get { return this.width; }
			set
			{
				this.width = value;
				this.Refresh();
			}
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			pers.Serialize("Width", ref this.width, DefaultWidth);
		}
	}
}
