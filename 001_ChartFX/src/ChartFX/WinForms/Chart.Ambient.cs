using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	// The chart as the ambient of its parts: the axes, series, data, legend, bars and adornments
	// reach the chart's settings and services through these members.
	public partial class Chart
	{
		#region IAmbient

		internal ScaleInfoBase ScaleInfo
		{
			get { return chartLayout; }
		}

		ScaleInfoBase IAmbient.ScaleInfo
		{
			get { return chartLayout; }
		}

		AttributesBase IAmbient.GlobalAttributes
		{
			get { return globalAttributes.Attributes; }
		}

		bool IAmbient.DesignMode
		{
			get { return IsDesignMode; }
		}

		bool IAmbient.RightToLeft
		{
			get { return RightToLeft == RightToLeft.Yes; }
		}

		bool IAmbient.HasExtensions
		{
			get { return extensions != null && extensions.Count != 0; }
		}

		IHighlightManager IAmbient.HighlightManager
		{
			get { return highlightAttributes; }
		}

		ILegendItemCollection[] IAmbient.LegendBoxItems
		{
			get
			{
				if (legendItemCollections == null)
					((IAmbient)this).ReloadLegendBox();
				return legendItemCollections;
			}
		}

		/// <summary>
		/// The culture the chart's parts format in: the one set on the chart, else that of the
		/// environment (which is also what the chart's own Culture falls back to).
		/// </summary>
		CultureInfo IAmbient.Culture
		{
			get { return ambientCulture.IsFromAmbient ? CultureInfo.CurrentCulture : ambientCulture.Get(null); }
		}

		void IAmbient.UpdateScaleInfo(IGraphicsEx gx, bool printing, Rectangle bounds)
		{
			CalculateChartRect(gx, printing, ref bounds);
		}

		internal void PrepareGraphics(IGraphicsEx gx)
		{
			gx.Smooth = smoothing;
		}

		void IAmbient.PrepareGraphics(IGraphicsEx gx)
		{
			PrepareGraphics(gx);
		}

		void IAmbient.GetSeriesAxes(int series, out AxisX axisX, out AxisY axisY)
		{
			SeriesAttributes attributes = GetSeriesAttributes(series);
			axisX = attributes.AxisX;
			axisY = attributes.AxisY;
		}

		internal bool IsSeriesVisible(int series)
		{
			return GetSeriesAttributes(series).Visible;
		}

		bool IAmbient.IsSeriesVisible(int series)
		{
			return IsSeriesVisible(series);
		}

		/// <summary>The colour a series (or, for galleries coloured by point, a point) takes from the palette.</summary>
		internal Color GetDefaultSeriesColor(int index)
		{
			return activePalette.GetSeriesColor(index);
		}

		Color IAmbient.GetDefaultSeriesColor(int index)
		{
			return GetDefaultSeriesColor(index);
		}

		Color IAmbient.GetPaletteColor(int index)
		{
			return activePalette.GetSeriesColor(index);
		}

		internal string GetStringFromTable(string key)
		{
			return LookupText(key);
		}

		string IAmbient.GetStringFromTable(string key)
		{
			return LookupText(key);
		}

		ICommand IAmbient.GetCommand(CommandId id)
		{
			EnsureCommandCollection(false, false, false);
			return commands[id];
		}

		void IAmbient.ShowPropertiesDialog(object selection, int page)
		{
			ShowPropertiesDialog(selection, page);
		}

		/// <summary>A change made by the user: the chart is marked as changed and ChangedByUser is raised.</summary>
		void IAmbient.AfterUserChange()
		{
			Dirty = true;
			RaiseChangedByUser();
		}

		/// <summary>
		/// Collects again what the legend box lists: the series, the gallery when it keeps its own
		/// legend, every axis with its custom grid lines, and the legend box's custom items.
		/// </summary>
		void IAmbient.ReloadLegendBox()
		{
			ArrayList list = new ArrayList();
			if (seriesAttributes != null)
				list.Add(seriesAttributes);
			if (globalAttributes != null)
			{
				ILegendItemCollection galleryItems = globalAttributes.GalleryType as ILegendItemCollection;
				if (galleryItems != null)
					list.Add(galleryItems);
			}
			if (panes != null && xAxes != null)
			{
				foreach (Axis axis in GetAllAxes(true))
				{
					list.Add(axis);
					if (axis.ShouldSerializeCustomGridLines())
						list.Add(axis.CustomGridLines);
				}
			}
			if (legendPanel != null)
			{
				ILegendItemCollection customItems = legendPanel.CustomItems as ILegendItemCollection;
				if (customItems != null)
					list.Add(customItems);
			}
			legendItemCollections = (ILegendItemCollection[])list.ToArray(typeof(ILegendItemCollection));
			RepaintParts(RepaintFlags.Legend | RepaintFlags.Layout);
		}

		void IAmbient.Repaint(RepaintFlags flags)
		{
			RepaintParts(flags);
		}

		/// <summary>Swaps an axis for another in every series that used it.</summary>
		void IAmbient.ReplaceAxis(Axis oldAxis, Axis newAxis)
		{
			AxisX oldX = oldAxis as AxisX;
			AxisY oldY = oldAxis as AxisY;
			if (globalAttributes.AxisX == oldX && oldX != null)
				globalAttributes.AxisX = (AxisX)newAxis;
			if (globalAttributes.AxisY == oldY && oldY != null)
				globalAttributes.AxisY = (AxisY)newAxis;
			if (seriesAttributes != null)
			{
				foreach (SeriesAttributes attributes in seriesAttributes)
				{
					if (oldX != null && attributes.AxisX == oldX)
						attributes.AxisX = (AxisX)newAxis;
					if (oldY != null && attributes.AxisY == oldY)
						attributes.AxisY = (AxisY)newAxis;
				}
			}
			((IAmbient)this).ReloadLegendBox();
			RepaintParts(RepaintFlags.Axes | RepaintFlags.Layout);
		}

		/// <summary>True when a handler of ProcessUrl is attached: the chart raises it for a link that is clicked.</summary>
		bool IAmbient.HasEvent
		{
			get { return processUrlHandler != null; }
		}

		bool ILinkHost.HasUrls
		{
			get { return processUrlHandler != null; }
		}

		#endregion

		#region IAmbientDisplay

		Font IAmbientDisplay.AmbientFont
		{
			get { return Font; }
		}

		void IAmbientDisplay.Repaint()
		{
			if (drawSurface != null)
				drawSurface.Invalidate();
		}

		/// <summary>
		/// The colour of an element: the chart's own background, plot area and foreground colours
		/// when they are set, else the colour the palette gives the element.
		/// </summary>
		Color IAmbientDisplay.GetElementColor(ElementColor color)
		{
			if (color == ambientBackColor.Element && !ambientBackColor.IsFromAmbient)
				return ambientBackColor.Get(null);
			if (color == ambientColorAccent.Element && !ambientColorAccent.IsFromAmbient)
				return ambientColorAccent.Get(null);
			if (color == ambientColorBorder.Element && !ambientColorBorder.IsFromAmbient)
				return ambientColorBorder.Get(null);
			return activePalette.GetElementColor(color);
		}

		int IAmbientDisplay.LogicalToPhysical(int size)
		{
			return chartLayout.LogicalToPhysical(size);
		}

		void IAmbientDisplay.RecalcLayout()
		{
			RepaintParts(RepaintFlags.Bar);
		}

		#endregion

		#region IFrameAmbient

		/// <summary>A docked title changed size: the sides it docks on are laid out again.</summary>
		void IFrameAmbient.UpdateMargin(RepaintFlags flags)
		{
			RepaintParts(flags | RepaintFlags.Layout);
		}

		/// <summary>The plot area margins: left and top at the head, right and bottom at the tail.</summary>
		void IFrameAmbient.GetMargins(ref Size headSize, ref Size tailSize)
		{
			headSize = new Size(chartMargins.Left, chartMargins.Top);
			tailSize = new Size(chartMargins.Right, chartMargins.Bottom);
		}

		bool IFrameAmbient.IsSerializing
		{
			get { return IsSerializing; }
		}

		#endregion

		#region IDataAmbient

		/// <summary>The values shown change (the compacted copy in place of the data, or back).</summary>
		void IDataAmbient.SetData(DataValues data)
		{
			activeDataValues = data;
			RepaintParts(RepaintFlags.Data | RepaintFlags.Layout);
		}

		void IDataAmbient.DataChanged(DataValues data)
		{
			if (conditionalAttributes != null)
				conditionalAttributes.Recalculate();
			RepaintParts(RepaintFlags.Data | RepaintFlags.Legend | RepaintFlags.DataGrid);
		}

		/// <summary>The number of series or points changed: the series attributes follow the data.</summary>
		void IDataAmbient.DataSizeChanged(DataValues data)
		{
			if (seriesAttributes != null)
				seriesAttributes.SyncWithData(data);
			((IAmbient)this).ReloadLegendBox();
			RepaintParts(RepaintFlags.Data | RepaintFlags.Layout | RepaintFlags.DataGrid);
		}

		void IDataAmbient.ResetAxesScale()
		{
			foreach (Axis axis in GetAllAxes(true))
			{
				if (axis.AutoScale)
					axis.ResetScale();
			}
		}

		void IDataAmbient.AdjustAxesScale()
		{
			foreach (Axis axis in GetAllAxes(true))
			{
				if (axis.AutoScale)
					axis.AdjustScale();
			}
		}

		/// <summary>A new value on a scaling axis: true when it fell outside the range and the range grew.</summary>
		bool IDataAmbient.FitNewValue(Axis axis, int fromSeries, int toSeries, double value)
		{
			if (axis == null || !axis.AutoScale)
				return false;
			return axis.UpdateRange(value);
		}

		bool IDataAmbient.IsSeriesStacked(int series)
		{
			return GetSeriesAttributes(series).Stacked;
		}

		void IDataAmbient.RemoveSeriesAttributes(int series)
		{
			if (seriesAttributes != null && series < seriesAttributes.Count)
				seriesAttributes.RemoveAndRenumber(series);
			((IAmbient)this).ReloadLegendBox();
		}

		SeriesAttributesCollection IDataAmbient.GetSeriesAttributes(DataValues data)
		{
			return Series;
		}

		/// <summary>The labels of the points, taken from the X axis; with forceAlloc the key labels.</summary>
		ILabelCollection IDataAmbient.GetValuesLegend(DataValues data, bool forceAlloc)
		{
			Axis axis = AxisX;
			return forceAlloc ? (ILabelCollection)axis.KeyLabels : axis.Labels;
		}

		/// <summary>
		/// Fills the data from a provider the chart is not bound to, such as the random sample data:
		/// it is read through the chart's field maps, and the chart's own provider is kept.
		/// </summary>
		void IDataAmbient.ReadFromDataProvider(IDataProvider provider)
		{
			DataSourceSettings settings = DataSourceSettings;
			IDataProvider previous = settings.DataProvider;
			((IAssignDataProvider)settings).DataProvider = provider;
			settings.RefreshData();
			((IAssignDataProvider)settings).DataProvider = previous;
		}

		/// <summary>At design time a new data source replaces the old: its field maps no longer apply.</summary>
		void IDataAmbient.ChangeDataSourceAtDesignTime()
		{
			DataSourceSettings.Fields.Clear();
			ApplyChangeFlags(ChartDefaults.SeriesAttributes | ChartDefaults.Labels);
		}

		#endregion
	}
}
