/*
 * Manages a fixed-size circular buffer over the chart data for real-time updates. Callers wrap
 * each batch of values in BeginAddData and EndAddData. Begin records the current point count,
 * grows Points up to bufferSize and sets BufferFull once the batch would exceed it. End moves
 * head, scrolls or invalidates the plot according to Mode, and clears the adding flags.
 * ToBufferIndex and GetBufferIndex turn a logical point index into a buffer slot; a bufferSize of
 * zero means no wrapping.
 */
using System;
using ChartFX.WinForms;
using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	public class RealTimeSettings : IPersistable
	{	private IDataEx data;
		private IDataAmbient ambient;
		private Line loopMarker;
		private int bufferSize;
        private RealTimeMode realtimeMode;
        #region Members
        /// <summary>
        /// The two adding flags are set only between BeginAddData and EndAddData.
        /// </summary>
        private RealTimeFlags realTimeFlags;
		private int head;
		private int addedPoints;
		private int dataOffset;
		private int labelOffset;
        /// <summary>
        /// Point count recorded by the last BeginAddData; it is not persisted.
        /// </summary>
        private int pointOffset;       
		#endregion

		#region Constructor
		public RealTimeSettings() {}
		internal RealTimeSettings(DataValues data)
		{
			this.Attach(data);
		}

		internal void Attach(DataValues data)
		{
			this.data = data;
			this.ambient = data.Ambient;
		}
		#endregion

		#region IPersistable
		void IPersistable.Serialize(bool isLoading, IPersistBase index)
		{
			index.Serialize("BufferSize", ref this.bufferSize, 0);
			index.Serialize("BufferHead", ref this.head, 0);
			index.Serialize("AddedPoints", ref this.addedPoints, 0);
			index.Serialize("DataOffset", ref this.dataOffset, 0);
			index.Serialize("LabelOffset", ref this.labelOffset, 0);
            this.realtimeMode = (RealTimeMode)index.Serialize("Mode", (Enum)this.realtimeMode, (Enum)RealTimeMode.Scroll);
			this.realTimeFlags = (RealTimeFlags)index.Serialize("Flags", (Enum)this.realTimeFlags, (Enum)RealTimeFlags.None);
			this.loopMarker = (Line)index.Serialize("LoopMarker", this.loopMarker, "Line", 0);
		}
		#endregion

		#region ResetBuffer
		internal void ResetBuffer()
		{
			this.head = 0;
			this.labelOffset = this.dataOffset = 0;

			// Data is shifted by addedPoints only while an insert batch is open and the buffer has
			// not yet wrapped.
			if ((this.realTimeFlags & RealTimeFlags.AddingValuesInsert) != 0 && (this.realTimeFlags & RealTimeFlags.BufferFull) == 0)
				this.data.ShiftData(this.addedPoints);

			this.realTimeFlags &= ~RealTimeFlags.BufferFull;
		}
		#endregion

		#region GetBufferIndex
		internal int GetBufferIndex(int index, bool isLoop)
		{
			// Rotates by head unless the caller works in loop order; head 7, size 10 and index 5
			// give slot 2.
			return (isLoop ? index : ((index + this.head) % this.bufferSize));
		}
		#endregion

		internal int ToBufferIndex(int index)
		{
			// Without a buffer, the index only skips the points that existed when the batch began.
			if (this.bufferSize == 0)
				return index + this.pointOffset;
			bool isFull = (this.realTimeFlags & RealTimeFlags.BufferFull) != 0;
			int decPointsOffset;
			index %= this.bufferSize;
			if ((this.realTimeFlags & RealTimeFlags.AddingValuesAdd) != 0)
				decPointsOffset = isFull ? index : (index + this.pointOffset);
			else if ((this.realTimeFlags & RealTimeFlags.AddingValuesInsert) != 0 && isFull)
			{
				// Inserting into a full buffer counts from the far end: size 10 and index 2 give
				// 7, and with head 3 GetBufferIndex then returns 0.
				decPointsOffset = this.bufferSize - index - 1;
			    decPointsOffset += decPointsOffset < 0
			                           ? this.bufferSize
			                           : 0;
			}
			else
				decPointsOffset = index;
		    return GetBufferIndex(decPointsOffset, false);
		}

		#region AddingValues
		internal bool AddingValues
		{
			get { return (this.realTimeFlags & (RealTimeFlags.AddingValuesAdd | RealTimeFlags.AddingValuesInsert)) != 0; }
		}
		#endregion

		#region BufferHead
		internal int BufferHead
		{
			get { return this.head; }
		}
		#endregion

		#region DataOffset
		internal int DataOffset
		{
			get{ return this.dataOffset; }
		}
		#endregion

		#region LabelOffset
		internal int LabelOffset
		{
			get{ return this.labelOffset; }
		}
		#endregion

		private void Invalidate(RepaintFlags f)
		{
			// ambient stays null until Attach runs, so Mode or FastScroll changed before that only
			// store their value.
			if (ambient != null)
				ambient.Repaint(f);
		}
		#region BufferSize
		public int BufferSize
		{
			get
			{
				return this.bufferSize;
			}
			set
			{
				// Changing the size discards every data value. The series count is restored and
				// points are clamped: 50 points with a new size of 20 leave 20, and a size of 0
				// leaves none.
				this.bufferSize = value;
                int series = this.data.Series;
                int points = this.data.Points;
                this.data.SuspendUpdate();
                this.data.Clear();
                this.data.Series = series;
                this.data.Points = System.Math.Min(points, this.bufferSize);
             	this.data.ResumeUpdate();
				Invalidate(RepaintFlags.FullInvalidate);
			}
		}
		#endregion

		#region Mode
		public RealTimeMode Mode
		{
			get{ return this.realtimeMode; }
			set
			{ 
				this.realtimeMode = value;
				Invalidate(RepaintFlags.IgnorePointLabelSpacing);
			}
		}
		#endregion

		#region LoopMarker
		public Line LoopMarker
		{
			get
			{
				if (this.loopMarker == null)
					this.loopMarker = new Line(this.ambient, ElementColor.Red);

				return this.loopMarker;
			}
		}
		#endregion

		#region BufferFull
		public bool IsBufferFull
		{
			get { return (this.realTimeFlags & RealTimeFlags.BufferFull) != 0; }
		}
		#endregion

		#region FastScroll
		public bool FastScroll
		{
			get { return (this.realTimeFlags & RealTimeFlags.FastScroll) != 0; }
			set
			{
				if (value == true)
					this.realTimeFlags |= RealTimeFlags.FastScroll;
				else
					this.realTimeFlags &= ~RealTimeFlags.FastScroll;
				
				Invalidate(RepaintFlags.RefreshView | RepaintFlags.IgnorePointLabelSpacing);
			}			
		}
		#endregion
		#region BeginAddData
		public void BeginAddData(int points, RealTimeAction action)
		{
			// Either adding flag means a batch is still open, so a second BeginAddData is refused.
			if ((this.realTimeFlags & (RealTimeFlags.AddingValuesAdd | RealTimeFlags.AddingValuesInsert)) != 0)
				throw new InvalidOperationException("BeginAddData and EndAddData must be called in pairs");
            
			this.realTimeFlags |= action == RealTimeAction.Append 
                                    ? RealTimeFlags.AddingValuesAdd 
                                    : RealTimeFlags.AddingValuesInsert;
            this.pointOffset = this.data.Points;
            this.addedPoints = points;
            points += this.pointOffset;

			// 8 existing points plus a batch of 5 with bufferSize 10 make 13, so BufferFull is set
			// and Points is held at 10.
			if (this.bufferSize != 0 && points > this.bufferSize)
			{
				this.realTimeFlags |= RealTimeFlags.BufferFull;
				points = this.bufferSize;
			}

			this.data.Points = points;
			// Updates stay suspended until EndAddData calls ResumeUpdate.
			this.data.SuspendUpdate();
		}
		#endregion

		#region EndAddData
		public void EndAddData(bool scrollLabels, bool scrollToEnd)
		{
			if ((this.realTimeFlags & (RealTimeFlags.AddingValuesAdd | RealTimeFlags.AddingValuesInsert)) == 0)
				throw new InvalidOperationException("BeginAddData and EndAddData must be called in pairs");

			bool isFull = (this.realTimeFlags & RealTimeFlags.BufferFull) != 0;
            bool append = (this.realTimeFlags & RealTimeFlags.AddingValuesAdd) != 0;
         	int oldHead = this.head;

			// Only a full buffer moves head: with head 8 and size 10, appending 3 gives 1 and
			// inserting 3 gives 5.
			if (isFull)
			{
				if (append)
					this.head = (oldHead + this.addedPoints) % this.bufferSize;
				else
					this.head = (oldHead + this.bufferSize - this.addedPoints) % this.bufferSize;
			}

			bool fullRepaint = true;
			Axis axis = this.ambient.GlobalAttributes.axisX;

			// With no scroll range and a buffer not yet full, this block is skipped and the whole
			// chart is repainted.
			if (axis.ScrollSize != 0 || isFull)
			{
				fullRepaint = false;

				if (this.realtimeMode == RealTimeMode.Loop)
				{
					int markerSize = 0;
					// When the gallery draws markers, the invalidated width grows by the loop
					// marker's width, or by 1 if no marker has been created.
					if ((this.ambient.GlobalAttributes.typeProp & GalleryProp.Marker) != 0)
					{
						markerSize = this.ambient.GlobalAttributes.markerSize;
						if (this.loopMarker == null)
							markerSize++;
						else
							markerSize += this.loopMarker.Width;
					}

					// Append invalidates the slots just written after the old head; insert starts
					// from the new head.
					int point = append ? oldHead : this.head;
					for (int i = 0; i < this.addedPoints; i++)
					{
						this.ambient.InvalidatePoint(point, this.ambient.GlobalAttributes.typeProp, true, scrollLabels, markerSize);
						point++;
					}
				}
				else if (isFull)
				{
					// dataOffset accumulates the points scrolled out, and labelOffset follows it
					// only when labels scroll too.
					this.dataOffset += this.addedPoints;
					this.ambient.ScrollPlotArea(append ? this.addedPoints : -this.addedPoints, scrollLabels, false);

					if (scrollLabels)
						this.labelOffset = this.dataOffset;

					if (scrollToEnd)
						axis.ScrollPosition = append ? axis.ScrollSize : 0;
				}
				else if (scrollToEnd)
				{
					// When the buffer is not full but the axis scrolls, jumping to the end counts
					// the new points and still needs a full repaint.
					axis.ScrollPosition = append ? axis.ScrollSize + this.addedPoints : 0;
					fullRepaint = true;
				}
			}

			// Clearing the flags closes the batch, so the next BeginAddData is allowed and
			// ResetBuffer no longer shifts data.
			this.realTimeFlags &= ~(RealTimeFlags.AddingValuesAdd | RealTimeFlags.AddingValuesInsert);
            this.addedPoints = 0;
            this.data.ResumeUpdate();

			// The paths that scrolled or invalidated single points request only a plain repaint
			// with no flags.
			if (fullRepaint)
				this.Invalidate(RepaintFlags.FullInvalidateMoveHScroll | RepaintFlags.IgnorePointLabelSpacing);
			else
				this.Invalidate(0);
		}
		#endregion
	}
}
