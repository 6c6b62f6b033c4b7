' Declares the controls and working state of a Windows Forms screen built on DrateTix.bsForm,
' arranged as tab pages holding blend panels, grids, lookups, number boxes and navigation buttons.
' The WithEvents fields let handler methods elsewhere in the partial class attach through Handles
' clauses, while the private fields below them hold flags, cached tables and counters shared by
' those handlers. Construction runs the field initializers, which create the business object and
' the error providers, before calling InitializeComponent; Dispose releases the component
' container and then hands off to the base form.
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring a control WithEvents lets any method in the class subscribe with a Handles clause,
    ''' and reassigning the field moves those handlers to the new control automatically.
    ''' </summary>
    Public WithEvents lblDetailLine As System.Windows.Forms.Label
    Public WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents TabAccAmtSetup As System.Windows.Forms.TabPage
    Public WithEvents rbtnPPEToPPE As System.Windows.Forms.RadioButton
    Public WithEvents rbtnInvToPPE As System.Windows.Forms.RadioButton
    Public WithEvents TabJournalEntry As System.Windows.Forms.TabPage
    Public WithEvents bpnlJournalEntry As VbPowerPack.BlendPanel
    Public WithEvents Tab2JELine As System.Windows.Forms.Label
    Public WithEvents lblTab2JEDesc As System.Windows.Forms.Label
    Public WithEvents dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Public WithEvents lblInvAndPPEDescLine As System.Windows.Forms.Label
    Public WithEvents lblInvAndPPEDesc As System.Windows.Forms.Label
    Public WithEvents TabAmortiseSetup As System.Windows.Forms.TabPage
    Public WithEvents bpnlAmotiseSetup As VbPowerPack.BlendPanel
    Public WithEvents lblUsefulLifeLine As System.Windows.Forms.Label
    Public WithEvents lblUsefulLife As System.Windows.Forms.Label
    Public WithEvents lblRevisedLine As System.Windows.Forms.Label
    Public WithEvents lblRevisedUsefulLifeDesc As System.Windows.Forms.Label
    Public WithEvents lblAmoOfUPLine As System.Windows.Forms.Label
    Public WithEvents lblAmoOfUPDesc As System.Windows.Forms.Label
    Public WithEvents btnGenerate As System.Windows.Forms.Button
    Public WithEvents btnEditAmo As System.Windows.Forms.Button
    Public WithEvents btnEditUP As System.Windows.Forms.Button
    Public WithEvents btnLastPeriodRefresh As System.Windows.Forms.Button
    Public WithEvents btnOpeningRefresh As System.Windows.Forms.Button
    Public WithEvents TabAmotisedSchedule As System.Windows.Forms.TabPage
    Public WithEvents bpnlAmotiseSchedule As VbPowerPack.BlendPanel
    Public WithEvents btnLastYear As System.Windows.Forms.Button
    Public WithEvents btnNextYear As System.Windows.Forms.Button
    Public WithEvents btnFirstYear As System.Windows.Forms.Button
    Public WithEvents btnPrevYear As System.Windows.Forms.Button
    Public WithEvents lblAmortisedScheduleLine As System.Windows.Forms.Label
    Public WithEvents lblAmortisedSchedule As System.Windows.Forms.Label
    Public WithEvents dgvAmoSchedule As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' Unlike most controls here these are Private, so code outside this class cannot reach them;
    ''' txtOpeningDeferTax and lblOpeningDeferTax below are the same.
    ''' </summary>
    Private WithEvents lblBlockDTA As System.Windows.Forms.Label
    Private WithEvents lblBlockUnrealisedProfit As System.Windows.Forms.Label
    Public WithEvents txtTotalCredit As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_NumberBox
    Public WithEvents chkHistoricalRecord As FMergeControl.FMerge_CheckBox
    Public WithEvents btnPerPeriodRefresh As System.Windows.Forms.Button
    Private WithEvents txtOpeningDeferTax As DrateTix.FMerge_NumberBox
    Public WithEvents btnOpeningDTARefresh As System.Windows.Forms.Button
    Private WithEvents lblOpeningDeferTax As System.Windows.Forms.Label
    Public WithEvents lblAmoDeferTaxLine As System.Windows.Forms.Label
    Public WithEvents lblAmoDeferTaxDesc As System.Windows.Forms.Label
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents lblInvestingCo As System.Windows.Forms.Label
    Public WithEvents cboYear As DrateTix.FMerge_LookUp
    Public WithEvents lblYear As System.Windows.Forms.Label
    Public WithEvents lblNote As System.Windows.Forms.Label
    Public WithEvents lblTranxType As System.Windows.Forms.Label
    Public WithEvents chkManualAmt As System.Windows.Forms.CheckBox
    Public WithEvents chkInfiniteUsefulLife As System.Windows.Forms.CheckBox
    Public WithEvents lblTaxExpRealisation As System.Windows.Forms.Label
    Public WithEvents cboTaxExpRealisation As DrateTix.FMerge_LookUp
    Public WithEvents TabDisp As System.Windows.Forms.TabPage
    Public WithEvents bpnlDispSchedule As VbPowerPack.BlendPanel
    Public WithEvents btnDispLastYear As System.Windows.Forms.Button
    Public WithEvents btnDispNextYear As System.Windows.Forms.Button
    Public WithEvents btnDispFirstYear As System.Windows.Forms.Button
    Public WithEvents btnDispPrevYear As System.Windows.Forms.Button
    Public WithEvents cboDispYearFilter As DrateTix.FMerge_LookUp
    Public WithEvents lblDispScheduleLine As System.Windows.Forms.Label
    Public WithEvents lblDispSchedule As System.Windows.Forms.Label
    Public WithEvents dgvDispSchedule As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents txtOriAccDepn As DrateTix.FMerge_NumberBox
    Public WithEvents btnRefreshTaxRate As System.Windows.Forms.Button

    ''' <summary>
    ''' The field initializer creates one business object per form instance, so every handler works
    ''' with that same instance for the life of the form.
    ''' </summary>
    Private pclsMInvTranSetupMain As New clsMInvTranSetupMain() 'create instance of business class
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' blnDetailDirty and blnGenerateAmortized start False and blnLoadForm starts True;
    ''' blnTransactionSave, blnNextPrevAmoSchedule and blnSaveGenerateValidate have no initializer
    ''' and so also start False.
    ''' </summary>
    Private blnDetailDirty As Boolean = False
    Private blnGenerateAmortized As Boolean = False
    Private blnLoadForm As Boolean = True
    Private blnTransactionNoChange As Boolean = False
    ''' <summary>
    ''' Each ErrorProvider keeps its own set of per-control messages, so clearing one of the three
    ''' leaves the messages of the other two in place.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider()
    Private InfoProvider As New ErrorProvider()
    Private InfoUsefulProvider As New ErrorProvider()
    Public iCurRow As Integer
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private blnTransactionSave As Boolean
    Private blnNextPrevAmoSchedule As Boolean
    Private blnSaveGenerateValidate As Boolean
    ''' <summary>
    ''' These DataSet and DataTable fields stay Nothing until assigned, so code reading them before
    ''' they are loaded gets Nothing rather than an empty table.
    ''' </summary>
    Private dsAmortize As DataSet
    Private dtUsefulLife As DataTable
    Private dtEditAdjMain As DataTable
    Private dtEditAdjDetail As DataTable
    Private dtDispAdjMain As DataTable
    Private dtDispAdjDetail As DataTable
    Private dtDispSchedule As DataTable
    ''' <summary>
    ''' sFinCode starts as Nothing, and the Integer and Double fields below start at 0.
    ''' </summary>
    Private sFinCode As String
    Private iDeleteDirty As Integer
    Private iClickTime As Integer
    Private iTotalUsefuleLife As Integer
    Private iPeriodLapsed As Integer
    Private iRemainUsefulLife As Integer
    Private iLatestChangeEachPeriodAmt As Integer
    Private iLatestChangeLastPeriodAmt As Integer
    Private numUnrealProfOpeningBal As Double
    Private numDTAOpeningBal As Double

    ''' <summary>
    ''' In VB the field initializers run after the base constructor and before this line, so the
    ''' business object and error providers already exist when InitializeComponent is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects must not be touched, and components stays Nothing if no component was ever
            ' registered, so both checks are needed before calling Dispose on it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
