/*
 * Keeps one attributes item per data series and feeds the legend. SyncWithData grows or trims the
 * list to the data's series count; it is called before reordering and before each legend pass.
 * MoveSeries reorders the data and then sorts the items to match, and ResetOrder sorts back by
 * OriginalPosition. The legend members walk the series forward or backward through the cursor
 * fields of a PaintMarkBase: BeforeLoop sets first, last and step, and NextItem advances until it
 * reaches the last series.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	#region SeriesAttributesCollection

	/// <summary>
	/// The collection with the series attributes.
	/// </summary>
	/// <remarks>
	/// The first collection item (index = 0) refers to the first series, the second
	/// item - to the second series and so on.
	/// <para>
	/// Note: It is no reason to use this class in around code because
	/// most of its functionality is traditional .NET-collection one without any
	/// extensions.
	/// </para>
	/// </remarks>
	public sealed class SeriesAttributesCollection : LabelAwareCollection, IListPersist, ICollectionEditable, ILegendItemCollection, ILabelCollection
	{
		public SeriesAttributesCollection() : this(null)
		{
		}

		internal SeriesAttributesCollection(IAmbient ambient)
			: base(ambient, true, RepaintFlags.Series | RepaintFlags.Legend)
		{
		}

		protected override object NewItem()
		{
			return new SeriesAttributes();
		}

		/// <summary>
		/// An index at or past Count returns false and changes nothing; otherwise the result is
		/// whatever Apply reports.
		/// </summary>
		internal bool ApplyAttributesAt(int index, AttributesBase attr)
		{
			if(index >= Count)
				return false;
			return this[index].Apply(attr);
		}

		/// <summary>
		/// Returns null instead of throwing when the index is at or past the end.
		/// </summary>
		internal SeriesAttributes GetSeriesAt(int index)
		{
			if(index < Count)
				return this[index];
			return null;
		}

		/// <summary>
		/// True only when every item had the attribute: with three items of which two carried it,
		/// the count is 2, not 3, so the result is false. An empty collection gives 0 == 0, which
		/// is true.
		/// </summary>
		internal bool RemoveAttributeFromAll(AttributeCode attrCode)
		{
			int attrPresent = 0;
			foreach(SeriesAttributes attrThis in this)
				if(attrThis.RemoveAttribute(attrCode))
					attrPresent ++;
			return attrPresent == Count;
		}

		/// <exclude/>
		protected override void PrepareItemBeforeAdding(object item, int index)
		{
			// An index of -1 means append, so the base preparation sees the slot the item will
			// take, namely Count.
			if(index == -1)
				index = Count;
			base.PrepareItemBeforeAdding(item, index);
			SeriesAttributes attributes = item as SeriesAttributes;
			if(attributes != null)
				attributes.CheckStep();
		}
		/// <summary>
		/// Grows by appending new items at the end and shrinks by removing at newCount over and
		/// over, which drops the tail. With 5 items and 3 series, RemoveAt(3) runs twice. Each
		/// removal goes through the RemoveAt override and repaints.
		/// </summary>
		internal void SyncWithData(IData data)
		{
			int seriesCount = base.Count;
			int newCount = data.Series;
			if(seriesCount != newCount)
			{
				int i;
				if(seriesCount < newCount)
					for(i = seriesCount; i < newCount; i++)
						base.Add(NewItem());
				else
					for(i = newCount; i < seriesCount; i++)
						RemoveAt(newCount);
			}
		}

		/// <summary>
		/// Later items move up one slot, so their OriginalPosition and Series numbers drop by one
		/// to stay equal to their positions.
		/// </summary>
		internal void RemoveAndRenumber(int index)
		{
			RemoveAt(index);
			for(int i = index; i < Count; i++)
			{
				this[i].OriginalPosition--;
				this[i].Series --;
			}
		}

		/// <summary>Gives every series of the data its item, for the labels read from a data source.</summary>
		internal void AutoLabels(IData data)
		{
			SyncWithData(data);
		}

		/// <summary>
		/// Moves a series, with its data, to the end of the order (painted last, in front of the others)
		/// or to the start (painted first, behind them).
		/// </summary>
		internal void MoveSeries(IDataEx data, int series, bool toFront)
		{
			// With 4 series and series 1, toFront gives order [0,2,3,1], while toFront false gives
			// [1,0,2,3]. An out-of-range series does nothing.
			int count = data.Series;
			if(series < 0 || series >= count)
				return;
			// order[place] is the series that goes to that place.
			int[] order = new int[count];
			int place = 0;
			if(!toFront)
				order[place++] = series;
			for(int s = 0; s < count; s++)
				if(s != series)
					order[place++] = s;
			if(toFront)
				order[place] = series;
			data.ReorderSeries(order);

			// Syncing first makes sure there is one item per series, so that every Series number
			// has a rank.
			SyncWithData(data);
			int[] rank = new int[count];
			// rank is the inverse of order. For order [0,2,3,1], rank is [0,3,1,2], so the item
			// for series 1 sorts last.
			for(int i = 0; i < count; i++)
				rank[order[i]] = i;
			this.Sort(new SeriesRankComparer(rank));
			// After sorting, the Series numbers are rewritten to match the new positions.
			for(int i = 0; i < Count; i++)
				this[i].Series = i;
			Repaint(RepaintFlags.Data | RepaintFlags.Legend);
		}

		/// <summary>
		/// Orders items by the new rank of their current Series number. The ranks lie in
		/// 0..count-1, so the difference cannot overflow.
		/// </summary>
		class SeriesRankComparer : IComparer
		{
			readonly int[] rank;

			public SeriesRankComparer(int[] rank)
			{
				this.rank = rank;
			}

			public int Compare(object x, object y)
			{
				return rank[((SeriesAttributes)x).Series] - rank[((SeriesAttributes)y).Series];
			}
		}

		#region ICollectionEditable Interface implementation

		/// <summary>
		/// In design mode, the random sample data takes as many series as the collection has items.
		/// </summary>
		void ICollectionEditable.EndEdit()
		{
			if(Ambient.DesignMode)
				((Chart)Ambient).RandomData.Series = Count;
		}

		#endregion

		/// <summary>Adds array of series attributes to the collection.</summary>
		public void AddRange(SeriesAttributes[] array)
		{
			base.AddRange(array);
		}
		/// <summary>Adds a series attributes to the collection.</summary>
		public void Add(SeriesAttributes series)
		{
			base.Add(series);
		}

		/// <summary>Inserts a series attributes into the collection.</summary>
		public void Insert(Int32 index, SeriesAttributes item)
		{
			base.Insert(index, item);
			Repaint(RepaintFlags.Data);
		}

		/// <summary>Removes a series attributes from the collection.</summary>
		public override void RemoveAt(Int32 index)
		{
			base.RemoveAt(index);
			Repaint(RepaintFlags.Data);
		}
		/// <summary>Removes a series attributes from the collection.</summary>
		public void Remove(SeriesAttributes item)
		{
			base.Remove(item);
			Repaint(RepaintFlags.Data);
		}

		/// <summary>Copies series attributes from the collection to a specified array.</summary>
		public void CopyTo(SeriesAttributes[] items, int index)
		{
			base.CopyTo(items, index);
		}
		/// <exclude/>
		public void ResetOrder()
		{
			// Sorts the items back into their OriginalPosition order. Series numbers are not
			// rewritten here.
			this.Sort(new OriginalPositionComparer());
			Repaint(RepaintFlags.Data | RepaintFlags.Legend);
		}

		class OriginalPositionComparer : IComparer
		{
			public int Compare(object x, object y)
			{
				SeriesAttributes first = (SeriesAttributes)x;
				SeriesAttributes second = (SeriesAttributes)y;
				return first.OriginalPosition - second.OriginalPosition;
			}
		}

		#region IListPersist Interface Members

		/// <summary>
		/// Persisted items carry one index, called "index".
		/// </summary>
		int IListPersist.GetIndexes(out string[] indexesNames)
		{
			indexesNames = new string[] { "index" };
			return 1;
		}

		void IListPersist.SetItem(int[] indexes, object item)
		{
			// The indexes are ignored, and items are appended in the order they arrive.
			base.Add(item);
		}

		/// <summary>
		/// The index is the item's Series number. A null item keeps index 0.
		/// </summary>
		void IListPersist.EnumeratedItemToIndex(object item, out int[] indexes, out object pureItem)
		{
			indexes = new int[1];
			pureItem = item;
			if(item != null)
				indexes[0] = ((SeriesAttributes)item).Series;
		}

		/// <summary>
		/// An index at or past Count adds one new item before the lookup.
		/// </summary>
		object IListPersist.ItemFromIndex(int[] indexes)
		{
			if(indexes[0] >= Count)
				Add(new SeriesAttributes());
			return this[indexes[0]];
		}

		#endregion

		#region ILegendItemCollection Interface Members
		bool ILegendItemCollection.ShowInLegend
		{
			get
			{
				// Series are left out of the legend when the gallery is a one-series or
				// custom-legend type, or when the EachBar flag is set.
				return ((Ambient.GlobalAttributes.typeProp & (GalleryProp.OneSeries | GalleryProp.CustomLegend)) == 0) &&
					(!Ambient.GlobalAttributes.IsFlag(AttributesFlags.EachBar));
			}
		}

		/// <summary>
		/// With no labels, or with every label filled, the visible series count stands. When all
		/// series are visible and the collection matches them, the filled labels are counted.
		/// Otherwise the loop walks the visible range and subtracts each empty label.
		/// </summary>
		int ILegendItemCollection.CountVisible()
		{
			ScaleInfoBase scaleInfo = Ambient.ScaleInfo;
			if(!HasLegends)
				return scaleInfo.m_visibleSeriesCount;
			int countNotEmpty = ((ILabelCollection)this).CountNotEmpty;
			if(countNotEmpty == Count)
				return scaleInfo.m_visibleSeriesCount;
			if(scaleInfo.m_visibleSeriesCount == scaleInfo.m_seriesCount && Count == scaleInfo.m_seriesCount)
				return countNotEmpty;
			int seriesCount = scaleInfo.m_visibleSeriesCount;
			// Multiplying by the sign lets one test serve both directions. From 3 down to 0 with
			// sign -1, the steps run -3<=0 and so on, until i=-1 gives 1<=0, which stops the loop.
			for(int i = scaleInfo.m_firstSeries; i * scaleInfo.m_seriesSign <= scaleInfo.m_seriesSign * scaleInfo.m_lastSeries; i += scaleInfo.m_seriesSign)
			{
				if(String.IsNullOrEmpty(this[i].Text))
					seriesCount--;
			}
			return seriesCount;
		}

		bool ILegendItemCollection.HasKeyLegends
		{
			get
			{
				return false;
			}
		}

		bool ILegendItemCollection.DrawLine(PaintMarkBase paintMark)
		{
			// A line is drawn for galleries that need a pen, unless they are in 3D.
			return ((paintMark.m_dwTypeProp & GalleryProp.NeedPen) != 0 && (!paintMark.IsFlag(AttributesFlags.Show3D)));
		}

		void ILegendItemCollection.BeforeLoop(PaintMarkBase paintMark, bool isHigher, bool isInvert, ref bool isInvalidated)
		{
			ScaleInfoBase scale = Ambient.ScaleInfo;
			SyncWithData(scale.m_data);
			bool stacked = (int)paintMark.m_attributesThis.stacked != (int)StackedType.False;
			// Inverted stacked or horizontal charts list series in the opposite direction.
			if(isInvert && (stacked || paintMark.m_scaleInfo.m_bHorizontal))
				isHigher = !isHigher;
			if(isHigher)
			{
				paintMark.m_firstSeries = paintMark.m_scaleInfo.m_seriesCount - 1;
				paintMark.m_lastSeries = 0;
				paintMark.m_seriesSign = -1;
			}
			else
			{
				paintMark.m_firstSeries = 0;
				paintMark.m_lastSeries = paintMark.m_scaleInfo.m_seriesCount - 1;
				paintMark.m_seriesSign = 1;
			}
			// The cursor starts one step before the first series, so NextItem's first step lands
			// on it. For 3 series in descending order, first is 2, step is -1 and current is 3.
			paintMark.m_currentSeries = paintMark.m_firstSeries - paintMark.m_seriesSign;
			paintMark.m_currentPoint = -1;
		}

		void ILegendItemCollection.AfterLoop(PaintMarkBase paintMark)
		{
		}

		bool ILegendItemCollection.NextItem(PaintMarkBase paintMark, bool hasKeyLegends,
			out string key, out string label, out ILegendBoxItem legendItem, out int index)
		{
			key = label = null;
			legendItem = null;
			index = -1;
			if(paintMark.m_currentSeries == paintMark.m_lastSeries)
				return false;
			bool isEqual;
			label = NextItem(ref paintMark.m_currentSeries, paintMark.m_seriesSign < 0, hasKeyLegends, paintMark.m_lastSeries, out isEqual);
			if(isEqual)
				return false;
			index = paintMark.m_currentSeries;
			legendItem = this[paintMark.m_currentSeries];
			// During detection only the item is reported. Series selection and GDI objects are
			// skipped.
			if(paintMark.m_bDetecting)
				return true;
			paintMark.SelectSeries(paintMark.m_currentSeries);
			// Galleries without markers, and 3D galleries other than Scatter, show a rectangle in
			// the legend.
			if((paintMark.m_dwTypeProp & GalleryProp.Marker) == 0 ||
				(paintMark.IsFlag(AttributesFlags.Show3D) && paintMark.m_attributesThis.gallery != Gallery.Scatter))
			{
				paintMark.m_attributesThis.markerShape = MarkerShape.Rect;
			}
			paintMark.CreateGDIObjects(false);
			return true;
		}

		Size ILegendItemCollection.GetTextExtent(IGraphicsEx graphicsEx,
			Font font, out bool isOpened, out Size sizeMarker)
		{
			sizeMarker = Size.Empty;
			// Without any labels, the width is measured on the series mask string formatted with
			// the item count.
			if(HasLegends)
				return ((ILabelCollection)this).GetTextExtent(graphicsEx, font, true, out isOpened);
			isOpened = true;
			string legendString = Ambient.GetStringFromTable("LegMask.Series");
			return graphicsEx.MeasureString(String.Format(Ambient.Culture, legendString, Count), font).ToSize();
		}

		bool ILegendItemCollection.GetHighlightArgs(Chart chart, int index, Highlight.HighlightEventArgs args)
		{
			args.Resolver = new Highlight.SeriesPointResolver(chart, index, -1);
			return true;
		}

		ILabelCollection ILegendItemCollection.Labels
		{
			get
			{
				return this;
			}
		}
		#endregion

		/// <summary>
		/// True when at least one label has text.
		/// </summary>
		private bool HasLegends
		{
			get
			{
				return ((ILabelCollection)this).CountNotEmpty != 0;
			}
		}

		void ILabelCollection.Clear()
		{
			ClearText();
		}

		#region Legend internals
		/// <summary>
		/// Steps currentSeries by one in the given direction, skipping hidden series unless key
		/// legends are on. Reaching lastSeries sets isEqual and returns null. Without labels the
		/// text becomes the mask formatted with OriginalPosition + 1, so the first series is
		/// numbered 1.
		/// </summary>
		private string NextItem(ref int currentSeries, bool invertedSeries, bool hasKeyLegends, int lastSeries, out bool isEqual)
		{
			int seriesNumSign;
			if(invertedSeries)
				seriesNumSign = -1;
			else
				seriesNumSign = 1;
			string text;
			while(true)
			{
				if(currentSeries == lastSeries)
				{
					isEqual = true;
					return null;
				}
				currentSeries += seriesNumSign;
				text = this[currentSeries].Text;
				if(hasKeyLegends || this[currentSeries].Visible)
					break;
			}
			if(HasLegends == false)
				text = String.Format(Ambient.Culture, Ambient.GetStringFromTable("LegMask.Series"), this[currentSeries].OriginalPosition + 1);
			isEqual = false;
			return text;
		}
		#endregion

		public override bool Equals(object obj)
		{
			// Any two instances of this type count as equal, and GetHashCode below hashes the type
			// as well to stay consistent.
			if(obj == null)
				return false;
			if(this.GetType().Equals(obj.GetType()))
				return true;
			return false;
		}

		// override for GetHashCode 
		public override int GetHashCode()
		{
			return this.GetType().GetHashCode();
		}

		/// <exclude/>
		public override string ToString()
		{
			return "Series Attributes";
		}

		/// <summary>Item indexer.</summary>
		public new SeriesAttributes this[Int32 index]
		{
			get
			{
				return (SeriesAttributes) base[index];
			}
		}
		/// <exclude/>
		public void ClearText()
		{
			RemoveAttributeFromAll(AttributeCode.Text);
			ClearCount();
		}
	}

	#endregion
}
