using System;

namespace ChartFX.WinForms.DataProviders
{
	/// <summary>
	/// What the text provider learned while reading one field: Separator when the line ended with
	/// it, and for a heading field Quoted when it held a number and Empty2 when it did not.
	/// </summary>
	[Flags]
	internal enum ParseFlags
	{
		Separator = 0x1,
		Quoted = 0x2,
		Empty2 = 0x4,
	}
}
