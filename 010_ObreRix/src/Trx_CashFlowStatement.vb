' Declares the designer half of a cash flow statement form built on bsForm: number boxes, labels
' and image buttons for forex and reconciliation amounts, plus per-form state such as the business
' objects and the owned mdiMain instance. The constructor builds the controls through
' InitializeComponent. Disposal runs in two stages: the components container is disposed first,
' then the base class, which raises Disposed and lets this form dispose its mdiMain.
Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_CashFlowStatement
    Inherits bsForm

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields stay Nothing until InitializeComponent assigns them, so handlers for them
    ''' fire only after construction.
    ''' </summary>
    Friend WithEvents txtCashFlowForex As DrateTix.FMerge_NumberBox
    Friend WithEvents txtReconciliationMIAcqDisp As DrateTix.FMerge_NumberBox
    Friend WithEvents txtReconciliationNonCash As DrateTix.FMerge_NumberBox
    Friend WithEvents txtReconciliationTrf As DrateTix.FMerge_NumberBox
    Friend WithEvents txtReconciliationMovement As DrateTix.FMerge_NumberBox
    Friend WithEvents lblReconciliationMIAcqDisp As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationNonCash As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationTrf As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationMovement As System.Windows.Forms.Label
    Friend WithEvents lblEndSign As System.Windows.Forms.Label
    Friend WithEvents lblResultSign As System.Windows.Forms.Label
    Friend WithEvents lblForexSign As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationMIAcqDispSign As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationNonCashSign As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationTrfSign As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationMovementSign As System.Windows.Forms.Label
    Friend WithEvents btnReconciliationReport As VbPowerPack.ImageButton
    Friend WithEvents btnTBForexReport As VbPowerPack.ImageButton
    Friend WithEvents btnCFForexReport As VbPowerPack.ImageButton
    Friend WithEvents lblCashFlowSubGroupForex As System.Windows.Forms.Label
    Friend WithEvents txtCashFlowSubGroupForex As DrateTix.FMerge_NumberBox
    Friend WithEvents btnCFSubGroupForexReport As VbPowerPack.ImageButton

    Private pclsCashFlowStatement As New FMergeBusiness.clsCashFlowStatement
    Dim pclsCashFlowTemplate As New FMergeBusiness.clsCashFlowTemplate
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    Public sFinCode As String
    Dim iCurRow As Integer
    Dim DeleteDirty As Integer
    ''' <summary>
    ''' Each form creates its own mdiMain with New and disposes it on Disposed, so assigning another
    ''' instance here leaves the first one undisposed by this form.
    ''' </summary>
    Public fMdiForm As New mdiMain
    Dim ClickTime As Integer
    Private bIsLoadForm As Boolean = True
    Private bCellIsChange As Boolean = False
    Private numPrevious As Double
    Public sPeriod As String
    Private form As New FolderBrowserDialog
    Private dsData As New DataGridView
    Private lFilter As String
    Private dtTable As DataTable

    Private Sub Trx_CashFlowStatement_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' InitializeComponent has to run before any control field is read.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when no component needs a container, and disposing is False on
        ' the finalizer path, where managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, and it raises the Disposed event handled above.
        MyBase.Dispose(disposing)
    End Sub

End Class
