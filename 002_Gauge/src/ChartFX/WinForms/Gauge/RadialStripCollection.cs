/*
 * Holds a radial scale's strips. Items go in through the CollectionBase list, so the insert hook
 * gives each new strip its owning scale, from which its unset bounds and its band path come, and
 * then refreshes the scale; removing a strip refreshes the scale too.
 */
using System.Collections;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>The strips of a radial scale.</summary>
	public class RadialStripCollection : CollectionBase
	{
		private readonly RadialScale owner;

		internal RadialStripCollection(RadialScale owner)
		{
			this.owner = owner;
		}

		public RadialStrip this[int index]
		{
			get { return (RadialStrip)this.List[index]; }
		}

		public int Add(RadialStrip item)
		{
			return this.List.Add(item);
		}

		/// <summary>
		/// Items are added one by one, and each refreshes the scale once.
		/// </summary>
		public void AddRange(RadialStrip[] items)
		{
			foreach (RadialStrip item in items)
			{
				this.List.Add(item);
			}
		}

		public void Remove(RadialStrip item)
		{
			this.List.Remove(item);
		}

		public bool Contains(RadialStrip item)
		{
			return this.List.Contains(item);
		}

		public int IndexOf(RadialStrip item)
		{
			return this.List.IndexOf(item);
		}

		/// <summary>An added item belongs to the owner from then on.</summary>
		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);
			((RadialStrip)value).SetScale(this.owner);
			this.owner.Refresh();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete(index, value);
			this.owner.Refresh();
		}
	}
}
