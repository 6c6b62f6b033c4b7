' Declares the controls and state fields of a designer-generated partial form that inherits
' DrateTix.bsForm. Most labels share a suffix with an FMerge text box and pair with it, and
' dgResult4 sits among them. Because the controls are declared WithEvents, any part of the class
' can attach handlers to them through Handles clauses.
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblOthRemainCOI As System.Windows.Forms.Label
    Friend WithEvents lblOthFairValueRemain As System.Windows.Forms.Label
    ''' <summary>
    ''' The grid uses the FMerge entry type rather than a plain DataGridView.
    ''' </summary>
    Friend WithEvents dgResult4 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblOthResultFVReserveCompLvl As System.Windows.Forms.Label
    Friend WithEvents numOthResultFVReserveCompLvl As DrateTix.FMerge_TextBox
    Friend WithEvents numOthResultCOI As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultRemeasurementShareHeldPriorSubsi As System.Windows.Forms.Label
    Friend WithEvents numOthResultRemeasurementShareHeldPriorSubsi As DrateTix.FMerge_TextBox
    Friend WithEvents numOthResultOtherCI As DrateTix.FMerge_TextBox
    Friend WithEvents numOthResultTotalRemeasurementCompany As DrateTix.FMerge_TextBox
    Friend WithEvents numOthResultFVTPLCompCurYear As DrateTix.FMerge_TextBox
    Friend WithEvents numOthResultFVTPLCompBF As DrateTix.FMerge_TextBox
    Friend WithEvents numOthFairValueResult As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultFVTPLCompCurYear As System.Windows.Forms.Label
    Friend WithEvents lblOthResultTotalRemeasurementCompany As System.Windows.Forms.Label
    Friend WithEvents lblOthResultOtherCI As System.Windows.Forms.Label
    Friend WithEvents lblOthResultFVTPLCompBF As System.Windows.Forms.Label
    Friend WithEvents lblOthResultCOI As System.Windows.Forms.Label
    Friend WithEvents lblOthFairValueResult As System.Windows.Forms.Label

    ''' <summary>
    ''' These fields keep their values across event calls for the form's lifetime, and the Integer
    ''' fields start at 0.
    ''' </summary>
    Private iClickTime As Integer
    Private mblnDirty As clsData.Modified
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' This field is public, so code outside the form can read or set it.
    ''' </summary>
    Public sFinGoodwillCode As Integer

End Class
