using System;
using System.Collections.Generic;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The attributes set on single points, keyed by series and point; series -1 holds those that
	/// apply to a point of every series. A point's own entry wins over the every-series one.
	/// </summary>
	public sealed class PointAttributesCollection : IDisposable
	{
		readonly IAmbient ambient;
		readonly Dictionary<long, PointAttributes> items = new Dictionary<long, PointAttributes>();

		internal PointAttributesCollection(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		static long Key(int series, int point)
		{
			return ((long)series << 32) | (uint)point;
		}

		/// <summary>The attributes of the point, made on first use.</summary>
		public PointAttributes this[int series, int point]
		{
			get
			{
				PointAttributes attributes = FindStored(series, point);
				if (attributes == null)
				{
					attributes = new PointAttributes(ambient, series);
					attributes.Point = point;
					items[Key(series, point)] = attributes;
				}
				return attributes;
			}
		}

		/// <summary>The attributes of the point in every series.</summary>
		public PointAttributes this[int point]
		{
			get { return this[-1, point]; }
		}

		public int Count
		{
			get { return items.Count; }
		}

		public void Clear()
		{
			items.Clear();
			if (ambient != null)
				ambient.Repaint(RepaintFlags.Chart | RepaintFlags.Legend);
		}

		/// <summary>The attributes stored for exactly this series and point, or null.</summary>
		internal PointAttributes FindStored(int series, int point)
		{
			PointAttributes attributes;
			items.TryGetValue(Key(series, point), out attributes);
			return attributes;
		}

		/// <summary>
		/// Lays the point's values over attrs: first those for the point in every series, then its
		/// own, so its own win. True when any value was applied.
		/// </summary>
		internal bool ApplyAttributesAt(int series, int point, AttributesBase attrs)
		{
			bool applied = false;
			PointAttributes all = FindStored(-1, point);
			if (all != null)
				applied |= all.Apply(attrs);
			if (series != -1)
			{
				PointAttributes own = FindStored(series, point);
				if (own != null)
					applied |= own.Apply(attrs);
			}
			return applied;
		}

		/// <summary>Fills attrs with the values set on the point being painted; true when any was.</summary>
		internal bool AddPoint(int series, int point, AttributesBase attrs)
		{
			return ApplyAttributesAt(series, point, attrs);
		}

		/// <summary>True only when every point had the attribute to remove.</summary>
		internal bool RemoveAttributeFromAll(AttributeCode attributeCode)
		{
			int removed = 0;
			foreach (PointAttributes attributes in items.Values)
				if (attributes.RemoveAttribute(attributeCode))
					removed++;
			return removed == items.Count;
		}

		void IDisposable.Dispose()
		{
			items.Clear();
		}
	}
}
