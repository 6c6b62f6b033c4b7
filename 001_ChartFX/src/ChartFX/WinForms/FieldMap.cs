/*
 * Assigns a chart role to each field of a data source from its runtime type, and keeps the
 * resulting FieldMap entries in an editable ordered list. FillFromSchema gets the property
 * descriptors from the settings' data provider and hands them to BuildFieldMaps. BuildFieldMaps
 * classifies each field through GetFieldUsage and the Style flags, then applies whole-set
 * corrections. Each build clears the list first, so maps added by hand are replaced. FieldMap
 * stores one field's name, optional display name and usage, and persists all three.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms {
	public sealed class FieldMapCollection : ICollection {
		public FieldMapCollection() {
			fieldMaps = new ArrayList();
		}

		public FieldMapCollection(DataSourceSettings dataSourceSettings) : this() {
			this.dataSourceSettings = dataSourceSettings;
		}

		internal DataSourceSettings DataSourceSettings {
			get {
				return dataSourceSettings;
			}
		}

		/// <summary>
		/// Builds one map per descriptor, in descriptor order. It reads dataSourceSettings.Style at
		/// once, so the settings must be set; the parameterless constructor leaves them null.
		/// </summary>
		internal void BuildFieldMaps(PropertyDescriptorCollection properties) {
			int count= properties.Count;

			this.fieldMaps.Clear();
			this.fieldMaps.Capacity=count;

			DataSourceStyles style=this.dataSourceSettings.Style;
			int valueCount=0;
			int xValueCount=0;
			int labelCount=0;

			for (int n=0; n<count; ++n) {
				PropertyDescriptor descriptor=properties[n];

				TypeCode	typeCode=Type.GetTypeCode(descriptor.PropertyType);
				FieldUsage	usage=this.GetFieldUsage(typeCode);

				switch (usage) {
					case FieldUsage.XValue: {
						xValueCount++;
						if (xValueCount>1) {
							usage=FieldUsage.NotUsed;
						}
						break;
					}
					case FieldUsage.Label: {
						labelCount++;
						if (labelCount>1) {
							usage=FieldUsage.NotUsed;
						}
						break;
					}
					case FieldUsage.Value: {
						// ReadXValues is checked before ReadYFromValues and wins if both are set.
						// Numeric fields alternate by their running count, so four numeric fields
						// map to XValue, Value, XValue, Value. ReadYFromValues gives the same
						// pattern with FromValue in place of XValue.
						if ((style & DataSourceStyles.ReadXValues)!=0) {
							if ((valueCount & 1)==0) {
								usage=FieldUsage.XValue;
							}
						} else if ((style & DataSourceStyles.ReadYFromValues)!=0) {
							if ((valueCount & 1)==0) {
								usage=FieldUsage.FromValue;
							}
						}
						// Counts every numeric field, including those just turned into XValue or
						// FromValue. xValueCount still counts only date fields.
						valueCount++;
						break;
					}
				}

				FieldMap	map=new FieldMap();

				map.Usage=usage;
				map.Name=descriptor.Name;
				map.DisplayName=descriptor.DisplayName;

				this.fieldMaps.Add(map);
			}

			// If there is no numeric field but a label or date field exists, every map is set to
			// NotUsed.
			if (valueCount==0) {
				if (labelCount>0 || xValueCount>0) {
					foreach (FieldMap map in this.fieldMaps) {
						map.Usage=FieldUsage.NotUsed;
					}
				}
			} else if (labelCount>0 && xValueCount>0) {
				foreach (FieldMap map in this.fieldMaps) {
					if (map.Usage==FieldUsage.Label) {
						map.Usage=FieldUsage.NotUsed;
					}
				}
			}
		}

		private FieldUsage GetFieldUsage(TypeCode typeCode) {
			switch (typeCode) {
				case TypeCode.Boolean:
				case TypeCode.SByte:
				case TypeCode.Byte:
				case TypeCode.Int16:
				case TypeCode.UInt16:
				case TypeCode.Int32:
				case TypeCode.UInt32:
				case TypeCode.Int64:
				case TypeCode.UInt64:
				case TypeCode.Single:
				case TypeCode.Double:
				case TypeCode.Decimal: {
					return FieldUsage.Value;
				}
				// Dates become labels only when DatesAsLabels is set, and are X values otherwise.
				case TypeCode.DateTime: {
					if ((this.dataSourceSettings.Style & DataSourceStyles.DatesAsLabels)!=0) {
						return FieldUsage.Label;
					}
					return FieldUsage.XValue;
				}
				case TypeCode.Char:
				case TypeCode.String: {
					return FieldUsage.Label;
				}
				// Covers Object, DBNull and Empty. A nullable property such as int? reports
				// Object, so it is ignored.
				default: {
					return FieldUsage.NotUsed;
				}
			}
		}

		public FieldMap this[int n] {
			get {
				return (FieldMap)this.fieldMaps[n];
			}
			set {
				this.fieldMaps[n]=value;
			}
		}

		/// <summary>
		/// Throws InvalidOperationException when the settings are null or have no data provider.
		/// </summary>
		public void FillFromSchema() {
			if (this.dataSourceSettings!=null) {
				if (this.dataSourceSettings.DataProvider!=null) {
					this.BuildFieldMaps(this.dataSourceSettings.DataProvider.GetItemProperties());
					return;
				}
			}
			throw new InvalidOperationException(Chart.GetResourceString("ErrNoDataSource"));
		}

		public int Count {
			get {
				return this.fieldMaps.Count;
			}
		}

		public void Clear() {
			this.fieldMaps.Clear();
		}

		public static bool IsNullOrEmpty(FieldMapCollection fields) {
			return (fields==null || fields.Count==0);
		}

		#region ICollection
		/// <summary>
		/// The ICollection members and list helpers pass straight through to the ArrayList.
		/// </summary>
		void ICollection.CopyTo(Array array, int index) {
			((ICollection)this.fieldMaps).CopyTo(array,index);
		}

		object ICollection.SyncRoot {
			get {
				return ((ICollection)this.fieldMaps).SyncRoot;
			}
		}

		bool ICollection.IsSynchronized {
			get {
				return ((ICollection)this.fieldMaps).IsSynchronized;
			}
		}

		IEnumerator IEnumerable.GetEnumerator() {
			return ((ICollection)this.fieldMaps).GetEnumerator();
		}

		public void RemoveAt(int index) {
			fieldMaps.RemoveAt(index);
		}

		public int IndexOf(FieldMap obj) {
			return fieldMaps.IndexOf(obj);
		}

		public bool Contains(FieldMap item) {
			return fieldMaps.Contains(item);
		}

		public void Remove(FieldMap item) {
			fieldMaps.Remove(item);
		}

		public void AddRange(FieldMap[] items) {
			fieldMaps.AddRange(items);
		}

		public void Add(FieldMap item) {
			fieldMaps.Add(item);
		}

		public void Insert(int index, FieldMap item) {
			fieldMaps.Insert(index, item);
		}

		public void CopyTo(FieldMap[] items, int index) {
			fieldMaps.CopyTo(items, index);
		}
		#endregion

		/// <summary>
		/// Holds FieldMap items in the order in which they were built or added.
		/// </summary>
		private ArrayList fieldMaps;
		private DataSourceSettings dataSourceSettings;
	}

	/// <summary>
	/// Describes how one named field feeds the chart. It is created either empty for the designer
	/// or with a name and usage.
	/// </summary>
	[TypeConverter(typeof(InstanceDescriptorConverter))]
	public class FieldMap : IPersistable {
		public FieldMap() {
		}

		public FieldMap(string fieldName, FieldUsage usage) {
			this.name=fieldName;
			this.usage=usage;
		}

		void IPersistable.Serialize(bool saving, IPersistBase st) {
			st.Serialize("Name",ref this.name);
			st.Serialize("DisplayName",ref this.displayName);
			this.usage=(FieldUsage)st.Serialize("Usage",this.usage,FieldUsage.Default);
		}

		public string Name {
			get {
				return name;
			}
			set {
				name=value;
			}
		}

		public string DisplayName {
			get {
				// Falls back to Name until a display name is set. Assigning null restores the
				// fallback.
				if (this.displayName==null) {
					return name;
				}
				return this.displayName;
			}
			set {
				this.displayName=value;
			}
		}

		public FieldUsage Usage {
			get {
				return this.usage;
			}
			set {
				this.usage=value;
			}
		}

		private string	name;
		private string	displayName;
		private FieldUsage	usage;
	}
}
