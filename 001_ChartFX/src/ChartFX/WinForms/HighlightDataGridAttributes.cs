using System;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// How the data grid takes part in the chart's highlight: what its data cells highlight, whether
	/// a cell highlights at once or after the mouse rests on it, and how a highlighted cell looks.
	/// </summary>
	public sealed class HighlightDataGridAttributes : HighlightLegendAttributes
	{
		DataGridHighlightStyle dataCells = DataGridHighlightStyle.Auto;
		bool immediate;

		HighlightDataGridAttributes()
		{
		}

		internal HighlightDataGridAttributes(IGridHost target) : base(target)
		{
		}

		/// <summary>What a data cell highlights when the mouse is over it.</summary>
		[DefaultValue(DataGridHighlightStyle.Auto)]
		public DataGridHighlightStyle DataCells
		{
			get { return dataCells; }
			set { dataCells = value; }
		}

		/// <summary>True: a cell highlights as soon as the mouse is over it, without waiting for it to rest.</summary>
		[DefaultValue(false)]
		public bool Immediate
		{
			get { return immediate; }
			set { immediate = value; }
		}

		/// <summary>Gives a highlighted cell the system's selection colours.</summary>
		internal void ApplySelectionColors(CellStyle style)
		{
			style.textColor = SystemColors.HighlightText;
			style.fill = new SolidBrush(SystemColors.Highlight);
		}

		internal override void Serialize(bool storing, IPersistBase persist)
		{
			dataCells = (DataGridHighlightStyle)persist.Serialize("DataCells", dataCells, DataGridHighlightStyle.Auto);
			persist.Serialize("Immediate", ref immediate, false);
		}
	}
}
