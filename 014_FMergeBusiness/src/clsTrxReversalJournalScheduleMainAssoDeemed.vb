Imports DrateTix

Partial Public Class clsTrxReversalJournalScheduleMain

    ''' <summary>
    ''' Records, for the associates deemed-disposal report, one reversal line per journal line:
    ''' the journal line's own account and amount under the account sFinTargetCOA it is reversed
    ''' to, with dbTarget as the reversal. Returns False only when an exception occurs.
    ''' </summary>
    Private Function gf_generateReversalAssoDeemedReportData(ByRef dbTarget As Double, ByRef dgTB As FMerge_DataGridViewEntry, ByRef iDGVRowIndex As Integer, ByVal sFinTargetCOA As String) As Boolean
        gf_generateReversalAssoDeemedReportData = True
        Try
            ' A zero amount adds no report row.
            If dbTarget = 0 Then Return True

            Dim sCOACode As String = ""
            Dim sAccDesc As String = ""
            Dim dsCOA As DataSet = pclsChartOfAccount.gf_RetrieveRecord(sFinTargetCOA, "All")
            If dsCOA IsNot Nothing AndAlso dsCOA.Tables.Count > 0 AndAlso dsCOA.Tables(0).Rows.Count > 0 Then
                sCOACode = IsDBStrNull(dsCOA.Tables(0).Rows(0)("COA_Code"))
                sAccDesc = IsDBStrNull(dsCOA.Tables(0).Rows(0)("Description"))
            End If

            With dgTB.Rows(iDGVRowIndex)
                Dim dOriAmt As Double = IsDBNumberNull(.Cells("Debit").Value) - IsDBNumberNull(.Cells("Credit").Value)
                Dim newRow As DataRow = dtblReversalAssociatesDeemed.NewRow
                newRow("Fin_COA_Code") = sFinTargetCOA
                newRow("COA_Code") = sCOACode
                newRow("Description") = sAccDesc
                newRow("JournalNo") = .Cells("JournalNo").Value
                newRow("Fin_DetailCOA_Code") = .Cells("Fin_COA_Code").Tag
                newRow("Detail_COA_Code") = .Cells("Fin_COA_Code").Value
                newRow("Detail_Description") = .Cells("Description").Value
                newRow("Ori_Amt") = FormatNumber(dOriAmt, False)
                newRow("RatioAmt") = 1
                newRow("Reversal_Amt") = FormatNumber(dbTarget, False)
                newRow("GroupType") = "A"
                newRow("Level") = "2"
                dtblReversalAssociatesDeemed.Rows.Add(newRow)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_generateReversalAssoDeemedReportData = False
        End Try
    End Function

End Class
