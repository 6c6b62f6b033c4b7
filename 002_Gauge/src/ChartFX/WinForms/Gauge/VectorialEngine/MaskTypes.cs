using System;

namespace ChartFX.WinForms.Gauge.VectorialEngine
{
	/// <summary>
	/// What a shape of a gauge image stands for: the part coloured with the element's colour, the part
	/// coloured with the cap's colour, the effects drawn over them, and the outline borders clip to.
	/// </summary>
	[Flags]
	internal enum MaskTypes
	{
		None = 0,
		Color = 1,
		CapColor = 2,
		Shadow = 4,
		LightEffect = 8,
		BorderClipping = 16,
		SpecialEffects = Shadow | LightEffect,
	}
}
