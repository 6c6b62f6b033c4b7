namespace ChartFX.WinForms.Gauge.Designer.Services
{
	/// <summary>
	/// An object that holds a gauge service provider.
	/// </summary>
	public interface IGaugeServiceProviderContainer
	{
		object GetProvider();
	}
}
