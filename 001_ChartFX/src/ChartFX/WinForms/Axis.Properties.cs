using System;
using System.Globalization;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Axis base class.
	/// </summary>
	public abstract partial class Axis : AxisSectionBase, IPersistable, ILegendItemCollection, IScrollBarContainer, IUIObjPaint, IUIObjectTrack, IHighlightObject, IRequiresAmbient, IRequiresIndex, IDisposable
	{
		bool ILegendItemCollection.ShowInLegend
		{
			get
			{
				// A custom legend suppresses axis-driven entries entirely, so this check must stay
				// ahead of the one-series and each-bar checks that would otherwise return true.
				if ((Ambient.ScaleInfo.m_dwTypeProp & GalleryProp.CustomLegend) != 0)
					return false;
				if ((Ambient.ScaleInfo.m_dwTypeProp & GalleryProp.OneSeries) != 0)
					return true;
				if (Ambient.ScaleInfo.IsFlag(AttributesFlags.EachBar))
					return true;
				// A null key collection means no key labels were ever requested; an empty one also
				// yields false below.
				if (keyLabelCollection == null) // This means that there are no labels for the axis
					return false;
				return keyLabelCollection.Count > 0;
			}
		}

		int ILegendItemCollection.CountVisible()
		{
			// When every label is non-empty, the visible count is simply the number of marks on
			// the scale.
			bool hasEmptyLabels = labelCollection != null && labelCollection.CountNotEmpty != labelCollection.Count;

			if (!hasEmptyLabels)
			{
				return Ambient.ScaleInfo.m_nNumMark;
			}

			// If every point is shown as a mark, the non-empty label count is exact and no scan is
			// needed.
			if (Ambient.ScaleInfo.m_nNumMark == Ambient.ScaleInfo.m_pointCount)
			{
				return labelCollection.CountNotEmpty;
			}

			int result = Ambient.ScaleInfo.m_nNumMark;

			// The loop runs from 0 through m_nNumMark inclusive, so it inspects one more label
			// than there are marks, starting at the current scroll position (pixelOffset). Each
			// empty label found lowers the count by one.
			for (int i = 0; i <= Ambient.ScaleInfo.m_nNumMark; i++)
			{
				if (labelCollection[pixelOffset + i].Length == 0)
					result--;
			}
			return result;
		}

		bool ILegendItemCollection.HasKeyLegends
		{
			get
			{
				return HasKeyLegends;
			}
		}

		private bool HasLegends
		{
			get
			{
				return labelCollection != null && labelCollection.Count != 0;
			}
		}

		private bool HasKeyLegends
		{
			get
			{
				if (keyLabelCollection != null)
				{
					return keyLabelCollection.Count != 0;
				}
				return false;
			}
		}

		static bool HasSharedXData(ScaleInfoBase si)
		{
			return si.m_data.X.HasData && si.m_data.X.Shared;
		}

		bool ILegendItemCollection.DrawLine(PaintMarkBase markInfo)
		{
			if ((markInfo.m_dwTypeProp & GalleryProp.NeedPen) != 0 && !markInfo.IsFlag(AttributesFlags.Show3D))
				return true;
			else
				return false;
		}

		void ILegendItemCollection.BeforeLoop(PaintMarkBase markInfo, bool paintValues, bool assignedX, ref bool bInvertedSeries)
		{
			// With points assigned by X, only the scrolled window is listed: for a scroll position
			// of 10 and 5 marks this gives points 10 through 14.
			if (assignedX)
			{
				markInfo.m_firstPoint = markInfo.m_scaleInfo.m_nScrollPos;
				markInfo.m_lastPoint = markInfo.m_firstPoint + markInfo.m_scaleInfo.m_nNumMark - 1;
			}
			else
			{
				markInfo.m_firstPoint = 0;
				markInfo.m_lastPoint = markInfo.m_scaleInfo.m_pointCount - 1;
			}

			// Painting values walks the range backwards, so the bounds are swapped and the step
			// becomes -1.
			if (paintValues)
			{
				ChartUtilities.Swap(ref markInfo.m_firstPoint, ref markInfo.m_lastPoint);
			}

			if (paintValues)
			{
				markInfo.m_pointSign = -1;
			}
			else
			{
				markInfo.m_pointSign = 1;
			}

			// Starting one step before the first point lets NextItem advance before reading, so
			// the first call yields m_firstPoint.
			markInfo.m_currentPoint = markInfo.m_firstPoint - markInfo.m_pointSign;
		}

		void ILegendItemCollection.AfterLoop(PaintMarkBase markInfo)
		{
			// Do Nothing
		}

		bool ILegendItemCollection.NextItem(PaintMarkBase markInfo, bool canAssignByX, out string stringSeriesLabel, out string stringPointLabel, out ILegendBoxItem legend, out int currentPoint)
		{
			stringSeriesLabel = null;
			stringPointLabel = null;
			legend = null;
			currentPoint = -1;

			// m_currentPoint reaching m_lastPoint ends the walk; this relies on BeforeLoop having
			// set the start one step before m_firstPoint.
			if (markInfo.m_currentPoint == markInfo.m_lastPoint)
			{
				return false;
			}

			markInfo.m_currentPoint += markInfo.m_pointSign;
			currentPoint = markInfo.m_currentPoint;

			// The point is selected before the GDI objects are created so that they reflect that
			// point's attributes.
			markInfo.SelectPoint(-1, markInfo.m_currentPoint, false);
			markInfo.CreateGDIObjects(false);

			// Galleries without markers, and 3D galleries other than Scatter, show a rectangle as
			// the legend key.
			if ((markInfo.m_dwTypeProp & GalleryProp.Marker) == 0 || (markInfo.IsFlag(AttributesFlags.Show3D) && Gallery.Scatter != markInfo.m_attributesThis.gallery))
			{
				markInfo.m_attributesThis.markerShape = MarkerShape.Rect;
			}

			// Label text is chosen in order: the axis label, then the formatted shared X value,
			// then the key label, then a numbered mask.
			if (HasLegends)
			{
				stringPointLabel = labelCollection[markInfo.m_currentPoint];
			}
			else if (HasSharedXData(markInfo.m_scaleInfo))
			{
				stringPointLabel = GetActiveFormat().FormatNumber(markInfo.m_scaleInfo.m_data.X[markInfo.m_currentPoint]);
			}

			if (HasKeyLegends)
			{
				stringSeriesLabel = keyLabelCollection[markInfo.m_currentPoint];
			}

			if (stringPointLabel == null)
			{
				stringPointLabel = stringSeriesLabel;
			}

			if (stringPointLabel == null)
			{
				string mask = Ambient.GetStringFromTable("LegMask.Values");
				CultureInfo culture = Ambient.Culture;
				// Points are numbered from one for display, so point 0 appears as the mask filled
				// with 1.
				stringPointLabel = string.Format(culture, mask, markInfo.m_currentPoint + 1);
				if (stringSeriesLabel == null)
				{
					stringSeriesLabel = (markInfo.m_currentPoint + 1).ToString(culture);
				}
			}

			return true;
		}

		System.Drawing.Size ILegendItemCollection.GetTextExtent(IGraphicsEx g, Font font, out bool canBreak, out Size xExtent)
		{
			Size size;
			xExtent = Size.Empty;
			// Axis labels cannot be broken across lines; only key labels or generated text allow
			// breaking.
			if (HasLegends)
			{
				canBreak = false;
				return MeasureLabels(g, font, true);
			}
			else
			if (HasKeyLegends)
			{
				xExtent = keyLabelCollection.GetTextExtent(g, font, true, out canBreak);
				return size = MeasureLabels(g, font, true);
			}
			else
			{
				if (HasSharedXData(Ambient.ScaleInfo))
				{
					xExtent = Size.Empty;
					canBreak = true;
					// The width is estimated from the largest data value truncated to an integer,
					// which stands in for the widest generated entry.
					string s = ((int)dataMaximum).ToString(Ambient.Culture);
					return g.MeasureString(s, font).ToSize();
				}
				else
				{
					canBreak = true;
					string vale = Ambient.GetStringFromTable("LegMask.Values");
					string legendText = String.Format(Ambient.Culture, vale, (int)dataMaximum);
					SizeF sizeStringFormat = g.MeasureString(legendText, font);
					return sizeStringFormat.ToSize();
				}
			}
		}

		bool ILegendItemCollection.GetHighlightArgs(Chart sender, int point, HighlightEventArgs args)
		{
			// We will use point only to identify the point. Series will not be used.
			args.Resolver = new SeriesPointResolver(sender, -1, point);
			args.Mode |= HighlightModes.Immediate;
			return true;
		}

		ILabelCollection ILegendItemCollection.Labels
		{
			get
			{
				// Precedence is axis labels, then key labels; when both are null, the Labels
				// property creates and returns a new collection.
				return labelCollection != null
					? labelCollection
					: (keyLabelCollection != null
						? keyLabelCollection
						: Labels);
			}
		}
		/// <summary>
		/// Gets the DataFormat associated with the Axis
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ValueFormat DataFormat
		{
			get
			{
				// The format object is created lazily on first access and cached afterwards.
				if (dataFormatCache == null)
				{
					dataFormatCache = new ValueFormat(Ambient);
				}
				return dataFormatCache;
			}
		}

		/// <summary>
		/// Gets or sets the scale unit for the Axis
		/// Value that represents the distance in axis values between two consecutive elements. 
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.ScaleUnit"), 
		NotifyParentProperty(true), 
		DefaultValue(1.0)]
		public double ScaleUnit
		{
			get {return minimumSpacing;}
			set 
			{ 
				// Zero is replaced by 1 so that the unit is never zero.
				minimumSpacing = (value == 0) ? (double)1.0 : value; 
				Repaint(repaintFlags | RepaintFlags.GeneralScale | RepaintFlags.NoSize );
			}
		}
		
		/// <summary>
		/// Gets or sets the axis step.
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.Step"), 
		NotifyParentProperty(true), 
		DefaultValue(0.0)]
		public double Step
		{
			get
			{
				// In design mode an automatic step reads as 0, keeping the computed value out of
				// the designer.
				if (IsAutoStep && Ambient != null && Ambient.DesignMode)
					return 0;
				return majorStep;
			}
			set
			{
				majorStep = value;
				// A negative step is still stored but does not trigger a repaint.
				if (value >= 0)
					Repaint(RepaintFlags.AllScales);
			}
		}

		/// <summary>
		/// Gets or sets the axis minor step.
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.MinorStep"), 
		NotifyParentProperty(true), 
		DefaultValue(0.0)]
		public double MinorStep
		{
			get
			{
				// In design mode a minor step of zero or less reads as 0.
				if (minorStep <= 0 && Ambient != null && Ambient.DesignMode)
					return 0;
				return minorStep;
			}
			set
			{
				minorStep = value;
				Repaint(RepaintFlags.AllScales);
			}
		}

		/// <summary>
		/// Represents the log base of an Axis
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.LogBase"), 
		 DefaultValue(0.0), 
		 NotifyParentProperty(true)]
		public double LogBase
		{
			get { return logBase; }
			set 
			{ 
				logBase = value;
				Repaint(repaintFlags | RepaintFlags.GeneralScale | RepaintFlags.NoSize | RepaintFlags.Log);
			}
		}

		/// <summary>
		/// Gets or sets the font used to render the axis
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.Font"), 
		NotifyParentProperty(true)]
		public Font Font
		{
			get
			{
				return ambientFont.Get(Ambient);
			}		
			set 
			{
				ambientFont.Set(value);
				Repaint(repaintFlags | RepaintFlags.NoSize);
			}
		}

		/// <summary>
		/// Gets or sets the AxisStyles associated with current Axis
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public AxisStyles Style
		{
			get {return styles;}
			set 
			{ 
				styles = value;
				Repaint(repaintFlags | RepaintFlags.GeneralScale | RepaintFlags.NoSize | RepaintFlags.TextIsFormat);
			}
		}

		/// <summary>
		/// Gets or sets the PixelsPerUnit property for an Axis
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public double PixelsPerUnit
		{
			// The getter returns pixelScale while the setter writes pixelsPerUnit, so the value
			// read back can differ from the value set.
			get {return pixelScale;}
			set 
			{
				pixelsPerUnit = value;
				Repaint(RepaintFlags.AllScales);
			}
		}

		/// <summary>
		/// Gets or sets a boolean value indicating wether the Axis allows scroll operations
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.AutoScroll"), 
		 DefaultValue(false), 
		 NotifyParentProperty(true)]
		public bool AutoScroll 
		{
			// Auto-scroll is on exactly when pixelsPerUnit is non-zero; enabling it with no
			// density set uses 40.
			get { return pixelsPerUnit != 0; }
			set 
			{
				if (value)
				{
					if (pixelsPerUnit == 0)
						pixelsPerUnit = 40;
				}
				else if (pixelsPerUnit != 0)
				{
					pixelsPerUnit = 0;
				}
				Repaint(repaintFlags | RepaintFlags.NoSize);
			}
		}

		// LabelValue
		/// <summary>
		/// Gets or sets the LabelValue for the Axis
		/// </summary>
		[ ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.LabelValue"),
		DefaultValue(1.0),
		NotifyParentProperty(true)]
		public double LabelValue
		{
			get {return labelMultiplier;}
			set 
			{ 
				// Zero is replaced by 1, as in ScaleUnit.
				labelMultiplier = (value == 0) ? (double)1.0 : value; 
				Repaint(repaintFlags | RepaintFlags.GeneralScale | RepaintFlags.NoSize);
			}
		}

		/// <summary>
		/// Gets the Labels array of strings associated with the Axis
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LabelCollection Labels
		{
			get
			{
				if (labelCollection == null)
					labelCollection = CreateLabelCollection();
				return (LabelCollection)labelCollection;
			}
		}
		/// <summary>
		/// Gets the KeyLabels array of strings associated with the Axis
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LabelCollection KeyLabels
		{
			get
			{
				if (keyLabelCollection == null)
					keyLabelCollection = CreateLabelCollection();
				return (LabelCollection)keyLabelCollection;
			}
		}

		/// <summary>
		/// Gets or sets the angle (in degrees) of the text labels along the axis
		/// User defined value
		/// </summary>
		[ ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.LabelAngle"),
		NotifyParentProperty(true)] 
		public short LabelAngle
		{
			get {return rotationAngle;}
			set 
			{
				rotationAngle = value;
				// The angle is normalized after being stored, so the getter returns the normalized
				// value rather than the raw input.
				AngleMath.NormalizeAngle(ref rotationAngle);
				// An explicit angle clears TextIsLabelFormat so that the new angle is honored.
				styles &= ~AxisStyles.TextIsLabelFormat;
				Repaint(repaintFlags | RepaintFlags.NoSize | RepaintFlags.TextIsFormat);
			}
		}

		/// <summary>
		/// Gets the AutoScale attibute of the Axis
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool AutoScale
		{
			get{return HasStyle(AxisStyles.AutoScale);}
			set { SetStyle(AxisStyles.AutoScale, value);}
		}

		/// <summary>
		/// Gets or sets the boolean value specifying if the axis ought to fire events
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.Notify"), 
		DefaultValue(false), 
		NotifyParentProperty(true)]
		public bool Notify
		{
			get {return HasStyle(AxisStyles.Notify);}
			set 
			{
				SetStyle(AxisStyles.Notify, value);
				Repaint();
			}
		}

		/// <summary>
		/// Gets or sets the index of the first labels that should be output.
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.FirstLabel"), 
		NotifyParentProperty(true), 
		DefaultValue(0)]
		public int FirstLabel
		{
			get { return firstLabel; }
			set 
			{
				firstLabel = value;
				Repaint(RepaintFlags.NoSize);
			}
		}

		/// <summary>
		/// Specifies whether or not large and small ticks are to be staggered when the axis has two levels.
		/// </summary>
		[ ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.Staggered"),
		  NotifyParentProperty(true)]
		public bool Staggered
		{
			get { return HasStyle(AxisStyles.Show2Levels); }
			set 
			{
				SetStyle(AxisStyles.Show2Levels, value);
				// Changing the staggered setting also clears TextIsLabelFormat, as LabelAngle
				// does.
				styles &= ~AxisStyles.TextIsLabelFormat;
				Repaint(repaintFlags | RepaintFlags.GeneralScale | RepaintFlags.NoSize | RepaintFlags.TextIsFormat);
			}
		}

		/// <summary>
		/// Indicates whether or not the axis is inverted.
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.Inverted"),
		NotifyParentProperty(true),
		DefaultValue(false)]
		public bool Inverted
		{
			get { return HasStyle(AxisStyles.Inverted); }
			set
			{
				// double.MaxValue in minValue marks a range that has not been set. Once a range is
				// set, a minimum on the wrong side of the maximum for the requested direction is
				// normalized first.
				if (minValue != double.MaxValue)
				{
					// && binds tighter than ||, so this reads as (value && minValue < dataMax) ||
					// (!value && minValue > dataMax).
					if (value && minValue < dataMax || !value && minValue > dataMax)
						NormalizeRanges();
				}
				SetStyle(AxisStyles.Inverted, value);
				Repaint(
					RepaintFlags.UpdateBoundingClient |
					RepaintFlags.NoSize |
					RepaintFlags.Recalculate);
			}
		}

		/// <summary>
		/// Gets or sets the distance, in pixels, between axis labels.
		/// </summary>  
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Separation
		{
			get
			{
				return separation;
			}
			set
			{
				separation = value;
				Repaint(repaintFlags | RepaintFlags.NoSize);
			}
		}

		/// <summary>
		/// Gets the Line object for the Axis
		/// </summary>
		[ChartFX.WinForms.Internal.SfxDescriptionAttribute("Axis.Line"), 
		NotifyParentProperty(true),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Line Line
		{
			get { return axisLine; }
		}

		/// <summary>
		/// Gets or sets for various purposes the index of the first visible bar in a group
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int ScrollPosition
		{
			get
			{
				return pixelOffset;
			}
			set
			{
				int newScrollPosition = value;

				// Negative positions are clamped to 0; an unchanged position causes no work at
				// all.
				if (newScrollPosition < 0)
				{
					newScrollPosition = 0;
				}

				if (newScrollPosition != pixelOffset)
				{
					pixelOffset = newScrollPosition;
					// While repainting is disabled, only the position is stored, and the scroll
					// range is not recalculated.
					if (RepaintDisable == 0)
					{
						UpdateScrollRange(Ambient.ScaleInfo);
						Repaint(RepaintFlags.AllScales);
					}
				}
			}
		}

		/// <summary>
		/// Scroll size for the Axis bar group
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int ScrollSize
		{
			get
			{
				// ensure up to date state
				Ambient.UpdateScaleInfo(null, false, Rectangle.Empty);
				return pixelLength; 
			}
		}

		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Horizontal
		{
			get
			{
				// Without an ambient there is no scale info, so orientation comes from whether
				// this is a Y axis.
				if (Ambient == null)
					return !isYAxis;
				return IsHorizontal(Ambient.ScaleInfo);
			}
		}
	}
}
