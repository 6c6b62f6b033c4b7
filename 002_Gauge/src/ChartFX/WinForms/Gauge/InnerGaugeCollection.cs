/*
 * Holds the gauges drawn inside a gauge: items enter through the CollectionBase list, whose insert
 * hook passes the owning gauge to each new item's SetGauge and invalidates the gauge; removing an
 * item invalidates it as well.
 */
using System.Collections;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>The gauges drawn inside a gauge.</summary>
	public class InnerGaugeCollection : CollectionBase
	{
		private readonly Gauge owner;

		internal InnerGaugeCollection(Gauge owner)
		{
			this.owner = owner;
		}

		public InnerBaseGauge this[int index]
		{
			get { return (InnerBaseGauge)this.List[index]; }
		}

		public int Add(InnerBaseGauge item)
		{
			return this.List.Add(item);
		}

		/// <summary>
		/// Each item is added on its own, so the gauge is invalidated once per item; a null item is
		/// refused by CollectionBase with ArgumentNullException after the earlier items were added.
		/// </summary>
		public void AddRange(InnerBaseGauge[] items)
		{
			foreach (InnerBaseGauge item in items)
			{
				this.List.Add(item);
			}
		}

		public void Remove(InnerBaseGauge item)
		{
			this.List.Remove(item);
		}

		public bool Contains(InnerBaseGauge item)
		{
			return this.List.Contains(item);
		}

		public int IndexOf(InnerBaseGauge item)
		{
			return this.List.IndexOf(item);
		}

		/// <summary>An added item belongs to the owner from then on.</summary>
		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);
			((InnerBaseGauge)value).SetGauge(this.owner);
			this.owner.Invalidate();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete(index, value);
			this.owner.Invalidate();
		}
	}
}
