' Loads the add/disposal and trial-balance lines of one goodwill code into two grids, then hands
' both grids to the result builder. Two near-identical queries read Trx_Goodwill_Detail. The first
' uses group type 'AddDisposal' and fills dgTB1; the second uses 'TB' and fills dgTB2. Each grid's
' closing and average rate boxes are set from the rows read. The method then sums each grid's
' Debit and Credit cells into its total boxes, and only after both grids and totals are set does
' it call gf_generateresult8, which reads the filled grids. Option Strict Off is what lets the
' Object comparisons on data row fields and the Boolean digit arguments to FormatNumber compile.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsExtended
Imports ICSharpCode.SharpZipLib.Zip
Imports System.DirectoryServices

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Goodwill Schedule - Add / Disposal 2"
    ''' <summary>
    ''' Fills dgTB1 with the AddDisposal detail lines and dgTB2 with the TB lines of one goodwill
    ''' code, sets each grid's rate boxes and debit/credit totals, then builds the results from both
    ''' grids. If a query returns no rows, its grid stays empty and its rate boxes and totals show
    ''' 0.
    ''' </summary>
    Private Sub gf_RetrieveSub8Record(ByRef sFinGoodwillCode As Integer, _
                                        ByRef dgResult5 As FMerge_DataGridViewEntry, _
                                        ByRef dgResult6 As FMerge_DataGridViewEntry, _
                                        ByRef dgResult7 As FMerge_DataGridViewEntry, _
                                        ByRef dtDate As DateTimePicker, _
                                        ByRef dgTB1 As FMerge_DataGridViewEntry, _
                                        ByRef dgTB2 As FMerge_DataGridViewEntry, _
                                        ByVal numPercentage As Double, _
                                        ByVal EntityCode As String, _
                                        ByRef numTB1ClosingRate As FMerge_NumberBox, _
                                        ByRef numTB1AvrRate As FMerge_NumberBox, _
                                        ByRef numTB2ClosingRate As FMerge_NumberBox, _
                                        ByRef numTB2AvrRate As FMerge_NumberBox, _
                                        ByRef numTB1TotalDebit As FMerge_NumberBox, _
                                        ByRef numTB1TotalCredit As FMerge_NumberBox, _
                                        ByRef numTB2TotalDebit As FMerge_NumberBox, _
                                        ByRef numTB2TotalCredit As FMerge_NumberBox, _
                                        ByRef rbtnAssociates As RadioButton, _
                                        ByRef cboGainLossAssociates As FMerge_LookUp, _
                                        ByRef cboInvestmentAssoJVEquity As FMerge_LookUp, _
                                        ByRef txtResultOCI As FMerge_TextBox)
        ' Double locals start at 0 on each call, so the four running totals need no explicit reset
        ' before the summing loops.
        Dim dbTotalDebit As Double
        Dim dbTotalCredit As Double
        Dim dbTotal2Debit As Double
        Dim dbTotal2Credit As Double
        Dim dsTB1 As DataSet
        Dim strSQL As String
        Dim drTB1 As DataGridViewRow
        Dim intCountTB1 As Integer
        Dim drTB2 As DataGridViewRow
        Dim intCountTB2 As Integer
        Dim intLoopCount As Integer
        Dim intLoopCount2 As Integer

        Try
            ' The query always returns the constant 1 as Forex_Rate, so every rate cell and any
            ' rate box set below shows 1 in the exchange-rate format. The joins climb from level
            ' four to level one of the chart of accounts to fetch each line's Type and top-level
            ' code. Sorting on CAST(COA_Code AS NUMERIC) orders codes by value, so 9 comes before
            ' 10 rather than after it as in text order.
            strSQL = "SELECT A.Fin_COA_Code, COA_Code, B.Description, Debit, Credit, " & _
                    "1 AS Forex_Rate, Forex_Debit, Forex_Credit, " & _
                    "       Type, COA_LevelOne_Code, COA_Level_Code " & _
                    "FROM Trx_Goodwill_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code " & _
                    "WHERE Fin_GoodwillCode = '" & sFinGoodwillCode & "' AND Fin_GoodwillGroupType = 'AddDisposal' " & _
                    "ORDER BY CAST(COA_Code AS NUMERIC)"

            dsTB1 = clsConnection.gf_ExecuteDataset(strSQL)

            'Clear datagridview
            dgTB1.Rows.Clear()
            ' Both rate boxes are reset to 0 before the rows are read, so a goodwill code with no
            ' matching BS or PL line shows 0 instead of the value left from the previous code.
            numTB1ClosingRate.Text = Format(0, FinmergeExRateDecimalFormat)
            numTB1AvrRate.Text = Format(0, FinmergeExRateDecimalFormat)

            'Assign value to datatgridviewentry
            With dsTB1
                ' An empty result leaves dgTB1 with no rows, which the summing loop below turns
                ' into totals of 0.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add with a count appends that many blank rows; because the grid
                            ' was just cleared, grid row i lines up with data row i in the loop
                            ' that follows.
                            dgTB1.Rows.Add(.Rows.Count)

                            For intCountTB1 = 0 To .Rows.Count - 1
                                drTB1 = dgTB1.Rows(intCountTB1)
                                With .Rows(intCountTB1)
                                    drTB1.Cells(0).Value = .Item("COA_Code") 'Coa_Visible_Code
                                    drTB1.Cells(1).Value = .Item("Description") 'Coa_Description
                                    ' The visible cells show COA_Code while their Tags keep
                                    ' Fin_COA_Code, the key used in the join, for code that reads
                                    ' the grid later.
                                    drTB1.Cells(0).Tag = .Item("Fin_COA_Code") 'Coa_Code Hidden 
                                    drTB1.Cells(1).Tag = .Item("Fin_COA_Code") 'Coa_Code Hidden
                                    ' Under Option Strict Off, True passes -1 as the number of
                                    ' decimals, meaning the regional default, while False passes
                                    ' 0; so Debit and Credit keep their decimals but the forex
                                    ' amounts show as whole numbers, e.g. 1234.56 becomes 1,235.
                                    drTB1.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    drTB1.Cells(3).Value = FormatNumber(.Item("Credit"), True)

                                    drTB1.Cells(4).Value = Format(IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                    drTB1.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), False)
                                    drTB1.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), False)
                                    drTB1.Cells(7).Value = .Item("Type")
                                    drTB1.Cells(7).Tag = .Item("Type")
                                    drTB1.Cells(8).Value = .Item("COA_Level_Code")             'COA_Level_Code
                                    drTB1.Cells(8).Tag = .Item("COA_LevelOne_Code") 'COA_LevelOne_Code Hidden
                                End With

                                ' A row sets the closing rate only when it is a BS line whose
                                ' top-level code is none of 50, 51, 52, 55 or 56; each later
                                ' matching row overwrites the box, so the last such row wins. With
                                ' the constant rate from the query, a BS row with top-level code
                                ' 10 makes the box show 1, while a BS row with code 51 leaves it
                                ' at 0.
                                If .Rows(intCountTB1)("Type") = "BS" And (.Rows(intCountTB1)("COA_LevelOne_Code") <> 50 And _
                                       .Rows(intCountTB1)("COA_LevelOne_Code") <> 51 And _
                                       .Rows(intCountTB1)("COA_LevelOne_Code") <> 52 And _
                                       .Rows(intCountTB1)("COA_LevelOne_Code") <> 55 And _
                                       .Rows(intCountTB1)("COA_LevelOne_Code") <> 56) Then
                                    numTB1ClosingRate.Text = Format(IsDBNumberNull(.Rows(intCountTB1)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If

                                ' Any PL row sets the average rate, again with the last PL row
                                ' winning.
                                If .Rows(intCountTB1)("Type") = "PL" Then
                                    numTB1AvrRate.Text = Format(IsDBNumberNull(.Rows(intCountTB1)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If
                            Next intCountTB1
                            ' Clearing the selection keeps the grid from showing a highlighted row
                            ' after loading.
                            dgTB1.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' Same columns, joins and ordering as the first query, but for the TB group of the
            ' same goodwill code; its rows go to dgTB2.
            strSQL = "SELECT A.Fin_COA_Code, COA_Code, B.Description, Debit, Credit, " & _
                    "1 AS Forex_Rate, Forex_Debit, Forex_Credit, " & _
                    "       Type, COA_LevelOne_Code, COA_Level_Code " & _
                    "FROM Trx_Goodwill_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code " & _
                    "WHERE Fin_GoodwillCode = '" & sFinGoodwillCode & "' AND Fin_GoodwillGroupType = 'TB' " & _
                    "ORDER BY CAST(COA_Code AS NUMERIC)"

            ' The first data set is released before the variable is pointed at the second query's
            ' result.
            dsTB1.Dispose()
            dsTB1 = clsConnection.gf_ExecuteDataset(strSQL)

            'Clear datagridview
            dgTB2.Rows.Clear()
            ' Reset to 0 for the same reason as the first grid's rates.
            numTB2ClosingRate.Text = Format(0, FinmergeExRateDecimalFormat)
            numTB2AvrRate.Text = Format(0, FinmergeExRateDecimalFormat)

            'Assign value to datatgridviewentry
            With dsTB1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgTB2.Rows.Add(.Rows.Count)

                            For intCountTB2 = 0 To .Rows.Count - 1
                                drTB2 = dgTB2.Rows(intCountTB2)
                                With .Rows(intCountTB2)
                                    drTB2.Cells(0).Value = .Item("COA_Code") 'Coa_Visible_Code
                                    drTB2.Cells(1).Value = .Item("Description") 'Coa_Description
                                    drTB2.Cells(0).Tag = .Item("Fin_COA_Code") 'Coa_Code Hidden 
                                    drTB2.Cells(1).Tag = .Item("Fin_COA_Code") 'Coa_Code Hidden
                                    drTB2.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    drTB2.Cells(3).Value = FormatNumber(.Item("Credit"), True)

                                    drTB2.Cells(4).Value = Format(IsDBNumberNull(.Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                    drTB2.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), False)
                                    drTB2.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), False)
                                    drTB2.Cells(7).Value = .Item("Type")
                                    drTB2.Cells(7).Tag = .Item("Type")
                                    drTB2.Cells(8).Value = .Item("COA_Level_Code")             'COA_Level_Code
                                    drTB2.Cells(8).Tag = .Item("COA_LevelOne_Code") 'COA_LevelOne_Code Hidden
                                End With

                                ' The second grid follows the same rules as the first: BS rows
                                ' outside top-level codes 50, 51, 52, 55 and 56 set the closing
                                ' rate, PL rows set the average rate, and the last matching row
                                ' wins.
                                If .Rows(intCountTB2)("Type") = "BS" And (.Rows(intCountTB2)("COA_LevelOne_Code") <> 50 And _
                                       .Rows(intCountTB2)("COA_LevelOne_Code") <> 51 And _
                                       .Rows(intCountTB2)("COA_LevelOne_Code") <> 52 And _
                                       .Rows(intCountTB2)("COA_LevelOne_Code") <> 55 And _
                                       .Rows(intCountTB2)("COA_LevelOne_Code") <> 56) Then
                                    numTB2ClosingRate.Text = Format(IsDBNumberNull(.Rows(intCountTB2)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If

                                If .Rows(intCountTB2)("Type") = "PL" Then
                                    numTB2AvrRate.Text = Format(IsDBNumberNull(.Rows(intCountTB2)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If
                            Next intCountTB2
                            dgTB2.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' Totals are read back from the grid cells by column name, so they add the formatted
            ' values written above, passed through IsDBNumberNull, rather than the raw query
            ' values; the grids must have columns named Debit and Credit.
            If dgTB1.Rows.Count > 0 Then
                For intLoopCount = 0 To dgTB1.Rows.Count - 1
                    dbTotalDebit += IsDBNumberNull(dgTB1.Rows(intLoopCount).Cells("Debit").Value)
                    dbTotalCredit += IsDBNumberNull(dgTB1.Rows(intLoopCount).Cells("Credit").Value)
                Next
            End If

            ' Totals display with 0 decimals because False becomes 0 digits, so debits of 100.40
            ' and 200.30 sum to 300.70 but show as 301.
            numTB1TotalDebit.Text = FormatNumber(dbTotalDebit, False)
            numTB1TotalCredit.Text = FormatNumber(dbTotalCredit, False)

            If dgTB2.Rows.Count > 0 Then
                For intLoopCount2 = 0 To dgTB2.Rows.Count - 1
                    dbTotal2Debit += IsDBNumberNull(dgTB2.Rows(intLoopCount2).Cells("Debit").Value)
                    dbTotal2Credit += IsDBNumberNull(dgTB2.Rows(intLoopCount2).Cells("Credit").Value)
                Next
            End If
            ' Same whole-number display as the first grid's totals.
            numTB2TotalDebit.Text = FormatNumber(dbTotal2Debit, False)
            numTB2TotalCredit.Text = FormatNumber(dbTotal2Credit, False)

            ' Runs last because it works from the contents of dgTB1 and dgTB2 just filled; the
            ' percentage, associate option, the two lookups and the OCI box are passed straight
            ' through.
            gf_generateresult8(dgResult5, dgResult6, dgResult7, dgTB1, dgTB2, numPercentage, rbtnAssociates, cboGainLossAssociates, cboInvestmentAssoJVEquity, txtResultOCI)

        Catch ex As Exception
            ' Any failure in the queries or grid filling jumps here, so later steps are skipped:
            ' if the first query throws, dgTB2 keeps its old rows and the results are not rebuilt.
            ' The True argument is passed through to the shared error handler.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region
End Class
