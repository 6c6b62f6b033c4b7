using System;
using System.Collections.Generic;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Keeps the texts that chart objects had before they were changed, by the object's index, so
	/// the sheet of the chart's data can show what was replaced.
	/// </summary>
	public sealed class DataSheet
	{
		readonly Dictionary<int, string> texts = new Dictionary<int, string>();

		/// <summary>Notes the text the object at index had before it changed.</summary>
		internal void SaveOldText(int index, string text)
		{
			texts[index] = text;
		}
	}
}
