namespace ChartFX.WinForms.Adornments
{
	/// <summary>Names of the entries a skin's resources hold.</summary>
	internal static class PainterResources
	{
		/// <summary>The description a skin falls back to when it has none under its own name.</summary>
		internal static readonly string[] Labels = new string[] { "border.txt" };
	}
}
