using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// How the legend box shows a collection of legend items, or one item of it: hidden, in another
	/// text color or font style (-1: the legend's own), and for a collection in inverted order.
	/// </summary>
	public sealed class LegendItemAttributes
	{
		IAmbient ambient;
		bool visible = true;
		Color textColor = Color.Empty;
		FontStyle fontStyle = (FontStyle)(-1);
		bool inverted;

		internal LegendItemAttributes(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		[DefaultValue(true)]
		public bool Visible
		{
			get { return visible; }
			set { visible = value; Changed(); }
		}

		public Color TextColor
		{
			get { return textColor; }
			set { textColor = value; Changed(); }
		}

		public FontStyle FontStyle
		{
			get { return fontStyle; }
			set { fontStyle = value; Changed(); }
		}

		[DefaultValue(false)]
		public bool Inverted
		{
			get { return inverted; }
			set { inverted = value; Changed(); }
		}

		internal void SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		void Changed()
		{
			if (ambient != null)
				ambient.Repaint(RepaintFlags.Legend);
		}
	}

	/// <summary>
	/// The legend item attributes, by legend item collection and by item of a collection; a
	/// collection or item without an entry is shown as it is.
	/// </summary>
	public sealed class LegendItemAttributesCollection : IRequiresAmbient
	{
		IAmbient ambient;
		readonly Dictionary<ILegendItemCollection, LegendItemAttributes> collections = new Dictionary<ILegendItemCollection, LegendItemAttributes>();
		readonly Dictionary<ILegendItemCollection, Dictionary<int, LegendItemAttributes>> items = new Dictionary<ILegendItemCollection, Dictionary<int, LegendItemAttributes>>();

		internal LegendItemAttributesCollection(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
			foreach (LegendItemAttributes attributes in collections.Values)
				attributes.SetAmbient(ambient);
			foreach (Dictionary<int, LegendItemAttributes> list in items.Values)
				foreach (LegendItemAttributes attributes in list.Values)
					attributes.SetAmbient(ambient);
		}

		/// <summary>The attributes of a whole collection, made on first use.</summary>
		public LegendItemAttributes this[ILegendItemCollection collection]
		{
			get
			{
				LegendItemAttributes attributes = FindExisting(collection);
				if (attributes == null)
					collections[collection] = attributes = new LegendItemAttributes(ambient);
				return attributes;
			}
		}

		/// <summary>The attributes of one item of a collection, made on first use.</summary>
		public LegendItemAttributes this[ILegendItemCollection collection, int index]
		{
			get
			{
				LegendItemAttributes attributes = FindExisting(collection, index);
				if (attributes == null)
				{
					Dictionary<int, LegendItemAttributes> list;
					if (!items.TryGetValue(collection, out list))
						items[collection] = list = new Dictionary<int, LegendItemAttributes>();
					list[index] = attributes = new LegendItemAttributes(ambient);
				}
				return attributes;
			}
		}

		internal LegendItemAttributes FindExisting(ILegendItemCollection collection)
		{
			LegendItemAttributes attributes;
			if (collection == null)
				return null;
			collections.TryGetValue(collection, out attributes);
			return attributes;
		}

		internal LegendItemAttributes FindExisting(ILegendItemCollection collection, int index)
		{
			Dictionary<int, LegendItemAttributes> list;
			LegendItemAttributes attributes = null;
			if (collection != null && items.TryGetValue(collection, out list))
				list.TryGetValue(index, out attributes);
			return attributes;
		}

		/// <summary>Orders the legend's collections as the chart lists them.</summary>
		internal IComparer CreateCollectionOrder()
		{
			return new CollectionOrder(ambient != null ? ambient.LegendBoxItems : null);
		}

		sealed class CollectionOrder : IComparer
		{
			readonly ILegendItemCollection[] order;

			internal CollectionOrder(ILegendItemCollection[] order)
			{
				this.order = order ?? new ILegendItemCollection[0];
			}

			int IComparer.Compare(object x, object y)
			{
				return Array.IndexOf(order, x) - Array.IndexOf(order, y);
			}
		}
	}
}
