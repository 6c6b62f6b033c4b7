using System;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The parts of a chart that Chart.ApplyChangeFlags resets (or, while the chart is being torn
	/// down, releases): one bit for each step of that method.
	/// </summary>
	[Flags]
	internal enum ChartDefaults
	{
		None = 0,
		/// <summary>The data values.</summary>
		DataValues = 0x1,
		/// <summary>The axis sections.</summary>
		AxisSections = 0x2,
		/// <summary>The custom grid lines.</summary>
		CustomGridLines = 0x4,
		/// <summary>The conditional attributes.</summary>
		ConditionalAttributes = 0x8,
		/// <summary>The panes and the X axes.</summary>
		Panes = 0x10,
		/// <summary>The series attributes (and with them the point attributes).</summary>
		SeriesAttributes = 0x20,
		/// <summary>The series texts and the axis labels.</summary>
		Labels = 0x40,
		/// <summary>The titles.</summary>
		Titles = 0x80,
		/// <summary>The dockable bars: toolbars, data grid and legend box.</summary>
		DockableBars = 0x100,
		/// <summary>The extensions.</summary>
		Extensions = 0x200,
		/// <summary>The commands.</summary>
		Commands = 0x400,
		/// <summary>The point attributes.</summary>
		PointAttributes = 0x800,
		/// <summary>The border, background and inside adornments.</summary>
		Adornments = 0x1000,
		/// <summary>The data source settings.</summary>
		DataSource = 0x2000,
		/// <summary>Every part.</summary>
		All = DataValues | AxisSections | CustomGridLines | ConditionalAttributes | Panes | SeriesAttributes | Labels | Titles | DockableBars | Extensions | Commands | PointAttributes | Adornments | DataSource,
	}
}
