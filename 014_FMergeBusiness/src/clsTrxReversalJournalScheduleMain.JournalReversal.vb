' Builds a reversal journal from the journal lines in the trial-balance grid dgTB, using a cutoff
' date read from the year tables. Each account's lines are summed as debit minus credit and the
' sign is flipped. The flipped total goes through gf_generateResult into a local summary table,
' and each flipped line goes through gf_generateReversalReportData into the class table
' dtblReversalJr. Balance-sheet accounts outside level-one code 51 are reversed at every date.
' Code 51 and PL accounts are reversed only for journals after the cutoff, and their earlier
' journals are folded into one retained-earnings amount. The summary is then sorted by COA_Code
' and copied into dgResult.
Imports FRS = FmergeReport.SharedClass
Imports FMSC = FMergeControl.SharedClass
Imports System.Data.SqlClient
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports System.Xml.Serialization

Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData

#Region "Reversal Journal"

#Region "  Methods"

    ''' <summary>
    ''' dgTB is read only through the Tag of Fin_COA_Code and JournalNo and the Type,
    ''' COA_LevelOne_Code, JournalDate, Debit and Credit cells; dtDate picks the period whose cutoff
    ''' splits the lines into before and after.
    ''' </summary>
    Public Sub gf_generateReversalJrResult(ByRef dgResult As FMerge_DataGridViewEntry, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker)

        Dim sSQL As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim iIntRow As Integer
        Dim iIntLoop As Integer
        Dim dtblResult As DataTable
        Dim iPeriod As Integer
        Dim sDate As String = ""
        ' Each pair of a running total and a DataRow array serves one account class: the total
        ' builds the summary amount and the array holds the duplicate check against dtblResult;
        ' the sb/spPLC/dPLC/spPLEnd/dPLOB values hold one line's flipped amount.
        Dim dRev As Double
        Dim arrDRev As DataRow()
        Dim sbRev As Double
        Dim iPL As Double
        Dim arrIPL As DataRow()
        Dim dPL As Double
        Dim arrDPL As DataRow()
        Dim spPL As Double
        Dim arrSPPL As DataRow()
        Dim spPLC As Double
        Dim dPLC As Double
        Dim sbPL As Double
        Dim spPLEnd As Double
        Dim dPLOB As Double


        Try
            ' The period code from clsExtended.gf_Period is put into both queries as a quoted
            ' literal.
            iPeriod = clsExtended.gf_Period(dtDate.Value)

            ' The cutoff is the latest EndDate among this group's years whose Fin_Year_Code is
            ' below that of the year holding iPeriod, written as text in style 106. Apostrophes in
            ' gCompanyCode are doubled so the value stays inside its literal.
            sSQL = "SELECT CONVERT(char(20), MAX(EndDate), 106) FROM M_Year WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                   "      Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                   "                       WHERE Fin_Period_Code = '" & iPeriod & "')"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)

                    ' MAX over no rows still returns one row holding NULL, so the DBNull test is
                    ' what leaves sDate empty when no earlier year exists.
                    If dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0).Item(0)) Then
                        sDate = dt.Rows(0).Item(0)
                    End If
                    dt = Nothing

                End If
            End With
            ds = Nothing

            ' With no earlier year, the cutoff becomes the day before the current year's
            ' StartDate. DATEDIFF from day 0 minus one, added back to day 0, drops any time part
            ' and steps back a day, so any time on a start day gives midnight of the day before.
            If sDate.Length = 0 Then
                sSQL = "SELECT CONVERT(char(20), DATEADD(day,DATEDIFF(day,0, StartDate)-1,0), 106) FROM M_Year WITH (NOLOCK) " & _
                    "WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                       WHERE Fin_Period_Code = '" & iPeriod & "')"

                ds = clsConnection.gf_ExecuteDataset(sSQL)
                With ds
                    If .Tables.Count > 0 Then
                        dt = .Tables(0)

                        If dt.Rows.Count > 0 Then
                            sDate = dt.Rows(0).Item(0)
                        End If
                        dt = Nothing

                    End If
                End With
                ds = Nothing
            End If



            ' The result grid is emptied before the refill, so a second run does not append to the
            ' first.
            dgResult.Rows.Clear()

            ' Local summary table: one row per account is expected, and the Select guards below
            ' test it by Fin_COA_Code.
            dtblResult = New DataTable
            With dtblResult
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            ' dtblReversalJr is class state shared with gf_generateReversalReportData; clearing it
            ' here keeps detail lines from earlier runs out of this one.
            dtblReversalJr.Rows.Clear()

            With dgTB
                If .Rows.Count > 0 Then
                    For iIntRow = 0 To .Rows.Count - 1

                        ' Rows without both an account Tag and a journal Tag are skipped here and
                        ' in every inner loop, so they never add to a total. A string compared >
                        ' "" is true only when it is non-empty.
                        If clsExtended.IsDBStrNull(dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag) > "" And _
                           clsExtended.IsDBStrNull(dgTB.Rows(iIntRow).Cells("JournalNo").Tag) > "" Then
                            If clsExtended.IsDBStrNull(dgTB.Rows(iIntRow).Cells("Type").Value) = "BS" Then
                                ' Balance-sheet accounts other than level-one code 51 are reversed
                                ' over all dates, with no cutoff test.
                                If dgTB.Rows(iIntRow).Cells("COA_LevelOne_Code").Value <> "51" Then
                                    ' The account is summed only if dtblResult has no row for it
                                    ' yet, so later grid rows of the same account add nothing once
                                    ' gf_generateResult has put that account in the table.
                                    arrDRev = dtblResult.Select("Fin_COA_Code = '" & dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag & "'")
                                    If arrDRev.Length = 0 Then
                                        dRev = 0
                                        ' The inner loop scans the whole grid, not only the rows
                                        ' after iIntRow, so lines of this account that sit above
                                        ' the current row are also counted.
                                        For iIntLoop = 0 To dgTB.Rows.Count - 1
                                            If clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag) > "" And _
                                               clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("JournalNo").Tag) > "" Then
                                                If dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag = dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag Then

                                                    ' dRev keeps the running debit minus credit for the
                                                    ' account. sbRev is reset on each line so that it
                                                    ' holds only that line's flipped amount for the
                                                    ' detail table.
                                                    dRev += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)

                                                    sbRev = 0
                                                    sbRev += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)
                                                    sbRev = sbRev * -1

                                                    ' Each detail line is filed under the outer row's
                                                    ' account code. Example: a debit of 500 and a credit
                                                    ' of 200 give detail amounts of -500 and +200.
                                                    gf_generateReversalReportData(sbRev, dgTB, iIntLoop, dtblReversalJr, dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag)

                                                End If
                                            End If
                                        Next
                                        ' Flipping the total makes the summary offset the balance.
                                        ' With the lines above, dRev is 300 and -300 is passed on,
                                        ' which equals the sum of the detail lines.
                                        dRev = dRev * -1
                                        ' iIntRow is passed so gf_generateResult can read the
                                        ' account's fields from that grid row.
                                        gf_generateResult(dRev, dtblResult, dgTB, iIntRow)
                                    End If
                                End If
                            End If

                            ' Code 51 accounts other than gRetainedEarning are reversed only for
                            ' journals after the cutoff; their earlier journals are added into
                            ' retained earnings further down.
                            If clsExtended.IsDBStrNull(dgTB.Rows(iIntRow).Cells("Type").Value) = "BS" Then
                                If dgTB.Rows(iIntRow).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        ' JournalDate is converted with CDate and compared with
                                        ' the cutoff text sDate. The same comparison is repeated
                                        ' on each inner row, so lines on or before the cutoff are
                                        ' left out of iPL.
                                        If CDate(dgTB.Rows(iIntRow).Cells("JournalDate").Value) > sDate Then
                                            arrIPL = dtblResult.Select("Fin_COA_Code = '" & dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag & "'")
                                            If arrIPL.Length = 0 Then
                                                iPL = 0
                                                For iIntLoop = 0 To dgTB.Rows.Count - 1
                                                    If clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag) > "" And _
                                                       clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("JournalNo").Tag) > "" Then
                                                        ' The inner loop repeats the outer filters (code 51,
                                                        ' not retained earnings, after cutoff) so that only
                                                        ' lines of this class count toward iPL.
                                                        If dgTB.Rows(iIntLoop).Cells("COA_LevelOne_Code").Value = "51" Then
                                                            If dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                                                If CDate(dgTB.Rows(iIntLoop).Cells("JournalDate").Value) > sDate Then
                                                                    If dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag = dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag Then

                                                                        iPL += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)

                                                                        sbPL = 0
                                                                        sbPL += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)
                                                                        sbPL = sbPL * -1

                                                                        gf_generateReversalReportData(sbPL, dgTB, iIntLoop, dtblReversalJr, dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag)
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                ' Same sign rule as for dRev: the summary amount
                                                ' equals the sum of the flipped detail lines added
                                                ' in the loop above.
                                                iPL = iPL * -1
                                                gf_generateResult(iPL, dtblResult, dgTB, iIntRow)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' PL accounts are reversed only for journals after the cutoff. The
                            ' inner loop also requires a level-one code above 59, which the outer
                            ' test does not check.
                            If clsExtended.IsDBStrNull(dgTB.Rows(iIntRow).Cells("Type").Value) = "PL" Then
                                If CDate(dgTB.Rows(iIntRow).Cells("JournalDate").Value) > sDate Then
                                    arrDPL = dtblResult.Select("Fin_COA_Code = '" & dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag & "'")
                                    If arrDPL.Length = 0 Then
                                        dPL = 0
                                        For iIntLoop = 0 To dgTB.Rows.Count - 1
                                            If clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag) > "" And _
                                               clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("JournalNo").Tag) > "" Then
                                                ' The cell value is compared with the number 59, so
                                                ' the comparison is numeric.
                                                If dgTB.Rows(iIntLoop).Cells("COA_LevelOne_Code").Value > 59 Then
                                                    If CDate(dgTB.Rows(iIntLoop).Cells("JournalDate").Value) > sDate Then
                                                        If dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag = dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag Then

                                                            dPL += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)

                                                            dPLC = 0
                                                            dPLC += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)
                                                            dPLC = dPLC * -1

                                                            gf_generateReversalReportData(dPLC, dgTB, iIntLoop, dtblReversalJr, dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' The flipped PL total goes to gf_generateResult even when
                                        ' no inner line matched, in which case it is 0.
                                        dPL = dPL * -1
                                        gf_generateResult(dPL, dtblResult, dgTB, iIntRow)
                                    End If
                                End If
                            End If


                            ' This block handles the CurrentPLPreAcq account. It runs only when
                            ' the PL block above left no dtblResult row for that account, because
                            ' of the same Select guard.
                            If clsExtended.IsDBStrNull(dgTB.Rows(iIntRow).Cells("Type").Value) = "PL" Then
                                If dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag = CurrentPLPreAcq Then
                                    If CDate(dgTB.Rows(iIntRow).Cells("JournalDate").Value) > sDate Then
                                        arrSPPL = dtblResult.Select("Fin_COA_Code = '" & dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag & "'")
                                        If arrSPPL.Length = 0 Then
                                            spPL = 0
                                            ' This pass builds only the total. Unlike the other
                                            ' blocks, the detail lines are written in a second
                                            ' pass after the summary row.
                                            For iIntLoop = 0 To dgTB.Rows.Count - 1
                                                If clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag) > "" And _
                                                   clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("JournalNo").Tag) > "" Then
                                                    If dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag = dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag Then
                                                        If CDate(dgTB.Rows(iIntLoop).Cells("JournalDate").Value) > sDate Then
                                                            spPL += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            ' Example: credits of 100 and 40 after the cutoff give
                                            ' spPL = -140, and 140 is passed on.
                                            spPL = spPL * -1
                                            gf_generateResult(spPL, dtblResult, dgTB, iIntRow)
                                            ' The second pass repeats the same account and date
                                            ' filters, so it writes exactly the lines whose
                                            ' amounts went into spPL.
                                            For iIntLoop = 0 To dgTB.Rows.Count - 1
                                                If clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag) > "" And _
                                                   clsExtended.IsDBStrNull(dgTB.Rows(iIntLoop).Cells("JournalNo").Tag) > "" Then
                                                    If dgTB.Rows(iIntLoop).Cells("Fin_COA_Code").Tag = dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag Then
                                                        If CDate(dgTB.Rows(iIntLoop).Cells("JournalDate").Value) > sDate Then

                                                            spPLC = 0
                                                            spPLC += clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntLoop).Cells("Credit").Value)
                                                            spPLC = spPLC * -1

                                                            gf_generateReversalReportData(spPLC, dgTB, iIntLoop, dtblReversalJr, dgTB.Rows(iIntRow).Cells("Fin_COA_Code").Tag)

                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Next iIntRow
                End If

            End With

            'TRANSFER BACK RETAINED EARNING TO PL AT TO
            arrDRev = dtblResult.Select("Fin_COA_Code = '" & gRetainedEarning & "'")
            ' The retained-earnings total is built only if no earlier block already put a
            ' gRetainedEarning row in dtblResult.
            If arrDRev.Length = 0 Then
                sbRev = 0
                With dgTB
                    If .Rows.Count > 0 Then
                        ' Every line of the retained-earnings account counts whatever its date.
                        ' Each one is also written as a flipped detail line under
                        ' gRetainedEarning.
                        For iIntRow = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("Fin_COA_Code").Tag) > "" And _
                               clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("JournalNo").Tag) > "" Then
                                If .Rows(iIntRow).Cells("Fin_COA_Code").Tag = gRetainedEarning Then
                                    ' sbRev is not flipped per line here; it keeps the running
                                    ' debit minus credit that the next two loops add to.
                                    sbRev += clsExtended.IsDBNumberNull(dgTB.Rows(iIntRow).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntRow).Cells("Credit").Value)

                                    spPL = 0
                                    spPL += clsExtended.IsDBNumberNull(dgTB.Rows(iIntRow).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgTB.Rows(iIntRow).Cells("Credit").Value)
                                    spPL = spPL * -1

                                    gf_generateReversalReportData(spPL, dgTB, iIntRow, dtblReversalJr, gRetainedEarning)

                                End If
                            End If
                        Next
                    End If
                End With

                'PL BEFOREACQ
                With dgTB
                    ' PL lines on or before the cutoff add to the retained-earnings total. These
                    ' are exactly the PL lines that the after-cutoff blocks left out.
                    If .Rows.Count > 0 Then
                        For iIntRow = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("Fin_COA_Code").Tag) > "" And _
                               clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("JournalNo").Tag) > "" Then
                                If .Rows(iIntRow).Cells("Type").Value = "PL" Then
                                    ' <= is the exact complement of the > test above, so each PL
                                    ' line falls on exactly one side of the cutoff.
                                    If CDate(.Rows(iIntRow).Cells("JournalDate").Value) <= sDate Then
                                        sbRev += clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Credit").Value)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                ' Code 51 lines other than retained earnings that are on or before the cutoff also
                ' go into the retained-earnings total.
                With dgTB
                    If .Rows.Count > 0 Then
                        For iIntRow = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("Fin_COA_Code").Tag) > "" And _
                               clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("JournalNo").Tag) > "" Then
                                If .Rows(iIntRow).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows(iIntRow).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        If CDate(.Rows(iIntRow).Cells("JournalDate").Value) <= sDate Then
                                            sbRev += clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Credit").Value)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With


                ' Example: retained earnings with a credit of 1000 (-1000), earlier PL with a
                ' debit of 300 (+300), earlier code 51 with a credit of 200 (-200) give sbRev =
                ' -900, and 900 is passed on.
                sbRev = sbRev * -1
                ' Row 0 is passed together with gRetainedEarning as the account, since this total
                ' is not tied to one grid row.
                gf_generateResult(sbRev, dtblResult, dgTB, 0, gRetainedEarning)

                ' The earlier PL detail lines are written only after the summary row and are filed
                ' under gRetainedEarning. In the example this gives -300, which with +1000 and
                ' +200 sums to the 900 summary.
                With dgTB
                    If .Rows.Count > 0 Then
                        For iIntRow = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("Fin_COA_Code").Tag) > "" And _
                               clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("JournalNo").Tag) > "" Then
                                If .Rows(iIntRow).Cells("Type").Value = "PL" Then
                                    If CDate(.Rows(iIntRow).Cells("JournalDate").Value) <= sDate Then
                                        spPLEnd = 0
                                        spPLEnd += clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Credit").Value)

                                        spPLEnd = spPLEnd * -1

                                        ' Each earlier PL line keeps its own grid row index, so
                                        ' its fields come from that row while the account code
                                        ' comes from gRetainedEarning.
                                        gf_generateReversalReportData(spPLEnd, dgTB, iIntRow, dtblReversalJr, gRetainedEarning)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                ' The earlier code 51 lines are written the same way under gRetainedEarning, which
                ' completes the detail lines behind the retained-earnings summary.
                With dgTB
                    If .Rows.Count > 0 Then
                        For iIntRow = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("Fin_COA_Code").Tag) > "" And _
                               clsExtended.IsDBStrNull(.Rows(iIntRow).Cells("JournalNo").Tag) > "" Then
                                If .Rows(iIntRow).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows(iIntRow).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        If CDate(.Rows(iIntRow).Cells("JournalDate").Value) <= sDate Then
                                            dPLOB = 0
                                            dPLOB += clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIntRow).Cells("Credit").Value)

                                            dPLOB = dPLOB * -1

                                            gf_generateReversalReportData(dPLOB, dgTB, iIntRow, dtblReversalJr, gRetainedEarning)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

            End If
            'END

            'Sort the coa code in order
            Dim tempTable As New DataTable
            ' When dtblResult is empty, tempTable stays the new empty table and the grid is left
            ' with no rows.
            With dtblResult
                If .Rows.Count > 0 Then
                    tempTable = .Clone
                    Dim dv As New DataView(dtblResult)
                    dv.Sort = "COA_Code"
                    ' The DataView sorts the string column COA_Code, so the order is by text and
                    ' not by number. ToTable copies the rows in that order into a new table.
                    tempTable = dv.ToTable("")

                End If
            End With
            'End Sort

            With tempTable
                If .Rows.Count > 0 Then
                    For iIntRow = 0 To .Rows.Count - 1
                        ' Rows.Add(1) adds one row.
                        dgResult.Rows.Add(1)
                        ' Count - 2 points to the row just added only while the grid keeps its
                        ' blank new-entry row last.
                        With dgResult.Rows(dgResult.Rows.Count - 2)
                            .Cells(0).Value = tempTable.Rows(iIntRow).Item("COA_Code")
                            .Cells(1).Value = tempTable.Rows(iIntRow).Item("Description")
                            .Cells(0).Tag = tempTable.Rows(iIntRow).Item("Fin_COA_Code")
                            .Cells(1).Tag = tempTable.Rows(iIntRow).Item("Fin_COA_Code")
                            ' Both amount columns are set on every row and shown with
                            ' FinmergeIntegerFormat; the Fin_COA_Code is kept in the Tag of both
                            ' text cells.
                            .Cells(2).Value = Format(clsExtended.IsDBNumberNull(tempTable.Rows(iIntRow).Item("Debit")), FinmergeIntegerFormat)
                            .Cells(3).Value = Format(clsExtended.IsDBNumberNull(tempTable.Rows(iIntRow).Item("Credit")), FinmergeIntegerFormat)
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception stops the run and goes to the shared handler. dgResult and
            ' dtblReversalJr keep whatever rows were written before the error.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#End Region
End Class
