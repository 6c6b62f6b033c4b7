' Half of a partial Windows Forms class derived from DrateTix.bsForm, holding the controls,
' business objects and state fields the form's code works with. Every field initializer here runs
' when the form is constructed, after the base constructor and before the constructor body calls
' InitializeComponent. Dispose releases the component container and then hands off to the base
' form.
Imports FMergeBusiness
Imports DrateTix.FMerge_DataGridView_Ext

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so any method with a Handles clause naming one of these controls is
    ''' hooked to its events whenever the field is assigned.
    ''' </summary>
    Friend WithEvents chkEliminationShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectEntityHeader As System.Windows.Forms.Label
    Friend WithEvents lblSelectInvenHedaer As System.Windows.Forms.Label
    Friend WithEvents TabpEffectivePercentage As System.Windows.Forms.TabPage
    Friend WithEvents lblEntityExclSelectionHeader As System.Windows.Forms.Label
    Friend WithEvents lblEntityInvExclHeader As System.Windows.Forms.Label
    Friend WithEvents lblDefPercentageHeader As System.Windows.Forms.Label
    Friend WithEvents lblUserDefinePercentageHeader As System.Windows.Forms.Label
    Friend WithEvents lblIntercoInvMatchingHeader As System.Windows.Forms.Label
    Friend WithEvents dgvEffectivePercentage As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtUPIntercoDesc As DrateTix.FMerge_TextBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblUPRemarks As System.Windows.Forms.Label
    Friend WithEvents chkExclAllEntities As System.Windows.Forms.CheckBox
    Friend WithEvents btnEffective As System.Windows.Forms.Button
    Friend WithEvents TabpAdvSetting As System.Windows.Forms.TabPage
    Friend WithEvents lblAdvSetting As System.Windows.Forms.Label
    Friend WithEvents lblAdvSettingLine As System.Windows.Forms.Label
    Friend WithEvents chkIncludeAssoOnEntOrEntRef As System.Windows.Forms.CheckBox
    Friend WithEvents chkRevenueEntitySegment As System.Windows.Forms.CheckBox

#Region " Private Variable "
    ''' <summary>
    ''' These business objects are field initializers, so each form instance gets its own and they
    ''' exist before InitializeComponent runs.
    ''' </summary>
    Private pclsMAdvIntercoEliminationAsso As clsMAdvIntercoEliminationAsso = New clsMAdvIntercoEliminationAsso()
    Private pclsMAdvIntercoEliminationSetup As clsMAdvIntercoEliminationSetup = New clsMAdvIntercoEliminationSetup()
    Private pclsAutomationAdvIntercoEliminationAsso As clsAutomationAdvIntercoEliminationAsso = New clsAutomationAdvIntercoEliminationAsso()

    Private pclsTrxInterco As New clsTrxInterco
    Private pclsJournal As New clsJournalEntry
    Private mblnDirty As clsData.Modified
    Private sInterCoCode As String
    Private sInterCoCopyCode As String
    Private iDeleteDirty As Integer

    ''' <summary>
    ''' Every new instance starts with this True and bExitLoad False.
    ''' </summary>
    Private bIsFormLoad As Boolean = True
    Private bExitLoad As Boolean = False
    ''' <summary>
    ''' Each form instance gets its own ErrorProvider.
    ''' </summary>
    Private objErrorProvider As ErrorProvider = New ErrorProvider()
    Private iClickTime As Integer
    Private form As New FolderBrowserDialog
#End Region

    ''' <summary>
    ''' The control fields above stay Nothing until InitializeComponent assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may be Nothing, hence the check, and it is disposed only when disposing is
        ' True.
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        ' Base disposal runs on every call, whether disposing is True or False.
        MyBase.Dispose(disposing)
    End Sub

End Class
