' Declares the state of a Windows Forms wizard page for acquisition goodwill: the input and
' display controls it exposes, the business-layer objects it works with, and the goodwill figures
' it keeps on the instance. Each business object is created through a field initializer, so every
' form instance gets its own set before the constructor body runs. The constructor then sets up
' the controls, and Dispose releases the component container before handing off to the base form.
Imports FMergeControl


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_AcquisitionGoodwill
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class bind to these controls;
    ''' assigning a new control to a field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblSharesPurchased As System.Windows.Forms.Label
    Friend WithEvents numSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents dgCalculation As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblInvestment As System.Windows.Forms.Label
    Friend WithEvents txtGoodwill As DrateTix.FMerge_TextBox
    Friend WithEvents lblProcessGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblInvestmentCost As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents lblInvCost As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAcq1Text As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents numAcqRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAcqDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblControllingStakePremium As System.Windows.Forms.Label
    Friend WithEvents lblNetConsideration As System.Windows.Forms.Label
    Friend WithEvents numNetConsideration As DrateTix.FMerge_NumberBox
    Friend WithEvents numControllingStakePremium As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox
    Friend WithEvents txtInvestment As DrateTix.FMerge_NumberBox

    ' <summary>
    ' define the object 
    ' </summary>
    Dim pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Dim pclsWAcquisitionGoodwill As New FMergeBusiness.clsWAcquisitionGoodwill
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB

    ''' <summary>
    ''' These objects are created once per form and shared by all of its code, so any state they
    ''' hold carries over between calls on the same form.
    ''' </summary>
    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    Dim pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Dim pclsTrxEntityTotalShareIssued As New FMergeBusiness.clsTrxEntityTotalShareIssued
    Dim pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve

    ''' <summary>
    ''' These are instance fields, so their values persist across event handlers on this form; the
    ''' numeric fields start at zero until assigned.
    ''' </summary>
    Dim GoodWillCode As Integer
    Dim intGoodwillCOACode As Integer
    Dim numGoodwillAmt As Double
    Dim numGoodwillRate As Double
    Dim numGoodwillForexAmt As Double
    Dim numPercentage As Double

    ''' <summary>
    ''' InitializeComponent runs first so the control fields are set before other code on the form
    ''' reads them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True; a call with False skips managed
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so the form's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub

End Class
