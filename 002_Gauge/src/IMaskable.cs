using ChartFX.WinForms.Gauge.VectorialEngine;

/// <summary>An element whose image's shapes can be shown or hidden by what they stand for.</summary>
internal interface IMaskable
{
	/// <summary>Shows or hides the shapes of the type.</summary>
	void SetMask(MaskTypes mType, bool bValue);

	/// <summary>Shows or hides the shapes of the type.</summary>
	void ApplyMask(MaskTypes mType, bool bValue);
}
