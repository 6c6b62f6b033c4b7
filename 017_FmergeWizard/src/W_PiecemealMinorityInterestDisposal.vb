' Provides the field declarations and lifetime plumbing for a Windows Forms dialog that gathers
' inputs for a piecemeal minority interest disposal: entry boxes for cost and rates, lookups,
' check boxes, labels and a panel. Alongside the controls, it creates one instance of each
' business-layer class the form works with. It also keeps a few numeric fields as running state
' shared between the form's methods. The constructor builds the controls, and Dispose releases the
' designer's component container before the base form cleans up.
Imports ValsaNo.ValsaNo


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_PiecemealMinorityInterestDisposal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so handler methods in this partial class can attach through Handles
    ''' clauses; Friend scope lets other code in the same assembly reach the controls.
    ''' </summary>
    Friend WithEvents numInvestmentCost As DrateTix.FMerge_NumberBox
    Friend WithEvents lblPercentageShareholding As System.Windows.Forms.Label
    Friend WithEvents cboPercentageShareholding As DrateTix.FMerge_LookUp
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents numDispAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numDispAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numDispAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents numDispClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numDispClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numDispClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents numAcqAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents pnlEquity As System.Windows.Forms.Panel
    Friend WithEvents numGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox
    Friend WithEvents cboOtherGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents lblImpairmentGoodwillAmt As System.Windows.Forms.Label
    Friend WithEvents lblGoodwillAccount As System.Windows.Forms.Label
    Friend WithEvents lblAddEquityAcc As System.Windows.Forms.Label
    Friend WithEvents lblAddEquityAccLine As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox

    ''' <summary>
    ''' Field initializers with As New run when the form is constructed, before the constructor
    ''' body, so every form instance gets its own business objects and they exist before
    ''' InitializeComponent runs.
    ''' </summary>
    Private pclsWPiecemealMinorityInterestDisposal As New FMergeBusiness.clsWPiecemealMinorityInterestDisposal
    Private pclsWPiecemealDisposalGainLoss As New FMergeBusiness.clsWPiecemealDisposalGainLoss
    Private pclsWComputationMinorityInterest As New FMergeBusiness.clsWComputationMinorityInterest
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsWProcessDisposalTB As New FMergeBusiness.clsWProcessDisposalTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    Private pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As New FMergeBusiness.clsTrxEntityTotalShareIssued
    Private pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Private pclsWDisposalGainLoss As New FMergeBusiness.clsWDisposalGainLoss
    Private pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve

    ''' <summary>
    ''' Declared without New, so it stays Nothing until some code assigns a grid to it.
    ''' </summary>
    Private dgDisposalIII As DrateTix.FMerge_DataGridViewEntry

    ''' <summary>
    ''' These fields start at zero and hold values shared between the form's methods.
    ''' </summary>
    Private iGoodWillCode As Integer
    Private numPercentage As Double
    Private intMICOACode As Integer
    Private numMIAmt As Double
    Private numMIRate As Double
    Private numMIForexAmt As Double

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents control fields are populated before any
    ''' handler or caller touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, not from the finalizer path, and
        ' the Nothing check covers a form whose designer created no container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always reached, so the base Form still frees its handle and child controls when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

End Class
