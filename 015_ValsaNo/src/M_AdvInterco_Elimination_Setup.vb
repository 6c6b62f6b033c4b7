' A designer-generated partial form class that inherits bsForm and declares its controls: labels,
' check boxes, text boxes, two data-entry grids, tab pages, a button and a file dialog. It also
' creates several business objects and state fields with every form instance. Field initializers
' run first, then the constructor's InitializeComponent call builds the controls. Dispose releases
' the component container before handing off to the base form.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms.DataGridView

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

    ' Off and on for the dirty and click-state fields below: False is the clean, idle state.
    Enum IntegrityFlag
        [False] = 0
        [True] = 1
    End Enum

    ' No pending delete change on the current record.
    Enum DeleteMode
        UnChange = 0
    End Enum

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses attach to them, and the handlers move
    ''' to the new control whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents lblUnrealProfJournalLine As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProfJournal As System.Windows.Forms.Label
    Friend WithEvents lblRevenueJournalLine As System.Windows.Forms.Label
    Friend WithEvents lblRevenueJournal As System.Windows.Forms.Label
    Friend WithEvents chkUnrealProfAutoReversal As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUnrealProfReminder As System.Windows.Forms.CheckBox
    Friend WithEvents txtUnrealProfitAggregateCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblUnrealProfitAggregateCode As System.Windows.Forms.Label
    Friend WithEvents TabpPercentageElimination As System.Windows.Forms.TabPage
    Friend WithEvents btnElimination As System.Windows.Forms.Button
    Friend WithEvents dgvElimination As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkInvLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkEliminationShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectEntityHeader As System.Windows.Forms.Label
    Friend WithEvents lblSelectInvenHedaer As System.Windows.Forms.Label
    Friend WithEvents TabpUserDefinePercentage As System.Windows.Forms.TabPage
    Friend WithEvents lblEntityExclSelectionHeader As System.Windows.Forms.Label
    Friend WithEvents lblEntityInvExclHeader As System.Windows.Forms.Label
    Friend WithEvents lblDefPercentageHeader As System.Windows.Forms.Label
    Friend WithEvents lblUserDefinePercentageHeader As System.Windows.Forms.Label
    Friend WithEvents lblIntercoInvMatchingHeader As System.Windows.Forms.Label
    Friend WithEvents dgvUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtRevenueIntercoDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtUPIntercoDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtRevenueAggregateCode As DrateTix.FMerge_TextBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblUPRemarks As System.Windows.Forms.Label
    Friend WithEvents lblRevRemarks As System.Windows.Forms.Label
    Friend WithEvents chkRevenueEntitySegment As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' As field initializers, these objects are created before the constructor body runs, so they
    ''' exist before any control is built.
    ''' </summary>
    Dim pclsclsMAdvIntercoEliminationSetup As New clsMAdvIntercoEliminationSetup
    Dim pclsAutomationAdvIntercoElimination As New clsAutomationAdvIntercoElimination
    Dim pclsTrxInterco As New clsTrxInterco
    Dim pclsJournal As New clsJournalEntry
    Dim mblnDirty As clsData.Modified
    Dim sInterCoCode As String
    Dim sInterCoCopyCode As String
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' The form starts in the loading state, and the exit flag starts cleared.
    ''' </summary>
    Dim bIsFormLoad As Boolean = True
    Dim bExitLoad As Boolean = False
    Dim objErrorProvider As New ErrorProvider
    Dim iClickTime As Integer
    Dim form As New System.Windows.Forms.FolderBrowserDialog

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so no control may be touched
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing when no designer component needed it. When
        ' disposing is False the call comes from finalization, and managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not components was disposed, so bsForm and Form still
        ' release their own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
