/*
 * Binds a chart to an external data source and copies its records into the chart's data arrays.
 * Setting DataSource stores the object and picks an IDataProvider for it through
 * DetectDataProvider. That provider can be one passed in directly, a data reader, a
 * binding-context manager, a DataTable, a DataView or the first table of a DataSet, and setting
 * the source usually triggers RefreshData. RefreshData sets the Updating flag around ReadData,
 * which rewinds or remembers the provider position, builds or reuses field maps, sizes the
 * series/point grid, fills Y, X, from-values and labels record by record, and then writes series
 * legends. The provider's DataChanged event is wired to a repaint that the Updating flag
 * suppresses while a read is running.
 */
namespace ChartFX.WinForms
{
    using ChartFX.WinForms.DataProviders;
    using ChartFX.WinForms.Internal;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Text;
    using System.Windows.Forms;
    using IDataReader = System.Data.IDataReader;

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public sealed class DataSourceSettings : IPersistable, IAssignDataProvider
    {
        /// <summary>
        /// LabelSeparator returns this while _labelSeparator is null; the backing field, not this
        /// default, is what Serialize persists.
        /// </summary>
        private const string LabelSeparator_Default = " - ";
        /// <summary>
        /// The object the user assigned; _dataProvider is derived from it and can also be replaced
        /// through IAssignDataProvider.
        /// </summary>
        private object _dataSource;
        private IDataProvider _dataProvider;
        private Chart _chart;
        /// <summary>
        /// Kept in a field so that AttachDataChanged and DetachDataChanged add and remove the same
        /// delegate instance.
        /// </summary>
        private DataChangedEventHandler _DataChanged;
        /// <summary>
        /// Bit set of UpdateFlags; RefreshData sets Updating only for the length of one read.
        /// </summary>
        private UpdateFlags _f;
        /// <summary>
        /// Null until Fields is read or deserialization fills it; a null or empty map makes
        /// PrepareFields build a temporary one from the provider's item properties.
        /// </summary>
        private FieldMapCollection _fields;
        /// <summary>
        /// Defaults to RewindBeforeReading, the same value passed as the default when the style is
        /// persisted.
        /// </summary>
        private DataSourceStyles _style;   
        private string _labelSeparator;
        
        public DataSourceSettings()
        {           
            _DataChanged = new DataChangedEventHandler(DataChanged);
            _style = DataSourceStyles.RewindBeforeReading;         
        }

        internal DataSourceSettings(Chart chart) : this()
        {
            _chart = chart;
        }

        /// <summary>
        /// Persists three settings under fixed keys: the label separator, the style flags with
        /// RewindBeforeReading as their default, and the field map.
        /// </summary>
        void IPersistable.Serialize(bool saving, IPersistBase p)
        {
            p.Serialize("LabelSeparator", ref _labelSeparator);
            _style = (DataSourceStyles) p.Serialize("Flags", (Enum) _style, (Enum) DataSourceStyles.RewindBeforeReading);
            _fields = (FieldMapCollection) p.Serialize("Fields", (Object) _fields, "FieldMapCollection", ObjFlags.New);
        }

        internal void SetChart(Chart chart)
        {
            this._chart = chart;
        }

        /// <summary>
        /// Lets an outside caller install a provider directly; the next ReattachDataProvider or
        /// AssignDataSource overwrites it.
        /// </summary>
        IDataProvider IAssignDataProvider.DataProvider { set { _dataProvider = value; } }
        internal IDataProvider DataProvider { get { return _dataProvider; } }

        /// <summary>
        /// If no provider is stored, one is detected from the current source without storing it. An
        /// IDataProviderEx that wraps an inner provider is then unwrapped, so callers receive the
        /// inner one.
        /// </summary>
        internal IDataProvider ResolveDataProvider()
        {
            IDataProviderEx pEx;
            IDataProvider dataProvider = _dataProvider;

            if (_dataProvider == null)
                dataProvider = DetectDataProvider(_dataSource, _chart);
            
            if (((pEx = dataProvider as IDataProviderEx) != null) && pEx.DataProvider != null)
                return pEx.DataProvider;

            return dataProvider;
        }

        /// <summary>
        /// The old provider is unsubscribed before _dataProvider is replaced, so it stops
        /// repainting this chart. The new one is subscribed only if its flags include ChangedEvent.
        /// </summary>
        internal void ReattachDataProvider()
        {
            DetachDataChanged();
            _dataProvider = DetectDataProvider(_dataSource, _chart);
            AttachDataChanged();
        }

        /// <summary>
        /// Checks run in order. An object already implementing IDataProvider wins, then
        /// IDataReader, then anything the chart's BindingContext can manage. A DataTable or
        /// DataView therefore reaches its dedicated provider only when there is no chart or no
        /// binding context. For an IDataProviderEx with a chart, the binding manager of its wrapped
        /// source is looked up and the result discarded; indexing a BindingContext creates a
        /// manager for a source that has none. Null or unrecognized sources give null.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static IDataProvider DetectDataProvider(object dataSource, Chart chart)
        {
            IDataProvider dataProvider;
            IDataProviderEx dataProviderEx;
            IDataReader dataReader;
            BindingManagerBase bindingManagerBase;
            DataTable dataTable;
            DataView dataView;
            DataSet dataSet;
            if (dataSource == null)
                return null;

            dataProvider = dataSource as IDataProvider;
            if (dataProvider != null)
            {
                if (((dataProviderEx = (dataProvider as IDataProviderEx)) != null) && (chart != null))
                    BindingContextOf(dataProviderEx.GetDataSource(chart), chart);

                return dataProvider;
            }

            if ((dataReader = dataSource as IDataReader) != null)
                return new DataReaderProvider(dataReader);

            if (chart != null)
                if ((bindingManagerBase = BindingContextOf(dataSource, chart)) != null)
                    return new BindingManagerBaseProvider(bindingManagerBase, dataSource);

            if ((dataTable = dataSource as DataTable) != null)
                return new DataTableProvider(dataTable);

            if ((dataView = dataSource as DataView) != null)
                return new DataViewProvider(dataView);

            // Only the first table of a DataSet is used; a DataSet with no tables throws here.
            if ((dataSet = dataSource as DataSet) != null)
                return new DataTableProvider(dataSet.Tables[0]);

            return null;
        }

        /// <summary>
        /// Gives the control's binding manager for the source, or null when the source is null or
        /// the control has no BindingContext.
        /// </summary>
        private static BindingManagerBase BindingContextOf(object dataSource, Control control)
        {
            return ((dataSource != null) && (control.BindingContext != null))
                    ? control.BindingContext[dataSource]
                    : null;
        }

        /// <summary>
        /// A DataTable is returned as is. For a BindingSource, a DataView list yields that view's
        /// table; otherwise its DataSource must be a DataSet, and DataMember picks the table by
        /// name, defaulting to the first table. Any other type, including a bare DataView, gives
        /// null, and the DataSource setter handles DataView itself.
        /// </summary>
        private static DataTable TableOf(object dataSource)
        {
            BindingSource bindingSource;
            DataView dataView;
            DataSet dataSet;

            if (!((dataSource as DataTable) == null))
                return (DataTable) dataSource;

            if ((bindingSource = dataSource as BindingSource) != null)
            {
                if ((dataView = bindingSource.List as DataView) != null)
                    return dataView.Table;

                if ((dataSet = bindingSource.DataSource as DataSet) == null)
                    return null;

                return !String.IsNullOrEmpty(bindingSource.DataMember)
                            ? dataSet.Tables[bindingSource.DataMember]
                            : dataSet.Tables[0];
            }

            return null;
        }

        /// <summary>
        /// Public entry point that performs the same guarded read as RefreshData.
        /// </summary>
        public void ReloadData()
        {
            this.RefreshData();
        }

        /// <summary>
        /// Converts by the declared TypeCode, so each unboxing cast needs the boxed value to be
        /// exactly that type. DateTime goes through the chart's date-to-value mapping, and strings
        /// are parsed with the chart culture, throwing on non-numeric text. Unlisted codes give 0;
        /// nullable property types report Object and so also give 0. Example: Boolean true gives
        /// 1.0 and Int16 -5 gives -5.0.
        /// </summary>
        private double ToDouble(TypeCode typeCode, Object value)
        {
            switch (typeCode)
            {
                case TypeCode.Boolean: return ((Boolean) value) ? (Double) 1 : (Double) 0;
                case TypeCode.Byte: return (Byte)value;
                case TypeCode.Char: return (Char)value;
                case TypeCode.DateTime: return ChartUtilities.DateToValue((DateTime)value);
                case TypeCode.Decimal: return Decimal.ToDouble((Decimal)value);
                case TypeCode.Double: return (Double)value;
                case TypeCode.Int16: return (Int16)value;
                case TypeCode.Int32: return (Int32)value;
                case TypeCode.Int64: return (Int64)value;
                case TypeCode.SByte: return (SByte)value;
                case TypeCode.Single: return (Single)value;
                case TypeCode.String: return Double.Parse((String)value, _chart.Culture);
                case TypeCode.UInt16: return (UInt16)value;
                case TypeCode.UInt32: return (UInt32)value;
                case TypeCode.UInt64: return (UInt64)value;
                default: return 0;
            }
        }

        /// <summary>
        /// Strings pass through unchanged. A DateTime uses the X axis label format when that Format
        /// is at or after AxisFormat.Date in enum order, and the short date string otherwise. Every
        /// other type uses ToString.
        /// </summary>
        private static String ToLabel(TypeCode typeCode, Object value, Axis axis)
        {
            switch (typeCode)
            {
                case TypeCode.String: return (String)value;
                case TypeCode.DateTime:
                    ValueFormat format = axis.LabelsFormat;
                    return (format.Format >= AxisFormat.Date) ? format.FormatDateTime((DateTime)value, format.Culture) : ((DateTime)value).ToShortDateString();
                default: return value.ToString();
            }
        }

        /// <summary>
        /// Ignored while the Updating flag is set, because RefreshData ends with the chart's
        /// EndUpdate anyway; otherwise it repaints data and layout.
        /// </summary>
        private void DataChanged(Object sender, DataChangedEventArgs e_args)
        {
            if ((_f & UpdateFlags.Updating) == 0)
                _chart.RepaintParts(RepaintFlags.Data | RepaintFlags.Layout);
        }

        /// <summary>
        /// Only providers whose flags include ChangedEvent were subscribed, so the same test guards
        /// removal.
        /// </summary>
        internal void DetachDataChanged()
        {
            if (_dataProvider != null)
            {
                if ((_dataProvider.Flags & DataProviderFlags.ChangedEvent) != 0)
                    _dataProvider.DataChanged -= _DataChanged;
            }
        }

        internal void AttachDataChanged()
        {
            if (_dataProvider != null)
            {
                if ((_dataProvider.Flags & DataProviderFlags.ChangedEvent) != 0)
                    _dataProvider.DataChanged += _DataChanged;
            }
        }

        /// <summary>
        /// The finally block clears the Updating flag and calls EndUpdate even when reading throws,
        /// so the chart never stays in update mode.
        /// </summary>
        internal void RefreshData()
        {
            this._chart.BeginUpdate();
            this._f |= UpdateFlags.Updating;

            try
            {
                this.ReadData();
            }
            finally
            {
                this._f &= ~UpdateFlags.Updating;
                this._chart.EndUpdate();
            }
        }

        /// <summary>
        /// When the provider yields no first record, the raw data and the visible data are both
        /// cleared, the second only if it is a different object. Random sample data is then shown
        /// in design mode or when the provider asks for it. Otherwise the axes are rescaled unless
        /// KeepScale is set, and the X label format follows whether any X or Label field is a
        /// DateTime. Conditional attributes are suspended during the write and recalculated
        /// afterwards.
        /// </summary>
        private void ReadData()
        {
            IDataEx iData;
            IDataEx data;
            FieldMapCollection fields;
            PropertyDescriptorCollection properties;
            IDataProviderEx dpx;
            FieldCounts counts;
            int position;
            Boolean transpose;

            if (_dataProvider == null)
                return;

            iData = ((IDualData) _chart).RawData;

            if (!PrepareFields(out fields, out properties, out position))
            {
                iData.Clear();
                data = ((IDualData) _chart).Data;
                if ((object) iData != (object) data)
                    data.Clear();

                dpx = _dataProvider as IDataProviderEx;
                if (_chart.IsDesignMode || ((dpx != null) && dpx.ForceRandomData))
                    _chart.RandomData.Update();
                return;
            }

            counts = new FieldCounts(fields, properties);
            if ((_style & DataSourceStyles.KeepScale) == 0)
                ((IDataAmbient) _chart).ResetAxesScale();

            UpdateAxisFormat(counts);

            if (_chart.ShouldSerializeConditionalAttributes())
                _chart.ConditionalAttributes.SuspendUpdate();

            // SetDataSize clears the data, so it must run before ReadValues and ReadSeriesLegends
            // write into it.
            SetDataSize(iData, counts, out transpose);
            ReadValues(iData, fields, properties, counts, transpose);
            ReadSeriesLegends(iData, fields, properties, transpose);
            iData.CommitChanges();

            if (_chart.ShouldSerializeConditionalAttributes())
            {
                _chart.ConditionalAttributes.ResumeUpdate();
                _chart.ConditionalAttributes.Recalculate();
            }

            // With RewindBeforeReading this sets -1 again; otherwise it restores the position the
            // provider had before the read.
            _dataProvider.Position = position;
        }

        /// <summary>
        /// An IDataProviderEx may rewrite the stored map first. Returns false when the provider has
        /// no first record. On success the provider sits on the first record, which ReadValues
        /// consumes without another MoveNext. A null or empty map is replaced by a new one built
        /// from the item properties, and _fields itself is left unchanged.
        /// </summary>
        private bool PrepareFields(out FieldMapCollection fields, out PropertyDescriptorCollection properties, out int position)
        {
            IDataProviderEx dpx;

            fields = _fields;
            properties = null;
            dpx = _dataProvider as IDataProviderEx;

            if (dpx != null)
                fields = dpx.TransformFieldMap(_fields);

            // Stays -1 when rewinding, which is the value ReadData later writes back.
            position = -1;
            if ((_style & DataSourceStyles.RewindBeforeReading) != 0)
                _dataProvider.Position = -1;
            else
                position = _dataProvider.Position;

            if (!_dataProvider.MoveNext())
                return false;

            properties = _dataProvider.GetItemProperties();

            if ((fields == null) || (fields.Count == 0))
            {
                fields = new FieldMapCollection(this);
                fields.BuildFieldMaps(properties);
            }

            return true;
        }

        /// <summary>
        /// Without transpose each Value field is a series and each record a point; with transpose
        /// each record is a series and each Value field a point. Exactly one X field together with
        /// several Value fields forces the untransposed layout. A Count of -1 means unknown:
        /// untransposed it gives 0 points, transposed it gives 1 series. Example: 3 Value fields,
        /// 10 records, Transpose set and 2 X fields give 10 series of 3 points.
        /// </summary>
        private void SetDataSize(IDataEx data, FieldCounts counts, out bool transpose)
        {
            int seriesCount;
            int pointCount;
            int count;
            IDataProviderEx dpx;

            transpose = (_style & DataSourceStyles.Transpose) != 0;
            if ((counts.XValueCount == 1) && (counts.ValueCount > 1))
                transpose = false;

            count = _dataProvider.Count;
            if (!transpose)
            {
                seriesCount = counts.ValueCount;
                pointCount = (count != -1) ? _dataProvider.Count : 0;
            }
            else
            {
                seriesCount = (count == -1) ? 1 : count;
                pointCount = counts.ValueCount;
            }

            dpx = _dataProvider as IDataProviderEx;
            // Providers that declare RequiredDataSize are told the grid size before the chart's
            // own data is cleared and resized.
            if ((dpx != null) && ((_dataProvider.Flags & DataProviderFlags.RequiredDataSize) != 0))
            {
                dpx.Series = seriesCount;
                dpx.Points = pointCount;
            }

            data.Clear();
            data.Series = seriesCount;
            data.Points = pointCount;
        }

        /// <summary>
        /// Switches X labels to Date when some X or Label field is a DateTime and the format is not
        /// already a date format. It switches back to None when no such field exists but a date
        /// format is still set.
        /// </summary>
        private void UpdateAxisFormat(FieldCounts counts)
        {
            Axis axisX = _chart.AllSeries.AxisX;

            if (counts.HasDateTime)
            {
                if (!axisX.LabelsFormat.IsDateTime)
                    axisX.LabelsFormat.Format = AxisFormat.Date;
            }
            else if (axisX.LabelsFormat.IsDateTime)
                axisX.LabelsFormat.Format = AxisFormat.None;
        }

        /// <summary>
        /// Starts at the record PrepareFields moved to and walks each field map in order. Y and
        /// from-values use the cursor (series, point) and X values use (xSeries, xPoint). Each
        /// Value or XValue field advances its cursor along the field axis. At the end of a record
        /// the record axis advances and the field axis resets. Example, untransposed with Value
        /// fields A and B: record 0 writes Y[0,0] and Y[1,0], and record 1 writes Y[0,1] and
        /// Y[1,1].
        /// </summary>
        private void ReadValues(IDataEx data, FieldMapCollection fields, PropertyDescriptorCollection properties, FieldCounts counts, bool transpose)
        {
            Axis axisX = _chart.AllSeries.AxisX;
            IDataProviderEx dpx = _dataProvider as IDataProviderEx;
            // When false, Value and XValue fields do not move the cursor within a record, so the
            // cell comes only from heading fields and the per-record advance.
            bool add = (dpx != null) ? dpx.DynamicSeriesIndex : true;
            // Type code of DBNull, so database nulls are treated like null references.
            TypeCode nullType = Type.GetTypeCode(DBNull.Value.GetType());
            IDataArray yValues;
            IDataArray xValues;
            IDataArray fromValues;
            ILabelCollection labels;
            ILabelCollection keyLabels;

            GetTargets(data, counts, transpose, out yValues, out xValues, out fromValues, out labels, out keyLabels);

            // Collect the parts of multi-field labels for one record, joined by LabelSeparator.
            StringBuilder sbString = new StringBuilder(512);
            StringBuilder sbKeyLabel = new StringBuilder(512);
            
            int series = 0;
            int xSeries = 0;
            int point = 0;
            int xPoint = 0;
            // Label slot for the current record; a RowHeading field can move it.
            int position = 0;

            do
            {
                object current = _dataProvider.Current;

                foreach (FieldMap fieldMap in fields)
                {
                    PropertyDescriptor itemPropertyDescriptor = properties.Find(fieldMap.Name, true);
                    if (itemPropertyDescriptor == null) continue;

                    TypeCode typeCode = Type.GetTypeCode(itemPropertyDescriptor.PropertyType);

                    if (dpx != null)
                        dpx.CurrentFieldUsage = fieldMap.Usage;

                    object value1 = itemPropertyDescriptor.GetValue(current);
                    bool nullValue = ( (value1 == null) || (Type.GetTypeCode(value1.GetType()) == nullType) );
                    String label;

                    switch (fieldMap.Usage)
                    {
                        case FieldUsage.Value:
                            // Null Y and X values are stored as the constant 1e108, while null
                            // from-values become 0.
                            yValues[series, point] = (nullValue) 
                                                    ? 1e108 
                                                    : this.ToDouble(typeCode, value1);

                            if (add)
                            {
                                if (transpose)
                                    point++;
                                else
                                    series++;
                            }
                            break;

                        case FieldUsage.XValue:
                            xValues[xSeries, xPoint] = (nullValue) 
                                                      ? 1e108 
                                                      : this.ToDouble(typeCode, value1);

                            if (add)
                            {
                                if (transpose)
                                    xPoint++;
                                else
                                    xSeries++;
                            }
                            break;
                            
                        case FieldUsage.FromValue:
                            // Written at the current Y cursor without advancing it. With add on it
                            // therefore shares a cell with the next Value field in the record, not
                            // with the previous one.
                            fromValues[series, point] = (nullValue) 
                                                       ? 0 
                                                       : this.ToDouble(typeCode, value1);
                            break;
                            
                        case FieldUsage.ColumnHeading:
                            // The field's numeric value, truncated, sets the series index for both
                            // Y and X (2.7 gives series 2); later Value fields in the record
                            // continue from there.
                            series = xSeries = (int) this.ToDouble(typeCode, value1);
                            break;
                            
                        case FieldUsage.RowHeading: 
                            // The field's numeric value, truncated, sets the point index and the
                            // label slot together.
                            position = point = xPoint = (int) this.ToDouble(typeCode, value1);
                            break;
                            
                        case FieldUsage.Label:
                            if (nullValue || (labels == null))
                                break;

                            label = ToLabel(typeCode, value1, axisX);
                            
                            // With exactly one Label field and no transpose the label is stored at
                            // once; otherwise the parts are joined and stored after the record
                            // ends.
                            if ((counts.LabelCount == 1) && !transpose)
                            {
                                labels[position] = label;
                                break;
                            }

                            if (sbString.Length != 0)
                                sbString.Append(LabelSeparator);
                                
                            sbString.Append(label);
                            break;

                        case FieldUsage.KeyLabel:
                            if (nullValue || (keyLabels == null))
                                break;

                            label = ToLabel(typeCode, value1, axisX);

                            if ((counts.KeyLabelCount == 1) && !transpose)
                            {
                                keyLabels[position] = label;
                                break;
                            }

                            if (sbKeyLabel.Length != 0)
                                sbKeyLabel.Append(LabelSeparator);

                            sbKeyLabel.Append(label);
                            break;
                    }
                }

                // In transposed mode auto labels are applied once per record, before that record's
                // joined labels are written.
                if (transpose)
                    ApplyAutoLabels((IData) data);

                // Example: Label values North and 7 with the default separator store "North - 7"
                // at the record's slot. The builder is then emptied for the next record.
                if ((labels != null) && ((counts.LabelCount > 1) || ((counts.LabelCount == 1) && transpose)))
                {
                    labels[position] = sbString.ToString();
                    sbString.Length = 0;
                }

                if ((keyLabels != null) && ((counts.KeyLabelCount > 1) || ((counts.KeyLabelCount == 1) && transpose)))
                {
                    keyLabels[position] = sbKeyLabel.ToString();
                    sbKeyLabel.Length = 0;
                }

                // Advance along the record axis: a new series per record when transposed, a new
                // point per record otherwise.
                if (transpose)
                {
                    series++;
                    xSeries++;
                    point = xPoint = 0;
                }
                else
                {
                    point++;
                    xPoint++;
                    xSeries = series = 0;
                }

                position++;
            }
            while (_dataProvider.MoveNext());
        }

        /// <summary>
        /// X values are used only when an X field exists, and they are marked Shared when there is
        /// exactly one. From-values likewise need a FromValue field. Labels and key labels go to
        /// the series attributes when transposed and to the point legends otherwise, and they are
        /// cleared first. With KeepLabels set both stay null, and ReadValues then skips label
        /// fields.
        /// </summary>
        private void GetTargets(IDataEx data, FieldCounts counts, bool transpose, out IDataArray yValues, out IDataArray xValues, out IDataArray fromValues, out ILabelCollection labels, out ILabelCollection keyLabels)
        {
            yValues = data.Y;
            if (counts.XValueCount > 0)
            {
                xValues = data.X;
                xValues.Shared = (counts.XValueCount == 1);
            }
            else xValues = null;

            if (counts.FromValueCount > 0)
                fromValues = data.YFrom;
            else fromValues = null;

            labels = null;
            keyLabels = null;
            if ((this._style & DataSourceStyles.KeepLabels) == 0)
            {
                labels = transpose ? data.GetSeriesAttributes() : data.GetValuesLegend(false);
                labels.Clear();

                keyLabels = transpose ? data.GetSeriesAttributes() : data.GetValuesLegend(true);
                keyLabels.Clear();
            }
        }

        /// <summary>
        /// Names the series axis after source columns: the series attributes normally, the point
        /// legend when transposed. It does nothing when KeepSeriesLegend is set or the provider
        /// does not report ColumnNames. Post-column items from an IDataProviderEx supply display
        /// names in order and replace the field-based names entirely. Otherwise each Value field
        /// contributes its FieldMap display name.
        /// </summary>
        private void ReadSeriesLegends(IDataEx data, FieldMapCollection fields, PropertyDescriptorCollection properties, bool transpose)
        {
            DataProviderFlags flags = _dataProvider.Flags;
            IDataProviderEx dpx;
            ILabelCollection seriesLabels;

            if ((this._style & DataSourceStyles.KeepSeriesLegend) != 0)
                return;

            if ((flags & DataProviderFlags.ColumnNames) == 0)
                return;

            dpx = _dataProvider as IDataProviderEx;
            ApplyAutoLabels((IData) data);

            seriesLabels = transpose ? data.GetValuesLegend(false) : data.GetSeriesAttributes();
            seriesLabels.Clear();

            // The incoming item properties are dropped; from here on, properties holds the
            // provider's post-column items or null.
            properties = (dpx != null) ? dpx.PostColumnItems() : null;

            if (properties != null)
            {
                int index = 0;
                foreach (PropertyDescriptor property in properties)
                    seriesLabels[index++] = property.DisplayName;

                fields = null;
            }

            if (fields == null)
                return;

            int seriesIndex = 0;
            foreach (FieldMap fieldMap in fields)
            {
                if (fieldMap.Usage != FieldUsage.Value)
                    continue;

                String text = fieldMap.DisplayName;
                if (properties != null)
                {
                    PropertyDescriptor property = properties.Find(fieldMap.Name, true);
                    if (property != null)
                        text = property.DisplayName;
                }

                seriesLabels[seriesIndex++] = text;
            }
        }

        /// <summary>
        /// Has the series attributes generate their automatic labels from the data.
        /// </summary>
        private static void ApplyAutoLabels(IData data)
        {
            data.GetSeriesAttributes().AutoLabels(data);
        }

        /// <summary>
        ///     Gets the field mappings used to obtain the chart data. 
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Browsable(false)]
        public FieldMapCollection Fields
        {
            // Created on first read, so callers always receive a collection; an empty one still
            // makes PrepareFields build a map from the item properties.
            get
            {
                if (_fields == null)
                    _fields = new FieldMapCollection(this);

                return _fields;
            }          
        }

        /// <summary>
        /// Gets or sets the reading style used to obtain the chart data.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public DataSourceStyles Style
        {
            get { return _style; }
            set { _style = value; }
        }

        /// <summary>
        /// Replaces the source and the provider without changing event subscriptions or reading
        /// data, unlike the DataSource setter.
        /// </summary>
        internal void AssignDataSource(Object dataSource)
        {
            _dataSource = dataSource;
            _dataProvider = DetectDataProvider(_dataSource, _chart);
        }

        /// <summary>
        /// Gets or sets the current data source.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Object DataSource
        {
            get { return _dataSource; }
            // A non-empty backing DataTable, any provider that is not a
            // BindingManagerBaseProvider, or a provider without DelayReadToBind makes the setter
            // read at once. Two wizard table names are checked first: one shows random data, and
            // the other swaps in the object stored in its Data extended property and reads that.
            // With nothing to read, a runtime chart only repaints. In design mode the chart shows
            // random data, first signalling the change when a source was set before.
            set
            {
                Object previousDataSource;
                Boolean readData;
                Boolean isDesignTable;
                DataTable dataTable;
                DataView dataView;
                string tableName;

                previousDataSource = _dataSource;
                _f &= ~UpdateFlags.Rebinding;
                readData = false;

                dataTable = TableOf(value);
                if (dataTable == null)
                {
                    if ((dataView = value as DataView) != null)
                        dataTable = dataView.Table;
                    else
                        dataTable = value as DataTable;
                }

                if ((dataTable != null) && (dataTable.Rows.Count != 0))
                    readData = true;

                _dataSource = value;
                ReattachDataProvider();

                if (_dataProvider != null)
                {
                    if (!(_dataProvider is BindingManagerBaseProvider))
                        readData = true;

                    if ((_dataProvider.Flags & DataProviderFlags.DelayReadToBind) == 0)
                        readData = true;
                }

                // With no table the name is empty, which matches neither wizard name.
                tableName = (dataTable != null) ? dataTable.TableName : "";
                isDesignTable = (tableName == "ChartFX.Wizard.DataTable");

                if (isDesignTable || (tableName == "ChartFX.Wizard.DesignData"))
                {
                    if (isDesignTable)
                    {
                        _chart.RandomData.Update();
                        return;
                    }

                    _dataSource = dataTable.ExtendedProperties["Data"];
                    ReattachDataProvider();
                    RefreshData();
                    return;
                }

                if (readData)
                {
                    RefreshData();
                    return;
                }

                if (!_chart.IsDesignMode)
                {
                    _chart.RepaintParts(RepaintFlags.Data | RepaintFlags.Layout);
                    return;
                }

                if (previousDataSource != null)
                    ((IDataAmbient) _chart).ChangeDataSourceAtDesignTime();

                _chart.RandomData.Update();
            }
        }

        /// <summary>
        ///     Gets or sets the string that will be used to join
        ///     multiple field values.
        /// </summary>
        [DefaultValue(LabelSeparator_Default)]
        public String LabelSeparator
        {
            // Setting null brings back the default separator.
            get { return _labelSeparator ?? LabelSeparator_Default; }
            set { _labelSeparator = value; }
        }

        #region class FieldCounts

        /// <summary>
        /// Tallies field usages in one pass over the map. HasDateTime becomes true when an XValue
        /// or Label field's property type is DateTime, and lookups stop once one is found. Fields
        /// whose names are not among the item properties are still counted.
        /// </summary>
        private class FieldCounts
        {
            public readonly Int32 ValueCount;
            public readonly Int32 XValueCount;
            public readonly Boolean HasDateTime;
            public readonly Int32 FromValueCount;
            public readonly Int32 LabelCount;
            public readonly Int32 KeyLabelCount;

            public FieldCounts(FieldMapCollection fields, PropertyDescriptorCollection itemProperties)
            {
                foreach (FieldMap fieldMap in fields)
                {
                    Boolean checkDate;
                    
                    switch (fieldMap.Usage)
                    {
                        case FieldUsage.Value: ++ValueCount; checkDate = false; break;
                        case FieldUsage.KeyLabel: ++KeyLabelCount; checkDate = false; break;
                        case FieldUsage.XValue: ++XValueCount; checkDate = true; break;
                        case FieldUsage.FromValue: ++FromValueCount; checkDate = false; break;
                        case FieldUsage.Label: ++LabelCount; checkDate = true; break;
                        default: checkDate = false; break;
                    }

                    if (checkDate && !HasDateTime)
                    {
                        PropertyDescriptor p = itemProperties.Find(fieldMap.Name, true);
                        if ((p != null) && (Type.GetTypeCode(p.PropertyType) == TypeCode.DateTime))
                            HasDateTime = true;
                    }
                }
            }
        }

        #endregion

        /// <summary>
        /// Updating suppresses DataChanged repaints during a read.
        /// </summary>
        private enum UpdateFlags
        {
            Updating = 1,
            Rebinding = 2,
        }
    }
}
