' Declares the controls and state fields of a goodwill schedule form built on bsForm, as a
' designer-marked partial class. The controls are grouped by name into tab pages for piecemeal
' associate results, post-acquisition reserve, NCI and OCI items, each holding panels, lookups,
' number boxes and result grids. Every control field is Friend WithEvents, so code in the same
' assembly can reach it, and any Handles clause in the class follows the field when a new control
' is assigned to it. The form's own state lives in a few plain fields: a click counter, a modified
' marker, a delete counter and a goodwill code.
Imports ObreRix.ClosedXML.Excel
Imports FMergeBusiness.clsData
Imports FMergeBusiness
Imports FMergeBusiness.Common
Imports ObreRix.Pivot_Report
Imports DrateTix

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_GoodwillScheduleMain
    Inherits bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Typed as TabPage, so these pages only appear once added to a TabControl's TabPages
    ''' collection. Because they are WithEvents, assigning a different page to the field detaches
    ''' handlers from the old page and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TabPiecemealAssResult As System.Windows.Forms.TabPage
    Friend WithEvents TabPostacquisitionreserve As System.Windows.Forms.TabPage
    Friend WithEvents pnlAssResultMethod As System.Windows.Forms.Panel
    ''' <summary>
    ''' The same one-checked-per-parent rule applies to this button and rbtnAssociates.
    ''' </summary>
    Friend WithEvents rbtnJVEquity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAssociates As System.Windows.Forms.RadioButton
    Friend WithEvents lblPAcquisition As System.Windows.Forms.Label
    Friend WithEvents txtPAcquisition As DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' The result grids are numbered 5 to 8 in this block and use the DrateTix entry grid type
    ''' rather than the standard DataGridView.
    ''' </summary>
    Friend WithEvents dgResult5 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtPiecemealAcquisition As DrateTix.FMerge_NumberBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtPiecemealDisposalCompany As DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' Typed as FMerge_TextBox, unlike the other piecemeal disposal and cost fields around it,
    ''' which are FMerge_NumberBox.
    ''' </summary>
    Friend WithEvents txtPiecemealDisposalGroup As DrateTix.FMerge_TextBox
    Friend WithEvents txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox
    Friend WithEvents lblInvestmentAssociatesJVEquity As System.Windows.Forms.Label
    ''' <summary>
    ''' The account pickers here and below are FMerge_LookUp controls from DrateTix rather than
    ''' standard ComboBoxes.
    ''' </summary>
    Friend WithEvents cboInvestmentAssociatesJVEquity As DrateTix.FMerge_LookUp
    Friend WithEvents lblGainRossAssociates As System.Windows.Forms.Label
    Friend WithEvents cboGainRossAssociates As DrateTix.FMerge_LookUp
    Friend WithEvents dgResult6 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgResult7 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents pnlPMDispGoodwill As System.Windows.Forms.Panel
    Friend WithEvents lblPMDispGoodwillAccount As System.Windows.Forms.Label
    Friend WithEvents cboPMDispGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents lblPMDispGoodwillAmt As System.Windows.Forms.Label
    Friend WithEvents numPMDispGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox
    Friend WithEvents TabNCI As System.Windows.Forms.TabPage
    Friend WithEvents pnlResult5MI As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtResult5MI As DrateTix.FMerge_NumberBox
    Friend WithEvents cboResult5MI As DrateTix.FMerge_LookUp
    Friend WithEvents dgResult8 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents pnlResult5Compute As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtResult5Rate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtResult5Compute As DrateTix.FMerge_NumberBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtResult5Percentage As DrateTix.FMerge_NumberBox
    Friend WithEvents txtResult5Total As DrateTix.FMerge_NumberBox
    Friend WithEvents TabOCIItem As System.Windows.Forms.TabPage
    Friend WithEvents pnlOCIAggregateCode As System.Windows.Forms.Panel
    Friend WithEvents lblOCIAggregateCode As System.Windows.Forms.Label
    ''' <summary>
    ''' A text control, not a number box, so this aggregate code is held as free text.
    ''' </summary>
    Friend WithEvents txtOCIAggregateCode As DrateTix.FMerge_TextBox
    Friend WithEvents pnlOCI As System.Windows.Forms.Panel
    Friend WithEvents pnlOCINCIPercentage As System.Windows.Forms.Panel
    Friend WithEvents lblNCI As System.Windows.Forms.Label
    ''' <summary>
    ''' The OCI totals sit beside per-line boxes for write-off, reserve and other goodwill, each of
    ''' which has an amount, a tax and an NCI box.
    ''' </summary>
    Friend WithEvents numOCINCITotal As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOffNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserveNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numOtherGoodwillNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numOCITaxTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents numOCIAmountTotal As DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' A standard WinForms CheckBox placed among the DrateTix controls, so its Checked state is a
    ''' plain Boolean.
    ''' </summary>
    Friend WithEvents chkOCINCIManualInput As System.Windows.Forms.CheckBox
    Friend WithEvents lblTax As System.Windows.Forms.Label
    Friend WithEvents numOtherGoodwillTax As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserveTax As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOffTax As DrateTix.FMerge_NumberBox
    Friend WithEvents lblGainLossNCIPortion As System.Windows.Forms.Label
    Friend WithEvents lblOCISubCat As System.Windows.Forms.Label
    ''' <summary>
    ''' There is one OCI sub-category lookup for each of the other goodwill, reserve and write-off
    ''' lines, matching the account lookups declared just after them.
    ''' </summary>
    Friend WithEvents cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp
    Friend WithEvents cboReserveOCISub As DrateTix.FMerge_LookUp
    Friend WithEvents cboWriteOffOCISub As DrateTix.FMerge_LookUp
    Friend WithEvents cboOtherGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents numOtherGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserve As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOff As DrateTix.FMerge_NumberBox
    Friend WithEvents cboReserve As DrateTix.FMerge_LookUp
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents cboWriteOff As DrateTix.FMerge_LookUp
    Friend WithEvents pnlNCIPL As System.Windows.Forms.Panel
    Friend WithEvents cboMI_PL As DrateTix.FMerge_LookUp
    Friend WithEvents lblMIPL As System.Windows.Forms.Label
    Friend WithEvents lblResultOCI As System.Windows.Forms.Label
    ''' <summary>
    ''' Typed as FMerge_TextBox, whereas most value fields on these tabs are FMerge_NumberBox.
    ''' </summary>
    Friend WithEvents txtResultOCI As DrateTix.FMerge_TextBox
    Friend WithEvents pnlNCIPercentage As System.Windows.Forms.Panel
    Friend WithEvents numOCIPercentage As DrateTix.FMerge_NumberBox
    Friend WithEvents lblResult3PostAcqJr1 As System.Windows.Forms.Label
    Friend WithEvents lblResult3PostAcqJr2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts at 0, as does iDeleteDirty.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' Typed as FMergeBusiness.clsData.Modified, not Boolean as its prefix suggests, so the states
    ''' it can hold come from that type.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Typed as Integer rather than Boolean, so it can hold more than two states. Because it is
    ''' Private, only code inside this class can change it.
    ''' </summary>
    Private iDeleteDirty As Integer

    ''' <summary>
    ''' A Public field rather than a property, so any caller can write it directly and no checking
    ''' runs on assignment. Until it is set it holds 0.
    ''' </summary>
    Public sFinGoodwillCode As Integer
End Class
