' Builds the piecemeal goodwill result grid from a trial balance grid. Rows whose level-one
' account tag is one of five listed values are copied into the result. Each copied row gets its
' credit-minus-debit amount and that amount multiplied by the given percentage. All rows tagged PL
' are then summed as debit minus credit. If that sum is nonzero, one more row for the current PL
' pre-acquisition account is looked up through the chart of accounts object and appended with the
' same calculation.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DrateTix
Imports DrateTix.clsExtended
Imports System.Math

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData
#Region "Form Control Declaration"
    'Business Object Declaration

    'variable declaration
#End Region

#Region " Methods "

    '**************************************************************************************
    'Purpose: Generate result for Piecemeal Goodwill
    '**************************************************************************************
    Public Sub gf_generateresult_PiecemealGW(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, _
                                                 ByVal numPercentage As Double)
        Try
            Dim drRowResult As DataGridViewRow
            Dim drRowTB As DataGridViewRow
            Dim i As Integer
            Dim dsResult As DataSet
            Dim decTotalDiff_PL As Decimal
            Dim j As Integer

            decTotalDiff_PL = 0

            ' Clearing first makes each call rebuild the result rather than append to an earlier
            ' one.
            dgResult.Rows.Clear()

            With dgTB
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Only these five tag values are copied; other rows are skipped here but
                        ' can still count toward the PL total below.
                        If .Rows(i).Cells("COA_LevelOne_Code").Tag = 50 Or .Rows(i).Cells("COA_LevelOne_Code").Tag = 51 Or .Rows(i).Cells("COA_LevelOne_Code").Tag = 52 Or .Rows(i).Cells("COA_LevelOne_Code").Tag = 55 Or .Rows(i).Cells("COA_LevelOne_Code").Tag = 56 Then

                            dgResult.Rows.Add(1)
                            ' Takes the second-last row, which is the newly added row when the
                            ' grid keeps its blank entry row at the end.
                            drRowResult = dgResult.Rows(dgResult.Rows.Count - 2)
                            drRowTB = .Rows(i)

                            With drRowTB
                                drRowResult.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                drRowResult.Cells(1).Value = .Cells("Description").Value
                                ' Both tags carry the account's code tag, so later code can
                                ' identify the account from either column.
                                drRowResult.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                drRowResult.Cells(1).Tag = .Cells("Fin_COA_Code").Tag
                                ' The sign is reversed to credit minus debit: Debit 0 and Credit
                                ' 1,000 give 1,000, while Debit 300 and Credit 0 give -300.
                                drRowResult.Cells(2).Value = Format(((clsExtended.FormatNumber(.Cells("Debit").Value, True)) - _
                                                          (clsExtended.FormatNumber(.Cells("Credit").Value, True))) * -1, FinmergeDecimalFormat)

                                drRowResult.Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber( _
                                                   Format(numPercentage, FinmergeExRateDecimalFormat))
                                ' Multiplies the amount by whatever value the percentage cell
                                ' holds, then formats the product as an integer; for example,
                                ' 1,000 and 0.6 give 600.
                                drRowResult.Cells(4).Value = Format((clsExtended.FormatNumber(drRowResult.Cells(2).Value, True)) _
                                                        * clsExtended.IsDBNumberNull(drRowResult.Cells(3).Value), FinmergeIntegerFormat)
                                drRowResult.Cells(5).Value = "Result"
                            End With
                        End If
                    Next

                    dgResult.ClearSelection()
                End If
            End With

            '-------------------------------------------------------------

            With dgTB
                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        If .Rows(j).Cells("Type").Tag = "PL" Then
                            ' Each row's difference is formatted as an integer before it is added,
                            ' so the total is a sum of rounded values. It is debit minus credit,
                            ' the opposite sign to column 2.
                            decTotalDiff_PL += CDbl(Format((clsExtended.FormatNumber(.Rows(j).Cells("Debit").Value, True)) _
                                                               - (clsExtended.FormatNumber(.Rows(j).Cells("Credit").Value, True)), FinmergeIntegerFormat))

                        End If
                    Next
                End If
            End With

            '-------------------------------------------------------------

            If decTotalDiff_PL <> 0 Then
                ' The pre-acquisition row is added only when the total is not zero.
                ' Reads the first returned row. If no record comes back, the indexing throws
                ' before the row is added and the handler below reports it.
                dsResult = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")
                Dim drPLPreAcq As DataRow = dsResult.Tables(0).Rows(0)
                dgResult.Rows.Add(1)
                drRowResult = dgResult.Rows(dgResult.Rows.Count - 2)

                With drRowResult
                    .Cells(0).Value = drPLPreAcq.Item("COA_Code")
                    .Cells(1).Value = drPLPreAcq.Item("Description")
                    ' These tags hold the pre-acquisition account identifier itself, since this
                    ' row has no trial balance row to copy a tag from.
                    .Cells(0).Tag = CurrentPLPreAcq
                    .Cells(1).Tag = CurrentPLPreAcq

                    ' Negating matches the sign of column 2: if PL debits exceed credits by 500,
                    ' the row shows -500.
                    .Cells(2).Value = Format(decTotalDiff_PL * (-1), FinmergeDecimalFormat)
                    .Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber( _
                                           Format(numPercentage, FinmergeExRateDecimalFormat))
                    .Cells(4).Value = Format((clsExtended.FormatNumber(.Cells(2).Value, True)) _
                                            * clsExtended.IsDBNumberNull(.Cells(3).Value), FinmergeIntegerFormat)
                    .Cells(5).Value = "Result"
                End With
            End If

        Catch ex As Exception
            ' Any failure ends the method here; rows already added stay in the result grid.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

End Class
