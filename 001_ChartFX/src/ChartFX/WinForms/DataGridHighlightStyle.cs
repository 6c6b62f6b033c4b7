namespace ChartFX.WinForms
{
	/// <summary>What a data cell of the data grid highlights when the mouse is over it.</summary>
	public enum DataGridHighlightStyle
	{
		/// <summary>Nothing.</summary>
		None = 0,
		/// <summary>The whole series, or the cell's point when the gallery draws each point on its own.</summary>
		Auto = 1,
		/// <summary>The whole series of the cell.</summary>
		Series = 2,
		/// <summary>The cell's point.</summary>
		Point = 3,
	}
}
