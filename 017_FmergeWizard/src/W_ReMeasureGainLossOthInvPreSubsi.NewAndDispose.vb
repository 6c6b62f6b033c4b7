' Declares a Windows form that creates one instance of each of several business classes as private
' fields, runs InitializeComponent when constructed, and releases its components container on
' disposal.
Partial Public Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Class Member Declarations"
    ''' <summary>
    ''' VB runs these initializers during New, before InitializeComponent, so each field already
    ''' holds an instance once construction finishes.
    ''' </summary>
    Private pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Private pclsWDisposalGainLoss As New FMergeBusiness.clsWDisposalGainLoss
    Private pclsReMeasureGainLossOthInvPreSubsi As New FMergeBusiness.clsReMeasureGainLossOthInvPreSubsi
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    Private pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As New FMergeBusiness.clsTrxEntityTotalShareIssued
    Private pclsWOCIMinorityShareofProfit As New ValsaNo.clsW_OCIMinorityShareofProfit
    Private pclsWComputationMinorityInterest As New FMergeBusiness.clsWComputationMinorityInterest
    Private pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose (disposing True) and only when it
        ' exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form is disposed in both cases.
        MyBase.Dispose(disposing)
    End Sub

End Class
