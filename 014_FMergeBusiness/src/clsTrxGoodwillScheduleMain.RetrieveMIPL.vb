' Loads the two trial-balance grids of a goodwill record and then hands them to the result
' computation. gf_RetrieveSub2Record runs the same chart-of-accounts query twice. The first run
' uses the group type in sType and fills dgTB1; the second uses sType2 and fills dgTB2. Both runs
' filter by gCompanyCode and the goodwill code. For each grid it resets a closing-rate box and an
' average-rate box, then sets them from the loaded rows. After both grids are filled it sums their
' Debit and Credit columns into four total boxes, and only then calls gf_generateresult2, so the
' result grid is built from the freshly loaded rows.
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports DrateTix.clsExtend

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


#Region "Retrieve Function"
    ''' <summary>
    ''' The controls are updated in place. The defaults load AddAcq rows into dgTB1 and TB rows into
    ''' dgTB2 for the W_ComputationMinorityInterestPL wizard. numPercentage and numPercentageInv are
    ''' not used here; they are only passed on to gf_generateresult2.
    ''' </summary>
    Private Sub gf_RetrieveSub2Record(ByRef sFinGoodwillCode As Integer, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalCredit As DrateTix.FMerge_NumberBox, Optional ByRef sType As String = "AddAcq", Optional ByRef sType2 As String = "TB", Optional ByRef sWizard As String = "W_ComputationMinorityInterestPL", Optional ByRef numPercentageInv As Decimal = 0.0)

        Try
            'dgTB1
            Dim dsAssociate_TB As DataSet
            ' The query joins each level-four account up through levels three, two and one, so
            ' every row carries its level-one code, and it requires the company code on both the
            ' account and the goodwill header. Sorting by CAST(COA_Code AS NUMERIC) orders codes
            ' 9, 10, 100 that way instead of the text order 10, 100, 9. This order also decides
            ' which row supplies the rates below.
            Dim sSQLCmd As String

            '--- get selected Associate TB Fin_COA_Code, COA_Code, CoA Desc, Debit, Credit
            sSQLCmd = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, " & _
                        "Forex_Debit, Forex_Credit, Type, " & _
                         "       COA_LevelOne_Code, COA_Level_Code " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                     "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                        "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                      "      B.Fin_GoodwillGroupType='" & Replace(sType, "'", "''") & "' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' ORDER BY CAST(COA_Code AS NUMERIC)"

            dsAssociate_TB = clsConnection.gf_ExecuteDataset(sSQLCmd)

            ' Clearing the grid and resetting both rate boxes to zero keeps values from a
            ' previously loaded record from surviving when the new query returns fewer rows or
            ' none.
            dgTB1.Rows.Clear()
            numTB1ClosingRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB1AvrRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))

            With dsAssociate_TB
                ' When the dataset has no table, the grid stays empty and both rate boxes stay at
                ' zero.
                If .Tables.Count > 0 Then
                    Dim dtAssociate_TB As DataTable = .Tables(0)
                    Dim dgr As DataGridViewRow
                    Dim dr As DataRow
                    Dim i As Integer

                    If dtAssociate_TB.Rows.Count > 0 Then
                        ' Adds all blank rows at once. Because the grid was just cleared, grid row
                        ' i lines up with table row i and can be filled by index.
                        dgTB1.Rows.Add(dtAssociate_TB.Rows.Count)
                        For i = 0 To dtAssociate_TB.Rows.Count - 1
                            dgr = dgTB1.Rows(i)
                            dr = dtAssociate_TB.Rows(i)

                            ' The rest of the screen relies on this column layout. Cells 0 and 1
                            ' show code and description and both carry Fin_COA_Code in their Tag.
                            ' Cell 7 keeps Type as both value and tag. Cell 8 shows
                            ' COA_Level_Code, and its Tag holds the level-one code that the rate
                            ' rule below tests.
                            dgr.Cells(0).Value = dr.Item("COA_Code")
                            dgr.Cells(1).Value = dr.Item("Description")
                            dgr.Cells(0).Tag = dr.Item("Fin_COA_Code")
                            dgr.Cells(1).Tag = dr.Item("Fin_COA_Code")

                            ' FormatNumber's second argument is a digit count. True converts to
                            ' -1, the regional default, while False converts to 0, so the forex
                            ' columns show whole numbers; for example, 1234.56 shows as 1,235.
                            dgr.Cells(2).Value = FormatNumber(dr.Item("Debit"), True)
                            dgr.Cells(3).Value = FormatNumber(dr.Item("Credit"), True)
                            ' The rate passes through IsDBNumberNull and is then formatted with
                            ' FinmergeExRateDecimalFormat, the same formatting the two rate boxes
                            ' use.
                            dgr.Cells(4).Value = gf_NumBoxFormatNumber(Format(IsDBNumberNull(dr.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            dgr.Cells(5).Value = FormatNumber(dr.Item("Forex_Debit"), False)
                            dgr.Cells(6).Value = FormatNumber(dr.Item("Forex_Credit"), False)

                            dgr.Cells(7).Value = dr.Item("Type")
                            dgr.Cells(7).Tag = dr.Item("Type")

                            dgr.Cells(8).Value = dr.Item("COA_Level_Code")
                            dgr.Cells(8).Tag = dr.Item("COA_LevelOne_Code")

                            dr = Nothing


                            ' Each qualifying BS row overwrites the closing rate, so the last one
                            ' in numeric COA_Code order wins. Rows whose level-one code is 50, 51,
                            ' 52, 55 or 56 never set it. If no row qualifies, the box keeps
                            ' the zero it was reset to.
                            If dtAssociate_TB.Rows(i).Item("Type") = "BS" And (dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 50 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 51 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 52 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 55 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 56) Then
                                numTB1ClosingRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(dtAssociate_TB.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            End If

                            ' The average rate comes from the last PL row in the same way. With no
                            ' PL rows the box keeps the zero it was reset to.
                            If dtAssociate_TB.Rows(i).Item("Type") = "PL" Then
                                numTB1AvrRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(dtAssociate_TB.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            End If
                        Next
                        ' Leaves no row selected after the load.
                        dgTB1.ClearSelection()
                    End If

                    dtAssociate_TB = Nothing
                Else
                End If
            End With

            'dgTB2
            sSQLCmd = "SELECT A.Fin_COA_Code, COA_Code, A.Description, Debit, Credit, Forex_Rate, " & _
                        "Forex_Debit, Forex_Credit, Type, " & _
                         "       COA_LevelOne_Code, COA_Level_Code " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                     "     INNER JOIN Trx_Goodwill_Main C WITH (NOLOCK) ON C.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                    "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                        "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                      "      B.Fin_GoodwillGroupType='" & Replace(sType2, "'", "''") & "' AND C.Fin_GoodwillCode='" & sFinGoodwillCode & "' ORDER BY CAST(COA_Code AS NUMERIC)"

            '--- get selected Parent TB Fin_COA_Code, COA_Code, CoA Desc, Debit, Credit
            dsAssociate_TB.Dispose()
            ' The second pass repeats the first with sType2 in the group-type filter and fills
            ' dgTB2 and its own rate boxes. The dataset from the first pass is disposed just
            ' above, before the variable is reused.
            dsAssociate_TB = clsConnection.gf_ExecuteDataset(sSQLCmd)

            dgTB2.Rows.Clear()
            numTB2ClosingRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))
            numTB2AvrRate.Text = gf_NumBoxFormatNumber(Format(0, FinmergeExRateDecimalFormat))

            With dsAssociate_TB
                If .Tables.Count > 0 Then
                    Dim dtAssociate_TB As DataTable = .Tables(0)
                    Dim dgr As DataGridViewRow
                    Dim dr As DataRow
                    Dim i As Integer

                    If dtAssociate_TB.Rows.Count > 0 Then
                        dgTB2.Rows.Add(dtAssociate_TB.Rows.Count)
                        For i = 0 To dtAssociate_TB.Rows.Count - 1
                            dgr = dgTB2.Rows(i)
                            dr = dtAssociate_TB.Rows(i)

                            dgr.Cells(0).Value = dr.Item("COA_Code")
                            dgr.Cells(1).Value = dr.Item("Description")
                            dgr.Cells(0).Tag = dr.Item("Fin_COA_Code")
                            dgr.Cells(1).Tag = dr.Item("Fin_COA_Code")

                            dgr.Cells(2).Value = FormatNumber(dr.Item("Debit"), True)
                            dgr.Cells(3).Value = FormatNumber(dr.Item("Credit"), True)
                            dgr.Cells(4).Value = gf_NumBoxFormatNumber(Format(IsDBNumberNull(dr.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            dgr.Cells(5).Value = FormatNumber(dr.Item("Forex_Debit"), False)
                            dgr.Cells(6).Value = FormatNumber(dr.Item("Forex_Credit"), False)

                            dgr.Cells(7).Value = dr.Item("Type")
                            dgr.Cells(7).Tag = dr.Item("Type")

                            dgr.Cells(8).Value = dr.Item("COA_Level_Code")
                            dgr.Cells(8).Tag = dr.Item("COA_LevelOne_Code")

                            dr = Nothing

                            ' Same rules as for dgTB1: the last qualifying BS row in numeric code
                            ' order sets the closing rate, and the last PL row sets the average
                            ' rate.
                            If dtAssociate_TB.Rows(i).Item("Type") = "BS" And (dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 50 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 51 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 52 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 55 And dtAssociate_TB.Rows(i).Item("COA_LevelOne_Code") <> 56) Then
                                numTB2ClosingRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(dtAssociate_TB.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            End If
                            If dtAssociate_TB.Rows(i).Item("Type") = "PL" Then
                                numTB2AvrRate.Text = gf_NumBoxFormatNumber(Format(IsDBNumberNull(dtAssociate_TB.Rows(i).Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                            End If
                        Next
                        dgTB2.ClearSelection()
                    End If
                    dtAssociate_TB = Nothing
                Else
                End If
            End With

            ' Totals are summed from the grid cells after both grids are filled, not from the
            ' query results, so they add the formatted values already placed in the cells.
            Dim dblTotalDebit1 As Double = 0
            Dim dblTotalCredit1 As Double = 0
            Dim dblTotalDebit2 As Double = 0
            Dim dblTotalCredit2 As Double = 0
            Dim y As Integer

            If dgTB1.Rows.Count > 0 Then
                For y = 0 To dgTB1.Rows.Count - 1
                    ' Cells are read by the column names Debit and Credit, while the load loop
                    ' wrote them at indexes 2 and 3. Those names must stay on those positions, or
                    ' the totals will sum other columns. An empty grid leaves both totals at zero.
                    dblTotalDebit1 = dblTotalDebit1 + IsDBNumberNull(dgTB1.Rows(y).Cells("Debit").Value)
                    dblTotalCredit1 = dblTotalCredit1 + IsDBNumberNull(dgTB1.Rows(y).Cells("Credit").Value)
                Next
            End If

            ' Totals show no decimals because the digit count is False; for example, rows of 100.4
            ' and 200.4 total 300.8 and show as 301.
            numTB1TotalDebit.Text = FormatNumber(dblTotalDebit1, False)
            numTB1TotalCredit.Text = FormatNumber(dblTotalCredit1, False)

            If dgTB2.Rows.Count > 0 Then
                For y = 0 To dgTB2.Rows.Count - 1
                    dblTotalDebit2 = dblTotalDebit2 + IsDBNumberNull(dgTB2.Rows(y).Cells("Debit").Value)
                    dblTotalCredit2 = dblTotalCredit2 + IsDBNumberNull(dgTB2.Rows(y).Cells("Credit").Value)
                Next
            End If

            numTB2TotalDebit.Text = FormatNumber(dblTotalDebit2, False)
            numTB2TotalCredit.Text = FormatNumber(dblTotalCredit2, False)


            ' Runs last, after both grids and all four totals are set, and receives both
            ' percentages and the wizard name.
            gf_generateresult2(dgResult, dgTB1, dgTB2, numPercentage, numPercentageInv, sWizard)

        Catch ex As Exception
            ' Any exception from either query, the grid loads or the result step lands here, and
            ' every step after the failing one is skipped. The grids may then be left partly
            ' filled, and gf_generateresult2 may not have run.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


#End Region

End Class
