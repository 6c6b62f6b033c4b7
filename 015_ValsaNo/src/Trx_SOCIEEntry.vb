' Declares the designer-managed part of a form class derived from DrateTix.bsForm. It holds the
' form's controls (number boxes, labels, tab pages, blend panels, entry grids, buttons, a link
' label) as WithEvents fields, plus private per-instance state for the other partial parts of the
' class to share. The constructor must run InitializeComponent before the controls are used, and
' Dispose releases the component container before handing off to the base form.
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_SOCIEEntry
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler with a Handles clause on one of
    ''' them is attached when the field is assigned and detached when it is reassigned or set to
    ''' Nothing.
    ''' </summary>
    Friend WithEvents txtBeginTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents txtEndJournalEntries As DrateTix.FMerge_NumberBox
    Friend WithEvents txtEndTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents txtOpenDisposal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOpenDisposal As System.Windows.Forms.Label
    Friend WithEvents txtBeginDisposal As DrateTix.FMerge_NumberBox
    Friend WithEvents tabpTransfer As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTransfer As VbPowerPack.BlendPanel
    Friend WithEvents dgvTransferTop As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtTransferTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTransferTotal As System.Windows.Forms.Label
    Friend WithEvents llblOCITranx As System.Windows.Forms.LinkLabel
    Friend WithEvents tabpPL As System.Windows.Forms.TabPage
    Friend WithEvents bpnlPL As VbPowerPack.BlendPanel
    Friend WithEvents txtPLTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblPLHeader As System.Windows.Forms.Label
    Friend WithEvents txtTotalPL As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalSOCIETranx As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalOCITranx As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalPYAdj As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalAdjustment As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTotalPL As System.Windows.Forms.Label
    Friend WithEvents lblTotalSOCIETranx As System.Windows.Forms.Label
    Friend WithEvents lblTotalOCITranx As System.Windows.Forms.Label
    Friend WithEvents lblTotalPYAdj As System.Windows.Forms.Label
    Friend WithEvents lblTotalAdjustment As System.Windows.Forms.Label
    Friend WithEvents lblPLSign As System.Windows.Forms.Label
    Friend WithEvents lblSOCIETranxSign As System.Windows.Forms.Label
    Friend WithEvents lblOCITranxSign As System.Windows.Forms.Label
    Friend WithEvents lblPYAdjSign As System.Windows.Forms.Label
    Friend WithEvents lblAdjustmentSign As System.Windows.Forms.Label
    Friend WithEvents btnPL As System.Windows.Forms.Button
    Friend WithEvents lblPL As System.Windows.Forms.Label
    Friend WithEvents lblTransferData As System.Windows.Forms.Label
    Friend WithEvents dgvTransferBottom As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblTransferCoressponding As System.Windows.Forms.Label
    Friend WithEvents btnTransferClearPost As System.Windows.Forms.Button
    Friend WithEvents btnTransfer As System.Windows.Forms.Button
    Friend WithEvents lblReconciliationSign As System.Windows.Forms.Label
    Friend WithEvents lblReconciliationTotal As System.Windows.Forms.Label
    Friend WithEvents txtTotalReconciliation As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTransferSign As System.Windows.Forms.Label
    Friend WithEvents lblTotalTransfer As System.Windows.Forms.Label
    Friend WithEvents txtTotalTransfer As DrateTix.FMerge_NumberBox
    Friend WithEvents lblPLNote As System.Windows.Forms.Label
    Friend WithEvents txtPYAdjBFTotal As DrateTix.FMerge_NumberBox

#Region "Module Varibales Declaration"
    ''' <summary>
    ''' Each form instance creates its own business objects here, so their state is not shared
    ''' between two open copies of the form.
    ''' </summary>
    Private pclsTrxSOCIEEntry As New clsTrxSOCIEEntry
    Private pclsCashFlowStatement As New clsCashFlowStatement
    Private pclsTrxSOCIEEntryTemplate As New clsTrxSOCIEEntryTemplate
    Private mblnDirty As clsData.Modified
    Public sFinCode As String
    Private iCurRow As Integer
    Private iDeleteDirty As Integer
    Private ErrorProvider As New ErrorProvider
    Private iClickTime As Integer
    ''' <summary>
    ''' This flag starts True for every new instance, and bCellIsChange starts False, so any code
    ''' that reads them sees these values until something else assigns them.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private bCellIsChange As Boolean = False
    ''' <summary>
    ''' The grid is created when the form object is constructed, not by the designer, so it is
    ''' separate from the grids placed on the tab pages.
    ''' </summary>
    Private dsData As New DataGridView
    Dim lFilter As String
    Dim dtTable As DataTable
#End Region

    ''' <summary>
    ''' InitializeComponent has to be called first, because every WithEvents control field is
    ''' Nothing until it runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only on an explicit Dispose call. The check on components
        ' guards the case where the container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup always runs, whatever the disposing flag is or whether
        ' components exist.
        MyBase.Dispose(disposing)
    End Sub

End Class
