using System;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The look of a highlighted cell of the data grid for one paint: its font, text colour, fill and
	/// outline, with the highlight manager that tells each cell's state and whether the cells that
	/// are not highlighted are dimmed.
	/// </summary>
	internal sealed class CellStyle : IDisposable
	{
		/// <summary>The font of a highlighted cell.</summary>
		internal Font c;
		/// <summary>The text colour of a highlighted cell.</summary>
		internal Color d;
		/// <summary>The fill of a highlighted cell, or null.</summary>
		internal Brush aal;
		/// <summary>The outline of a highlighted cell, or null.</summary>
		internal Pen b;
		/// <summary>The highlight manager.</summary>
		internal IHighlightManager f;
		/// <summary>Whether the cells that are not highlighted are dimmed.</summary>
		internal bool g;

		internal CellStyle(IHighlightManager manager)
		{
			f = manager;
			g = (manager.Mode & HighlightModes.Dimmed) != 0;
		}

		public void Dispose()
		{
			if (aal != null)
			{
				aal.Dispose();
				aal = null;
			}
			if (b != null)
			{
				b.Dispose();
				b = null;
			}
		}
	}
}
