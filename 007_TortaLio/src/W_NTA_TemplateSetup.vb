' Declares the controls and working state of a wizard-style template setup form: report grid,
' report code box, report preview, wizard pages, header and comment boxes, import and export
' buttons, and a grid context menu with row, column, copy, paste and edit items. The constructor
' builds the designer controls first and only then runs the grid context menu setup. Business
' objects are created with the form and live as long as it does. Copy flags and data tables with
' Copy counterparts keep state between events, and Dispose releases the designer container before
' the base form.
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    ''' <summary>
    ''' The main grid uses a project-specific entry grid type rather than a plain DataGridView, so
    ''' its behaviour depends on that control as well as on the standard DataGridView members.
    ''' </summary>
    Friend WithEvents dgListReport As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblReportCode As System.Windows.Forms.Label
    Friend WithEvents txtReportCode As DrateTix.FMerge_TextBox
    ''' <summary>
    ''' Local-mode report viewer from the WinForms reporting library, used on the form to show a
    ''' report preview.
    ''' </summary>
    Friend WithEvents rptPreview As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents WizardFinish As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents ImgBtnExport As VbPowerPack.ImageButton
    Friend WithEvents ImgBtnImport As VbPowerPack.ImageButton
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents lblInformationOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectProcessOptionLine As System.Windows.Forms.Label
    ''' <summary>
    ''' Context menu for the grid; its separators split the row, column, copy, paste and edit item
    ''' groups.
    ''' </summary>
    Friend WithEvents GridOption As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolDeleteRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolDeleteAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolCopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolAddColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolDeleteColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolDeleteAllColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSeparatorColumn As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolCopyColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolCopyAllColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSeparatorNewRow As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolSeparatorRow As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolSeparatorPaste As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WizardExtraInfor As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblExtraInforLine As System.Windows.Forms.Label
    Friend WithEvents lblCommentOne As System.Windows.Forms.Label
    Friend WithEvents txtCommentOne As DrateTix.FMerge_TextBox
    Friend WithEvents lblExtraInforDetail As System.Windows.Forms.Label
    Friend WithEvents lblExtraInforTitle As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblCommentTwo As System.Windows.Forms.Label
    Friend WithEvents txtCommentTwo As DrateTix.FMerge_TextBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtHeader As DrateTix.FMerge_TextBox
    Friend WithEvents ToolSeparatorEdit As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkShowHiddenReportRow As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowHiddenRow As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPreviousRpt As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Field initializers run before the constructor body, so these business objects already exist
    ''' when InitializeComponent and the menu setup are called.
    ''' </summary>
    Private pclsWNTATemplateSetup As New clsWNTATemplateSetup
    Private pclsMTemplateSetupDetail As New clsMTemplateSetupDetail
    Private pclsRptNotesReport As New clsRpt_NotesReport

    Private pclsEntity As New clsEntity
    Private pclsError As New clsError

    ''' <summary>
    ''' The grid menu's copy grid: it holds what the menu copied until it is pasted. It is built in
    ''' the constructor and placed on no form.
    ''' </summary>
    Private dgContextMenu As DataGridView
    ''' <summary>
    ''' All four copy modes start False, so no copy operation is pending when the form opens.
    ''' </summary>
    Private blnCopyRow As Boolean = False
    Private blnCopyAllRow As Boolean = False
    Private blnCopyColumn As Boolean = False
    Private blnCopyAllColumn As Boolean = False
    ''' <summary>
    ''' These tables are declared without New and stay Nothing until assigned, so code reading them
    ''' must check for Nothing or run only after they are filled.
    ''' </summary>
    Private dtblExtra As DataTable
    Private dtblExtraCopy As DataTable
    Private dtblRowOption As DataTable
    Private dtblRowOptionCopy As DataTable
    ''' <summary>
    ''' Like the other strings below, this starts as Nothing rather than an empty string until
    ''' assigned.
    ''' </summary>
    Private sExportFileName As String
    ''' <summary>
    ''' Starts True while the form is being built, which lets handlers tell load-time events from
    ''' user changes if they check it.
    ''' </summary>
    Private blnIsLoadForm As Boolean = True
    ''' <summary>
    ''' Header and two comment values kept as plain strings, separate from the text boxes of the
    ''' same names.
    ''' </summary>
    Private sHeader As String
    Private sCommentOne As String
    Private sCommentTwo As String
    ''' <summary>
    ''' Wizard page status held as free text, with no set of allowed values enforced here.
    ''' </summary>
    Private sWPageStatus As String

    ''' <summary>
    ''' Public parameterless constructor, so the form can be created with New and opened by the
    ''' designer.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so every designer-created control already exists when
        ' this setup runs.
        pgInitializeContextMenuDGVMain()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False on the finalizer path, where managed objects must not be touched;
        ' components stays Nothing if no designer component needed a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always called, even when components is Nothing or disposing is False, so the base form
        ' can release its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
