/*
 * Axis layout and scrolling: label measurement, how rotation changes label size, and the
 * paint-time geometry for one axis. BuildPaintInfo places the axis line on one edge of the four
 * side rectangles and sums the space the axis takes. The sum covers ticks, gap, separation,
 * labels, scroll bar and title. UpdateScaleBounds loads dataMinimum and dataMaximum, and later
 * steps read them. UpdateLayout then computes the scroll offset and length, in steps, before it
 * turns them into the visible range minView..maxView.
 */
namespace ChartFX.WinForms
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using ChartFX.WinForms.Internal;
	using ChartFX.WinForms.Internal.Highlight;

	public abstract partial class Axis :
		AxisSectionBase, IPersistable, ILegendItemCollection, IScrollBarContainer, IUIObjPaint, IUIObjectTrack, IHighlightObject,
		IRequiresAmbient, IRequiresIndex, IDisposable
	{
		/// <summary>
		/// Returns LabelWidth & LabelHeight required by this object
		/// </summary>
		internal Size MeasureLabels(IGraphicsEx gx, Font font, bool is3D)
		{
			ValueFormat vFormat;
			Size szFMin, szFMax;

			if (is3D)
				vFormat = GetActiveFormat();
			else
				vFormat = valueFormat;
			// Non-date scales measure only the two extreme values and keep the larger width and
			// the larger height. Date formats go to the overload that takes a format.
			if (!vFormat.IsDateTime)
			{
				szFMax = MeasureValueText(gx, font, dataMaximum, dataMax, vFormat);
				szFMin = MeasureValueText(gx, font, dataMinimum, minValue, vFormat);
				return new Size(Math.Max(szFMax.Width, szFMin.Width), Math.Max(szFMax.Height, szFMin.Height));
			}
			return MeasureLabels(gx, font, vFormat);
		}

		/// <summary>
		/// Set adjusted rect so that string will be aligned. The logic is the same as in text processing code.
		/// </summary>
		/// <param name="alignmentH">Horizontal alignment</param>
		/// <param name="alignmentV">Vertical alignment</param>
		/// <param name="szRect">Size of the rectangle to align</param>
		private static Rectangle AlignRectangle(StringAlignment alignmentH, StringAlignment alignmentV, Size szRect)
		{
			Rectangle nRect = new Rectangle(0, 0, szRect.Width, szRect.Height);
			// The rectangle is moved so that (0,0) is the anchor point. For a 40x10 size with
			// Center/Center, X = -20 and Y = -5 + 1 = -4. Near alignment leaves the offset at 0.
			switch (alignmentH)
			{
				case StringAlignment.Center:
					nRect.X = -szRect.Width / 2;
					break;
				case StringAlignment.Far:
					nRect.X = -szRect.Width;
					break;
			}
			switch (alignmentV)
			{
				case StringAlignment.Center:
					nRect.Y = -(szRect.Height / 2) + 1;
					break;
				case StringAlignment.Far:
					nRect.Y = -szRect.Height;
					break;
			}
			return nRect;
		}

		private Size GetLabelExtent(double angle, bool rot_2, bool rot_2_2, bool rot_3d, Size szLabel)
		{
			int iStatisticalSize;
			Size ret;

			// Without rotation the measured label size is returned as it is. Otherwise one side is
			// replaced by the pixel length of |angle| and the result is rotated by rotationAngle.
			if (!rot_2)
				return szLabel;
			iStatisticalSize = Math.Abs(DistanceToPixel(Math.Abs(angle)));
			if (rot_3d)
			{
				iStatisticalSize *= 2;
			}
			if (rot_2_2)
			{
				ret = new Size(iStatisticalSize, szLabel.Height);
			}
			else
			{
				ret = new Size(szLabel.Width, iStatisticalSize);
			}
			RotateSize(rot_2_2, ref ret, (int)rotationAngle);
			return ret;
		}

		/// <summary>
		/// Update Width and height of string to reflect rotation layout of the axis themselves
		/// </summary>
		/// <param name="isHorizontal"></param>
		/// <param name="szLabel"></param>
		/// <param name="angle"></param>
		private static void RotateSize(bool isHorizontal, ref Size szLabel, int angle)
		{
			double sin, cos;
			int width, height;

			if (angle != 0)
			{
				sin = Math.Abs(Math.Sin(AngleMath.ToRad(angle)));
				cos = Math.Abs(Math.Cos(AngleMath.ToRad(angle)));
				// Horizontal axes take the projected width, capped at Height/sin so that steep
				// labels never get wider than their own height allows. At 90 degrees a 40x10 label
				// gives width 10*1 = 10, and the cap is also 10, so width is 10 and height is 40.
				if (isHorizontal)
				{
					width = (int)(szLabel.Width * cos + szLabel.Height * sin);
					// The 1e-13 threshold avoids dividing by a sine that is zero or nearly zero at
					// 0 or 180 degrees.
					if (sin > 1e-13)
					{
						int limit = (int)(szLabel.Height / sin);
						if (limit < width)
							width = limit;
					}
					szLabel.Height = (int)(szLabel.Width * sin + szLabel.Height * cos / 2d);
					szLabel.Width = width;
				}
				else
				{
					height = (int)(szLabel.Width * sin + szLabel.Height * cos);
					if (cos > 1e-13)
					{
						int limit = (int)(szLabel.Height / cos);
						if (limit < height)
							height = limit;
					}
					szLabel.Width = (int)(szLabel.Width * cos + szLabel.Height * sin);
					szLabel.Height = height;
				}
			}
		}

		///	<summary>
		///	Collects the layout information used to paint this axis
		///	</summary>
		private AxisPaintInfo BuildPaintInfo(ScaleInfoBase scaleInfo, IGraphicsEx gx, bool is3D, Rectangle[] rects)
		{
			AxisPaintInfo info;

			info = new AxisPaintInfo();

			info.gx = gx;
			info.is3D = is3D;
			info.axisPaintRet = AxisPaint.None;
			// Far-positioned axes take negative ticks and gaps, which makes the marks point the
			// other way from near axes.
			info.bAxis2 = (axisPosition == AxisPosition.Far);
			info.bHorz = IsHorizontal(scaleInfo);
			info.scrollBarVisible = HasVisibleScrollBar(scaleInfo);
			info.bEmbeddedScroll = info.scrollBarVisible && is3D && scaleInfo.IsStyle(ChartStyles.ScrollBars) && !info.bAxis2 &&
				IsFirstAxis();
			info.nGap = scaleInfo.LogicalToPhysical(1);
			info.nSeparation = scaleInfo.LogicalToPhysical(this.separation);

			// The scroll bar takes 8 units. An embedded scroll bar lives inside the wall, so it
			// does not move the axis line.
			int iScrollSize = info.scrollBarVisible ? 8 : 0;
			int iTmpAxis = info.bEmbeddedScroll ? 0 : iScrollSize;
			int iWallSize = scaleInfo.LogicalToPhysical(scaleInfo.m_wallWidth);
			// An embedded scroll bar in 3D needs a wall at least 8 logical units thick and no tick
			// marks. Other 3D axes draw ticks only when there is no wall.
			if (is3D && info.bEmbeddedScroll)
			{
				info.nTick = 0;
				info.nWall = scaleInfo.LogicalToPhysical(Math.Max(scaleInfo.m_wallWidth, 8));
			}
			else if (is3D)
			{
				info.nWall = iWallSize;
				if (info.nWall == 0)
					info.nTick = scaleInfo.LogicalToPhysical(6);
				else
					info.nTick = 0;
			}
			else
			{
				info.nWall = 0;
				info.nTick = scaleInfo.LogicalToPhysical(6);
			}
			info.rightAligned = false;
			if (info.bHorz)
			{
				if (info.bAxis2)
				{
					info.zAxis = scaleInfo.m_zWall;
					info.nTick = -info.nTick;
					info.nRectangleIndex = 1;
					// The axis line sits on the inner edge of its side rectangle: the bottom of
					// rects[1], the top of rects[3], the left of rects[2] or the right of
					// rects[0]. It is then moved inward by the scroll bar size.
					info.xyAxis = rects[info.nRectangleIndex].Bottom - iTmpAxis;
				}
				else
				{
					info.zAxis = scaleInfo.HasFloor ? (scaleInfo.m_zSig > 0 ? 0 : scaleInfo.m_zMax) : scaleInfo.m_zWall;
					info.nRectangleIndex = 3;
					info.xyAxis = rects[info.nRectangleIndex].Top + iTmpAxis;
				}
			}
			else
			{
				if (info.bAxis2)
				{
					info.xyAxis = rects[2].Left + iTmpAxis;
					info.nTick = -info.nTick;
					info.nRectangleIndex = 2;
				}
				else
				{
					info.xyAxis = rects[0].Right - iTmpAxis;
					info.nRectangleIndex = 0;
				}
				// rightAligned must be computed from the position value before bAxis2 is
				// overwritten. The overwrite flips the side when m_zSig is negative.
				info.rightAligned = !(info.bAxis2 == (scaleInfo.m_zSig < 0));
				info.bAxis2 = this.IsOnFarSide(scaleInfo);
				info.zAxis = (scaleInfo.m_x3DSig > 0) != info.bAxis2 ? scaleInfo.m_zMax : 0;
			}
			// The gap takes the sign of the tick so that both move away from the plot in the same
			// direction.
			info.nGap = info.nTick < 0 ? -info.nGap : info.nGap;

			if (axisTitle != null)
				info.sizeTitle = axisTitle.GetTextHeight(gx);
			else
				info.sizeTitle = 0;
			info.useTwoLevels = ((styles & AxisStyles.Show2Levels) != 0);
			info.clipped = ((styles & AxisStyles.NotClipped) == 0) && (!this.IsAutoStep || customSteps != null);
			info.iDir = info.bAxis2 ? -1 : 1;
			info.pLabel = GetLabelsWithExtent(gx, false, out info.szLabel);
			// Clipping runs before rotation, so labelPadding limits the unrotated label width.
			// labelPixels is read after rotation, along the axis's thickness direction.
			this.ClipLabels(rects, ref info);
			if (rotationAngle != 0)
			{
				RotateSize(info.bHorz, ref info.szLabel, (int)rotationAngle);
			}
			info.hasLabels = !info.pLabel.IsEmpty;
			info.labelPixels = info.bHorz ? info.szLabel.Height : info.szLabel.Width;
			info.lastLabelIndex = -1;
			info.labelOffset = 0;
			info.paintMin = dataMinimum < dataMaximum ? dataMinimum : dataMaximum;
			info.yGap = info.xGap = 0;
			info.gridOffset = info.dataOffset = 0d;
			info.adjustedSize = info.labelPixels;
			// Example: labelPixels 12 with two levels gives 24. A non-embedded scroll bar adds 8,
			// for 32. Separation 2, gap 1, tick 6 and title 0 then give 41.
			if ((styles & AxisStyles.HideText) != 0)
			{
				info.adjustedSize = 0;
			}
			else
			{
				if ((styles & AxisStyles.Show2Levels) != 0)
					info.adjustedSize *= 2;
			}
			if (!info.bEmbeddedScroll && info.scrollBarVisible)
			{
				info.adjustedSize += 8;
			}
			info.adjustedSize += info.nSeparation + Math.Abs(info.nGap) + Math.Abs(info.nTick) + info.sizeTitle;
			return info;
		}

		/// <summary>
		/// Limits the label width to a percentage of the plot area
		/// </summary>
		private void ClipLabels(Rectangle[] rects, ref AxisPaintInfo info)
		{
			// A labelPadding of 100 means no limit. Otherwise the label width may use only that
			// percentage of rects[4]'s height (horizontal axes) or width (vertical axes).
			if (this.labelPadding != 100)
			{
				Rectangle rect = rects[4];
				int iMaxSize = info.bHorz ? rect.Height : rect.Width;
				int iPercentageMaxSize = iMaxSize * this.labelPadding / 100;
				if (info.szLabel.Width > iPercentageMaxSize)
				{
					info.szLabel.Width = iPercentageMaxSize;
					info.clipped = ((styles & AxisStyles.NotClipped) == 0);
				}
				// An empty rects[4] asks the ambient for a repaint, so the clip can be recomputed
				// once the area has a size.
				if (rect.IsEmpty && Ambient != null)
					Ambient.Repaint(repaintFlags);
			}
		}

		/// <summary>
		/// Loads the data range from the axis minimum and maximum
		/// </summary>
		internal void UpdateScaleBounds(ScaleInfoBase scaleInfo)
		{
			// Any axis other than the primary X axis, and a primary X axis plotting X data, takes
			// its range directly from minValue and dataMax.
			if (!IsPrimaryXAxis() || scaleInfo.m_bUseXData)
			{
				this.dataMinimum = this.minValue;
				this.dataMaximum = this.dataMax;
				return;
			}
			if (AutoScale)
			{
				this.dataMinimum = 1d;
			}
			else
			{
				this.dataMinimum = minValue;
			}
			// in case of categories, correct the min/max dimension
			this.dataMinimum -= 0.5;
			this.dataMaximum = this.dataMinimum + scaleInfo.m_pointCount;
			if ((styles & AxisStyles.Inverted) != 0)
			{
				ChartUtilities.Swap(ref this.dataMinimum, ref this.dataMaximum);
			}
		}

		private bool HasValidRange()
		{
			return ((styles & AxisStyles.Hide) == 0) &&
					(this.dataMinimum != double.MaxValue) && (this.dataMaximum != -double.MaxValue);
		}

		/// <summary>
		/// double.MaxValue as the minimum marks a range that was never loaded and is reported
		/// as unset here.
		/// </summary>
		private bool IsRangeUnset()
		{
			if (this.dataMinimum == double.MaxValue)
				return true;
			if (this.dataMinimum == -double.MaxValue)
				return true;
			return this.dataMinimum > this.dataMaximum;
		}

		///	<summary>
		///	Is this object a horizontal Axis in current Graph mode
		///	</summary>
		protected internal bool IsHorizontal(ScaleInfoBase scaleInfo)
		{
			// True exactly when m_bHorizontal equals isYAxis. That is an X axis in normal mode, or
			// a Y axis when the chart is drawn horizontally.
			if ((!scaleInfo.m_bHorizontal || !isYAxis) && (scaleInfo.m_bHorizontal || isYAxis))
				return false;
			return true;
		}

		private bool ShouldEmbedScroll(bool useXData)
		{
			return !useXData && this.IsPrimaryXAxis();
		}

		private bool IsPrimaryXAxis()
		{
			return !isYAxis && this.IsFirstAxis();
		}

		///	<summary>
		///	Is this the secondary Axis
		///	</summary>
		private bool IsOnFarSide(ScaleInfoBase scaleInfo)
		{
			bool far = axisPosition == AxisPosition.Far;
			// Vertical axes switch sides when m_zSig is negative. Horizontal axes keep their
			// stated position.
			if (!IsHorizontal(scaleInfo) && scaleInfo.m_zSig < 0)
				far = !far;
			return far;
		}

		/// <summary>
		/// Returns if this Axis is a Y Axis
		/// </summary>
		protected internal bool IsY()
		{
			return this.isYAxis;
		}

		private bool IsFirstAxis()
		{
			return axisIndex == 0;
		}

		internal virtual Pane GetPane()
		{
			return null;
		}

		internal int Index
		{
			get { return axisIndex; }
		}

		internal bool BreaksZero()
		{
			double min, max;

			// Only axes with the BreakZero style qualify, and only when the scaled range strictly
			// spans zero. A range that ends at 0 returns false.
			if ((styles & AxisStyles.BreakZero) != 0)
			{
				GetScaledRange(out min, out max, true);
				if (min < 0)
				{
					return max > 0;
				}
			}
			return false;
		}

		///	<summary>
		///	The calculated step value when AutoStep is set to that value.
		///	</summary>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public double StepCore
		{
			get { return majorStep; }
		}

		///	<summary>
		///	Pixel area used to draw this axis.
		///	</summary>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public Rectangle DrawingArea
		{
			get { return bounds; }
		}

		/// <summary>
		/// True when the step is calculated automatically
		/// </summary>
		internal bool IsAutoStep
		{
			get
			{
				// A zero or negative majorStep marks the step as automatic, so CurrentStep returns
				// its magnitude.
				return majorStep <= 0.0;
			}
		}

		///	<summary>
		///	Returns positive step
		///	</summary>
		internal double CurrentStep
		{
			get
			{
				return Math.Abs(majorStep);
			}
		}

		/// <summary>
		/// True when the axis can be scrolled
		/// </summary>
		private bool HasScrollRange(ScaleInfoBase scaleInfo)
		{
			// Scrolling needs three things: a gallery type with axes, the AllowScroll style or an
			// active zoom, and a nonzero pixelsPerUnit.
			if ((scaleInfo.m_dwTypeProp & GalleryProp.Axis) == 0)
				return false;
			if (!scaleInfo.IsStyle(ChartStyles.AllowScroll) && !zoomed)
				return false;
			return pixelsPerUnit != 0.0;
		}

		/// <summary>
		/// True if zoomed
		/// </summary>
		internal bool Zoomed
		{
			get { return zoomed; }
		}

		/// <summary>
		/// True if the scroll position is calculated from the visible range
		/// </summary>
		internal bool CalculateScrollFromMinMax
		{
			get { return calculateScrollFromMinMax; }
		}

		internal void RoundStep()
		{
			// Positive scales go through HumbleNumberMinimal and all others through
			// HumbleNumberMaximal.
			if (pixelScale > 0.0)
			{
				pixelScale = AngleMath.HumbleNumberMinimal(pixelScale);
			}
			else
			{
				pixelScale = AngleMath.HumbleNumberMaximal(pixelScale);
			}
		}

		///	<summary>
		///	Recalculate the scroll position in pixel values
		///	</summary>
		private void UpdateScrollMetrics(ScaleInfoBase scaleInfo, int axisSize, bool setScrollSizes)
		{
			double step;
			int oldLength;

			if (setScrollSizes)
			{
				// When scroll sizes are being set, bottomMargin and endInset are removed from the
				// length first. If nothing remains, offset and length are reset to 0.
				axisSize -= this.bottomMargin + this.endInset;
			}
			if (axisSize <= 0)
			{
				pixelOffset = pixelLength = 0;
				return;
			}
			step = GetStepMagnitude();
			// A zero step leaves the previous offset and length unchanged.
			if (step == 0.0)
				return;
			oldLength = pixelLength;
			if (!calculateScrollFromMinMax)
			{
				// pixelLength holds a count from CalculateTickCount. The offset is clamped to that
				// count so it never points past the end.
				pixelLength = CalculateTickCount(scaleInfo, axisSize, step);
				pixelOffset = Math.Min(pixelOffset, pixelLength);
			}
			else
			{
				pixelOffset = (int)AngleMath.HumbleNumberMinimal(Math.Abs((minView - ValueToLog(dataMinimum)) / ValueToLog(step)));
				pixelLength = pixelOffset + (int)AngleMath.HumbleNumberMaximal(Math.Abs(ValueToLog(dataMaximum) - maxView) / ValueToLog(step));
				// With calculateScrollFromMinMax set, the offset and length come from the current
				// view instead. The scale is the axis length minus 8, spread over the visible
				// span.
				pixelsPerUnit = (axisSize - 8) / Math.Abs(maxView - minView);
			}
			// A repaint is requested only when the length changes between zero and nonzero, that
			// is, when scrolling turns on or off.
			if ((pixelLength == 0) != (oldLength == 0))
			{
				Repaint(repaintFlags);
			}
		}

		/// <summary>
		/// Calculates the visible range from the scroll position
		/// </summary>
		private void UpdateScrollRange(ScaleInfoBase scaleInfo)
		{
			double step = GetStepMagnitude();
			// On a reversed range the step is negated, so that adding it still moves from
			// dataMinimum toward dataMaximum.
			if (dataMinimum > dataMaximum)
			{
				step = -step;
			}
			if (step == 0.0)
			{
				minView = ValueToLog(dataMinimum);
				maxView = ValueToLog(dataMaximum);
				return;
			}
			// The view is the full range trimmed by pixelOffset steps at the low end and by the
			// remaining steps at the high end. If ValueToLog returns values unchanged, range
			// 0..100, step 10, offset 2 and length 5 give a view of 20..70.
			minView = ValueToLog(dataMinimum) + pixelOffset * ValueToLog(step);
			maxView = ValueToLog(dataMaximum) - (pixelLength - pixelOffset) * ValueToLog(step);
			// Only the primary X axis without X data scrolls the underlying data as well.
			if (ShouldEmbedScroll(scaleInfo.m_bUseXData))
			{
				scaleInfo.ScrollDataTo((int)(minView - dataMinimum));
			}
		}

		private double GetStepMagnitude()
		{
			// The minor step is preferred, and the major step is used when minorStep is 0.
			double step = Math.Abs(minorStep);
			if (step == 0.0)
				step = Math.Abs(majorStep);
			return step;
		}

		internal void UpdateLayout(ScaleInfoBase scaleInfo, int axisSize, bool setScrollSizes)
		{
			// Metrics must run first, because UpdateScrollRange reads the pixelOffset and
			// pixelLength it sets.
			this.UpdateScrollMetrics(scaleInfo, axisSize, setScrollSizes);
			this.UpdateScrollRange(scaleInfo);
		}

		private void ResetScrollRange()
		{
			// The view is set to the raw bounds, without going through ValueToLog.
			maxView = dataMaximum;
			minView = dataMinimum;
		}
	}
}
