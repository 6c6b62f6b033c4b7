' Holds the designer-managed half of a multi-page wizard form: disposal, control fields and
' constructor. The fields cover four wizard pages plus the grids, lookups, number boxes and check
' boxes placed on them. A private set of business-layer helper objects and goodwill working values
' is also created for each form instance. All controls are declared WithEvents, so handler methods
' elsewhere in the partial class can attach to them with Handles clauses.
Imports FMergeBusiness
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_AssociatedGoodwill
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Both conditions matter: disposing is False when called from the finalizer, where other
        ' managed objects must not be touched, and components stays Nothing if no non-visual
        ' component was ever added to it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call sits outside the If, so the form's own controls and window handle are
        ' released even when components is Nothing or disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' First of four WizardPage fields (WizardAcquisitionI, WizardAcquisitionII, WizardCOA,
    ''' WizardProgress); each is followed by the panels, header BlendPanel and labels that lay out
    ''' that page.
    ''' </summary>
    Friend WithEvents WizardAcquisitionI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Entry grid using the custom FMerge_DataGridViewEntry type rather than the standard
    ''' DataGridView; dgAcquisitionII, dgResult and dgCalculation use the same type.
    ''' </summary>
    Friend WithEvents dgAcquisitionI As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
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
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    ''' <summary>
    ''' Label that shows the period, placed beside the cboEntity lookup on the chart-of-accounts
    ''' page's control group.
    ''' </summary>
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    ''' <summary>
    ''' The goodwill and investment account lookups use the same FMerge_LookUp type as cboEntity.
    ''' </summary>
    Friend WithEvents cboGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cboInvestment As DrateTix.FMerge_LookUp
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' Total credit and total debit are text boxes, not number boxes, unlike numSharePurchase and
    ''' numCost.
    ''' </summary>
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents numSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents txtGoodwill As DrateTix.FMerge_TextBox
    Friend WithEvents lblGoodwill As System.Windows.Forms.Label
    Friend WithEvents dgCalculation As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblInvestment As System.Windows.Forms.Label
    ''' <summary>
    ''' Two independent check boxes paired with the cost and share-purchase inputs; nothing here
    ''' makes them mutually exclusive.
    ''' </summary>
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents Label106 As System.Windows.Forms.Label
    ''' <summary>
    ''' Average-rate group of three controls: rate as a number box, with description and code as
    ''' text boxes; the closing-rate group below follows the same layout.
    ''' </summary>
    Friend WithEvents numAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox
    Friend WithEvents txtInvestment As DrateTix.FMerge_NumberBox

    ''' <summary>
    ''' These field initializers run each time a form is created, before the constructor body, so
    ''' every form instance gets its own business objects and they already exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Dim pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill
    Dim pclsWAssociatedGoodwill As New clsWAssociatedGoodwill
    Dim pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    Dim pclsWProcessAssociateTB As New clsWProcessAssociateTB
    Dim pclsJournal As New clsJournalEntry
    Dim pclsPeriod As New clsPeriod
    Dim pclsTrxEntity As New clsTrxEntity
    Dim pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued
    Dim pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve
    ''' <summary>
    ''' Goodwill working values start at zero (Integer and Double defaults) until code elsewhere in
    ''' the class assigns them.
    ''' </summary>
    Dim GoodWillCode As Integer
    Dim intGoodwillCOACode As Integer
    Dim numGoodwillAmt As Double
    Dim numGoodwillRate As Double
    Dim numGoodwillForexAmt As Double
    Dim numPercentage As Double

    ''' <summary>
    ''' InitializeComponent must run before any code reads the control fields, which stay Nothing
    ''' until it has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
