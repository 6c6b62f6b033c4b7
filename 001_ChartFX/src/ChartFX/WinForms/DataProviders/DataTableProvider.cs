using System.Data;

namespace ChartFX.WinForms.DataProviders
{
	/// <summary>
	/// Reads a DataTable through its default view, the same rows a binding to the table shows.
	/// </summary>
	internal class DataTableProvider : DataViewProvider
	{
		public DataTableProvider(DataTable table)
			: base(table.DefaultView)
		{
		}
	}
}
