Imports FMergeBusiness

Partial Public Class W_ReMeasurementGainLossPreSubsi

    ''' <summary>
    ''' The business objects are made before the layout, as the other-investment remeasurement wizard
    ''' makes them, so any event raised while the controls are built can reach them.
    ''' </summary>
    Public Sub New()
        pclsWPiecemealAcquisitionGoodwill = New clsWPiecemealAcquisitionGoodwill
        pclsWDisposalGainLoss = New clsWDisposalGainLoss
        pclsReMeasurementGainLossPreSubsi = New clsReMeasurementGainLossPreSubsi
        pclsWProcessOBTB = New clsWProcessOBTB
        pclsJournal = New clsJournalEntry
        pclsPeriod = New clsPeriod
        pclsTrxEntity = New clsTrxEntity
        pclsTrxEntityTotalShareIssued = New clsTrxEntityTotalShareIssued
        pclsWOCIMinorityShareofProfit = New ValsaNo.clsW_OCIMinorityShareofProfit
        pclsWComputationMinorityInterest = New clsWComputationMinorityInterest
        pclsWMIForeignExchangeReserve = New clsWMIForeignExchangeReserve
        InitializeComponent()
    End Sub

End Class
