using System;
using System.Collections;
using System.ComponentModel;
using System.Globalization;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.DataProviders
{
	/// <summary>
	/// Turns the records of a data source into a cross table before the chart reads them. The
	/// field mapped as ColumnHeading gives one point (labelled with the heading) for each of its
	/// distinct values, the field mapped as RowHeading one series (named after the heading) for
	/// each of its distinct values, as the columns and rows of the chart's data grid; the Value
	/// field fills the cell where the two meet. A map without heading fields takes its Label field
	/// as the row heading and its XValue field as the column heading. Headings keep the order in
	/// which they first appear in the source; values that meet in the same cell are added up, and
	/// a cell no record reaches stays empty. A map with no column heading is read as it is, record
	/// by record.
	/// </summary>
	public class CrosstabDataProvider : IDataProviderEx
	{
		const string label = "CrossTabField";
		object dataSource;
		IDataProvider source;
		ArrayList rows;
		PropertyDescriptorCollection properties;
		PropertyDescriptorCollection columnItems;
		int position;
		FieldUsage currentFieldUsage;
		bool forceRandomData;
		int series, points;

		public CrosstabDataProvider()
		{
			position = -1;
		}

		/// <summary>
		/// Gets or sets the data whose records are crossed: any source the chart itself reads, such
		/// as a DataTable, DataView, DataSet or data reader.
		/// </summary>
		public object DataSource
		{
			get { return dataSource; }
			set
			{
				dataSource = value;
				source = DataSourceSettings.DetectDataProvider(value, null);
				rows = null;
				properties = null;
				columnItems = null;
				position = -1;
			}
		}

		static object KeyOf(object value)
		{
			return (value == null) ? DBNull.Value : value;
		}

		static string TextOf(object key)
		{
			return Convert.ToString(key, CultureInfo.CurrentCulture);
		}

		/// <summary>
		/// Reads every record of the source and builds the rows of the cross table: one for each
		/// column heading, holding the heading followed by one cell for each row heading.
		/// </summary>
		void BuildTable(FieldMap rowHeading, FieldMap columnHeading, FieldMap value)
		{
			PropertyDescriptorCollection sourceProperties;
			PropertyDescriptor rowProperty;
			PropertyDescriptor columnProperty;
			PropertyDescriptor valueProperty;
			Hashtable pointIndex = new Hashtable();
			Hashtable seriesIndex = new Hashtable();
			ArrayList pointKeys = new ArrayList();
			ArrayList seriesKeys = new ArrayList();
			ArrayList cells = new ArrayList();

			source.Position = -1;
			sourceProperties = source.GetItemProperties();
			rowProperty = (rowHeading != null) ? sourceProperties.Find(rowHeading.Name, true) : null;
			columnProperty = sourceProperties.Find(columnHeading.Name, true);
			valueProperty = (value != null) ? sourceProperties.Find(value.Name, true) : null;

			while (source.MoveNext())
			{
				object current = source.Current;
				object pointKey = (columnProperty != null) ? KeyOf(columnProperty.GetValue(current)) : DBNull.Value;
				object seriesKey = (rowProperty != null) ? KeyOf(rowProperty.GetValue(current)) : DBNull.Value;

				object index = pointIndex[pointKey];
				if (index == null)
				{
					index = pointIndex[pointKey] = pointKeys.Count;
					pointKeys.Add(pointKey);
					cells.Add(new Hashtable());
				}
				Hashtable point = (Hashtable) cells[(int) index];

				if (seriesIndex[seriesKey] == null)
				{
					seriesIndex[seriesKey] = seriesKeys.Count;
					seriesKeys.Add(seriesKey);
				}

				object cellValue = (valueProperty != null) ? valueProperty.GetValue(current) : null;
				if ((cellValue == null) || (cellValue is DBNull))
					continue;

				double number = Convert.ToDouble(cellValue, CultureInfo.CurrentCulture);
				object sum = point[seriesKey];
				point[seriesKey] = (sum == null) ? number : (double) sum + number;
			}
			source.Position = -1;

			// Without a row heading there is one series, named after the value field.
			PropertyDescriptor[] items = new PropertyDescriptor[seriesKeys.Count + 1];
			PropertyDescriptor[] columns = new PropertyDescriptor[seriesKeys.Count];
			items[0] = new CellDescriptor(columnHeading.Name, (columnProperty != null) ? columnProperty.PropertyType : typeof(string), 0, null);
			for (int s = 0; s < seriesKeys.Count; s++)
			{
				string name = (rowProperty != null) ? TextOf(seriesKeys[s]) : ((value != null) ? value.DisplayName : label);
				items[s + 1] = columns[s] = new CellDescriptor(label + s.ToString(CultureInfo.InvariantCulture), typeof(double), s + 1, name);
			}

			properties = new PropertyDescriptorCollection(items);
			columnItems = new PropertyDescriptorCollection(columns);

			rows = new ArrayList(pointKeys.Count);
			for (int p = 0; p < pointKeys.Count; p++)
			{
				object[] record = new object[seriesKeys.Count + 1];
				Hashtable point = (Hashtable) cells[p];
				record[0] = pointKeys[p];
				for (int s = 0; s < seriesKeys.Count; s++)
					record[s + 1] = (point[seriesKeys[s]] != null) ? point[seriesKeys[s]] : DBNull.Value;
				rows.Add(record);
			}
		}

		#region IDataProviderEx Members

		/// <summary>
		/// Crosses the source by the headings of the field map and returns the map the chart reads
		/// the cross table with: the column heading as label (as X value when it holds dates) and
		/// one value field for each row heading.
		/// </summary>
		FieldMapCollection IDataProviderEx.TransformFieldMap(FieldMapCollection fieldMap)
		{
			FieldMap rowHeading = null;
			FieldMap columnHeading = null;
			FieldMap value = null;
			FieldMap labelField = null;
			FieldMap xValueField = null;

			rows = null;
			properties = null;
			columnItems = null;
			position = -1;

			if ((source == null) || FieldMapCollection.IsNullOrEmpty(fieldMap))
				return fieldMap;

			foreach (FieldMap map in fieldMap)
			{
				if ((map.Usage == FieldUsage.RowHeading) && (rowHeading == null))
					rowHeading = map;
				else if ((map.Usage == FieldUsage.ColumnHeading) && (columnHeading == null))
					columnHeading = map;
				else if ((map.Usage == FieldUsage.Value) && (value == null))
					value = map;
				else if ((map.Usage == FieldUsage.Label) && (labelField == null))
					labelField = map;
				else if ((map.Usage == FieldUsage.XValue) && (xValueField == null))
					xValueField = map;
			}

			if ((rowHeading == null) && (columnHeading == null))
			{
				rowHeading = labelField;
				columnHeading = xValueField;
			}

			if (columnHeading == null)
				return fieldMap;

			BuildTable(rowHeading, columnHeading, value);

			FieldMapCollection fm = new FieldMapCollection();
			FieldMap xmap = new FieldMap(columnHeading.Name, (properties[0].PropertyType == typeof(DateTime)) ? FieldUsage.XValue : FieldUsage.Label);
			xmap.DisplayName = columnHeading.DisplayName;
			fm.Add(xmap);

			foreach (PropertyDescriptor column in columnItems)
			{
				FieldMap vmap = new FieldMap(column.Name, FieldUsage.Value);
				vmap.DisplayName = column.DisplayName;
				fm.Add(vmap);
			}

			return fm;
		}

		// The row headings name the series.
		PropertyDescriptorCollection IDataProviderEx.PostColumnItems()
		{
			return columnItems;
		}

		bool IDataProviderEx.DynamicSeriesIndex
		{
			get { return true; }
		}

		// The source read here, so the columns offered for the field map are those of the source.
		IDataProvider IDataProviderEx.DataProvider
		{
			get { return source; }
		}

		FieldUsage IDataProviderEx.CurrentFieldUsage
		{
			get { return currentFieldUsage; }
			set { currentFieldUsage = value; }
		}

		bool IDataProviderEx.ForceRandomData
		{
			get { return forceRandomData; }
			set { forceRandomData = value; }
		}

		object IDataProviderEx.GetDataSource(Chart chart)
		{
			return dataSource;
		}

		void IDataProviderEx.SetDataSource(object value)
		{
			this.DataSource = value;
		}

		int IDataProviderEx.Series
		{
			get { return series; }
			set { series = value; }
		}

		int IDataProviderEx.Points
		{
			get { return points; }
			set { points = value; }
		}

		#endregion

		#region IDataProvider Members

		PropertyDescriptorCollection IDataProvider.GetItemProperties()
		{
			if (rows != null)
				return properties;

			return (source != null) ? source.GetItemProperties() : new PropertyDescriptorCollection(new PropertyDescriptor[0]);
		}

		object IDataProvider.Current
		{
			get { return (rows != null) ? rows[position] : source.Current; }
		}

		int IDataProvider.Position
		{
			get { return (rows != null) ? position : ((source != null) ? source.Position : -1); }
			set
			{
				if (rows != null)
					position = value;
				else if (source != null)
					source.Position = value;
			}
		}

		int IDataProvider.Count
		{
			get { return (rows != null) ? rows.Count : ((source != null) ? source.Count : 0); }
		}

		bool IDataProvider.MoveNext()
		{
			if (rows == null)
				return (source != null) && source.MoveNext();

			if (position >= rows.Count)
				return false;

			return ++position < rows.Count;
		}

		DataProviderFlags IDataProvider.Flags
		{
			get
			{
				DataProviderFlags flags = DataProviderFlags.ColumnNames;
				if (source != null)
					flags |= source.Flags & DataProviderFlags.ChangedEvent;
				return flags;
			}
		}

		// Changes are those of the source; the cross table is built again on the next read.
		event DataChangedEventHandler IDataProvider.DataChanged
		{
			add
			{
				if (source != null)
					source.DataChanged += value;
			}
			remove
			{
				if (source != null)
					source.DataChanged -= value;
			}
		}

		#endregion

		#region CellDescriptor type
		class CellDescriptor : TypedDescriptor
		{
			int index;
			string displayName;

			public CellDescriptor(string name, Type type, int index, string displayName)
				: base(name, type)
			{
				this.index = index;
				this.displayName = displayName;
			}

			public override string DisplayName
			{
				get { return (displayName != null) ? displayName : Name; }
			}

			public override object GetValue(object instance)
			{
				return ((object[]) instance)[index];
			}
		}
		#endregion
	}
}
