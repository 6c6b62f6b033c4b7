' Builds a result grid of PL rows from two source grids for one of two wizard steps, chosen by
' sWizard. PL rows of the first grid seed the result with their net debit minus credit in the
' first amount column. PL rows of the second grid are then matched to result rows by account-code
' tag and fill the second amount column. When a second-grid row has no match, it is appended with
' a zero first amount. A final pass derives each row's last figure from the two amounts, and the
' column layout differs between the two cases.
Imports DrateTix
Imports DrateTix.clsExtend
Imports Microsoft.Office.Interop
Imports System.Data.SqlTypes
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' dgResult is rebuilt from scratch on each call, while dgTB and dgTB2 are only read.
    ''' numPercentage is copied into every result row, and an unrecognised sWizard leaves dgResult
    ''' empty.
    ''' </summary>
    Public Sub gf_generateresult2(ByRef dgResult As FMerge_DataGridViewEntry, ByRef dgTB As FMerge_DataGridViewEntry _
    , ByRef dgTB2 As FMerge_DataGridViewEntry, ByVal numPercentage As Double, ByVal numPercentageInv As Double _
    , ByRef sWizard As String)

        Dim row2 As DataGridViewRow
        Dim idx As Integer
        Dim i As Integer
        Try
            'first, empty the contetns
            dgResult.Rows.Clear()

            ' Each case repeats the same seed, match and derive passes. The first case uses the
            ' Forex amount columns and an exchange rate; the second uses the plain Debit and
            ' Credit columns with no rate.
            Select Case sWizard
                Case "W_ComputationMinorityInterestPL"
                    With dgTB
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1
                                ' Rows are selected by the Tag of the Type cell, not its displayed
                                ' text, so only rows tagged exactly "PL" contribute.
                                If .Rows(idx).Cells("Type").Tag = "PL" Then
                                    dgResult.Rows.Add(1)
                                    ' When the grid keeps its trailing new-entry row, the row just
                                    ' added sits second from the end, hence Count - 2.
                                    row2 = dgResult.Rows(dgResult.Rows.Count - 2)
                                    With .Rows(idx)
                                        'account code
                                        row2.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                        row2.Cells(1).Value = .Cells("Description").Value
                                        ' Both the code and description cells carry the
                                        ' account-code tag; the matching pass against dgTB2 reads
                                        ' it from cell 1.
                                        row2.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                        row2.Cells(1).Tag = .Cells("Fin_COA_Code").Tag

                                        ' Net amount is debit minus credit. FormatNumber returns
                                        ' strings, which Visual Basic's late-bound arithmetic
                                        ' converts back to numbers for the subtraction. For
                                        ' example, a debit of 1,500 and a credit of 400 give
                                        ' 1,100.
                                        row2.Cells(2).Value = Format(FormatNumber(.Cells("Forex_Debit").Value, True) - FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)

                                        ' Column 3 starts at zero and is overwritten only if dgTB2
                                        ' holds the same account.
                                        row2.Cells(3).Value = 0

                                        ' Column 4 takes the source row's rate and column 5 the
                                        ' passed-in percentage, both in the exchange-rate format.
                                        row2.Cells(4).Value = gf_NumBoxFormatNumber(Format(CDbl(IsDBNumberNull(.Cells("Rate").Value)), FinmergeExRateDecimalFormat))
                                        row2.Cells(5).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                        row2.Cells(6).Value = 0
                                        row2.Cells(7).Value = "Result"
                                    End With
                                End If
                            Next
                            dgResult.ClearSelection()
                        End If
                    End With
                    'continue if there is another same account code with the same PL
                    Dim iOk As Integer = 0
                    With dgTB2
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1
                                If .Rows(idx).Cells("Type").Tag = "PL" Then
                                    ' Every result row is scanned, so if several rows share the
                                    ' tag, each receives the dgTB2 amount. A duplicate account in
                                    ' dgTB2 overwrites the earlier value rather than adding to it.
                                    For i = 0 To dgResult.Rows.Count - 1
                                        If .Rows(idx).Cells("Fin_COA_Code").Tag = dgResult.Rows(i).Cells(1).Tag Then
                                            With .Rows(idx)
                                                dgResult.Rows(i).Cells(3).Value = Format(FormatNumber(.Cells("Forex_Debit").Value, True) - FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)
                                            End With
                                            ' Records that this dgTB2 row matched at least one
                                            ' result row, which suppresses the append below.
                                            iOk = 1
                                        End If
                                    Next
                                    'if there is no this COAc
                                    If iOk = 0 Then
                                        ' Accounts found only in dgTB2 get a new row whose first
                                        ' amount is zero, so the later difference becomes the
                                        ' negative of the dgTB2 amount.
                                        dgResult.Rows.Add(1)
                                        row2 = dgResult.Rows(dgResult.Rows.Count - 2)
                                        With .Rows(idx)
                                            'account code
                                            row2.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                            row2.Cells(1).Value = .Cells("Description").Value
                                            row2.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                            row2.Cells(1).Tag = .Cells("Fin_COA_Code").Tag

                                            row2.Cells(2).Value = 0

                                            row2.Cells(3).Value = Format(FormatNumber(.Cells("Forex_Debit").Value, True) - FormatNumber(.Cells("Forex_Credit").Value, True), FinmergeDecimalFormat)

                                            row2.Cells(4).Value = gf_NumBoxFormatNumber(Format(CDbl(IsDBNumberNull(.Cells("Rate").Value)), FinmergeExRateDecimalFormat))
                                            row2.Cells(5).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))

                                            row2.Cells(6).Value = 0
                                            row2.Cells(7).Value = "Result"

                                        End With
                                    End If
                                End If
                                ' The reset sits outside the PL test, so each dgTB2 row starts
                                ' unflagged.
                                iOk = 0
                            Next
                            dgResult.ClearSelection()
                        End If
                    End With

                    With dgResult
                        For i = 0 To .Rows.Count - 1
                            ' Column 6 is the first amount minus the second. Continuing the
                            ' example, 1,100 from dgTB and 300 from dgTB2 give 800. The rate and
                            ' percentage columns are placed in the row but do not enter this
                            ' figure.
                            .Rows(i).Cells(6).Value = FormatNumber(CDbl(IsDBNumberNull(.Rows(i).Cells(2).Value)) - CDbl(IsDBNumberNull(.Rows(i).Cells(3).Value)), True)
                        Next
                    End With

                ' This layout has one column fewer. With no rate column, the percentage sits in
                ' column 4 and the computed figure in column 5.
                Case "W_ComputationMIPnLForPMAcqTB"
                    With dgTB
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1
                                If .Rows(idx).Cells("Type").Tag = "PL" Then
                                    dgResult.Rows.Add(1)
                                    row2 = dgResult.Rows(dgResult.Rows.Count - 2)
                                    With .Rows(idx)
                                        'account code
                                        row2.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                        row2.Cells(1).Value = .Cells("Description").Value
                                        row2.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                        row2.Cells(1).Tag = .Cells("Fin_COA_Code").Tag

                                        ' Unlike the first case, the net uses Debit and Credit
                                        ' rather than the Forex columns.
                                        row2.Cells(2).Value = Format(FormatNumber(.Cells("Debit").Value, True) - FormatNumber(.Cells("Credit").Value, True), FinmergeDecimalFormat)
                                        row2.Cells(3).Value = 0

                                        ' The percentage stored here is the multiplier read back
                                        ' in the final pass.
                                        row2.Cells(4).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                        row2.Cells(5).Value = 0
                                        row2.Cells(6).Value = "Result"
                                    End With
                                End If
                            Next
                            dgResult.ClearSelection()
                        End If
                    End With
                    'continue if there is another same account code with the same PL
                    Dim iOk As Integer = 0
                    With dgTB2
                        If .Rows.Count > 0 Then
                            For idx = 0 To .Rows.Count - 1
                                If .Rows(idx).Cells("Type").Tag = "PL" Then
                                    For i = 0 To dgResult.Rows.Count - 1
                                        ' The matching rule is the same as in the first case: rows
                                        ' are compared on the account-code tag in cell 1, and
                                        ' later dgTB2 duplicates overwrite earlier ones.
                                        If .Rows(idx).Cells("Fin_COA_Code").Tag = dgResult.Rows(i).Cells(1).Tag Then
                                            With .Rows(idx)
                                                dgResult.Rows(i).Cells(3).Value = Format(FormatNumber(.Cells("Debit").Value, True) - FormatNumber(.Cells("Credit").Value, True), FinmergeDecimalFormat)
                                            End With
                                            iOk = 1
                                        End If
                                    Next
                                    'if there is no this COAc
                                    If iOk = 0 Then
                                        dgResult.Rows.Add(1)
                                        row2 = dgResult.Rows(dgResult.Rows.Count - 2)
                                        With .Rows(idx)
                                            'account code
                                            row2.Cells(0).Value = .Cells("Fin_COA_Code").Value
                                            row2.Cells(1).Value = .Cells("Description").Value
                                            row2.Cells(0).Tag = .Cells("Fin_COA_Code").Tag
                                            row2.Cells(1).Tag = .Cells("Fin_COA_Code").Tag

                                            row2.Cells(2).Value = 0

                                            row2.Cells(3).Value = Format(FormatNumber(.Cells("Debit").Value, True) - FormatNumber(.Cells("Credit").Value, True), FinmergeDecimalFormat)

                                            row2.Cells(4).Value = gf_NumBoxFormatNumber(Format(numPercentage, FinmergeExRateDecimalFormat))
                                            row2.Cells(5).Value = 0
                                            row2.Cells(6).Value = "Result"

                                        End With
                                    End If
                                End If
                                ' The per-row flag is cleared here for the same reason as in the
                                ' first case.
                                iOk = 0
                            Next
                            dgResult.ClearSelection()
                        End If
                    End With

                    With dgResult
                        For i = 0 To .Rows.Count - 1
                            ' Column 5 is (first amount − second amount) × percentage, formatted
                            ' as a whole number. For example, 1,100 and 300 with a percentage cell
                            ' of 0.25 give 800 × 0.25 = 200.
                            .Rows(i).Cells(5).Value = Format(CDbl(IsDBNumberNull((.Rows(i).Cells(2).Value - .Rows(i).Cells(3).Value) * .Rows(i).Cells(4).Value)), FinmergeIntegerFormat)
                        Next
                    End With
            End Select

        Catch ex As Exception
            ' Any failure goes to the shared error handler. Rows already added stay in dgResult,
            ' since the grid was cleared at the start.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
