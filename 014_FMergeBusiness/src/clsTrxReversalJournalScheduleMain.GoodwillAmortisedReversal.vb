' Scales the trial-balance journal lines of a selected account by a from/to ratio and builds
' reversal entries from them. gf_generateReversalGWAmortisedResult validates the inputs and totals
' the account's net debit across the trial-balance grid. It hands the negated total, and then the
' same amount with the opposite sign against the account chosen in cboInvestmentAssociates, to
' gf_generateResult. It then records each contributing journal line in the class-level
' dtblReversalGWAmortised through gf_generateReversalGWAmortisedReportData, and finally copies the
' summary table into the result grid. The report-data routines skip a line already recorded by
' filtering on account, detail account, journal number, grid row and formatted amount.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports FMergeMain
Imports MelbeTor
Imports FMergeControl
Imports Microsoft.Office.Interop

Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData

#Region "Private function"

    ''' <summary>
    ''' Adds one line to dtblTable for grid row iDGVRowIndex with Reversal_Amt set to numCompute and
    ''' Ori_Amt set to its negation. A zero amount adds nothing. Without sSpecialAccCode, both the
    ''' account and detail fields come from the grid row. With it, the account fields come from the
    ''' chart of accounts and only the detail fields come from the row. Errors are passed to
    ''' gclsError and not rethrown, so the caller cannot tell whether a row was added.
    ''' </summary>
    Private Sub gf_generateReversalReportData(ByRef numCompute As Double, ByRef dgTB As FMerge_DataGridViewEntry, ByRef iDGVRowIndex As Integer, ByRef dtblTable As DataTable, Optional ByRef sSpecialAccCode As String = "")
        Try
            If numCompute <> 0 Then
                Dim sFinCOA, sCOACode, sAccDesc As String
                Dim sFinDetailCOA, sDetailCOACode, sDetailAccDesc As String
                Dim sJournalNo As String

                sFinCOA = "0"
                sCOACode = ""
                sAccDesc = ""
                sFinDetailCOA = "0"
                sDetailCOACode = ""
                sDetailAccDesc = ""
                sJournalNo = ""

                With dgTB
                    If sSpecialAccCode = "" Then
                        sFinCOA = .Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                        sCOACode = .Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                        sAccDesc = .Rows(iDGVRowIndex).Cells("Description").Value

                        sFinDetailCOA = .Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                        sDetailCOACode = .Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                        sDetailAccDesc = .Rows(iDGVRowIndex).Cells("Description").Value
                    Else
                        ' If the lookup returns no table or no row, the account and detail fields
                        ' keep their defaults ("0" and empty), and a line is still added below
                        ' with those values.
                        Dim dsTmp As DataSet = pclsChartOfAccount.gf_RetrieveRecord(sSpecialAccCode, "All")

                        If dsTmp.Tables.Count > 0 Then
                            If dsTmp.Tables(0).Rows.Count > 0 Then
                                sFinCOA = dsTmp.Tables(0).Rows(0).Item("Fin_COA_Code")
                                sCOACode = dsTmp.Tables(0).Rows(0).Item("COA_Code")
                                sAccDesc = dsTmp.Tables(0).Rows(0).Item("Description")

                                sFinDetailCOA = .Rows(iDGVRowIndex).Cells("Fin_COA_Code").Tag
                                sDetailCOACode = .Rows(iDGVRowIndex).Cells("Fin_COA_Code").Value
                                sDetailAccDesc = .Rows(iDGVRowIndex).Cells("Description").Value
                            End If
                        End If
                    End If
                    sJournalNo = .Rows(iDGVRowIndex).Cells("JournalNo").Value

                    ' The key includes the grid row, so only the same journal line is skipped,
                    ' and the amount as formatted text with no decimals, so it must be built
                    ' exactly like the value stored in Reversal_Amt below.
                    Dim dRow() As DataRow = dtblTable.Select("Fin_COA_Code='" & sFinCOA & "' AND " & _
                                                            "Fin_DetailCOA_Code = '" & sFinDetailCOA & "' AND " & _
                                                            "JournalNo='" & sJournalNo & "' AND RowIndex = " & iDGVRowIndex & " AND " & _
                                                            "Reversal_Amt ='" & FormatNumber(numCompute, False) & "'")

                    If dRow.Length = 0 Then
                        Dim newRow As DataRow
                        Dim dAmt As Double

                        ' For example, numCompute 300 stores Ori_Amt as the text -300 and
                        ' Reversal_Amt as the text 300.
                        dAmt = numCompute * (-1)

                        newRow = dtblTable.NewRow

                        With newRow
                            .Item("Fin_COA_Code") = sFinCOA
                            .Item("COA_Code") = sCOACode
                            .Item("Description") = sAccDesc
                            .Item("JournalNo") = sJournalNo
                            .Item("RowIndex") = iDGVRowIndex

                            .Item("Fin_DetailCOA_Code") = sFinDetailCOA
                            .Item("Detail_COA_Code") = sDetailCOACode
                            .Item("Detail_Description") = sDetailAccDesc

                            .Item("Ori_Amt") = FormatNumber(dAmt, False)
                            .Item("Reversal_Amt") = FormatNumber(numCompute, False)

                            .Item("GroupType") = "A"
                            .Item("Level") = "2"
                        End With

                        dtblTable.Rows.Add(newRow)
                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when validation fails, when a journal line cannot be recorded, or when an
    ''' exception occurs. Otherwise it returns True with dgResult refilled. On a failure part-way
    ''' through, dgResult and dtblReversalGWAmortised can already hold part of the run's output.
    ''' </summary>
    Public Function gf_generateReversalGWAmortisedResult(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                         ByRef dgResult As FMerge_DataGridViewEntry, _
                                                         ByRef dgTB As FMerge_DataGridViewEntry, _
                                                         ByRef cboGoodwill As FMerge_LookUp, _
                                                         ByRef txtRatioFrom As FMerge_NumberBox, _
                                                         ByRef txtRatioTo As FMerge_NumberBox, _
                                                         ByRef TabDetails As TabControl, _
                                                         ByRef cboInvestmentAssociates As FMerge_LookUp) As Boolean
        ' The function starts out True, and only the isFailed label or the handler below turns it
        ' False.
        gf_generateReversalGWAmortisedResult = True

        Try
            ErrorProvider.Clear()
            Dim dRatio As Double
            dRatio = 0
            dgResult.Rows.Clear()

            Dim dtblGoodWill As DataTable
            dtblGoodWill = New DataTable

            ' Summary table handed to gf_generateResult and later copied into dgResult. It is
            ' local, so it starts empty on every call.
            With dtblGoodWill
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            ' The ratio below is computed only after gf_Validate passes.
            If gf_Validate(ErrorProvider, txtRatioFrom, txtRatioTo, cboGoodwill, cboInvestmentAssociates, TabDetails) = False Then
                GoTo isFailed
            End If

            ' For example, 30 in txtRatioFrom and 100 in txtRatioTo give 0.3.
            dRatio = (IsDBNumberNull(txtRatioFrom.Text) / IsDBNumberNull(txtRatioTo.Text))

            ' Cleared on every run so that the duplicate check in
            ' gf_generateReversalGWAmortisedReportData compares only against lines recorded by
            ' this run.
            dtblReversalGWAmortised.Rows.Clear()


            With dgTB
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Only rows whose account and journal-number tags are both non-empty take
                        ' part, both here and in the inner loops.
                        If IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) > "" And IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) > "" Then

                            If .Rows(i).Cells("Fin_COA_Code").Tag = cboGoodwill.Text("Fin_COA_Code") Then
                                'Check exist record
                                Dim foundRow() As DataRow
                                ' An account already present in dtblGoodWill is not totalled
                                ' again. Only the gf_generateResult calls below put rows into that
                                ' table.
                                foundRow = dtblGoodWill.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If foundRow.Length = 0 Then
                                    Dim dGWDebit As Double
                                    dGWDebit = 0
                                    For j As Integer = 0 To .Rows.Count - 1
                                        If IsDBStrNull(.Rows(j).Cells("Fin_COA_Code").Tag) > "" And IsDBStrNull(.Rows(j).Cells("JournalNo").Tag) > "" Then
                                            If .Rows(j).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                ' The running total is rounded after every addition,
                                                ' using Math.Round's default banker's rounding. With
                                                ' ratio 0.5 and two rows of debit 1, each step gives
                                                ' 0.5, which rounds to 0, so the total is 0 rather
                                                ' than 1. Each line in dtblReversalGWAmortised is
                                                ' rounded separately when formatted, so those lines
                                                ' need not add up to this total.
                                                dGWDebit = dGWDebit + ((IsDBNumberNull(.Rows(j).Cells("Debit").Value) - IsDBNumberNull(.Rows(j).Cells("Credit").Value)) * dRatio)
                                                dGWDebit = System.Math.Round(dGWDebit, 0)
                                            End If
                                        End If
                                    Next
                                    ' A net debit of 1,000 at ratio 0.3 gives 300 here, which
                                    ' becomes -300 for the goodwill account and +300 again for the
                                    ' investment-in-associates account.
                                    dGWDebit = dGWDebit * (-1)
                                    gf_generateResult(dGWDebit, dtblGoodWill, dgTB, i, "")

                                    Dim dInvAssocDebit As Double
                                    dInvAssocDebit = dGWDebit * (-1)
                                    gf_generateResult(dInvAssocDebit, dtblGoodWill, dgTB, i, cboInvestmentAssociates.Text("Fin_COA_Code"))

                                    ' Second pass over the same rows. Each matching journal line
                                    ' is recorded with its own net amount, and the ratio is
                                    ' applied inside the called function rather than here.
                                    For J As Integer = 0 To .Rows.Count - 1
                                        If IsDBStrNull(.Rows(J).Cells("Fin_COA_Code").Tag) > "" And IsDBStrNull(.Rows(J).Cells("JournalNo").Tag) > "" Then
                                            If .Rows(J).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                Dim dInvAssocAmt As Double
                                                dInvAssocAmt = 0

                                                ' The amount is reset for every row, so it is that
                                                ' single row's net debit, never a running sum.
                                                dInvAssocAmt = dInvAssocAmt + (IsDBNumberNull(.Rows(J).Cells("Debit").Value) - IsDBNumberNull(.Rows(J).Cells("Credit").Value))

                                                If gf_generateReversalGWAmortisedReportData(dInvAssocAmt, dgTB, J, dRatio) = False Then
                                                    GoTo isFailed
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            'Populate data into grid
            With dtblGoodWill
                ' dgResult was cleared at the start, so it shows only this run's summary.
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        Dim NewRow As DataGridViewRow
                        dgResult.Rows.Add()
                        ' Count - 2 picks the row just added only while the grid shows its
                        ' trailing new-row line, because Rows.Add inserts above that line.
                        NewRow = dgResult.Rows(dgResult.Rows.Count - 2)
                        With NewRow
                            .Cells(Fin_COA_Code).Value = dtblGoodWill.Rows(i).Item("COA_Code")
                            .Cells(Description).Value = dtblGoodWill.Rows(i).Item("Description")
                            .Cells(Fin_COA_Code).Tag = dtblGoodWill.Rows(i).Item("Fin_COA_Code")
                            .Cells(Description).Tag = dtblGoodWill.Rows(i).Item("Fin_COA_Code")
                            .Cells(Debit).Value = Format(IsDBNumberNull(dtblGoodWill.Rows(i).Item("Debit")), FinmergeIntegerFormat)
                            .Cells(Credit).Value = Format(IsDBNumberNull(dtblGoodWill.Rows(i).Item("Credit")), FinmergeIntegerFormat)
                        End With
                    Next
                End If
            End With

            ' Leaves before the isFailed label so that the success path keeps its True result.
            Exit Function
isFailed:
            gf_generateReversalGWAmortisedResult = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_generateReversalGWAmortisedResult = False
        End Try
    End Function

    ''' <summary>
    ''' Records grid row iDGVRowIndex in dtblReversalGWAmortised with its net amount, the ratio
    ''' used, and the negated scaled amount. numCompute only decides whether anything is recorded,
    ''' because the stored amount is recomputed from the row's Debit and Credit. Returns False only
    ''' when an exception occurs.
    ''' </summary>
    Private Function gf_generateReversalGWAmortisedReportData(ByRef numCompute As Double, ByRef dgTB As FMerge_DataGridViewEntry, ByRef iDGVRowIndex As Integer, ByRef numRatio As Double) As Boolean
        gf_generateReversalGWAmortisedReportData = True

        Try
            If numCompute <> 0 Then
                Dim sFinCOA, sCOACode, sAccDesc As String
                Dim sFinDetailCOA, sDetailCOACode, sDetailAccDesc As String
                Dim sJournalNo As String
                Dim dOriAmt As Double

                sFinCOA = "0"
                sCOACode = ""
                sAccDesc = ""
                sFinDetailCOA = "0"
                sDetailCOACode = ""
                sDetailAccDesc = ""
                sJournalNo = ""
                dOriAmt = 0

                With dgTB
                    With .Rows(iDGVRowIndex)
                        sFinCOA = .Cells("Fin_COA_Code").Tag
                        sCOACode = .Cells("Fin_COA_Code").Value
                        sAccDesc = .Cells("Description").Value
                        ' The detail account is the row's own account, so both account columns
                        ' hold the same values in every line this function adds.
                        sFinDetailCOA = .Cells("Fin_COA_Code").Tag
                        sDetailCOACode = .Cells("Fin_COA_Code").Value
                        sDetailAccDesc = .Cells("Description").Value
                        sJournalNo = .Cells("JournalNo").Value
                        dOriAmt = IsDBNumberNull(.Cells("Debit").Value) - IsDBNumberNull(.Cells("Credit").Value)
                    End With
                    ' Duplicates are matched on account, journal, grid row and amount, so a
                    ' journal line recorded already is skipped when its account is totalled
                    ' again, while another line with the same whole amount is still recorded.
                    Dim dRow() As DataRow = dtblReversalGWAmortised.Select("Fin_COA_Code='" & sFinCOA & "' AND " & _
                                                                            "Fin_DetailCOA_Code = '" & sFinDetailCOA & "' AND " & _
                                                                            "JournalNo='" & sJournalNo & "' AND RowIndex = " & iDGVRowIndex & " AND " & _
                                                                            "Ori_Amt ='" & FormatNumber(dOriAmt, False) & "'")
                    If dRow.Length = 0 Then
                        Dim newRow As DataRow

                        newRow = dtblReversalGWAmortised.NewRow

                        newRow("Fin_COA_Code") = sFinCOA
                        newRow("COA_Code") = sCOACode
                        newRow("Description") = sAccDesc
                        newRow("JournalNo") = sJournalNo
                        newRow("RowIndex") = iDGVRowIndex

                        newRow("Fin_DetailCOA_Code") = sFinDetailCOA
                        newRow("Detail_COA_Code") = sDetailCOACode
                        newRow("Detail_Description") = sDetailAccDesc

                        newRow("Ori_Amt") = FormatNumber(dOriAmt, False)
                        newRow("RatioAmt") = numRatio

                        ' For example, net debit 1,000 at ratio 0.3 stores Ori_Amt as the text
                        ' 1,000, RatioAmt 0.3, and Reversal_Amt as the text -300, all with no
                        ' decimal places.
                        newRow("Reversal_Amt") = FormatNumber(dOriAmt * numRatio * (-1), False)

                        newRow("GroupType") = "A"
                        newRow("Level") = "2"

                        dtblReversalGWAmortised.Rows.Add(newRow)
                    End If
                End With
            End If

        Catch ex As Exception
            ' The error is reported, and the False result makes the caller jump to its failure
            ' path.
            gclsError.gf_ErrorHandler(ex, True)
            gf_generateReversalGWAmortisedReportData = False
        End Try
    End Function

#End Region

End Class
