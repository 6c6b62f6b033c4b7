' Fills the three trial-balance grids of goodwill sheet 7 from the database, sets each grid's
' closing and average exchange-rate boxes and its debit and credit totals, then passes the grids
' to gf_generateresult7 to build the result grids. Each grid comes from the same join, which runs
' from level-four accounts through Trx_Goodwill_Detail and Trx_Goodwill_Main up to level one. Only
' the Fin_GoodwillGroupType filter differs: PrevTB, AddDisposal or TB. The three loads run in that
' fixed order and share one DataSet variable, which is disposed before each reload. Totals are
' computed only after all three grids are filled, and the result step runs last, so it sees the
' grids as just loaded.
Option Explicit On
Imports System.Windows.Forms
Imports DrateTix
Imports DrateTix.clsExtend
Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Form 4 Sheet 7"
#Region "Data Retrieving"

    ''' <summary>
    ''' Loads one goodwill record, keyed by sFinGoodwillCode and the current gCompanyCode, into
    ''' dgTB1, dgTB2 and dgTB3 and their rate and total boxes, then builds dgResult3 and dgResult4
    ''' from them using numPercentage. The caller passes in the controls and they are written in
    ''' place. The method returns nothing, and failures go to gclsError rather than back to the
    ''' caller.
    ''' </summary>
    Private Sub gf_RetrieveSub7Record(ByRef sFinGoodwillCode As Integer, ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB3 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByVal EntityCode As String, ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB3ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB3AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalCredit As DrateTix.FMerge_NumberBox, ByRef numTB3TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB3TotalCredit As DrateTix.FMerge_NumberBox)
        Dim sSQL As String
        Dim dsTemp As DataSet
        Dim i As Integer
        Dim dgRow As DataGridViewRow
        Dim dClosingRate As Decimal
        ' Locals start at zero in VB, so each total is zero when its grid is empty and the sums
        ' begin clean on every call.
        Dim dDebitTotal1, dCreditTotal1, dDebitTotal2, dCreditTotal2, dDebitTotal3, dCreditTotal3 As Double
        ' Everything from the first query to the result build sits in one Try. An error in an
        ' early grid therefore skips the later grids, the totals and the result build, leaving the
        ' form partly refreshed.
        Try
            'TB1 - PREVIOUS FAIR VALUE @ ACQUISITION

            sSQL = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, " & _
                   "Forex_Debit, Forex_Credit, Type, " & _
                   "       COA_LevelOne_Code , COA_Level_Code " & _
                   "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                   "INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                   "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                   "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                   "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                   "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                   "AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' " & _
                   "AND       B.Fin_GoodwillGroupType='PrevTB' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' " & _
                   "ORDER BY CAST(COA_Code AS NUMERIC)"

            ' The query filters both the account table and the goodwill header by the company
            ' group code, with single quotes doubled so the code fits inside the SQL literal.
            ' Ordering by CAST(COA_Code AS NUMERIC) sorts codes as numbers, so 9, 10, 100 come out
            ' in that order rather than 10, 100, 9. This order decides which row the last-row-wins
            ' rate rules below pick.
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            ' Clearing the grid and resetting both rate boxes to zero before reading means a
            ' record with no rows of this group type shows an empty grid and zero rates, not the
            ' previous record's values.
            dgTB1.Rows.Clear()
            ' Zero is formatted with the same exchange-rate format as the loaded rates, so an
            ' untouched box looks like any other rate.
            numTB1ClosingRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB1AvrRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))

            With dsTemp
                ' A missing table and an empty table both fall through with the grid left empty
                ' and the rates at zero; nothing else is done in either case.
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            ' All blank rows are added in one call and then filled by index, which
                            ' keeps grid row i paired with dataset row i. This relies on the grid
                            ' having been cleared just above.
                            dgTB1.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1

                                If .Rows(i).Item("Type") = "BS" Then dClosingRate = Format(clsExtended.IsDBNumberNull(.Rows(0).Item("Forex_Rate")), FinmergeExRateDecimalFormat)

                                dgRow = dgTB1.Rows(i)
                                With .Rows(i)
                                    ' Columns 0 to 8 hold code, description, debit, credit, rate,
                                    ' forex debit, forex credit, type and level code. The tags
                                    ' keep Fin_COA_Code, the type and the level-one code next to
                                    ' the visible text, so those keys stay on the row without
                                    ' another query.
                                    dgRow.Cells(0).Value = .Item("COA_Code")
                                    dgRow.Cells(1).Value = .Item("Description")
                                    dgRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' Debit and credit go through FormatNumber with True and the
                                    ' forex amounts with False, while the rate uses the
                                    ' exchange-rate format, so each kind of number keeps its own
                                    ' display.
                                    dgRow.Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    dgRow.Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)
                                    dgRow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    dgRow.Cells(5).Value = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    dgRow.Cells(6).Value = clsExtended.FormatNumber(.Item("Forex_Credit"), False)
                                    dgRow.Cells(7).Value = .Item("Type")
                                    dgRow.Cells(7).Tag = .Item("Type")
                                    dgRow.Cells(8).Value = .Item("COA_Level_Code")
                                    dgRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With

                                ' The closing rate comes from BS rows whose level-one code is not
                                ' 50, 51, 52, 55 or 56. Each match overwrites the box, so the last
                                ' such row in COA_Code order wins. For example, rows 100 (BS, rate
                                ' 1.2) and 200 (BS, rate 1.3) leave 1.3. If no row matches, the
                                ' box keeps the zero it was reset to above.
                                If .Rows(i).Item("Type") = "BS" And (.Rows(i).Item("COA_LevelOne_Code") <> 50 And .Rows(i).Item("COA_LevelOne_Code") <> 51 And .Rows(i).Item("COA_LevelOne_Code") <> 52 And .Rows(i).Item("COA_LevelOne_Code") <> 55 And .Rows(i).Item("COA_LevelOne_Code") <> 56) Then numTB1ClosingRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                ' The average rate is likewise taken from the last PL row; with no
                                ' PL row the box keeps the zero it was reset to above.
                                If .Rows(i).Item("Type") = "PL" Then numTB1AvrRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))

                            Next
                            ' Adding rows can leave a cell selected; clearing the selection shows
                            ' the freshly loaded grid with nothing highlighted.
                            dgTB1.ClearSelection()
                        End If
                    End With
                Else

                End If
            End With
            'End TB1

            'TB2 - FV @ ACQUISITION FOR STOCK DIV

            sSQL = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, " & _
                             "Forex_Debit, Forex_Credit, Type, " & _
                             "       COA_LevelOne_Code, COA_Level_Code " & _
                             "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                             "INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                             "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                             "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                             "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                             "AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' " & _
                             "AND       B.Fin_GoodwillGroupType='AddDisposal' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' " & _
                             "ORDER BY CAST(COA_Code AS NUMERIC)"

            ' The first DataSet is released before the variable is pointed at the second query's
            ' result; the same is done before the third load.
            dsTemp.Dispose()

            ' Same join and ordering as the first grid, restricted to AddDisposal rows, so the
            ' rate rules again follow numeric COA_Code order.
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            ' Reset for this grid only; the first grid's rows and rates are untouched by the
            ' second load.
            dgTB2.Rows.Clear()
            numTB2ClosingRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB2AvrRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))

            With dsTemp
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            dgTB2.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1

                                dgRow = dgTB2.Rows(i)
                                With .Rows(i)
                                    dgRow.Cells(0).Value = .Item("COA_Code")
                                    dgRow.Cells(1).Value = .Item("Description")
                                    dgRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    dgRow.Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)
                                    dgRow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    dgRow.Cells(5).Value = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    dgRow.Cells(6).Value = clsExtended.FormatNumber(.Item("Forex_Credit"), False)
                                    dgRow.Cells(7).Value = .Item("Type")
                                    dgRow.Cells(7).Tag = .Item("Type")
                                    dgRow.Cells(8).Value = .Item("COA_Level_Code")
                                    dgRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With
                                ' The closing-rate and average-rate rules match the first grid but
                                ' read only this grid's rows. A record with AddDisposal rows but
                                ' no qualifying BS row keeps a zero closing rate here even when
                                ' the first grid found one.
                                If .Rows(i).Item("Type") = "BS" And (.Rows(i).Item("COA_LevelOne_Code") <> 50 And .Rows(i).Item("COA_LevelOne_Code") <> 51 And .Rows(i).Item("COA_LevelOne_Code") <> 52 And .Rows(i).Item("COA_LevelOne_Code") <> 55 And .Rows(i).Item("COA_LevelOne_Code") <> 56) Then numTB2ClosingRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                If .Rows(i).Item("Type") = "PL" Then numTB2AvrRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            Next
                            dgTB2.ClearSelection()
                        End If
                    End With
                Else

                End If
            End With
            'End TB2

            'TB3 - FINAL FV (WITHOUT PV)

            sSQL = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, " & _
                   "Forex_Debit, Forex_Credit, Type, " & _
                   "       COA_LevelOne_Code, COA_Level_Code " & _
                   "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                   "INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                   "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                   "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                   "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                   "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                   "AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' " & _
                   "AND       B.Fin_GoodwillGroupType='TB' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' " & _
                   "ORDER BY CAST(COA_Code AS NUMERIC)"


            dsTemp.Dispose()

            ' Third load, restricted to TB rows, following the same reset, fill and rate steps as
            ' the first two.
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            dgTB3.Rows.Clear()
            numTB3ClosingRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB3AvrRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))

            With dsTemp
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            dgTB3.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1

                                dgRow = dgTB3.Rows(i)
                                With .Rows(i)
                                    dgRow.Cells(0).Value = .Item("COA_Code")
                                    dgRow.Cells(1).Value = .Item("Description")
                                    dgRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    dgRow.Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)
                                    dgRow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    dgRow.Cells(5).Value = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    dgRow.Cells(6).Value = clsExtended.FormatNumber(.Item("Forex_Credit"), False)
                                    dgRow.Cells(7).Value = .Item("Type")
                                    dgRow.Cells(7).Tag = .Item("Type")
                                    dgRow.Cells(8).Value = .Item("COA_Level_Code")
                                    dgRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With

                                ' Rates here come only from TB rows, so the three grids can show
                                ' different closing and average rates for the same goodwill
                                ' record.
                                If .Rows(i).Item("Type") = "BS" And (.Rows(i).Item("COA_LevelOne_Code") <> 50 And .Rows(i).Item("COA_LevelOne_Code") <> 51 And .Rows(i).Item("COA_LevelOne_Code") <> 52 And .Rows(i).Item("COA_LevelOne_Code") <> 55 And .Rows(i).Item("COA_LevelOne_Code") <> 56) Then numTB3ClosingRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                If .Rows(i).Item("Type") = "PL" Then numTB3AvrRate.Text = clsExtend.gf_NumBoxFormatNumber(Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            Next
                            dgTB3.ClearSelection()
                        End If
                    End With
                Else

                End If
            End With
            'End TB3

            'Calculation for total debit and total credit for Trial Balance 1
            If dgTB1.Rows.Count > 0 Then
                ' Totals are summed from the grid's Debit and Credit cells rather than from the
                ' dataset, each cell passed through IsDBNumberNull before adding. For example,
                ' rows with debit 100 and 50 and credit 0 and 150 give a total debit of 150 and a
                ' total credit of 150.
                For i = 0 To dgTB1.Rows.Count - 1
                    dDebitTotal1 += clsExtended.IsDBNumberNull(dgTB1.Rows(i).Cells("Debit").Value)
                    dCreditTotal1 += clsExtended.IsDBNumberNull(dgTB1.Rows(i).Cells("Credit").Value)
                Next
            End If
            ' Totals are written even when the grid is empty, showing zero, so the boxes never
            ' keep a previous record's totals.
            numTB1TotalDebit.Text = clsExtended.FormatNumber(dDebitTotal1, False)
            numTB1TotalCredit.Text = clsExtended.FormatNumber(dCreditTotal1, False)
            'Calculation for total debit and total credit for Trial Balance 2
            If dgTB2.Rows.Count > 0 Then
                ' Same summation for the second grid, into its own pair of accumulators so the
                ' grid totals never mix.
                For i = 0 To dgTB2.Rows.Count - 1
                    dDebitTotal2 += clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Debit").Value)
                    dCreditTotal2 += clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Credit").Value)
                Next
            End If
            ' Formatted with False, the same way the forex amounts in the grid are formatted, not
            ' the True used for the grid's own debit and credit cells.
            numTB2TotalDebit.Text = clsExtended.FormatNumber(dDebitTotal2, False)
            numTB2TotalCredit.Text = clsExtended.FormatNumber(dCreditTotal2, False)
            'Calculation for total debit and total credit for Trial Balance 3
            If dgTB3.Rows.Count > 0 Then
                ' Same summation for the third grid, again with separate accumulators.
                For i = 0 To dgTB3.Rows.Count - 1
                    dDebitTotal3 += clsExtended.IsDBNumberNull(dgTB3.Rows(i).Cells("Debit").Value)
                    dCreditTotal3 += clsExtended.IsDBNumberNull(dgTB3.Rows(i).Cells("Credit").Value)
                Next
            End If
            numTB3TotalDebit.Text = clsExtended.FormatNumber(dDebitTotal3, False)
            numTB3TotalCredit.Text = clsExtended.FormatNumber(dCreditTotal3, False)


            ' The result grids are built only after all three trial balances and their totals are
            ' loaded. numPercentage is used only here and is passed through unchanged.
            gf_generateresult7(dgResult3, dgResult4, dgTB1, dgTB2, dgTB3, numPercentage)

        Catch ex As Exception
            ' Any failure anywhere in the load is handed to the shared error handler. Nothing here
            ' rethrows or returns a status, so the caller cannot tell a failed load from an empty
            ' one.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region
#End Region

End Class
