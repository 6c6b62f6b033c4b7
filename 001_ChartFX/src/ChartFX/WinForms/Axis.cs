/*
 * Manages an axis's embedded scroll bar, the measurement of its date labels, the snapping of its
 * visible range, and its responses as an interactive chart object: context menu, commands,
 * hit-test strings, mouse tracking and highlighting. The scroll bar is created lazily in
 * UpdateScrollBar from the data range (dataMinimum..dataMaximum) and the view range
 * (minView..maxView), and PaintAxis later draws it in a strip beside the axis line. Mouse drags on
 * the axis go through the IUIObjectTrack methods to that scroll bar, which reports back through
 * UpdateScrollPosition. PaintAxis and BeginMouseTrack use scrollBar without a null check, so
 * UpdateScrollBar must run before them.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
	public abstract partial class Axis : AxisSectionBase,IPersistable,ILegendItemCollection,IScrollBarContainer,IUIObjPaint,IUIObjectTrack,Internal.Highlight.IHighlightObject,IRequiresAmbient,IRequiresIndex,IDisposable
	{
		internal const int DefaultAxisWidth = 40;
		internal const int MinLabelGap = 6;
		private const int MinimumTickCount = 1;
		private const int MaximumTickCount = 100;
		private const int DefaultLineWidth = 4;
		private const double ScaleTolerance = 1.5;
		private bool isYAxis;
		private int axisIndex;
		private AmbientFont ambientFont;
		private Line axisLine;
		private AxisPosition axisPosition;
		private int separation;
		private bool calculateScrollFromMinMax;
		private RepaintFlags repaintFlags;
		private AxisStyles styles;
		private double minValue;
		private double dataMax;
		private double dataMinimum;
		private double dataMaximum;
		private double minView;
		private double maxView;
		private double pixelScale;
		private double pixelsPerUnit;
		private double logBase;
		private IScaleCalculator cachedScaleData;
		private double majorStep;
		private double minorStep;
		private double fixedOffset;
		private double[] customSteps;
		private int pixelLength;
		private int pixelOffset;
		private EmbeddedScrollBar scrollBar;
		private bool zoomed;
		private double labelOffset;
		private ValueFormat valueFormat;
		private ValueFormat dataFormatCache;
		private double labelMultiplier;
		private double minimumSpacing;
		private int firstLabel;
		private short rotationAngle;
		private double heightFactor;
		private int labelPadding;
		private StringTrimming labelTrimming;
		private Title axisTitle;
		private ILabelCollection keyLabelCollection;
		private ILabelCollection labelCollection;
		private AxisSectionCollection sections;
		private CustomGridLineCollection customGridLines;
		private int bottomMargin;
		private int endInset;
		private Rectangle bounds;
		private bool isHitDetected;
		private double hitPosition;

		/// <summary>
		/// If the axis has a scroll range, the margin is converted to units (margin divided by the
		/// physical size of pixelsPerUnit) and the smaller of that and physical is returned. For
		/// example, margin 20 with a physical unit size of 4 gives 5, so a physical of 8 becomes 5.
		/// </summary>
		private double GetLogScaleValue(ScaleInfoBase scaleInfo, double physical, int margin)
		{
			double pMarginValue;
			if (HasScrollRange(scaleInfo) && ((pMarginValue = margin / scaleInfo.LogicalToPhysical(pixelsPerUnit)) < physical)) 
				physical = pMarginValue;
			return physical;
		}
		
		/// <summary>
		/// How many units fit in the physical size
		/// </summary>
		/// <param name="scaleInfo"></param>
		/// <param name="margin"></param>
		/// <param name="value"></param>
		/// <returns></returns>
		private int CalculateTickCount(ScaleInfoBase scaleInfo, int margin, double value)
		{
			// Stays 0 when there is no scroll range or when value is 0, which also keeps the
			// division below from dividing by zero.
			int units = 0;
			if (HasScrollRange(scaleInfo))
			{
				double range = Math.Abs(ValueToLog(dataMaximum) - ValueToLog(dataMinimum));
				if (value != 0d)
				{
					double physical = scaleInfo.LogicalToPhysical(pixelsPerUnit);
					// The margin in units is subtracted from the range before dividing, and
					// negative results are clamped to 0. For example, range 100, margin 40, unit
					// size 2 and value 10 give (100 - 20) / 10 = 8.
					units = Math.Max((int)AngleMath.TolerantCeiling((range - margin / physical) / value), 0);
				}
			}
			return units;
		}
		
		private bool HasVisibleScrollBar(ScaleInfoBase scaleInfo)
		{
			// Requires the ScrollBars chart style, no printing in progress and a nonzero
			// pixelLength.
			return scaleInfo.IsStyle(ChartStyles.ScrollBars) && !scaleInfo.IsPrinting && pixelLength!=0;
		}

		private void UpdateScrollBar(ScaleInfoBase scaleInfo, int size)
		{
			if (scrollBar == null)
				scrollBar = new EmbeddedScrollBar(this);
			EmbeddedScrollBar.Flags flags = EmbeddedScrollBar.Flags.DrawBox;
			if (IsHorizontal(scaleInfo))
				flags |= EmbeddedScrollBar.Flags.Horz;
			// The position is set before Initialize so the bar is set up at the current scroll
			// offset.
			scrollBar.Position = pixelOffset;
			// The second argument is the visible fraction of the data: a view of 20..40 over data
			// 0..100 gives 0.2.
			scrollBar.Initialize(size, (maxView - minView) / (dataMaximum - dataMinimum), pixelLength, flags);
		}
		
		private void PaintAxis(MarkPainter painter, Rectangle rect, ref AxisPaintInfo info)
		{
			ScaleInfoBase scaleInfo = painter.m_scaleInfo;
			if (scaleInfo.m_bHorizontal)
			{
				// The margins are removed along the axis direction only, so the scroll strip spans
				// just the labelled part of the axis.
				rect.X += bottomMargin;
				rect.Width -= bottomMargin + endInset;
			}else{
				rect.Y += endInset;
				rect.Height -= bottomMargin + endInset;
			}

			int iAxis = info.xyAxis;
			if (info.bEmbeddedScroll)
				iAxis += info.bHorz ? info.nWall : -info.nWall;

			bool farSide = IsOnFarSide(scaleInfo);
			if (farSide)
			{
				// On the far side, the rectangle and the axis coordinate are moved by the 3D depth
				// m_zDesp so the bar follows the back plane.
				rect.Offset(scaleInfo.m_zDesp, -scaleInfo.m_zDesp);
				if (info.bHorz)
					iAxis -= scaleInfo.m_zDesp;
				else
					iAxis += scaleInfo.m_zDesp;
			}

			Rectangle axisRect;
			// The strip is 8 pixels thick and sits 1 pixel from the axis coordinate, on the side
			// that depends on the orientation and on farSide.
			if (info.bHorz)
			{
				if (farSide)
					axisRect = new Rectangle(rect.X, iAxis+1, rect.Width, 8);
				else
					axisRect = new Rectangle(rect.X, iAxis-8-1, rect.Width, 8);
			}else{
				if (farSide)
					axisRect = new Rectangle(iAxis-8-1, rect.Y, 8, rect.Height);
				else
					axisRect = new Rectangle(iAxis+1, rect.Y, 8, rect.Height);
			}

			Color embeddedScrollBarBackground = ((IAmbientDisplay)Ambient).GetElementColor(ElementColor.AxisLine);
			// A fully transparent axis-line color falls back to the chart background color.
			if (embeddedScrollBarBackground.A == 0)
				embeddedScrollBarBackground = ((IAmbientDisplay)Ambient).GetElementColor(ElementColor.Background);

			Color embeddedScrollBarColor = (axisLine==null) ? ((IAmbientDisplay)Ambient).GetElementColor(ElementColor.AxisText) : axisLine.Color;
			scrollBar.Paint(painter.m_gx, embeddedScrollBarBackground, embeddedScrollBarColor, ref axisRect);
		}
		
		/// <summary>
		/// Finds the largest size a date label can take by measuring sample dates, so that labels
		/// of different widths are not clipped.
		/// </summary>
		private Size MeasureLabels(IGraphicsEx gra, System.Drawing.Font font, ValueFormat labelFormat)
		{
			DateTime dtMin = new DateTime(1970, 12, 21);
			DateTime origDate = dtMin;
			DateTime widestMonth = default(DateTime);
			int i;
			bool hasMonthFormat = false;

			Size origSize;
			Size siBR;
			String weird;

			origSize = MeasureValueText(gra, font, ChartUtilities.EncodeDate(dtMin), 0d, labelFormat);
			System.Globalization.CultureInfo english = new System.Globalization.CultureInfo("en-US");
			// The sample date is formatted with en-US so the letter checks below do not depend on
			// the current culture.
			weird = labelFormat.FormatDateTime(dtMin, english);

			if (weird.IndexOf('M') != -1)
			{
				hasMonthFormat = true;
				// Measures the next six days so that each day of the week is tried, and remembers
				// the widest one in origDate.
				for (i = 0; i < 6; i++)
				{
					dtMin = dtMin.AddDays(1);
					siBR = MeasureValueText(gra, font, ChartUtilities.EncodeDate(dtMin), 0d, labelFormat);
					if (siBR.Width > origSize.Width)
						origDate = dtMin;
					origSize = new Size( Math.Max(siBR.Width, origSize.Width), Math.Max(siBR.Height, origSize.Height) );
				}
			}

			if (weird.IndexOf('D') == -1)
				return origSize;

			widestMonth = origDate;
			for (i = 1; i <= 12; i++)
			{
				// origDate falls between the 21st and the 27th, so this day exists in every month,
				// February included.
				dtMin = new DateTime(origDate.Year, i, origDate.Day);
				siBR = MeasureValueText(gra, font, ChartUtilities.EncodeDate(dtMin), 0d, labelFormat);
				if (siBR.Width > origSize.Width)
					widestMonth = dtMin;
				origSize = new Size( Math.Max(siBR.Width, origSize.Width), Math.Max(siBR.Height, origSize.Height) );
			}

			if (hasMonthFormat)
			{
				// Starts on the 12th of the widest month and moves ahead at most seven days to
				// reach the weekday of the widest day, then measures that mix of month and
				// weekday.
				dtMin = new DateTime(1970, widestMonth.Month, 12);
				for (i = 0; (i < 7) && (dtMin.DayOfWeek != origDate.DayOfWeek); i++)
					dtMin = dtMin.AddDays(1);
				siBR = MeasureValueText(gra, font, ChartUtilities.EncodeDate(dtMin), 0d, labelFormat);
				origSize = new Size( Math.Max(siBR.Width, origSize.Width), Math.Max(siBR.Height, origSize.Height) );
			}
			return origSize;
		}

		private LabelCollection CreateLabelCollection()
		{
			LabelCollection labels = new LabelCollection(Ambient);
			// UseData is set so the labels are read from the chart data.
			labels.UseData = true;
			return labels;
		}

		/// <summary>
		/// Widens minView and maxView outward to whole multiples of minorStep, counted from
		/// dataMinimum. For example, data minimum 0, step 5 and a view of 3..17 becomes 0..20. A
		/// zero step leaves the view unchanged.
		/// </summary>
		private void AdjustScaleRange()
		{
			double alabel = Math.Abs(minorStep);

			if (alabel == 0)
				return;

			if (logBase != 0)
			{
				// For log axes the view is rounded to whole numbers and kept inside the log of the
				// data limits.
				minView = Math.Max(ValueToLog(dataMinimum), Math.Floor(minView));
				maxView = Math.Min(ValueToLog(dataMaximum), Math.Ceiling(maxView));
			}
			else
			{
				if (dataMinimum < dataMaximum)
				{
					minView = dataMinimum + AngleMath.TolerantFloor( (minView - dataMinimum) / alabel) * alabel;
					maxView = dataMinimum + AngleMath.TolerantCeiling( (maxView - dataMinimum) / alabel) * alabel;
				}
				else
				{
					// When the data runs in descending order, the floor and ceiling are swapped so
					// the rounding still moves in the right direction.
					minView = dataMinimum + AngleMath.TolerantCeiling( (minView - dataMinimum) / alabel) * alabel;
					maxView = dataMinimum + AngleMath.TolerantFloor( (maxView - dataMinimum) / alabel) * alabel;
				}
			}
		}

		void ChartFX.WinForms.Internal.IScrollBarContainer.UpdateScrollPosition(EmbeddedScrollBar scrollBar)
		{
			// The scroll bar calls this after it moves; the new position is applied before the
			// chart raises its user-scroll event.
			ScrollPosition = scrollBar.Position;
			((Chart)Ambient).OnUserScroll(new AxisEventArgs(this));
		}

		void ChartFX.WinForms.Internal.IUIObjPaint.GetPaintLocation(out object window, out Rectangle rect)
		{
			window = ((Internal.IContainerX)Ambient).Window;
			rect = bounds;
		}

		HitType ChartFX.WinForms.Internal.IHitTestElement.HitType
		{
			get
			{
				// Reports Highlight while a hit is flagged; EndMouseTrack clears the flag.
				return isHitDetected ? HitType.Highlight : HitType.Default;
			}
		}

		object ChartFX.WinForms.Internal.IHitTestElement.ContextData
		{
			get
			{
				return hitPosition;
			}
		}

		int ChartFX.WinForms.Internal.IUIObject.GetCommandMenu()
		{
			Internal.ICommand menu;
			// Sets the check marks of the menu commands to match the current grid,
			// staggered-label, label-angle and interlace settings.
			Ambient.GetCommand(CommandId.AxisGrid).Checked = Grids.Major.Visible;
			Ambient.GetCommand(CommandId.Axis2Levels).Checked = HasStyle(AxisStyles.Show2Levels);
			Ambient.GetCommand(CommandId.AxisVertical).Checked = (rotationAngle == 90);
			Ambient.GetCommand(CommandId.AxisInterlaced).Checked = Grids.Interlaced;
			menu = Ambient.GetCommand(CommandId.EditTitle);
			// Title editing is turned off for rich-text titles.
			menu.Enabled = (axisTitle==null || !axisTitle.RichText);
			menu = Ambient.GetCommand(CommandId.ContextMenuAxis);
			int iCompact = menu.SubCommands.IndexOf((int)CommandId.CompactDates);
			bool hasFormat = IsPrimaryXAxis() && valueFormat.IsDate;
			bool oldDirty = menu.Commands.IgnoreDirty;
			// IgnoreDirty is turned on while the submenu is edited, and the previous value is put
			// back afterwards.
			menu.Commands.IgnoreDirty = true;
			if (iCompact < 0)
			{
				if (hasFormat)
					menu.SubCommands.Insert(menu.SubCommands.Count - 2, (int)CommandId.CompactDates);
			}
			else if (!hasFormat)
			{
				menu.SubCommands.RemoveAt(iCompact);
			}
			menu.Commands.IgnoreDirty = oldDirty;
			return 35;
		}

		void ChartFX.WinForms.Internal.IUIObject.OnCommandEvent(object sender, Internal.CommandsEventArgs args, ref bool bRefresh)
		{
			CommandId commandID = (CommandId)args.nID;
			switch (commandID) 
			{
				case CommandId.Font:
					Font = ChartUtilities.ChooseFont(Font, ref bRefresh);
					break;
				case CommandId.Options:
					// bRefresh is cleared because the properties dialog takes over from here.
					bRefresh = false;
					Ambient.ShowPropertiesDialog(this, 2);
					break;
				case CommandId.CompactDay:
				case CommandId.CompactMonth:
				case CommandId.CompactQuarter:
				case CommandId.CompactYear:
					if(IsPrimaryXAxis() && valueFormat.IsDate)
					{
						// The compact-date commands only set bContinue, and only on a primary X
						// axis that shows dates.
						args.bContinue = true;
					}
					break;
				
				default:
					switch (commandID) 
					{
						case CommandId.AxisInterlaced:
							Grids.Interlaced = !Grids.Interlaced;
							break;
						case CommandId.AxisVisible:
							Visible = !Visible;
							break;
						case CommandId.AxisShowLabels:
							// Flips the HideText style bit, which shows or hides the labels.
							if ((Style & AxisStyles.HideText) == 0)
							{
								Style |= AxisStyles.HideText;
							}else{
								Style &= ~AxisStyles.HideText;
							}
							break;					
						case CommandId.AxisVertical:
							if (LabelAngle == 0)
							{
								LabelAngle = 90;
							}
							else
							{
								LabelAngle = 0;
							}
							break;
						case CommandId.Axis2Levels:
							Staggered = !Staggered;
							break;
						case CommandId.EditTitle:
							bRefresh = false;
							Title.BeginEdit();
							break;
						default:
							// Commands not handled above are passed to OnCommonCommand in the base
							// class.
							base.OnCommonCommand(sender, args);
							break;
					}
					break;
			}
		}

		string ChartFX.WinForms.Internal.IUIObject.GetString(Internal.UIString id)
		{
			switch(id)
			{
				case Internal.UIString.HitTest:
					AxisY thisY = this as AxisY;
					if(thisY!=null)
					{
						// Gives "Y,pane,index" for Y axes, such as "Y,0,1", and "X,index"
						// otherwise, always in the invariant culture.
						return string.Format(CultureInfo.InvariantCulture, "{0},{1},{2}", 'Y', thisY.Pane.Index, axisIndex);
					}else{
						return string.Format(CultureInfo.InvariantCulture, "{0},{1}", 'X', axisIndex);
					}
				case Internal.UIString.Caption:
					if(!double.IsNaN(hitPosition) && HasLegends)
					{
						// Turns the hit position into a label index, rounded to the nearest: a hit
						// of 3.4 with a data minimum of 1 and a multiplier of 1 gives 2.4 + 0.5,
						// which floors to 2.
						double v = (hitPosition - dataMinimum) / labelMultiplier;
						int dpos = (int)AngleMath.TolerantFloor(v + 0.5);
						return labelCollection[dpos];
					}
					// With no valid hit position, the title text is used, then a default caption
					// from the string table.
					if(axisTitle!=null) return axisTitle.Text;
					return Ambient.GetStringFromTable(isYAxis ? "YAxis" : "XAxis");
			}
			return null;
		}
		
		bool ChartFX.WinForms.Internal.IUIObject.MouseTrack(int x, int y)
		{
			return isHitDetected;
		}

		UITrackDirection ChartFX.WinForms.Internal.IUIObjectTrack.BeginMouseTrack(int x, int y)
		{
			return scrollBar.BeginTrack(x, y);
		}

		void ChartFX.WinForms.Internal.IUIObjectTrack.MouseTracking(int x, int y)
		{
			scrollBar.Track(x, y);
		}

		void ChartFX.WinForms.Internal.IUIObjectTrack.EndMouseTrack(int x, int y)
		{
			scrollBar.EndTrack();
			// Clears the hit flag so HitType and IsHighlight go back to normal once the drag ends.
			isHitDetected = false;
		}

		bool ChartFX.WinForms.Internal.Highlight.IHighlightObject.IsHighlight(Chart chart, object obj, Internal.Highlight.HighlightEventArgs e)
		{
			// Highlighting is suppressed while a scroll drag is active.
			if(isHitDetected) return false;
			if(e.MouseButton!=System.Windows.Forms.MouseButtons.None)
			{
				e.Resolver = new ChartFX.WinForms.Internal.Highlight.AxisResolver(this);
			}
			else
			{
				if(obj == null) return false;
				double nValue = (double)obj;

				if(ShouldEmbedScroll(Ambient.ScaleInfo.m_bUseXData))
				{
					IGalleryType gal = chart.GalleryAttributes as IGalleryType;
					double paso;
					double origin;
					GetScaledRange(out paso, out origin, true);
					// The origin from GetScaledRange is used as the number of points.
					int nValues = (int)origin;
					if((gal.GetProperties(0) & GalleryProp.Connected)!=0)
					{
						// Connected galleries move the position back by half a point and have one
						// point fewer.
						nValue -= 0.5;
						nValues--;
					}
					// Converts the position to a zero-based point index: 3.2 gives 3, and in a
					// connected gallery 3.2 becomes 2.7, which gives 2.
					int value = (int)AngleMath.TolerantCeiling(nValue) - 1;
					if (value < 0 || value >= nValues)
					{
						return false;
					}
					e.Resolver = new ChartFX.WinForms.Internal.Highlight.SeriesPointResolver(chart, -1, value, null, true, true);
				}
				else
				{
					// The HighlightValues style chooses an exact match instead of an in-range
					// match.
					e.Resolver = new ChartFX.WinForms.Internal.Highlight.AxisValueResolver(chart, this, nValue, ((styles & AxisStyles.HighlightValues)!=0) ? HighlightCondition.AxisValueExact : HighlightCondition.AxisValueInRange, true);
				}
			}
			e.Mode |= HighlightModes.Immediate;	
			return true;
		}
	}
}
