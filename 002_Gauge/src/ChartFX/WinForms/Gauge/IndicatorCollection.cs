/*
 * Holds a scale's indicators in a CollectionBase list: every add goes through that list, so
 * OnInsertComplete links each new indicator to the owning scale and refreshes it, and each removal
 * refreshes the scale too.
 */
using System.Collections;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>The indicators of a scale.</summary>
	public class IndicatorCollection : CollectionBase
	{
		private readonly Scale owner;

		internal IndicatorCollection(Scale owner)
		{
			this.owner = owner;
		}

		public Indicator this[int index]
		{
			get { return (Indicator)this.List[index]; }
		}

		public int Add(Indicator item)
		{
			return this.List.Add(item);
		}

		/// <summary>
		/// Items are added one at a time, so the owner refreshes once for each item, and a null
		/// item throws ArgumentNullException after the items before it are already in.
		/// </summary>
		public void AddRange(Indicator[] items)
		{
			foreach (Indicator item in items)
			{
				this.List.Add(item);
			}
		}

		public void Remove(Indicator item)
		{
			this.List.Remove(item);
		}

		public bool Contains(Indicator item)
		{
			return this.List.Contains(item);
		}

		public int IndexOf(Indicator item)
		{
			return this.List.IndexOf(item);
		}

		/// <summary>An added item belongs to the owner from then on.</summary>
		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);
			((Indicator)value).SetScale(this.owner);
			this.owner.Refresh();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete(index, value);
			this.owner.Refresh();
		}
	}
}
