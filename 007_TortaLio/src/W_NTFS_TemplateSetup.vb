' Declares the controls and shared private state of one part of a partial Windows Forms class:
' labels, panels, check boxes, text boxes, lookups, a data grid, a report viewer, a folder dialog
' and several wizard pages, plus Boolean flags, DataTable references and header and comment
' strings. Nothing here creates or wires anything, so every field holds its type's default
' (Nothing or False) until an instance or value is assigned. Members that read these fields must
' therefore run after that assignment. Because the controls are WithEvents, any Handles method
' follows whichever instance a field currently holds.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.SharedFunction
Imports FMergeBusiness.clsValidation
Imports FMergeBusiness.clsEntity.CategoryType
Imports FMergeBusiness.clsEntity
Imports FM_Common.clsPBCReportData
Imports FM_Common.clsStandardReport_Layout
Imports TortaLio.SharedFunction
Imports FMergeBusiness.clsFinanceEntity.Year
Imports FMergeBusiness.clsFinanceEntity.Period
Imports FMergeBusiness.clsFinanceEntity.Access
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_NTFS_TemplateSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IContainer disposes every component added to it when the container itself is disposed, so
    ''' this field is where designer-created components are tracked for cleanup.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method declared with Handles on one of these fields receive that control's
    ''' events. Assigning another instance to the field moves those handlers from the old control to
    ''' the new one. Friend makes each control reachable from any code in the same assembly, not
    ''' only from this form.
    ''' </summary>
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents dgListReport As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblReportCode As System.Windows.Forms.Label
    Friend WithEvents txtReportCode As DrateTix.FMerge_TextBox
    ''' <summary>
    ''' A ReportViewer shows nothing until it is given a report definition and its data sources and
    ''' RefreshReport is called. Changing the data afterwards needs another RefreshReport before the
    ''' change is seen.
    ''' </summary>
    Friend WithEvents rptPreview As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents WizardFinish As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when a folder is confirmed. After a cancel,
    ''' SelectedPath keeps its earlier value, so it should be read only on OK.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents lblInformationOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectProcessOptionLine As System.Windows.Forms.Label
    Friend WithEvents WizardExtraInfor As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblExtraInforLine As System.Windows.Forms.Label
    Friend WithEvents lblCommentOne As System.Windows.Forms.Label
    Friend WithEvents txtCommentOne As DrateTix.FMerge_TextBox
    Friend WithEvents lblExtraInforDetail As System.Windows.Forms.Label
    Friend WithEvents lblExtraInforTitle As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblCommentTwo As System.Windows.Forms.Label
    Friend WithEvents txtCommentTwo As DrateTix.FMerge_TextBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtHeader As DrateTix.FMerge_TextBox
    Friend WithEvents chkAllowPreviousRpt As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents WizardCategory As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardSubCategory As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardSection As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardSubTranx As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label120 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Checked in code raises CheckedChanged exactly as a click does, so a Handles method
    ''' on any of these boxes also runs when code sets them. A handler that sets another box here
    ''' triggers that box's handler in turn.
    ''' </summary>
    Friend WithEvents chkCategoryLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents chkCategoryTypeSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubCatTypeSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubCatLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents chkSunTranxSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubTranxLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents cboTransaction As DrateTix.FMerge_LookUp
    Friend WithEvents lblTransaction As System.Windows.Forms.Label
    Friend WithEvents cboCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents chkShowHideCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkTranxAlternateText As System.Windows.Forms.CheckBox
    Friend WithEvents chkCategoryAlternateText As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowHiddenDesc As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowHiddenRow As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Dim at class level declares Private fields, and each Boolean here starts False, so a flag
    ''' that was never assigned reads the same as one that was explicitly cleared.
    ''' </summary>
    Dim blnRetrieveSubCategory As Boolean
    Dim blnMustInitializeSubCat As Boolean
    Dim blnRetrieveSubTranx As Boolean
    Dim blnMustInitializeSubTranx As Boolean
    Dim blnMustInitializeCriteria As Boolean

    ''' <summary>
    ''' This file has Option Strict Off, so values read from these tables can be assigned to typed
    ''' variables without an explicit cast. The conversion then happens at run time and throws
    ''' InvalidCastException when it fails. For example, assigning a DBNull cell to a String throws.
    ''' </summary>
    Dim dtblExtra As DataTable
    Dim dtblExtraOther As DataTable

    ''' <summary>
    ''' Like the two tables above, these start as Nothing, so touching Rows, Columns or Select on
    ''' one before a table is assigned throws NullReferenceException.
    ''' </summary>
    Dim dtblRowOption As DataTable
    Dim dtblSubCategory As DataTable
    Dim dtblSubTranx As DataTable
    Dim dtblNotesCell As DataTable

    ''' <summary>
    ''' These strings start as Nothing, not as text. String.IsNullOrEmpty and Len treat Nothing like
    ''' empty text, but calling an instance method such as Trim on Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Dim sHeader As String
    ''' <summary>
    ''' Joining Nothing with the &amp; operator yields the other operand unchanged, so these strings
    ''' can be concatenated into text without a guard; only member calls on them need one.
    ''' </summary>
    Dim sCommentOne As String
    Dim sCommentTwo As String

End Class
