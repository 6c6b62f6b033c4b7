using System;
using System.Windows.Forms;

namespace ChartFX.WinForms.Internal.UI
{
	/// <summary>
	/// A page of the chart's options dialog. A page edits either the chart (SetChart) or the
	/// series picked in the dialog (LoadSeries); what it does not edit it leaves alone.
	/// </summary>
	internal class OptionsPage : UserControl
	{
		public virtual void SetChart(object ChartControl, IUIObject ui, OptionsDialog dialog)
		{
		}

		public virtual void LoadSeries(object context, IUIObject selectedObject, OptionsDialog dialog)
		{
		}

		public virtual bool AllowsEdit()
		{
			return true;
		}

		public virtual bool CanApply()
		{
			return true;
		}

		public virtual void ApplyChanges()
		{
		}

		public virtual void ApplyToSeries()
		{
		}

		/// <summary>Loads the page: a chart page takes the chart, a series page the series picked on it.</summary>
		internal void LoadPage(object chartObject, IUIObject uiObject, OptionsDialog dialog)
		{
			SetChart(chartObject, uiObject, dialog);
			LoadSeries(chartObject, uiObject, dialog);
		}

		/// <summary>True when the page's changes may be saved.</summary>
		internal bool CanSave()
		{
			return AllowsEdit() && CanApply();
		}

		/// <summary>Saves the page's changes.</summary>
		internal void SaveChanges()
		{
			ApplyChanges();
			ApplyToSeries();
		}
	}
}
