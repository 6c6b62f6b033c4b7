' Loads the detail lines of one goodwill record into two grids, one per detail group, and fills
' the closing rate, average rate and debit/credit totals shown beside each grid. Both grids are
' filled the same way: reset the grid and its rate boxes, run the query, add one blank grid row
' per result row, copy the columns in by position, then let matching rows overwrite the rate
' boxes. Totals are then summed back from the filled grid cells, so they reflect what is
' displayed. Only after both grids and totals are set is gf_generateresult4 called with both grids
' and the percentage.
#Region "Imports"

Imports System.Windows.Forms
Imports DrateTix.clsExtend

#End Region

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


    ''' <summary>
    ''' The 'AddAcq' detail group goes to dgTB1 and the 'TB' group goes to dgTB2, each paired with
    ''' its own rate and total boxes. Errors of any kind are passed to the shared error handler
    ''' instead of being thrown to the caller.
    ''' </summary>
    Private Sub gf_RetrieveSub4Record(ByRef sFinGoodwillCode As Integer, ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByVal EntityCode As String, ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalCredit As DrateTix.FMerge_NumberBox)
        Try
            Dim SQLstr As String
            Dim ds As DataSet

            Dim i As Integer, k As Integer
            Dim drWork As DataGridViewRow
            Dim drNewRow As DataGridViewRow
            Dim EntityForexRateDecimal As Decimal
            ' The query walks the account hierarchy from level four up to level one so each row
            ' carries its level-one code for the rate rules below. The company code has its quotes
            ' doubled before being embedded. The integer goodwill code is concatenated as a quoted
            ' literal. Casting COA_Code to NUMERIC sorts accounts numerically, so code 9 comes
            ' before code 10.
            SQLstr = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, Type, " & _
                        "       COA_LevelOne_Code , COA_Level_Code" & _
                    " FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code" & _
                    " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "      B.Fin_GoodwillGroupType='AddAcq' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "'" & _
                    " ORDER BY CAST(COA_Code AS NUMERIC)"

            ds = clsConnection.gf_ExecuteDataset(SQLstr)
            ' The grid and both rate boxes are reset before the rows are read, so an empty result
            ' shows zero rates and no stale rows from an earlier record.
            dgTB1.Rows.Clear()
            numTB1ClosingRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB1AvrRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The blank rows are added in one call and then filled by index, so
                            ' grid row i always matches result row i. This depends on the grid
                            ' having just been cleared.
                            dgTB1.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                If .Rows(i)("Type") = "BS" Then
                                    EntityForexRateDecimal = Format(IsDBNumberNull(.Rows(0)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If
                                drWork = dgTB1.Rows(i)
                                With .Rows(i)
                                    drWork.Cells(0).Value = .Item("COA_Code")
                                    drWork.Cells(1).Value = .Item("Description")
                                    ' Both the code cell and the description cell carry the
                                    ' internal account key in Tag, so code reading either cell can
                                    ' recover it.
                                    drWork.Cells(0).Tag = .Item("Fin_COA_Code")
                                    drWork.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' FormatNumber with no digit argument uses the regional
                                    ' default decimals. The later calls pass False, which converts
                                    ' to zero digits and shows whole numbers.
                                    drWork.Cells(2).Value = FormatNumber(.Item("Debit"))
                                    drWork.Cells(3).Value = FormatNumber(.Item("Credit"))
                                    drWork.Cells(4).Value = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    drWork.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), False)
                                    drWork.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), False)
                                    drWork.Cells(7).Value = .Item("Type")
                                    drWork.Cells(7).Tag = .Item("Type")
                                    ' Column 8 shows the account's level code but keeps the
                                    ' level-one code in its Tag.
                                    drWork.Cells(8).Value = .Item("COA_Level_Code")
                                    drWork.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With

                                ' Only balance sheet rows outside level-one codes 50, 51, 52, 55
                                ' and 56 set the closing rate. Each matching row overwrites the
                                ' box, so the last such row in COA order wins. If none match, the
                                ' box keeps the zero it was reset to.
                                If .Rows(i)("Type") = "BS" And _
                                    (.Rows(i)("COA_LevelOne_Code") <> 50 And _
                                     .Rows(i)("COA_LevelOne_Code") <> 51 And _
                                      .Rows(i)("COA_LevelOne_Code") <> 52 And _
                                       .Rows(i)("COA_LevelOne_Code") <> 55 And .Rows(i)("COA_LevelOne_Code") <> 56) Then
                                    numTB1ClosingRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(i)("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End If

                                ' Every PL row overwrites the average rate, so the last PL row
                                ' wins. Without PL rows the box keeps its zero.
                                If .Rows(i)("Type") = "PL" Then
                                    numTB1AvrRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(i)("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End If
                            Next
                            ' Selection is cleared so no row appears highlighted after the load.
                            dgTB1.ClearSelection()
                        End If
                    End With
                Else
                End If
            End With

            ' This query matches the first one except that it selects the 'TB' detail group.
            SQLstr = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, Type, " & _
                        "       COA_LevelOne_Code, COA_Level_Code" & _
                    " FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code" & _
                    " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "      B.Fin_GoodwillGroupType='TB' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "'" & _
                    " ORDER BY CAST(COA_Code AS NUMERIC)"

            ' The first dataset is released before the variable is reused for the second query.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(SQLstr)
            dgTB2.Rows.Clear()
            ' These resets work like the TB1 resets: with no rows, both TB2 rate boxes stay at
            ' zero.
            numTB2ClosingRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB2AvrRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgTB2.Rows.Add(.Rows.Count)
                            For k = 0 To .Rows.Count - 1
                                drNewRow = dgTB2.Rows(k)
                                With .Rows(k)
                                    drNewRow.Cells(0).Value = .Item("COA_Code")
                                    drNewRow.Cells(1).Value = .Item("Description")
                                    drNewRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    drNewRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    drNewRow.Cells(2).Value = FormatNumber(.Item("Debit"))
                                    drNewRow.Cells(3).Value = FormatNumber(.Item("Credit"))
                                    drNewRow.Cells(4).Value = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    drNewRow.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), False)
                                    drNewRow.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), False)
                                    drNewRow.Cells(7).Value = .Item("Type")
                                    drNewRow.Cells(7).Tag = .Item("Type")
                                    drNewRow.Cells(8).Value = .Item("COA_Level_Code")
                                    drNewRow.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With

                                ' The TB1 rule applies here as well. The last balance sheet row
                                ' outside level-one codes 50, 51, 52, 55 and 56 sets the closing
                                ' rate, and the last PL row sets the average rate.
                                If .Rows(k)("Type") = "BS" And _
                                    (.Rows(k)("COA_LevelOne_Code") <> 50 And _
                                     .Rows(k)("COA_LevelOne_Code") <> 51 And _
                                      .Rows(k)("COA_LevelOne_Code") <> 52 And _
                                       .Rows(k)("COA_LevelOne_Code") <> 55 And .Rows(k)("COA_LevelOne_Code") <> 56) Then
                                    numTB2ClosingRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(k)("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End If

                                If .Rows(k)("Type") = "PL" Then
                                    numTB2AvrRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(k)("Forex_Rate")), FinmergeExRateDecimalFormat))
                                End If
                            Next
                            dgTB2.ClearSelection()
                        End If
                    End With
                Else
                End If
            End With

            ' Totals are summed from the displayed Debit and Credit cells, looked up by column
            ' name, rather than from the dataset. The grid columns at the positions filled above
            ' must therefore carry those names. Sums start at zero, so an empty grid totals zero.
            Dim sumDebit As Double
            Dim sumCredit As Double
            If dgTB1.Rows.Count > 0 Then
                Dim j As Integer
                For j = 0 To dgTB1.Rows.Count - 1
                    sumDebit = sumDebit + IsDBNumberNull(dgTB1.Rows(j).Cells("Debit").Value)
                    sumCredit = sumCredit + IsDBNumberNull(dgTB1.Rows(j).Cells("Credit").Value)
                Next
            End If
            ' Passing False as the digits argument shows totals as whole numbers. For example,
            ' debits of 1200.4 and 300.3 sum to 1500.7 and display as 1501, grouped per regional
            ' settings.
            numTB1TotalDebit.Text = FormatNumber(sumDebit, False)
            numTB1TotalCredit.Text = FormatNumber(sumCredit, False)

            ' The TB2 totals are computed the same way from dgTB2.
            Dim sumDebit2 As Double
            Dim sumCredit2 As Double
            If dgTB2.Rows.Count > 0 Then
                Dim m As Integer
                For m = 0 To dgTB2.Rows.Count - 1
                    sumDebit2 = sumDebit2 + IsDBNumberNull(dgTB2.Rows(m).Cells("Debit").Value)
                    sumCredit2 = sumCredit2 + IsDBNumberNull(dgTB2.Rows(m).Cells("Credit").Value)
                Next
            End If
            numTB2TotalDebit.Text = FormatNumber(sumDebit2, False)
            numTB2TotalCredit.Text = FormatNumber(sumCredit2, False)

            ' This call comes last, so it receives both grids fully loaded together with the
            ' percentage passed in. The totals and rate boxes are already set, but they are not
            ' passed to it.
            gf_generateresult4(dgResult3, dgResult4, dgTB1, dgTB2, numPercentage)

        Catch ex As Exception
            ' The True argument is passed on to the shared handler. Anything already written to
            ' the grids or boxes before the exception stays as it is.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
