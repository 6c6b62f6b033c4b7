' Builds two forex-reserve result grids from two trial-balance grids, scaled by numPercentage. It
' takes a closing rate from the first "BS" row and an average rate from the first "PL" row of
' dgTB. dgResult3 receives dgTB2's balance-sheet accounts whose level-one code lies strictly
' between 9 and 41, each with the gap between its own rate and the closing rate. dgResult4 merges
' the profit-and-loss accounts of both trial balances by account code, holding dgTB's net amount
' in column 2 and dgTB2's in column 3. A final pass over each grid computes the result column.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Math
Imports DrateTix
Imports Microsoft.Office.Interop
Imports FMerge_Report_Ver1.clsFileHelper


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


    ''' <summary>
    ''' Column 6 of dgResult3 and column 7 of dgResult4 are rounded with FinmergeIntegerFormat,
    ''' after the other cells of the row have been filled.
    ''' </summary>
    Sub gf_generateresult4(ByRef dgResult3 As FMerge_DataGridViewEntry, ByRef dgResult4 As FMerge_DataGridViewEntry, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgTB2 As FMerge_DataGridViewEntry, ByVal numPercentage As Double)

        Dim AccTranrow As DataGridViewRow
        'clearing the entry
        Dim rowcount, colcount, i, j, iRow, jCol, icount As Integer
        ' Set to 1 when a dgTB2 P&L row matches an existing dgResult4 row, and reset after every
        ' dgTB2 row.
        Dim isFound As Integer
        ' Starts as the first "PL" rate in dgTB, then takes each dgTB "PL" row's rate in turn, so
        ' unmatched dgTB2 rows get the last one seen.
        Dim PLRate As Decimal
        Dim BSRate As Decimal
        Dim rateDiff As Decimal

        Try
            ' Both grids are rebuilt from scratch on every call, so results never pile up across
            ' runs.
            dgResult3.Rows.Clear()
            dgResult4.Rows.Clear()

            ' getting the bs rate and pl rate
            With dgTB

                ' If dgTB is empty, or has no "BS" or "PL" row, the matching rate stays 0.
                If .Rows.Count > 0 Then

                    For icount = 0 To .Rows.Count - 1

                        If .Rows(icount).Cells("Type").Tag = "BS" Then

                            ' Format rounds the rate to FinmergeExRateDecimalFormat precision as
                            ' text, and Option Strict Off converts it back into the Decimal.
                            BSRate = Format(IsDBNumberNull(.Rows(icount).Cells("Rate").Value), FinmergeExRateDecimalFormat)

                            Exit For

                        End If

                    Next

                    For icount = 0 To .Rows.Count - 1

                        If .Rows(icount).Cells("Type").Tag = "PL" Then

                            PLRate = Format(IsDBNumberNull(.Rows(icount).Cells("Rate").Value), FinmergeExRateDecimalFormat)

                            Exit For

                        End If

                    Next

                End If


            End With

            'merging the fin_coa_code among the two data grid views.
            With dgTB2

                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1

                        ' Only balance-sheet rows of the second trial balance with a level-one
                        ' code strictly between 9 and 41 are translated here.
                        If .Rows(i).Cells("Type").Tag = "BS" AndAlso (.Rows(i).Cells("COA_LevelOne_Code").Tag > 9 _
                            And .Rows(i).Cells("COA_LevelOne_Code").Tag < 41) Then

                            dgResult3.Rows.Add(1)

                            ' After Rows.Add the new row sits at Count - 2. This relies on the
                            ' grid keeping its trailing new-entry row below it.
                            AccTranrow = dgResult3.Rows(dgResult3.Rows.Count - 2)


                            AccTranrow.Cells(0).Value = .Rows(i).Cells("Fin_COA_Code").Value
                            AccTranrow.Cells(1).Value = .Rows(i).Cells("Description").Value

                            AccTranrow.Cells(0).Tag = .Rows(i).Cells("Fin_COA_Code").Tag
                            ' Both cells carry the account-code tag, and the P&L matching below
                            ' compares against the tag in cell 1.
                            AccTranrow.Cells(1).Tag = .Rows(i).Cells("Fin_COA_Code").Tag


                            ' The net forex balance is debit minus credit, for example 1500 - 500
                            ' = 1000.
                            AccTranrow.Cells(2).Value = Format(clsExtended.FormatNumber(.Rows(i).Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Rows(i).Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                            AccTranrow.Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(i).Cells("Rate").Value), FinmergeExRateDecimalFormat))

                            rateDiff = Format(IsDBNumberNull(.Rows(i).Cells("Rate").Value), FinmergeExRateDecimalFormat)


                            AccTranrow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(BSRate)
                            AccTranrow.Cells(5).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))

                            ' Result = net × percentage × (account rate − closing rate). With
                            ' 1000, 0.5, 1.25 and 1.20 this gives 1000 × 0.5 × 0.05 = 25.
                            AccTranrow.Cells(6).Value = Format((clsExtended.FormatNumber(AccTranrow.Cells(2).Value, True)) * (IsDBNumberNull(AccTranrow.Cells(5).Value)) _
                                                               * (clsExtended.FormatNumber(AccTranrow.Cells(3).Value, True) - AccTranrow.Cells(4).Value), FinmergeIntegerFormat)
                            AccTranrow.Cells(7).Value = "Result"

                        End If

                    Next

                    dgResult3.ClearSelection()

                End If

            End With

            'rowcount compute
            For iRow = 0 To dgResult3.Rows.Count - 1
                ' This pass recomputes column 6 from the values now stored in columns 2 to 5,
                ' using the same formula as above but with the factors in a different order.
                dgResult3.Rows(iRow).Cells(6).Value = Format(IsDBNumberNull(dgResult3.Rows(iRow).Cells(2).Value * (dgResult3.Rows(iRow).Cells(3).Value - dgResult3.Rows(iRow).Cells(4).Value) * dgResult3.Rows(iRow).Cells(5).Value), FinmergeIntegerFormat)
            Next

            ''dgresult4

            With dgTB

                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1


                        ' Every "PL" row of the first trial balance becomes a dgResult4 row.
                        ' Column 3 starts at 0 and is filled only if dgTB2 has the same account.
                        If .Rows(i).Cells("Type").Tag = "PL" Then

                            dgResult4.Rows.Add(1)

                            AccTranrow = dgResult4.Rows(dgResult4.Rows.Count - 2)

                            AccTranrow.Cells(0).Value = .Rows(i).Cells("Fin_COA_Code").Value
                            AccTranrow.Cells(1).Value = .Rows(i).Cells("Description").Value

                            AccTranrow.Cells(0).Tag = .Rows(i).Cells("Fin_COA_Code").Tag
                            AccTranrow.Cells(1).Tag = .Rows(i).Cells("Fin_COA_Code").Tag


                            AccTranrow.Cells(2).Value = Format(clsExtended.FormatNumber(.Rows(i).Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Rows(i).Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                            AccTranrow.Cells(3).Value = 0

                            AccTranrow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(BSRate) ' closing rate
                            AccTranrow.Cells(5).Value = clsExtend.gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(i).Cells("Rate").Value), FinmergeExRateDecimalFormat)) 'average rate
                            ' Overwritten on each "PL" row, so after this loop it holds the rate
                            ' of the last "PL" row in dgTB.
                            PLRate = clsExtend.gf_NumBoxFormatNumber(Format(IsDBNumberNull(.Rows(i).Cells("Rate").Value), FinmergeExRateDecimalFormat))
                            AccTranrow.Cells(6).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                            AccTranrow.Cells(7).Value = 0

                            AccTranrow.Cells(8).Value = "Result"

                        End If

                    Next

                    dgResult4.ClearSelection()

                End If

            End With

            'matching the pl accounts of the second trial balance
            isFound = 0

            With dgTB2

                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1

                        If .Rows(i).Cells("Type").Tag = "PL" Then

                            For j = 0 To dgResult4.Rows.Count - 1

                                ' The inner loop does not stop at the first hit, so every
                                ' dgResult4 row with this tag gets dgTB2's net amount. When dgTB2
                                ' repeats a code, the later row's value wins.
                                If .Rows(i).Cells("Fin_COA_Code").Tag = dgResult4.Rows(j).Cells(1).Tag Then

                                    dgResult4.Rows(j).Cells(3).Value = Format(clsExtended.FormatNumber(.Rows(i).Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Rows(i).Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)

                                    isFound = 1

                                End If

                            Next

                            ' An account found only in dgTB2 is appended with 0 as the first trial
                            ' balance's amount. Because rows are appended inside the outer loop, a
                            ' later dgTB2 row with the same code matches this new row instead of
                            ' adding another.
                            If isFound = 0 Then

                                dgResult4.Rows.Add(1)

                                AccTranrow = dgResult4.Rows(dgResult4.Rows.Count - 2)

                                AccTranrow.Cells(0).Value = .Rows(i).Cells("Fin_COA_Code").Value
                                AccTranrow.Cells(1).Value = .Rows(i).Cells("Description").Value

                                AccTranrow.Cells(0).Tag = .Rows(i).Cells("Fin_COA_Code").Tag
                                AccTranrow.Cells(1).Tag = .Rows(i).Cells("Fin_COA_Code").Tag

                                AccTranrow.Cells(2).Value = 0
                                AccTranrow.Cells(3).Value = Format(clsExtended.FormatNumber(.Rows(i).Cells("Forex_Debit").Value, True) - clsExtended.FormatNumber(.Rows(i).Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)

                                AccTranrow.Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(BSRate) ' closing rate
                                ' This uses the last dgTB P&L rate, because the row has no average
                                ' rate of its own from dgTB.
                                AccTranrow.Cells(5).Value = clsExtend.gf_NumBoxFormatNumber(PLRate) 'average rate
                                AccTranrow.Cells(6).Value = clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                AccTranrow.Cells(7).Value = 0

                                AccTranrow.Cells(8).Value = "Result"

                            End If

                        End If

                        ' The flag is cleared for every dgTB2 row, including non-"PL" rows.
                        isFound = 0

                    Next

                    dgResult4.ClearSelection()

                End If

            End With

            'rowcount compute
            For iRow = 0 To dgResult4.Rows.Count - 1

                ' Result = (first amount − second amount) × (closing − average) × percentage. With
                ' 500, 200, 1.20, 1.10 and 0.5 this gives 300 × 0.10 × 0.5 = 15.
                dgResult4.Rows(iRow).Cells(7).Value = Format(IsDBNumberNull((dgResult4.Rows(iRow).Cells(2).Value - dgResult4.Rows(iRow).Cells(3).Value) * (dgResult4.Rows(iRow).Cells(4).Value - dgResult4.Rows(iRow).Cells(5).Value) * dgResult4.Rows(iRow).Cells(6).Value), FinmergeIntegerFormat)

            Next


        Catch ex As Exception
            ' Any exception goes to the shared handler, and the grids keep whatever rows were
            ' built before the failure.
            gclsError.gf_ErrorHandler(ex, True)

        End Try


    End Sub

End Class
