' Builds and fills a results grid for a goodwill schedule from the rows of a trial-balance grid.
' gf_InitializeAssociatesDGV must run first, because gf_generateresult writes cells by position 0
' to 6 into the columns it creates. gf_generateresult clears the result rows, picks trial-balance
' rows by level-one account code according to the wizard name, and puts forex balance times rate
' times percentage into the Debit/(Credit) column. gs_Initiliaze_OCIAmt stands apart from the
' result grid: it nets one account's debit minus credit across two trial-balance grids and passes
' back a rounded figure through numCompute.
Imports FMergeBusiness.clsExtended
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Function"

    ''' <summary>
    ''' Rebuilds dgResult from nothing and returns True. If an exception goes to the handler, the
    ''' function falls through and returns the Boolean default, False. bGotHideColumn hides only the
    ''' JE and % columns.
    ''' </summary>
    Public Function gf_InitializeAssociatesDGV(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef bGotHideColumn As Boolean) As Boolean
        Try

            With dgResult
                .Rows.Clear()
                .Columns.Clear()


                ' The insertion order fixes the indexes that gf_generateresult writes by position,
                ' so reordering these blocks would shift its values into the wrong columns.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Name = "AccCode"
                .Columns(0).Tag = "Fin_COA_Code"
                ' This width has no multiplier, so it is just the header length, 12 for "Account
                ' Code".
                .Columns(0).Width = Len(.Columns(0).HeaderText)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "FinCOACode"
                .Columns(1).Tag = "Fin_COA_Code"
                ' Description is by far the widest column: 11 header characters times 60 gives
                ' 660.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 60

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Disposal JE Dr/(Cr)"
                .Columns(2).Name = "DispTB_Amount"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12
                ' The disposal amount column is always hidden here, whatever bGotHideColumn is.
                .Columns(2).Visible = False

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "JE Dr/(Cr)"
                .Columns(3).Name = "AcqTB_Amount"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                If bGotHideColumn = True Then
                    .Columns(3).Visible = False
                End If

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The trailing spaces pad the header to 16 characters, so the Len-based width
                ' becomes 16 times 7, which is 112.
                .Columns(4).HeaderText = "%               "
                .Columns(4).Name = "Percentage"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 7
                .Columns(4).ReadOnly = True
                If bGotHideColumn = True Then
                    .Columns(4).Visible = False
                End If

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit/(Credit)"
                .Columns(5).Name = "Amount"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8
                .Columns(5).ReadOnly = True

                ' Hidden marker column; gf_generateresult sets it to "Result" on every row it
                ' adds.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(6).HeaderText = "Type"
                .Columns(6).Name = "Type"
                .Columns(6).Visible = False

            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sums debit minus credit for rows whose Fin_COA_Code cell Tag equals sFinCOACode, first in
    ''' dgTB and then in dgTB2, and returns the negated difference through numCompute. The empty
    ''' Catch swallows any error without reporting it.
    ''' </summary>
    Public Sub gs_Initiliaze_OCIAmt(ByRef sFinCOACode As String, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByRef numCompute As Double)
        Try

            Dim intLoop As Integer
            Dim dblTBAmount As Double = 0
            Dim dblFinalAmount As Double = 0

            With dgTB
                If .Rows.Count > 0 Then
                    For intLoop = 0 To .Rows.Count - 1
                        ' Matching uses the cell Tag, not the displayed Value, so rows with an
                        ' unset Tag never match a non-empty code.
                        If IsDBStrNull(.Rows(intLoop).Cells("Fin_COA_Code").Tag) = sFinCOACode Then
                            dblTBAmount += IsDBNumberNull(.Rows(intLoop).Cells("Debit").Value) - IsDBNumberNull(.Rows(intLoop).Cells("Credit").Value)
                        End If
                    Next
                End If
            End With

            With dgTB2
                If .Rows.Count > 0 Then
                    For intLoop = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(intLoop).Cells("Fin_COA_Code").Tag) = sFinCOACode Then
                            dblFinalAmount += IsDBNumberNull(.Rows(intLoop).Cells("Debit").Value) - IsDBNumberNull(.Rows(intLoop).Cells("Credit").Value)
                        End If
                    Next
                End If
            End With

            ' Example: dgTB nets 1500 and dgTB2 nets 1000, so (1500 - 1000) * -1 gives -500.
            numCompute = (dblTBAmount - dblFinalAmount) * -1
            ' Math.Round with zero digits rounds halves to even by default, so 2.5 becomes 2 and
            ' 3.5 becomes 4.
            numCompute = Math.Round(numCompute, 0)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dgResult rows from dgTB, either for the associated goodwill wizards or for every
    ''' other wizard, and appends a profit-or-loss row in the second case.
    ''' </summary>
    Public Sub gf_generateresult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByRef sWizard As String)
        Try

            Dim intLoop As Integer
            Dim row As DataGridViewRow
            Dim row2 As DataGridViewRow
            Dim rowRes As DataGridViewRow


            '======Search balance sheet ====='
            dgResult.Rows.Clear()

            Dim dblProfitLoss As Decimal
            Dim decExhange As Decimal

            ' Only these two wizard names take this branch; every other value, including an empty
            ' one, falls to the Else branch.
            If sWizard = "W_AssociatedGoodwill" Or sWizard = "W_AssociatedGoodwill_PMAcq" Then
                With dgTB
                    If .Rows.Count > 0 Then
                        For intLoop = 0 To .Rows.Count - 1
                            If IsDBStrNull(.Rows(intLoop).Cells("Fin_COA_Code").Tag) <> "" Then


                                ' The level-one code Tag is compared with numbers, so it keeps
                                ' codes below 50 plus 59 and skips 50 to 58.
                                If .Rows(intLoop).Cells("COA_LevelOne_Code").Tag < 50 Or .Rows(intLoop).Cells("COA_LevelOne_Code").Tag = 59 Then

                                    dgResult.Rows.Add(1)
                                    ' Rows.Count - 2 selects the row just added when the grid
                                    ' keeps its new-row placeholder as the last row.
                                    row = dgResult.Rows(dgResult.Rows.Count - 2)
                                    With .Rows(intLoop)
                                        row.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                        row.Cells(1).Value = .Cells("Description").Value
                                        row.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                        row.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                        ' Unlike the Else branch, the forex balance is not negated
                                        ' here.
                                        row.Cells(2).Value = FormatNumber(.Cells("Forex_Debit").Value, True) - FormatNumber(.Cells("Forex_Credit").Value, True)

                                        row.Cells(3).Value = Format(IsDBNumberNull(.Cells("Rate").Value), FinmergeExRateDecimalFormat)
                                        row.Cells(4).Value = Format(numPercentage, FinmergeExRateDecimalFormat)
                                        ' Example: debit 1000, credit 200, rate 3.2 and percentage
                                        ' 0.4 give 800 * 3.2 * 0.4, which is 1024, formatted as an
                                        ' integer.
                                        row.Cells(5).Value = Format(FormatNumber(row.Cells(2).Value, True) * row.Cells(3).Value * IsDBNumberNull(row.Cells(4).Value), FinmergeIntegerFormat)
                                        row.Cells(6).Value = "Result"
                                    End With
                                End If
                            End If
                        Next
                        dgResult.ClearSelection()

                    End If
                End With
                ' Leaving here skips the profit-or-loss row, which is built only for other
                ' wizards.
                Exit Sub
            Else


                With dgTB
                    If .Rows.Count > 0 Then
                        For intLoop = 0 To .Rows.Count - 1

                            ' Only level-one codes 50, 51, 52, 55 and 56 are taken; 53, 54 and 57
                            ' to 59 are skipped.
                            If .Rows(intLoop).Cells("COA_LevelOne_Code").Tag = 50 Or .Rows(intLoop).Cells("COA_LevelOne_Code").Tag = 51 Or .Rows(intLoop).Cells("COA_LevelOne_Code").Tag = 52 Or .Rows(intLoop).Cells("COA_LevelOne_Code").Tag = 55 Or .Rows(intLoop).Cells("COA_LevelOne_Code").Tag = 56 Then

                                dgResult.Rows.Add(1)
                                row2 = dgResult.Rows(dgResult.Rows.Count - 2)
                                With .Rows(intLoop)
                                    '===Get the Pre Acq === '
                                    row2.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                    row2.Cells(1).Value = .Cells("Description").Value
                                    row2.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                    row2.Cells(1).Tag = .Cells("Fin_COA_Code").Tag

                                    ' The sign is flipped: debit 200 and credit 1000 give (200 -
                                    ' 1000) * -1, which is 800.
                                    row2.Cells(2).Value = Format((FormatNumber(.Cells("Forex_Debit").Value, True) - FormatNumber(.Cells("Forex_Credit").Value, True)) * -1, FinmergeDecimalFormat)

                                    row2.Cells(3).Value = Format(IsDBNumberNull(.Cells("Rate").Value), FinmergeExRateDecimalFormat)
                                    row2.Cells(4).Value = Format(numPercentage, FinmergeExRateDecimalFormat)
                                    row2.Cells(5).Value = Format((FormatNumber(row2.Cells(2).Value, True) * row2.Cells(3).Value) * IsDBNumberNull(row2.Cells(4).Value), FinmergeIntegerFormat)
                                    row2.Cells(6).Value = "Result"
                                End With
                            End If
                        Next
                        dgResult.ClearSelection()
                    End If
                End With

                '====Retrieve Profit or losss============'
                With dgTB
                    If .Rows.Count > 0 Then

                        For intLoop = 0 To .Rows.Count - 1

                            If .Rows(intLoop).Cells("Type").Tag = "PL" Then
                                ' The rate is read from the first trial-balance row, not from the
                                ' matching PL row, and is overwritten with the same value on each
                                ' match.
                                decExhange = .Rows(0).Cells("Rate").Value
                                ' Each PL row's net is formatted to an integer before it is added,
                                ' so rounding happens per row rather than on the total.
                                dblProfitLoss = Convert.ToDouble(dblProfitLoss) + Format(FormatNumber(.Rows(intLoop).Cells("Forex_Debit").Value, True) - FormatNumber(.Rows(intLoop).Cells("Forex_Credit").Value, True), FinmergeIntegerFormat)
                            End If
                        Next
                    End If
                End With

                ' If no row is tagged PL, or the PL rows net to zero, no profit-or-loss row is
                ' added.
                If dblProfitLoss <> 0 Then

                    'XX GET PROFIT AND LOSS
                    Dim rsPLPreAcq As DataSet
                    rsPLPreAcq = clsCOA_LevelFour.gf_RetrieveRecord(CurrentPLPreAcq, "All")
                    ' Only the first returned record is used. An empty table makes Rows(0) throw,
                    ' which sends control to the handler with the earlier rows already added.
                    Dim drPLPreAcq As DataRow = rsPLPreAcq.Tables(0).Rows(0)

                    dgResult.Rows.Add(1)
                    rowRes = dgResult.Rows(dgResult.Rows.Count - 2)
                    With rowRes
                        .Cells(0).Value = drPLPreAcq.Item("COA_Code")
                        .Cells(1).Value = drPLPreAcq.Item("Description")
                        .Cells(0).Tag = CurrentPLPreAcq
                        .Cells(1).Tag = CurrentPLPreAcq
                        ' The accumulated profit or loss is negated, matching the sign flip used
                        ' for the rows above.
                        .Cells(2).Value = Format(dblProfitLoss * -1, FinmergeDecimalFormat)
                        .Cells(3).Value = Format(decExhange, FinmergeExRateDecimalFormat)
                        .Cells(4).Value = Format(numPercentage, FinmergeExRateDecimalFormat)
                        .Cells(5).Value = Format((FormatNumber(.Cells(2).Value, True) * .Cells(3).Value) * IsDBNumberNull(.Cells(4).Value), FinmergeIntegerFormat)
                        .Cells(6).Value = "Result"
                    End With

                End If
            End If

        Catch ex As Exception
            ' Rows added before the error stay in dgResult.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

End Class
