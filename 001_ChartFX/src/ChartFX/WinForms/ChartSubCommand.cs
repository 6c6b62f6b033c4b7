namespace ChartFX.WinForms
{
	/// <summary>
	/// Commands the chart raises through InternalCommand that no toolbar or menu command stands for.
	/// Their ids are negative, so they never meet a command id.
	/// </summary>
	internal static class ChartSubCommand
	{
		// An object was edited and accepted in the options dialog.
		internal const int cmdSelectObject = -2;
	}
}
