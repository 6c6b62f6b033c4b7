namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// Supplies attributes of its own over those of a series or point: the chart applies it last,
	/// after the series and point attributes, when it builds the attributes of one point.
	/// </summary>
	internal interface IAttributesProvider
	{
		void ApplyTo(AttributesBase attributes);
	}
}
