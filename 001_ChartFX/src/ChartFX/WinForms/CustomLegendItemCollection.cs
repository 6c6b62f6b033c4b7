using System;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The items the user adds to the legend box besides the chart's own; the chart lists them
	/// with its legend items (a marker of the item's colour and shape beside its text).
	/// </summary>
	public sealed class CustomLegendItemCollection : LabelAwareCollection, IRequiresAmbient, ILegendItemCollection
	{
		public CustomLegendItemCollection() : this(null)
		{
		}

		internal CustomLegendItemCollection(IAmbient ambient) : base(ambient, false, RepaintFlags.Legend)
		{
		}

		protected override object NewItem()
		{
			return new CustomLegendItem();
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			base.SetAmbient(ambient);
		}

		/// <summary>Gets the item at the specified index.</summary>
		new public CustomLegendItem this[int index] { get { return (CustomLegendItem)base[index]; } }

		/// <summary>Appends an item to the end of the collection.</summary>
		new public void Add(CustomLegendItem item)
		{
			base.Add(item);
		}

		#region ILegendItemCollection Members

		bool ILegendItemCollection.ShowInLegend
		{
			get { return Count > 0; }
		}

		int ILegendItemCollection.CountVisible()
		{
			return ((ILabelCollection)this).CountNotEmpty;
		}

		bool ILegendItemCollection.HasKeyLegends
		{
			get { return false; }
		}

		bool ILegendItemCollection.DrawLine(PaintMarkBase pmb)
		{
			return false;
		}

		/// <summary>Walks the items from the first to the last, or back when inverted is set.</summary>
		void ILegendItemCollection.BeforeLoop(PaintMarkBase pmb, bool inverted, bool flipWithLayout, ref bool showPoints)
		{
			pmb.m_firstSeries = 0;
			pmb.m_lastSeries = Count - 1;
			if (inverted)
				ChartUtilities.Swap(ref pmb.m_firstSeries, ref pmb.m_lastSeries);
			pmb.m_seriesSign = (inverted ? -1 : 1);
			pmb.m_currentSeries = pmb.m_firstSeries - pmb.m_seriesSign;
		}

		void ILegendItemCollection.AfterLoop(PaintMarkBase pmb)
		{
		}

		bool ILegendItemCollection.NextItem(PaintMarkBase pmb, bool hasKeyLegends, out string key, out string legend, out ILegendBoxItem item, out int itemIndex)
		{
			key = null;
			if (pmb.m_currentSeries == pmb.m_lastSeries)
			{
				legend = null;
				item = null;
				itemIndex = -1;
				return false;
			}
			pmb.m_currentSeries += pmb.m_seriesSign;
			itemIndex = pmb.m_currentSeries;

			CustomLegendItem ci = this[pmb.m_currentSeries];
			pmb.m_attributesThis.markerShape = ci.MarkerShape;
			pmb.m_attributesThis.color = ci.Color;
			pmb.m_dwTypeProp |= GalleryProp.Marker;
			pmb.CreateGDIObjects(false);

			legend = ci.Text;
			item = ci;
			return true;
		}

		Size ILegendItemCollection.GetTextExtent(IGraphicsEx gr, Font font, out bool showText, out Size size)
		{
			size = Size.Empty;
			return ((ILabelCollection)this).GetTextExtent(gr, font, false, out showText);
		}

		/// <summary>A custom item stands for nothing of the chart, so it highlights nothing.</summary>
		bool ILegendItemCollection.GetHighlightArgs(Chart chart, int index, Internal.Highlight.HighlightEventArgs hea)
		{
			return false;
		}

		ILabelCollection ILegendItemCollection.Labels
		{
			get { return this; }
		}

		#endregion
	}
}
