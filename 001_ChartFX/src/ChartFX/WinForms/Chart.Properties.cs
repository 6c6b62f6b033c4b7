/*
 * Exposes the chart's parts as properties, most of them read-only. Several parts are built on the
 * first read and cached in their fields, and some of those are also registered when built: the
 * legend box and data grid become dockable bars, and the series collection is synced to the active
 * data before the legend is reloaded. Setters for the axes style and culture store the value and
 * then request a full repaint. The tooltip flag is kept as one bit of extraStyles.
 */
using System.ComponentModel;
using System.Globalization;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	// The chart's parts as its users reach them: each property hands out the part the chart keeps in its fields.
	public partial class Chart
	{
		/// <summary>The attributes every series takes unless it sets its own.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public GlobalAttributes AllSeries
		{
			get { return globalAttributes; }
		}

		internal AttributesBase GlobalAttributes
		{
			// Hands out the inner Attributes of the same object that AllSeries returns.
			get { return globalAttributes.Attributes; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SeriesAttributesCollection Series
		{
			get
			{
				// Made on first use and sized to the data, one entry a series.
				if (seriesAttributes == null)
				{
					seriesAttributes = new SeriesAttributesCollection(this);
					// The sync runs before the legend reload, so the reload sees the collection
					// after it has been matched to activeDataValues.
					seriesAttributes.SyncWithData(activeDataValues);
					((IAmbient)this).ReloadLegendBox();
				}
				return seriesAttributes;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PointAttributesCollection Points
		{
			get
			{
				// The collection is built on the first read and cached, so later reads return the
				// same instance.
				if (pointAttributes == null)
					pointAttributes = new PointAttributesCollection(this);
				return pointAttributes;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ConditionalAttributesCollection ConditionalAttributes
		{
			get
			{
				if (conditionalAttributes == null)
					conditionalAttributes = new ConditionalAttributesCollection(this);
				return conditionalAttributes;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Attributes3D View3D
		{
			get { return attributes3D; }
		}

		[Browsable(false)]
		public DataValues Data
		{
			get { return dataStore; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public RandomData RandomData
		{
			get
			{
				// Built over dataStore, the same store that the Data property returns.
				if (randomData == null)
					randomData = new RandomData(dataStore);
				return randomData;
			}
		}

		/// <summary>The main X axis.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public AxisX AxisX
		{
			// Needs a first entry in xAxes that is an AxisX; any other type fails the cast.
			get { return (AxisX)xAxes[0]; }
		}

		/// <summary>The main Y axis: that of the first pane.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public AxisY AxisY
		{
			// Needs at least one pane, since it reads panes[0].
			get { return panes[0].AxisY; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public AxisXCollection AxesX
		{
			get { return xAxes; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaneCollection Panes
		{
			get { return panes; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public TitleCollection Titles
		{
			get
			{
				if (titleCollection == null)
					titleCollection = new TitleCollection(this);
				return titleCollection;
			}
		}

		[DefaultValue(AxesStyle.FlatFrame)]
		public AxesStyle AxesStyle
		{
			get { return axesStyle; }
			set
			{
				// The value is stored without any check, and then the whole chart is repainted.
				axesStyle = value;
				((IAmbient)this).Repaint(RepaintFlags.All);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LegendBox LegendBox
		{
			get
			{
				if (legendPanel == null)
				{
					legendPanel = new LegendBox(this);
					// The bar is registered only when it is created, so repeated reads do not add
					// it a second time.
					AddDockableBar(legendPanel);
				}
				return legendPanel;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DataGrid DataGrid
		{
			get
			{
				if (grid == null)
				{
					grid = new DataGrid(this);
					// The grid is docked the same way as the legend box: once, when it is first
					// created.
					AddDockableBar(grid);
				}
				return grid;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ToolBar ToolBar
		{
			get
			{
				if (toolBar == null)
					toolBar = CreateToolBar(false);
				return toolBar;
			}
		}

		[Browsable(false)]
		public CommandCollection Commands
		{
			get
			{
				// Runs on every read rather than behind a null check, with the same three false
				// arguments that the reset path uses when it rebuilds commands.
				EnsureCommandCollection(false, false, false);
				return commands;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ExtensionCollection Extensions
		{
			get
			{
				if (extensions == null)
					extensions = new ExtensionCollection(this);
				return extensions;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PersonalizeAttributes Personalize
		{
			get { return personalizeSettings; }
		}

		[Browsable(false)]
		public Printer Printer
		{
			get
			{
				if (printer == null)
					printer = new Printer(this);
				return printer;
			}
		}

		/// <summary>The margins around the plot area.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Margins PlotAreaMargin
		{
			get { return chartMargins; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public HighlightAttributes Highlight
		{
			get { return highlightAttributes; }
		}

		/// <summary>The culture the chart formats and reads numbers and dates in: its own, or the ambient one.</summary>
		[Browsable(false)]
		public CultureInfo Culture
		{
			get { return ambientCulture.Get(this); }
			set
			{
				// ambientCulture keeps the value, and the full repaint redraws the text that is
				// formatted with the culture.
				ambientCulture.Set(value);
				((IAmbient)this).Repaint(RepaintFlags.All);
			}
		}

		/// <summary>True when tooltips show over the chart's elements.</summary>
		[DefaultValue(true)]
		public bool ToolTips
		{
			// Only the ToolTips bit of extraStyles is read or changed. Other style bits are left
			// as they are, and unlike the ExtraStyle setter, no repaint is requested.
			get { return (extraStyles & ChartStyles.ToolTips) != 0; }
			set
			{
				if (value)
					extraStyles |= ChartStyles.ToolTips;
				else
					extraStyles &= ~ChartStyles.ToolTips;
			}
		}
	}
}
