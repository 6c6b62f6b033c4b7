using System;

namespace ChartFX.WinForms
{
	/// <summary>Raised after the user changed the chart through its toolbar, menus or dialogs.</summary>
	public class ChangedByUserEventArgs : EventArgs
	{
	}
}
