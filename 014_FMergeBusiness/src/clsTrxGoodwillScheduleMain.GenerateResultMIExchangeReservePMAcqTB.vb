' Fills two result grids from three source grids: dgResult3 gets balance-sheet rows and dgResult4
' gets profit-and-loss rows, each ending in a computed amount scaled by numPercentage. Rates come
' from the first "BS" and first "PL" rows of dgTB2 and dgTB3, and account balances come from dgTB,
' with dgTB2 and dgTB3 also supplying P&L balances. The steps must run in this order: rates are
' read first, then rows are built from dgTB, then dgTB2 and dgTB3 are merged into dgResult4 by
' account tag, and each result column is computed only after all its inputs are filled.
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData
    ''' <summary>
    ''' Both result grids are rebuilt from scratch on every call, so running it twice gives the same
    ''' rows rather than adding duplicates.
    ''' </summary>
    Public Sub gf_generateresult7(ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB3 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double)
        Try
            'clear datagridview
            dgResult3.Rows.Clear()
            dgResult4.Rows.Clear()

            Dim j, l As Integer
            Dim RowGW As DataGridViewRow
            ' A rate stays at the Decimal default of 0 when its grid has no rows or no row of the
            ' matching Type. Each rate passes through Format with FinmergeExRateDecimalFormat
            ' before being stored, so it is rounded to that format's precision.
            Dim CurrentRateOnBs, CurrentRateOnPl As Decimal
            Dim LastBalPL, FairValAcqOthTrans As Decimal
            Dim OpLastBalPL, OpFairValAcqOthTrans As Decimal

            With dgTB2
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        ' Exit For keeps only the first "BS" row's rate; later "BS" rows are
                        ' ignored.
                        If .Rows(j).Cells("Type").Tag = "BS" Then CurrentRateOnBs = Format(clsExtended.IsDBNumberNull(.Rows(j).Cells("Rate").Value), FinmergeExRateDecimalFormat) : Exit For
                    Next j
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "PL" Then CurrentRateOnPl = Format(clsExtended.IsDBNumberNull(.Rows(j).Cells("Rate").Value), FinmergeExRateDecimalFormat) : Exit For
                    Next j
                End If
            End With

            ' These two reads use the same dgTB2 rows as the block above, so LastBalPL ends up
            ' equal to CurrentRateOnBs and FairValAcqOthTrans equal to CurrentRateOnPl.
            With dgTB2
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "BS" Then LastBalPL = Format(clsExtended.IsDBNumberNull(.Rows(j).Cells("Rate").Value), FinmergeExRateDecimalFormat) : Exit For
                    Next j
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "PL" Then FairValAcqOthTrans = Format(clsExtended.IsDBNumberNull(.Rows(j).Cells("Rate").Value), FinmergeExRateDecimalFormat) : Exit For
                    Next j
                End If
            End With
            ' OpLastBalPL and OpFairValAcqOthTrans are the first "BS" and "PL" rates of dgTB3; the
            ' result formulas below use them as the comparison rates.
            With dgTB3
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "BS" Then OpLastBalPL = Format(clsExtended.IsDBNumberNull(.Rows(j).Cells("Rate").Value), FinmergeExRateDecimalFormat) : Exit For
                    Next j
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "PL" Then OpFairValAcqOthTrans = Format(clsExtended.IsDBNumberNull(.Rows(j).Cells("Rate").Value), FinmergeExRateDecimalFormat) : Exit For
                    Next j
                End If
            End With
            With dgTB
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "BS" Then
                            ' Only "BS" accounts whose level-one code tag lies from 10 through 40
                            ' inclusive go into dgResult3; other balance-sheet rows are skipped.
                            If (.Rows(j).Cells("COA_LevelOne_Code").Tag > 9 And .Rows(j).Cells("COA_LevelOne_Code").Tag < 41) Then
                                dgResult3.Rows.Add(1)
                                ' Count - 2 picks the row just added only while the grid keeps its
                                ' trailing new-row entry last; without that entry this index would
                                ' point one row too high.
                                RowGW = dgResult3.Rows(dgResult3.Rows.Count - 2)
                                With .Rows(j)
                                    RowGW.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                    RowGW.Cells(1).Value = .Cells("Description").Value
                                    RowGW.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                    RowGW.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                    ' Column 2 is the net balance, debit minus credit. For
                                    ' example, a debit of 1500 and a credit of 500 give 1000.
                                    RowGW.Cells(2).Value = Format(clsExtended.FormatNumber(.Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)

                                    ' Columns 3 to 6 hold formatted text. The formula below does
                                    ' arithmetic on them through Visual Basic's implicit
                                    ' string-to-number conversion, so each one must format as a
                                    ' parseable number.
                                    RowGW.Cells(3).Value = gf_NumBoxFormatNumber(CurrentRateOnBs)
                                    RowGW.Cells(4).Value = gf_NumBoxFormatNumber(OpLastBalPL)
                                    RowGW.Cells(5).Value = gf_NumBoxFormatNumber(LastBalPL)
                                    RowGW.Cells(6).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                    RowGW.Cells(7).Value = 0
                                    RowGW.Cells(8).Value = "Result"
                                End With
                            End If
                        End If
                    Next

                    dgResult3.ClearSelection()
                End If
            End With
            With dgResult3
                For j = 0 To .Rows.Count - 1
                    ' Column 7 = ((c4 - c3) x bal - (c5 - c3) x bal) x pct, where bal is column 2
                    ' and pct is column 6. For example, bal 1000, c3 1.10, c4 1.05, c5 1.10 and
                    ' pct 0.6 give (-50 - 0) x 0.6 = -30, which is then formatted with
                    ' FinmergeIntegerFormat.
                    .Rows(j).Cells(7).Value = Format(((.Rows(j).Cells(4).Value - .Rows(j).Cells(3).Value) * clsExtended.FormatNumber(.Rows(j).Cells(2).Value, True) - (.Rows(j).Cells(5).Value - .Rows(j).Cells(3).Value) * clsExtended.FormatNumber(.Rows(j).Cells(2).Value, True)) * clsExtended.IsDBNumberNull(.Rows(j).Cells(6).Value), FinmergeIntegerFormat)
                Next
            End With

            With dgTB
                If .Rows.Count > 0 Then

                    For j = 0 To .Rows.Count - 1
                        ' Every "PL" row of dgTB becomes a dgResult4 row, with no code-range
                        ' filter. Columns 3 and 4 start at 0 until the dgTB2 and dgTB3 passes fill
                        ' them.
                        If .Rows(j).Cells("Type").Tag = "PL" Then
                            dgResult4.Rows.Add(1)
                            RowGW = dgResult4.Rows(dgResult4.Rows.Count - 2)
                            With .Rows(j)
                                RowGW.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                RowGW.Cells(1).Value = .Cells("Description").Value
                                RowGW.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                RowGW.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                RowGW.Cells(2).Value = Format(clsExtended.FormatNumber(.Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                                ' Columns 3 and 4 are placeholders for the matching balances from
                                ' dgTB2 and dgTB3; an account missing from either grid keeps 0
                                ' there.
                                RowGW.Cells(3).Value = 0
                                RowGW.Cells(4).Value = 0
                                RowGW.Cells(5).Value = gf_NumBoxFormatNumber(LastBalPL)
                                RowGW.Cells(6).Value = gf_NumBoxFormatNumber(FairValAcqOthTrans)
                                RowGW.Cells(7).Value = gf_NumBoxFormatNumber(OpLastBalPL)
                                RowGW.Cells(8).Value = gf_NumBoxFormatNumber(OpFairValAcqOthTrans)
                                RowGW.Cells(9).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                RowGW.Cells(10).Value = 0
                                RowGW.Cells(11).Value = "Result"
                            End With
                        End If

                    Next

                    dgResult4.ClearSelection()
                End If

            End With

            ' Cnt records whether the current source row matched any dgResult4 row; it must return
            ' to 0 before the next source row.
            Dim Cnt As Integer = 0
            With dgTB2
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1

                        If .Rows(j).Cells("Type").Tag = "PL" Then

                            ' The inner loop's bound is read again for each source row, so rows
                            ' appended for earlier dgTB2 rows can also match later ones. Every
                            ' matching row is updated, not just the first.
                            For l = 0 To dgResult4.Rows.Count - 1
                                ' Rows are matched on the tag copied into column 1, which holds
                                ' the Fin_COA_Code tag, not the displayed code.
                                If .Rows(j).Cells("Fin_COA_Code").Tag = dgResult4.Rows(l).Cells(1).Tag Then
                                    With .Rows(j)
                                        dgResult4.Rows(l).Cells(3).Value = Format(clsExtended.FormatNumber(.Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                                    End With
                                    Cnt = 1
                                End If
                            Next l
                            ' A P&L account that is in dgTB2 but not in dgTB gets its own row,
                            ' with 0 as its dgTB balance in column 2.
                            If Cnt = 0 Then
                                dgResult4.Rows.Add(1)
                                RowGW = dgResult4.Rows(dgResult4.Rows.Count - 2)
                                With .Rows(j)
                                    RowGW.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                    RowGW.Cells(1).Value = .Cells("Description").Value
                                    RowGW.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                    RowGW.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                    RowGW.Cells(2).Value = 0

                                    RowGW.Cells(3).Value = Format(clsExtended.FormatNumber(.Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                                    RowGW.Cells(4).Value = 0
                                    RowGW.Cells(5).Value = gf_NumBoxFormatNumber(LastBalPL)
                                    RowGW.Cells(6).Value = gf_NumBoxFormatNumber(FairValAcqOthTrans)
                                    RowGW.Cells(7).Value = gf_NumBoxFormatNumber(OpLastBalPL)
                                    RowGW.Cells(8).Value = gf_NumBoxFormatNumber(OpFairValAcqOthTrans)
                                    RowGW.Cells(9).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                    RowGW.Cells(10).Value = 0
                                    RowGW.Cells(11).Value = "Result"
                                End With
                            End If


                        End If
                        ' The reset runs for every row, including non-"PL" rows, so a match never
                        ' carries over to the next source row.
                        Cnt = 0
                    Next

                    dgResult4.ClearSelection()
                End If

            End With

            ' This pass mirrors the dgTB2 pass but writes column 4, and new rows get 0 in both
            ' columns 2 and 3.
            With dgTB3
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1

                        If .Rows(j).Cells("Type").Tag = "PL" Then

                            For l = 0 To dgResult4.Rows.Count - 1
                                If .Rows(j).Cells("Fin_COA_Code").Tag = dgResult4.Rows(l).Cells(1).Tag Then
                                    With .Rows(j)
                                        dgResult4.Rows(l).Cells(4).Value = Format(clsExtended.FormatNumber(.Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                                    End With
                                    Cnt = 1
                                End If
                            Next l
                            If Cnt = 0 Then
                                dgResult4.Rows.Add(1)
                                RowGW = dgResult4.Rows(dgResult4.Rows.Count - 2)
                                With .Rows(j)
                                    RowGW.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                    RowGW.Cells(1).Value = .Cells("Description").Value
                                    RowGW.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                    RowGW.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                    RowGW.Cells(2).Value = 0
                                    RowGW.Cells(3).Value = 0

                                    RowGW.Cells(4).Value = Format(clsExtended.FormatNumber(.Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                                    RowGW.Cells(5).Value = gf_NumBoxFormatNumber(LastBalPL)
                                    RowGW.Cells(6).Value = gf_NumBoxFormatNumber(FairValAcqOthTrans)
                                    RowGW.Cells(7).Value = gf_NumBoxFormatNumber(OpLastBalPL)
                                    RowGW.Cells(8).Value = gf_NumBoxFormatNumber(OpFairValAcqOthTrans)
                                    RowGW.Cells(9).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                    RowGW.Cells(10).Value = 0
                                    RowGW.Cells(11).Value = "Result"
                                End With
                            End If


                        End If
                        Cnt = 0
                    Next

                    dgResult4.ClearSelection()
                End If

            End With


            With dgResult4
                For j = 0 To .Rows.Count - 1
                    ' Column 10 = ((c3 - c2) x (c5 - c6) - (c4 - c2) x (c7 - c8)) x c9, all read
                    ' from the same row. For example, c2 1000, c3 1200, c4 900, rates 1.10, 1.08,
                    ' 1.05 and 1.02, and c9 0.6 give (200 x 0.02 + 100 x 0.03) x 0.6 = 4.2 before
                    ' integer formatting.
                    .Rows(j).Cells(10).Value = Format(((clsExtended.FormatNumber(.Rows(j).Cells(3).Value, True) - clsExtended.FormatNumber(.Rows(j).Cells(2).Value, True)) * (.Rows(j).Cells(5).Value - .Rows(j).Cells(6).Value) - (clsExtended.FormatNumber(.Rows(j).Cells(4).Value, True) - clsExtended.FormatNumber(.Rows(j).Cells(2).Value, True)) * (.Rows(j).Cells(7).Value - .Rows(j).Cells(8).Value)) * clsExtended.IsDBNumberNull(.Rows(j).Cells(9).Value), FinmergeIntegerFormat)
                Next

            End With
        Catch ex As Exception
            ' Any exception in the steps above ends the method here and goes to the shared error
            ' handler; rows already written stay in the grids.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub


End Class
