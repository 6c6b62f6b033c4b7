using System;
using ChartFX.WinForms.Internal;


namespace ChartFX.WinForms
{
    /// <summary>
    /// Provides a generic container for a two dimensional array of values.
    /// </summary>
    /// <remarks>
    /// <c>DataArray</c> plays the central role for storing the data that will be displayed within the control.
    /// For a more detailed discussion regarding the usage of this class and
    /// the underlying-bound data refer to the <see cref="Chart"/>.DATA property.
    /// </remarks>
    public class DataArray : IDataArrayEx, IPersistable
	{
		/// <summary>
		/// Marker stored for empty points and returned for out-of-range reads.
		/// </summary>
		const double	NullValue=1e108;

		IDataEx			_data;
        double[][]      _vArr;
        bool			_isXValue;
        CompactFormulaHandler _compactFormula;
        int             _seriesCount;
        int             _pointCount;
		bool			_shared;


 		/// <summary>
		/// Initializes a new instance of the <see cref="DataArray"/> class.
		/// </summary>
		public DataArray()
		{
			_compactFormula=CompactFormulas.Last;
		}



		/// <summary>
		/// Initializes a new instance of the <c>DataArray</c> class based on an underlying <c>IData</c> source.
		/// </summary>
        /// <param name="data">The data to initialize with.</param>
		/// <param name="isXValue">Specifies if this object is a repository for X values.</param>
		protected internal DataArray(IDataEx data,bool isXValue):this()
		{
			_data=data;
			_isXValue=isXValue;
			// X-value arrays start shared, so every series reads series 0.
			_shared=_isXValue;
		}




		void IPersistable.Serialize(bool saving,IPersistBase ps)
		{
			_vArr=(double[][])ps.Serialize("Data",_vArr,null,ObjFlags.NoSerializeIfNull);
			ps.Serialize("IsXValue",ref _isXValue,false);
			ps.Serialize("Shared",ref _shared,false);
			if (!saving)
			{
				// Counts come from the loaded jagged array; the point count is taken from the
				// first series only.
				if ((_vArr!=null)&&(_vArr.Length>0))
				{
					_seriesCount=_vArr.Length;
					_pointCount=_vArr[0].Length;
				}
				else
				{
					_seriesCount=_pointCount=0;
				}
			}
		}


		// resizes underlying array, according to input values
		/// <summary>
		/// Resizes underlying data storage.
		/// </summary>
		/// <param name="seriesCount">New series count.</param>
		/// <param name="pointCount">New points count.</param>
		/// <param name="allocHidden">Specifies whether hidden points/series values are considered or not.</param>
		public void SetSize(int seriesCount,int pointCount,bool allocHidden)
		{
			// Shared data keeps a single series whatever count is asked for.
			if (_shared) 
			{
				seriesCount = 1;
			}

			if ((_seriesCount==seriesCount)&&(_pointCount==pointCount))
			{
				return;
			}

			double[][] oldvArr=_vArr;
			_vArr=new double[seriesCount][];
			int obsSeriesCount=0;
			int obsPointCount=0;
			if (oldvArr!=null)
			{
				obsSeriesCount=Math.Min(seriesCount,_seriesCount);
				obsPointCount=Math.Min(pointCount,_pointCount);
				// When the point count is unchanged, existing series rows are reused rather than
				// copied.
				if (pointCount==_pointCount)
				{
					for (int r=0;r<obsSeriesCount;r++)
					{
						_vArr[r]=oldvArr[r];
					}
				}
				else
				{
					for (int r=0;r<obsSeriesCount;r++)
					{
						_vArr[r]=new double[pointCount];
						for (int c=0;c<obsPointCount;c++)
						{
							_vArr[r][c]=oldvArr[r][c];
						}
						// Points added to existing series are filled with NullValue only when
						// allocHidden is set; otherwise they stay 0.
						if (allocHidden)
						{
							for (int c=obsPointCount;c<pointCount;c++)
							{
								_vArr[r][c]=NullValue;
							}
						}
					}
				}
			}

			// Brand-new series are allocated whole; resizing from 2x5 to 3x5 keeps two rows and
			// creates one.
			for (int r=obsSeriesCount;r<seriesCount;r++)
			{
				_vArr[r]=new double[pointCount];
				if (allocHidden)
				{
					for (int c=0;c<pointCount;c++)
					{
						_vArr[r][c]=NullValue;
					}
				}
			}

			_seriesCount=seriesCount;
			_pointCount=pointCount;
		}

		// reorders underlying storage according to the new series order
        void IDataArrayEx.ReorderSeries(int[] colorOrder)
		{
			if (_vArr!=null)
			{
				// Shared data has one row, so reordering series does not apply.
				if (!_shared)
				{
					double[][] retArr=_vArr;
					_vArr=new double[_seriesCount][];
					for (int r=0;r<_seriesCount;r++)
					{
						// colorOrder must hold at least _seriesCount valid old indexes; row r
						// takes old row colorOrder[r].
						_vArr[r]=retArr[colorOrder[r]];
					}
				}
			}
		}

		// removes one series from the underlying storage
		void IDataArrayEx.RemoveSeries(int series)
		{
			// Rows after the removed one shift down by one; out-of-range indexes do nothing.
			if (series<_seriesCount)
			{
				double[][] vNewArr=_vArr;
				_vArr=new double[_seriesCount-1][];
				int r;
				for (r=0;r<series;r++)
				{
					_vArr[r]=vNewArr[r];
				}
				for (r=series+1;r<_seriesCount;r++)
				{
					_vArr[r-1]=vNewArr[r];
				}
				--_seriesCount;
			}
		}

        IDataEx IDataArrayEx.Data 
		{ 
			get 
			{ 
				return _data;
			} 
			set 
			{ 
				_data=value;
			} 
		}

		void IDataArrayEx.ShiftData(int pointCount)
		{
			int points=_data.Points;
			if (_vArr!=null)
			{
				for (int series=0;series<_seriesCount;series++)
				{
					// Moves each series' values toward the end by pointCount places, working from
					// the last point down so sources are read before being overwritten.
					int rpoint=points-1;
					while (rpoint>=pointCount)
					{
						_vArr[series][rpoint]=_vArr[series][rpoint-pointCount];
						--rpoint;
					}
				}
			}
		}


		#region Public properties & methods

		/// <summary>
		/// Gets/sets the value of the requested point relative to the specified series.
		/// </summary>
		public double this[int series,int point]
		{
			get
			{
				if (_vArr==null)
				{
					throw new ArgumentOutOfRangeException("series");
				}
				if (_shared)
				{
					// Shared data is always stored in serie 0.
					series = 0;
				}
				// Reads past the stored size return NullValue instead of throwing.
				if ((series>=_seriesCount)||(point>=_pointCount))
				{
					return NullValue;
				}
				// The point is mapped through the data source before indexing.
				return _vArr[series][_data.GetPointIndex(point)];
			}
			set
			{
				// Writing to any series other than 0 turns sharing off.
				if (series>0)
				{
					_shared=false;
				}
				point=_data.GetPointIndexFromOffset(point);
				// The source may resize this array before the store, so the null check runs
				// afterwards.
				_data.AdjustSize(this,series,point);
				if (_vArr!=null)
				{
					_vArr[series][point]=value;
				}
				_data.FitNewValue(series,point,_isXValue,value);
			}
		}

		/// <summary>
		/// Gets/sets the value of the requested point in the first series.
		/// </summary>
		public double this[int point]
		{
			get
			{
				return this[0,point];
			}
			set
			{
				this[0,point]=value;
			}
		}

        /// <summary>
        /// Clears underlying data storage.
        /// </summary>
        public void Clear()
        {
            _vArr = null;
            _pointCount = _seriesCount = 0;
        }

		/// <summary>
		/// Returns <c>true</c> if the underlying data storage has been allocated.
		/// </summary>
		public bool HasData
		{
			get
			{
				return _vArr!=null;
			}
		}

		/// <summary>
		/// Allows to get/set the compact formula handler. It provides a function that will calculate series values out of one specified series.
		/// This is convenient when you have many patterned series that can be just calculated when neccessary.
		/// </summary>
		public CompactFormulaHandler CompactFormula
		{
			get
			{
				return _compactFormula;
			}
			set
			{
				_compactFormula=value;
			}
		}


		/// <summary>
		/// Allows to set the whole of the series to be the same. It is very useful because a request for a given
		/// series serie element will be rerouted to the serie 0.
		/// </summary>
		public bool Shared
		{
			get
			{
				return _shared;
			}
			set
			{
				_shared=value;
				if (value&&(_vArr!=null))
				{
					// Setting Shared to true collapses storage to one series; the point count is
					// unchanged.
					this.SetSize(1,_pointCount,true);
				}
			}
		}

		#endregion

    }
}
