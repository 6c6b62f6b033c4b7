' Loads the lines of one goodwill schedule into two trial-balance grids and then builds the result
' grid from them. The first grid takes the detail rows of the chosen disposal group type, and the
' second takes the rows of the 'NewAcq' group type. For each grid the method resets the grid and
' its rate boxes, runs a query, and copies each row into the grid. While it does that it picks a
' closing rate and an average rate from the rows. It then sums debit and credit per grid into the
' total boxes. Finally it hands everything to gf_generateresult3, so that call must come last.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Sub3"

#Region "RetrieveSub3"
    ''' <summary>
    ''' Fills dgTB1, dgTB2, the four rate boxes and the four total boxes in place. dgResult is only
    ''' passed on to gf_generateresult3. DisposalType chooses the group type for the first grid only
    ''' and defaults to "NewDisposal".
    ''' </summary>
    Private Sub gf_RetrieveSub3Record _
    (ByRef sFinGoodwillCode As Integer, _
     ByRef dgResult As FMerge_DataGridViewEntry, _
     ByRef dtDate As DateTimePicker, _
     ByRef dgTB1 As FMerge_DataGridViewEntry, _
     ByRef dgTB2 As FMerge_DataGridViewEntry, _
     ByVal numPercentage As Double, _
     ByVal EntityCode As String, _
     ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, _
     ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, _
     ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, _
     ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, _
     ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, _
     ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, _
     ByRef numTB2TotalDebit As DrateTix.FMerge_NumberBox, _
     ByRef numTB2TotalCredit As DrateTix.FMerge_NumberBox, _
     Optional ByVal DisposalType As String = "NewDisposal")
        '*******************************************************************************
        'Function to retrieve all Sub3 record   INCLUDE 2nd group of TB
        '*******************************************************************************
        Dim dsSub3 As DataSet

        Dim sSQL As String

        ' These running sums start at zero, so a grid with no rows leaves its total boxes showing
        ' a formatted zero.
        Dim dblTB1AccDebit As Double = 0, dblTB1AccCredit As Double = 0, dblTB2AccDebit As Double = 0, dblTB2AccCredit As Double = 0

        Try
            ' The company code and DisposalType have single quotes doubled before they are placed
            ' in the literals. The integer goodwill code is written inside quotes and compared as
            ' text. Rows come back sorted by COA_Code cast to NUMERIC, which is the order the rate
            ' rules below rely on.
            sSQL = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit" & _
                    ", Forex_Credit, Type, " & _
                    "       COA_LevelOne_Code, COA_Level_Code " & _
                    " FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                    "INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                    "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                        "AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                        "      Fin_GoodwillGroupType='" & Replace(DisposalType, "'", "''") & "' " & _
                        "AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' " & _
                    "ORDER BY CAST(COA_Code AS NUMERIC)"

            ' The result is read through Tables(0) only, and only after checking that a table
            ' exists.
            dsSub3 = clsConnection.gf_ExecuteDataset(sSQL)
            ' The grid and both rate boxes are reset before the fill, so an empty result or no
            ' matching row leaves zeros instead of values from an earlier call.
            dgTB1.Rows.Clear()
            numTB1ClosingRate.Text = Format(0, FinmergeExRateDecimalFormat)
            numTB1AvrRate.Text = Format(0, FinmergeExRateDecimalFormat)

            With dsSub3

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one blank row per data row in a single call, then fills the
                            ' rows by index. Grid row i always corresponds to data row i.
                            dgTB1.Rows.Add(.Rows.Count)
                            Dim rowControl As DataGridViewRow
                            Dim i As Integer
                            For i = 0 To .Rows.Count - 1
                                rowControl = dgTB1.Rows(i)
                                With .Rows(i)
                                    rowControl.Cells(0).Value = .Item("COA_Code")
                                    rowControl.Cells(1).Value = .Item("Description")
                                    ' The cells show COA_Code, but both Tags carry the internal
                                    ' Fin_COA_Code so later code can identify the account without
                                    ' parsing the displayed text.
                                    rowControl.Cells(0).Tag = .Item("Fin_COA_Code")
                                    rowControl.Cells(1).Tag = .Item("Fin_COA_Code")

                                    ' Debit and Credit are formatted with the flag True, while the
                                    ' forex amounts below use False. The Forex_Rate is passed
                                    ' through clsExtended.IsDBNumberNull before being formatted
                                    ' with the exchange-rate decimal format.
                                    rowControl.Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    rowControl.Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)
                                    rowControl.Cells(4).Value = Format(clsExtended.IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                    rowControl.Cells(5).Value = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    rowControl.Cells(6).Value = clsExtended.FormatNumber(.Item("Forex_Credit"), False)
                                    rowControl.Cells(7).Value = .Item("Type")
                                    rowControl.Cells(7).Tag = .Item("Type")

                                    ' Cell 8 displays COA_Level_Code, but its Tag keeps
                                    ' COA_LevelOne_Code. That level-one value is the one the
                                    ' closing-rate rule tests.
                                    rowControl.Cells(8).Value = .Item("COA_Level_Code")
                                    rowControl.Cells(8).Tag = .Item("COA_LevelOne_Code")

                                End With
                                ' The closing rate comes from the last BS row, in COA_Code order,
                                ' whose level-one code is not 50, 51, 52, 55 or 56. Every match
                                ' overwrites the box, so the last one wins. If no row matches, the
                                ' box keeps the zero it was reset to.
                                If (.Rows(i).Item("Type") = "BS") And (.Rows(i).Item("COA_LevelOne_Code") <> 50) And (.Rows(i).Item("COA_LevelOne_Code") <> 51) And (.Rows(i).Item("COA_LevelOne_Code") <> 52) And (.Rows(i).Item("COA_LevelOne_Code") <> 55) And (.Rows(i).Item("COA_LevelOne_Code") <> 56) Then
                                    numTB1ClosingRate.Text = Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If

                                ' The average rate comes from the last PL row in the same order.
                                ' If there is no PL row, the box keeps the zero it was reset to.
                                If (.Rows(i).Item("Type") = "PL") Then
                                    numTB1AvrRate.Text = Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If

                            Next

                            ' Clears the highlight that filling the grid can leave on a row.
                            dgTB1.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' The query is the same as the first one, with one difference. The group type is fixed
            ' to 'NewAcq' on B and does not depend on DisposalType, so the second grid always
            ' shows the new-acquisition lines of the same goodwill code.
            sSQL = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit" & _
                        ", Forex_Credit, Type, " & _
                        "       COA_LevelOne_Code, COA_Level_Code " & _
                     "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                     "INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                     "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                     "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                     "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                         "AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                         "      B.Fin_GoodwillGroupType='NewAcq' " & _
                         "AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' " & _
                     "ORDER BY CAST(COA_Code AS NUMERIC)"


            ' The first DataSet is released before the variable is reused for the second query.
            dsSub3.Dispose()
            dsSub3 = clsConnection.gf_ExecuteDataset(sSQL)
            ' The second grid and its rate boxes are reset for the same reason as the first, so
            ' stale values never survive a reload.
            dgTB2.Rows.Clear()
            numTB2ClosingRate.Text = Format(0, FinmergeExRateDecimalFormat)
            numTB2AvrRate.Text = Format(0, FinmergeExRateDecimalFormat)
            With dsSub3

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The second grid is filled with the same column layout and the same
                            ' Tag usage as the first.
                            dgTB2.Rows.Add(.Rows.Count)
                            Dim rowControl As DataGridViewRow
                            Dim i As Integer
                            For i = 0 To .Rows.Count - 1
                                rowControl = dgTB2.Rows(i)
                                With .Rows(i)
                                    rowControl.Cells(0).Value = .Item("COA_Code")
                                    rowControl.Cells(1).Value = .Item("Description")
                                    rowControl.Cells(0).Tag = .Item("Fin_COA_Code")
                                    rowControl.Cells(1).Tag = .Item("Fin_COA_Code")

                                    rowControl.Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    rowControl.Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)
                                    rowControl.Cells(4).Value = Format(clsExtended.IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                    rowControl.Cells(5).Value = clsExtended.FormatNumber(.Item("Forex_Debit"), False)
                                    rowControl.Cells(6).Value = clsExtended.FormatNumber(.Item("Forex_Credit"), False)

                                    rowControl.Cells(7).Value = .Item("Type")
                                    rowControl.Cells(7).Tag = .Item("Type")

                                    rowControl.Cells(8).Value = .Item("COA_Level_Code")
                                    rowControl.Cells(8).Tag = .Item("COA_LevelOne_Code")

                                End With
                                ' Uses the same closing-rate rule as the first grid: the last BS
                                ' row whose level-one code is not 50, 51, 52, 55 or 56 wins.
                                If (.Rows(i).Item("Type") = "BS") And (.Rows(i).Item("COA_LevelOne_Code") <> 50) And (.Rows(i).Item("COA_LevelOne_Code") <> 51) And (.Rows(i).Item("COA_LevelOne_Code") <> 52) And (.Rows(i).Item("COA_LevelOne_Code") <> 55) And (.Rows(i).Item("COA_LevelOne_Code") <> 56) Then
                                    numTB2ClosingRate.Text = Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If

                                ' Uses the same average-rate rule as the first grid: the last PL
                                ' row wins.
                                If (.Rows(i).Item("Type") = "PL") Then
                                    numTB2AvrRate.Text = Format(clsExtended.IsDBNumberNull(.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If

                            Next

                            dgTB2.ClearSelection()
                        End If
                    End With
                End If
            End With
            ' The totals are read back from the grid cells in the columns named "Debit" and
            ' "Credit", not from the DataSet. They therefore depend on the grid having columns
            ' with those names and on the formatted text converting back to a number. For example,
            ' rows showing 1,000.00 and 250.50 in Debit give a total debit of 1,250.50.
            If dgTB1.Rows.Count > 0 Then
                For i As Integer = 0 To dgTB1.Rows.Count - 1
                    dblTB1AccDebit += clsExtended.IsDBNumberNull(dgTB1.Rows(i).Cells("Debit").Value)
                    dblTB1AccCredit += clsExtended.IsDBNumberNull(dgTB1.Rows(i).Cells("Credit").Value)
                Next
            End If

            ' Each total is formatted with the flag False, unlike the per-row debit and credit
            ' cells.
            numTB1TotalDebit.Text = clsExtended.FormatNumber(dblTB1AccDebit, False)
            numTB1TotalCredit.Text = clsExtended.FormatNumber(dblTB1AccCredit, False)

            ' Totals the second grid the same way, into its own accumulators, so the two grids
            ' never mix.
            If dgTB2.Rows.Count > 0 Then
                For i As Integer = 0 To dgTB2.Rows.Count - 1
                    dblTB2AccDebit += clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Debit").Value)
                    dblTB2AccCredit += clsExtended.IsDBNumberNull(dgTB2.Rows(i).Cells("Credit").Value)
                Next
            End If

            numTB2TotalDebit.Text = clsExtended.FormatNumber(dblTB2AccDebit, False)
            numTB2TotalCredit.Text = clsExtended.FormatNumber(dblTB2AccCredit, False)

            ' This runs only after both grids and all eight boxes hold their new values, because
            ' it receives the filled grids. It also receives the percentage, the date picker and
            ' the entity code, which this method otherwise does not use.
            gf_generateresult3(dgResult, dgTB1, dgTB2, numPercentage, dtDate, EntityCode)
        Catch ex As Exception
            ' Any failure, whether in either query, the row copying or the result step, skips the
            ' remaining steps. In that case the grids may be partly refreshed; for example, if the
            ' second query fails, the first grid is new and the second still holds old rows.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#End Region

End Class
