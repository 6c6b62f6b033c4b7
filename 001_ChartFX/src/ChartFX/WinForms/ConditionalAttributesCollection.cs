using System;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The chart's conditional attributes. Each item knows the list (its text shows in the legend);
	/// a change of a condition recalculates the list, which repaints the chart and its legend.
	/// While updates are suspended (data being read) Recalculate waits for ResumeUpdate.
	/// </summary>
	public sealed class ConditionalAttributesCollection : LabelAwareCollection, IAttributeCollection
	{
		int suspended;

		public ConditionalAttributesCollection() : this(null)
		{
		}

		internal ConditionalAttributesCollection(IAmbient ambient)
			: base(ambient, true, RepaintFlags.Chart | RepaintFlags.Legend)
		{
		}

		protected override object NewItem()
		{
			return new ConditionalAttributes();
		}

		protected override void PrepareItemBeforeAdding(object item, int index)
		{
			base.PrepareItemBeforeAdding(item, index);
			ICollectionMember member = item as ICollectionMember;
			if (member != null)
				member.SetParent(this);
		}

		void IAttributeCollection.SetTextByIndex(int index, string text)
		{
			ClearCount();
			Repaint(RepaintFlags.Legend);
		}

		internal void SuspendUpdate()
		{
			suspended++;
		}

		internal void ResumeUpdate()
		{
			if (suspended > 0)
				suspended--;
		}

		/// <summary>Shows the conditions as they now stand: the chart and its legend are drawn again.</summary>
		internal void Recalculate()
		{
			if (suspended != 0 || Ambient == null)
				return;
			Ambient.ReloadLegendBox();
			Repaint(RepaintFlags.Chart | RepaintFlags.Legend);
		}
	}
}
