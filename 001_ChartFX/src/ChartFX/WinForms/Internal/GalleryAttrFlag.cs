using System;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// What a gallery is asked to describe for its info string: the kind of hit (a HitType) in the low bits,
	/// with flags for data that has X values and data that has start (ini) values.
	/// </summary>
	[Flags]
	public enum GalleryAttrFlag
	{
		XData = 0x100,
		IniData = 0x200,
	}
}
