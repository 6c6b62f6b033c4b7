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
	}
}
