' Loads the journal lines of one goodwill code into three grids and shows their totals in number
' boxes. Each grid is filled by its own query on Trx_Goodwill_JournalData, filtered by a different
' group type: 'Data' for the trial balance grid and two result group types for the result grids.
' After all three grids are filled, the totals are read back from the grid cells, not from the
' query rows, so filling must come before summing. Last, a helper runs twice to put the year
' totals of the share-of-result and share-of-tax accounts into their boxes. An exception at any
' step goes to the shared error handler and skips all later steps.
Imports System.Data.SqlClient
Imports System.Math
Imports DrateTix
Imports Microsoft.Office.Interop
Imports FMergeControl.clsGeneral

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Methods"
    ''' <summary>
    ''' The fill loops append rows and then write to indexes 0 to n-1, so each grid is expected to
    ''' be empty on entry. Rows already present would be overwritten, and the blank appended rows
    ''' would still count toward the totals. The three period and account code strings are only
    ''' passed on to gf_RetrieveJournalDataRecordDetail.
    ''' </summary>
    Private Sub gf_RetrieveJournalDataRecord(ByRef sFinGoodwillCode As String, _
                                    ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgResult1 As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgResult2 As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef numTotalDebit As DrateTix.FMerge_NumberBox, _
                                    ByRef numTotalCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef numVariance As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult1TotalDebit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult1TotalCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult2TotalDebit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult2TotalCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult2ShareofResultDebit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult2ShareofResultCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult2ShareofTaxDebit As DrateTix.FMerge_NumberBox, _
                                    ByRef numResult2ShareofTaxCredit As DrateTix.FMerge_NumberBox, _
                                    ByRef sFin_ShareOfResult_Code As String, _
                                    ByRef sFin_ShareOfTax_Code As String, _
                                    ByRef sFinPeriodCode As String)
        ' One Try covers every query and total, so if any step fails, the number boxes after it
        ' keep whatever text they held before.
        Try
            Dim dtsView As DataSet
            Dim dtgResultRow As DataGridViewRow
            Dim dtgRow As DataGridViewRow
            Dim sSQL As String
            Dim iRow As Integer
            ' These running totals are shared by the three summing blocks and are reset to zero
            ' before each one.
            Dim dTotalDebit As Double
            Dim dTotalCredit As Double
            Dim dtRow As DataRow

            '************************ TB 1 ***************************
            sSQL = "SELECT JournalNo, JournalDate, A.Fin_COA_Code, COA_Code, B.Description, Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code FROM Trx_Goodwill_JournalData A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code" & _
                        " WHERE Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "' AND Fin_GoodwillGroupType = 'Data'" & _
                        " ORDER BY JournalDate, JournalNo, COA_Code"

            ' The joins walk the account up four chart-of-accounts levels to reach
            ' COA_LevelOne_Code. Because they are inner joins, a journal line whose account lacks
            ' a full chain is left out. Single quotes in the code are doubled so the literal stays
            ' intact. Rows arrive ordered by date, journal number and account code, and the grid
            ' keeps that order.
            dtsView = clsConnection.gf_ExecuteDataset(sSQL)
            With dtsView
                ' An empty result leaves the grid with no rows, and its totals later show as zero.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add(count) appends all the blank rows in one call, and the loop
                            ' then fills them by index.
                            dgTB1.Rows.Add(.Rows.Count)

                            For iRow = 0 To .Rows.Count - 1
                                dtgResultRow = dgTB1.Rows(iRow)
                                dtRow = .Rows(iRow)
                                dtgResultRow.Cells(0).Value = dtRow("JournalNo")
                                ' Key values are also stored in Tag so they can be read back from
                                ' the row without relying on the displayed text.
                                dtgResultRow.Cells(0).Tag = dtRow("JournalNo")
                                dtgResultRow.Cells(1).Value = dtRow("JournalDate")
                                dtgResultRow.Cells(2).Value = dtRow("COA_Code")
                                dtgResultRow.Cells(3).Value = dtRow("Description")
                                ' The code and description cells show user-facing values, but both
                                ' Tags hold the internal Fin_COA_Code.
                                dtgResultRow.Cells(2).Tag = dtRow("Fin_COA_Code")
                                dtgResultRow.Cells(3).Tag = dtRow("Fin_COA_Code")
                                ' The amount passes through IsDBNumberNull and then FormatNumber,
                                ' so the cell holds the formatted value that the summing blocks
                                ' later read back.
                                dtgResultRow.Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Debit")), False)
                                dtgResultRow.Cells(5).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Credit")), False)
                                dtgResultRow.Cells(6).Value = dtRow("Type")
                                dtgResultRow.Cells(6).Tag = dtRow("Type")
                                dtgResultRow.Cells(7).Value = dtRow("COA_LevelOne_Code")
                                dtgResultRow.Cells(7).Tag = dtRow("COA_LevelOne_Code")
                                dtRow = Nothing
                            Next iRow

                            ' Clears the selection so no row appears selected after loading.
                            dgTB1.ClearSelection()
                        End If
                    End With
                End If
            End With

            '************************ Result 1 ***************************
            sSQL = "SELECT JournalNo, JournalDate, A.Fin_COA_Code, COA_Code, B.Description, Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code FROM Trx_Goodwill_JournalData A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
            "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
            "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code " & _
            "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code" & _
            " WHERE Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "' AND Fin_GoodwillGroupType = 'ResultPrevYesr'" & _
            " ORDER BY JournalDate, JournalNo, COA_Code"

            ' This is the same query as the trial balance grid, with only the group type changed.
            ' The literal must match the stored group type exactly, or no rows come back.
            dtsView = clsConnection.gf_ExecuteDataset(sSQL)
            With dtsView
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' This fill follows the trial balance fill column for column, so any
                            ' column change must be made in all three blocks.
                            dgResult1.Rows.Add(.Rows.Count)

                            For iRow = 0 To .Rows.Count - 1
                                dtgResultRow = dgResult1.Rows(iRow)
                                dtRow = .Rows(iRow)
                                dtgResultRow.Cells(0).Value = dtRow("JournalNo")
                                dtgResultRow.Cells(0).Tag = dtRow("JournalNo")
                                dtgResultRow.Cells(1).Value = dtRow("JournalDate")
                                dtgResultRow.Cells(2).Value = dtRow("COA_Code")
                                dtgResultRow.Cells(3).Value = dtRow("Description")
                                dtgResultRow.Cells(2).Tag = dtRow("Fin_COA_Code")
                                dtgResultRow.Cells(3).Tag = dtRow("Fin_COA_Code")
                                dtgResultRow.Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Debit")), False)
                                dtgResultRow.Cells(5).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Credit")), False)
                                dtgResultRow.Cells(6).Value = dtRow("Type")
                                dtgResultRow.Cells(6).Tag = dtRow("Type")
                                dtgResultRow.Cells(7).Value = dtRow("COA_LevelOne_Code")
                                dtgResultRow.Cells(7).Tag = dtRow("COA_LevelOne_Code")
                                dtRow = Nothing
                            Next iRow

                            dgResult1.ClearSelection()
                        End If
                    End With
                End If
            End With

            '************************ Result 2 ***************************
            sSQL = "SELECT JournalNo, JournalDate, A.Fin_COA_Code, COA_Code, B.Description, Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code FROM Trx_Goodwill_JournalData A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
            "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
            "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code " & _
            "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code" & _
            " WHERE Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & "' AND Fin_GoodwillGroupType = 'ResultCurYesr'" & _
            " ORDER BY JournalDate, JournalNo, COA_Code"

            ' The third query, again differing only in the group type literal.
            dtsView = clsConnection.gf_ExecuteDataset(sSQL)
            With dtsView
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The same column layout is used, so dgResult2 must have at least
                            ' eight columns.
                            dgResult2.Rows.Add(.Rows.Count)

                            For iRow = 0 To .Rows.Count - 1
                                dtgResultRow = dgResult2.Rows(iRow)
                                dtRow = .Rows(iRow)
                                dtgResultRow.Cells(0).Value = dtRow("JournalNo")
                                dtgResultRow.Cells(0).Tag = dtRow("JournalNo")
                                dtgResultRow.Cells(1).Value = dtRow("JournalDate")
                                dtgResultRow.Cells(2).Value = dtRow("COA_Code")
                                dtgResultRow.Cells(3).Value = dtRow("Description")
                                dtgResultRow.Cells(2).Tag = dtRow("Fin_COA_Code")
                                dtgResultRow.Cells(3).Tag = dtRow("Fin_COA_Code")
                                dtgResultRow.Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Debit")), False)
                                dtgResultRow.Cells(5).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Credit")), False)
                                dtgResultRow.Cells(6).Value = dtRow("Type")
                                dtgResultRow.Cells(6).Tag = dtRow("Type")
                                dtgResultRow.Cells(7).Value = dtRow("COA_LevelOne_Code")
                                dtgResultRow.Cells(7).Tag = dtRow("COA_LevelOne_Code")
                                dtRow = Nothing
                            Next iRow

                            dgResult2.ClearSelection()
                        End If
                    End With
                End If
            End With

            '************************ TB 1 ***************************
            dTotalDebit = 0.0
            ' The trial balance totals come first because they are the only ones that also produce
            ' a variance.
            dTotalCredit = 0.0

            With dgTB1
                ' With no rows the loop is skipped, and the boxes show a formatted zero.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' Cells are read by the column names Debit and Credit. The amounts written
                        ' at indexes 4 and 5 reach these totals only if those columns carry those
                        ' names. For example, debits of 100 and 0 with credits of 0 and 100 give
                        ' totals of 100 and 100.
                        dTotalDebit = dTotalDebit + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                        dTotalCredit = dTotalCredit + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                    Next iRow
                End If
            End With

            numTotalDebit.Text = clsExtended.FormatNumber(dTotalDebit, False)
            numTotalCredit.Text = clsExtended.FormatNumber(dTotalCredit, False)
            ' The variance is debit minus credit. Continuing the example it is 0; debit 150
            ' against credit 100 would show 50.
            numVariance.Text = clsExtended.FormatNumber(dTotalDebit - dTotalCredit, False)

            '************************ Result 1***************************
            dTotalDebit = 0.0
            ' The reset is needed because the same variables still hold the trial balance sums.
            dTotalCredit = 0.0

            With dgResult1
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' This uses the same name-based read as the trial balance, applied to the
                        ' previous-result grid.
                        dTotalDebit = dTotalDebit + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                        dTotalCredit = dTotalCredit + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                    Next iRow
                End If
            End With

            ' The result grids have no variance box, so only the two totals are written.
            numResult1TotalDebit.Text = clsExtended.FormatNumber(dTotalDebit, False)
            numResult1TotalCredit.Text = clsExtended.FormatNumber(dTotalCredit, False)

            '************************ Result 2***************************
            dTotalDebit = 0.0
            dTotalCredit = 0.0

            With dgResult2
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' Summing works on whatever rows dgResult2 holds after the fill above.
                        dTotalDebit = dTotalDebit + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                        dTotalCredit = dTotalCredit + clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                    Next iRow
                End If
            End With

            ' These are the last totals taken from grid cells. The two share figures that follow
            ' come from a fresh query instead.
            numResult2TotalDebit.Text = clsExtended.FormatNumber(dTotalDebit, False)
            numResult2TotalCredit.Text = clsExtended.FormatNumber(dTotalCredit, False)

            ' The share-of-result account is totalled over the whole financial year of
            ' sFinPeriodCode. If the account or period code is blank or "0", the helper leaves
            ' both boxes unchanged.
            gf_RetrieveJournalDataRecordDetail(numResult2ShareofResultDebit, _
                                      numResult2ShareofResultCredit, _
                                      sFinGoodwillCode, _
                                      sFin_ShareOfResult_Code, _
                                      sFinPeriodCode)

            ' This is the same helper applied to the share-of-tax account, writing to its own pair
            ' of boxes.
            gf_RetrieveJournalDataRecordDetail(numResult2ShareofTaxDebit, _
                                      numResult2ShareofTaxCredit, _
                                      sFinGoodwillCode, _
                                      sFin_ShareOfTax_Code, _
                                      sFinPeriodCode)

        Catch ex As Exception
            ' Errors from any of the steps above end here, and everything after the failing step
            ' is skipped.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
    ''' <summary>
    ''' Sums Forex_Debit and Forex_Credit for one account on the 'Data' lines of a goodwill code and
    ''' writes the two sums to the given boxes. Only lines dated within a period of the same
    ''' financial year as sFinPeriodCode are counted, with periods matched to the account's group
    ''' code.
    ''' </summary>
    Private Sub gf_RetrieveJournalDataRecordDetail(ByRef numResult2ShareDebit As DrateTix.FMerge_NumberBox, _
                                                   ByRef numResult2ShareCredit As DrateTix.FMerge_NumberBox, _
                                                   ByRef sFinGoodwillCode As String, _
                                                   ByRef sFinCOACode As String, _
                                                   ByRef sFinPeriodCode As String)

        '************************ Result 2 ***************************
        Dim sSQL As String
        Dim dtsView As DataSet
        Dim dtRow As DataRow

        Try

            ' Both an empty string and "0" mean no period chosen; in either case nothing is
            ' queried and the boxes keep their text.
            If Not sFinPeriodCode = "" Then
                If Not sFinPeriodCode = "0" Then

                    ' The account code is checked the same way, so all four conditions must pass
                    ' before the query runs.
                    If Not sFinCOACode = "" Then
                        If Not sFinCOACode = "0" Then

                            ' Each journal line joins M_Period rows whose date range contains
                            ' JournalDate and whose GroupCode matches the account's. The subquery
                            ' then keeps only periods in the chosen period's financial year.
                            ' ISNULL around SUM turns an empty match into 0 instead of NULL. For
                            ' example, in-year debits of 200 and 50 give 250 and credit 0.
                            sSQL = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0)),0) AS Forex_Debit, " & _
                            "       ISNULL(SUM(ISNULL(Forex_Credit,0)),0) AS Forex_Credit FROM Trx_Goodwill_JournalData A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_Period C WITH (NOLOCK) ON JournalDate >= C.StartDate AND JournalDate <= C.EndDate AND " & _
                            "     B.GroupCode = C.GroupCode WHERE Fin_GoodwillCode = '" & Replace(sFinGoodwillCode, "'", "''") & _
                            "' AND Fin_GoodwillGroupType = 'Data' AND " & _
                            "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                            "                       WHERE Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "') AND " & _
                            "      A.Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "'"

                            ' The query is built only from the three code strings, each with its
                            ' quotes doubled.
                            dtsView = clsConnection.gf_ExecuteDataset(sSQL)

                            With dtsView
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        ' An aggregate with no GROUP BY returns exactly one row,
                                        ' so this check passes whenever the query succeeds.
                                        If .Rows.Count > 0 Then

                                            dtRow = .Rows(0)
                                            ' Because of the ISNULL wrapping, a missing account or
                                            ' an empty year still writes a formatted zero into
                                            ' both boxes.
                                            numResult2ShareDebit.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Debit")), False)
                                            numResult2ShareCredit.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dtRow("Forex_Credit")), False)
                                            dtRow = Nothing

                                        End If
                                    End With
                                End If
                            End With

                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            ' If the query fails, the error is reported and the boxes keep their previous text.
            ' Control then returns to the caller, which continues with its next step.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

End Class
