using System.Collections;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>The scales of a gauge; the first is the main scale.</summary>
	public abstract class ScaleCollection : CollectionBase
	{
		private readonly Gauge owner;

		internal ScaleCollection(Gauge owner)
		{
			this.owner = owner;
		}

		internal int Add(Scale scale)
		{
			return this.List.Add(scale);
		}

		internal Scale GetAt(int index)
		{
			return (Scale)this.List[index];
		}

		/// <summary>An added scale belongs to the gauge from then on.</summary>
		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);
			((Scale)value).SetGauge(this.owner);
			this.owner.Invalidate();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete(index, value);
			((Scale)value).SetGauge(null);
			this.owner.Invalidate();
		}
	}
}
