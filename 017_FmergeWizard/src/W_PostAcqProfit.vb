' Declares the fields of a Windows Forms wizard dialog: a DrateTix Wizard host, the WizardPage
' members that form its steps, and the panels, labels, lookups, number boxes, text boxes, grids,
' check boxes and radio buttons placed on those pages. Every control field except dgDisposalIII is
' Friend WithEvents, so methods of the class can attach to their events through Handles clauses,
' and other code in the assembly can reach them. Private FMergeBusiness objects and a few scalar
' fields follow. None of them is created here, so each holds Nothing or zero until assigned.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports DrateTix
Imports MelbeTor
Imports DrateTix.UI.Wizard

#Region "Objective"
'---To implement the wizard of the group reporting exercise
#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_PostAcqProfit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Host control of the wizard; the WizardPage fields below are of the page type it presents.
    ''' Because it is WithEvents, assigning a new Wizard instance to this field moves any
    ''' Handles-bound handlers from the old control to the new one automatically.
    ''' </summary>
    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardIntro As DrateTix.UI.Wizard.WizardPage
    ''' <summary>
    ''' Standard Windows Forms component that draws an error icon beside whichever control it is
    ''' given through SetError, with the message shown as a tooltip. It is a component rather than a
    ''' control, so it is not placed on any page.
    ''' </summary>
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents FMerge_LookUp2 As DrateTix.FMerge_LookUp
    ''' <summary>
    ''' Standard file picker: ShowDialog blocks until the user closes it and returns DialogResult.OK
    ''' only when a file was chosen, after which FileName holds the selected path.
    ''' </summary>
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
    Friend WithEvents WizardSubsi As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    ''' <summary>
    ''' This type comes from FMergeControl, not DrateTix. The Imports at the top cover
    ''' neither that namespace nor VbPowerPack, so these types must stay fully qualified.
    ''' </summary>
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' cboPeriod, cboGroup and cboEntity share the FMerge_LookUp type with the account lookups
    ''' further down, so one handler with a matching signature can serve several of them through a
    ''' Handles list that names each control.
    ''' </summary>
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    ''' <summary>
    ''' First of several rate triples: an FMerge_NumberBox for the rate paired with two
    ''' FMerge_TextBox fields for description and code. The same shape repeats for the Acq, Disp,
    ''' AcqAvr, AcqClosing, DispAvr and DispClosing groups, so code that fills or reads one triple
    ''' can follow the same pattern for the others.
    ''' </summary>
    Friend WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    ''' <summary>
    ''' Windows Forms treats radio buttons as mutually exclusive only within one parent container,
    ''' so rbtnDelete and rbtnProcess exclude each other only while they share the same panel.
    ''' </summary>
    Friend WithEvents rbtnDelete As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnProcess As System.Windows.Forms.RadioButton
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents WizardInvestment As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents dgInvestment As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents numInvestmentCost As DrateTix.FMerge_NumberBox
    Friend WithEvents WizardShareIssue As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents numShareholding As DrateTix.FMerge_NumberBox
    Friend WithEvents dgShareholding As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents WizardAcquisitionI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents dgAcquisitionI As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents WizardAcquisitionII As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    ''' <summary>
    ''' dgResult is paired with txtTotalDebit and txtTotalCredit, which are FMerge_TextBox rather
    ''' than FMerge_NumberBox, so totals shown there are held as text and need converting before any
    ''' arithmetic.
    ''' </summary>
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents numSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents WizardDisposalI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardDisposalII As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents dgDisposalI As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents dgDisposalII As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents Label116 As System.Windows.Forms.Label
    Friend WithEvents cboInvestment As DrateTix.FMerge_LookUp
    Friend WithEvents numReserve As DrateTix.FMerge_NumberBox
    Friend WithEvents numAmortised As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOff As DrateTix.FMerge_NumberBox
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents cboAmortised As DrateTix.FMerge_LookUp
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cboReserve As DrateTix.FMerge_LookUp
    Friend WithEvents Label60 As System.Windows.Forms.Label
    ''' <summary>
    ''' cboGoodwill is a lookup control, while GoodWillCode further down is a separate Integer
    ''' field, so a selection made here does not change that field unless code copies it across.
    ''' </summary>
    Friend WithEvents cboGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents Label127 As System.Windows.Forms.Label
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents cboRealised As DrateTix.FMerge_LookUp
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents txtAcqRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtAcqCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents txtDispRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtDispCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents cboPercentageShareholding As DrateTix.FMerge_LookUp
    ''' <summary>
    ''' CheckedChanged fires on every change to Checked, including changes made from code, so
    ''' handlers bound to chkCostCheck, chkShareCheck or chkCostCheck2 also run when code sets these
    ''' boxes.
    ''' </summary>
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents Label123 As System.Windows.Forms.Label
    ''' <summary>
    ''' Fields ending in 2 (numCost2, chkCostCheck2, numSharePurchase2, numInvestmentCost2,
    ''' dgInvestment2) mirror controls declared earlier with the same base name. They are separate
    ''' instances, so a value entered in one is not reflected in its twin unless code copies it.
    ''' </summary>
    Friend WithEvents numCost2 As DrateTix.FMerge_NumberBox
    Friend WithEvents chkCostCheck2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents numSharePurchase2 As DrateTix.FMerge_NumberBox
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents numInvestmentCost2 As DrateTix.FMerge_NumberBox
    Friend WithEvents dgInvestment2 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents Label135 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite the num prefix, numAcqAvrDesc, numAcqAvrCode, numAcqClosingDesc, numAcqClosingCode
    ''' and the matching Disp fields are FMerge_TextBox; only the Rate member of each group is a
    ''' number box.
    ''' </summary>
    Friend WithEvents numAcqAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAcqAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents numAcqClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAcqClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents numDisposalProceed As DrateTix.FMerge_NumberBox
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents numDispAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numDispAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numDispAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents numDispClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numDispClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numDispClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents numBalance As DrateTix.FMerge_NumberBox

    ''' <summary>
    ''' Declare the business objects here
    ''' </summary>
    ''' <remarks></remarks>
    Private pclsWPostAcqProfit As FMergeBusiness.clsWPostAcqProfit
    Private pclsWPiecemealAcquisitionGoodwill As FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Private pclsWPiecemealDisposalGainLoss As FMergeBusiness.clsWPiecemealDisposalGainLoss
    Private pclsWProcessDisposalTB As FMergeBusiness.clsWProcessDisposalTB
    Private pclsWProcessOBTB As FMergeBusiness.clsWProcessOBTB

    Private pclsJournal As FMergeBusiness.clsJournalEntry
    Private pclsPeriod As FMergeBusiness.clsPeriod

    Private pclsTrxEntity As FMergeBusiness.clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As FMergeBusiness.clsTrxEntityTotalShareIssued
    ''' <summary>
    ''' Unlike dgDisposalI and dgDisposalII, this grid is Private and lacks WithEvents. Handles
    ''' clauses cannot refer to it, so its events need AddHandler. It is Nothing until code creates
    ''' it, and it appears on screen only after being added to a container's Controls collection.
    ''' </summary>
    Private dgDisposalIII As DrateTix.FMerge_DataGridViewEntry

    ''' <summary>
    ''' These sit beside the piecemeal variants pclsWPiecemealAcquisitionGoodwill and
    ''' pclsWPiecemealDisposalGainLoss. They are distinct types held in distinct fields, so state
    ''' set on one object is not visible through the other.
    ''' </summary>
    Private pclsWAcquisitionGoodwill As FMergeBusiness.clsWAcquisitionGoodwill
    Private pclsWDisposalGainLoss As FMergeBusiness.clsWDisposalGainLoss
    ''' <summary>
    ''' Integer fields start at 0, so until assigned GoodWillCode holds 0 rather than Nothing, and
    ''' code reading it cannot tell an unset field from a stored 0.
    ''' </summary>
    Private GoodWillCode As Integer
    Private pclsTrialBalance As FMergeBusiness.clsTrialBalance
    ''' <summary>
    ''' Nothing until assigned, so calling an instance method such as Trim on it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private sImportType As String
    ''' <summary>
    ''' Plain Double despite the num prefix used by the number-box controls. It starts at 0.0, and
    ''' dividing by it while it is still zero yields Infinity or NaN instead of throwing, so results
    ''' would carry those values silently.
    ''' </summary>
    Private numPercentage As Double

End Class
