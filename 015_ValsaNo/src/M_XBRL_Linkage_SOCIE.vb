' Partial Windows Forms class, deriving from bsForm, that declares the form's labels, tab pages,
' blend panels, entry grids and a checkbox, plus its per-instance working state. The constructor
' builds the controls through InitializeComponent, and Dispose releases the designer's component
' container before handing off to the base form.
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports MelbeTor
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.Reporting.WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_XBRL_Linkage_SOCIE
    Inherits bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers written with Handles clauses attach to these controls
    ''' whenever the fields are assigned.
    ''' </summary>
    Friend WithEvents lblLinkageSetup As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblItemLine As System.Windows.Forms.Label
    Friend WithEvents lblCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents TabExceptionCategory As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJournalEntry As VbPowerPack.BlendPanel
    Friend WithEvents dgvCategory As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityCategory As System.Windows.Forms.Label
    Friend WithEvents TabExceptionItem As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents dgvItem As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityItemLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityItem As System.Windows.Forms.Label
    Friend WithEvents chkNotDefaultValueType As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These three business objects and the error provider are created when each form instance is
    ''' constructed, since field initializers run before the constructor body.
    ''' </summary>
    Dim pclsMXBRLLinkageCOA As New clsMXBRLLinkageCOA
    Dim pclsMXBRLLinkageNotes As New clsMXBRLLinkageNotes
    Dim pclsMXBRLLinkageSOCIE As New clsMXBRLLinkageSOCIE
    Dim mblnDirty As clsData.Modified
    Dim sFinCode As String

    Dim iDeleteDirty As Integer
    Dim iClickTime As Integer
    Dim iCurRow As Integer

    Dim objErrorProvider As New ErrorProvider()
    Dim bCellIsChange As Boolean = False
    Dim bIsLoadForm As Boolean = True
    Dim sSOCIETranxType As String

    ''' <summary>
    ''' InitializeComponent is the only call here, so the controls get their setup before any other
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even if disposing the component container throws.
        Try
            ' With disposing False, the container is not touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
