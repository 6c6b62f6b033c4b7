using System;

namespace ChartFX.WinForms.Internal
{
	/// <summary>What a graphics surface does itself: with ClipUp it draws curves natively and clips them,
	/// with ClipDown it also takes them as paths.</summary>
	[Flags]
	public enum GraphicsExCaps
	{
		None = 0,
		ClipUp = 0x1,
		ClipDown = 0x2,
	}
}
