using System.ComponentModel;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A range of a scale drawn its own way: its bar replaces the scale's bar over the range and its
	/// colour the tickmarks' colour. Min and Max not set follow the scale's ends.
	/// </summary>
	public sealed class Section : BaseElement
	{
		private double min = double.NaN;

		private double max = double.NaN;

		private Scale scale;

		private readonly Bar bar;

		public Section()
		{
			this.bar = new Bar(this);
		}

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
			return !double.IsNaN(this.min);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeMax()
		{
			return !double.IsNaN(this.max);
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Bar Bar
		{
			get { return this.bar; }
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

		/// <summary>Whether the value lies in the section.</summary>
		internal bool Contains(double value)
		{
			return value >= this.Min && value <= this.Max;
		}

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			this.RootNode.Clear();
			if (this.Visible && this.scale is RadialScale)
			{
				((RadialScale)this.scale).AddBand(this.RootNode, this.Min, this.Max, this.bar);
			}
		}
	}
}
