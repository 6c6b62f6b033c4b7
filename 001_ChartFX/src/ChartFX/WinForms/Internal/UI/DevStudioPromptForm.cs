/*
 * Shows a small fixed dialog with four message labels, two radio choices and an OK button that
 * unlocks once a choice is clicked. Pressing OK stores whether the more-info option was chosen in
 * ShowMoreInfo and closes the form with DialogResult.OK.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Security;
using System.Globalization;
using ChartFX.WinForms;

namespace ChartFX.WinForms.Internal.UI
{
	internal sealed class DevStudioPromptForm : System.Windows.Forms.Form
	{

		private RadioButton rbShowChart,rbMoreInfo;
		private Button btOk;
		/// <summary>
		/// True after OK only when rbMoreInfo was checked; it stays false if the form closes any
		/// other way.
		/// </summary>
		public bool ShowMoreInfo;
		public DevStudioPromptForm(Chart chart)
		{
			// The texts and layout come from the UI.DevStudioPrompt resource set, applied through
			// the shared OptionsDialog helpers.
			ResourceSet rso = chart.GetResourceSet("UI.DevStudioPrompt", typeof(ResourceSetOptimized));
			ResourceContext rt = new ResourceContext(rso, typeof(DevStudioPromptForm));

			OptionsDialog.ApplyFormProperties(rt,this);

			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;

			this.SuspendLayout();	
			// Adds the labels lbMsg1 through lbMsg4, building their names with the invariant
			// culture so the resource keys do not depend on the current locale.
			for( int n=1; n<=4; n++ )
				this.Controls.Add( OptionsDialog.CreateLabel(rt, string.Format(CultureInfo.InvariantCulture,"lbMsg{0}",n)) );

			rbShowChart = OptionsDialog.CreateRadioButton(rt, "rbShowChart");
			rbMoreInfo = OptionsDialog.CreateRadioButton(rt, "rbMoreInfo");
			btOk = OptionsDialog.CreateButton(rt, "");
			// OK stays disabled until either radio button is clicked, which forces the user to
			// pick an option.
			btOk.Enabled = false;

			EventHandler eh = new EventHandler(this.Click);
			rbShowChart.Click += eh;
			rbMoreInfo.Click += eh;
			btOk.Click += new EventHandler(this.OkClick);

			this.Controls.AddRange( new System.Windows.Forms.Control[] {this.rbShowChart, this.rbMoreInfo, this.btOk});
			this.ResumeLayout();
		}
		private void Click(object sender, System.EventArgs e)
		{
			this.btOk.Enabled=true;
		}
		private void OkClick(object sender, System.EventArgs e)
		{
			this.ShowMoreInfo = this.rbMoreInfo.Checked;
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.ClientSize = new System.Drawing.Size(292, 266);
			this.ControlBox = false;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "DevStudioPrompt";
			this.Opacity = 0.75;
			this.ShowInTaskbar = false;
			this.ResumeLayout(false);

		}
		#endregion
	}
}
