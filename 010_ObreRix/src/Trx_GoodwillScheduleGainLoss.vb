' Holds the controls and state of a form built on DrateTix.bsForm: labels and number boxes for
' retained-earnings working amounts, a lookup for the original shareholding percentage, three
' OCI-related buttons, a remaining-gain box, and fields tracking clicks, modification, deletion
' and a goodwill code.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Component container; like every field here it stays Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Control fields are WithEvents, so Handles-clause methods follow whatever object the field
    ''' holds, and reassigning the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents lblREWorkingrecyclingOCIitems As System.Windows.Forms.Label
    Friend WithEvents lblREworkingsTotal As System.Windows.Forms.Label
    Friend WithEvents lblREWorkingPostAcqPriorSubsi As System.Windows.Forms.Label
    Friend WithEvents txtREWorkingPostAcqPriorSubsi As DrateTix.FMerge_NumberBox
    Friend WithEvents lblREWorkingPostAcqPriorSubsiRemainShares As System.Windows.Forms.Label
    Friend WithEvents lblREWorkingsPostAcqRemainShares As System.Windows.Forms.Label
    Friend WithEvents lblREWorkingCurPL As System.Windows.Forms.Label
    Friend WithEvents lblREWorkingsPostAcq As System.Windows.Forms.Label
    Friend WithEvents txtREWorkingPostAcqPriorSubsiRemainShares As DrateTix.FMerge_NumberBox
    Friend WithEvents txtREWorkingCurPL As DrateTix.FMerge_NumberBox
    Friend WithEvents txtREWorkingsPostAcqRemainShares As DrateTix.FMerge_NumberBox
    Friend WithEvents txtREWorkingsPostAcq As DrateTix.FMerge_NumberBox
    Friend WithEvents lblREWorkingHeader As System.Windows.Forms.Label
    Friend WithEvents lblREWorkingHeaderLine As System.Windows.Forms.Label
    Friend WithEvents cboOriPerentageShareHolding As DrateTix.FMerge_LookUp
    Friend WithEvents lblOriPercentageSub As System.Windows.Forms.Label
    Friend WithEvents btnOtherGoodwillOCI As System.Windows.Forms.Button
    Friend WithEvents btnReserveOCI As System.Windows.Forms.Button
    Friend WithEvents btnWriteOffOCI As System.Windows.Forms.Button
    Friend WithEvents numRemainGainRecognised As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainGainRecognised As System.Windows.Forms.Label
    Private iClickTime As Integer
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Public so code outside the form can set it; it reads 0 until assigned.
    ''' </summary>
    Public sFinGoodwillCode As Integer
End Class
