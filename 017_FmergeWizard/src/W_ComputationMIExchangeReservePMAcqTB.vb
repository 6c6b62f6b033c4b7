' Windows Forms form whose instances each create a fixed set of FMergeBusiness objects as fields,
' build their controls through InitializeComponent in the constructor, and release the component
' container when disposed.
Partial Public Class W_ComputationMIExchangeReservePMAcqTB
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Class Member Declarations"
    ''' <summary>
    ''' Each business object is created by its field initializer once per form instance, before the
    ''' constructor body runs, so all exist before InitializeComponent is called.
    ''' </summary>
    Private pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Private pclsWMinorityInterestForexExchangeReserve As New FMergeBusiness.clsWMinorityInterestForexExchangeReserve
    Private pclsWComputationMIExchangeReservePMAcqTB As New FMergeBusiness.clsWComputationMIExchangeReservePMAcqTB
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    Private pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As New FMergeBusiness.clsTrxEntityTotalShareIssued
    Private pclsWProcessDisposalTB As New FMergeBusiness.clsWProcessDisposalTB
    Private pclsWDisposalGainLoss As New FMergeBusiness.clsWDisposalGainLoss
    Private pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    Private pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose call, not during finalization, and
        ' the Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

End Class
