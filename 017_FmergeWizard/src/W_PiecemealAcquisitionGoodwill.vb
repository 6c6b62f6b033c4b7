' Declares the designer half of a wizard form that collects inputs across several pages: a
' subsidiary page with a date, period and group lookups, an investment page with a grid and cost
' box, a share issue page with shareholding, rate and cost inputs, and a method page with a choice
' of two radio buttons. The form owns one instance of each business class it works with, plus a
' set of goodwill-related working values kept as fields so they stay in place while the user moves
' between pages. The constructor builds the controls, and Dispose releases the designer's
' component container before the base form is torn down.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix.UI.Wizard


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_PiecemealAcquisitionGoodwill
    Inherits System.Windows.Forms.Form

#Region "Declaration"

    ''' <summary>
    ''' Each business object is created by its field initializer, so every form instance gets its
    ''' own set. In Visual Basic these initializers run before the constructor body, so the objects
    ''' already exist when InitializeComponent runs.
    ''' </summary>
    Private pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill
    Private pclsWProcessAssociateTB As New clsWProcessAssociateTB
    Private pclsWProcessOBTB As New clsWProcessOBTB
    Private pclsJournal As New clsJournalEntry
    Private pclsPeriod As New clsPeriod
    Private pclsTrxEntity As New clsTrxEntity
    Private pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    Private pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued
    Private pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve

    ''' <summary>
    ''' These working values live for the life of the form, so a value set on one wizard page is
    ''' still there when a later page reads it. They hold nothing until code assigns them: Integer
    ''' fields start at 0 and Double fields at 0.0.
    ''' </summary>
    Private GoodWillCode As Integer
    Private intGoodwillCOACode As Integer
    ''' <summary>
    ''' The amounts and rates are Double, so decimal values such as 0.1 are stored inexactly. Exact
    ''' equality tests on them can fail after arithmetic, and sums can drift by tiny fractions.
    ''' </summary>
    Private numGoodwillAmt As Double
    Private numGoodwillRate As Double
    Private numGoodwillForexAmt As Double
    Private numPercentage As Double
    Private numAmountTransferEquity As Double

    ''' <summary>
    ''' Kept apart from the goodwill fields above; it is a separate Double that also starts at 0.0.
    ''' </summary>
    Private numOriMIAmt As Double
#End Region

    ''' <summary>
    ''' InitializeComponent must run first because it assigns the WithEvents control fields below
    ''' and attaches their Handles-clause event handlers. Any code added here that touches a control
    ''' has to come after this call, or it will read Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on the explicit Dispose path (disposing True), not
        ' during finalization. The Nothing check is needed because the container exists only when
        ' the designer placed components that require it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whatever the outcome of the check above, so the form's own
        ' resources and child controls are released even when there is no component container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents means assigning a new instance automatically moves any
    ''' Handles-clause handlers to that instance. This Wizard control hosts the WizardPage fields
    ''' that follow.
    ''' </summary>
    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardIntro As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    ''' <summary>
    ''' Subsidiary page: dtpDate, cboPeriod and cboGroup collect the date, period and group, and the
    ''' lblGroupEntity and lblEntity labels sit alongside them.
    ''' </summary>
    Friend WithEvents WizardSubsi As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    ''' <summary>
    ''' Investment page: dgInvestment is an entry grid, and numInvestmentCost is a number box for a
    ''' cost figure.
    ''' </summary>
    Friend WithEvents WizardInvestment As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents dgInvestment As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents numInvestmentCost As DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' Share issue page: it holds the shareholding grid and number box, cost and share check boxes,
    ''' two rate/description/code groups, and numCost.
    ''' </summary>
    Friend WithEvents WizardShareIssue As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents numShareholding As DrateTix.FMerge_NumberBox
    Friend WithEvents dgShareholding As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    ''' <summary>
    ''' Plain check boxes whose Checked state is independent of each other; reading them does not
    ''' change any field above.
    ''' </summary>
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    ''' <summary>
    ''' Only the Rate fields are number boxes; the Desc and Code fields are text boxes despite the
    ''' num prefix, so their contents are text and must be converted before any arithmetic.
    ''' </summary>
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents numAddClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' Method page: it holds the radio-button choice, the chkEnable box, the goodwill number box
    ''' and the net amount and aggregate code fields.
    ''' </summary>
    Friend WithEvents WizardMethod As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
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
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents txtGoodwillEquityMI As DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' WinForms radio buttons clear each other automatically only when they share the same parent
    ''' container. Moving one of them to another panel would let both be checked at once.
    ''' </summary>
    Friend WithEvents rbtnAmountTransferEquity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnGoodwillConsolidation As System.Windows.Forms.RadioButton
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' txtNetAmount is a text box rather than a number box, so its value arrives as a string and
    ''' has to be parsed before it is used in any calculation.
    ''' </summary>
    Friend WithEvents txtNetAmount As DrateTix.FMerge_TextBox
    Friend WithEvents lblNetAmount As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Like the other code fields, this is a text box, so the code it shows is held as text and not
    ''' as a number.
    ''' </summary>
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox
End Class
