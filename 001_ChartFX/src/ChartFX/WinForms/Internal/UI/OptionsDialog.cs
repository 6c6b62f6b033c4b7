/*
 * Builds a modal tabbed dialog from option pages supplied by an IPropertyPageProvider, and offers
 * static factories that other code uses to build controls from localized resources. The
 * constructor adds every page to the tab control and calls LoadPage on each, but flags only the
 * starting page in pageLoaded. A page that is not yet flagged is loaded again and flagged when its
 * tab is selected. OK and Apply run ApplyChanges, which validates and then saves only the flagged
 * pages and notifies the chart. Each factory names its resource component first, then reads keyed
 * values and applies only those that are present.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Text;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using System.ComponentModel;
using System.Resources;
using ChartFX.WinForms.Galleries;
using ChartFX.WinForms.Adornments;

namespace ChartFX.WinForms.Internal.UI
{
	#region OptionsDialog class
	/// <include file='CFX7.doc' path='CFX/Editor/ef[@name="EditChartForm"]/*' />
	/// <qualified />
	internal sealed class OptionsDialog : Form {
		/// <include file='CFX7.doc' path='CFX/Editor/ef[@name="EditChartForm.EditCharForm()"]/*' />
		/// <qualified />
		public OptionsDialog(object chartObject, IUIObject uiObject, IPropertyPageProvider pageProvider, ResourceSet resourceSet, int pageIndex)
		{
			// Must be stored before InitializeComponent, because InitializeComponent builds its
			// ResourceContext from this field.
			this.resourceSet= resourceSet;
			InitializeComponent();

			// required to enable high DPI monitors
			AutoScaleDimensions= new SizeF(96,96);
			// Runs after InitializeComponent, so it replaces any AutoScaleBaseSize that
			// ApplyFormProperties read from the resources.
			AutoScaleMode= AutoScaleMode.Dpi;

			#region UI Editor controls
			// The pages array fixes the length of pageLoaded, and a page's index in it matches its
			// tab index, since pages are added to tabPages in this order.
			pages= pageProvider.CreatePages(this);
			pageLoaded= new bool[pages.Length];
			this.chartObject= chartObject;
			this.uiObject= uiObject;
			foreach (OptionsPage uiPage in pages) {
				tabPages.Controls.Add(uiPage);
				// Each page gets this dialog as its third argument on load.
				uiPage.LoadPage(this.chartObject,this.uiObject,this);
			}
			#endregion
			// pageIndex must be a valid index into pages; an out-of-range value throws here before
			// the dialog is shown.
			pageLoaded[pageIndex]= true;
			currentPage= pageIndex;
			// Selecting the tab can raise SelectedIndexChanged. OnTabSelected then finds this page
			// already flagged and does not load it again.
			tabPages.SelectedIndex= currentPage;
			FormBorderStyle= FormBorderStyle.FixedDialog;
		}
		#region Public members
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region InitializeComponent
		void InitializeComponent()
		{
			ResourceContext resources= new ResourceContext(resourceSet,typeof(OptionsDialog));
			SuspendLayout();
			btnOk= CreateButton(resources,"btnOk");
			btnCancel= CreateButton(resources,"btnCancel");
			btnApply= CreateButton(resources,"btnApply");
			tabPages= CreateTabControl(resources,"tabPages");
			btnOk.Click += new EventHandler(OnOkClick);
			btnCancel.Click += new EventHandler(OnCancelClick);
			btnApply.Click += new EventHandler(OnApplyClick);
			tabPages.SelectedIndexChanged += new EventHandler(OnTabSelected);

			#region Form Definition
			// 
			// OptionsDialog
			// 
			ApplyFormProperties((resources),(this));
			#endregion
			Controls.AddRange(new Control[]{btnCancel,btnOk,btnApply,tabPages});
			MaximizeBox= false;
			ShowInTaskbar= false;

			ResumeLayout(false);
		}
		#endregion
		#endregion
		#region Implementation
		/// <summary>
		/// Returns false without showing anything when owner is not a page provider. Otherwise it
		/// returns true only when ShowDialog reports DialogResult.OK. The dialog is disposed in
		/// both the OK and the cancelled case.
		/// </summary>
		internal static bool ShowOptions(object owner,object chartObject,IUIObject uiObject,int pageIndex,ResourceSet resourceSet)
		{
			IPropertyPageProvider pageProvider= owner as IPropertyPageProvider;
			if(pageProvider == null)
				return false;
			OptionsDialog dialog= new OptionsDialog(chartObject,uiObject,pageProvider,resourceSet,pageIndex);
			// owner is passed as the parent window only when it is a Control. Otherwise null is
			// passed.
			bool result= dialog.ShowDialog(owner as Control) == DialogResult.OK;
			dialog.Dispose();
			return result;
		}
		#region Form Events
		/// <summary>
		/// Treats the initially selected tab as if it had just been selected, so it gets flagged
		/// and loaded before the form first appears.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			OnTabSelected(null,null);
		}
		#endregion
		#region Tab Events
		/// <summary>
		/// Shared handler for SelectedIndexChanged and OnLoad. The sender and event arguments are
		/// ignored, so calling it with nulls is fine.
		/// </summary>
		void OnTabSelected(object sender,EventArgs e)
		{
			int currentTab= tabPages.SelectedIndex;
			// The flag makes each tab's selection load a page at most once. Later selections of
			// the same tab leave the page's state as it is.
			if (pageLoaded[currentTab] == false) {
				pageLoaded[currentTab]= true;
				pages[currentTab].LoadPage(chartObject,uiObject,this);
			}
		}
		#endregion
		#region UI Construction
		/// <summary>
		/// Reads form-level settings stored under the "$this" component name. It applies the common
		/// control properties first, then the form-only ones, skipping any key that is missing.
		/// </summary>
		internal static void ApplyFormProperties(ResourceContext resources,Form form)
		{
			#region OptionsDialog.Form Definition

			resources.SetComponentName("$this");
			ApplyControlProperties(resources,(Control)form);
			object value= resources.GetObject("AutoScaleBaseSize");
			if (value != null)
				form.AutoScaleDimensions= ((System.Drawing.SizeF)((System.Drawing.Size)(value)));
			value= resources.GetObject("AutoScroll");
			if (value != null)
				form.AutoScroll= ((bool)(value));
			value= resources.GetObject("AutoScrollMargin");
			if (value != null)
				form.AutoScrollMargin= ((System.Drawing.Size)(value));
			value= resources.GetObject("AutoScrollMinSize");
			if (value != null)
				form.AutoScrollMinSize= ((System.Drawing.Size)(value));
			value= resources.GetObject("BackgroundImage");
			if (value != null)
				form.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("ClientSize");
			if (value != null)
				form.ClientSize= ((System.Drawing.Size)(value));
			value= resources.GetObject("Icon");
			if (value != null)
				form.Icon= ((System.Drawing.Icon)(value));
			value= resources.GetObject("MaximumSize");
			if (value != null)
				form.MaximumSize= ((System.Drawing.Size)(value));
			value= resources.GetObject("MinimumSize");
			if (value != null)
				form.MinimumSize= ((System.Drawing.Size)(value));
			value= resources.GetObject("StartPosition");
			if (value != null)
				form.StartPosition= ((System.Windows.Forms.FormStartPosition)(value));
			#endregion
		}
		/// <summary>
		/// Applies the properties shared by all controls for the current component name. Missing
		/// object values leave the control's defaults. AccessibleDescription and AccessibleName,
		/// however, are assigned even when null.
		/// </summary>
		internal static void ApplyControlProperties(ResourceContext resources,Control control)
		{
			#region OptionsDialog.Control Definition

			object value= resources.GetObject("Location");
			if (value != null)
				control.Location= ((System.Drawing.Point)(value));
			value= resources.GetObject("Size");
			if (value != null)
				control.Size= ((System.Drawing.Size)(value));
			value= resources.GetObject("TabIndex");
			if (value != null)
				control.TabIndex= ((int)(value));
			control.AccessibleDescription= resources.GetString("AccessibleDescription");
			control.AccessibleName= resources.GetString("AccessibleName");
			string text= resources.GetString("Text");
			if (text != null)
				control.Text= text;
			value= resources.GetObject("Anchor");
			if (value != null)
				control.Anchor= ((System.Windows.Forms.AnchorStyles)(value));
			value= resources.GetObject("Cursor");
			if (value != null)
				control.Cursor= ((System.Windows.Forms.Cursor)(value));
			value= resources.GetObject("Dock");
			if (value != null)
				control.Dock= ((System.Windows.Forms.DockStyle)(value));
			value= resources.GetObject("Enabled");
			if (value != null)
				control.Enabled= ((bool)(value));
			value= resources.GetObject("Font");
			if (value != null)
				control.Font= ((System.Drawing.Font)(value));
			value= resources.GetObject("ImeMode");
			if (value != null)
				control.ImeMode= ((System.Windows.Forms.ImeMode)(value));
			value= resources.GetObject("RightToLeft");
			if (value != null)
				control.RightToLeft= ((System.Windows.Forms.RightToLeft)(value));
			value= resources.GetObject("Visible");
			if (value != null)
				control.Visible= ((bool)(value));
			// The control takes the name set by the most recent SetComponentName call, so callers
			// must set the name before calling this.
			control.Name= resources.ComponentName;
			// Scales position and size from the 96 DPI layout in the resources to the screen. For
			// example, at 144 DPI the factor is 1.5, so a 100x20 control at (10,8) becomes 150x30
			// at (15,12).
			if (ScaleInfoBase.ScreenDpi != 96) {
				float scale= (float)(ScaleInfoBase.ScreenDpi/96d);
				control.Scale(new SizeF(scale,scale));
			}
			#endregion
		}

		/// <summary>
		/// Builds a group box and adds the given child controls to it. TabStop is forced off so the
		/// group box itself is skipped in tab order.
		/// </summary>
		internal static GroupBox CreateGroupBox(ResourceContext resources,string name,Control[] controls)
		{
			#region OptionsDialog.GroupBox Definition

			GroupBox ctrl= new GroupBox();
			// SetComponentName(name) is called before ApplyControlProperties on every factory path. Each factory
			// follows this order.
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			ctrl.TabStop= false;
			ctrl.SuspendLayout();
			// Children are added after ApplyControlProperties has scaled the group box.
			// Control.Scale also scales child controls, so adding them earlier would scale
			// children again that their own factories have already scaled.
			ctrl.Controls.AddRange(controls);
			ctrl.ResumeLayout();
			return ctrl;
			#endregion
		}
		internal static Label CreateLabel(ResourceContext resources,string name)
		{
			#region OptionsDialog.Label Definition

			Label ctrl= new Label();
			resources.SetComponentName(name);
			// AutoSize is read before ApplyControlProperties, so it is already set when Size and
			// Text from the resources are applied.
			object value= resources.GetObject("AutoSize");
			if (value != null)
				ctrl.AutoSize= ((bool)(value));
			ApplyControlProperties(resources,(Control)ctrl);
			value= resources.GetObject("Image");
			if (value != null)
				ctrl.Image= ((System.Drawing.Image)(value));
			value= resources.GetObject("ImageAlign");
			if (value != null)
				ctrl.ImageAlign= ((System.Drawing.ContentAlignment)(value));
			value= resources.GetObject("ImageIndex");
			if (value != null)
				ctrl.ImageIndex= ((int)(value));
			value= resources.GetObject("TextAlign");
			if (value != null)
				ctrl.TextAlign= ((System.Drawing.ContentAlignment)(value));
			return ctrl;
			#endregion
		}
		/// <summary>
		/// Unlike most factories here, this one is used by InitializeComponent itself, for the OK,
		/// Cancel and Apply buttons.
		/// </summary>
		internal static Button CreateButton(ResourceContext resources,string name)
		{
			#region OptionsDialog.Button Definition

			Button ctrl= new Button();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("FlatStyle");
			if (value != null)
				ctrl.FlatStyle= ((System.Windows.Forms.FlatStyle)(value));
			value= resources.GetObject("Image");
			if (value != null)
				ctrl.Image= ((System.Drawing.Image)(value));
			value= resources.GetObject("ImageAlign");
			if (value != null)
				ctrl.ImageAlign= ((System.Drawing.ContentAlignment)(value));
			value= resources.GetObject("ImageIndex");
			if (value != null)
				ctrl.ImageIndex= ((int)(value));
			value= resources.GetObject("TextAlign");
			if (value != null)
				ctrl.TextAlign= ((System.Drawing.ContentAlignment)(value));
			return ctrl;
			#endregion
		}
		/// <summary>
		/// Builds the dialog's tab control. SelectedIndex from the resources is applied here, but
		/// the constructor later overrides it with pageIndex.
		/// </summary>
		static TabControl CreateTabControl(ResourceContext resources,string name)
		{
			#region OptionsDialog.TabControl Definition
			TabControl ctrl= new TabControl();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("Alignment");
			if (value != null)
				ctrl.Alignment= ((System.Windows.Forms.TabAlignment)(value));
			value= resources.GetObject("Appearance");
			if (value != null)
				ctrl.Appearance= ((System.Windows.Forms.TabAppearance)(value));
			value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("ItemSize");
			if (value != null)
				ctrl.ItemSize= ((System.Drawing.Size)(value));
			value= resources.GetObject("Padding");
			if (value != null)
				ctrl.Padding= ((System.Drawing.Point)(value));
			value= resources.GetObject("SelectedIndex");
			if (value != null)
				ctrl.SelectedIndex= ((int)(value));
			value= resources.GetObject("ShowToolTips");
			if (value != null)
				ctrl.ShowToolTips= ((bool)(value));
			return ctrl;
			#endregion
		}
		/// <summary>
		/// Shared by the plain and command combo box factories, so both get the same resource
		/// handling and the same forced DropDownList style.
		/// </summary>
		static void ApplyComboBoxProperties(ComboBox comboBox,ResourceContext resources,string name)
		{
			#region OptionsDialog.ComboBox Definition
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)comboBox);
			object value= resources.GetObject("BackgroundImage");
			if (value != null)
				comboBox.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("IntegralHeight");
			if (value != null)
				comboBox.IntegralHeight= ((bool)(value));
			value= resources.GetObject("MaxLength");
			if (value != null)
				comboBox.MaxLength= ((int)(value));
			value= resources.GetObject("ItemHeight");
			// ItemHeight is converted with LogicalToScreen rather than by Control.Scale, because
			// Scale does not change item height.
			if (value != null)
				comboBox.ItemHeight= ScaleInfoBase.LogicalToScreen((int)(value));
			value= resources.GetObject("MaxDropDownItems");
			if (value != null)
				comboBox.MaxDropDownItems= ((int)(value));
			// Set after all resource values, so no resource can make the combo box editable.
			comboBox.DropDownStyle= ComboBoxStyle.DropDownList;
			#endregion
		}
		internal static ComboBox CreateComboBox(ResourceContext resources,string name)
		{
			ComboBox comboBox= new ComboBox();
			ApplyComboBoxProperties(comboBox,resources,name);
			return comboBox;
		}
		internal static CommandComboBox CreateCommandComboBox(ResourceContext resources,string name,CommandCollection commands,int firstCommand,int lastCommand,int selectedCommand)
		{
			CommandComboBox comboBox= new CommandComboBox(commands);
			ApplyComboBoxProperties(comboBox,resources,name);
			// Items are built after the properties are applied, so the resource settings are in
			// place before the list is filled.
			comboBox.RebuildItems(firstCommand,lastCommand,selectedCommand);
			return comboBox;
		}
		/// <summary>
		/// Applies only the common control properties; the drop-down gets its command range through
		/// its constructor.
		/// </summary>
		internal static CommandDropDown CreateCommandControl(ResourceContext resources,string name,CommandCollection commands,int firstCommand,int lastCommand)
		{
			CommandDropDown ctrl= new CommandDropDown(commands,firstCommand,lastCommand);
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			return ctrl;
		}
		/// <summary>
		/// Fills the combo box from numbered strings. It reads the prefix followed by 0, 1, 2, and
		/// so on, and stops at the first key that is missing. For example, with prefix "Item", if
		/// "Item0" and "Item1" exist but "Item2" does not, the box gets two items. A missing
		/// "Item0" leaves it empty, and any keys after a gap are never read.
		/// </summary>
		internal static ComboBox CreateItemComboBox(ResourceContext resources,string name,ResourceSet itemResources,string itemPrefix)
		{
			ComboBox comboBox= CreateComboBox(resources,name);
			ComboBox.ObjectCollection items= comboBox.Items;
			StringBuilder idBuilder= new StringBuilder(itemPrefix);
			int itemIdLen= itemPrefix.Length;
			for (int itemIdIndex= 0; ; itemIdIndex++) {
				// Cuts the builder back to just the prefix before appending the next number, so
				// each key is the prefix plus exactly one index.
				idBuilder.Length= itemIdLen;
				string itemName= itemResources.GetString(idBuilder.Append(itemIdIndex).ToString());
				if (itemName == null)
					break;
				items.Add(itemName);
			}
			return comboBox;
		}
		internal static CheckBox CreateCheckBox(ResourceContext resources,string name)
		{
			#region OptionsDialog.CheckBox Definition

			CheckBox ctrl= new CheckBox();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("Appearance");
			if (value != null)
				ctrl.Appearance= ((System.Windows.Forms.Appearance)(value));
			value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("CheckAlign");
			if (value != null)
				ctrl.CheckAlign= ((System.Drawing.ContentAlignment)(value));
			value= resources.GetObject("FlatStyle");
			if (value != null)
				ctrl.FlatStyle= ((System.Windows.Forms.FlatStyle)(value));
			value= resources.GetObject("Image");
			if (value != null)
				ctrl.Image= ((System.Drawing.Image)(value));
			value= resources.GetObject("ImageAlign");
			if (value != null)
				ctrl.ImageAlign= ((System.Drawing.ContentAlignment)(value));
			value= resources.GetObject("ImageIndex");
			if (value != null)
				ctrl.ImageIndex= ((int)(value));
			value= resources.GetObject("TextAlign");
			if (value != null)
				ctrl.TextAlign= ((System.Drawing.ContentAlignment)(value));
			return ctrl;
			#endregion
		}
		internal static RadioButton CreateRadioButton(ResourceContext resources,string name)
		{
			#region OptionsDialog.RadioButton Definition

			RadioButton ctrl= new RadioButton();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("Appearance");
			if (value != null)
				ctrl.Appearance= ((System.Windows.Forms.Appearance)(value));
			value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("CheckAlign");
			if (value != null)
				ctrl.CheckAlign= ((System.Drawing.ContentAlignment)(value));
			value= resources.GetObject("FlatStyle");
			if (value != null)
				ctrl.FlatStyle= ((System.Windows.Forms.FlatStyle)(value));
			value= resources.GetObject("Image");
			if (value != null)
				ctrl.Image= ((System.Drawing.Image)(value));
			value= resources.GetObject("ImageAlign");
			if (value != null)
				ctrl.ImageAlign= ((System.Drawing.ContentAlignment)(value));
			value= resources.GetObject("ImageIndex");
			if (value != null)
				ctrl.ImageIndex= ((int)(value));
			value= resources.GetObject("TextAlign");
			if (value != null)
				ctrl.TextAlign= ((System.Drawing.ContentAlignment)(value));
			return ctrl;
			#endregion
		}
		internal static TextBox CreateTextBox(ResourceContext resources,string name)
		{
			#region OptionsDialog.TextBox Definition
			// As with labels, AutoSize is applied before the Size from the common properties.
			TextBox ctrl= new TextBox();
			resources.SetComponentName(name);
			object value= resources.GetObject("AutoSize");
			if (value != null)
				ctrl.AutoSize= ((bool)(value));
			ApplyControlProperties(resources,(Control)ctrl);
			value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("TextAlign");
			if (value != null)
				ctrl.TextAlign= ((System.Windows.Forms.HorizontalAlignment)(value));
			value= resources.GetObject("MaxLength");
			if (value != null)
				ctrl.MaxLength= ((int)(value));
			value= resources.GetObject("Multiline");
			if (value != null)
				ctrl.Multiline= ((bool)(value));
			// The resource value must be a boxed char; a string value would fail this cast.
			value= resources.GetObject("PasswordChar");
			if (value != null)
				ctrl.PasswordChar= ((char)(value));
			value= resources.GetObject("ScrollBars");
			if (value != null)
				ctrl.ScrollBars= ((System.Windows.Forms.ScrollBars)(value));
			value= resources.GetObject("WordWrap");
			if (value != null)
				ctrl.WordWrap= ((bool)(value));
			return ctrl;
			#endregion
		}
		internal static Panel CreatePanel(ResourceContext resources,string name)
		{
			#region OptionsDialog.Panel Definition

			Panel ctrl= new Panel();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("AutoScroll");
			if (value != null)
				ctrl.AutoScroll= ((bool)(value));
			value= resources.GetObject("AutoScrollMargin");
			if (value != null)
				ctrl.AutoScrollMargin= ((System.Drawing.Size)(value));
			value= resources.GetObject("AutoScrollMinSize");
			if (value != null)
				ctrl.AutoScrollMinSize= ((System.Drawing.Size)(value));
			value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			return ctrl;
			#endregion
		}
		internal static NumericUpDown CreateNumericUpDown(ResourceContext resources,string name)
		{
			#region OptionsDialog.NumericUpDown Definition

			NumericUpDown ctrl= new NumericUpDown();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("TextAlign");
			if (value != null)
				ctrl.TextAlign= ((System.Windows.Forms.HorizontalAlignment)(value));
			value= resources.GetObject("ThousandsSeparator");
			if (value != null)
				ctrl.ThousandsSeparator= ((bool)(value));
			value= resources.GetObject("UpDownAlign");
			if (value != null)
				ctrl.UpDownAlign= ((System.Windows.Forms.LeftRightAlignment)(value));
			return ctrl;
			#endregion
		}
		internal static PictureBox CreatePictureBox(ResourceContext resources,string name)
		{
			#region OptionsDialog.PictureBox Definition
			PictureBox ctrl= new PictureBox();
			resources.SetComponentName(name);
			ApplyControlProperties(resources,(Control)ctrl);
			object value= resources.GetObject("BackgroundImage");
			if (value != null)
				ctrl.BackgroundImage= ((System.Drawing.Image)(value));
			value= resources.GetObject("Image");
			if (value != null)
				ctrl.Image= ((System.Drawing.Image)(value));
			value= resources.GetObject("SizeMode");
			if (value != null)
				ctrl.SizeMode= ((System.Windows.Forms.PictureBoxSizeMode)(value));
			// Picture boxes are display-only, so TabStop is forced off whatever the resources say.
			ctrl.TabStop= false;
			return ctrl;
			#endregion
		}
		#endregion
		#region Button Events
		/// <summary>
		/// Validates every flagged page first and saves only if all of them pass, so a failed
		/// CanSave leaves every page unsaved. Returns false when validation fails or when the chart
		/// handles the select-object command, and true otherwise.
		/// </summary>
		bool ApplyChanges()
		{
			for (int i= 0, to= pages.Length; i < to; ++i)
				if (pageLoaded[i])
					if (!pages[i].CanSave())
						return false;
			for (int i= 0, to= pages.Length; i < to; ++i)
				if (pageLoaded[i])
					pages[i].SaveChanges();
			Chart chart= chartObject as Chart;
			if (chart != null) {
				// Passes the edited object to the chart as a select command. uiObject must
				// implement IHitTestElement whenever chartObject is a Chart, or this cast throws.
				CommandUIEventArgs commandArgs= new CommandUIEventArgs(ChartSubCommand.cmdSelectObject,(IHitTestElement)uiObject);
				chart.OnInternalCommand(commandArgs);
				// A handled command cancels the rest of the apply: the pages are already saved,
				// but the changed-by-user event is not raised and OK keeps the dialog open.
				if (commandArgs.Handled)
					return false;
			}
			if (chart != null)
				chart.RaiseChangedByUser();
			return true;
		}
		void OnOkClick(object sender,System.EventArgs e)
		{
			// The dialog closes only when ApplyChanges succeeds, so a page that fails validation
			// keeps the user in the dialog.
			if (ApplyChanges())
				Close();
		}
		void OnApplyClick(object sender,System.EventArgs e)
		{
			// The result is ignored; Apply always leaves the dialog open whether or not the
			// changes were saved.
			ApplyChanges();
		}

		/// <summary>
		/// Closes without calling SaveChanges, so edits not yet applied are dropped.
		/// </summary>
		void OnCancelClick(object sender,System.EventArgs e)
		{
			Close();
		}
		#endregion
		#endregion
		#region Private members
		#region Fields
		TabControl tabPages;
		Button btnOk;
		Button btnCancel;
		Button btnApply;
		/// <summary>
		/// Disposed in Dispose when it is not null.
		/// </summary>
		Container components;
		/// <summary>
		/// Set only in the constructor, to the starting page index.
		/// </summary>
		int currentPage;
		/// <summary>
		/// Parallel to pages. A true entry means that page is included when ApplyChanges validates
		/// and saves.
		/// </summary>
		bool[] pageLoaded;
		/// <summary>
		/// May be any object; the chart-specific steps in ApplyChanges run only when it is a Chart.
		/// </summary>
		object chartObject;
		OptionsPage[] pages;
		ResourceSet resourceSet;
		IUIObject uiObject;
		#endregion
		#endregion
	}
	#endregion
}
