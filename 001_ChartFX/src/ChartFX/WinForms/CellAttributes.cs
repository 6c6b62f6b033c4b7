/*
 * Holds one cell's overrides of back colour, text colour, border colour, border width and font
 * style. Every setter asks the ambient for a data-grid repaint, but only once an ambient has been
 * attached. ApplyTo copies these values onto another instance that holds the defaults. Serialize
 * writes and reads the cell's row and column together with its look.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The look of one cell of the data grid: back colour, text colour, font style and border.
	/// Color.Empty leaves the grid's own colour.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public sealed class CellAttributes : IPersistable
	{
		IAmbient ambient;
		/// <summary>
		/// The cell's key, filled in by the owning collection and persisted by Serialize; there is
		/// no public property for it.
		/// </summary>
		internal int row, column;
		Color backColor = Color.Empty;
		Color textColor = Color.Empty;
		Color borderColor = Color.Empty;
		/// <summary>
		/// This default of 1 must match the DefaultValue attribute and the default passed to
		/// Serialize.
		/// </summary>
		int borderWidth = 1;
		FontStyle fontStyle = FontStyle.Regular;

		public CellAttributes()
		{
		}

		public Color BackColor
		{
			get { return backColor; }
			set { backColor = value; Changed(); }
		}

		public Color TextColor
		{
			get { return textColor; }
			set { textColor = value; Changed(); }
		}

		public Color BorderColor
		{
			get { return borderColor; }
			set { borderColor = value; Changed(); }
		}

		[DefaultValue(1)]
		public int BorderWidth
		{
			get { return borderWidth; }
			set { borderWidth = value; Changed(); }
		}

		[DefaultValue(FontStyle.Regular)]
		public FontStyle FontStyle
		{
			get { return fontStyle; }
			set { fontStyle = value; Changed(); }
		}

		internal void SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		/// <summary>Copies these attributes over the cell's defaults; an empty border colour keeps the default one.</summary>
		internal void ApplyTo(CellAttributes attributes)
		{
			attributes.backColor = backColor;
			attributes.textColor = textColor;
			// Only the border colour is guarded; an empty back or text colour still overwrites the
			// target's value.
			if (!borderColor.IsEmpty)
				attributes.borderColor = borderColor;
			attributes.borderWidth = borderWidth;
			attributes.fontStyle = fontStyle;
		}

		void Changed()
		{
			// With no ambient attached, the change is kept but no repaint is requested.
			if (ambient != null)
				ambient.Repaint(RepaintFlags.DataGrid);
		}

		void IPersistable.Serialize(bool storing, IPersistBase persist)
		{
			persist.Serialize("Row", ref row, 0);
			persist.Serialize("Column", ref column, 0);
			persist.Serialize("BackColor", ref backColor);
			persist.Serialize("TextColor", ref textColor);
			persist.Serialize("BorderColor", ref borderColor);
			persist.Serialize("BorderWidth", ref borderWidth, 1);
			// FontStyle uses the overload that returns the value, which is cast back, instead of a
			// ref overload.
			fontStyle = (FontStyle)persist.Serialize("FontStyle", fontStyle, FontStyle.Regular);
		}
	}
}
