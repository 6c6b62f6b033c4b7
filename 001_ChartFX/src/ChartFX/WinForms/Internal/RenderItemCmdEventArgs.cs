using System;

namespace ChartFX.WinForms.Internal
{
	/// <summary>Raised by a command collection when one of its items is rendered.</summary>
	public class RenderItemCmdEventArgs : EventArgs
	{
	}
}
