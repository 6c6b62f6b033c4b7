' Declares the controls and working state for a Windows Forms wizard with five WizardPage screens:
' two acquisition grids, a chart-of-accounts page, a progress page and a trial-balance page. Each
' screen is made of a panel, a BlendPanel header and labels, along with the grids, lookups, number
' boxes and check boxes that hold its data. Business-layer objects and a few numeric fields are
' kept at form level, so every page and handler of one form instance shares the same objects and
' values. The constructor calls InitializeComponent before anything else, and Dispose releases the
' component container before handing off to the base Form.
Imports FMergeControl

Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ComputationMinorityInterestPL
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler with a Handles clause for a
    ''' control is attached whenever the field is assigned, and detached when the field is replaced
    ''' or set to Nothing.
    ''' </summary>
    Friend WithEvents WizardAcquisitionI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents dgAcquisitionI As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents lblAcqTB5 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents WizardAcquisitionII As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents lblAcqTB6 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents lblAccountHeader As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents lblAcqTB8 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents lblAcqTB9 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    ''' <summary>
    ''' These controls are declared in this order, but the page they appear on is decided only where
    ''' they are added to a panel, not by their position in this list.
    ''' </summary>
    Friend WithEvents lblMIPL As System.Windows.Forms.Label
    Friend WithEvents cboIncomeStatement As DrateTix.FMerge_LookUp
    Friend WithEvents lblMI As System.Windows.Forms.Label
    Friend WithEvents cboBalanceSheet As DrateTix.FMerge_LookUp
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' Both total boxes are FMerge_TextBox fields and not number boxes, so any code that reads them
    ''' gets text that it has to convert itself.
    ''' </summary>
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblTotalSharePurchase As System.Windows.Forms.Label
    ''' <summary>
    ''' numSharePurchase, numCost and numTBRate are FMerge_NumberBox fields, while numAddAvrDesc,
    ''' numAddAvrCode, numTBDesc and numTBCode further down are FMerge_TextBox fields despite
    ''' sharing the same prefix.
    ''' </summary>
    Friend WithEvents numSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents WizardTrialBalance As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents dgTrialBalance As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents lblAcqTB7 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    ''' <summary>
    ''' The two check boxes are independent CheckBox controls, so nothing declared here stops both
    ''' from being ticked at the same time.
    ''' </summary>
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents numTBRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numTBDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numTBCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox

    ''' <summary>
    ''' Every business object is created by a field initializer, which VB runs after the base Form
    ''' constructor and before the body of New. Each form instance therefore gets its own set,
    ''' already built by the time InitializeComponent runs.
    ''' </summary>
    Dim pclsWComputationMinorityInterestPL As New clsWComputationMinorityInterestPL

    Dim pclsWProcessOBTB As New clsWProcessOBTB
    Dim pclsWProcessTB As New clsWProcessTB
    Dim pclsJournal As New clsJournalEntry
    Dim pclsPeriod As New clsPeriod
    Dim pclsTrxEntity As New clsTrxEntity
    Dim pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued
    Dim pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill
    Dim pclsWProcessDisposalTB As New clsWProcessDisposalTB
    Dim pclsWDisposalGainLoss As New clsWDisposalGainLoss
    Dim pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve

    ''' <summary>
    ''' These scalars are not initialized here, so they start at the type defaults: 0 for the
    ''' Integer fields and 0.0 for the Doubles. They keep whatever was last assigned for the life of
    ''' the form, shared across all pages.
    ''' </summary>
    Dim GoodWillCode As Integer
    Dim numPercentage As Double
    Dim intMICOACode As Integer
    Dim numMIAmt As Double
    Dim numMIRate As Double
    Dim numMIForexAmt As Double

    ''' <summary>
    ''' InitializeComponent has to run first so that every WithEvents control field is populated
    ''' before any other code touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call, when disposing is True, and
        ' not during finalization. The Nothing check with short-circuiting AndAlso avoids a
        ' NullReferenceException when the container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both the disposing and the finalizer path, so the Form always gets
        ' the chance to release its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub
End Class
