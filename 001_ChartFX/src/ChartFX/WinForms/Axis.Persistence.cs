/*
 * Part of the Axis class that covers its scale and view properties, scrolling and zooming,
 * persistence, ambient propagation and choice of scale calculator. IPersistable.Serialize uses one
 * code path for both saving and loading: each section of fields is handled only when its bit is
 * set in the FileContents mask. SetScrollView clamps a requested range to the data limits, stores
 * it through ValueToLog and requests a recalculating repaint. Zoom records pixelsPerUnit in
 * labelOffset before the first zoom so that ZoomOff can put it back. LayoutAxis runs bounds,
 * title, scale data, offsets, step and layout in a fixed order, and CreateScaleData picks the
 * calculator that the step pass uses.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	public abstract partial class Axis : AxisSectionBase, IPersistable, ILegendItemCollection, IScrollBarContainer, IUIObjPaint,
		IUIObjectTrack, Internal.Highlight.IHighlightObject, IRequiresAmbient, IRequiresIndex, IDisposable
	{
		//
		// Properties
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public double[] CustomSteps
		{
			get
			{
				return this.customSteps;
			}
			set
			{
				if(value == null)
				{
                    customSteps = null;
				}
				else
				{
					// The incoming array is copied, so later changes to the caller's array do not
					// reach the axis; null clears the custom steps.
					customSteps = new double[value.Length];
					value.CopyTo(customSteps, 0);
				}
				// Recalculate is included because custom steps replace the computed tick
				// positions.
				Repaint(RepaintFlags.Recalculate | RepaintFlags.UpdateLines);
			}
		}
        
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public double LineSpacing
		{
			get
			{
				return this.heightFactor;
			}
			set
			{
				this.heightFactor = value;
				// Pending bits in repaintFlags are kept, with UpdateLines added.
				Repaint(repaintFlags | RepaintFlags.UpdateLines);
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int MaxSizePercentage
		{
			get
			{
				return this.labelPadding;
			}
			set
			{
				this.labelPadding = value;
				Repaint(repaintFlags | RepaintFlags.UpdateLines);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public StringTrimming LabelTrimming
		{
			get
			{
				return this.labelTrimming;
			}
			set
			{
				this.labelTrimming = value;
				Repaint(RepaintFlags.UpdateLines);
			}
		}

		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Editor("ChartFX.Designer.CfxCollectionEditor,ChartFX.Designer, Version=7.0.4962.20724",typeof(UITypeEditor)),
		SfxDescriptionAttribute("Axis.CustomGridLines")
		]
		public CustomGridLineCollection CustomGridLines
		{
			get
			{
				// Created lazily on first access, so ShouldSerializeCustomGridLines can tell a
				// null collection, meaning never used, from an empty one.
				if (customGridLines == null)
					customGridLines = new CustomGridLineCollection(Ambient, this);
				return this.customGridLines;
			}
		}
		
		/// <summary>
		/// <para>Returns the collection of <see cref="AxisSection"/> objects.</para>
		/// </summary>
		[Editor("ChartFX.Designer.CfxCollectionEditor,ChartFX.Designer, Version=7.0.4962.20724",typeof(UITypeEditor))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[SfxDescriptionAttribute("Axis.Sections")]
		public AxisSectionCollection Sections
		{
			get
			{
				if(sections == null)
					sections = new AxisSectionCollection(Ambient, this);
				return sections;
			}
		}

		public void SetScrollView(double min, double max)
		{
			// Scale info is refreshed first so that m_bUseXData below reflects the current data.
			Ambient.UpdateScaleInfo(null, false, Rectangle.Empty);
			ScaleInfoBase scaleInfo = Ambient.ScaleInfo;
			// An embedded scroll widens the request by half a unit on each side; for example 2..5
			// becomes 1.5..5.5. GetScrollView removes the same half unit for X axes that do not
			// use X data.
			if (ShouldEmbedScroll(scaleInfo.m_bUseXData))
			{
				min -= 0.5;
				max += 0.5;
			}

			// The constructor's sentinels leave dataMinimum at Double.MaxValue and dataMaximum at
			// Double.MinValue, which lands here. In that case min and max pass through unchanged,
			// and any request with min <= max returns without changing the view.
			if (dataMinimum > dataMaximum)
			{
				min = Math.Min(min, dataMinimum);
				max = Math.Max(max, dataMaximum);
				if (min <= max)
					return;
			}
			else
			{
				// The request is clamped to the data limits: with limits 0..100, a request of
				// -10..50 becomes 0..50. A request lying wholly outside, such as 150..200, becomes
				// 150..100 and is ignored.
				min = Math.Max(min, dataMinimum);
				max = Math.Min(max, dataMaximum);
				if (min >= max)
					return;
			}

			minView = ValueToLog(min);
			maxView = ValueToLog(max);
			// pixelsPerUnit is cleared and calculateScrollFromMinMax set before the recalculating
			// repaint, so the new minView and maxView take effect.
			pixelsPerUnit = 0.0;
			calculateScrollFromMinMax = true;
			RepaintFlags flags = RepaintFlags.Recalculate | RepaintFlags.UpdateLines;
			if (IsPrimaryXAxis())
			{
				// Legend items are refreshed only for the primary X axis, and only when it is
				// shown in the legend.
				if(((ILegendItemCollection)this).ShowInLegend)
					flags |= RepaintFlags.UpdateLegendItems;
			}

			Repaint(flags);
		}
		public void GetScrollView(out double min, out double max)
		{
			GetScaledRange(out min, out max, false);
			if (!isYAxis && !Ambient.ScaleInfo.UseXData)
			{
				min = min + 0.5;
				max = max - 0.5;
			}
		}

		public void Zoom(double min, double max)
		{
			// Only the first zoom saves pixelsPerUnit. Later zooms keep that saved value, so
			// ZoomOff returns to the scale from before any zoom.
			if (!zoomed)
			{
				zoomed = true;
				labelOffset = pixelsPerUnit;
			}
			SetScrollView(min, max);
			AdjustScaleRange();
		}
		
		public void ZoomOff()
		{
			// Does nothing when the axis is not zoomed. The primary X axis also requests
			// RecalculateData.
			if (zoomed)
			{
				RepaintFlags flags = RepaintFlags.Recalculate | RepaintFlags.UpdateScales | 
					RepaintFlags.UpdateLines;

				if (IsPrimaryXAxis())
					flags |= RepaintFlags.RecalculateData;
				zoomed = false;
				pixelsPerUnit = labelOffset;
				Repaint(flags);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeFont()
		{
			// Designer ShouldSerialize pattern: the font is written only when it has been set on
			// the axis rather than taken from the ambient.
			return !ambientFont.IsFromAmbient;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeLabelAngle()
		{
			// The angle and Staggered are not written while AutoLabelLayout is set.
			return rotationAngle != 0 && !HasStyle(AxisStyles.AutoLabelLayout);			
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeStaggered()
		{
			return Staggered && !HasStyle(AxisStyles.AutoLabelLayout);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeSections()
		{
			// Sections are written only when the collection is non-empty. With no ambient the
			// answer is true; otherwise it is true only when the ambient has no extensions.
			if(sections == null)
				return false;
			if(sections.Count <= 0)
				return false;
			if(Ambient == null)
				return true;
			return !Ambient.HasExtensions;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeCustomGridLines()
		{
			if(customGridLines == null)
				return false;
			if(customGridLines.Count == 0)
				return false;
			if(Ambient == null)
				return true;
			return !Ambient.HasExtensions;
		}
        
		//
		// Methods
		//
		internal Axis(bool yAxis, bool bIndependent)
		{
			isYAxis = yAxis;
			valueFormat = new ValueFormat(Ambient);
			this.minimumSpacing = this.labelMultiplier = 1.0;
			styles = AxisStyles.Default;
			// MaxValue and MinValue mark the limits as unset. SetScrollView and the Scale section
			// of Serialize depend on these sentinels.
			dataMinimum = minValue = Double.MaxValue;
			dataMaximum = dataMax = Double.MinValue;
			pixelScale = 1.0;
			separation = 4;
			// An independent axis starts on the left; otherwise the axis starts at the bottom.
			axisPosition = bIndependent ? AxisPosition.Left : AxisPosition.Bottom;

			ambientFont = new AmbientFont();
			axisLine = new Line(ElementColor.AxisColor);


			axisIndex = -1;

			heightFactor = 1.5;
			hitPosition = Double.NaN;

			labelPadding = 100;
			labelTrimming = StringTrimming.None;
		}

		void IPersistable.Serialize(bool saving, ChartFX.WinForms.Internal.IPersistBase PB)
		{
			FileContents fc = (FileContents)PB.FileContents;
			// The styles from before loading are kept so that the Hide bit can be restored when
			// the Scale section is absent.
			AxisStyles dv = styles;
			PB.Serialize("Index", ref this.axisIndex, this.axisIndex);

			if((fc & FileContents.General) != 0)
			{
				styles = (AxisStyles)PB.Serialize("Style", styles, AxisStyles.Default);
				// In Flags mode, six style bits are also handled as separately named flags.
				// Visible is stored against the Hide bit, with its boolean arguments reversed from
				// most of the others.
				if((PB.Flags & SerializeFlags.Flags) != 0 )
				{
					uint styleBits;
					styleBits = (uint)styles;
					styleBits = ChartUtilities.SerializeFlag(PB, "AutoScale", styleBits, (uint)AxisStyles.AutoScale, true, true);
					styleBits = ChartUtilities.SerializeFlag(PB, "Notify", styleBits, (uint)AxisStyles.Notify, false, true);
					styleBits = ChartUtilities.SerializeFlag(PB, "Visible", styleBits, (uint)AxisStyles.Hide, true, false);
					styleBits = ChartUtilities.SerializeFlag(PB, "ForceZero", styleBits, (uint)AxisStyles.ForceZero, true, true);
					styleBits = ChartUtilities.SerializeFlag(PB, "Staggered", styleBits, (uint)AxisStyles.Staggered, false, true);
					styleBits = ChartUtilities.SerializeFlag(PB, "Inverted", styleBits, (uint)AxisStyles.Inverted, false, true);
					styles = (AxisStyles) styleBits;
				}

				this.valueFormat = (ValueFormat)PB.Serialize("LabelsFormat", this.valueFormat, "ValueFormat", ObjFlags.None);
				this.dataFormatCache = (ValueFormat)PB.Serialize("DataFormat", this.dataFormatCache, "ValueFormat", ObjFlags.None);
				PB.Serialize("LogBase", ref this.logBase, 0.0);
				PB.Serialize("LabelAngle", ref this.rotationAngle, (short)0);
				SerializeSectionBase(PB);
				PB.Serialize("FirstLabel", ref this.firstLabel, 0);
				this.axisLine = (Line)PB.Serialize("Line", this.axisLine, "Line", ObjFlags.Persistent);

				// The default position depends on IsFirstAxis, not on the independent flag the
				// constructor used.
				this.axisPosition = (AxisPosition)PB.Serialize("Position", this.axisPosition, this.IsFirstAxis() ? AxisPosition.Left : AxisPosition.Bottom);
				PB.Serialize("Separation", ref this.separation, 4);
				PB.Serialize("LineSpacing", ref heightFactor, 1.5);

				// Files older than version 5 do not contain these two values, so the constructor
				// defaults of 100 and None remain.
				if(PB.FileVersion >= 5)
				{
					PB.Serialize("MaxSizePercentage", ref labelPadding, 100);
					labelTrimming = (StringTrimming)PB.Serialize("LabelTrimming", labelTrimming, StringTrimming.None);
				}
			}
			if((fc & FileContents.Text) != 0)
			{
				this.labelCollection = (ILabelCollection)PB.Serialize("Labels", this.labelCollection, "LabelCollection", ObjFlags.UseIL);
				this.keyLabelCollection = (ILabelCollection)PB.Serialize("KeyLabels", this.keyLabelCollection, "LabelCollection", ObjFlags.UseIL);
				if(!saving)
				{
					// After loading, each label collection is told to use data only when this is
					// the primary X axis.
					if(this.labelCollection != null)
						((LabelCollection)this.labelCollection).UseData = this.IsPrimaryXAxis();
					if(this.keyLabelCollection != null)
						((LabelCollection)this.keyLabelCollection).UseData = this.IsPrimaryXAxis();
				}

			}
			if((fc & FileContents.Fonts) != 0)
			{
				ambientFont.Serialize("Font", PB);
			}
			if((fc & FileContents.Scale) != 0)
			{
				// Under AutoScale the current Min and Max act as defaults; otherwise the unset
				// sentinels do.
				if((styles & AxisStyles.AutoScale) != 0)
				{
					PB.Serialize("Min", ref minValue, minValue);
					PB.Serialize("Max", ref dataMax, dataMax);
				}
				else
				{
					PB.Serialize("Min", ref minValue, Double.MaxValue);
					PB.Serialize("Max", ref dataMax, Double.MinValue);
				}
				// The default is 0 for a non-negative step, and the current value when the step is
				// negative.
				PB.Serialize("Step", ref this.majorStep, this.majorStep >= 0.0 ? 0.0 : this.majorStep);
				PB.Serialize("MinorStep", ref this.minorStep, this.minorStep >= 0.0 ? 0.0 : this.minorStep);
				PB.Serialize("ScaleUnit", ref this.minimumSpacing, 1.0);
				PB.Serialize("LabelValue", ref this.labelMultiplier, 1.0);
				PB.Serialize("PixelsPerUnit", ref this.pixelsPerUnit, 0.0);
				if(!saving)
				{
					if(this.customSteps == null)
					{
						if((PB.Flags & SerializeFlags.Flags) != 0)
						{
							this.customSteps = new double[0];
						}
					}
				}
				this.customSteps = (double[])PB.Serialize("CustomSteps", this.customSteps, string.Empty, ObjFlags.Binary);
				if(this.customSteps != null)
				{
					if(this.customSteps.Length == 0)
					{
						this.customSteps = null;
					}
				}
			}
			else if(!saving)
			{
				// Without the Scale section, only the Hide bit reverts to its value before the
				// call. For example, if the axis was hidden and the loaded styles lack Hide, the
				// axis stays hidden.
				this.styles = (this.styles & (~AxisStyles.Hide)) | (dv & AxisStyles.Hide);
			}

			if((fc & FileContents.ScrollZoomInfo) != 0)
			{
				// The scroll offset, zoom state and saved pre-zoom scale are restored together, so
				// ZoomOff still has the scale it needs after loading.
				PB.Serialize("ScrollPosition", ref this.pixelOffset, 0);
				PB.Serialize("Zoomed", ref this.zoomed, false);
				PB.Serialize("PixelsPerUnitBeforeZoom", ref this.labelOffset, 0.0);
			}
			if((fc & FileContents.Titles) != 0)
			{
				this.axisTitle = (Title)PB.Serialize("Title", axisTitle, "Title",
					ObjFlags.None);
			}

			if((fc & FileContents.AxisSections) != 0)
			{
				this.sections = (AxisSectionCollection)PB.Serialize("Sections", this.sections, "AxisSectionCollection", ObjFlags.UseIL);
				// A loaded collection gets its Axis back-reference set to this axis.
				if(!saving)
				{
					if(this.sections != null)
						this.sections.Axis = this;
				}
			}
			if((fc & FileContents.CustomElements) != 0)
			{
				this.customGridLines = (CustomGridLineCollection)PB.Serialize("CustomGridlines", this.customGridLines, 
					"CustomGridLineCollection", ObjFlags.UseIL); 
				if(!saving)
				{
					// Same back-reference step as for sections.
					if(this.customGridLines != null)
						this.customGridLines.Axis = this;

				}


			}
		}

		void IDisposable.Dispose()
		{
			// Releases the label collections, sections, grid lines, title, font and scroll bar
			// that the axis owns.
			ClearLabelCollections();
			DisposeSections();
			DisposeCustomGridLines();

			ChartUtilities.DisposeObject(this.axisTitle);
			ambientFont.Dispose();
			ChartUtilities.DisposeObject(this.scrollBar);
			
			ChartUtilities.DisposeObject(this.axisTitle);
		}

		void IRequiresAmbient.SetAmbient(Internal.IAmbient ambient)
		{
			// The ambient is passed on to each child that holds one; the title also has its Owner
			// set back to this axis.
			base.SetAmbient(ambient);

			AmbientUtils.SetAmbient(customGridLines, ambient);
			AmbientUtils.SetAmbient(labelCollection, ambient);
			AmbientUtils.SetAmbient(keyLabelCollection, ambient);
			AmbientUtils.SetAmbient(axisTitle, ambient);
			AmbientUtils.SetAmbient(axisLine, ambient);
			
			AmbientUtils.SetAmbient(valueFormat, ambient);
			AmbientUtils.SetAmbient(dataFormatCache, ambient);
			AmbientUtils.SetAmbient(sections, ambient);

			if(axisTitle != null)
				axisTitle.Owner = this;
		}

		void IRequiresIndex.SetIndex(int nIndex)
		{
			axisIndex = nIndex;
		}

		bool HasStyle(AxisStyles eStyle)
		{
			return ((styles & eStyle) != 0);
		}

		void SetStyle(AxisStyles eStyle, bool bValue)
		{
			// Sets or clears every bit in eStyle together.
			if(bValue)
				this.styles |= eStyle;
			else
				this.styles &= ~eStyle;
		}

		internal void DisposeCustomGridLines()
		{
			if(customGridLines != null)
			{
				((IDisposable)customGridLines).Dispose();
				// The field is nulled, so the CustomGridLines getter creates a fresh collection on
				// its next access.
				customGridLines = null;
			}
		}

		/// <summary>
		/// <para>Gets or sets the minimum value on the axis.</para>
		/// 	
		/// <para>Protected version. Used from inheritors.</para>
		/// </summary>
		protected double MinValidated
		{
			get { return this.dataMinimum; }
			set { this.dataMinimum = value; }
		}
		
		/// <summary>
		/// <para>Gets or sets the maximum value on the axis.</para>
		/// 	
		/// <para>Protected version. Used from inheritors.</para>
		/// </summary>
		protected double MaxValidated
		{
			get { return this.dataMaximum; }
			set { this.dataMaximum = value; }
		}

		protected double MinView
		{
			get { return this.minView; }
			set { this.minView = value; }
		}
		protected double MaxView
		{
			get { return this.maxView; }
			set { this.maxView = value; }
		}
		protected double CalculatedPixelsPerUnit
		{
			get { return this.pixelScale; }
			set { this.pixelScale = value; }
		}

		protected int PaneOffsetFromMin
		{
			// bottomMargin is the start inset that LayoutAxis subtracts from the available length.
			get { return this.bottomMargin; }
		}

		protected void UpdateScrollSize(int value)
		{
			this.pixelLength = value;
		}

		internal void LayoutAxis(ScaleInfoBase scaleInfo, IGraphicsEx g, int nWidth, 
			int nHeight, int nStartOffset, int nEndOffset)
		{
			UpdateScaleBounds(scaleInfo);
			ApplyTitleDock(scaleInfo);
			CacheScaleData(scaleInfo);
			SetOffsets(nStartOffset, nEndOffset);

			// Usable length along the axis: a Y axis with height 400, bottomMargin 10 and endInset
			// 20 gets f = 370.
			int f = isYAxis ? nHeight : nWidth;
			f -= bottomMargin + endInset;

			// A hidden axis skips step and layout calculation and resets its scroll range, but
			// still computes its pixel scale below.
			if(Visible)
			{
				CalculateStep(scaleInfo, g, f, false);
				UpdateLayout(scaleInfo, f, false);
			}
			else
				ResetScrollRange();

			ComputePixelScale(f, false);
			if(HasVisibleScrollBar(scaleInfo))
				UpdateScrollBar(scaleInfo, f);

			// The pending repaint bits are OR'd into m_usedMargins by casting them to UsedMargins.
			scaleInfo.m_usedMargins |= (UsedMargins)repaintFlags;
		}

		private void CacheScaleData(ScaleInfoBase scaleInfo)
		{
			cachedScaleData = CreateScaleData(scaleInfo, null);
		}

		internal IScaleCalculator CreateScaleData(ScaleInfoBase scaleInfo, IData id)
		{
			// Custom steps take priority over every other kind of scale.
			if(customSteps != null)
				return new CustomStepScale(this, customSteps);

			int nCount;
			IDataArray dt;
			// A supplied IData provides the X values and point count. Otherwise only the primary X
			// axis, when X data is not in use, takes X values from scaleInfo.
			if(id != null)
			{
				dt = id.X;
				nCount = id.Points;
			}
			else
			{
				if(IsPrimaryXAxis() && !scaleInfo.m_bUseXData)
					dt = scaleInfo.m_data.X;
				else
					dt = null;
				nCount = Ambient.ScaleInfo.m_pointCount;
			}

			// A date or time format with no labels gets DateAxisScale; every other case falls
			// through to TickScale.
			if(valueFormat.Format >= AxisFormat.DateTime)
			{
				ILabelCollection labels = GetLabels();
				if(labels.IsEmpty)
					return new DateAxisScale(this, dt, nCount);
			}
			return new TickScale(this, dt, nCount);
		}

		internal void SetFixedOffset(double d)
		{
			this.fixedOffset = d;
		}
	}
}
