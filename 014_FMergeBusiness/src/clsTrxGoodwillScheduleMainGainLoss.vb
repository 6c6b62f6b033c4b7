' Two gf_SaveGoodwill overloads save one disposal or remeasurement schedule from its form. Each
' passes the form values to other gf_SaveGoodwill overloads, to the gf_SaveSub*Goodwill helpers
' and to pclsWPiecemealAcquisitionGoodwill. Both follow the same order: open a transaction, delete
' the stored schedule, save the main record, save the child records under sFinGWSubCode, then
' commit. The main record is saved before any child record, and only after it succeeds. A failed
' main save or an exception is rolled back here, and a failed later save returns False at once.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain

    ''' <summary>
    ''' Saves a disposal gain/loss schedule (W_DisposalGainLoss, W_DisposalGainLoss_SubsiToAss,
    ''' W_PiecemealDisposalGainLoss) in one transaction, as the disposal wizards do. A stored schedule
    ''' (code not 0) is deleted first and saved again under a new code, handed back in sFinGoodwillCode.
    ''' Then come the main record, the disposal lines of dgTB ("NewDisposal", piecemeal "AddDisposal"),
    ''' the acquisition lines of dgTB2 ("NewAcq"), the result and the extra record; a full disposal also
    ''' saves its OCI record and retained earnings working, and the remaining shares are saved when their
    ''' remeasurement gain is not 0. Account codes left empty are saved as 0. False on any failure.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef sFinGoodwillCode As String, ByRef dtDate As DateTimePicker, ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                    ByRef numPerentageShareHolding As Double, ByRef numCostOfInvestment As Double, ByRef numDisposalProceed As Double, _
                                    ByRef numWrittenOff As Double, ByRef numGoodwillAmortised As Double, ByRef numGoodwillReserve As Double, _
                                    ByRef numGainLossDisposal As Double, ByRef numGoodwillOnAcquisition As Double, ByRef sRemarks As String, ByRef AggregateCode2 As String, _
                                    ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgResult As FMerge_DataGridViewEntry, ByRef dgTB2 As FMerge_DataGridViewEntry, _
                                    ByRef sFinExtraGoodwillCode As String, ByRef numExtraGoodwillAmt As Double, ByRef rbtnOptionOne As RadioButton, ByRef rbtnOptionTwo As RadioButton, _
                                    ByRef numGainLossRemeasurement As Double, ByRef numPostAcqReserveEquity As Double, ByRef sFinWriteOffCode As String, _
                                    ByRef sFinReserveCode As String, ByRef sFinOtherGoodwill As String, ByRef numGoodwillOther As Double, ByRef sFinExtraGoodwillCode2 As String, _
                                    ByRef sOCIAggregateCode As String, ByRef sFinWriteOffOCISub As String, ByRef sFinWriteOffOCIDesc As String, ByRef numWrittenOffTax As Double, _
                                    ByRef sFinReserveOCISub As String, ByRef sFinReserveOCIDesc As String, ByRef numGoodwillReserveTax As Double, _
                                    ByRef sFinOtherGoodwillOCISub As String, ByRef sFinOtherGoodwillOCIDesc As String, ByRef numGoodwillOtherTax As Double, _
                                    ByRef numOCINCIShareholdingPercent As Double, ByRef blnOCINCIManualInput As Boolean, ByRef numWriteOffOCINCI As Double, _
                                    ByRef numReserveOCINCI As Double, ByRef numOtherGoodwillOCINCI As Double, ByRef sFinInvestmentAssociates As String, _
                                    ByRef numFVRemain As Double, ByRef numCOIRemain As Double, ByRef numPostAcqReserveRemain As Double, ByRef numImpairGDWRemain As Double, _
                                    ByRef numGRemeasurementRemain As Double, ByRef numPostAcqEquityRemain As Double, ByRef numTotalCarryAmtRemain As Double, _
                                    ByRef numTotalRemainShares As Double, ByRef sFinExtraNCICode As String, ByRef sFormName As String, ByRef sFinRemeasureGainLossCOACode As String, _
                                    ByRef numREWorkPostAcq As Double, ByRef numREWorkPostAcqRemainShares As Double, ByRef numREWorkCurYrProfit As Double, _
                                    ByRef numREWorkPostAcqPriorSubsi As Double, ByRef numREWorkPostAcqPriorSubsiRemainShares As Double, _
                                    ByRef numREWorkRErecyclingOCIitems As Double, ByRef numREWorkWorkingtotal As Double, ByRef numOriPercentage As Double, _
                                    ByRef numGainRecognisedRemain As Double) As Boolean
        ' The type code is read once and then chooses the disposal line mode below and whether the
        ' OCI and retained earnings records are saved.
        Dim sFormCode As String = cboType.Text("code")
        ' sFinGWSubCode goes to the main save and then to every child save, so all of the
        ' schedule's child records share one sub key.
        Dim sFinGWSubCode As String = "0"
        Try
            ' The transaction opens before the delete, so the delete and all the saves after it go
            ' through one transaction.
            gf_BeginTrans()
            ' Only a nonzero code runs the delete. A schedule that has not been stored yet has
            ' code 0 and goes straight to the main save, so a stored schedule is replaced rather
            ' than saved twice.
            If IsDBNumberNull(sFinGoodwillCode) <> 0 Then gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_MainDetail_Delete", New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)))
            ' The main record gets the type code and text, the period from the date and the entity
            ' code and text. It gets "0" and "" where the remeasurement overload passes the
            ' investing company code and description. Zeros fill the amount positions this type
            ' does not use.
            If Not gf_SaveGoodwill(sFinGoodwillCode, sFormCode, (cboType.Text), gf_Period(dtDate.Value), cboEntity.Text("Fin_Entity_Main_Code"), (cboEntity.Text), 0, "0", "", _
                                   numPerentageShareHolding, 0, numCostOfInvestment, numDisposalProceed, 0, 0, 0, 0, numWrittenOff, numGoodwillAmortised, numGoodwillReserve, _
                                   numGainLossDisposal, numGoodwillOnAcquisition, sRemarks, AggregateCode2, sFinGWSubCode, sFormName, numOriPercentage) Then
                ' When the main record fails, the transaction is rolled back and no child record
                ' is saved.
                gf_RollbackTrans()
                Return False
            End If
            ' The line mode depends on the type. For W_PiecemealDisposalGainLoss the dgTB lines
            ' are saved as "AddDisposal". For W_DisposalGainLoss and W_DisposalGainLoss_SubsiToAss
            ' they are saved as "NewDisposal". The dgTB2 lines are always saved as "NewAcq".
            gf_SaveSub2Goodwill(sFinGWSubCode, dgTB, dgTB2, dgResult, Nothing, Nothing, dtDate, sRemarks, _
                                If(sFormCode = "W_PiecemealDisposalGainLoss", "AddDisposal", "NewDisposal"), "NewAcq", sFormCode)
            ' The extra, OCI and remaining-shares saves roll the transaction back themselves on failure.
            If Not gf_SaveGoodwill(sFinGWSubCode, 0, IsDBNumberNull(sFinExtraGoodwillCode), numExtraGoodwillAmt, IsDBNumberNull(sFinExtraNCICode), 0, 0, False, _
                                   rbtnOptionOne, rbtnOptionTwo, numGainLossRemeasurement, numPostAcqReserveEquity, IsDBNumberNull(sFinWriteOffCode), _
                                   IsDBNumberNull(sFinReserveCode), IsDBNumberNull(sFinOtherGoodwill), numGoodwillOther, IsDBNumberNull(sFinExtraGoodwillCode2), 0, 0, 0) Then Return False
            ' The OCI, retained earnings and remaining-share records are saved through
            ' pclsWPiecemealAcquisitionGoodwill, under the same sub code.
            With pclsWPiecemealAcquisitionGoodwill
                ' For the piecemeal type, the first test is False, so neither record is saved. For
                ' the other two types, the OCI record is saved first. Because of AndAlso, the
                ' retained earnings working is saved only when the OCI save succeeds, and Not(...)
                ' returns False if either save fails.
                If sFormCode <> "W_PiecemealDisposalGainLoss" AndAlso Not (.gf_SaveGoodwillOCI(sFinGWSubCode, sOCIAggregateCode, IsDBNumberNull(sFinWriteOffOCISub), _
                        sFinWriteOffOCIDesc, numWrittenOffTax, IsDBNumberNull(sFinReserveOCISub), sFinReserveOCIDesc, numGoodwillReserveTax, _
                        IsDBNumberNull(sFinOtherGoodwillOCISub), sFinOtherGoodwillOCIDesc, numGoodwillOtherTax, numOCINCIShareholdingPercent, blnOCINCIManualInput, _
                        numWriteOffOCINCI, numReserveOCINCI, numOtherGoodwillOCINCI) AndAlso _
                        .gf_SaveGoodwillGainLossREWorking(sFinGWSubCode, numREWorkPostAcq, numREWorkPostAcqRemainShares, numREWorkCurYrProfit, numREWorkPostAcqPriorSubsi, _
                                                          numREWorkPostAcqPriorSubsiRemainShares, numREWorkRErecyclingOCIitems, numREWorkWorkingtotal)) Then Return False
                ' The test is on numTotalRemainShares. With 0 remaining shares, the save is
                ' skipped. Any other value, including a negative one, saves the remaining-share
                ' record and its remeasurement gain/loss account.
                If numTotalRemainShares <> 0 AndAlso Not .gf_SaveGoodwillRemainShares(sFinGWSubCode, sFinInvestmentAssociates, numFVRemain, numCOIRemain, _
                        numPostAcqReserveRemain, numImpairGDWRemain, numGRemeasurementRemain, numPostAcqEquityRemain, numTotalCarryAmtRemain, numTotalRemainShares, _
                        sFinRemeasureGainLossCOACode, numGainRecognisedRemain) Then Return False
            End With
            ' The commit is reached only after every save above has run without a False return.
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' An exception from any step, including the delete and the sub-grid saves, undoes the
            ' whole transaction here.
            gf_RollbackTrans()
            ' The shared handler reports the exception before the False return tells the caller
            ' the schedule was not saved.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves a remeasurement gain/loss schedule (W_ReMeasurementGainLossPreSubsi,
    ''' W_ReMeasureGainLossOthInvPreSubsi) in one transaction, as the remeasurement wizards do: a
    ''' stored schedule is deleted first and saved again under a new code, handed back in
    ''' sFinGoodwillCode; then the main record with its investing company, the result journal (dgResult3,
    ''' for the other-investment type dgResult4), the journal data of dgTB, dgResult1 and dgResult2, the
    ''' write-off, reserve and other goodwill accounts, the OCI record and the remeasurement record.
    ''' False on any failure.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef sFinGoodwillCode As String, ByRef dtDate As DateTimePicker, ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                    ByRef sFinInvCompCode As String, ByRef sInvCompDescription As String, ByRef numPerentageShareHolding As Double, _
                                    ByRef numCostOfInvestment As Double, ByRef numWrittenOff As Double, ByRef numGoodwillReserve As Double, ByRef sRemarks As String, _
                                    ByRef AggregateCode2 As String, ByRef dgResult3 As FMerge_DataGridViewEntry, ByRef dgTB As FMerge_DataGridViewEntry, _
                                    ByRef dgResult1 As FMerge_DataGridViewEntry, ByRef dgResult2 As FMerge_DataGridViewEntry, ByRef sFinWriteOffCode As String, _
                                    ByRef sFinReserveCode As String, ByRef sFinOtherGoodwill As String, ByRef numGoodwillOther As Double, ByRef sOCIAggregateCode As String, _
                                    ByRef sFinWriteOffOCISub As String, ByRef sFinWriteOffOCIDesc As String, ByRef numWrittenOffTax As Double, _
                                    ByRef sFinReserveOCISub As String, ByRef sFinReserveOCIDesc As String, ByRef numGoodwillReserveTax As Double, _
                                    ByRef sFinOtherGoodwillOCISub As String, ByRef sFinOtherGoodwillOCIDesc As String, ByRef numGoodwillOtherTax As Double, _
                                    ByRef numOCINCIShareholdingPercent As Double, ByRef blnOCINCIManualInput As Boolean, ByRef numWriteOffOCINCI As Double, _
                                    ByRef numReserveOCINCI As Double, ByRef numOtherGoodwillOCINCI As Double, ByRef sFinGainLossDisposalCode As String, _
                                    ByRef sFinAccImpairmentCode As String, ByRef sFinInvestmentCode As String, ByRef sFinShareOfResultCode As String, _
                                    ByRef sFinFairValueGainLossCode As String, ByRef numFairValueShareHeldPriorSubsi As Double, ByRef numFairValueFVTPLCompLvlBF As Double, _
                                    ByRef numFairValueFVTPLCompLvlCurYr As Double, ByRef numGainLossRemeasurementCompLvl As Double, ByRef numPostAcqReserveBF As Double, _
                                    ByRef numPostAcqReserveCurYr As Double, ByRef numAccImpairment As Double, ByRef numFairValueFVTPL As Double, _
                                    ByRef numGainLossRemeasurementBeforeOCI As Double, ByRef numOtherCIncome As Double, ByRef numGainLossRemeasurementShareHeldPriorSubsi As Double, _
                                    ByRef sFinOCICode As String, ByRef numFairValueReserveCompLvl As Double, ByRef numRemeasurementRecognisedCompLvl As Double, _
                                    ByRef blnSameAsGainLossRemeasurementCompLvl As Boolean, ByRef numAdjRemeasurementOCIGrpLvl As Double, _
                                    ByRef sFinInvestmentSubsiCode As String, ByRef sFinShareOfTaxCode As String, ByRef dgResult4 As FMerge_DataGridViewEntry, _
                                    ByRef sFormName As String, ByRef numOriPercentage As Double) As Boolean
        ' The type code decides which result grid is saved as the result journal.
        Dim sFormCode As String = cboType.Text("code")
        Dim sFinGWSubCode As String = "0"
        Try
            gf_BeginTrans()
            ' As in the disposal overload, only a nonzero stored code is deleted before the
            ' schedule is saved again.
            If IsDBNumberNull(sFinGoodwillCode) <> 0 Then gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_MainDetail_Delete", New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)))
            ' In this overload the main record carries the investing company code and description.
            ' The positions that hold disposal proceeds, amortised goodwill, disposal gain/loss
            ' and goodwill on acquisition in the disposal overload are 0 here. Cost of investment,
            ' written-off amount and goodwill reserve are kept.
            If Not gf_SaveGoodwill(sFinGoodwillCode, sFormCode, (cboType.Text), gf_Period(dtDate.Value), cboEntity.Text("Fin_Entity_Main_Code"), (cboEntity.Text), 0, sFinInvCompCode, _
                                   sInvCompDescription, numPerentageShareHolding, 0, numCostOfInvestment, 0, 0, 0, 0, 0, numWrittenOff, 0, numGoodwillReserve, 0, 0, _
                                   sRemarks, AggregateCode2, sFinGWSubCode, sFormName, numOriPercentage) Then
                ' The rollback leaves nothing saved when the main record fails, and no journal or
                ' account record is attempted.
                gf_RollbackTrans()
                Return False
            End If
            ' Only the chosen grid is passed on, so for W_ReMeasureGainLossOthInvPreSubsi
            ' dgResult3 is not saved as the journal, and for W_ReMeasurementGainLossPreSubsi
            ' dgResult4 is not.
            gf_SaveSub6Goodwill(sFinGWSubCode, If(sFormCode = "W_ReMeasureGainLossOthInvPreSubsi", dgResult4, dgResult3), dtDate, sFormCode)
            ' The trial balance grid and both working grids are saved together under the same sub
            ' code, after the result journal.
            gf_SaveSub7Goodwill(sFinGWSubCode, dgTB, dgResult1, dgResult2, sFormCode)
            ' These saves roll the transaction back themselves on failure.
            With pclsWPiecemealAcquisitionGoodwill
                ' There are three saves, and AndAlso stops at the first one that fails. The
                ' account record gets zeros and False for the option, remeasurement and extra
                ' fields, and only the write-off, reserve and other goodwill accounts with the
                ' other goodwill amount. Unlike the disposal overload, the account and OCI codes
                ' are passed as strings without IsDBNumberNull. The OCI record is saved for both
                ' types. The remeasurement record gets numCostOfInvestment again, the same value
                ' as the main record.
                If Not (.gf_SaveGoodwill(sFinGWSubCode, 0, False, False, "0", 0, "0", 0, 0, False, 0, 0, sFinWriteOffCode, sFinReserveCode, sFinOtherGoodwill, numGoodwillOther) AndAlso _
                        .gf_SaveGoodwillOCI(sFinGWSubCode, sOCIAggregateCode, sFinWriteOffOCISub, sFinWriteOffOCIDesc, numWrittenOffTax, sFinReserveOCISub, _
                                            sFinReserveOCIDesc, numGoodwillReserveTax, sFinOtherGoodwillOCISub, sFinOtherGoodwillOCIDesc, numGoodwillOtherTax, _
                                            numOCINCIShareholdingPercent, blnOCINCIManualInput, numWriteOffOCINCI, numReserveOCINCI, numOtherGoodwillOCINCI) AndAlso _
                        .gf_SaveGoodwillRemeasueGainLossPreSubsi(sFinGWSubCode, sFinGainLossDisposalCode, sFinAccImpairmentCode, sFinInvestmentCode, sFinShareOfResultCode, _
                                            sFinFairValueGainLossCode, numFairValueShareHeldPriorSubsi, numCostOfInvestment, numFairValueFVTPLCompLvlBF, _
                                            numFairValueFVTPLCompLvlCurYr, numGainLossRemeasurementCompLvl, numPostAcqReserveBF, numPostAcqReserveCurYr, numAccImpairment, _
                                            numFairValueFVTPL, numGainLossRemeasurementBeforeOCI, numOtherCIncome, numGainLossRemeasurementShareHeldPriorSubsi, sFinOCICode, _
                                            numFairValueReserveCompLvl, numRemeasurementRecognisedCompLvl, blnSameAsGainLossRemeasurementCompLvl, _
                                            numAdjRemeasurementOCIGrpLvl, sFinInvestmentSubsiCode, sFinShareOfTaxCode)) Then Return False
            End With
            ' The commit is reached only when all three records above have been saved.
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' The catch rolls back every write since gf_BeginTrans, whichever step threw the
            ' exception.
            gf_RollbackTrans()
            ' The shared handler reports the exception, and the False return below tells the
            ' caller the schedule was not saved.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
