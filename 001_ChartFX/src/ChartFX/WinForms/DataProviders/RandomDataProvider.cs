/*
 * Generates synthetic chart data in place of a real data source, exposing it through IDataProvider
 * and IDataProviderEx. The constructor reads the chart's random-data style and axis settings,
 * builds an AxisRange for Y and for X, and lets a gallery design object override the series and
 * point counts. TransformFieldMap decides which fields exist and how each is used, and
 * GetItemProperties builds one RandomPropertyDescriptor per field. Points are stepped with
 * MoveNext and Current, and each descriptor's GetValue calls back into the provider, so crtIndex,
 * currentFieldUsage and crtPoint act as a shared cursor between them.
 */
namespace ChartFX.WinForms.DataProviders
{
	using System;
	using System.Globalization;
	using Font = System.Drawing.Font;
	using System.Drawing;
	using System.Windows.Forms;
	using System.ComponentModel;

	using ChartFX.WinForms;
	using ChartFX.WinForms.Adornments;
	using ChartFX.WinForms.Internal;

	internal class RandomDataProvider : IDataProviderEx
	{
		const string label = "CrossTabField";
		FieldMapCollection srcFieldMap;
		PropertyDescriptorCollection src;
		int series, points;
		AxisRange lineY, lineX;
		IGalleryDesign design;
		int crtPoint;
		FieldUsage currentFieldUsage;
		double[] data;
		int crtIndex;
		string xNamePrefix;
		RandomDataStyles style;
		bool hasFromValues, rowHeadingIsDate;

		public RandomDataProvider(IAmbient chart, int series, int points, PropertyDescriptorCollection src)
		{
			this.xNamePrefix = String.Empty;
			this.series = series;
			this.points = points;
			this.src = src;
			this.style = ((Chart)chart).RandomData.Style;

			this.hasFromValues = (this.style & RandomDataStyles.FromValues) != 0;

			AttributesBase attrs = chart.GlobalAttributes;
			lineY = new AxisRange();
			// Y values are left unsorted, while X values are built sorted so they ascend across
			// points; the NegativeValues style allows a lower default bound of -100 instead of 0.
			lineY.Initialize((Axis)attrs.axisY, points, false, !((this.style & RandomDataStyles.NegativeValues)==0));
			lineX = new AxisRange();
			lineX.Initialize((Axis)attrs.axisX, points, true, !((this.style & RandomDataStyles.NegativeValues)==0));

			// Let's find the desired number of points/series.
			IGalleryDesign design = (IGalleryDesign)attrs.galleryType.GetAttr(attrs.galleryIndex, GalleryAttribute.DesignObject, 0, null);
			if (design != null)
			{
				this.design = design;
				int desiredSeries = design.DesiredSeries;
				// A value of -1 means the design has no preference for the series count.
				if (desiredSeries != -1)
					series = this.series = desiredSeries;
				else
				{
					int numSeries =	attrs.galleryType.GetNumSeries(attrs.galleryIndex);
					// Rounds the series count up to a multiple of the gallery's series per group,
					// e.g. 5 series with 3 per group gives (5+2)/3*3 = 6.
					this.series = ((this.series + numSeries - 1) / numSeries) * numSeries;
				}

				design.SetRange(lineY.GetMinimum(), lineY.GetMaximum());

				int	desiredPoints = design.DesiredPoints;
				if (desiredPoints != -1)
					this.points = desiredPoints;
			}

			// Starts before the first point so the first MoveNext moves to index 0.
			crtIndex = -1;
		}

		bool Labels { get { return !ChartUtilities.c(xNamePrefix); } }

		#region IDataProviderEx Members

		FieldMapCollection IDataProviderEx.TransformFieldMap(FieldMapCollection fieldMap)
		{
			srcFieldMap = fieldMap;
			if (FieldMapCollection.IsNullOrEmpty(srcFieldMap))
			{
				// With no incoming map and no random-data style, no field map is produced.
				if (style == 0)
					return null;

				fieldMap = new FieldMapCollection();
				int fi = 0;

				if (src != null)
				{
					foreach (PropertyDescriptor pd in src)
					{
						if (IsPlottableType(pd.PropertyType))
						{
							// With FromValues, plottable columns alternate: columns A, B, C become
							// FromValue, Value, FromValue.
							if ((style & RandomDataStyles.FromValues) != 0 && (fi % 2) == 0)
								fieldMap.Add(new FieldMap(pd.Name, FieldUsage.FromValue));
							else
								fieldMap.Add(new FieldMap(pd.Name, FieldUsage.Value));
							fi++;
						}
						else if (pd.PropertyType == typeof(string))
						{
							if ((style & RandomDataStyles.XValues) == 0)
								fieldMap.Add(new FieldMap(pd.Name, FieldUsage.Label));
						}
						else if (pd.PropertyType == typeof(DateTime))
						{
							if ((style & RandomDataStyles.XValues) == 0)
								fieldMap.Add(new FieldMap(pd.Name, FieldUsage.XValue));
						}
					}
					return fieldMap;
				}

				// Without a property source the fields are synthetic: an optional XValue, an
				// optional Label, then per series an optional FromValue and a Value. XValues,
				// Labels and FromValues with 2 series give Field 1 (X), Label, Field 3, Field 4,
				// Field 5, Field 6, the same order GetItemProperties rebuilds.
				if ((style & RandomDataStyles.XValues) != 0)
					fieldMap.Add(new FieldMap(FieldName(fi++), FieldUsage.XValue));

				if ((style & RandomDataStyles.Labels) != 0)
				{
					fieldMap.Add(new FieldMap("Label", FieldUsage.Label));
					fi++;
				}

				for (int i = 0; i < this.series; i++)
				{
					if ((style & RandomDataStyles.FromValues) != 0)
						fieldMap.Add(new FieldMap(FieldName(fi++), FieldUsage.FromValue));

					fieldMap.Add(new FieldMap(FieldName(fi++), FieldUsage.Value));
				}

				return fieldMap;
			}

			FieldMapCollection fm = new FieldMapCollection();
			foreach (FieldMap map in srcFieldMap)
			{
				FieldMap xmap = map;
				// A column heading becomes a Value field and its display name becomes the prefix
				// for the generated series names; a row heading becomes an XValue if its source
				// column is a DateTime, otherwise a Label.
				if (map.Usage == FieldUsage.ColumnHeading || map.Usage == FieldUsage.RowHeading)
				{
					xmap = new FieldMap();
					if (map.Usage == FieldUsage.ColumnHeading)
					{
						xNamePrefix = map.DisplayName;
						xmap.Usage = FieldUsage.Value;
					}
					else if (src == null)
						xmap.Usage = FieldUsage.Label;
					else
					{
						// Find the source column of this row heading
						foreach (PropertyDescriptor pd in src)
						{
							if (pd.Name == map.Name)
							{
								if (pd.PropertyType == typeof(DateTime))
								{
									xmap.Usage = FieldUsage.XValue;
									rowHeadingIsDate = true;
								}
								else
									xmap.Usage = FieldUsage.Label;
								break;
							}
						}
					}
					xmap.DisplayName = map.DisplayName;
					xmap.Name = map.Name;
				}
				else if (map.Usage == FieldUsage.FromValue)
					hasFromValues = true;

				fm.Add(xmap);
			}

			if (Labels)
			{
				// Dropping the source makes GetItemProperties build from the field map. Filler
				// Value fields are then added until there are series+1 fields, e.g. one mapped
				// field and 3 series add CrossTabField1 to CrossTabField3.
				src = null;
				while (fm.Count < series + 1)
					fm.Add(new FieldMap(string.Format(CultureInfo.CurrentCulture, "{0}{1}", label, fm.Count), FieldUsage.Value));
			}

			return fm;
		}

		PropertyDescriptorCollection IDataProviderEx.PostColumnItems()
		{
			PropertyDescriptor[] items;

			if(!Labels)
				return null;

			// One descriptor per series, named with the heading prefix, a space and the series
			// index.
			items = new PropertyDescriptor[series];
			for(int f = 0; f<series; f++)
				items[f] = new RandomPropertyDescriptor(xNamePrefix + " " + f, null, f);
			return new PropertyDescriptorCollection(items);
		}

		bool IDataProviderEx.DynamicSeriesIndex
		{
			get { return true; }
		}

		#region IDataProviderEx Members
		IDataProvider IDataProviderEx.DataProvider
		{
			get { return null; }
		}

		FieldUsage IDataProviderEx.CurrentFieldUsage
		{
			get { return currentFieldUsage; }
			set { currentFieldUsage = value; }
		}

		bool IDataProviderEx.ForceRandomData
		{
			get { return false; }
			set { }
		}

		object IDataProviderEx.GetDataSource(Chart chart)
		{
			return null;
		}

		void IDataProviderEx.SetDataSource(object value)
		{
		}

		int IDataProviderEx.Series
		{
			get { return series; }
			set
			{
				series = value;
				// Discards a buffer too small for the new series count so GetRandomValue allocates
				// a fresh one.
				if (data == null || data.Length < series)
					data = null;
			}
		}

		int IDataProviderEx.Points
		{
			get { return points; }
			set { points = value; }
		}

		#endregion

		#endregion

		#region IDataProvider Members

		PropertyDescriptorCollection IDataProvider.GetItemProperties()
		{
			int i, length;

			// The field count must agree with the map from TransformFieldMap: source columns, the
			// synthetic layout, mapped fields plus one per series, or just the mapped fields.
			if (src != null)
				length = src.Count;
			else if (FieldMapCollection.IsNullOrEmpty(srcFieldMap))
			{
				length = series;
				if ((style & RandomDataStyles.FromValues) != 0)
					length *= 2;
				if ((style & RandomDataStyles.XValues) != 0)
					length++;
				if ((style & RandomDataStyles.Labels) != 0)
					length++;
			}
			else if (Labels)
				length = series + 1;
			else
				length = srcFieldMap.Count;

			PropertyDescriptor[] items = new PropertyDescriptor[length];
			FieldUsage usage;
			for (i = 0; i < length; i++)
			{
				if (src != null)
				{
					PropertyDescriptor pd = src[i];
					items[i] = new RandomPropertyDescriptor(pd.Name, pd.PropertyType, i);
				}
				else if (!FieldMapCollection.IsNullOrEmpty(srcFieldMap) && i < srcFieldMap.Count)
				{
					FieldMap map = srcFieldMap[i];
					Type type = typeof(double);
					usage = map.Usage;

					if (usage == FieldUsage.Label || usage == FieldUsage.KeyLabel)
						type = typeof(string);
					else if (usage == FieldUsage.RowHeading)
						type = rowHeadingIsDate ? typeof(DateTime) : typeof(string);

					items[i] = new RandomPropertyDescriptor(map.Name, type, i);
				}
				else if (!FieldMapCollection.IsNullOrEmpty(srcFieldMap) && Labels)
					items[i] = new RandomPropertyDescriptor(string.Format(CultureInfo.CurrentCulture, "{0}{1}", label, i), typeof(double), i);
				else if (i == ((style & RandomDataStyles.XValues) != 0 ? 1 : 0) && (style & RandomDataStyles.Labels) != 0)
					items[i] = new RandomPropertyDescriptor("Label", typeof(string), i);
				else
					items[i] = new RandomPropertyDescriptor(FieldName(i), typeof(double), i);
			}

			return new PropertyDescriptorCollection(items);
		}

		object IDataProvider.Current
		{
			get
			{
				// Resetting crtPoint makes the first Value read at this point refill the design's
				// batch; the provider itself is the instance each descriptor's GetValue receives.
				crtPoint = 0;
				return this;
			}
		}

		int IDataProvider.Position
		{
			get { return crtIndex; }
			set { crtIndex = value; }
		}

		int IDataProvider.Count
		{
			get { return points; }
		}

		bool IDataProvider.MoveNext()
		{
			crtIndex++;
			// Usage resets each point; it is set again before field values are read.
			currentFieldUsage = FieldUsage.Default;
			return crtIndex < points;
		}

		DataProviderFlags IDataProvider.Flags
		{
			get
			{
				return DataProviderFlags.ReportUsage |
					(HasDataItems ? DataProviderFlags.DataItems : 0);
			}
		}

		event DataChangedEventHandler IDataProvider.DataChanged
		{
			add { }
			remove { }
		}

		#endregion

		public static bool IsPlottableType(Type type)
		{
			if (IsNumericType(type))
				return true;
			// IsNumericType already accepts float, so double is the only type added here.
			if (type.Equals(typeof(double)))
				return true;
			if (type.Equals(typeof(float)))
				return true;

			return false;
		}

		public static bool IsNumericType(Type type)
		{
			if (type.Equals(typeof(short))) return true;
			if (type.Equals(typeof(int))) return true;
			if (type.Equals(typeof(long))) return true;
			if (type.Equals(typeof(ushort))) return true;
			if (type.Equals(typeof(uint))) return true;
			if (type.Equals(typeof(ulong))) return true;
			if (type.Equals(typeof(byte))) return true;
			if (type.Equals(typeof(sbyte))) return true;
			if (type.Equals(typeof(float))) return true;
			if (type.Equals(typeof(decimal))) return true;

			return false;
		}

		bool HasDataItems
		{
			get
			{
				return src != null || !FieldMapCollection.IsNullOrEmpty(srcFieldMap);
			}
		}

		static string FieldName(int index)
		{
			return string.Format(CultureInfo.InvariantCulture, "Field {0}", index + 1);
		}

		internal double GetRandomValue(int i, double previous, Random rnd)
		{
			double next = 0.0;
			// XValue fields draw from the sorted X range; every other usage draws from the Y
			// range.
			if (currentFieldUsage != FieldUsage.XValue)
				next = lineY.GetTickValue(rnd, previous, crtIndex, hasFromValues, currentFieldUsage == FieldUsage.FromValue);
			else
			{
				lineX.EnsurePoints(points);
				next = lineX.GetTickValue(rnd, previous, crtIndex, false, false);
			}

			// Only Value fields under a design use the batch; everything else returns the raw
			// value.
			if (design == null || currentFieldUsage != FieldUsage.Value)
				return next;

			if (data == null)
				data = new double[series];

			// The batch is refilled at the start of a point or once used up: data[0] is seeded
			// with the fresh value, the design fills the array, and reads then hand out data[0],
			// data[1] and so on. With 3 series, the first Value read at a point fills the batch
			// and returns data[0], the next two return data[1] and data[2].
			if (crtPoint == 0 || crtPoint == data.Length)
			{
				data[0] = next;
				design.GetRandomData(data, rnd, i, series, crtIndex, points);
				crtPoint = 0;
			}
			return data[crtPoint++];
		}

		internal string BuildLabel(string prevString)
		{
			string final = string.Empty;
			if (design != null)
				final = design.GetLabel(crtIndex);
			// Falls back to the previous text plus the 1-based point number, e.g. "Label" at
			// crtIndex 2 gives "Label 3".
			if (string.IsNullOrEmpty(final))
				final = prevString + " " + (crtIndex + 1).ToString(CultureInfo.CurrentCulture);
			return final;
		}

		internal DateTime AdjustDate (DateTime prevDateTime)
		{
			if (crtIndex == 0)
			{
				// At the first point the date moves back by the point count before the daily step,
				// so with 5 points the dates run from today-4 to today, one day per call.
				prevDateTime = prevDateTime.AddDays(-points);
			}
			return prevDateTime.AddDays(1);
		}

		#region AxisRange type
		/// <summary>
		/// Holds one axis's value range and, for sorted axes, a cached array with one value per
		/// point.
		/// </summary>
		struct AxisRange
		{
			double min, max, range;
			bool sorted;
			int points;
			double[] shadow;

			public void Initialize(Axis axis, int points, bool sorted, bool showNeg)
			{
				double min, max;
				min = axis.Min;
				max = axis.Max;
				// An autoscaled axis, or a bound left at the extreme double value, falls back to
				// 0..100, or -100..100 when negatives are shown.
				if (axis.AutoScale ||
					min == Double.MaxValue ||
					min == -Double.MaxValue ||
					max == Double.MaxValue ||
					max == -Double.MaxValue)
				{
					max = 100.0;
					min = showNeg ? -100.0 : 0.0;
				}

				if (max < min)
					ChartUtilities.Swap(ref min, ref max);

				this.range = max - min;
				this.max = max;
				this.min = min;
				this.points = points;
				this.sorted = sorted;
			}

			internal void EnsurePoints(int points)
			{
				if (this.points != points)
				{
					this.points = points;
					this.shadow = null;
				}
			}

			public double GetTickValue(Random rnd, double previous, int index, bool isRange, bool isFrom)
			{
				if (!this.sorted)
					return GenerateValue(rnd, previous, isRange, isFrom);

				if (this.shadow == null)
				{
					// The sorted array is built once: a random walk fills every slot, the first
					// slot is pinned to 1% above the minimum and, unless these are From values,
					// the last to 1% below the maximum, then all are sorted. For 0..100 with 4
					// points the pins are 1 and 99. The index must lie in 0..points-1.
					this.shadow = new double[this.points];
					int i = 0;
					while (i < this.points)
					{
						previous = GenerateValue(rnd, previous, isRange, isFrom);
						this.shadow[i] = previous;
						i++;
					}
					this.shadow[0] = this.min + this.range / 100.0;
					if (!isFrom)
						this.shadow[this.points - 1] = this.max - this.range / 100.0;
					Array.Sort(this.shadow);
				}

				return this.shadow[index];
			}

			public double GenerateValue(Random rnd, double previous, bool isRange, bool isFrom)
			{
				double range = this.range;
				double start = this.min;

				// For ranges, the first draw comes from a third of the span: From values from the
				// bottom third, other values from the top third, e.g. 0..33.3 and 66.7..100 for a
				// 0..100 axis.
				if (isRange)
				{
					range = range / 3.0;
					if (!isFrom)
						start = this.min + range * 2.0;
				}

				if (Double.IsNaN(previous))
					return rnd.NextDouble() * range + start;

				// Later values take a random-walk step of up to a fifth of the full range up and
				// down.
				double up = (this.range / 5.0) * rnd.NextDouble();
				double down = (this.range / 5.0) * rnd.NextDouble();
				double next = previous + up - down;

				// A step below the minimum undoes the downward part, leaving only the rise; one
				// above the maximum subtracts the downward part a second time.
				if (next < this.min)
					next += down;
				else if (next > this.max)
					next -= down;
				return next;
			}

			public double GetMinimum()
			{
				return min;
			}

			public double GetMaximum()
			{
				return max;
			}
		}
		#endregion
		#region RandomPropertyDescriptor type
		/// <summary>
		/// Each field keeps its own generator, its last value for the random walk and its own date
		/// cursor.
		/// </summary>
		class RandomPropertyDescriptor : TypedDescriptor
		{
			int index;
			double current;
			Random rnd;
			TypeCode rt;
			DateTime dt = DateTime.Today;
			public RandomPropertyDescriptor(string name, Type type, int index)
				: base(name, type)
			{
				this.index = index;
				this.current = Double.NaN;
				// Seeding with the field index makes each field produce the same sequence on every
				// run.
				this.rnd = new Random(index);
				this.rt = Type.GetTypeCode(this.PropertyType);
			}

			public override object GetValue(object instance)
			{
				RandomDataProvider dp = (RandomDataProvider)instance;
				TypeCode type = rt;
				// Label field
				if (dp.currentFieldUsage == FieldUsage.Label && type != TypeCode.DateTime)
					type = TypeCode.String;
				// Numeric fields advance the walk here; the casts below truncate for integer
				// types.
				if (type != TypeCode.String && type != TypeCode.DateTime)
					current = dp.GetRandomValue(index, current, rnd);
				// Check type
				switch (type)
				{
					case TypeCode.SByte:
						return (sbyte)current;
					case TypeCode.Byte:
						return (byte)current;
					case TypeCode.Int16:
						return (short)current;
					case TypeCode.UInt16:
						return (ushort)current;
					case TypeCode.Int32:
						return (int)current;
					case TypeCode.UInt32:
						return (uint)current;
					case TypeCode.Int64:
						return (long)current;
					case TypeCode.UInt64:
						return (ulong)current;
					case TypeCode.Single:
						return (float)current;
					case TypeCode.Double:
						return current;
					case TypeCode.Decimal:
						return (decimal)current;
					case TypeCode.DateTime:
						dt = dp.AdjustDate(dt);
						return dt;
					case TypeCode.String:
						return dp.BuildLabel(Name);
				}
				// Any other type code yields null.
				return null;
			}
		}
		#endregion
	}
}
