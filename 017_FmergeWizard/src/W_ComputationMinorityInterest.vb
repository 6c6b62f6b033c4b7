' Declares the fields of a Windows Forms wizard form for computing minority interest: the controls
' it shows, a set of business-layer objects and some numeric working values. Each business object
' is created along with the form, so every form instance has its own set. The constructor builds
' the designer controls through InitializeComponent. Dispose releases the component container and
' then hands off to the base form.
Imports DrateTix.Lang
Imports DrateTix
Imports DrateTix.UI.Wizard
Imports DrateTix.UI
Imports FMergeBusiness
Imports ValsaNo.clsWFSTD
Imports FMergeReport.PresentationReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ComputationMinorityInterest
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are declared WithEvents so that handler methods can attach to them with Handles
    ''' clauses. Assigning a different control to one of these fields moves those handlers to the
    ''' new control.
    ''' </summary>
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents numShareMI As DrateTix.FMerge_NumberBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents numSharesIssue As DrateTix.FMerge_NumberBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents numAcqRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAcqDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblAcq1Text As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents lblGoodwill As System.Windows.Forms.Label
    Friend WithEvents cboGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents WizardMethod As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents rbtnMeasuredFairvalue As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnShareNA As System.Windows.Forms.RadioButton
    Friend WithEvents dgCalculation As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtInvestment As DrateTix.FMerge_TextBox
    Friend WithEvents lblInvestment As System.Windows.Forms.Label
    Friend WithEvents txtGoodwill As DrateTix.FMerge_TextBox
    Friend WithEvents lblProcessGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox

    ''' <summary>
    ''' Each business object is created by a field initializer. Initializers run before the
    ''' constructor body, so these objects already exist before InitializeComponent is called. They
    ''' stay non-Nothing unless something reassigns them.
    ''' </summary>
    Private pclsWComputationMinorityInterest As New clsWComputationMinorityInterest
    Private pclsWProcessOBTB As New clsWProcessOBTB
    Private pclsJournal As New clsJournalEntry
    Private pclsPeriod As New clsPeriod
    Private pclsTrxEntity As New clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued
    Private pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill
    Private pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    Private pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve
    ''' <summary>
    ''' Integer fields start at 0, so both codes read as 0 until they are assigned.
    ''' </summary>
    Private GoodWillCode, intMICOACode As Integer
    ''' <summary>
    ''' The Double working amounts and rates start at 0.0 until set. Reading one before it is
    ''' assigned gives zero, not an error.
    ''' </summary>
    Private numMIAmt, numMIRate, numMIForexAmt As Double
    Private numGoodwill As Double
    Private intExtraMICOACode As Integer
    Private numExtraMIForexAmt As Double
    Private numPercentage As Double

    ''' <summary>
    ''' InitializeComponent must be the first call here. The WithEvents control fields stay Nothing
    ''' until it assigns them, so any setup added later has to come after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when this runs from a finalizer, where other managed objects may
        ' already be finalized. For that reason the container is disposed only on an explicit
        ' Dispose call. The Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose runs in both cases, so its own resources are released even when
        ' the container step is skipped.
        MyBase.Dispose(disposing)
    End Sub

End Class
