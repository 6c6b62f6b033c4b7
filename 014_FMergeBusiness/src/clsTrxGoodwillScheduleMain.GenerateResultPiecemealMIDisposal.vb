' Builds the result grid for a disposal step from the trial-balance grid. It copies rows whose
' level-one code tag is 50, 51, 52 or 56, showing credit-minus-debit balances. It then adds up to
' three more rows: the current pre-acquisition P&L account, the summed other P&L posted to
' retained earnings or disposal realised depending on the wizard type, and the exchange difference
' read from the imported trial balance for the picked period. Finally it writes amounts into those
' rows and sets column 4 of every row to amount times percentage.
Imports System.Windows.Forms

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "GF_GenerateResult W_DisposalTBImportRevatFS"

    ''' <summary>
    ''' Every row gets the same numPercentage in column 3, and sWizardType only decides which
    ''' account receives the summed P&amp;L.
    ''' </summary>
    Public Sub gf_generateresult5(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByRef dtDate As DateTimePicker, ByVal EntityCode As String, ByRef sWizardType As String)
        Try
            Dim i As Integer
            Dim drDR As DataGridViewRow
            Dim dsExDiff As DataSet
            Dim strQuery As String
            Dim j As Integer
            Dim dblTotalPL As Double
            Dim dblCurrentPL As Double
            Dim dsCOA As DataSet

            ' Clearing first makes a rerun rebuild the grid rather than append to it.
            CType(dgResult, DataGridView).Rows.Clear()

            If CType(dgTB, DataGridView).Rows.Count > 0 Then
                For i = 0 To CType(dgTB, DataGridView).Rows.Count - 1

                    ' Or does not short-circuit, so all four tag comparisons run on each row.
                    If CType(dgTB, DataGridView).Rows(i).Cells("COA_LevelOne_Code").Tag = 50 Or _
                        CType(dgTB, DataGridView).Rows(i).Cells("COA_LevelOne_Code").Tag = 51 Or _
                        CType(dgTB, DataGridView).Rows(i).Cells("COA_LevelOne_Code").Tag = 52 Or _
                        CType(dgTB, DataGridView).Rows(i).Cells("COA_LevelOne_Code").Tag = 56 Then

                        CType(dgResult, DataGridView).Rows.Add(1)
                        ' Count - 2 reads the row just added, as long as the grid keeps its
                        ' new-row placeholder as the last row.
                        drDR = CType(dgResult, DataGridView).Rows(CType(dgResult, DataGridView).Rows.Count - 2)
                        With drDR
                            .Cells(0).Value = CType(dgTB, DataGridView).Rows(i).Cells("Fin_COA_Code").Value
                            .Cells(1).Value = CType(dgTB, DataGridView).Rows(i).Cells("Description").Value
                            .Cells(0).Tag = CType(dgTB, DataGridView).Rows(i).Cells("Fin_COA_Code").Tag
                            .Cells(1).Tag = CType(dgTB, DataGridView).Rows(i).Cells("Fin_COA_Code").Tag

                            ' The sign is flipped so credit balances show as positive. For
                            ' example, debit 100 and credit 300 give (100 - 300) * -1 = 200.
                            .Cells(2).Value = Format((clsExtended.FormatNumber(CType(dgTB, DataGridView).Rows(i).Cells("Debit").Value, True) - clsExtended.FormatNumber(CType(dgTB, DataGridView).Rows(i).Cells("Credit").Value, True)) * -1, FinmergeDecimalFormat)
                            .Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                            ' Column 4 is a placeholder that the final loop recomputes.
                            .Cells(4).Value = 0
                            .Cells(5).Value = "Result"

                        End With

                    End If

                Next i

                CType(dgResult, DataGridView).ClearSelection()
            End If


            ' Only accounts whose Type cell has both Tag and Value equal to "PL" are summed.
            ' dblCurrentPL starts at 0 because it is a fresh local.
            dblTotalPL = 0
            If CType(dgTB, DataGridView).Rows.Count > 0 Then
                For j = 0 To CType(dgTB, DataGridView).Rows.Count - 1
                    If CType(dgTB, DataGridView).Rows(j).Cells("Type").Tag = "PL" Then

                        ' The pre-acquisition account's balance is kept apart. If several rows
                        ' match, the last one wins.
                        If CType(dgTB, DataGridView).Rows(j).Cells("Fin_COA_Code").Tag = CurrentPLPreAcq Then
                            dblCurrentPL = (clsExtended.FormatNumber(CType(dgTB, DataGridView).Rows(j).Cells("Debit").Value, True) - clsExtended.FormatNumber(CType(dgTB, DataGridView).Rows(j).Cells("Credit").Value, True)) * -1
                        End If

                        ' Leaving out the pre-acquisition account keeps it from being counted both
                        ' in its own row and in the summed P&L row.
                        If CType(dgTB, DataGridView).Rows(j).Cells("Type").Value = "PL" And CType(dgTB, DataGridView).Rows(j).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then
                            dblTotalPL = dblTotalPL + ((clsExtended.FormatNumber(CType(dgTB, DataGridView).Rows(j).Cells("Debit").Value, True) - clsExtended.FormatNumber(CType(dgTB, DataGridView).Rows(j).Cells("Credit").Value, True)) * -1)

                        End If

                    End If

                Next j
            End If

            ' This is a Boolean despite its name. It is set when the first loop already copied the
            ' pre-acquisition account, so a second row for it is not added.
            Dim dblTotalResult5 As Boolean = False
            If CType(dgResult, DataGridView).Rows.Count > 0 Then
                For i = 0 To CType(dgResult, DataGridView).Rows.Count - 1
                    If CType(dgResult, DataGridView).Rows(i).Cells(0).Tag = CurrentPLPreAcq Then
                        dblTotalResult5 = True
                    End If
                Next
            End If

            If dblTotalResult5 = False Then
                ' A zero pre-acquisition balance adds no row. The amount is written as 0 here and
                ' filled in by the loop further down.
                If dblCurrentPL <> 0 Then
                    Dim dsPL As DataSet

                    ' If no chart-of-accounts record exists, Rows(0) throws before the row is
                    ' added and the Catch below handles it.
                    dsPL = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")
                    Dim drPLPreAcq As DataRow = dsPL.Tables(0).Rows(0)

                    CType(dgResult, DataGridView).Rows.Add(1)
                    drDR = CType(dgResult, DataGridView).Rows(CType(dgResult, DataGridView).Rows.Count - 2)
                    drDR.Cells(0).Value = drPLPreAcq.Item("COA_Code")
                    drDR.Cells(1).Value = drPLPreAcq.Item("Description")
                    drDR.Cells(0).Tag = CurrentPLPreAcq
                    drDR.Cells(1).Tag = CurrentPLPreAcq
                    drDR.Cells(2).Value = 0
                    drDR.Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                    drDR.Cells(4).Value = 0
                    drDR.Cells(5).Value = "Result"


                End If

            End If

            If dblTotalPL <> 0 Then
                Dim dsRE As DataSet
                Dim strRECode As String

                ' The piecemeal minority-interest disposal wizard posts the P&L total to retained
                ' earnings, and every other wizard type posts it to disposal realised.
                If sWizardType = "W_PiecemealMinorityInterestDisposal" Then
                    strRECode = gRetainedEarning
                Else
                    strRECode = gDispRealised
                End If

                ' The account must have a chart-of-accounts record, otherwise Rows(0) below throws
                ' and the Catch takes over.
                dsRE = pclsChartOfAccount.gf_RetrieveRecord(strRECode, "All")

                CType(dgResult, DataGridView).Rows.Add(1)
                drDR = CType(dgResult, DataGridView).Rows(CType(dgResult, DataGridView).Rows.Count - 2)
                With drDR
                    .Cells(0).Value = dsRE.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dsRE.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = strRECode
                    .Cells(1).Tag = strRECode

                    .Cells(2).Value = Format(dblTotalPL, FinmergeDecimalFormat)
                    .Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                    .Cells(4).Value = 0
                    .Cells(5).Value = "Result"

                End With
            End If


            Dim strPeriod As String
            ' The period code comes from the picked date and narrows the import lookup to that
            ' period.
            strPeriod = clsExtended.gf_Period(dtDate.Value)

            ' Single quotes in the group and entity codes are doubled so the string literals stay
            ' intact. Only rows imported under the 'Fin999' source are read.
            strQuery = "SELECT * FROM Trx_Disposal_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND AccSource='Fin999' AND EntityCode='" & Replace(EntityCode, "'", "''") & "' AND Fin_Period_Code='" & strPeriod & "'"
            dsExDiff = clsConnection.gf_ExecuteDataset(strQuery)


            ' With no matching import row, dblExDiff stays 0 and no exchange-difference row is
            ' added. Only the first row is read.
            Dim dblExDiff As Double
            With dsExDiff.Tables(0)
                If .Rows.Count > 0 Then
                    dblExDiff = (clsExtended.FormatNumber(.Rows(0).Item("Forex_ImportDebit"), True) - clsExtended.FormatNumber(.Rows(0).Item("Forex_ImportCredit"), True)) * -1
                End If
            End With
            If dblExDiff <> 0 Then
                ' Like the other account lookups, this needs the exchange-difference account to
                ' exist in the chart of accounts.
                dsCOA = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")

                CType(dgResult, DataGridView).Rows.Add(1)
                drDR = CType(dgResult, DataGridView).Rows(CType(dgResult, DataGridView).Rows.Count - 2)
                With drDR
                    .Cells(0).Value = dsCOA.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dsCOA.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = gExDiff
                    .Cells(1).Tag = gExDiff
                    .Cells(2).Value = 0
                    .Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                    .Cells(4).Value = 0
                    .Cells(5).Value = "Result"
                End With
            End If



            ' Matching on the column-1 tag fills both a copied and an added pre-acquisition row
            ' with dblCurrentPL, and gives the exchange row its imported amount.
            For j = 0 To CType(dgResult, DataGridView).Rows.Count - 1
                If CurrentPLPreAcq = CType(dgResult, DataGridView).Rows(j).Cells(1).Tag Then
                    CType(dgResult, DataGridView).Rows(j).Cells(2).Value = Format(dblCurrentPL, FinmergeDecimalFormat)
                ElseIf gExDiff = CType(dgResult, DataGridView).Rows(j).Cells(1).Tag Then
                    CType(dgResult, DataGridView).Rows(j).Cells(2).Value = Format(dblExDiff, FinmergeDecimalFormat)
                End If
            Next j

            For j = 0 To CType(dgResult, DataGridView).Rows.Count - 1
                ' Column 4 is amount times percentage, shaped with the integer format. For
                ' example, 1,250.00 times 0.4 gives 500. The string cell values are converted at
                ' run time for the multiplication.
                CType(dgResult, DataGridView).Rows(j).Cells(4).Value = Format(clsExtended.IsDBNumberNull(CType(dgResult, DataGridView).Rows(j).Cells(2).Value * CType(dgResult, DataGridView).Rows(j).Cells(3).Value), FinmergeIntegerFormat)
            Next j

        Catch ex As Exception
            ' Because the grid was cleared at the start, an error leaves only the rows added
            ' before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
