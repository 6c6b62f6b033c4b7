namespace ChartFX.WinForms.Galleries
{
	/// <summary>
	/// The members of a financial group of series, by their place in the group: the financial galleries
	/// take the low, open, close and high values from consecutive series in this order.
	/// </summary>
	public enum OpenHighLowClose
	{
		Low = 0,
		Open = 1,
		Close = 2,
		High = 3,
	}
}
