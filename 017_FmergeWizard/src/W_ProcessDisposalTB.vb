' Declares the designer half of a wizard form: the Dispose override, the control fields that the
' form's layout fills, and a small set of private helper objects and state that the form's other
' partial code works with. Construction happens in a fixed order. The base Form is built first,
' then the field initializers create the helper objects, and then New calls InitializeComponent.
' In the designer pattern, that call creates the controls and assigns them to the WithEvents
' fields. The Imports let the declarations name library types without full qualification. Each
' form instance owns its own helpers and state, because every one of them is an instance field.
Imports FMergeBusiness
Imports ValsaNo
Imports DrateTix
Imports FMergeControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ProcessDisposalTB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed resources are released only when disposing is True, which means the call came
        ' through Dispose(). On the finalizer path disposing is False, and other managed objects
        ' must not be touched. The components field is Nothing unless something assigns it, so the
        ' IsNot Nothing check prevents a NullReferenceException.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form dispose runs on both paths and runs last. It releases the window handle
        ' and the child controls even when components is Nothing, so skipping or reordering this
        ' call would leak them.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets the form's code bind handlers with Handles clauses.
    ''' When a field is reassigned, VB detaches handlers from the old control and attaches them to
    ''' the new one. Friend fields can be reached from other code in the same assembly, while the
    ''' Private ones are visible only inside this class.
    ''' </summary>
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpImportTB As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPreAcq As System.Windows.Forms.Panel
    Friend WithEvents lblEntityInvestInfo As System.Windows.Forms.Label
    Friend WithEvents cboEntityInvestInfo As DrateTix.FMerge_LookUp
    Friend WithEvents rbtnAddAcq As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNewAcq As System.Windows.Forms.RadioButton
    Friend WithEvents dtpDate As FMerge_DatePicker
    Private WithEvents Label62 As System.Windows.Forms.Label
    Private WithEvents Label65 As System.Windows.Forms.Label
    Private WithEvents rbtnDeletePreAcq As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImportPreAcq As System.Windows.Forms.RadioButton
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents pnlExchangeDiff As System.Windows.Forms.Panel
    Friend WithEvents lblExchangeDifference02 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents lblExchangeDifference As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtExcDiff As DrateTix.FMerge_NumberBox
    Friend WithEvents pnlImportLocation As System.Windows.Forms.Panel
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDefCurrency As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Private WithEvents Label20 As System.Windows.Forms.Label
    Private WithEvents Label23 As System.Windows.Forms.Label
    Private WithEvents Label24 As System.Windows.Forms.Label
    Private WithEvents Label25 As System.Windows.Forms.Label
    Private WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents btnNextImport As System.Windows.Forms.Button
    Friend WithEvents btnBackImport As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpImportPreAcq As System.Windows.Forms.GroupBox
    Friend WithEvents txtPreAcqCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPreAcqDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Private WithEvents Label82 As System.Windows.Forms.Label
    Private WithEvents Label75 As System.Windows.Forms.Label
    Private WithEvents Label76 As System.Windows.Forms.Label
    Private WithEvents Label77 As System.Windows.Forms.Label
    Private WithEvents Label78 As System.Windows.Forms.Label
    Private WithEvents Label79 As System.Windows.Forms.Label
    Private WithEvents Label80 As System.Windows.Forms.Label
    ''' <summary>
    ''' Entry grid from the DrateTix library. Like the other control fields, it is Nothing until the
    ''' layout code assigns it, so handlers must not touch it earlier.
    ''' </summary>
    Friend WithEvents dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnNextImportPreAcq As System.Windows.Forms.Button
    Friend WithEvents btnBackImportPreAcq As System.Windows.Forms.Button
    Private WithEvents Label72 As System.Windows.Forms.Label
    Private WithEvents Label66 As System.Windows.Forms.Label
    Private WithEvents Label67 As System.Windows.Forms.Label
    Private WithEvents Label68 As System.Windows.Forms.Label
    Private WithEvents Label69 As System.Windows.Forms.Label
    Private WithEvents Label70 As System.Windows.Forms.Label
    Private WithEvents Label71 As System.Windows.Forms.Label
    Private WithEvents Label39 As System.Windows.Forms.Label
    Private WithEvents Label43 As System.Windows.Forms.Label
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents Label16 As System.Windows.Forms.Label
    Private WithEvents Label38 As System.Windows.Forms.Label
    Private WithEvents Label40 As System.Windows.Forms.Label
    Private WithEvents Label49 As System.Windows.Forms.Label
    Private WithEvents Label41 As System.Windows.Forms.Label
    Private WithEvents Label42 As System.Windows.Forms.Label
    Private WithEvents Label45 As System.Windows.Forms.Label
    Private WithEvents Label46 As System.Windows.Forms.Label
    Private WithEvents Label50 As System.Windows.Forms.Label
    Private WithEvents Label51 As System.Windows.Forms.Label
    Private WithEvents Label27 As System.Windows.Forms.Label
    Private WithEvents Label28 As System.Windows.Forms.Label
    Private WithEvents Label31 As System.Windows.Forms.Label
    Private WithEvents Label32 As System.Windows.Forms.Label
    Private WithEvents Label35 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents Label53 As System.Windows.Forms.Label
    Private WithEvents Label17 As System.Windows.Forms.Label
    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents Label21 As System.Windows.Forms.Label
    Private WithEvents Label22 As System.Windows.Forms.Label
    Private WithEvents Label37 As System.Windows.Forms.Label
    Private WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents dgvTBForexImported As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents btnExportEquityMov As System.Windows.Forms.Button

    ''' <summary>
    ''' These helpers are created by field initializers. VB runs field initializers after the base
    ''' Form constructor and before the body of New. As a result, they already exist when
    ''' InitializeComponent runs and before any control event can fire.
    ''' </summary>
    Private pclsWProcessDisposalTB As New clsWProcessDisposalTB
    Private pclsWProcessOBTB As New clsWProcessOBTB
    Private pclsWProcessTB As New clsWProcessTB
    ''' <summary>
    ''' Starts at 0 for each new form instance. Because it is an instance field, its value persists
    ''' across calls on the same form but is never shared between forms.
    ''' </summary>
    Private iImportError As Integer = 0
    Private pclsJournal As New clsJournalEntry
    Private pclsCOA_LevelFour As New clsCOA_LevelFour
    ''' <summary>
    ''' This CheckBox is created in code rather than declared WithEvents, so no Handles clause can
    ''' attach to it. It appears on screen only if code adds it to a Controls collection. Until
    ''' then, its Checked state can still be read and set as plain state.
    ''' </summary>
    Private chkImportPreAcq As New CheckBox
    ''' <summary>
    ''' Starts as Nothing, because nothing in this declaration assigns it. Any code that reads its
    ''' tables must first check that it has been assigned, or it will throw a
    ''' NullReferenceException.
    ''' </summary>
    Private lExcelDataset As DataSet

    ''' <summary>
    ''' InitializeComponent must run before any code that touches the control fields. Code added to
    ''' this constructor belongs after that call, because the fields hold no controls until it
    ''' returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
