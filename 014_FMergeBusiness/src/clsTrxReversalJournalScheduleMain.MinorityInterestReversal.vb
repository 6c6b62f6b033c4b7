' Builds a reversal journal for the period containing the picked date from the journal lines in
' dgTB, and writes sorted group totals into dgResult. The previous financial year end, fetched
' first, is the cut-off that decides whether a line is reversed with its own account group or
' folded into the retained earnings total. Each group total goes through gf_generateResult into
' the local dtblResult table, whose Fin_COA_Code values also act as the "already generated" flags.
' Every line that feeds a total is also passed one by one, with its net amount negated, to
' gf_generateReversalReportData together with the shared dtblReversalMI table, which is emptied at
' the start of each run.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports DrateTix

Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData

#Region "Procedure"


#Region "Generate Report Monthly Income"
    ''' <summary>
    ''' Reads dgTB and dtDate and rewrites dgResult; none of the three ByRef arguments is
    ''' reassigned, so the caller keeps the same objects.
    ''' </summary>
    Public Sub gf_generateReversalMIResult(ByRef dgResult As FMerge_DataGridViewEntry, _
                                           ByRef dgTB As FMerge_DataGridViewEntry, _
                                           ByRef dtDate As DateTimePicker)
        ' A failing query, a date text that CDate cannot convert or a grid access error ends the
        ' run in the Catch, leaving dgResult empty or only partly filled depending on where it
        ' stopped.
        Try
            Dim dtblResult As New DataTable
            Dim intCounterOuterLoop As Integer
            Dim intCounterInnerLoop As Integer
            Dim intCounter As Integer
            Dim dsData As DataSet
            Dim strSQL As String
            ' Stays empty until one of the two queries returns a value, and every later CDate call
            ' converts it, so a cut-off date must be found before the grouping starts.
            Dim strPrevYearEndDate As String = ""
            Dim intPeriod As Integer

            ' The period code is the key both queries use to find the financial year the picked
            ' date falls in.
            intPeriod = clsExtended.gf_Period(dtDate.Value)

            'Get Previous Year End Date
            strSQL = "SELECT CONVERT(char(20), MAX(EndDate), 106) " & _
                    "FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "      Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                    "                        WHERE Fin_Period_Code = '" & intPeriod & "')"

            ' CONVERT style 106 returns the date as "dd mon yyyy" text, which CDate parses back
            ' further down; MAX over this group's earlier years gives the latest year end before
            ' the current year.
            dsData = clsConnection.gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' MAX without GROUP BY returns one row even when no earlier year matches,
                        ' with NULL in it, so the value goes through IsDBStrNull instead of being
                        ' read directly.
                        strPrevYearEndDate = clsExtended.IsDBStrNull(.Tables(0).Rows(0).Item(0))
                    End If
                End If
            End With

            ' This branch covers the group's first year: DATEDIFF/DATEADD from day 0 drops any
            ' time part and steps back one day, so a year starting on the first of a month gives
            ' the last day of the month before as the cut-off.
            If strPrevYearEndDate.Length = 0 Then
                'If no previous year end (previous year opens) then, use current year start date -1
                strSQL = "SELECT CONVERT(char(20), DATEADD(day,DATEDIFF(day,0, StartDate)-1,0), 106) " & _
                "FROM M_Year WITH (NOLOCK) WHERE Fin_Year_Code = " & _
                "(SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                "                        WHERE Fin_Period_Code = '" & intPeriod & "')"

                dsData = clsConnection.gf_ExecuteDataset(strSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ' If the current year row cannot be found either, no row comes back
                            ' and strPrevYearEndDate stays empty.
                            strPrevYearEndDate = .Tables(0).Rows(0).Item(0)
                        End If
                    End If
                End With
            End If

            'clear datagridviewresult
            dgResult.Rows.Clear()

            ' Local result table with one row per generated group; its Debit and Credit columns
            ' are filled by gf_generateResult, and its Fin_COA_Code column is what every Select
            ' check below searches.
            With dtblResult
                .Columns.Add("Fin_COA_Code", GetType(System.String))
                .Columns.Add("COA_Code", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                .Columns.Add("Debit", GetType(System.Double))
                .Columns.Add("Credit", GetType(System.Double))
            End With

            ' dtblReversalMI outlives this call, so it is emptied before any line is added;
            ' without this a second run would stack its lines on top of the first.
            dtblReversalMI.Rows.Clear()

            ' dblTotalDebit carries a group total, while dblTotalCredit and dblBalance are reused
            ' as one-line reversal amounts; dblBalance also holds the retained earnings total.
            Dim dblTotalDebit As Double
            Dim dblTotalCredit As Double
            Dim dblBalance As Double
            ' Rows of dtblResult matching a code; an empty array means that group has not been
            ' generated yet.
            Dim drFirst As DataRow()
            With dgTB

                If .Rows.Count > 0 Then
                    ' Each qualifying line can start at most one group per branch, and the Select
                    ' on dtblResult skips an account whose code is already there when its later
                    ' lines come round.
                    For intCounterOuterLoop = 0 To .Rows.Count - 1
                        ' Only lines carrying both an account tag and a journal number take part,
                        ' here and in every inner loop below.
                        If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("JournalNo").Tag) > "" Then

                            ' Balance sheet accounts outside level-one group "51" are reversed
                            ' over all their lines, whatever the journal date.
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Type").Value) = "BS" Then
                                If .Rows.Item(intCounterOuterLoop).Cells("COA_LevelOne_Code").Value <> "51" Then
                                    ' check the flag
                                    drFirst = dtblResult.Select("Fin_COA_Code = '" & .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag & "'")
                                    ' Example: an account with lines Debit 100 and Credit 30 sums
                                    ' to 100 - 30 = 70, its total goes to gf_generateResult as
                                    ' -70, and the two lines go to the reversal data as -100 and
                                    ' +30.
                                    If drFirst.Length = 0 Then

                                        ''---GROUPING CRITERIA---''

                                        'Calculate total Amount
                                        dblTotalDebit = 0.0
                                        ' Rescans the whole grid for lines of the same account,
                                        ' one full scan per distinct account.
                                        For intCounterInnerLoop = 0 To .Rows.Count - 1
                                            'Calculate New Amount Based on Journal Grouping Criteria
                                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("JournalNo").Tag) > "" Then
                                                ' With Option Strict Off the two Tag objects are
                                                ' compared late-bound.
                                                If .Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag = .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag Then
                                                    dblTotalDebit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Credit").Value)
                                                    ' dblTotalCredit is reset for every line, so it only
                                                    ' ever holds this one line's net amount with the
                                                    ' sign flipped, never a running total.
                                                    dblTotalCredit = 0
                                                    dblTotalCredit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Credit").Value)
                                                    dblTotalCredit *= -1

                                                    ' The line is recorded under the outer row's code,
                                                    ' which in this branch equals the line's own code.
                                                    gf_generateReversalReportData(dblTotalCredit, dgTB, intCounterInnerLoop, dtblReversalMI, .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag)

                                                End If
                                            End If
                                        Next

                                        ' The sign is flipped once for the whole group so the
                                        ' posted total reverses the account's net debit balance.
                                        dblTotalDebit *= -1

                                        ' The outer row index and an empty code are passed,
                                        ' whereas the profit and retained earnings totals below
                                        ' pass gDispRealised or gRetainedEarning as the code.
                                        gf_generateResult(dblTotalDebit, dtblResult, dgTB, intCounterOuterLoop, "")
                                    End If
                                End If
                            End If

                            ''Generate Prev BS
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Type").Value) = "BS" Then
                                ' Level-one "51" balance sheet accounts other than
                                ' gRetainedEarning are reversed only for lines dated after the
                                ' cut-off; their earlier lines are folded into the retained
                                ' earnings total further down.
                                If .Rows.Item(intCounterOuterLoop).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        ' The test is strictly greater, so a line dated on the
                                        ' cut-off day itself counts as earlier and is left out
                                        ' here.
                                        If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                            ' check the flag
                                            drFirst = dtblResult.Select("Fin_COA_Code = '" & .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag & "'")
                                            If drFirst.Length = 0 Then

                                                ''---GROUPING CRITERIA---''

                                                'Calculate Amount per Grouping Code
                                                dblTotalDebit = 0.0
                                                ' The inner filters repeat the outer ones except
                                                ' Type, so a same-code line is summed only if it is
                                                ' also level "51", not retained earnings and after
                                                ' the cut-off.
                                                For intCounterInnerLoop = 0 To .Rows.Count - 1
                                                    'Calculate New Amount Based on Journal Grouping Criteria
                                                    If clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("JournalNo").Tag) > "" Then
                                                        If .Rows.Item(intCounterInnerLoop).Cells("COA_LevelOne_Code").Value = "51" Then
                                                            If .Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                                                If CDate(.Rows.Item(intCounterInnerLoop).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                                                    If .Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag = .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag Then
                                                                        dblTotalDebit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Credit").Value)
                                                                        dblTotalCredit = 0
                                                                        dblTotalCredit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Credit").Value)
                                                                        dblTotalCredit *= -1

                                                                        ' Same per-line reversal as the first branch,
                                                                        ' limited to the lines that passed the date filter,
                                                                        ' so the recorded lines add up to the negated total.
                                                                        gf_generateReversalReportData(dblTotalCredit, dgTB, intCounterInnerLoop, dtblReversalMI, .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag)
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                                dblTotalDebit *= -1
                                                gf_generateResult(dblTotalDebit, dtblResult, dgTB, intCounterOuterLoop, "")
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ''Prev PL Generating TB
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Type").Value) = "PL" Then
                                ' Any profit and loss line after the cut-off reaches this block,
                                ' but once dtblResult holds a gDispRealised row the later lines
                                ' skip it, so all current-year P&L collapses into that one code.
                                If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                    ' check the flag
                                    drFirst = dtblResult.Select("Fin_COA_Code = '" & gDispRealised & "'")
                                    ' The triggering line may itself be a CurrentPLPreAcq line,
                                    ' which is excluded from this sum and handled in the next
                                    ' block.
                                    If drFirst.Length = 0 Then

                                        ''---GROUPING CRITERIA---''

                                        'Calculate Amount per Grouping Code
                                        Dim dblCurrPLBalance As Double
                                        Dim intCounterInnerLoopPL As Integer
                                        Dim intCounterInnerLoop2PL As Integer

                                        dblCurrPLBalance = 0
                                        ' Sums every current-year P&L line of every account except
                                        ' CurrentPLPreAcq into one figure.
                                        For intCounterInnerLoopPL = 0 To .Rows.Count - 1
                                            'Calculate New Amount Based on Journal Grouping Criteria
                                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoopPL).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoopPL).Cells("JournalNo").Tag) > "" Then
                                                If .Rows.Item(intCounterInnerLoopPL).Cells("Type").Value = "PL" Then
                                                    If .Rows.Item(intCounterInnerLoopPL).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then
                                                        If CDate(.Rows.Item(intCounterInnerLoopPL).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                                            dblCurrPLBalance += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoopPL).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoopPL).Cells("Credit").Value)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' Example: current-year P&L lines netting 300 and -500
                                        ' give -200, so +200 is posted under gDispRealised.
                                        dblCurrPLBalance *= -1

                                        ' gDispRealised is passed as the code so the total is
                                        ' placed under that code rather than the triggering line's
                                        ' own account.
                                        gf_generateResult(dblCurrPLBalance, dtblResult, dgTB, intCounterOuterLoop, gDispRealised)

                                        '-- Oppsite the current PL amount -- reverse-- 
                                        For intCounterInnerLoop2PL = 0 To .Rows.Count - 1
                                            'Calculate New Amount Based on Journal Grouping Criteria
                                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop2PL).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop2PL).Cells("JournalNo").Tag) > "" Then
                                                ' Second pass reverses each of the summed lines on
                                                ' its own, all under gDispRealised; its filters
                                                ' match the summing pass, so the recorded lines add
                                                ' up to the posted total.
                                                If .Rows.Item(intCounterInnerLoop2PL).Cells("Type").Value = "PL" Then
                                                    If .Rows.Item(intCounterInnerLoop2PL).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then

                                                        If CDate(.Rows.Item(intCounterInnerLoop2PL).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                                            ' dblTotalDebit is reused here for one line at a
                                                            ' time and holds no group total after this loop.
                                                            dblTotalDebit = 0.0
                                                            dblTotalDebit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop2PL).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop2PL).Cells("Credit").Value)
                                                            dblTotalDebit *= -1
                                                            gf_generateReversalReportData(dblTotalDebit, dgTB, intCounterInnerLoop2PL, dtblReversalMI, gDispRealised)

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                            ''Prev PL CurrentPL Pre ACQ ''''
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Type").Value) = "PL" Then
                                ' CurrentPLPreAcq is kept out of the gDispRealised total and
                                ' reversed as its own account, again only for lines after the
                                ' cut-off.
                                If .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag = CurrentPLPreAcq Then
                                    If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                        ' check the flag
                                        drFirst = dtblResult.Select("Fin_COA_Code = '" & .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag & "'")
                                        If drFirst.Length = 0 Then

                                            ''---GROUPING CRITERIA---''

                                            'Calculate total Amount
                                            dblTotalDebit = 0.0
                                            For intCounterInnerLoop = 0 To .Rows.Count - 1
                                                'Calculate New Amount Based on Journal Grouping Criteria
                                                If clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("JournalNo").Tag) > "" Then
                                                    ' Matches on account code and date only; the inner
                                                    ' line's Type is not checked again.
                                                    If .Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag = .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag Then
                                                        If CDate(.Rows.Item(intCounterInnerLoop).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                                            dblTotalDebit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Credit").Value)
                                                        End If

                                                    End If
                                                End If
                                            Next

                                            dblTotalDebit *= -1
                                            gf_generateResult(dblTotalDebit, dtblResult, dgTB, intCounterOuterLoop, "")

                                            'Reverse each journal line of the account
                                            For intCounterInnerLoop = 0 To .Rows.Count - 1
                                                ' Uses the same code and date filters as the summing
                                                ' loop, so the per-line amounts add back to the
                                                ' negated total.
                                                If clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterInnerLoop).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows.Item(intCounterInnerLoop).Cells("Fin_COA_Code").Tag = .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag Then
                                                        If CDate(.Rows.Item(intCounterInnerLoop).Cells("JournalDate").Value) > CDate(strPrevYearEndDate) Then
                                                            dblTotalCredit = 0.0
                                                            dblTotalCredit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterInnerLoop).Cells("Credit").Value)
                                                            dblTotalCredit *= -1
                                                            gf_generateReversalReportData(dblTotalCredit, dgTB, intCounterInnerLoop, dtblReversalMI, .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag)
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


            ''Generate Net Current Year Profit Loss'
            drFirst = dtblResult.Select("Fin_COA_Code = '" & gRetainedEarning & "'")
            ' Built once, after all grouping, and only if the grouping above did not already put
            ' gRetainedEarning into dtblResult.
            If drFirst.Length = 0 Then

                ' dblBalance collects three parts: every gRetainedEarning line of any date, P&L
                ' lines up to the cut-off, and other level "51" lines up to the cut-off.
                dblBalance = 0.0

                'Retained Earning as Net Current Year Profit Loss
                With dgTB
                    If .Rows.Count > 0 Then
                        For intCounterOuterLoop = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("JournalNo").Tag) > "" Then
                                ' Every gRetainedEarning line, whatever its date, is both added to
                                ' the total and reversed on its own.
                                If .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag = gRetainedEarning Then
                                    dblBalance += clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Credit").Value)
                                    dblTotalCredit = 0.0
                                    dblTotalCredit += clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Credit").Value)
                                    dblTotalCredit *= -1
                                    gf_generateReversalReportData(dblTotalCredit, dgTB, intCounterOuterLoop, dtblReversalMI, gRetainedEarning)
                                End If
                            End If

                        Next

                    End If
                End With

                With dgTB
                    'Amount involved in PL Profit Accounts
                    If .Rows.Count > 0 Then
                        For intCounterOuterLoop = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("JournalNo").Tag) > "" Then
                                If .Rows.Item(intCounterOuterLoop).Cells("Type").Value = "PL" Then
                                    ' On or before the cut-off is the complement of the test used
                                    ' for the gDispRealised and CurrentPLPreAcq groups, so each
                                    ' P&L line is counted in exactly one of those totals or here,
                                    ' by its date.
                                    If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) <= CDate(strPrevYearEndDate) Then
                                        dblBalance += clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Credit").Value)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                'Amount Involved in PL Retained Earning
                With dgTB
                    If .Rows.Count > 0 Then
                        For intCounterOuterLoop = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("JournalNo").Tag) > "" Then
                                If .Rows.Item(intCounterOuterLoop).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        ' Same split for level "51" accounts: lines after the
                                        ' cut-off were grouped per account above, and earlier ones
                                        ' join retained earnings here.
                                        If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) <= CDate(strPrevYearEndDate) Then
                                            dblBalance += clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Credit").Value)
                                        End If

                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                ' Example: retained earnings lines netting -500, earlier P&L netting -200 and
                ' earlier level "51" lines netting +50 give -650, posted as +650 under
                ' gRetainedEarning.
                dblBalance *= -1
                ' The total comes from many lines, and row index 0 is passed along with
                ' gRetainedEarning as its code.
                gf_generateResult(dblBalance, dtblResult, dgTB, 0, gRetainedEarning)

                'Reverese Former Net Current Year Profit Loss 
                'Retained Earning as Net Current Year Profit Loss
                With dgTB
                    ' Reverses the earlier P&L lines that fed the total, each under
                    ' gRetainedEarning; with the retained earnings loop above and the level "51"
                    ' loop below, the recorded lines add back to the posted total.
                    If .Rows.Count > 0 Then
                        For intCounterOuterLoop = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("JournalNo").Tag) > "" Then
                                If .Rows.Item(intCounterOuterLoop).Cells("Type").Value = "PL" Then
                                    If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) <= CDate(strPrevYearEndDate) Then
                                        dblBalance = 0.0
                                        dblBalance += clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Credit").Value)
                                        dblBalance *= -1
                                        gf_generateReversalReportData(dblBalance, dgTB, intCounterOuterLoop, dtblReversalMI, gRetainedEarning)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

                ' Last part: earlier level "51" lines other than retained earnings, reversed on
                ' their own with the same filters as the summing loop.
                With dgTB
                    'Amount involved in PL Profit Accounts
                    If .Rows.Count > 0 Then
                        For intCounterOuterLoop = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows.Item(intCounterOuterLoop).Cells("JournalNo").Tag) > "" Then
                                If .Rows.Item(intCounterOuterLoop).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows.Item(intCounterOuterLoop).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        If CDate(.Rows.Item(intCounterOuterLoop).Cells("JournalDate").Value) <= CDate(strPrevYearEndDate) Then
                                            dblBalance = 0.0
                                            dblBalance += clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows.Item(intCounterOuterLoop).Cells("Credit").Value)
                                            dblBalance *= -1
                                            gf_generateReversalReportData(dblBalance, dgTB, intCounterOuterLoop, dtblReversalMI, gRetainedEarning)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With

            End If


            'Sort Data Table
            Dim dtblSortData As New DataTable
            ' The Clone is replaced straight away by the DataView output; when dtblResult is
            ' empty, dtblSortData stays a table with no columns and no rows, which the display
            ' loop skips.
            With dtblResult
                If .Rows.Count > 0 Then
                    dtblSortData = .Clone
                    Dim dv As New DataView(dtblResult)
                    dv.Sort = "COA_Code"
                    ' ToTable keeps every column in the sorted row order; the empty string is only
                    ' the new table's name.
                    dtblSortData = dv.ToTable("")
                End If
            End With

            'Show result into datagridview
            With dtblSortData
                If .Rows.Count > 0 Then
                    For intCounter = 0 To .Rows.Count - 1
                        ' Add(1) appends one row, and Count - 2 points at it only while the grid
                        ' keeps its trailing new-entry row; otherwise it would address the row
                        ' before.
                        dgResult.Rows.Add(1)
                        With dgResult.Rows(dgResult.Rows.Count - 2)
                            .Cells(0).Value = dtblSortData.Rows(intCounter)("COA_Code")
                            .Cells(1).Value = dtblSortData.Rows(intCounter)("Description")
                            ' The account key rides on both visible cells' Tag, the same place
                            ' dgTB holds it in its Fin_COA_Code cell.
                            .Cells(0).Tag = dtblSortData.Rows(intCounter)("Fin_COA_Code")
                            .Cells(1).Tag = dtblSortData.Rows(intCounter)("Fin_COA_Code")
                            ' Format returns a String, so the amount cells hold formatted text
                            ' rather than numbers.
                            .Cells(2).Value = Format(clsExtended.IsDBNumberNull(dtblSortData.Rows(intCounter)("Debit")), FinmergeIntegerFormat)
                            .Cells(3).Value = Format(clsExtended.IsDBNumberNull(dtblSortData.Rows(intCounter)("Credit")), FinmergeIntegerFormat)
                        End With
                    Next

                End If
            End With

        Catch ex As Exception
            ' Every exception from the queries, date conversions or grid access is handed to the
            ' shared error handler here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region


#End Region
End Class
