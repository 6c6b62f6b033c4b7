' Loads a goodwill schedule for one goodwill code. It reads the main record with its optional
' extra row and its OCI rows, plus the trial-balance detail lines that fill a grid. The two
' retrieval functions each run a UNION ALL query that returns the main record whether or not a
' companion row exists, and return Nothing after reporting any error. The two sub-record
' procedures fill dgTB1 from the detail lines joined up through the chart-of-accounts levels, set
' the closing-rate and average-rate boxes from BS and PL rows, and total debit and credit from the
' grid cells. They then pass the grid to gf_generateresult or gf_generateresult_PiecemealGW to
' build dgResult. The piecemeal variant differs in which BS rows set the closing rate, in how it
' formats the forex rate cell, and in its result builder.
Imports DrateTix
Imports System.Data.SqlClient
Imports DrateTix.clsExtend
Imports System.Math
Imports System.Array
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports FMergeControl

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Form : TrxGoodwillSchedule"

#Region "Procedure : Private procedure"
    ''' <summary>
    ''' The first half of the UNION returns the main row only when no Trx_Goodwill_Extra row
    ''' matches, and the second half only when one does. When no extra row exists, the ISNULL
    ''' wrappers turn missing codes and flags into 0, except that a missing OptionOne or OptionTwo
    ''' becomes 1 for the listed goodwill types. In the second half those two options default to 0
    ''' whatever the type. Quotes in the code are doubled so that it stays inside the SQL literal.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillCode As String) As DataSet

        Try

            Dim sSql As String

            sSql = "SELECT A.Fin_GoodwillCode, ControllingStakePremium, ISNULL(Fin_Goodwill_COA_Code,0) AS Fin_Goodwill_COA_Code, " & _
                  "       Goodwill_Amount, ISNULL(Fin_NCI_COA_Code,0) AS Fin_NCI_COA_Code, NCI_AmountOne, NCI_AmountTwo, " & _
                  "       ISNULL(EnableInput,0) AS EnableInput, " & _
                  "       CASE WHEN Fin_GoodwillType IN ('W_ComputationMinorityInterest', 'W_PiecemealAcquisitionGoodwill', " & _
                  "       'W_PiecemealAssociatedDisposal') THEN " & _
                  "       ISNULL(OptionOne,1) ELSE ISNULL(OptionOne,0) END AS OptionOne, " & _
                  "       CASE WHEN Fin_GoodwillType IN ('W_DisposalGainLoss', 'W_PiecemealDisposalGainLoss', 'W_DisposalGainLoss_SubsiToAss') THEN " & _
                  "       ISNULL(OptionTwo,1) ELSE ISNULL(OptionTwo,0) END AS OptionTwo, GainLossRemeasurement, PostAcqEquityIntrest, " & _
                  "       ISNULL(Fin_WriteOff_COA_Code,0) AS Fin_WriteOff_COA_Code, ISNULL(Fin_Reserve_COA_Code,0) AS Fin_Reserve_COA_Code, " & _
                  "       ISNULL(Fin_OtherGoodwill_Code,0) AS Fin_OtherGoodwill_Code, OtherGoodwillAmount, " & _
                  "       ISNULL(Fin_Goodwill_COA_Code2,0) AS Fin_Goodwill_COA_Code2, ShareHeldDisposal, ShareDisposal " & _
                  "FROM Trx_Goodwill_Main A WITH (NOLOCK) LEFT JOIN Trx_Goodwill_Extra B WITH (NOLOCK) ON A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                  "WHERE A.Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "' AND ISNULL(B.Fin_GoodwillCode, 0) = 0 " & _
                  "UNION ALL " & _
                  "SELECT A.Fin_GoodwillCode, ControllingStakePremium, ISNULL(Fin_Goodwill_COA_Code,0) AS Fin_Goodwill_COA_Code, " & _
                  "       Goodwill_Amount, ISNULL(Fin_NCI_COA_Code,0) AS Fin_NCI_COA_Code, NCI_AmountOne, NCI_AmountTwo, " & _
                  "       ISNULL(EnableInput,0) AS EnableInput, ISNULL(OptionOne,0) AS OptionOne, ISNULL(OptionTwo,0) AS OptionTwo, " & _
                  "       GainLossRemeasurement, PostAcqEquityIntrest, ISNULL(Fin_WriteOff_COA_Code,0) AS Fin_WriteOff_COA_Code, " & _
                  "       ISNULL(Fin_Reserve_COA_Code,0) AS Fin_Reserve_COA_Code, ISNULL(Fin_OtherGoodwill_Code,0) AS Fin_OtherGoodwill_Code, " & _
                  "       OtherGoodwillAmount, ISNULL(Fin_Goodwill_COA_Code2,0) AS Fin_Goodwill_COA_Code2, ShareHeldDisposal, ShareDisposal " & _
                  "FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Extra B WITH (NOLOCK) ON A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                  "WHERE A.Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "'"

            ' When several extra rows exist for the code, the second half returns one row per
            ' extra row.
            gf_RetrieveRecord = gf_ExecuteDataset(sSql)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Callers must check for Nothing, which is distinct from a dataset whose table has no
            ' rows.
            gf_RetrieveRecord = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Follows the same two-branch pattern as gf_RetrieveRecord, but against Trx_Goodwill_OCI. With
    ''' no OCI rows, one row comes back with zeros for the sub codes and manual-input flag and NULLs
    ''' elsewhere. With OCI rows, the second branch has no ISNULL wrappers, so callers can see
    ''' DBNull in the sub-code and OCINCIManualInput columns.
    ''' </summary>
    Private Function gf_RetrieveOCIRecord(ByRef sFinGoodwillCode As String) As DataSet

        Try

            Dim sSql As String

            sSql = "SELECT OCIAggregateCode, ISNULL(Fin_WriteOff_OCI_Sub_Code,0) AS Fin_WriteOff_OCI_Sub_Code, WriteOffOCITax, " & _
                  "       ISNULL(Fin_Reserve_OCI_Sub_Code,0) AS Fin_Reserve_OCI_Sub_Code, ReserveOCITax, " & _
                  "       ISNULL(Fin_OtherGoodwill_OCI_Sub_Code,0) AS Fin_OtherGoodwill_OCI_Sub_Code, OtherGoodwillOCITax, " & _
                  "       OCINCIShareholdingPercent, ISNULL(OCINCIManualInput,0) AS OCINCIManualInput, WriteOffOCINCI, ReserveOCINCI, " & _
                  "       OtherGoodwillOCINCI " & _
                  "FROM Trx_Goodwill_Main A WITH (NOLOCK) LEFT JOIN Trx_Goodwill_OCI B WITH (NOLOCK) ON A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                  "WHERE A.Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "' AND ISNULL(B.Fin_GoodwillCode, 0) = 0 " & _
                  "UNION ALL " & _
                  "SELECT OCIAggregateCode, Fin_WriteOff_OCI_Sub_Code, WriteOffOCITax, Fin_Reserve_OCI_Sub_Code, ReserveOCITax, " & _
                  "       Fin_OtherGoodwill_OCI_Sub_Code, OtherGoodwillOCITax, OCINCIShareholdingPercent, OCINCIManualInput, WriteOffOCINCI, " & _
                  "       ReserveOCINCI, OtherGoodwillOCINCI " & _
                  "FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN Trx_Goodwill_OCI B WITH (NOLOCK) ON " & _
                  "     A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                  "WHERE A.Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "'"

            gf_RetrieveOCIRecord = gf_ExecuteDataset(sSql)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Returns Nothing after the handler runs, so callers can tell a failure from an empty
            ' result.
            gf_RetrieveOCIRecord = Nothing
        End Try

    End Function

    ''' <summary>
    ''' sFinGoodwillCode is an Int32, so it is concatenated into the SQL without quote escaping.
    ''' Rows are written from index 0 after Rows.Add, so dgTB1 is expected to start with no rows;
    ''' otherwise existing rows are overwritten and the newly added ones stay blank.
    ''' </summary>
    Private Sub gf_RetrieveSubRecord(ByRef sFinGoodwillCode As Int32, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, _
                                    ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, _
                                    ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, _
                                    ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef sWizard As String)
        Try
            Dim sSql As String
            Dim dsTemp As DataSet
            Dim dgvRow As DataGridViewRow
            Dim intRowCnt As Integer, intCnt As Integer
            Dim dblTB1Debit As Double, dblTB1Credit As Double

            ' Both the level-four account and the main record must belong to gCompanyCode, and
            ' detail rows of group type 'Result' are left out. Casting COA_Code to NUMERIC sorts
            ' codes numerically, so 200 comes before 1000 where a text sort would put "1000"
            ' first. A non-numeric code makes the query fail and lands in the error handler.
            sSql = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit," & _
                    "        F.Type, COA_LevelOne_Code, COA_Level_Code " & _
                    "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON  D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON  E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                    "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "      B.Fin_GoodwillGroupType<>'Result' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' ORDER BY CAST(COA_Code AS NUMERIC)"

            dsTemp = gf_ExecuteDataset(sSql)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all rows in one call before filling them, so the index intCnt
                            ' lines up with the data row index.
                            dgTB1.Rows.Add(.Rows.Count)

                            For intCnt = 0 To .Rows.Count - 1
                                dgvRow = dgTB1.Rows(intCnt)
                                With .Rows(intCnt)
                                    ' Column layout: 0 and 1 hold code and description, with the
                                    ' account key in their Tags. Columns 2 and 3 hold debit and
                                    ' credit, columns 4 to 6 hold forex rate and amounts, column 7
                                    ' holds the account type, and column 8 holds the level code
                                    ' with the level-one code in its Tag.
                                    dgvRow.Cells(0).Value = .Item("COA_Code")
                                    dgvRow.Cells(1).Value = .Item("Description")

                                    dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")

                                    ' Passing True gives NumDigitsAfterDecimal -1, so debit and
                                    ' credit use the regional default number of decimals.
                                    dgvRow.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    dgvRow.Cells(3).Value = FormatNumber(.Item("Credit"), True)

                                    ' A NULL rate goes through IsDBNumberNull before Format
                                    ' applies the exchange-rate decimal format.
                                    dgvRow.Cells(4).Value = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    ' Passing False gives zero decimals, so forex amounts display
                                    ' rounded to whole units.
                                    dgvRow.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), False)
                                    dgvRow.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), False)
                                    dgvRow.Cells(7).Value = .Item("Type")
                                    dgvRow.Cells(7).Tag = .Item("Type")
                                    dgvRow.Cells(8).Value = .Item("COA_Level_Code")
                                    dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With

                                'Modified for GoodwillChanges
                                If .Rows(intCnt).Item("Type") = "BS" And (.Rows(intCnt).Item("COA_LevelOne_Code") <> 50 And .Rows(intCnt).Item("COA_LevelOne_Code") <> 51 _
                                And .Rows(intCnt).Item("COA_LevelOne_Code") <> 52 And .Rows(intCnt).Item("COA_LevelOne_Code") <> 55 _
                                   And .Rows(intCnt).Item("COA_LevelOne_Code") <> 56) Then
                                    ' Only BS rows whose level-one code is not 50, 51, 52, 55 or
                                    ' 56 set the closing rate. Each matching row overwrites the
                                    ' box, so the last one in COA_Code order wins. For example, BS
                                    ' rows at 3.20 then 3.30 leave 3.30 shown.
                                    numTB1ClosingRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(intCnt).Item("Forex_Rate")), FinmergeExRateDecimalFormat))

                                End If
                                If .Rows(intCnt).Item("Type") = "PL" Then
                                    ' Every PL row overwrites the average rate, so the box ends up
                                    ' with the rate of the last PL row in COA_Code order.
                                    numTB1AvrRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(intCnt).Item("Forex_Rate")), FinmergeExRateDecimalFormat))

                                End If
                            Next

                            ' Clears selection so that no row is highlighted after loading.
                            dgTB1.ClearSelection()

                        End If

                    End With

                End If

            End With

            ' Totals are read back from the grid cells by column name "Debit" and "Credit", not
            ' from the data table. The grid columns must carry those names, and the displayed
            ' values are what get summed.
            With dgTB1
                If .Rows.Count > 0 Then
                    For intRowCnt = 0 To .Rows.Count - 1
                        ' IsDBNumberNull converts each cell value before adding. With no rows,
                        ' both totals stay 0.
                        dblTB1Debit += IsDBNumberNull(.Rows(intRowCnt).Cells("Debit").Value)
                        dblTB1Credit += IsDBNumberNull(.Rows(intRowCnt).Cells("Credit").Value)
                    Next
                End If
            End With

            ' Totals are shown with zero decimals, unlike the per-row debit and credit cells.
            numTB1TotalDebit.Text = FormatNumber(dblTB1Debit, False)
            numTB1TotalCredit.Text = FormatNumber(dblTB1Credit, False)

            ' Must run after dgTB1 is filled, because the result grid is built from it. It runs
            ' even when the query returned no rows.
            gf_generateresult(dgResult, dgTB1, numPercentage, sWizard)


        Catch ex As Exception
            ' The error is reported and swallowed, so dgTB1 can be left partly filled and dgResult
            ' not regenerated.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same loading steps as gf_RetrieveSubRecord, but without the wizard argument and ending in
    ''' the piecemeal result builder.
    ''' </summary>
    Private Sub gf_RetrieveSubRecord_PiecemealGW(ByRef sFinGoodwillCode As Int32, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, _
                                    ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, _
                                    ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, _
                                    ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox)
        Try
            Dim sSql As String
            Dim dsTemp As DataSet
            Dim dgvRow As DataGridViewRow
            Dim intRowCnt As Integer, intCnt As Integer
            Dim dblTB1Debit As Double, dblTB1Credit As Double

            sSql = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, Type," & _
                    "        COA_LevelOne_Code, COA_Level_Code " & _
                    "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                    "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "      B.Fin_GoodwillGroupType<>'Result' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' ORDER BY CAST(COA_Code AS NUMERIC)"

            dsTemp = gf_ExecuteDataset(sSql)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgTB1.Rows.Add(.Rows.Count)

                            For intCnt = 0 To .Rows.Count - 1
                                dgvRow = dgTB1.Rows(intCnt)
                                With .Rows(intCnt)
                                    dgvRow.Cells(0).Value = .Item("COA_Code")
                                    dgvRow.Cells(1).Value = .Item("Description")

                                    dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")

                                    dgvRow.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    dgvRow.Cells(3).Value = FormatNumber(.Item("Credit"), True)

                                    ' Unlike gf_RetrieveSubRecord, the forex rate cell gets only
                                    ' Format, without gf_NumBoxFormatNumber.
                                    dgvRow.Cells(4).Value = Format(IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                    dgvRow.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), False)
                                    dgvRow.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), False)
                                    dgvRow.Cells(7).Value = .Item("Type")
                                    dgvRow.Cells(7).Tag = .Item("Type")
                                    dgvRow.Cells(8).Value = .Item("COA_Level_Code")
                                    dgvRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With

                                'Modified for GoodwillChanges
                                If .Rows(intCnt).Item("Type") = "BS" And .Rows(intCnt).Item("COA_LevelOne_Code") < 50 Then
                                    ' Here only BS rows with a level-one code below 50 set the
                                    ' closing rate. A BS row at 53 therefore counts in
                                    ' gf_RetrieveSubRecord but not here, while one at 49 counts in
                                    ' both. The last matching row wins.
                                    numTB1ClosingRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(intCnt).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End If
                                If .Rows(intCnt).Item("Type") = "PL" Then
                                    ' As in the other procedure, the last PL row in COA_Code order
                                    ' sets the average rate.
                                    numTB1AvrRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(intCnt).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End If
                            Next

                            dgTB1.ClearSelection()
                        End If

                    End With

                End If

            End With

            With dgTB1
                If .Rows.Count > 0 Then
                    For intRowCnt = 0 To .Rows.Count - 1
                        ' Sums the grid's "Debit" and "Credit" cells, so these column names must
                        ' exist on dgTB1.
                        dblTB1Debit += IsDBNumberNull(.Rows(intRowCnt).Cells("Debit").Value)
                        dblTB1Credit += IsDBNumberNull(.Rows(intRowCnt).Cells("Credit").Value)
                    Next
                End If
            End With

            ' Shown with zero decimals.
            numTB1TotalDebit.Text = FormatNumber(dblTB1Debit, False)
            numTB1TotalCredit.Text = FormatNumber(dblTB1Credit, False)

            ' Builds dgResult from the filled grid and the percentage, using the piecemeal rules.
            gf_generateresult_PiecemealGW(dgResult, dgTB1, numPercentage)


        Catch ex As Exception
            ' Errors are reported and not rethrown, so callers get no signal that loading stopped
            ' part way.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


#End Region

#End Region

End Class
