using System;

namespace ChartFX.WinForms
{
	/// <summary>Raised for the conditional attributes of the chart.</summary>
	public class ConditionalAttributesEventArgs : EventArgs
	{
	}
}
