using System;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The parts of a chart that Chart.ApplyChangeFlags resets (or, while the chart is being torn
	/// down, releases): one bit for each step of that method.
	/// </summary>
	[Flags]
	internal enum ChartDefaults
	{
		None = 0,
		/// <summary>The data values.</summary>
		a = 0x1,
		/// <summary>The axis sections.</summary>
		b = 0x2,
		/// <summary>The custom grid lines.</summary>
		c = 0x4,
		/// <summary>The conditional attributes.</summary>
		d = 0x8,
		/// <summary>The panes and the X axes.</summary>
		e = 0x10,
		/// <summary>The series attributes (and with them the point attributes).</summary>
		g = 0x20,
		/// <summary>The series texts and the axis labels.</summary>
		h = 0x40,
		/// <summary>The titles.</summary>
		i = 0x80,
		/// <summary>The dockable bars: toolbars, data grid and legend box.</summary>
		k = 0x100,
		/// <summary>The extensions.</summary>
		l = 0x200,
		/// <summary>The commands.</summary>
		m = 0x400,
		/// <summary>The point attributes.</summary>
		o = 0x800,
		/// <summary>The border, background and inside adornments.</summary>
		p = 0x1000,
		/// <summary>The data source settings.</summary>
		q = 0x2000,
		/// <summary>Every part.</summary>
		r = a | b | c | d | e | g | h | i | k | l | m | o | p | q,
		Extensions = l,
	}
}
