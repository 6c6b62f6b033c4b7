Imports FMergeBusiness

Partial Public Class W_DisposalGainLoss

    ''' <summary>
    ''' The business objects are made before the layout, as the remeasurement wizard makes them, so
    ''' any event raised while the controls are built can reach them. The extra disposal grid has no
    ''' place in the layout and starts empty.
    ''' </summary>
    Public Sub New()
        pclsWPiecemealAcquisitionGoodwill = New clsWPiecemealAcquisitionGoodwill
        pclsWDisposalGainLoss = New clsWDisposalGainLoss
        pclsWProcessDisposalTB = New clsWProcessDisposalTB
        pclsWProcessOBTB = New clsWProcessOBTB
        pclsJournal = New clsJournalEntry
        pclsPeriod = New clsPeriod
        pclsTrxEntity = New clsTrxEntity
        pclsTrxEntityTotalShareIssued = New clsTrxEntityTotalShareIssued
        pclsWOCIMinorityShareofProfit = New ValsaNo.clsW_OCIMinorityShareofProfit
        pclsWMIForeignExchangeReserve = New clsWMIForeignExchangeReserve
        dgDisposalIII = New DrateTix.FMerge_DataGridViewEntry
        InitializeComponent()
    End Sub

End Class
