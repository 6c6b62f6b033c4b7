' Declares the controls and private state of a designer-generated Windows Form. The controls are
' WithEvents fields for number, text, lookup, check box and label controls. The private fields
' hold business objects, a goodwill code and a percentage.
Imports DrateTix
Imports DrateTix.UI.Wizard
Imports FMergeControl
Imports FMergeBusiness


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls through Handles clauses, and Friend makes
    ''' them reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents numRemainFVReserveCompLvl As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainFVReserveCompLvl As System.Windows.Forms.Label
    Friend WithEvents chkRecognisedCompLvl As System.Windows.Forms.CheckBox
    Friend WithEvents lblResultFVReserveCompLvl As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its num prefix, this field is typed FMerge_TextBox, unlike the FMerge_NumberBox used
    ''' for the remaining reserve field.
    ''' </summary>
    Friend WithEvents numResultFVReserveCompLvl As DrateTix.FMerge_TextBox
    Friend WithEvents lblInvestmentSubsidiary As System.Windows.Forms.Label
    Friend WithEvents cboInvestmentSubsidiary As DrateTix.FMerge_LookUp
    Friend WithEvents lblSignRemark As System.Windows.Forms.Label
    Friend WithEvents lblShareOfTax As System.Windows.Forms.Label
    Friend WithEvents cboShareOfTax As DrateTix.FMerge_LookUp
    Friend WithEvents lblShareOfResultSign As System.Windows.Forms.Label
    Friend WithEvents lblInvestmentSubsidiarySign As System.Windows.Forms.Label
    Friend WithEvents lblInvestmentAssociatesSign As System.Windows.Forms.Label
    Friend WithEvents lblGainLossDisposalSign As System.Windows.Forms.Label

#Region "Variable Definitions"
    ''' <summary>
    ''' Each business-object reference starts as Nothing, so it must be assigned before any of its
    ''' members are used.
    ''' </summary>
    Private pclsWPiecemealAcquisitionGoodwill As clsWPiecemealAcquisitionGoodwill
    Private pclsWDisposalGainLoss As clsWDisposalGainLoss
    Private pclsReMeasurementGainLossPreSubsi As clsReMeasurementGainLossPreSubsi
    Private pclsWProcessOBTB As clsWProcessOBTB
    Private pclsJournal As clsJournalEntry
    Private pclsPeriod As clsPeriod
    Private pclsTrxEntity As clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As clsTrxEntityTotalShareIssued
    ''' <summary>
    ''' This is qualified with ValsaNo because that namespace is not among this file's
    ''' Imports.
    ''' </summary>
    Private pclsWOCIMinorityShareofProfit As ValsaNo.clsW_OCIMinorityShareofProfit
    ''' <summary>
    ''' These types are unqualified and resolve through the namespaces this file imports.
    ''' </summary>
    Private pclsWComputationMinorityInterest As clsWComputationMinorityInterest
    Private pclsWMIForeignExchangeReserve As clsWMIForeignExchangeReserve
    ''' <summary>
    ''' GoodWillCode starts at 0 and numPercentage at 0.0 until they are assigned.
    ''' </summary>
    Private GoodWillCode As Integer
    Private numPercentage As Double
#End Region

End Class
