' Holds the designer-side half of the advanced intercompany stock entry form, a bsForm subclass.
' It declares the controls: lookups for entity, period and immediate holding; three tab pages, one
' each for selling, purchase and unrealised profit, each with a blend panel, heading labels and an
' entry grid; rate input boxes with a button; and an export button with a folder dialog. The
' private fields below keep the business object, dirty flags, the current row and a load flag for
' the form's other code to share. The constructor only calls InitializeComponent, and Dispose
' frees the components container before the base form.
Imports FMergeBusiness.clsData
Imports RalviRel
Imports DrateTix

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_AdvInterco_Stock_Entry
    Inherits DrateTix.bsForm

    '************************************************************************************************' 
    '   Purpose	    :   To store the value of Advanced Intercompany stock entry
    '************************************************************************************************'

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class bind to these controls, and assigning a new
    ''' control to one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents TabSelling As System.Windows.Forms.TabPage
    Friend WithEvents bpnlSelling As VbPowerPack.BlendPanel
    Friend WithEvents TabPurchase As System.Windows.Forms.TabPage
    Friend WithEvents bpnlPurchase As VbPowerPack.BlendPanel
    Friend WithEvents dgvPurchase As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblPurchaseLine As System.Windows.Forms.Label
    Friend WithEvents lblPurchase As System.Windows.Forms.Label
    Friend WithEvents TabUnrealProfit As System.Windows.Forms.TabPage
    Friend WithEvents dgvSelling As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblSellingLine As System.Windows.Forms.Label
    Friend WithEvents lblSelling As System.Windows.Forms.Label
    Friend WithEvents bpnlUnrealProfit As VbPowerPack.BlendPanel
    Friend WithEvents dgvUnrealisedProfit As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblUnrealProfitLine As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProfit As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents btnRate As System.Windows.Forms.Button
    Friend WithEvents ImgBtnExport As VbPowerPack.ImageButton
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblImmediateHolding As System.Windows.Forms.Label
    Friend WithEvents cboImmediateHolding As DrateTix.FMerge_LookUp

    ''' <summary>
    ''' Each form instance gets its own business object and common-code helper, created when the
    ''' form is constructed.
    ''' </summary>
    Private pclsTrxAdvIntercoStockEntry As New clsTrxAdvIntercoStockEntry
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private iClickTime As Integer
    Private sFinCode As String
    Private mblnDirty As Modified
    Private iDeleteDirty As Integer
    Private iCurRow As Integer
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider
    Private bCellIsChange As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' The container is only touched on an explicit Dispose, not from a finalizer, and it
            ' may be Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
