using System;

namespace ChartFX.WinForms.Internal
{
	/// <summary>How a moved area of the draw surface is brought up to date.</summary>
	[Flags]
	internal enum ChartAlignment
	{
		None = 0,
		/// <summary>The whole area is painted again.</summary>
		Stretch = 0x2,
	}
}
