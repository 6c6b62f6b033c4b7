' Partial form class that declares the form's designer-created controls and the state it keeps
' between events: helper objects, change flags, selected-row indexes and empty DataTables for
' trial balance, mapping, journal, level 2–4 and level 2–4 note data. The constructor runs
' InitializeComponent, and Dispose releases the component container before handing off to the base
' form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' When disposing is False, managed components are not touched; components can also be
            ' Nothing when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses, which VB rewires whenever one of
    ''' these fields is reassigned.
    ''' </summary>
    Friend WithEvents lblRedunLevel4 As System.Windows.Forms.Label
    Friend WithEvents chkMapHideMap As System.Windows.Forms.CheckBox
    Friend WithEvents chkL2Amt As System.Windows.Forms.CheckBox
    Friend WithEvents chkL3Amt As System.Windows.Forms.CheckBox
    Friend WithEvents chkL4Amt As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubCatFilter As System.Windows.Forms.CheckBox
    Friend WithEvents chkMainCatFilter As System.Windows.Forms.CheckBox
    Friend WithEvents chkL2HideTB As System.Windows.Forms.CheckBox
    Friend WithEvents dgvL2L3 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvL3L4 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkL3HideTB As System.Windows.Forms.CheckBox
    Friend WithEvents chkL4HideTB As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Field initializers run after the base constructor and before InitializeComponent, so these
    ''' helpers already exist while controls are being set up.
    ''' </summary>
    Private pclsTrxCompareTool As New clsTrxCompareTool
    Private pclsCommonCode As New clsCommonCode

    Private iClickTime As Integer

    ''' <summary>
    ''' save Financial Statement code
    ''' </summary>
    ''' <remarks></remarks>
    Private sFinCode As String
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private iDeleteDirty As Integer
    Private iCurRow As Integer
    ''' <summary>
    ''' Starts True; nothing shown here sets it to False.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New System.Windows.Forms.ErrorProvider
    Private bCellIsChange As Boolean = False
    Private bMappingCellIsChange As Boolean = False
    Private bL2CellIsChange As Boolean = False
    Private bL3CellIsChange As Boolean = False
    Private bL4CellIsChange As Boolean = False

    ''' <summary>
    ''' temp TB data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblTB As New DataTable
    ''' <summary>
    ''' Each table starts empty rather than Nothing, so code can read its Rows before any data is
    ''' loaded.
    ''' </summary>
    Private dtblMapping As New DataTable
    Private dtblJr As New DataTable

    ''' <summary>
    ''' temp level2 data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblL2 As New DataTable

    ''' <summary>
    ''' temp Level3 data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblL3 As New DataTable

    ''' <summary>
    ''' temp Level4 data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblL4 As New DataTable

    ''' <summary>
    ''' temp level2 data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblL2Note As New DataTable

    ''' <summary>
    ''' temp Level3 data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblL3Note As New DataTable

    ''' <summary>
    ''' temp Level4 data
    ''' </summary>
    ''' <remarks></remarks>
    Private dtblL4Note As New DataTable

    ''' <summary>
    ''' Integer fields default to 0, so these indexes point at row 0 until they are assigned.
    ''' </summary>
    Private iMappingDGVSelectRowIndex As Integer
    Private iL2DGVSelectRowIndex As Integer
    Private iL3DGVSelectRowIndex As Integer
    Private iL4DGVSelectRowIndex As Integer
    Private blnMappingDGVSelectCell As Boolean
    Private blnL2DGVSelectCell As Boolean
    Private blnL3DGVSelectCell As Boolean
    Private blnL4DGVSelectCell As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
