' Declares part of a designer-generated form: two tab pages, two blend panels, two entry grids,
' labels and four number boxes, plus the private fields holding the form's state. It also has a
' constructor that builds the controls through InitializeComponent, and a Dispose that releases
' the form's component container.
Imports FMergeBusiness.clsData
Imports RalviRel.clsTools
Imports FMergeBusiness.clsQuery

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets other parts of this partial class attach handlers to these controls through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents TabCFManualGroup As System.Windows.Forms.TabPage
    Friend WithEvents TabCFManualEntity As System.Windows.Forms.TabPage
    Friend WithEvents bpnlManualForexGroup As VbPowerPack.BlendPanel
    Friend WithEvents lblManualForexGroupTotal As System.Windows.Forms.Label
    Friend WithEvents dgvCFManualForexGroup As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblManualForexGroupLine As System.Windows.Forms.Label
    Friend WithEvents lblManualForexGroup As System.Windows.Forms.Label
    Friend WithEvents bpnlManualForexEntity As VbPowerPack.BlendPanel
    Friend WithEvents txtManualForexEntityTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblManualForexEntityTotal As System.Windows.Forms.Label
    Friend WithEvents dgvManualForexEntity As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblManualForexEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblManualForexEntity As System.Windows.Forms.Label
    Friend WithEvents txtManualLocalForexGroupTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents txtManualForexGroupTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents txtManualLocalForexEntityTotal As DrateTix.FMerge_NumberBox

    Private pclsTrxCashFlowExtraEntry As New clsTrxCashFlowExtraEntry
    Private iClickTime As Integer
    Private sFinCode As String
    Private mblnDirty As Modified
    Private iDeleteDirty As Integer
    Private iCurRow As Integer
    ''' <summary>
    ''' These flags get their values when the instance is created: this one starts True and
    ''' bCellIsChange starts False, before any event can run.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider
    Private bCellIsChange As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, and only when a container
            ' was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still disposes even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
