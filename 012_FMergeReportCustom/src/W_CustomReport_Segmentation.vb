' Defines the Windows form behind a segmentation custom-report wizard: its wizard pages, labels,
' entry grids, report viewer, export and import buttons, folder picker, checkboxes and filter-type
' radio buttons. Every control is a WithEvents field, so Handles clauses in other parts of this
' partial class can attach to its events. Business-layer helper objects are built as field
' initializers, which run before the constructor body calls InitializeComponent. Dispose then
' releases the components container before handing off to the base form.
Imports DrateTix.UI.Wizard
Imports FMergeBusiness
Imports FMergeBusiness.clsGroup
Imports MelbeTor
Imports DrateTix.UI.Popup
Imports Microsoft.Reporting.WinForms
Imports FMergeReport.clsW_CustomReportSegment

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_CustomReport_Segmentation
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents dgListReport As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblReportCode As System.Windows.Forms.Label
    Friend WithEvents txtReportCode As DrateTix.FMerge_TextBox
    ''' <summary>
    ''' Preview control from Microsoft.Reporting.WinForms, which renders a report inside the form.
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
    Friend WithEvents ImgBtnExport As VbPowerPack.ImageButton
    Friend WithEvents ImgBtnImport As VbPowerPack.ImageButton
    ''' <summary>
    ''' Lets the user pick a folder; nothing in this part shows it or reads the chosen path.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectReportGrpLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectProcessOptionLine As System.Windows.Forms.Label
    Friend WithEvents WizardCapitalExpenditure As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblCapitalExpenditureMain As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents lblCapitalExpenditureText As System.Windows.Forms.Label
    Friend WithEvents dgCapitalExpenditure As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' The three radio buttons share this group box as their container, so WinForms lets only one
    ''' of them be checked at a time.
    ''' </summary>
    Friend WithEvents GrpType As System.Windows.Forms.GroupBox
    Friend WithEvents rdAssets As System.Windows.Forms.RadioButton
    Friend WithEvents rdLocation As System.Windows.Forms.RadioButton
    Friend WithEvents rdIndustries As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilterType As System.Windows.Forms.Label
    Friend WithEvents chkCapitalExpenditure As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These four objects are created with New as the form is built. They already exist before
    ''' InitializeComponent runs, so code triggered while the controls are being set up can use
    ''' them.
    ''' </summary>
    Dim pclsWCustomReportSegment As New clsW_CustomReportSegment
    Dim pclsWCustomReport As New clsW_CustomReport
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' These fields have no initializer and stay Nothing until assigned elsewhere, so code that
    ''' reads them must first check they have been set.
    ''' </summary>
    Dim objCustomReportDetail As Trx_CustomReport_Detail
    Dim stringName As String
    Dim dtblExtra As DataTable
    Private sCurrentRowRangeType As String
    Private pclsEntity As New FMergeBusiness.clsEntity

    ''' <summary>
    ''' The controls are created and laid out only by InitializeComponent, so no control field may
    ''' be used before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit dispose (disposing True) and when the
        ' container exists. MyBase.Dispose runs in every case so the base form can free its own
        ' handles.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
