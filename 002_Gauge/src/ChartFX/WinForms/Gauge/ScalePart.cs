namespace ChartFX.WinForms.Gauge
{
	/// <summary>A part drawn as part of a scale or a section, such as its bar or its tickmarks.</summary>
	public abstract class ScalePart : BaseElement
	{
		private readonly BaseElement owner;

		internal ScalePart(BaseElement owner)
		{
			this.owner = owner;
		}

		internal override BaseGauge RelatedGauge
		{
			get { return this.owner.RelatedGauge; }
		}
	}
}
