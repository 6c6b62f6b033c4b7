namespace ChartFX.WinForms.Gauge
{
	/// <summary>An element turned by an angle, in degrees.</summary>
	internal interface IRotatable
	{
		float Angle { get; set; }
	}
}
