using System;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>How an image border paints its pieces.</summary>
	[Flags]
	internal enum BorderFlags
	{
		// The inner frame (facet) is painted rather than the outer border.
		Facet = 0x1,
		// The frame's interior is filled, so the widest corner pieces are kept.
		Fill = 0x2,
	}
}
