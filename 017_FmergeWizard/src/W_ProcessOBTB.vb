' Declares the fields and lifecycle members of a Windows Forms wizard window: many group boxes,
' blend panels, labels, buttons, grid controls, number boxes and a lookup, plus an error provider
' and a file dialog. It also keeps four business-layer objects and three pieces of per-form state.
' The constructor builds the control tree. Dispose releases the designer's component container and
' then the form itself. Every control is held in a Friend WithEvents field, so handlers can attach
' to the controls' events through Handles clauses.
Imports DrateTix
Imports ValsaNo.clsDataGridView.clsDatagridView
Imports ValsaNo.clsDBDate
Imports ValsaNo.clsgroup
Imports ValsaNo.contra.clsEntryBusiness
Imports ValsaNo
Imports FMergeBusiness
Imports FMergeBusiness.clsEntryBusiness.clsTBEntry
Imports FMergeBusiness.clsEntryBusiness
Imports FMergeBusiness.clsEntryBusiness.clsEntry
Imports Microsoft.Reporting.WinForms
Imports FmergeReport.clsStoreProcedureReport
Imports System.Threading.Thread
Imports FMergeBusiness.clsReportDBLogic
Imports ValsaNo.clsDBConvert
Imports FMergeBusiness.clsWProcessTB

Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.XlUnderlineStyle
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Microsoft.Office.Interop.Excel.XlColorIndex
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports FMergeBusiness.ModuleFunction

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field wires any Handles-clause handler to whatever instance the field
    ''' currently holds; assigning a new control to the field moves those handlers to it, and
    ''' setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents btnProgress As System.Windows.Forms.Button
    Friend WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpImportStep2 As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    ''' <summary>
    ''' The grids, number boxes and lookup are types from the imported DrateTix library, not
    ''' standard WinForms controls, so their behaviour comes from that library.
    ''' </summary>
    Friend WithEvents dgvImportedTB As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnNextImportStep2 As System.Windows.Forms.Button
    Friend WithEvents btnBackImportStep2 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents grpErrorList As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents dgvErrorList As DrateTix.FMerge_DataGridView
    Friend WithEvents btnErrorList As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents grpFinished As System.Windows.Forms.GroupBox
    Friend WithEvents btnFinished As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because this dialog is a field, one instance is reused across openings, so settings such as
    ''' the last chosen folder or filter persist for the life of the form.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grpbTBForex As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents btnTBForexBack As System.Windows.Forms.Button
    Friend WithEvents dgvTBForex As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents btnForexTBNext As System.Windows.Forms.Button
    Friend WithEvents txtDifferences As DrateTix.FMerge_NumberBox
    Friend WithEvents pnlExchangeDiff As System.Windows.Forms.Panel
    Friend WithEvents lblExchangeDifference02 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents lblExchangeDifference As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtExcDiff As DrateTix.FMerge_NumberBox
    Friend WithEvents dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents dgvTBForexImported As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblPercentageShareholding As System.Windows.Forms.Label
    Friend WithEvents cboPercentageShareholding As DrateTix.FMerge_LookUp
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button
    Friend WithEvents btnPosting As System.Windows.Forms.Button
    Friend WithEvents btnExportEquityMov As System.Windows.Forms.Button

#Region "Declaration"
    ''' <summary>
    ''' These field initializers run inside the constructor before InitializeComponent, so the
    ''' objects already exist if a control event fires while the form is being built; each form
    ''' instance gets its own set.
    ''' </summary>
    Private pclsWProcessOBTB As New clsWProcessOBTB
    Private pclsWProcessTB As New clsWProcessTB
    Private pclsCOA_LevelFour As New clsCOA_LevelFour
    Private pclsJournal As New clsJournalEntry

    ''' <summary>
    ''' iImportError starts at 0 for each new form, while TbType and lExcelDataset start as Nothing;
    ''' any code reading the latter two must handle Nothing until they are assigned.
    ''' </summary>
    Dim iImportError As Integer = 0
    Dim TbType As String
    Dim lExcelDataset As DataSet
#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls and assigns them to the WithEvents fields above, so
    ''' any code that touches a control must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called explicitly, not from the finalizer, and
        ' managed components may only be released in that case; components stays Nothing when no
        ' designer component needed a container, hence the null check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the form's own window handle and
        ' child controls are released even when the finalizer is the caller.
        MyBase.Dispose(disposing)
    End Sub
End Class
