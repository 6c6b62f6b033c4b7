' Declares the controls and working fields of a Windows Forms wizard form in a designer-attributed
' partial class. The wizard pages, panels, labels, a result grid with total debit and credit
' boxes, a lookup, a number box, a check box and buttons are held as Friend WithEvents fields, so
' Handles clauses in this class can bind to their events. Business-object references and Double
' working values sit beside them. Each of them starts as Nothing or zero until other members of
' the class assign it.
Imports FMergeBusiness
Imports DrateTix
Imports ValsaNo
Imports FMergeControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves every
    ''' Handles-bound handler from the old instance to the new one. Because they are Friend, any
    ''' code in the same assembly can reach them, not only this form.
    ''' </summary>
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents WizardDisposalI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardDisposalII As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents lblRemainRemeasureGainLoss As System.Windows.Forms.Label
    Friend WithEvents cboRemainRemeasureGainLoss As DrateTix.FMerge_LookUp
    Friend WithEvents btnGoodwillAcqReport As VbPowerPack.ImageButton
    Friend WithEvents chkDisposalProceed As System.Windows.Forms.CheckBox
    Friend WithEvents lblGainLossDisposalSign As System.Windows.Forms.Label
    Friend WithEvents lblGainLossInvestmentSubsiSign As System.Windows.Forms.Label
    Friend WithEvents btnOtherGoodwillOCI As System.Windows.Forms.Button
    Friend WithEvents btnReserveOCI As System.Windows.Forms.Button
    Friend WithEvents btnWriteOffOCI As System.Windows.Forms.Button
    Friend WithEvents btnRemainGainRecognised As System.Windows.Forms.Button
    ''' <summary>
    ''' Despite the num prefix it shares with the Double fields below, this is a number-box control,
    ''' not a stored value.
    ''' </summary>
    Friend WithEvents numRemainGainRecognised As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainGainRecognised As System.Windows.Forms.Label

    'memeber variable((BO Variable))
    Private pclsWPiecemealAcquisitionGoodwill As clsWPiecemealAcquisitionGoodwill
    ''' <summary>
    ''' These business-object references hold Nothing until they are assigned, so calling a member
    ''' on one before that raises a NullReferenceException.
    ''' </summary>
    Private pclsWDisposalGainLoss As clsWDisposalGainLoss
    Private pclsWProcessDisposalTB As clsWProcessDisposalTB
    Private pclsWProcessOBTB As clsWProcessOBTB
    Private pclsJournal As clsJournalEntry
    Private pclsPeriod As clsPeriod
    Private pclsTrxEntity As clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As clsTrxEntityTotalShareIssued
    ''' <summary>
    ''' Unlike dgResult, this grid is a plain Private field without WithEvents. Its events can only
    ''' be wired with AddHandler, never with a Handles clause, and nothing here creates it.
    ''' </summary>
    Private dgDisposalIII As DrateTix.FMerge_DataGridViewEntry
    Private pclsWOCIMinorityShareofProfit As clsW_OCIMinorityShareofProfit
    Private pclsWMIForeignExchangeReserve As clsWMIForeignExchangeReserve


    'memeber variable((Web Variable))
    Dim GoodWillCode As Integer
    ''' <summary>
    ''' Dim at class level declares Private fields. These Doubles, like GoodWillCode above them,
    ''' start at 0 until assigned, so a total read before any assignment silently yields zero rather
    ''' than an error.
    ''' </summary>
    Dim numGainLossDisposal As Double
    Dim numGoodwillAcquisition As Double
    Dim numPercentage As Double
    Dim numREWorkPostAcq As Double
    Dim numREWorkPsotAcqRemainShares As Double
    Dim numREWorkCurYrProfit As Double
    Dim numREWorkPostAcqPriorSubsi As Double
    Dim numREWorkPostAcqPriorSubsiRemainShares As Double
    Dim numREWorkRErecyclingOCIitems As Double
    Dim numREWorkWorkingtotal As Double
End Class
