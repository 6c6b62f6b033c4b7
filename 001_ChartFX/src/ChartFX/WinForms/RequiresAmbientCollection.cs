using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// A list of chart parts (axes, series attributes, grid lines…) that hands the chart (its ambient) to every
	/// item it takes in and asks the chart to repaint what the list affects when it changes.
	/// </summary>
	public abstract class RequiresAmbientCollection : IList, IDisposable
	{
		private readonly ArrayList items = new ArrayList();
		private IAmbient ambient;
		private readonly bool itemsRequireAmbient;
		private readonly RepaintFlags repaintFlags;

		/// <param name="ambient">The chart the items belong to; null until SetAmbient.</param>
		/// <param name="itemsRequireAmbient">True when each item is given the ambient and its index as it is added.</param>
		/// <param name="repaintFlags">What the chart repaints when the list changes.</param>
		protected RequiresAmbientCollection(IAmbient ambient, bool itemsRequireAmbient, RepaintFlags repaintFlags)
		{
			this.ambient = ambient;
			this.itemsRequireAmbient = itemsRequireAmbient;
			this.repaintFlags = repaintFlags;
		}

		internal IAmbient Ambient
		{
			get { return ambient; }
		}

		/// <summary>Hands the chart to the list and to every item in it.</summary>
		protected void SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
			for (int i = 0; i < items.Count; i++)
				PrepareItemBeforeAdding(items[i], i);
		}

		/// <summary>A new item of the list's kind, for the collection editor and for growing the list.</summary>
		protected abstract object NewItem();

		/// <summary>Gives the item the chart and its position before it enters the list (index -1: at the end).</summary>
		protected virtual void PrepareItemBeforeAdding(object item, int index)
		{
			if (!itemsRequireAmbient)
				return;
			if (index == -1)
				index = items.Count;
			IRequiresIndex indexed = item as IRequiresIndex;
			if (indexed != null)
				indexed.SetIndex(index);
			IRequiresAmbient requiresAmbient = item as IRequiresAmbient;
			if (requiresAmbient != null && ambient != null)
				requiresAmbient.SetAmbient(ambient);
		}

		protected void Repaint(RepaintFlags flags)
		{
			if (ambient != null)
				ambient.Repaint(flags);
		}

		/// <summary>Gives every item from index on its new position after an insert or removal.</summary>
		private void Renumber(int index)
		{
			if (!itemsRequireAmbient)
				return;
			for (int i = index; i < items.Count; i++)
			{
				IRequiresIndex indexed = items[i] as IRequiresIndex;
				if (indexed != null)
					indexed.SetIndex(i);
			}
		}

		protected virtual void OnChanged()
		{
			Repaint(repaintFlags);
		}

		public int Count
		{
			get { return items.Count; }
		}

		public object this[int index]
		{
			get { return items[index]; }
			set
			{
				PrepareItemBeforeAdding(value, index);
				items[index] = value;
				OnChanged();
			}
		}

		public int Add(object item)
		{
			PrepareItemBeforeAdding(item, -1);
			int index = items.Add(item);
			OnChanged();
			return index;
		}

		public void AddRange(ICollection range)
		{
			foreach (object item in range)
			{
				PrepareItemBeforeAdding(item, -1);
				items.Add(item);
			}
			OnChanged();
		}

		public void Insert(int index, object item)
		{
			PrepareItemBeforeAdding(item, index);
			items.Insert(index, item);
			Renumber(index + 1);
			OnChanged();
		}

		public void Remove(object item)
		{
			int index = items.IndexOf(item);
			if (index >= 0)
				RemoveAt(index);
		}

		public virtual void RemoveAt(int index)
		{
			items.RemoveAt(index);
			Renumber(index);
			OnChanged();
		}

		public virtual void Clear()
		{
			items.Clear();
			OnChanged();
		}

		public bool Contains(object item)
		{
			return items.Contains(item);
		}

		public int IndexOf(object item)
		{
			return items.IndexOf(item);
		}

		public void CopyTo(Array array, int index)
		{
			items.CopyTo(array, index);
		}

		/// <summary>Puts the items in the order the comparer gives, renumbering them.</summary>
		protected void Sort(IComparer comparer)
		{
			items.Sort(comparer);
			Renumber(0);
		}

		public IEnumerator GetEnumerator()
		{
			return items.GetEnumerator();
		}

		public virtual void Dispose()
		{
			foreach (object item in items)
			{
				IDisposable disposable = item as IDisposable;
				if (disposable != null)
					disposable.Dispose();
			}
			items.Clear();
		}

		bool IList.IsFixedSize
		{
			get { return false; }
		}

		bool IList.IsReadOnly
		{
			get { return false; }
		}

		bool ICollection.IsSynchronized
		{
			get { return false; }
		}

		object ICollection.SyncRoot
		{
			get { return items.SyncRoot; }
		}
	}

	/// <summary>
	/// A chart part list whose items carry a text (series names, grid line labels): the texts are the list's
	/// labels for the legend and the axes.
	/// </summary>
	public abstract class LabelAwareCollection : RequiresAmbientCollection, ILabelCollection
	{
		// The number of items with a text; -1 until counted again.
		private int countNotEmpty = -1;

		protected LabelAwareCollection(IAmbient ambient, bool itemsRequireAmbient, RepaintFlags repaintFlags)
			: base(ambient, itemsRequireAmbient, repaintFlags)
		{
		}

		private static PropertyDescriptor TextProperty(object item)
		{
			return item == null ? null : TypeDescriptor.GetProperties(item)["Text"];
		}

		private string GetText(int index)
		{
			object item = base[index];
			PropertyDescriptor text = TextProperty(item);
			return text == null ? null : (string)text.GetValue(item);
		}

		/// <summary>Forgets the count of items with a text, so it is counted again when next asked.</summary>
		protected void ClearCount()
		{
			countNotEmpty = -1;
		}

		protected override void OnChanged()
		{
			ClearCount();
			base.OnChanged();
		}

		string ILabelCollection.this[int index]
		{
			get { return GetText(index); }
			set
			{
				object item = base[index];
				PropertyDescriptor text = TextProperty(item);
				if (text != null)
					text.SetValue(item, value);
				ClearCount();
			}
		}

		int ILabelCollection.CountNotEmpty
		{
			get
			{
				if (countNotEmpty == -1)
				{
					countNotEmpty = 0;
					for (int i = 0; i < Count; i++)
						if (!string.IsNullOrEmpty(GetText(i)))
							countNotEmpty++;
				}
				return countNotEmpty;
			}
		}

		bool ILabelCollection.IsEmpty
		{
			get { return ((ILabelCollection)this).CountNotEmpty == 0; }
		}

		void ILabelCollection.Clear()
		{
			for (int i = 0; i < Count; i++)
				((ILabelCollection)this)[i] = null;
		}

		/// <summary>The size the widest and the tallest text take in font; showText tells whether any item has a text.</summary>
		Size ILabelCollection.GetTextExtent(IGraphicsEx g, Font font, bool multiLine, out bool showText)
		{
			Size extent = Size.Empty;
			showText = false;
			for (int i = 0; i < Count; i++)
			{
				string text = GetText(i);
				if (string.IsNullOrEmpty(text))
					continue;
				showText = true;
				if (!multiLine)
					text = text.Replace('\n', ' ');
				Size size = Size.Ceiling(g.MeasureString(text, font));
				extent.Width = Math.Max(extent.Width, size.Width);
				extent.Height = Math.Max(extent.Height, size.Height);
			}
			return extent;
		}
	}
}
