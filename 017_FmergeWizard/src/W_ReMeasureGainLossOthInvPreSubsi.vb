' Declares, as a designer-generated partial Windows Form class, the labels, number boxes, text
' boxes, a check box and a lookup used for remeasuring gain or loss on other investments held
' before becoming a subsidiary, plus two private fields. These declarations carry no logic of
' their own.
#Region "Namespace"
Imports DrateTix
Imports DrateTix.UI.Wizard
Imports System.ComponentModel
Imports FMergeBusiness
Imports ValsaNo
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These controls are declared WithEvents so handlers can attach to their events with Handles
    ''' clauses. Friend makes each one visible across the assembly.
    ''' </summary>
    Friend WithEvents lblOthRemainSharesSelectAcc As System.Windows.Forms.Label
    Friend WithEvents lblOthRemainSharesSelectAccLine As System.Windows.Forms.Label
    Friend WithEvents numOthRemainFVTPLCompBF As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOthRemainFVTPLCompBF As System.Windows.Forms.Label
    Friend WithEvents numOthRemainFVTPLCompCurYear As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOthRemainFVTPLCompCurYear As System.Windows.Forms.Label
    Friend WithEvents numOthRemainTotalRemeasurementOCI As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOthRemainTotalRemeasurementOCI As System.Windows.Forms.Label
    ''' <summary>
    ''' The result controls are FMerge_TextBox instances, while the entry controls above are
    ''' FMerge_NumberBox. Each control is paired with a label whose name ends the same way.
    ''' </summary>
    Friend WithEvents lblOthResultFVTPLCompCurYear As System.Windows.Forms.Label
    Friend WithEvents numOthResultFVTPLCompCurYear As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultTotalRemeasurementCompany As System.Windows.Forms.Label
    Friend WithEvents numOthResultTotalRemeasurementCompany As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultOtherCI As System.Windows.Forms.Label
    Friend WithEvents numOthResultOtherCI As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultFVTPLCompBF As System.Windows.Forms.Label
    Friend WithEvents numOthResultFVTPLCompBF As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultCOI As System.Windows.Forms.Label
    Friend WithEvents numOthResultCOI As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthFairValueResult As System.Windows.Forms.Label
    Friend WithEvents numOthFairValueResult As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthResultRemeasurementShareHeldPriorSubsi As System.Windows.Forms.Label
    Friend WithEvents numOthResultRemeasurementShareHeldPriorSubsi As DrateTix.FMerge_TextBox
    Friend WithEvents numOthAdjRemeasurementBeforeOCIGrp As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOthAdjRemeasurementBeforeOCIGrp As System.Windows.Forms.Label
    Friend WithEvents numOthRecognisedCompLvl As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOthRecognisedCompLvl As System.Windows.Forms.Label
    Friend WithEvents numOthRemainFVReserveCompLvl As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOthRemainFVReserveCompLvl As System.Windows.Forms.Label
    ''' <summary>
    ''' This check box sits among the company-level fields and shares its name suffix with
    ''' numOthRecognisedCompLvl and lblOthRecognisedCompLvl.
    ''' </summary>
    Friend WithEvents chkOthRecognisedCompLvl As System.Windows.Forms.CheckBox
    Friend WithEvents lblOthResultFVReserveCompLvl As System.Windows.Forms.Label
    Friend WithEvents numOthResultFVReserveCompLvl As DrateTix.FMerge_TextBox
    Friend WithEvents lblOthInvestmentSubsidiary As System.Windows.Forms.Label
    ''' <summary>
    ''' This FMerge_LookUp control is labelled by lblOthInvestmentSubsidiary, declared just above
    ''' it.
    ''' </summary>
    Friend WithEvents cboOthInvestmentSubsidiary As DrateTix.FMerge_LookUp
    ''' <summary>
    ''' These four labels carry sign remarks and are declared without any paired input control.
    ''' </summary>
    Friend WithEvents lblOthSignRemark As System.Windows.Forms.Label
    Friend WithEvents lblOthInvestmentSubsidiarySign As System.Windows.Forms.Label
    Friend WithEvents lblOthInvestmentAssociatesSign As System.Windows.Forms.Label
    Friend WithEvents lblOthGainLossDisposalSign As System.Windows.Forms.Label

#Region "Variable"

    ''' <summary>
    ''' As an Integer field, it reads 0 until it is assigned.
    ''' </summary>
    Private GoodWillCode As Integer

    ''' <summary>
    ''' This is a plain Double field, even though it shares the num prefix used by the controls. It
    ''' reads 0.0 until it is assigned.
    ''' </summary>
    Private numPercentage As Double
#End Region


End Class
