using System;
using System.Collections.Generic;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The cells of the data grid that are not shown as the grid shows them, by row and column;
	/// -1 is the header row or column.
	/// </summary>
	public sealed class CellAttributesCollection : IRequiresAmbient, IPersistable
	{
		IAmbient ambient;
		readonly List<CellAttributes> cells = new List<CellAttributes>();

		CellAttributesCollection()
		{
		}

		internal CellAttributesCollection(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		/// <summary>The attributes of a cell, made on first use.</summary>
		public CellAttributes this[int row, int column]
		{
			get
			{
				CellAttributes attributes = Find(row, column);
				if (attributes == null)
				{
					attributes = new CellAttributes();
					attributes.row = row;
					attributes.column = column;
					attributes.SetAmbient(ambient);
					cells.Add(attributes);
				}
				return attributes;
			}
		}

		CellAttributes Find(int row, int column)
		{
			foreach (CellAttributes attributes in cells)
				if (attributes.row == row && attributes.column == column)
					return attributes;
			return null;
		}

		/// <summary>Puts the cell's own attributes over the defaults given; false when the cell has none.</summary>
		internal bool ApplyTo(CellAttributes attributes, int row, int column)
		{
			CellAttributes cell = Find(row, column);
			if (cell == null)
				return false;
			cell.ApplyTo(attributes);
			return true;
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
			foreach (CellAttributes attributes in cells)
				attributes.SetAmbient(ambient);
		}

		void IPersistable.Serialize(bool storing, IPersistBase persist)
		{
			int count = cells.Count;
			persist.Serialize("Count", ref count, 0);
			if (!storing)
				cells.Clear();
			for (int i = 0; i < count; i++)
			{
				CellAttributes attributes = storing ? cells[i] : null;
				attributes = (CellAttributes)persist.Serialize("Cell" + i, attributes, "CellAttributes", ObjFlags.None);
				if (!storing && attributes != null)
				{
					attributes.SetAmbient(ambient);
					cells.Add(attributes);
				}
			}
		}
	}
}
