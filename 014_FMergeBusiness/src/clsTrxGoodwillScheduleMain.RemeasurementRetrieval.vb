' Loads one goodwill record, chosen by sFinGoodwillCode, into the form controls that the caller
' passes ByRef. It first reads the header row from Trx_Goodwill_Main and then reads the goodwill
' type back from cboType. That type decides how far the loading goes. Every type gets account
' codes and the other-goodwill amount from the one-argument gf_RetrieveRecord overload. The two
' remeasurement types also get OCI fields from gf_RetrieveOCIRecord and remeasurement fields from
' a UNION query. Only W_ReMeasurementGainLossPreSubsi then fills the journal grids, using
' share-of-result, share-of-tax and period codes gathered by the earlier steps, so those steps
' must run first.
Imports System.Data.SqlClient
Imports DrateTix
Imports Microsoft.Office.Interop

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' Fills the supplied controls in place and returns True when every step finishes, even if no
    ''' rows were found. Any exception stops loading part way: controls already set keep their new
    ''' values, the error goes to gclsError, and the function returns False. Many controls come in
    ''' pairs, such as numRemainCOI and numOthRemainCOI, which receive the same column so that both
    ''' variants show identical figures.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillCode As Integer, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef cboType As FMerge_LookUp, _
                                      ByRef cboInvComp As FMerge_LookUp, _
                                      ByRef cboPercentageShareHolding As FMerge_LookUp, _
                                      ByRef txtRemarks As FMerge_TextBox, _
                                      ByRef txtAggregateCode2 As FMerge_TextBox, _
                                      ByRef dtDate As System.Windows.Forms.DateTimePicker, _
                                      ByRef numWriteOff As FMerge_NumberBox, _
                                      ByRef numReserve As FMerge_NumberBox, _
                                      ByRef cboWriteOff As FMerge_LookUp, _
                                      ByRef cboReserve As FMerge_LookUp, _
                                      ByRef cboOtherGoodwill As FMerge_LookUp, _
                                      ByRef numOtherGoodwill As FMerge_NumberBox, _
                                      ByRef txtOCIAggregateCode As FMerge_TextBox, _
                                      ByRef cboWriteOffOCISub As FMerge_LookUp, _
                                      ByRef numWriteOffTax As FMerge_NumberBox, _
                                      ByRef cboReserveOCISub As FMerge_LookUp, _
                                      ByRef numReserveTax As FMerge_NumberBox, _
                                      ByRef cboOtherGoodwillOCISub As FMerge_LookUp, _
                                      ByRef numOtherGoodwillTax As FMerge_NumberBox, _
                                      ByRef numOCIPercentage As FMerge_NumberBox, _
                                      ByRef chkOCINCIManualInput As System.Windows.Forms.CheckBox, _
                                      ByRef numWriteOffNCI As FMerge_NumberBox, _
                                      ByRef numReserveNCI As FMerge_NumberBox, _
                                      ByRef numOtherGoodwillNCI As FMerge_NumberBox, _
                                      ByRef cboOtherIncome As FMerge_LookUp, _
                                      ByRef cboAccImpairment As FMerge_LookUp, _
                                      ByRef cboInvestmentAssociates As FMerge_LookUp, _
                                      ByRef cboShareOfResult As FMerge_LookUp, _
                                      ByRef cboFairValueGainLoss As FMerge_LookUp, _
                                      ByRef numFairValueRemain As FMerge_NumberBox, _
                                      ByRef numRemainCOI As FMerge_NumberBox, _
                                      ByRef numRemainFVTPLCompBF As FMerge_NumberBox, _
                                      ByRef numRemainFVTPLCompCurYear As FMerge_NumberBox, _
                                      ByRef numRemainPostAcqReserve As FMerge_NumberBox, _
                                      ByRef numRemainPostAcqReserveCurYr As FMerge_NumberBox, _
                                      ByRef numRemainImpairmentGoodwill As FMerge_NumberBox, _
                                      ByRef cboOCIAccCode As FMerge_LookUp, _
                                      ByRef numRemainFVReserveCompLvl As FMerge_NumberBox, _
                                      ByRef numRecognisedCompLvl As FMerge_NumberBox, _
                                      ByRef chkRecognisedCompLvl As System.Windows.Forms.CheckBox, _
                                      ByRef numAdjRemeasurementBeforeOCIGrp As FMerge_NumberBox, _
                                      ByRef dgTB1 As FMerge_DataGridViewEntry, _
                                      ByRef dgResult1 As FMerge_DataGridViewEntry, _
                                      ByRef dgResult2 As FMerge_DataGridViewEntry, _
                                      ByRef numTB1TotalDebit As FMerge_NumberBox, _
                                      ByRef numTB1TotalCredit As FMerge_NumberBox, _
                                      ByRef numVariance As FMerge_NumberBox, _
                                      ByRef numResult1TotalDebit As FMerge_NumberBox, _
                                      ByRef numResult1TotalCredit As FMerge_NumberBox, _
                                      ByRef numResult2TotalDebit As FMerge_NumberBox, _
                                      ByRef numResult2TotalCredit As FMerge_NumberBox, _
                                      ByRef cboInvestmentSubsidiary As FMerge_LookUp, _
                                      ByRef cboShareOfTax As FMerge_LookUp, _
                                      ByRef numResult2ShareofResultDebit As FMerge_NumberBox, _
                                      ByRef numResult2ShareofResultCredit As FMerge_NumberBox, _
                                      ByRef numResult2ShareofTaxDebit As FMerge_NumberBox, _
                                      ByRef numResult2ShareofTaxCredit As FMerge_NumberBox, _
                                      ByRef cboOthOtherIncome As FMerge_LookUp, _
                                      ByRef cboOthInvestmentAssociates As FMerge_LookUp, _
                                      ByRef numOthFairValueRemain As FMerge_NumberBox, _
                                      ByRef numOthRemainCOI As FMerge_NumberBox, _
                                      ByRef numOthRemainFVTPLCompBF As FMerge_NumberBox, _
                                      ByRef numOthRemainFVTPLCompCurYear As FMerge_NumberBox, _
                                      ByRef numOthRemainFVReserveCompLvl As FMerge_NumberBox, _
                                      ByRef chkOthRecognisedCompLvl As System.Windows.Forms.CheckBox, _
                                      ByRef numOthRecognisedCompLvl As FMerge_NumberBox, _
                                      ByRef numOthAdjRemeasurementBeforeOCIGrp As FMerge_NumberBox, _
                                      ByRef cboOthInvestmentSubsidiary As FMerge_LookUp _
                                      ) As Boolean
        Try
            Dim ssql As String
            Dim rsTemp As DataSet

            Dim sGoodwillTypeCode As String = ""
            Dim sEntityCode As String = "0"
            ' dWriteOff and dReserve both start at zero (dReserve by the Double default). If no
            ' header row exists, numWriteOff and numReserve therefore still get a formatted zero.
            Dim dWriteOff As Double = 0
            Dim dReserve As Double
            ' These "0" defaults, like sPeriodCode below, are what the journal load receives when
            ' the remeasurement query returns no row, so that call never gets an empty code.
            Dim sShareOfResultCode As String = "0"
            Dim dPercentageShareHolding As Double
            Dim sShareOfTaxCode As String = "0"

            Dim sPeriodCode As String = "0"

            ' The integer code is concatenated inside quotes, so SQL Server compares it as a
            ' literal. Only the first returned row is used.
            ssql = "SELECT * FROM Trx_Goodwill_Main " & _
                    "WHERE Fin_GoodwillCode= '" & sFinGoodwillCode & "'"

            rsTemp = clsConnection.gf_ExecuteDataset(ssql)
            With rsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboEntity.ReturnID(IsDBStrNull(.Item("Entity_Code")), "Fin_Entity_Main_Code")
                                sEntityCode = IsDBStrNull(.Item("Entity_Code"))
                                cboType.Text = ""
                                Call cboType.ReturnID(IsDBStrNull(.Item("Fin_GoodwillType")), "Code")
                                cboInvComp.ReturnID(IsDBStrNull(.Item("Fin_JournalCode")), "Fin_Entity_Main_Code")
                                ' ShareholdingPercent is stored as a fraction and shown multiplied
                                ' by 100. For example, 0.45 displays as 45. Unlike the amounts,
                                ' the result is not passed through FinmergeIntegerFormat.
                                dPercentageShareHolding = IsDBNumberNull(.Item("ShareholdingPercent"))
                                cboPercentageShareHolding.Text = dPercentageShareHolding * 100
                                txtRemarks.Text = IsDBStrNull(.Item("Remark"))
                                txtAggregateCode2.Text = IsDBStrNull(.Item("AggregateCode"))
                                ' The period code is read without a null wrapper. A DBNull here
                                ' fails the string conversion and sends control to the Catch,
                                ' which skips all later loading.
                                sPeriodCode = .Item("Fin_period_Code")
                                ' Sets dtDate from the same period code, so the date picker and
                                ' sPeriodCode always describe one period.
                                Call Me.gf_RetrieveHistoricalDate(.Item("Fin_period_Code"), dtDate)
                                dWriteOff = IsDBNumberNull(.Item("GoodwillWrittenOff"))
                                dReserve = IsDBNumberNull(.Item("ReserveConsolidation"))
                            End With
                        End If
                    End With
                End If
            End With

            ' The type is taken from cboType after ReturnID ran, not straight from the row. The
            ' later branching therefore depends on what the lookup resolved. With no header row,
            ' it uses whatever cboType already held.
            sGoodwillTypeCode = CType(cboType.Text("code"), String)

            numWriteOff.Text = Format(dWriteOff, FinmergeIntegerFormat)
            numReserve.Text = Format(dReserve, FinmergeIntegerFormat)

            ' The one-argument overload supplies a second dataset keyed by the same goodwill code.
            ' As with the header, only its first row is read.
            rsTemp = Me.gf_RetrieveRecord(sFinGoodwillCode)

            With rsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                'check condition if goodwill type is "W_ReMeasurementGainLossPreSubsi"
                                'or goodwill type "W_ReMeasureGainLossOthInvPreSubsi" only retrieve the writeoff and reserve
                                If (sGoodwillTypeCode = "W_ReMeasurementGainLossPreSubsi") Or (sGoodwillTypeCode = "W_ReMeasureGainLossOthInvPreSubsi") Then
                                    cboWriteOff.ReturnID(CType(.Item("Fin_WriteOff_COA_Code"), String), "Fin_COA_Code")
                                    cboReserve.ReturnID(CType(.Item("Fin_Reserve_COA_Code"), String), "Fin_COA_Code")
                                    cboOtherGoodwill.ReturnID(CType(.Item("Fin_OtherGoodwill_Code"), String), "Fin_COA_Code")
                                End If

                                ' The other-goodwill amount is shown for every goodwill type,
                                ' unlike the account lookups above it.
                                numOtherGoodwill.Text = Format(IsDBNumberNull(.Item("OtherGoodwillAmount")), FinmergeIntegerFormat)
                            End With
                        End If
                    End With
                End If
            End With

            ' This is the same two-type test as above. For any other type, the OCI and
            ' remeasurement controls are left exactly as they were before this call.
            If (sGoodwillTypeCode = "W_ReMeasurementGainLossPreSubsi") Or (sGoodwillTypeCode = "W_ReMeasureGainLossOthInvPreSubsi") Then


                ' Reads the OCI companion record. An empty result leaves every OCI control
                ' unchanged rather than cleared.
                rsTemp = Me.gf_RetrieveOCIRecord(sFinGoodwillCode)

                With rsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    txtOCIAggregateCode.Text = IsDBStrNull(.Item("OCIAggregateCode"))
                                    cboWriteOffOCISub.ReturnID(IsDBStrNull(.Item("Fin_WriteOff_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                                    numWriteOffTax.Text = Format(IsDBNumberNull(.Item("WriteOffOCITax")), FinmergeIntegerFormat)
                                    cboReserveOCISub.ReturnID(IsDBStrNull(.Item("Fin_Reserve_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                                    numReserveTax.Text = Format(IsDBNumberNull(.Item("ReserveOCITax")), FinmergeIntegerFormat)
                                    cboOtherGoodwillOCISub.ReturnID(IsDBStrNull(.Item("Fin_OtherGoodwill_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                                    numOtherGoodwillTax.Text = Format(IsDBNumberNull(.Item("OtherGoodwillOCITax")), FinmergeIntegerFormat)

                                    ' The OCI NCI shareholding follows the same fraction-times-100
                                    ' display as the main shareholding. For example, 0.2 displays
                                    ' as 20.
                                    Dim dOCIPercentage As Double = 0
                                    dOCIPercentage = IsDBNumberNull(.Item("OCINCIShareholdingPercent"))
                                    numOCIPercentage.Text = dOCIPercentage * 100

                                    ' The flag column is assigned directly to Checked. A bit value
                                    ' converts to Boolean, but a DBNull would throw and end the
                                    ' load here.
                                    chkOCINCIManualInput.Checked = .Item("OCINCIManualInput")
                                    numWriteOffNCI.Text = Format(IsDBNumberNull(.Item("WriteOffOCINCI")), FinmergeIntegerFormat)
                                    numReserveNCI.Text = Format(IsDBNumberNull(.Item("ReserveOCINCI")), FinmergeIntegerFormat)
                                    numOtherGoodwillNCI.Text = Format(IsDBNumberNull(.Item("OtherGoodwillOCINCI")), FinmergeIntegerFormat)
                                End With
                            End If
                        End With
                    End If
                End With

                ssql = "SELECT ISNULL(Fin_GainLossDisp_Code,0) AS Fin_GainLossDisp_Code, " & _
                       "       ISNULL(Fin_AccImpairment_Code,0) AS Fin_AccImpairment_Code, ISNULL(Fin_Investment_Code,0) AS Fin_Investment_Code, " & _
                       "       ISNULL(Fin_ShareOfResult_Code,0) AS Fin_ShareOfResult_Code, " & _
                       "       ISNULL(Fin_FairValueGainLoss_Code,0) AS Fin_FairValueGainLoss_Code, " & _
                       "       ISNULL(FairValueShareHeldPriorSubsi,0) AS FairValueShareHeldPriorSubsi, " & _
                       "       ISNULL(CostOfInvestment,0) AS CostOfInvestment, ISNULL(FairValueFVTPLCompLvlBF,0) AS FairValueFVTPLCompLvlBF, " & _
                       "       ISNULL(FairValueFVTPLCompLvlCurYr,0) AS FairValueFVTPLCompLvlCurYr, ISNULL(PostAcqReserveBF,0) AS PostAcqReserveBF, " & _
                       "       ISNULL(PostAcqReserveCurYr,0) AS PostAcqReserveCurYr, ISNULL(AccImpairment,0) AS AccImpairment, " & _
                       "       ISNULL(Fin_OCI_Code,0) AS Fin_OCI_Code, ISNULL(FairValueReserveCompLvl,0) AS FairValueReserveCompLvl, " & _
                       "       ISNULL(RemeasurementRecognisedCompLvl,0) AS RemeasurementRecognisedCompLvl, " & _
                       "       ISNULL(SameAsGainLossRemeasurementCompLvl,0) AS SameAsGainLossRemeasurementCompLvl, " & _
                       "       ISNULL(AdjRemeasurementOCIGrpLvl,0) AS AdjRemeasurementOCIGrpLvl,  " & _
                       "       ISNULL(Fin_Investment_Subsi_Code,0) AS Fin_Investment_Subsi_Code, " & _
                       "       ISNULL(Fin_ShareOfTax_Code,0) AS Fin_ShareOfTax_Code " & _
                       "FROM Trx_Goodwill_Main A WITH (NOLOCK) " & _
                       "LEFT JOIN Trx_Goodwill_RemeasureGainLossPreSubsi B WITH (NOLOCK) " & _
                       "ON      A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                       "WHERE A.Fin_GoodwillCode = '" & sFinGoodwillCode & "' " & _
                       "AND ISNULL(B.Fin_GoodwillCode, 0) = 0 " & _
                       "UNION ALL " & _
                       "SELECT Fin_GainLossDisp_Code, Fin_AccImpairment_Code, Fin_Investment_Code, Fin_ShareOfResult_Code, " & _
                       "       Fin_FairValueGainLoss_Code, FairValueShareHeldPriorSubsi, CostOfInvestment, FairValueFVTPLCompLvlBF, " & _
                       "       FairValueFVTPLCompLvlCurYr, PostAcqReserveBF, PostAcqReserveCurYr, AccImpairment, Fin_OCI_Code, " & _
                       "       FairValueReserveCompLvl, RemeasurementRecognisedCompLvl, SameAsGainLossRemeasurementCompLvl, " & _
                       "       AdjRemeasurementOCIGrpLvl, Fin_Investment_Subsi_Code, Fin_ShareOfTax_Code " & _
                       "FROM Trx_Goodwill_RemeasureGainLossPreSubsi WITH (NOLOCK) " & _
                       "WHERE Fin_GoodwillCode = '" & sFinGoodwillCode & "'"

                ' Only Rows(0) is read. If the detail table held several rows for one code, the
                ' first one returned would win.
                rsTemp = clsConnection.gf_ExecuteDataset(ssql)
                With rsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    ' Both remeasurement types share this one detail table, so
                                    ' each value fills the main control and its "Oth" twin
                                    ' together.
                                    cboOtherIncome.ReturnID(IsDBStrNull(.Item("Fin_GainLossDisp_Code")), "Fin_COA_Code")
                                    cboOthOtherIncome.ReturnID(IsDBStrNull(.Item("Fin_GainLossDisp_Code")), "Fin_COA_Code")
                                    cboAccImpairment.ReturnID(IsDBStrNull(.Item("Fin_AccImpairment_Code")), "Fin_COA_Code")

                                    cboInvestmentAssociates.ReturnID(IsDBStrNull(.Item("Fin_Investment_Code")), "Fin_COA_Code")
                                    cboOthInvestmentAssociates.ReturnID(IsDBStrNull(.Item("Fin_Investment_Code")), "Fin_COA_Code")

                                    ' The share-of-result code is kept in a variable as well as
                                    ' shown, because the journal load below needs it as a
                                    ' parameter.
                                    sShareOfResultCode = IsDBStrNull(.Item("Fin_ShareOfResult_Code"))
                                    cboShareOfResult.ReturnID(sShareOfResultCode, "Fin_COA_Code")
                                    cboFairValueGainLoss.ReturnID(IsDBStrNull(.Item("Fin_FairValueGainLoss_Code")), "Fin_COA_Code")
                                    numFairValueRemain.Text = Format(IsDBNumberNull(.Item("FairValueShareHeldPriorSubsi")), FinmergeIntegerFormat)
                                    numOthFairValueRemain.Text = Format(IsDBNumberNull(.Item("FairValueShareHeldPriorSubsi")), FinmergeIntegerFormat)
                                    numRemainCOI.Text = Format(IsDBNumberNull(.Item("CostOfInvestment")), FinmergeIntegerFormat)
                                    numOthRemainCOI.Text = Format(IsDBNumberNull(.Item("CostOfInvestment")), FinmergeIntegerFormat)
                                    numRemainFVTPLCompBF.Text = Format(IsDBNumberNull(.Item("FairValueFVTPLCompLvlBF")), FinmergeIntegerFormat)
                                    numOthRemainFVTPLCompBF.Text = Format(IsDBNumberNull(.Item("FairValueFVTPLCompLvlBF")), FinmergeIntegerFormat)
                                    numRemainFVTPLCompCurYear.Text = Format(IsDBNumberNull(.Item("FairValueFVTPLCompLvlCurYr")), FinmergeIntegerFormat)
                                    numOthRemainFVTPLCompCurYear.Text = Format(IsDBNumberNull(.Item("FairValueFVTPLCompLvlCurYr")), FinmergeIntegerFormat)
                                    ' The post-acquisition reserve and impairment values have no
                                    ' "Oth" counterparts, so only the main variant shows them.
                                    numRemainPostAcqReserve.Text = Format(IsDBNumberNull(.Item("PostAcqReserveBF")), FinmergeIntegerFormat)
                                    numRemainPostAcqReserveCurYr.Text = Format(IsDBNumberNull(.Item("PostAcqReserveCurYr")), FinmergeIntegerFormat)
                                    numRemainImpairmentGoodwill.Text = Format(IsDBNumberNull(.Item("AccImpairment")), FinmergeIntegerFormat)

                                    cboOCIAccCode.ReturnID(IsDBStrNull(.Item("Fin_OCI_Code")), "Fin_COA_Code")
                                    numRemainFVReserveCompLvl.Text = Format(IsDBNumberNull(.Item("FairValueReserveCompLvl")), FinmergeIntegerFormat)
                                    numOthRemainFVReserveCompLvl.Text = Format(IsDBNumberNull(.Item("FairValueReserveCompLvl")), FinmergeIntegerFormat)

                                    ' The flag is assigned without a null wrapper. The fallback
                                    ' row gives 0, which leaves both checkboxes unchecked. A null
                                    ' stored in the detail row itself would throw.
                                    chkRecognisedCompLvl.Checked = .Item("SameAsGainLossRemeasurementCompLvl")
                                    chkOthRecognisedCompLvl.Checked = .Item("SameAsGainLossRemeasurementCompLvl")
                                    numRecognisedCompLvl.Text = Format(IsDBNumberNull(.Item("RemeasurementRecognisedCompLvl")), FinmergeIntegerFormat)
                                    numOthRecognisedCompLvl.Text = Format(IsDBNumberNull(.Item("RemeasurementRecognisedCompLvl")), FinmergeIntegerFormat)

                                    numAdjRemeasurementBeforeOCIGrp.Text = Format(IsDBNumberNull(.Item("AdjRemeasurementOCIGrpLvl")), FinmergeIntegerFormat)
                                    numOthAdjRemeasurementBeforeOCIGrp.Text = Format(IsDBNumberNull(.Item("AdjRemeasurementOCIGrpLvl")), FinmergeIntegerFormat)

                                    cboInvestmentSubsidiary.ReturnID(IsDBStrNull(.Item("Fin_Investment_Subsi_Code")), "Fin_COA_Code")
                                    cboOthInvestmentSubsidiary.ReturnID(IsDBStrNull(.Item("Fin_Investment_Subsi_Code")), "Fin_COA_Code")
                                    ' Like the share-of-result code, the share-of-tax code is kept
                                    ' for the journal load. If no row was returned it stays "0".
                                    sShareOfTaxCode = IsDBStrNull(.Item("Fin_ShareOfTax_Code"))
                                    cboShareOfTax.ReturnID(sShareOfTaxCode, "Fin_COA_Code")
                                End With
                            End If
                        End With
                    End If
                End With
            End If

            ' Only W_ReMeasurementGainLossPreSubsi loads journal data. For
            ' W_ReMeasureGainLossOthInvPreSubsi and all other types, the grids and their total
            ' boxes keep whatever they held before.
            Select Case sGoodwillTypeCode
                Case "W_ReMeasurementGainLossPreSubsi"
                    ' Fills the trial-balance and result grids and their debit, credit and
                    ' variance totals. It relies on the share-of-result, share-of-tax and period
                    ' codes gathered by the steps above, so moving this call earlier would pass
                    ' the "0" defaults instead.
                    Call Me.gf_RetrieveJournalDataRecord(sFinGoodwillCode, dgTB1, dgResult1, dgResult2, _
                                                         numTB1TotalDebit, numTB1TotalCredit, numVariance, numResult1TotalDebit, numResult1TotalCredit, _
                                                         numResult2TotalDebit, numResult2TotalCredit, numResult2ShareofResultDebit, _
                                                         numResult2ShareofResultCredit, numResult2ShareofTaxDebit, numResult2ShareofTaxCredit, _
                                                         sShareOfResultCode, sShareOfTaxCode, sPeriodCode)
            End Select
            ' True means no exception occurred, not that any record was found. A missing goodwill
            ' code still returns True with controls mostly untouched.
            Return True

        Catch ex As Exception
            ' Any failure, including a DBNull on one of the unwrapped reads above, lands here. The
            ' exception goes to the shared error handler and the caller gets False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try
    End Function

End Class
