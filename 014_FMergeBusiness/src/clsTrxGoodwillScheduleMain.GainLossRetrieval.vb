' Loads one saved goodwill disposal record into the caller's form controls, which are all passed
' ByRef and filled in place. The main Trx_Goodwill_Main row is read first and supplies the entity,
' the goodwill type, the shareholding and the disposal amounts. The type code is then read back
' from the type control, and it decides what else is loaded. The option and account row loads for
' every type, but only the two disposal types load OCI and remaining-share data, and only the
' piecemeal type loads its own account fields. Finally gf_RetrieveSub3Record fills the result and
' trial-balance grids in a mode that matches the type.
Imports System.Windows.Forms.DataGridView
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Retrieve Record"

    ''' <summary>
    ''' Retrieve the goodwill information record into the component.
    ''' </summary>
    ''' <param name="sFinGoodwillCode">Goodwill Code</param>
    ''' <returns>True when the record is retrieved.</returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillCode As Integer, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, _
                                      ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                      ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef dtDate As DateTimePicker, _
                                      ByRef txtDisposalProceed As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox, _
                                      ByRef txtCostofInvestment As DrateTix.FMerge_NumberBox, ByRef txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox, _
                                      ByRef txtAmortised As DrateTix.FMerge_NumberBox, ByRef txtPiecemealAmortised As DrateTix.FMerge_NumberBox, _
                                      ByRef txtGoodwillOnAcquisition As DrateTix.FMerge_NumberBox, _
                                      ByRef numWriteOff As DrateTix.FMerge_NumberBox, ByRef numReserve As DrateTix.FMerge_NumberBox, _
                                      ByRef rbtnOptionOne As RadioButton, ByRef rbtnOptionTwo As RadioButton, _
                                      ByRef txtRemeasurement As DrateTix.FMerge_NumberBox, ByRef txtPostAcqReserveEquity As DrateTix.FMerge_NumberBox, _
                                      ByRef cboWriteOff As DrateTix.FMerge_LookUp, ByRef cboReserve As DrateTix.FMerge_LookUp, _
                                      ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, ByRef cboPiecemealGoodwill As DrateTix.FMerge_LookUp, _
                                      ByRef numGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, _
                                      ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, _
                                      ByRef txtOCIAggregateCode As DrateTix.FMerge_TextBox, _
                                      ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp, _
                                      ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, _
                                      ByRef cboReserveOCISub As DrateTix.FMerge_LookUp, _
                                      ByRef numReserveTax As DrateTix.FMerge_NumberBox, _
                                      ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp, _
                                      ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, _
                                      ByRef chkOCINCIManualInput As CheckBox, ByRef numOCIPercentage As DrateTix.FMerge_NumberBox, _
                                      ByRef numWriteOffNCI As DrateTix.FMerge_NumberBox, ByRef numReserveNCI As DrateTix.FMerge_NumberBox, _
                                      ByRef numOtherGoodwillNCI As DrateTix.FMerge_NumberBox, _
                                      ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, _
                                      ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, _
                                      ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, _
                                      ByRef numTB2TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalCredit As DrateTix.FMerge_NumberBox, _
                                      ByRef cboInvestementAssociates As DrateTix.FMerge_LookUp, _
                                      ByRef numFairValueRemain As DrateTix.FMerge_NumberBox, _
                                      ByRef numRemainCOI As DrateTix.FMerge_NumberBox, _
                                      ByRef numRemainPostAcqReserve As DrateTix.FMerge_NumberBox, _
                                      ByRef numRemainImpairmentGoodwill As DrateTix.FMerge_NumberBox, _
                                      ByRef numRemainGainRemeasurement As DrateTix.FMerge_NumberBox, _
                                      ByRef numRemainPostAcqEquity As DrateTix.FMerge_NumberBox, _
                                      ByRef cboMI_PL As DrateTix.FMerge_LookUp, _
                                      ByRef cboPMDispInvestmentSubsi As DrateTix.FMerge_LookUp, _
                                      ByRef numRemeasureGainLossAmt As DrateTix.FMerge_NumberBox, _
                                      ByRef cboRemainRemeasureGainLoss As DrateTix.FMerge_LookUp, _
                                      ByRef cboOriPerentageShareHolding As DrateTix.FMerge_LookUp, _
                                      ByRef numRemainGainRecognised As DrateTix.FMerge_NumberBox _
                                      ) As Boolean

        ' Names this routine; it is not referenced anywhere else in the function.
        Const THIS_PROC As String = "gf_RetrieveRecord"

        Dim nDS As DataSet
        Dim strSQL As String
        Dim strTransactionType As String = ""
        ' Starts as "0" and keeps that value when no main row is found, so gf_RetrieveSub3Record
        ' then receives "0" as the entity.
        Dim strEntityCode As String = "0"
        ' dWriteOff and dReserve are held here and written to controls only after the main row's
        ' With block. Both are Doubles that start at zero, so the two boxes show zero when the
        ' record has no main row.
        Dim dWriteOff As Double = 0
        Dim dReserve As Double
        ' Holds the stored shareholding fraction, for example 0.6. It is shown on screen times 100
        ' and passed unscaled to gf_RetrieveSub3Record.
        Dim Percent As Double

        Try
            ' Only the first returned row is read; the integer code is concatenated into the
            ' statement inside quotes.
            strSQL = "SELECT * FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode= '" & sFinGoodwillCode & "'"
            nDS = gf_ExecuteDataset(strSQL)
            With nDS.Tables(0)
                ' When no main row exists, every control in this block keeps whatever it showed
                ' before the call.
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        'Entity
                        cboEntity.ReturnID(IsDBStrNull(.Item("Entity_Code")), "Fin_Entity_Main_Code")
                        ' The same stored entity value is kept as a string for the grid load at
                        ' the end.
                        strEntityCode = IsDBStrNull(.Item("Entity_Code"))

                        'Goodwill Type
                        cboType.Text = ""

                        ' The type selected here is read back at the step that sets
                        ' strTransactionType, and every later branch depends on it, so this must
                        ' run before that step.
                        cboType.ReturnID(IsDBStrNull(.Item("Fin_GoodwillType")), "Code")

                        Percent = IsDBNumberNull(.Item("ShareholdingPercent"))
                        ' The stored fraction becomes a percentage through the implicit conversion
                        ' of the product to text, so a stored 0.25 shows as 25.
                        cboPercentageShareHolding.Text = Percent * 100

                        Dim OriPercent As Double = IsDBNumberNull(.Item("OriShareholdingPercent"))
                        ' Scaled the same way as the current holding. It is display only and is
                        ' not passed on to the grid load.
                        cboOriPerentageShareHolding.Text = OriPercent * 100

                        'Remarks
                        txtRemarks.Text = IsDBStrNull(.Item("Remark"))

                        'AggregateCode2
                        txtAggregateCode2.Text = IsDBStrNull(.Item("AggregateCode"))

                        'Date
                        gf_RetrieveHistoricalDate(.Item("Fin_period_Code"), dtDate)

                        'Goodwill Written Off, Reserve
                        dWriteOff = IsDBNumberNull(.Item("GoodwillWrittenOff"))
                        ' The stored value is used as read, with no sign change.
                        dReserve = IsDBNumberNull(.Item("ReserveConsolidation"))


                        'Disposal Proceed
                        txtDisposalProceed.Text = Format(IsDBNumberNull(.Item("DisposalProceed")), FinmergeIntegerFormat)
                        ' One stored DisposalProceed value feeds both the main tab and the
                        ' piecemeal tab unchanged.
                        txtPiecemealDisposalProceed.Text = Format(IsDBNumberNull(.Item("DisposalProceed")), FinmergeIntegerFormat)

                        'Cost of Investment
                        txtCostofInvestment.Text = Format(IsDBNumberNull(.Item("Cost")) * -1, FinmergeIntegerFormat)
                        ' The main tab shows the cost with its sign flipped while the piecemeal
                        ' tab shows it as stored. For example, a stored -500000 appears as 500000
                        ' on the main tab and -500000 on the piecemeal tab.
                        txtPiecemealCostofInvestment.Text = Format(IsDBNumberNull(.Item("Cost")), FinmergeIntegerFormat)

                        'Amortised
                        txtAmortised.Text = Format(IsDBNumberNull(.Item("GoodwillAmortised")), FinmergeIntegerFormat)
                        ' Both tabs show the same amortised amount with no sign change; only cost
                        ' and goodwill on acquisition are negated.
                        txtPiecemealAmortised.Text = Format(IsDBNumberNull(.Item("GoodwillAmortised")), FinmergeIntegerFormat)


                        'On Acqu
                        txtGoodwillOnAcquisition.Text = Format(IsDBNumberNull(.Item("GoodwillOnAcquisition")) * -1, FinmergeIntegerFormat)
                    End With

                End If
            End With

            ' Reads the code of the type selected above. If the main query returned no row, the
            ' control was never touched, so this code is whatever type the control already held.
            strTransactionType = cboType.Text("code")

            'written off reserve
            numWriteOff.Text = Format(dWriteOff, FinmergeIntegerFormat)
            ' Written outside the main-row block, so these boxes always receive a value: the
            ' stored amounts, or zero when there was no row.
            numReserve.Text = Format(dReserve, FinmergeIntegerFormat)

            'goodwill sub2
            Dim nDS2 As DataSet
            ' Calls the single-argument overload of this name, whose first table's first row
            ' supplies the option flags and account codes. The table count check keeps an empty
            ' DataSet from raising an error here.
            nDS2 = gf_RetrieveRecord(sFinGoodwillCode)
            If nDS2.Tables.Count > 0 Then
                With nDS2.Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            ' The column value is assigned straight to Checked. A DBNull here
                            ' cannot convert to Boolean, so it throws and the call ends in the
                            ' Catch with False.
                            rbtnOptionOne.Checked = .Item("OptionOne")
                            rbtnOptionTwo.Checked = .Item("OptionTwo")

                            'Option 3rd Party Intrest
                            txtRemeasurement.Text = Format(IsDBNumberNull(.Item("GainLossRemeasurement")), FinmergeIntegerFormat)
                            'Option 3rd Acquisition
                            txtPostAcqReserveEquity.Text = Format(IsDBNumberNull(.Item("PostAcqEquityIntrest")), FinmergeIntegerFormat)

                            ' The account lookups for write-off, reserve, other goodwill and NCI
                            ' are set only for the two full-disposal types. For other types those
                            ' controls keep their earlier selections.
                            If strTransactionType = "W_DisposalGainLoss" Or strTransactionType = "W_DisposalGainLoss_SubsiToAss" Then
                                cboWriteOff.ReturnID(.Item("Fin_WriteOff_COA_Code"), "Fin_COA_Code")
                                cboReserve.ReturnID(.Item("Fin_Reserve_COA_Code"), "Fin_COA_Code")
                                cboOtherGoodwill.ReturnID(.Item("Fin_OtherGoodwill_Code"), "Fin_COA_Code")
                                cboMI_PL.ReturnID(.Item("Fin_NCI_COA_Code"), "Fin_COA_Code")
                            End If
                            ' The piecemeal-only fields are filled only for this type code and are
                            ' left as they were for every other type.
                            If strTransactionType = "W_PiecemealDisposalGainLoss" Then

                                cboPiecemealGoodwill.ReturnID(.Item("Fin_Goodwill_COA_Code"), "Fin_COA_Code")
                                numGoodwillImpairmentAmt.Text = Format(IsDBNumberNull(.Item("Goodwill_Amount")), FinmergeIntegerFormat)

                                cboPMDispInvestmentSubsi.ReturnID(.Item("Fin_Goodwill_COA_Code2"), "Fin_COA_Code")
                                ' OtherGoodwillAmount also feeds numOtherGoodwill just below, so
                                ' for piecemeal disposals both boxes show the same figure.
                                numRemeasureGainLossAmt.Text = Format(IsDBNumberNull(.Item("OtherGoodwillAmount")), FinmergeIntegerFormat)

                            End If

                            ' Set for every type, unlike the conditional fields above.
                            numOtherGoodwill.Text = Format(IsDBNumberNull(.Item("OtherGoodwillAmount")), FinmergeIntegerFormat)

                        End With
                    End If
                End With
            End If

            'goodwill OCI
            If strTransactionType = "W_DisposalGainLoss" Or strTransactionType = "W_DisposalGainLoss_SubsiToAss" Then
                Dim nDS3 As DataSet
                ' OCI data is read only for the two full-disposal types, through a separate
                ' retrieval that is keyed by the same goodwill code.
                nDS3 = gf_RetrieveOCIRecord(sFinGoodwillCode)
                If nDS3.Tables.Count > 0 Then
                    With nDS3.Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtOCIAggregateCode.Text = IsDBStrNull(.Item("OCIAggregateCode"))
                                cboWriteOffOCISub.ReturnID(IsDBStrNull(.Item("Fin_WriteOff_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                                numWriteOffTax.Text = Format(IsDBNumberNull(.Item("WriteOffOCITax")), FinmergeIntegerFormat)
                                cboReserveOCISub.ReturnID(IsDBStrNull(.Item("Fin_Reserve_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                                numReserveTax.Text = Format(IsDBNumberNull(.Item("ReserveOCITax")), FinmergeIntegerFormat)
                                cboOtherGoodwillOCISub.ReturnID(IsDBStrNull(.Item("Fin_OtherGoodwill_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                                numOtherGoodwillTax.Text = Format(IsDBNumberNull(.Item("OtherGoodwillOCITax")), FinmergeIntegerFormat)

                                ' Uses the same fraction-to-percentage scaling as the
                                ' shareholding, so a stored 0.4 shows as 40.
                                Dim OCIPercent As Double = 0
                                OCIPercent = IsDBNumberNull(.Item("OCINCIShareholdingPercent"))
                                numOCIPercentage.Text = OCIPercent * 100
                                ' Assigned without a null check, so a DBNull in this column ends
                                ' the call in the Catch with False.
                                chkOCINCIManualInput.Checked = .Item("OCINCIManualInput")
                                numWriteOffNCI.Text = Format(IsDBNumberNull(.Item("WriteOffOCINCI")), FinmergeIntegerFormat)
                                numReserveNCI.Text = Format(IsDBNumberNull(.Item("ReserveOCINCI")), FinmergeIntegerFormat)
                                numOtherGoodwillNCI.Text = Format(IsDBNumberNull(.Item("OtherGoodwillOCINCI")), FinmergeIntegerFormat)

                            End With
                        End If
                    End With
                End If

                'Investment
                Dim nDS4 As DataSet
                ' The UNION ALL returns the main-row half only when no Trx_Goodwill_RemainShares
                ' row exists, which is what the check that B's code is null turns to 0 selects.
                ' That half reports 0 for both account codes and for RemainGainRecognised. The
                ' second half returns rows only when remain-share rows exist, so the two halves
                ' never both return rows for one code.
                strSQL = "SELECT ISNULL(Fin_Investment_COA_Code,0) AS Fin_Investment_COA_Code, FVRemainShares, CostOfInvestment, " & _
                         "       PostAcqReserve, ImpairmentGoodwill, GainLossRemeasurement, PostAcqReserveEquity, " & _
                         "       ISNULL(RemeasureGainLossCOACode,0) AS RemeasureGainLossCOACode, " & _
                         "       ISNULL(RemainGainRecognised,0) AS RemainGainRecognised " & _
                         "FROM Trx_Goodwill_Main A WITH (NOLOCK) LEFT JOIN Trx_Goodwill_RemainShares B WITH (NOLOCK) ON " & _
                         "     A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                         "WHERE A.Fin_GoodwillCode = '" & sFinGoodwillCode & "' AND ISNULL(B.Fin_GoodwillCode,0) = 0 " & _
                         "UNION ALL " & _
                         "SELECT Fin_Investment_COA_Code, FVRemainShares, CostOfInvestment, PostAcqReserve, ImpairmentGoodwill, " & _
                         "       GainLossRemeasurement, PostAcqReserveEquity, RemeasureGainLossCOACode, " & _
                         "       ISNULL(RemainGainRecognised,0) AS RemainGainRecognised " & _
                         "FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN Trx_Goodwill_RemainShares B WITH (NOLOCK) ON " & _
                         "     A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                         "WHERE A.Fin_GoodwillCode = '" & sFinGoodwillCode & "'"

                ' Only the first row is used; if several remain-share rows exist, the rest are
                ' ignored.
                nDS4 = gf_ExecuteDataset(strSQL)
                If nDS4.Tables.Count > 0 Then
                    With nDS4.Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Receives 0 as the account code when the record has no
                                ' remain-share row, as the first half of the query supplies.
                                cboInvestementAssociates.ReturnID(.Item("Fin_Investment_COA_Code"), "Fin_COA_Code")
                                cboRemainRemeasureGainLoss.ReturnID(.Item("RemeasureGainLossCOACode"), "Fin_COA_Code")
                                numFairValueRemain.Text = Format(IsDBNumberNull(.Item("FVRemainShares")), FinmergeIntegerFormat)
                                numRemainCOI.Text = Format(IsDBNumberNull(.Item("CostOfInvestment")), FinmergeIntegerFormat)
                                numRemainGainRecognised.Text = Format(IsDBNumberNull(.Item("RemainGainRecognised")), FinmergeIntegerFormat)
                                numRemainPostAcqReserve.Text = Format(IsDBNumberNull(.Item("PostAcqReserve")), FinmergeIntegerFormat)
                                numRemainImpairmentGoodwill.Text = Format(IsDBNumberNull(.Item("ImpairmentGoodwill")), FinmergeIntegerFormat)
                                numRemainGainRemeasurement.Text = Format(IsDBNumberNull(.Item("GainLossRemeasurement")), FinmergeIntegerFormat)
                                numRemainPostAcqEquity.Text = Format(IsDBNumberNull(.Item("PostAcqReserveEquity")), FinmergeIntegerFormat)

                            End With
                        End If
                    End With
                End If
            End If


            ' Only disposal and piecemeal types load the grids: full disposals use the
            ' "NewDisposal" mode and piecemeal disposals use "AddDisposal". Any other type leaves
            ' the grids and trial-balance totals unchanged.
            Select Case strTransactionType
                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"
                    ' Percent and strEntityCode come from the main row, so when that row is
                    ' missing this receives 0 and "0".
                    gf_RetrieveSub3Record(sFinGoodwillCode, dgResult, dtDate, dgTB1, dgTB2, Percent, strEntityCode, _
                                          numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, _
                                          numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, "NewDisposal")
                Case "W_PiecemealDisposalGainLoss"
                    gf_RetrieveSub3Record(sFinGoodwillCode, dgResult, dtDate, dgTB1, dgTB2, Percent, strEntityCode, _
                                          numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, _
                                          numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, "AddDisposal")
            End Select


            ' Reached only when every step above ran without an exception.
            gf_RetrieveRecord = True
        Catch ex As Exception
            ' The error is passed to the shared handler with True as its second argument. Controls
            ' already filled before the failure keep their new values, so the form can show part
            ' of a record when this returns False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

#End Region

End Class
