namespace ChartFX.WinForms.Gauge.Designer.Services
{
	/// <summary>
	/// Layout of the style picker: columns, displayed rows, tile height-to-width ratio and the
	/// rendering options offered.
	/// </summary>
	public interface IStyleEditorAttribute
	{
		int Columns { get; }
		int DisplayedRows { get; }
		float SvgRatioBetweenHeightAndWidth { get; }
		string[] RenderingOptions { get; }
		string RenderingOptionServiceName { get; }
	}
}
