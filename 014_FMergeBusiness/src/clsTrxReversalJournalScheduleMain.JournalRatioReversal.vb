' Builds a ratio-scaled reversal journal from the trial-balance rows in dgTB and shows it, one
' line per account, in dgResult. The method validates the ratio inputs and finds a cutoff date
' from the financial-year tables. It then scans dgTB four ways: balance-sheet accounts outside
' level 51, level-51 accounts, PL accounts, and the CurrentPLPreAcq account. Each net is reversed,
' multiplied by the ratio and rounded, and level-51 and PL rows count only after the cutoff.
' Earlier rows, plus the retained earnings account's own rows, go into one combined
' retained-earnings line. gf_generateResult collects the totals in a local table,
' gf_generateReversalRatioReportData receives each contributing row's reversed amount, and the
' table is then sorted into dgResult.
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData

    ''' <summary>
    ''' Rebuilds dgResult from the rows now in dgTB. Every pass below ignores a row unless it has
    ''' both a Fin_COA_Code tag and a JournalNo tag.
    ''' </summary>
    Sub gf_generateReversalJrRatioResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dtDate As DateTimePicker, ByRef ErrorProvider As ErrorProvider, ByRef txtRatioFrom As DrateTix.FMerge_NumberBox, _
                                        ByRef txtRatioTo As DrateTix.FMerge_NumberBox, ByRef TabDetails As TabControl)
        ' i walks the rows that seed an account, and getDrIdx re-walks all of dgTB to gather every
        ' row of that account, so each seed row costs a full scan.
        Dim i As Integer, rowsTrx() As DataRow, dtblTrx As DataTable, getDrIdx As Integer, period As Integer
        Try
            Dim strSQL As String, ds As DataSet, minStartDate As String = ""
            Dim rows() As DataRow, debit As Double, credit As Double
            Dim rows2() As DataRow, debit2 As Double, credit2 As Double
            Dim rows4() As DataRow, debit4 As Double, credit4 As Double
            Dim rows5() As DataRow, debit5 As Double
            Dim credit6 As Double, credit9 As Double, credit10 As Double, credit10a As Double
            Dim dtbl As DataTable, drw As DataView, _row As DataGridViewRow
            Dim ratio As Double = 0

            ' The period code of the chosen date selects the financial year used by both cutoff
            ' queries below.
            period = clsExtended.gf_Period(dtDate.Value)

            ' Validation runs before anything is cleared, so a rejected ratio leaves the previous
            ' result grid on screen.
            If gf_Validate(ErrorProvider, txtRatioFrom, txtRatioTo, TabDetails) = False Then
                Exit Sub
            End If

            ' The ratio is the from value divided by the to value, so 3 and 4 give 0.75, and every
            ' reversed amount below is multiplied by it.
            ratio = clsExtended.IsDBNumberNull(txtRatioFrom.Text) / clsExtended.IsDBNumberNull(txtRatioTo.Text)

            ' The cutoff is the latest EndDate among the group's financial years coded below the
            ' year that holds the period. Style 106 returns it as text with day, month name and
            ' year, which CDate parses later. Single quotes in the company code are doubled before
            ' it goes into the SQL text.
            strSQL = "SELECT CONVERT(char(20), MAX(EndDate), 106) FROM M_Year WITH (NOLOCK)" & _
                                " WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND" & _
                                "       Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                "                        WHERE Fin_Period_Code = '" & period & "')"
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' MAX returns one row even when no earlier year exists, and that row
                            ' holds NULL. That case has to reach the empty-length check below for
                            ' the fallback to run.
                            minStartDate = clsExtended.IsDBStrNull(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With
            If minStartDate.Length = 0 Then
                ' With no earlier year, the cutoff becomes the day before the current year's
                ' StartDate, and the DATEDIFF/DATEADD pair drops the time part. A year that starts
                ' on the first of a month gives the last day of the previous month. If this query
                ' also returns no row, minStartDate stays empty, and the first CDate on it raises
                ' and ends in the Catch.
                strSQL = "SELECT CONVERT(char(20), DATEADD(day,DATEDIFF(day,0, StartDate)-1,0), 106)" & _
                         " FROM M_Year WITH (NOLOCK)" & _
                         " WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                         "                        WHERE Fin_Period_Code = '" & period & "')"
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                minStartDate = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            ' The grid is emptied only after validation and both cutoff queries have run without
            ' error.
            dgResult.Rows.Clear()

            ' This is the working table, one line per account. Each case below searches it by
            ' Fin_COA_Code before building a total, and its rows, sorted, become the result grid
            ' at the end.
            dtblTrx = New DataTable
            With dtblTrx
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            ' The class-level table is emptied on each run, before any of the per-row
            ' gf_generateReversalRatioReportData calls below.
            dtblReversalJrRatio.Rows.Clear()
            'RE behind TB
            With dgTB
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Comparing with an empty string keeps only non-empty tags, because any
                        ' non-empty string sorts greater.
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) > "" Then
                            'T/T-RE
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Type").Value) = "BS" Then
                                ' First case: balance-sheet rows whose level-one code is not 51,
                                ' totalled over all dates with no cutoff test.
                                If .Rows(i).Cells("COA_LevelOne_Code").Value <> "51" Then
                                    ' Every case searches dtblTrx first. Once a line for the
                                    ' account exists, later rows of that account, or later cases
                                    ' on the same row, add nothing more.
                                    rows = dtblTrx.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                    If rows.Length = 0 Then
                                        debit = 0
                                        For getDrIdx = 0 To .Rows.Count - 1
                                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                    ' debit accumulates the account's net (Debit minus
                                                    ' Credit) across every matching row. credit holds
                                                    ' only the current row's net with its sign flipped,
                                                    ' and that amount goes to
                                                    ' gf_generateReversalRatioReportData with the ratio
                                                    ' and the seed account.
                                                    debit = debit + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                    credit = 0
                                                    credit = credit + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                    credit = credit * -1

                                                    gf_generateReversalRatioReportData(credit, dgTB, getDrIdx, ratio, .Rows(i).Cells("Fin_COA_Code").Tag)
                                                End If
                                            End If
                                        Next

                                        ' The account total is reversed, scaled and rounded to
                                        ' whole units. At ratio 0.75, rows of debit 1000 and
                                        ' credit 200 net 800 and give -600. Math.Round without a
                                        ' mode rounds halves to even, so a net of 101 at ratio 0.5
                                        ' becomes -50.5 and then -50.
                                        debit = debit * -1
                                        debit = debit * ratio
                                        debit = Math.Round(debit, 0)

                                        ' gf_generateResult gets the rounded total and the seed
                                        ' row index i, not the last matching row.
                                        gf_generateResult(debit, dtblTrx, dgTB, i)
                                    End If
                                End If
                            End If

                            'TB-RE (gain 51)
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Type").Value) = "BS" Then
                                ' Second case: level-one code 51 accounts other than the retained
                                ' earnings account, counted only for journal dates after the
                                ' cutoff. Rows of these accounts dated on or before the cutoff are
                                ' folded into retained earnings further down.
                                If .Rows(i).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows(i).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        ' CDate parses both the cell value and the style 106
                                        ' cutoff text. A value that cannot be converted raises an
                                        ' error, and the whole run ends in the Catch.
                                        If CDate(.Rows(i).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                            rows2 = dtblTrx.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                            If rows2.Length = 0 Then
                                                debit2 = 0
                                                For getDrIdx = 0 To .Rows.Count - 1
                                                    If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                                        clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                                        ' The inner filters repeat the seed row's tests, so
                                                        ' only rows with the same account, level and date
                                                        ' window add to the total.
                                                        If .Rows(getDrIdx).Cells("COA_LevelOne_Code").Value = "51" Then
                                                            If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                                                If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                                                    If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                                        debit2 = debit2 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                                        credit2 = 0
                                                                        credit2 = credit2 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                                        credit2 = credit2 * -1

                                                                        gf_generateReversalRatioReportData(credit2, dgTB, getDrIdx, ratio, .Rows(i).Cells("Fin_COA_Code").Tag)
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                                ' These are the same reverse, scale and round steps
                                                ' as in the first case.
                                                debit2 = debit2 * -1
                                                debit2 = debit2 * ratio
                                                debit2 = Math.Round(debit2, 0)

                                                gf_generateResult(debit2, dtblTrx, dgTB, i)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            'PL/TB-RE
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Type").Value) = "PL" Then
                                ' Third case: profit and loss rows dated after the cutoff.
                                If CDate(.Rows(i).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                    rows4 = dtblTrx.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                    If rows4.Length = 0 Then
                                        debit4 = 0
                                        For getDrIdx = 0 To .Rows.Count - 1
                                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                                ' This is a late-bound comparison with the number
                                                ' 59, so the level-one code is compared as a number.
                                                ' If every row of a PL account has a code of 59 or
                                                ' below, debit4 stays 0 and gf_generateResult is
                                                ' still called with that zero.
                                                If .Rows(getDrIdx).Cells("COA_LevelOne_Code").Value > 59 Then
                                                    If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                                        If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                            debit4 = debit4 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                            credit4 = 0
                                                            credit4 = credit4 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                            credit4 = credit4 * -1

                                                            gf_generateReversalRatioReportData(credit4, dgTB, getDrIdx, ratio, .Rows(i).Cells("Fin_COA_Code").Tag)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next

                                        debit4 = debit4 * -1
                                        debit4 = debit4 * ratio
                                        debit4 = Math.Round(debit4, 0)

                                        gf_generateResult(debit4, dtblTrx, dgTB, i)
                                    End If
                                End If
                            End If

                            'PL pre acq/TB
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Type").Value) = "PL" Then
                                ' Fourth case, for the CurrentPLPreAcq account only. It runs after
                                ' the PL case on the same row and searches dtblTrx again, so it
                                ' adds a line only when the PL case left none for this account.
                                If .Rows(i).Cells("Fin_COA_Code").Tag = CurrentPLPreAcq Then
                                    If CDate(.Rows(i).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                        rows5 = dtblTrx.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                        If rows5.Length = 0 Then
                                            debit5 = 0
                                            For getDrIdx = 0 To .Rows.Count - 1
                                                If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                                    clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                        If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                                            ' Unlike the third case, there is no level-one
                                                            ' filter here. The per-row detail calls are made in
                                                            ' a separate pass after the total is recorded.
                                                            debit5 = debit5 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            debit5 = debit5 * -1
                                            debit5 = debit5 * ratio
                                            debit5 = Math.Round(debit5, 0)

                                            gf_generateResult(debit5, dtblTrx, dgTB, i)

                                            'PL/TB
                                            For getDrIdx = 0 To .Rows.Count - 1
                                                ' A second pass over the same rows and date window
                                                ' sends each row's reversed net to
                                                ' gf_generateReversalRatioReportData.
                                                If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                                    clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag = .Rows(i).Cells("Fin_COA_Code").Tag Then
                                                        If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) > CDate(minStartDate) Then
                                                            credit9 = 0
                                                            credit9 = credit9 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                                            credit9 = credit9 * -1

                                                            gf_generateReversalRatioReportData(credit9, dgTB, getDrIdx, ratio, .Rows(i).Cells("Fin_COA_Code").Tag)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' The retained earnings line is built only if no case above has already put
            ' gRetainedEarning into dtblTrx.
            rowsTrx = dtblTrx.Select("Fin_COA_Code = '" & gRetainedEarning & "'")
            If rowsTrx.Length = 0 Then
                'open
                credit6 = 0
                With dgTB
                    If .Rows.Count > 0 Then
                        For getDrIdx = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                ' Rows of the retained earnings account count in full, whatever
                                ' their date.
                                If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag = gRetainedEarning Then
                                    'TB
                                    credit6 = credit6 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                    ' credit is reused here as the per-row reversed amount for the
                                    ' detail call, which is tagged with gRetainedEarning.
                                    credit = 0
                                    credit = credit + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                    credit = credit * -1

                                    gf_generateReversalRatioReportData(credit, dgTB, getDrIdx, ratio, gRetainedEarning)
                                End If
                            End If
                        Next
                    End If
                End With

                'PL
                With dgTB
                    If .Rows.Count > 0 Then
                        For getDrIdx = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                ' PL rows dated on or before the cutoff, whatever their account,
                                ' add to the retained earnings total. These are exactly the PL
                                ' rows that the third case skipped.
                                If .Rows(getDrIdx).Cells("Type").Value = "PL" Then
                                    If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) <= CDate(minStartDate) Then
                                        credit6 = credit6 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                'during re-TB
                With dgTB
                    If .Rows.Count > 0 Then
                        For getDrIdx = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                ' Level-51 accounts other than retained earnings add their rows up
                                ' to and including the cutoff, covering the dates the second case
                                ' left out.
                                If .Rows(getDrIdx).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) <= CDate(minStartDate) Then
                                            credit6 = credit6 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                ' For example, a retained earnings net of -5000, an earlier PL net of 2000 and an
                ' earlier level-51 net of 0 sum to -3000. Reversed, that is 3000, and at ratio
                ' 0.75 it becomes 2250.
                credit6 = credit6 * -1
                credit6 = credit6 * ratio
                credit6 = Math.Round(credit6, 0)

                ' This combined total is passed with index 0 and with the account given
                ' explicitly, instead of a seed row.
                gf_generateResult(credit6, dtblTrx, dgTB, 0, gRetainedEarning)

                'RE behind TB
                With dgTB
                    If .Rows.Count > 0 Then
                        For getDrIdx = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                ' Detail rows for the earlier PL and level-51 amounts are sent
                                ' after the total. Each is tagged with gRetainedEarning rather
                                ' than with its own account.
                                If .Rows(getDrIdx).Cells("Type").Value = "PL" Then
                                    If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) <= CDate(minStartDate) Then
                                        credit10 = 0
                                        credit10 = credit10 + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                        credit10 = credit10 * -1

                                        gf_generateReversalRatioReportData(credit10, dgTB, getDrIdx, ratio, gRetainedEarning)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                'TB-RE (gain 51)
                With dgTB
                    If .Rows.Count > 0 Then
                        For getDrIdx = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("Fin_COA_Code").Tag) > "" And _
                                clsExtended.IsDBStrNull(.Rows(getDrIdx).Cells("JournalNo").Tag) > "" Then
                                If .Rows(getDrIdx).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows(getDrIdx).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        If CDate(.Rows(getDrIdx).Cells("JournalDate").Value) <= CDate(minStartDate) Then
                                            credit10a = 0
                                            credit10a = credit10a + clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(getDrIdx).Cells("Credit").Value)
                                            credit10a = credit10a * -1

                                            gf_generateReversalRatioReportData(credit10a, dgTB, getDrIdx, ratio, gRetainedEarning)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If

            ' If dtblTrx has no rows, dtbl stays a new empty table and the result grid stays
            ' empty.
            dtbl = New DataTable
            With dtblTrx
                If .Rows.Count > 0 Then
                    ' The clone is replaced at once by the sorted copy. The DataView orders the
                    ' rows by COA_Code as text, and ToTable copies them in that order.
                    dtbl = .Clone
                    drw = New DataView(dtblTrx)
                    drw.Sort = "COA_Code"
                    dtbl = drw.ToTable("")
                End If
            End With

            With dtbl
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows.Add(1) appends one row. Count - 2 picks that row only while the
                        ' grid keeps its trailing new-row line in last place.
                        dgResult.Rows.Add(1)
                        _row = dgResult.Rows(dgResult.Rows.Count - 2)
                        _row.Cells(0).Value = dtbl.Rows(i).Item("COA_Code")
                        _row.Cells(1).Value = dtbl.Rows(i).Item("Description")
                        ' Both text cells carry Fin_COA_Code in Tag, so the account key can be
                        ' read from either column.
                        _row.Cells(0).Tag = dtbl.Rows(i).Item("Fin_COA_Code")
                        _row.Cells(1).Tag = dtbl.Rows(i).Item("Fin_COA_Code")
                        ' Debit and Credit are whatever gf_generateResult stored, shown through
                        ' FinmergeIntegerFormat.
                        _row.Cells(2).Value = Format(clsExtended.IsDBNumberNull(dtbl.Rows(i).Item("Debit")), FinmergeIntegerFormat)
                        _row.Cells(3).Value = Format(clsExtended.IsDBNumberNull(dtbl.Rows(i).Item("Credit")), FinmergeIntegerFormat)
                    Next
                End If
            End With
        Catch ex As Exception
            ' Every exception, including failed date conversions and query errors, goes to the
            ' shared handler. Rows already added to dgResult stay there.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
