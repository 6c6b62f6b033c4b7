/*
 * Keeps a scale's sections. Every section added through the list is tied to the owning scale, and
 * each add or remove refreshes that scale.
 */
using System.Collections;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>The sections of a scale.</summary>
	public class SectionCollection : CollectionBase
	{
		private readonly Scale owner;

		internal SectionCollection(Scale owner)
		{
			this.owner = owner;
		}

		public Section this[int index]
		{
			get { return (Section)this.List[index]; }
		}

		public int Add(Section item)
		{
			return this.List.Add(item);
		}

		public void AddRange(Section[] items)
		{
			// Each item goes through List.Add one at a time, so every section is tied to the scale
			// and refreshes it separately.
			foreach (Section item in items)
			{
				this.List.Add(item);
			}
		}

		public void Remove(Section item)
		{
			this.List.Remove(item);
		}

		public bool Contains(Section item)
		{
			return this.List.Contains(item);
		}

		public int IndexOf(Section item)
		{
			return this.List.IndexOf(item);
		}

		/// <summary>An added item belongs to the owner from then on.</summary>
		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);
			((Section)value).SetScale(this.owner);
			// The scale is set before the refresh, so a section with Min or Max unset takes the
			// scale's drawn ends when it is rebuilt.
			this.owner.Refresh();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete(index, value);
			this.owner.Refresh();
		}
	}
}
