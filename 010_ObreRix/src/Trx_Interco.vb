' Declares the designer half of an intercompany transaction form: its lookup, grid and tab
' controls, the business objects it calls, and flags for edits and loading. The constructor calls
' InitializeComponent. Teardown runs in two places: the Dispose override releases the component
' container before the base form, and the Disposed handler disposes the mdiMain instance each form
' creates.
Imports FMergeControl.clsCommon
Imports FMergeBusiness.clsTrxInterco
Imports FMergeBusiness.clsCOA
Imports FMergeControl
Imports FMergeBusiness.clsEntity

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_Interco
    Inherits bsForm

    ''' <summary>
    ''' Stays Nothing when the designer added no components, which the Dispose override checks.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboAllocateSegment As DrateTix.FMerge_LookUp
    Friend WithEvents lblAllocateSegment As System.Windows.Forms.Label
    Friend WithEvents cboSegmentAllocateVariance As DrateTix.FMerge_LookUp
    Friend WithEvents lblSegmentAllocateVariance As System.Windows.Forms.Label
    Friend WithEvents dgCOA As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabpCOALedger As System.Windows.Forms.TabPage
    Friend WithEvents dgCOALedger As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabpSetting As System.Windows.Forms.TabPage
    Friend WithEvents lblJournalSetting As System.Windows.Forms.Label
    Friend WithEvents lblJournalSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents lblBottomLine As System.Windows.Forms.Label
    Friend WithEvents lblTopLine As System.Windows.Forms.Label
    Friend WithEvents chkRevenueEntitySegment As System.Windows.Forms.CheckBox

    Private pclsTrxInterco As New FMergeBusiness.clsTrxInterco
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsAutomationIntercoElimination As New ValsaNo.clsAutomationIntercoElimination

    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private sInterCoCode As String
    Private sInterCoCopyCode As String
    Private DeleteDirty As Integer
    Private bIsFormLoad As Boolean = True
    Private bExitLoad As Boolean = False
    Private fMdiForm As New mdiMain
    Private ClickTime As Integer
    Dim DsCoa As New DataSet("COA")
    ''' <summary>
    ''' Both tables belong to the one DataSet named COA; Tables.Add returns each new table, which
    ''' these fields keep.
    ''' </summary>
    Dim dtCOA As DataTable = DsCoa.Tables.Add("COA")
    Dim dtCOAContra As DataTable = DsCoa.Tables.Add("COAContra")
    Dim form As New FolderBrowserDialog

    Private Sub Trx_Interco_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The mdiMain instance is built by a field initializer, so this form owns it and releases
        ' it here.
        fMdiForm.Dispose()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whatever the checks above decide, so the base form always frees its own resources
        ' last.
        MyBase.Dispose(disposing)
    End Sub
End Class
