namespace ChartFX.WinForms.Gauge.Designer.Services
{
	/// <summary>
	/// Range and decimal precision the percentage editor offers for a property.
	/// </summary>
	public interface IPercentageAttribute
	{
		float Min { get; }
		float Max { get; }
		int Precision { get; }
	}
}
