' Loads the account lines stored under the "AddDisposal" group of one goodwill record into the TB1
' grid. It then sets that grid's closing rate, average rate and debit/credit total boxes, and
' passes the filled grid to gf_generateresult5 to build the result grid. Data flows from one SQL
' query through clsConnection.gf_ExecuteDataset into grid cells, and the totals are re-read from
' those cells. The grid must therefore be filled before summing and before the result step runs.
' Any exception goes to gclsError.gf_ErrorHandler.
Option Explicit On
Imports System
Imports System.Data
Imports System.Windows.Forms

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Retrieve - Sub 5"


    ''' <summary>
    ''' Every control argument is filled in place. The percentage, date, entity code and wizard type
    ''' are not used here except to be forwarded to gf_generateresult5.
    ''' </summary>
    Private Sub gf_RetrieveSub5Record(ByRef sFinGoodwillCode As Integer, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByVal EntityCode As String, ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, ByRef sWizardType As String)
        'TB1
        Dim dsTB1 As DataSet
        Dim sSQLTB1 As String
        Dim dRowTB1 As DataGridViewRow
        Dim intRowIdxTB1 As Integer
        Dim dblTotalDebit As Double
        Dim dblTotalCredit As Double


        Try
            ' The joins climb from account level four through levels three and two to level one,
            ' to pick up the level codes. Rows are limited to the company code on both the account
            ' and goodwill tables, to the given goodwill code and to the "AddDisposal" group.
            ' Sorting on the numeric value of COA_Code puts "99" before "100", which a text sort
            ' would not.
            sSQLTB1 = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, Type, " & _
                        "       COA_LevelOne_Code, COA_Level_Code " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                        "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                        "WHERE A.GroupCode = '" & gCompanyCode & "' AND C.GroupCode='" & gCompanyCode & "' AND " & _
                        "      B.Fin_GoodwillGroupType='AddDisposal' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' " & _
                        "ORDER BY CAST(COA_Code AS NUMERIC)"

            dsTB1 = clsConnection.gf_ExecuteDataset(sSQLTB1)

            ' Clearing the grid and zeroing both rates first means an empty query result leaves a
            ' blank grid and both rate boxes at formatted zero.
            dgTB1.Rows.Clear()
            numTB1ClosingRate.Text = Format(0, FinmergeExRateDecimalFormat)
            numTB1AvrRate.Text = Format(0, FinmergeExRateDecimalFormat)

            With dsTB1
                If .Tables.Count > 0 Then
                    Dim dRow As DataRow
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' One call adds as many blank rows as the table has, so grid row i and
                            ' table row i stay paired through the loop.
                            dgTB1.Rows.Add(.Rows.Count)
                            For intRowIdxTB1 = 0 To .Rows.Count - 1
                                dRowTB1 = dgTB1.Rows(intRowIdxTB1)
                                dRow = .Rows(intRowIdxTB1)
                                dRowTB1.Cells(0).Value = dRow("COA_Code")
                                dRowTB1.Cells(1).Value = dRow("Description")
                                ' The displayed code and description both carry Fin_COA_Code in
                                ' their Tag. Cell 8 shows COA_Level_Code but is tagged with
                                ' COA_LevelOne_Code.
                                dRowTB1.Cells(0).Tag = dRow("Fin_COA_Code")
                                dRowTB1.Cells(1).Tag = dRow("Fin_COA_Code")
                                dRowTB1.Cells(2).Value = clsExtended.FormatNumber(dRow("Debit"), True)
                                dRowTB1.Cells(3).Value = clsExtended.FormatNumber(dRow("Credit"), True)
                                dRowTB1.Cells(4).Value = Format(clsExtended.IsDBNumberNull(dRow("Forex_Rate")), FinmergeExRateDecimalFormat)
                                dRowTB1.Cells(5).Value = clsExtended.FormatNumber(dRow("Forex_Debit"), False)
                                dRowTB1.Cells(6).Value = clsExtended.FormatNumber(dRow("Forex_Credit"), False)
                                dRowTB1.Cells(7).Value = dRow("Type")
                                dRowTB1.Cells(7).Tag = dRow("Type")
                                dRowTB1.Cells(8).Value = dRow("COA_Level_Code")
                                dRowTB1.Cells(8).Tag = dRow("COA_LevelOne_Code")
                                dRow = Nothing
                                ' Each qualifying row overwrites the closing rate, so the last row
                                ' in sort order wins. A qualifying row has Type "BS" and a
                                ' level-one code other than 50, 51, 52, 55 or 56. For example, if
                                ' qualifying rows carry rates 1.2 and then 1.3, the box shows 1.3.
                                If .Rows(intRowIdxTB1)("Type") = "BS" And (.Rows(intRowIdxTB1)("COA_LevelOne_Code") <> 50 And _
                                    .Rows(intRowIdxTB1)("COA_LevelOne_Code") <> 51 And .Rows(intRowIdxTB1)("COA_LevelOne_Code") <> 52 _
                                    And .Rows(intRowIdxTB1)("COA_LevelOne_Code") <> 55 And .Rows(intRowIdxTB1)("COA_LevelOne_Code") <> 56) Then
                                    numTB1ClosingRate.Text = Format(clsExtended.IsDBNumberNull(.Rows(intRowIdxTB1)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If
                                ' The average rate follows the same last-one-wins rule, using the
                                ' final "PL" row.
                                If .Rows(intRowIdxTB1)("Type") = "PL" Then
                                    numTB1AvrRate.Text = Format(clsExtended.IsDBNumberNull(.Rows(intRowIdxTB1)("Forex_Rate")), FinmergeExRateDecimalFormat)
                                End If
                            Next
                            dgTB1.ClearSelection()
                        End If
                    End With
                Else

                End If
            End With

            ' Totals are summed from the grid's "Debit" and "Credit" columns, not from the
            ' dataset, so they match what was written to the cells. Both start at zero, so an
            ' empty grid yields totals of 0.
            If dgTB1.Rows.Count > 0 Then
                For intRowIdxTB1 = 0 To dgTB1.Rows.Count - 1
                    dblTotalDebit = dblTotalDebit + clsExtended.IsDBNumberNull(dgTB1.Rows(intRowIdxTB1).Cells("Debit").Value)
                    dblTotalCredit = dblTotalCredit + clsExtended.IsDBNumberNull(dgTB1.Rows(intRowIdxTB1).Cells("Credit").Value)
                Next
            End If

            numTB1TotalDebit.Text = clsExtended.FormatNumber(dblTotalDebit, False)
            numTB1TotalCredit.Text = clsExtended.FormatNumber(dblTotalCredit, False)

            ' This call runs only after the grid and totals are set, because it reads the filled
            ' dgTB1.
            Call gf_generateresult5(dgResult, dgTB1, numPercentage, dtDate, EntityCode, sWizardType)

        Catch ex As Exception
            ' A failure at any earlier step skips everything after it, so the grid can be left
            ' partly filled and the result grid not rebuilt.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
