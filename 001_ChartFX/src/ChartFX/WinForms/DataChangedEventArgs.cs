using System;

namespace ChartFX.WinForms
{
	/// <summary>Raised by a data provider when the data it serves changed from outside.</summary>
	public delegate void DataChangedEventHandler(object sender, DataChangedEventArgs e);

	public class DataChangedEventArgs : EventArgs
	{
	}
}
