using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>Makes the label collections an axis hands out when it has none of its own.</summary>
	internal static class LabelFactory
	{
		/// <summary>A new collection without labels, not tied to any chart.</summary>
		internal static ILabelCollection CreateEmpty()
		{
			return new LabelCollection();
		}
	}
}
