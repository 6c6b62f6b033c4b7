' Declares a Windows Forms window for listing custom reports: a grid, a report-code text box, a
' report preview viewer, a wizard finish page, import and export image buttons with a folder
' browser, and a remove-zero check box, plus business-class instances for profit and loss, balance
' sheet, budget and entity data. The constructor builds the controls through InitializeComponent,
' and Dispose releases the component container.
Imports DrateTix
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_CustomReport_List
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when Dispose is called from code (disposing is True), and
        ' only if it was ever created, since it can be Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents dgListReport As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtReportCode As DrateTix.FMerge_TextBox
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
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectReportGrpLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectProcessOptionLine As System.Windows.Forms.Label

    ''' <summary>
    ''' Field initializers like this run before the constructor body, so these business objects
    ''' already exist when InitializeComponent runs.
    ''' </summary>
    Public pclsWCustomReport As New clsW_CustomReport
    Private pclsProfitLoss As New clsProfitLoss
    Private pclsBalanceSheet As New clsBalanceSheet
    Private pclsBudgetReport As New LorbeFen.clsBudgetReport
    Private pclsBudgetBS As New LorbeFen.clsBudget_BS
    ''' <summary>
    ''' No New here, so this field stays Nothing until something assigns it.
    ''' </summary>
    Private objCustomReportDetail As Trx_CustomReport_Detail
    Private stringName As String
    ''' <summary>
    ''' Public and not initialized, so it is Nothing until a caller assigns a table.
    ''' </summary>
    Public dtblExtra As DataTable
    Private sCurrentRowRangeType As String
    Private pclsEntity As New FMergeBusiness.clsEntity

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
