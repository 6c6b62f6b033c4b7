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
		internal Font font;
		/// <summary>The text colour of a highlighted cell.</summary>
		internal Color textColor;
		/// <summary>The fill of a highlighted cell, or null.</summary>
		internal Brush fill;
		/// <summary>The outline of a highlighted cell, or null.</summary>
		internal Pen outline;
		/// <summary>The highlight manager.</summary>
		internal IHighlightManager highlightManager;
		/// <summary>Whether the cells that are not highlighted are dimmed.</summary>
		internal bool dimmed;

		internal CellStyle(IHighlightManager manager)
		{
			highlightManager = manager;
			dimmed = (manager.Mode & HighlightModes.Dimmed) != 0;
		}

		public void Dispose()
		{
			if (fill != null)
			{
				fill.Dispose();
				fill = null;
			}
			if (outline != null)
			{
				outline.Dispose();
				outline = null;
			}
		}
	}
}
