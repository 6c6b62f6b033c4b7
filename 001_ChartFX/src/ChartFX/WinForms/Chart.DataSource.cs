using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	// The chart's data source: the settings that read it, and the chart's two sets of values, the
	// raw data that data sources and the data grid write, and the data that is shown, which is the
	// compacted copy while the data is compacted.
	public partial class Chart
	{
		/// <summary>Gets the settings that map the fields of the data source to the chart.</summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DataSourceSettings DataSourceSettings
		{
			get
			{
				if (dataSourceConfig == null)
					dataSourceConfig = new DataSourceSettings(this);
				return dataSourceConfig;
			}
		}

		/// <summary>Gets or sets the source the chart reads its data from.</summary>
		[DefaultValue(null)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object DataSource
		{
			get { return DataSourceSettings.DataSource; }
			set { DataSourceSettings.DataSource = value; }
		}

		IDataEx IDualData.Data
		{
			get { return activeDataValues; }
		}

		IDataEx IDualData.RawData
		{
			get { return dataStore; }
		}
	}
}
