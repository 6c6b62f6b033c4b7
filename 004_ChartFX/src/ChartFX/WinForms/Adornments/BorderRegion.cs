using System;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// A piece of an image skin. The position bits (Top, Center, Bottom, Left, Right) say where the
	/// piece sits; a single position bit is the piece along that side, two make a corner. Outer pieces
	/// lie outside the border (the external corners), Facet pieces belong to the inner frame, and the
	/// bar pieces to a vertical or horizontal bar.
	/// </summary>
	[Flags]
	internal enum BorderRegion
	{
		Top = 0x1,
		Center = 0x2,
		Bottom = 0x4,
		Left = 0x8,
		Right = 0x10,
		Outer = 0x20,
		VerticalBar = 0x40,
		HorizontalBar = 0x80,
		Facet = 0x100,

		TopLeft = Top | Left,
		TopRight = Top | Right,
		CenterLeft = Center | Left,
		CenterRight = Center | Right,
		BottomLeft = Bottom | Left,
		BottomRight = Bottom | Right,
		OuterTopLeft = Outer | TopLeft,
		OuterTopRight = Outer | TopRight,
		OuterBottomLeft = Outer | BottomLeft,
		OuterBottomRight = Outer | BottomRight,

		// The names the image border uses.
		c = Bottom,
		g = Right,
		al = TopLeft,
		am = Top,
		an = TopRight,
		ao = Left,
		ap = Right,
		aq = BottomLeft,
		ar = Bottom,
		@as = BottomRight,
		at = VerticalBar | Top,
		au = VerticalBar | Center,
		av = VerticalBar | Bottom,
		aw = HorizontalBar | Left,
		ax = HorizontalBar | Center,
		ay = HorizontalBar | Right,
		az = Facet | TopLeft,
		a0 = Facet | TopRight,
		a1 = Facet | BottomLeft,
		a2 = Facet | BottomRight,
		a3 = Facet | Top,
		a4 = Facet | Left,
		a5 = Facet | Right,
		a6 = Facet | Bottom,
	}
}
