using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;

namespace ChartFX.WinForms
{
	using ChartFX.WinForms.DataProviders;
	using ChartFX.WinForms.Internal;

	/// <summary>
	/// Represents a chart's underlying Data.
	/// </summary>
	public sealed class DataValues : IPersistable, IDataEx
	{

		#region Constructor

		internal DataValues(IDataAmbient ambient)
		{
			m_ambient = ambient;
			m_nPointGrowStep = 128;
			m_arrayValue = new DataArray(this, false);
			m_arrayXValue = new DataArray(this, true);
			m_arrayYFrom = new DataArray(this, false);
			m_realTimeSettings = new RealTimeSettings(this);
			m_dwFlags = ChartResources.Default;
		}

		#endregion

		#region IPersistable Members

		void IPersistable.Serialize(Boolean saving, IPersistBase pb)
		{
			m_dwFlags = (ChartResources)pb.Serialize("Flags", (Enum)m_dwFlags, (Enum)ChartResources.Default);
			pb.Serialize("Point", ref m_nBufferSize, 0);
			pb.Serialize("Series", ref m_nSeries, 0);
			pb.Serialize("PointAllocated", ref m_nPointsAllocated, m_nBufferSize);
			pb.Serialize("SeriesAllocated", ref m_nSeriesAllocated, m_nSeries);

			// Value arrays are only persisted with real data; loading without them drops HasValues
			// so sample data can be regenerated.
			if (HasRealData)
			{
				// serialize Y values
				m_arrayValue = (IDataArrayEx)pb.Serialize("Y", m_arrayValue, null, ObjFlags.None);
				m_arrayXValue = (IDataArrayEx)pb.Serialize("X", m_arrayXValue, null, ObjFlags.None);
				m_arrayYFrom = (IDataArrayEx)pb.Serialize("YFrom", m_arrayYFrom, null, ObjFlags.None);
			}
			else if (!saving)
			{
				m_dwFlags &= ~ChartResources.HasValues;
			}

			m_realTimeSettings = (RealTimeSettings)pb.Serialize("RealTime", m_realTimeSettings, "RealTimeSettings", ObjFlags.None);
			pb.Serialize("CompactedBy", ref m_dCompactedBy, 0.0);

			// After loading, the arrays and real-time settings are bound back to this instance and
			// any pending random request is dropped.
			if (!saving)
			{
				// Setting the parent data,
				// to avoid calls to get "Data" everywhere.
				m_arrayValue.Data = this;
				m_arrayXValue.Data = this;
				m_arrayYFrom.Data = this;
				if (m_realTimeSettings != null)
				{
					m_realTimeSettings.Attach(this);
				}

				// A loaded compaction step is marked for reapplying on the next CommitChanges.
				if (m_dCompactedBy != 0)
				{
					m_dataUpdated = true;
				}

				m_dwFlags &= ~ChartResources.RandomPending;
			}
		}

		internal DataValues CloneForCompaction()
		{
			DataValues dataValues = new DataValues(m_ambient);
			// The compacted copy is marked as holding real data so it never generates sample
			// values of its own.
			dataValues.m_dwFlags = ChartResources.HasValues | ChartResources.HasRealData | m_dwFlags & ChartResources.PreservedSettings;
			return dataValues;
		}

		#endregion

		#region Internal Members

		internal void RequestRepaint(RepaintFlags flags)
		{
			// Repaints are held back while SuspendUpdate calls are outstanding; each ResumeUpdate
			// must pair with one SuspendUpdate.
			if (m_updateCount == 0)
			{
				m_ambient.Repaint(flags);
			}
		}

		#endregion

		#region Private Members

		private IDataAmbient m_ambient;

		// current state flags
		private ChartResources m_dwFlags;

		// number of points
		private int m_nBufferSize;
		private int m_nSeries;
		private int m_nPointsAllocated, m_nSeriesAllocated;

		// number of points added to the allocation at a time
		private int m_nPointGrowStep;

		// random buffer file used as direct data source (optional)
		private string m_randomDataFile;

		// pending random events flags
		private RandomFlags m_dwRandomEvents;

		// the data points arrays for this series
		private IDataArrayEx m_arrayValue, m_arrayYFrom, m_arrayXValue;

		// For compact
		DataValues compactedValues;
		DataValues m_originalValues;
		bool m_dataUpdated;
		double m_dCompactedBy;

		// real-time stuff
		RealTimeSettings m_realTimeSettings;

		// nesting level of SuspendUpdate calls
		int m_updateCount;

		#endregion

		#region Internal

		internal const int MinSeriesCapacity = 3;
		internal const int MinPointCapacity = 10;

		/// <summary>
		/// Value used to mark a point as hidden.
		/// </summary>
		public const double Hidden = 1e+108;

		internal IDataAmbient Ambient
		{
			get
			{
				return m_ambient;
			}
		}
		internal string RandomDataFile
		{
			get
			{
				return m_randomDataFile;
			}
			set
			{
				m_randomDataFile = value;
				if (Ambient.DesignMode)
				{
					m_dwFlags &= ~(ChartResources.HasValues | ChartResources.HasRealData);
					RequestRepaint(RepaintFlags.DataBinding | RepaintFlags.RecalcLabels | RepaintFlags.Data_2);
				}
			}
		}
		internal bool HasRealData
		{
			get
			{
				return (m_dwFlags & ChartResources.HasRealData) != 0;
			}
		}
		#endregion

		#region Random Data

		/// <summary>
		/// Requests random data to be generated for the chart.
		/// </summary>
		/// <param name="randomFlags">RandomFlags.</param>
		/// <remarks>
		/// If real data was already supplied, no random data is requested.
		/// </remarks>
		/// <seealso cref="RandomDataFile"/>
		internal void RandomizeData(RandomFlags randomFlags)
		{
			RandomizeRange(0, 0, randomFlags);
		}

		/// <summary>Requests random data to be generated for the specified number of series and points.</summary>
		/// <param name="series">Number of series to be charted.</param>
		/// <param name="points">Number of points to be charted.</param>
		/// <param name="randomFlags">RandomFlags.</param>
		/// <remarks>
		/// If real data was already supplied, no random data is requested.
		/// </remarks>		
		/// <seealso cref="RandomDataFile"/>
		internal void RandomizeRange(int series, int points, RandomFlags randomFlags)
		{
			// Real data always wins over sample data.
			if ((m_dwFlags & ChartResources.HasRealData) != 0)
			{
				return;
			}

			m_dwFlags |= ChartResources.RandomPending;

			if (series > 0)
			{
				Series = series;
			}

			if (points > 0)
			{
				Points = points;
			}

			// Setting Series or Points above marks real data, so that flag is removed again here.
			m_dwFlags &= ~ChartResources.HasRealData;
			m_dwRandomEvents |= randomFlags;
			RequestRepaint(RepaintFlags.DataBinding | RepaintFlags.RecalcLabels | RepaintFlags.Data_2);
		}

		internal static bool IsHiddenValue(double val)
		{
			return val == DataValues.Hidden;
		}
		internal static double ToVisibleValue(double val)
		{
			return IsHiddenValue(val) ? 0 : val;
		}
		internal RealTimeSettings RealTime
		{
			get
			{
				return m_realTimeSettings;
			}
		}
		internal void WriteValues(Stream stream, Encoding textEncoding, Boolean includeX)
		{
			TextWriter w = new StreamWriter(stream, textEncoding);

			ILabelCollection valuesAttributes = m_ambient.GetSeriesAttributes(this);
			ILabelCollection valuesLegend = m_ambient.GetValuesLegend(this, false);

			// Header row: one empty cell for the point label column, then each series name, with
			// an empty cell before it when X values are written.
			bool hasSeriesLabels = valuesAttributes != null && valuesAttributes.Count != 0;
			bool hasPointLabels = valuesLegend != null && valuesLegend.Count != 0;
			bool writeX = includeX && m_arrayXValue.HasData;

			AxisX axisX;
			AxisY axisY;
			if (hasSeriesLabels)
			{
				if (hasPointLabels)
				{
					w.Write('\t');
				}

				for (int s = 0; s < m_nSeries; s++)
				{
					if (writeX)
					{
						w.Write('\t');
					}

					w.Write(valuesAttributes[s]);
					if (s + 1 < m_nSeries)
					{
						w.Write('\t');
					}
				}

				w.WriteLine();
			}

			for (int p = 0; p < m_nBufferSize; p++)
			{
				if (hasPointLabels)
				{
					w.Write(valuesLegend[p]);
					w.Write('\t');
				}

				for (int s = 0; s < m_nSeries; s++)
				{
					// Each series is formatted with its own axes, so series on secondary axes keep
					// their own number formats.
					m_ambient.GetSeriesAxes(s, out axisX, out axisY);
					if (writeX)
					{
						double x = m_arrayXValue[s, p];
						// Hidden values are written as empty cells, keeping the tab columns
						// aligned.
						if (!IsHiddenValue(x))
						{
							w.Write(axisX.GetActiveFormat().FormatNumber(x));
						}
						w.Write('\t');
					}

					double val = m_arrayValue[s, p];
					if (!IsHiddenValue(val))
					{
						w.Write(axisY.GetActiveFormat().FormatNumber(val));
					}

					if (s + 1 < m_nSeries)
					{
						w.Write('\t');
					}
				}

				w.WriteLine();
			} // for p

			w.Flush();
		}

		#endregion

		#region Allocation

		private void EnsureSize(int series, int points)
		{
			bool resized = false;

			if (series > m_nSeries)
			{
				m_nSeries = m_nSeriesAllocated = series;
				m_dwFlags |= ChartResources.Resized;
				resized = true;
			}

			if (points > m_nBufferSize)
			{
				if (points > m_nPointsAllocated)
				{
					if (!AggressiveAllocation)
					{
						// Fixed growth rounds up to the next whole step, always leaving spare
						// room; e.g. step 128 and 130 points give 256, 128 points give 256.
						m_nPointsAllocated = (points / m_nPointGrowStep + 1) * m_nPointGrowStep;
					}
					else if (points <= m_nPointGrowStep)
					{
						m_nPointsAllocated = m_nPointGrowStep;
					}
					else
					{
						// Doubling starts from the current allocation; below one step the
						// allocation is set to exactly one step.
						m_nPointsAllocated = Math.Max(m_nPointsAllocated, m_nPointGrowStep);
						while (m_nPointsAllocated < points)
						{
							m_nPointsAllocated *= 2;
						}
					}
					resized = true;
				}

				m_nBufferSize = points;
				m_dwFlags |= ChartResources.Resized;
			}

			if (resized)
			{
				ResizeArrays();
			}
		}

		private void TrimSize()
		{
			// A real-time buffer keeps its own fixed allocation and is never trimmed.
			if (HasRealTimeBuffer)
			{
				return;
			}

			// Storage is only trimmed when at least one grow step is unused, so small surpluses
			// don't cause repeated reallocation.
			if (m_nPointsAllocated - m_nBufferSize < m_nPointGrowStep)
			{
				return;
			}

			m_nPointsAllocated = m_nBufferSize;
			m_nSeriesAllocated = m_nSeries;
			ResizeArrays();
		}

		private void ResizeArrays()
		{
			bool initializeHidden = InitializeHidden;
			if (m_arrayValue.HasData)
			{
				m_arrayValue.SetSize(m_nSeriesAllocated, m_nPointsAllocated, initializeHidden);
			}

			if (m_arrayXValue.HasData)
			{
				m_arrayXValue.SetSize(m_nSeriesAllocated, m_nPointsAllocated, initializeHidden);
			}

			if (m_arrayYFrom.HasData)
			{
				m_arrayYFrom.SetSize(m_nSeriesAllocated, m_nPointsAllocated, initializeHidden);
			}

			m_realTimeSettings.ResetBuffer();
		}

		private bool HasRealTimeBuffer
		{
			get
			{
				return m_realTimeSettings.BufferSize != 0;
			}
		}

		private bool HasRealTimeLoop
		{
			get
			{
				return m_realTimeSettings.Mode == RealTimeMode.Loop;
			}
		}

		private int GetPoint(int point, bool loop)
		{
			if (HasRealTimeBuffer)
			{
				return m_realTimeSettings.GetBufferIndex(point, loop);
			}

			return point;
		}

		private void GenerateRandomData(int series, int points)
		{
			IDataProvider provider;

			if (series <= 0)
			{
				series = m_nSeries > 0 ? m_nSeries : MinSeriesCapacity;
			}

			if (points <= 0)
			{
				points = m_nBufferSize > 0 ? m_nBufferSize : MinPointCapacity;
			}

			if (string.IsNullOrEmpty(m_randomDataFile))
			{
				provider = new RandomDataProvider(m_ambient, series, points, m_ambient.CurrentDataSourceColumns);
			}
			else
			{
				provider = new TextProvider(m_randomDataFile);
			}

			// A missing or unreadable data file is ignored, leaving the chart without sample
			// values instead of throwing.
			try
			{
				m_ambient.ReadFromDataProvider(provider);
			}
			catch (DirectoryNotFoundException)
			{
			}
			catch (FileNotFoundException)
			{
			}
			catch (UnauthorizedAccessException)
			{
			}
			catch (System.Security.SecurityException)
			{
			}

			// Generated or file data never counts as real data, so later real values still replace
			// it.
			m_dwFlags &= ~ChartResources.HasRealData;
		}

		private void ResizeData(IDataArrayEx array, int series, int point)
		{
			bool resizeAll = false;
			bool sizeChanged = false;

			// A pending Series or Points change resizes to exactly the requested counts (or the
			// real-time buffer size) and marks all arrays for resizing.
			if ((m_dwFlags & (ChartResources.SeriesChanged | ChartResources.PointsChanged)) != 0)
			{
				if (!HasRealTimeBuffer)
				{
					m_nPointsAllocated = m_nBufferSize;
				}
				else
				{
					m_nPointsAllocated = m_realTimeSettings.BufferSize;
				}

				m_nSeriesAllocated = m_nSeries;
				m_dwFlags |= ChartResources.Resized;
				m_dwFlags &= ~(ChartResources.SeriesChanged | ChartResources.PointsChanged);
				resizeAll = true;
				sizeChanged = true;
			}

			// Writing past the current counts grows them to include the written index; a real-time
			// buffer never grows here because indices wrap within it.
			if (!HasRealTimeBuffer && (series >= m_nSeries || point >= m_nBufferSize))
			{
				EnsureSize(series + 1, point + 1);
				// EnsureSize already resized every array that has data, so the full resize is
				// skipped.
				resizeAll = false;
				sizeChanged = true;
			}

			// The array being written is always sized, even when it had no data yet and so was
			// skipped by ResizeArrays.
			array.SetSize(m_nSeriesAllocated, m_nPointsAllocated, InitializeHidden);

			if (resizeAll)
			{
				ResizeArrays();
			}

			if (sizeChanged)
			{
				RequestRepaint(RepaintFlags.Axes | RepaintFlags.Data_2 | RepaintFlags.Data_RecalcXMinMax);
			}

			if (m_dCompactedBy != 0)
			{
				m_dataUpdated = true;
			}
		}

		#endregion

		#region IData

		SeriesAttributesCollection IData.GetSeriesAttributes()
		{
			return m_ambient.GetSeriesAttributes(this);
		}

		ILabelCollection IData.GetValuesLegend(bool forceAlloc)
		{
			return m_ambient.GetValuesLegend(this, forceAlloc);
		}

		int IData.GetPointIndex(int point)
		{
			return GetPoint(point, HasRealTimeLoop);
		}

		int IData.GetPointIndexFromOffset(int point)
		{
			if (m_realTimeSettings.AddingValues || HasRealTimeBuffer)
			{
				return m_realTimeSettings.ToBufferIndex(point);
			}

			return point;
		}

		double IData.GetPointTotal(int point, out double positives, out double negatives)
		{
			positives = negatives = 0d;
			double val;
			for (int s = 0; s < m_nSeries; s++)
			{
				// Hidden values count as zero in totals.
				val = ToVisibleValue(m_arrayValue[s, point]);
				if (val > 0)
				{
					positives += val;
				}
				else
				{
					negatives += val;
				}
			}

			// Returns the sum of magnitudes, e.g. values 3 and -2 give 5 with positives 3 and
			// negatives -2.
			return positives - negatives;
		}

		double IData.GetSeriesTotal(int series, out double max, out double min)
		{
			double val, negTot, posTot, maxDiff;
			int p;
			int seriesFrom, seriesTo;

			// Series -1 means all series; the result is the largest per-series magnitude total.
			if (series == -1)
			{
				seriesFrom = 0;
				seriesTo = m_nSeries - 1;
			}
			else
			{
				seriesFrom = seriesTo = series;
			}

			maxDiff = max = min = 0d;
			for (int s = seriesFrom; s <= seriesTo; s++)
			{
				posTot = negTot = 0;
				for (p = 0; p < m_nBufferSize; p++)
				{
					val = ToVisibleValue(m_arrayValue[s, p]);
					if (val > 0)
					{
						posTot += val;
					}
					else
					{
						negTot += val;
					}
				}
				double tot = posTot - negTot;
				max = Math.Max(max, posTot);
				min = Math.Min(min, negTot);
				maxDiff = Math.Max(maxDiff, tot);
			}
			return maxDiff;
		}

		bool IData.IsHidden(int series, int value)
		{
			if (m_arrayValue[series, value] == DataValues.Hidden)
			{
				return true;
			}
			return (m_arrayXValue.HasData && (m_arrayXValue[series, value] == DataValues.Hidden));
		}

		void IData.SuspendUpdate()
		{
			m_updateCount++;
		}

		void IData.ResumeUpdate()
		{
			m_updateCount--;
		}

		#endregion

		#region IDataEx

		void IDataEx.AdjustSize(IDataArrayEx array, int series, int point)
		{
			m_dwFlags |= (ChartResources.HasValues | ChartResources.HasRealData | ChartResources.Dirty);
			m_dwFlags &= ~(ChartResources.Cleared | ChartResources.RandomPending);

			ResizeData(array, series, point);
		}

		void IDataEx.FitNewValue(int fromSeries, int toSeries, bool xValue, double val)
		{
			// While updates are suspended new values do not refit the axes.
			if (m_updateCount != 0)
			{
				return;
			}

			AxisX axisX;
			AxisY axisY;
			m_ambient.GetSeriesAxes(fromSeries, out axisX, out axisY);

			Axis axis = xValue ? (Axis)axisX : axisY;
			bool needsReset = m_ambient.FitNewValue(axis, fromSeries, toSeries, val);

			if (needsReset)
			{
				m_dwFlags |= ChartResources.ValuesChanged;
				RequestRepaint(RepaintFlags.Axes | RepaintFlags.Data_2 | RepaintFlags.Data_RecalcXMinMax);
			}
			else
				RequestRepaint(RepaintFlags.Axes | RepaintFlags.Data_2);
		}

		int IData.RealTimeDataOffset
		{
			get
			{
				return m_realTimeSettings.DataOffset;
			}
		}

		int IData.RealTimeLabelOffset
		{
			get
			{
				return m_realTimeSettings.LabelOffset;
			}
		}

		int IData.RealTimeHeadPosition
		{
			get
			{
				return m_realTimeSettings.BufferHead;
			}
		}

		void IDataEx.RandomIfNeeded(RandomFlags randomFlags)
		{
			// Random data is skipped once values exist or were cleared, unless only random data is
			// present and a new random request is pending.
			if ((m_dwFlags & (ChartResources.HasValues | ChartResources.Cleared)) != 0 &&
				((m_dwFlags & ChartResources.HasRealData) != 0 || (m_dwFlags & ChartResources.RandomPending) == 0))
			{
				return;
			}

			randomFlags |= m_dwRandomEvents;										//join existing flags
			m_dwFlags &= ~ChartResources.RandomPending;
			m_dwFlags |= ChartResources.HasValues;									//we have random data
			m_dwRandomEvents = RandomFlags.None;									//no random events pending
			// Zero counts fall back to MinSeriesCapacity and MinPointCapacity inside
			// GenerateRandomData.
			GenerateRandomData(m_nSeries, m_nBufferSize);
		}

		void IDataEx.ReorderSeries(int[] aSeries)
		{
			m_arrayValue.ReorderSeries(aSeries);
			m_arrayXValue.ReorderSeries(aSeries);
			m_arrayYFrom.ReorderSeries(aSeries);
		}

		void IDataEx.ShiftData(int offset)
		{
			m_arrayValue.ShiftData(offset);
			m_arrayXValue.ShiftData(offset);
			m_arrayYFrom.ShiftData(offset);
		}

		IDataEx IDataEx.CompactedData
		{
			get
			{
				return compactedValues;
			}
		}

		#endregion

		#region Public members

		/// <summary>
		/// Gets or sets the number of series stored in this class.
		/// </summary>
		/// <remarks>
		/// Use the <see cref="Clear"/> method to empty the Data.
		/// </remarks>
		/// <seealso cref="Points"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public int Series
		{
			get
			{
				return m_nSeries;
			}
			set
			{
				if (m_nSeries != value)
				{
					m_nSeries = value;
					m_dwFlags |= ChartResources.SeriesChanged | ChartResources.Dirty;
					RequestRepaint(RepaintFlags.Data_2 | RepaintFlags.Data_RecalcXMinMax);
				}
				// Assigning the count, even unchanged, marks the data as real so no sample data
				// replaces it.
				m_dwFlags |= ChartResources.HasRealData;
			}
		}

		/// <summary>
		/// Gets or sets the number of points allocated per each series.
		/// </summary>
		/// <remarks>
		/// Use the <see cref="Clear"/> method to empty the Data.
		/// </remarks>
		/// <seealso cref="Series"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
		public int Points
		{
			get
			{
				return m_nBufferSize;
			}
			set
			{
                if (m_nBufferSize != value)
                {
                    m_nBufferSize = value;
                    m_dwFlags |= ChartResources.PointsChanged | ChartResources.Dirty;
                    RequestRepaint(RepaintFlags.Data_2 | RepaintFlags.Data_RecalcXMinMax);
                }
                // Same as Series: any assignment marks the data as real.
                m_dwFlags |= ChartResources.HasRealData;
			}
		}

		/// <summary>
		/// Gets the Data for the Y axis.
		/// </summary>
		/// <value>
		/// Access to Y values in the Data.
		/// </value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public IDataArray Y
		{
			get
			{
				return m_arrayValue;
			}
		}

		/// <summary>
		/// Gets the Data for the X axis.
		/// </summary>
		/// <value>Access to X values in the Data.</value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public IDataArray X
		{
			get
			{
				return m_arrayXValue;
			}
		}

		/// <summary> Gets the starting values of ranges (for Bar, Range and Financial galleries).</summary>
		/// <value>Access to the first value of the range for each point.</value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public IDataArray YFrom
		{
			get
			{
				return m_arrayYFrom;
			}
		}

		/// <summary> Gets or sets Y values at series, point indices.</summary>
		/// <param name="series">A 0 based integer that sets the series to read from.</param>
		/// <param name="point">A 0 based integer that sets the Y value to read from.</param>
		/// <value>Gets or sets the value for the specified series and point.</value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public double this[int series, int point]
		{
			get
			{
				return m_arrayValue[series, point];
			}
			set
			{
				m_arrayValue[series, point] = value;
			}
		}

		/// <summary>
		/// Gets a collection of Labels for each point value.
		/// </summary>
		/// <remarks>
		/// This collection can be used to retrieve or modify legend items that are printed for each point value.
		/// </remarks>
		/// <seealso cref="LabelCollection"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public LabelCollection Labels
		{
			get
			{
				return (LabelCollection)m_ambient.GetValuesLegend(this, false);
			}
		}

		/// <summary>Gets or sets whether newly allocated values are initialized as hidden.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool InitializeHidden
		{
			get
			{
				return (m_dwFlags & ChartResources.InitializeHidden) != 0;
			}
			set
			{
				if (value)
				{
					m_dwFlags |= ChartResources.InitializeHidden;
				}
				else
				{
					m_dwFlags &= ~ChartResources.InitializeHidden;
				}
			}
		}

		/// <summary>Gets or sets whether hidden points are automatically given a value between the first and last non-hidden points.</summary>
		/// <remarks>
		/// Sibling points must not be hidden and exist prior and after the currently hidden point.
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool InterpolateHidden
		{
			get
			{
				return (m_dwFlags & ChartResources.InterpolateHidden) != 0;
			}
			set
			{
				if (value)
				{
					m_dwFlags |= ChartResources.InterpolateHidden;
				}
				else
				{
					m_dwFlags &= ~ChartResources.InterpolateHidden;
				}
				RequestRepaint(RepaintFlags.Data_2);
			}
		}


		/// <summary>
		/// Gets or sets how the Data memory grows when points are added.
		/// </summary>
		/// <remarks>
		/// <para>
		/// When enabled, the allocated point storage is doubled each time it runs out.
		/// Otherwise it grows in fixed increments.
		/// </para>
		/// </remarks>
		/// <value>
		/// <strong>True</strong> to double the allocation when more room is needed,
		/// <strong>false</strong> to grow it in fixed increments.
		/// </value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool AggressiveAllocation
		{
			get
			{
				return (m_dwFlags & ChartResources.AggressiveAllocation) != 0;
			}
			set
			{
				if (value)
				{
					m_dwFlags |= ChartResources.AggressiveAllocation;
				}
				else
				{
					m_dwFlags &= ~ChartResources.AggressiveAllocation;
				}
			}
		}

		/// <summary>Gets the status of this value (returns True if compacted).</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool Compacted
		{
			get
			{
				return m_dCompactedBy != 0;
			}
		}

		/// <summary>Gets or sets the step used to merge points when the data is compacted.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
		public double CompactedBy
		{
			get
			{
				return m_dCompactedBy;
			}

			set
			{
				m_dCompactedBy = value;
				m_dataUpdated = true;
				m_dwFlags |= ChartResources.Dirty;
				RequestRepaint(RepaintFlags.RecalcLabels | RepaintFlags.Data_2 | RepaintFlags.Data_RecalcXMinMax);
			}
		}

		/// <summary>Merges unpublished changes to the Chart.</summary>
		/// <returns>Returns true if changes were merged and the Chart repainted.</returns>
		public bool CommitChanges()
		{
			if ((m_dwFlags & ChartResources.Dirty) == 0)
			{
				return false;
			}

			// A pending compaction step recompacts the data instead of the normal commit.
			if (m_dataUpdated)
			{
				Compact(m_dCompactedBy);
				return true;
			}

			// Applies Series or Points assignments to storage before the size-change check below.
			if ((m_dwFlags & (ChartResources.SeriesChanged | ChartResources.PointsChanged)) != 0)
			{
				ResizeData(m_arrayValue, m_nSeries - 1, m_nBufferSize - 1);
			}

			Boolean sizeChanged = (m_dwFlags & (ChartResources.SeriesChanged | ChartResources.PointsChanged | ChartResources.Resized)) != 0;
			Boolean valsChanged = (m_dwFlags & ChartResources.ValuesChanged) != 0;
			m_dwFlags &= ~(ChartResources.ValuesChanged
					| ChartResources.Dirty
					| ChartResources.Resized);

			if (sizeChanged)
			{
				m_ambient.DataSizeChanged(this);
				// Trimming happens after the chart is told of the new size, releasing any surplus
				// allocation.
				TrimSize();
			}

			if (valsChanged)
			{
				m_ambient.AdjustAxesScale();
			}

			m_ambient.DataChanged(this);
			return true;
		}

		/// <summary>Merges groups of points together.</summary>
		/// <param name="step">The number of points to merge into one; zero removes the compaction.</param>
		public void Compact(double step)
		{
			// A step of zero restores the uncompacted data.
			if (step == 0)
			{
				UndoCompact();
				return;
			}

			((IDataEx)this).RandomIfNeeded(RandomFlags.None);
			m_dCompactedBy = step;
			m_dataUpdated = false;

			// A Data without m_originalValues is the source: it builds a compacted copy that
			// points back here, compacts that copy and hands it to the chart. The copy then takes
			// the branch below.
			if (m_originalValues == null)
			{
				m_ambient.UpdateScaleInfo(null, false, Rectangle.Empty);
				compactedValues = CloneForCompaction();
				compactedValues.m_originalValues = this;
				compactedValues.Compact(step);
				m_ambient.SetData(compactedValues);
				m_ambient.DataChanged(this);
				return;
			}

			int points = m_originalValues.Points;

			Axis ax = m_ambient.GlobalAttributes.axisX;
			double first = m_originalValues.m_arrayXValue.HasData ? m_originalValues.m_arrayXValue[0, 0] : ax.Min;
			// double.MaxValue is treated as no usable axis minimum and starts the range at zero.
			if (first == double.MaxValue)
			{
				first = 0;
			}
			// The range end assumes one unit per original point, e.g. first 5 and 100 points give
			// last 105.
			double last = first + points;

			bool recalcCalled = false;
			double state = 0;
			IScaleCalculator currentAlgorithm = ax.CreateScaleData(Ambient.ScaleInfo, m_originalValues);
			double ratio = currentAlgorithm.GetStep(first, first, step, ref recalcCalled);

			// count the resulting points
			int maxPoints = 0;
			double currentValue = first;
			int processed = 0;
			// First pass only counts the merged points so Points can be sized once; the second
			// loop then fills them using the same step sequence restarted from first.
			while (processed < points - 1)
			{
				if (ratio > 0)
				{
					processed += (int)ratio;
					currentValue += ratio;
					maxPoints++;
				}
				ratio = currentAlgorithm.GetStep(currentValue, last, out recalcCalled, out recalcCalled, ref state);
			}

			currentValue = first;
			int start = 0;
			int index = 0;
			ratio = currentAlgorithm.GetStep(first, first, step, ref recalcCalled);

			Series = m_originalValues.Series;
			Points = maxPoints;

			bool hasX = m_originalValues.m_arrayXValue.HasData;
			if (hasX)
			{
				ax.SetFixedOffset(step);
			}

			CompactFormulaHandler formulaX = m_originalValues.m_arrayXValue.CompactFormula;
			CompactFormulaHandler formulaY = m_originalValues.m_arrayValue.CompactFormula;

			while (index < maxPoints)
			{
				if (ratio > 0)
				{
					int pointStart = start;
					currentValue += ratio;
					for (int i = 0; i < m_nSeries; ++i)
					{
						// Every series restarts from the same original point, so all series merge
						// identical point ranges for this index.
						start = pointStart;
						int count = (int)ratio;
						int from = start;
						// With X values, each merged group after the first starts one past the
						// previous group's end, so the shared boundary point is not merged twice.
						if (hasX && from > 0)
						{
							from++;
						}

						int to = start + count;
						// Without X values the range is inclusive, so count points span start to
						// start + count - 1; e.g. start 0, ratio 4 gives points 0..3.
						if (!hasX)
						{
							to--;
						}

						// Clamps the last group so it never reads past the final original point.
						to = Math.Min(to, points - 1);
						m_arrayValue[i, index] = formulaY(m_originalValues.Y, i, from, to);

						// Shared X values are stored once, so only series 0 is written in that
						// case.
						if (hasX && (i == 0 || !m_originalValues.m_arrayXValue.Shared))
						{
							m_arrayXValue[i, index] = formulaX(m_originalValues.X, i, from, to);
						}

						start += count;
					}
					++index;
				}
				ratio = currentAlgorithm.GetStep(currentValue, last, out recalcCalled, out recalcCalled, ref state);
			}

			RequestRepaint(RepaintFlags.DataBinding | RepaintFlags.Legends | RepaintFlags.RecalcLabels | RepaintFlags.Data_2);
		}

		/// <summary>Removes compaction from this Data.</summary>
		public void UndoCompact()
		{
			m_ambient.SetData(this);
			m_dataUpdated = false;
			m_dCompactedBy = 0d;
			m_ambient.GlobalAttributes.axisX.SetFixedOffset(0d);
			m_ambient.DataChanged(this);
			RequestRepaint(RepaintFlags.DataBinding | RepaintFlags.Legends | RepaintFlags.RecalcLabels | RepaintFlags.Data_2);
		}

		/// <summary>Recalculates the scale for each axis.</summary>
		public void RecalculateScale()
		{
			if (!m_arrayValue.HasData)
			{
				return;
			}

			// Accumulated-scale galleries scale Y from the series totals instead of from single
			// values.
			if ((m_ambient.ScaleInfo.m_dwTypeProp & GalleryProp.AcumScale) != 0)
			{
				Axis axis = m_ambient.GlobalAttributes.axisY;
				if (axis.AutoScale)
				{
					Double totalMin, totalMax;
					((IData)this).GetSeriesTotal(-1, out totalMax, out totalMin);
					axis.Min = totalMin;
					axis.Max = totalMax;
					// AutoScale is set again because assigning Min and Max may turn it off.
					axis.AutoScale = true;
				}
				return;
			}

			bool isStacked = (m_ambient.GlobalAttributes.typeProp & GalleryProp.Stacked) != 0;
			Stacked isStackedMode = isStacked ? m_ambient.GlobalAttributes.stacked : Stacked.No;
			if (isStackedMode == Stacked.Stacked100)
			{
				// Compute scale for 100%
				Axis axisY = m_ambient.GlobalAttributes.axisY;
				if (axisY.AutoScale)
				{
					// 100% stacking uses 1 for percentage-formatted labels and 100 otherwise,
					// going negative only if the axis already reached below zero.
					double max = axisY.LabelsFormat.Format == AxisFormat.Percentage ? 1 : 100;
					axisY.Min = axisY.Min < 0 ? -max : 0;
					axisY.Max = max;
					axisY.AutoScale = true;
				}
				return;
			}

			m_ambient.ResetAxesScale();
			Dictionary<AxisY, AxisTotals> pointValues = new Dictionary<AxisY, AxisTotals>();
			for (int p = 0; p < m_nBufferSize; ++p)
			{
				pointValues.Clear();
				for (int serie = 0; serie < m_nSeries; ++serie)
				{
					if (m_ambient.IsSeriesVisible(serie) == false)
					{
						continue;
					}

					AxisY ay;
					AxisX ax;
					this.m_ambient.GetSeriesAxes(serie, out ax, out ay);
					double newVal = this.m_arrayValue[serie, p];
					if (ay.AutoScale && !IsHiddenValue(newVal))
					{
						AxisTotals totals;
						if (!m_ambient.IsSeriesStacked(serie))
						{
							// Unstacked series reset the per-axis totals for this point, so only
							// stacked series accumulate.
							pointValues[ay] = totals = new AxisTotals();
							if (newVal >= 0)
							{
								// Non-negative values accumulate into NegativeTotal and negative
								// ones into PositiveTotal; each sign only ever adds to its own
								// field, so the range covers each stacked sum.
								totals.NegativeTotal = newVal;
							}
							else
							{
								totals.PositiveTotal = newVal;
							}

							ay.UpdateRange(newVal);
							if (m_arrayYFrom.HasData)
							{
								// Range starts widen the scale too, so bars from YFrom stay inside
								// the axis.
								ay.UpdateRange(m_arrayYFrom[serie, p]);
							}
						}
						else
						{
							pointValues.TryGetValue(ay, out totals);
							if (totals == null)
							{
								totals = new AxisTotals();
								pointValues[ay] = totals;
							}

							if (newVal >= 0)
							{
								totals.NegativeTotal += newVal;
								ay.UpdateRange(totals.NegativeTotal);
							}
							else
							{
								totals.PositiveTotal += newVal;
								ay.UpdateRange(totals.PositiveTotal);
							}
						}
					}

					if (m_arrayXValue.HasData)
					{
						ax.UpdateRange(m_arrayXValue[serie, p]);
					}
				}
			}
			m_ambient.AdjustAxesScale();
		}

		#endregion

		#region Clear

		/// <summary>Empties all the data, erasing all series and points as well as their values.</summary>
		/// <remarks>
		/// This method empties all Y, X and YFrom values and leaves the data with no series or points.
		/// </remarks>
		/// <seealso cref="Series"/>
		/// <seealso cref="Points"/>
		/// <seealso cref="Y"/>
		/// <seealso cref="X"/>
		/// <seealso cref="Labels"/>
		public void Clear()
		{
			// Cleared is kept after the reset, so RandomIfNeeded does not refill an emptied chart
			// with sample data.
			m_dwFlags |= ChartResources.Cleared;
			m_arrayValue.Clear();
			m_arrayXValue.Clear();
			m_arrayYFrom.Clear();
			m_realTimeSettings.ResetBuffer();
			m_nSeries = m_nBufferSize = 0;
			m_dwFlags &= ~(ChartResources.HasValues | ChartResources.HasRealData);
			m_ambient.ResetAxesScale();
			m_ambient.Repaint(RepaintFlags.RecalcLabels);
		}

		/// <summary>Removes a series of values from internal data array.</summary>
		/// <param name="seriesIndex">Specifies which series to remove.</param>
		public void RemoveSeries(int seriesIndex)
		{
			// Only the upper bound is checked here.
			if (seriesIndex >= m_nSeries)
			{
				throw new ArgumentOutOfRangeException("seriesIndex");
			}
			m_nSeries--;
			m_arrayValue.RemoveSeries(seriesIndex);
			m_arrayXValue.RemoveSeries(seriesIndex);
			m_arrayYFrom.RemoveSeries(seriesIndex);
			m_ambient.RemoveSeriesAttributes(seriesIndex);
			m_ambient.Repaint(RepaintFlags.DataBinding | RepaintFlags.RecalcLabels | RepaintFlags.Data_2);
		}

		#endregion

		private class AxisTotals
		{
			public double PositiveTotal;
			public double NegativeTotal;
		}
	}
}
