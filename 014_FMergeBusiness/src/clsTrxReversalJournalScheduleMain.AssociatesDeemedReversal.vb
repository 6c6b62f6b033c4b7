' Builds a reversal schedule for associates deemed from the trial balance rows shown in one grid,
' and writes the result into another grid. It first works out a cutoff date. That is the latest
' end date of any financial year before the year of the chosen period or, when there is none, the
' day before the current year starts. Each trial balance row that has a journal is then grouped by
' Fin_COA_Code into one of five cases, split by Type, level-one code 51, retained earnings,
' CurrentPLPreAcq and the cutoff. In each case the negated net debit-minus-credit goes to
' gf_generateResult with the temp table, and each contributing row's negated amount goes to
' gf_generateReversalAssoDeemedReportData. The temp table is finally sorted by COA_Code and copied
' into the result grid.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeControl.clsFunction
Imports DrateTix
Imports FMergeSecurity.clsFunctionSec
Imports Microsoft.Office.Interop

Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData


    ''' <summary>
    ''' dgTB supplies the rows to reverse, and its Fin_COA_Code and JournalNo cell tags decide which
    ''' rows count. dtDate picks the period that fixes the cutoff date. dgResult is cleared and
    ''' refilled. The accounts gRetainedEarning and CurrentPLPreAcq, which come from outside this
    ''' method, steer the cases.
    ''' </summary>
    Public Sub gf_generateReversalAssociatesDeemed(ByRef dgResult As FMerge_DataGridViewEntry, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker)
        Try
            Dim iIndex As Integer
            Dim iIndex1 As Integer
            Dim Sql As String
            Dim dsTemp As DataSet
            Dim dr As DataRow()
            Dim dtblResult As DataTable
            Dim dv As DataView
            ' Holds the cutoff date as text in SQL style 106. It stays empty only if neither query
            ' returns a value. Journal dates are compared against it later, with "after" meaning
            ' the current year and "on or before" meaning earlier years.
            Dim strMinDateInFin_Period As String = ""
            Dim strFinMergeDateMonth As Integer

            ' The period code from the picked date is used to find its financial year in M_Period.
            ' The code is concatenated into both queries unquoted-escaped, while the company code
            ' has its single quotes doubled.
            strFinMergeDateMonth = clsExtended.gf_Period(dtDate.Value)
            ' Takes the latest year end of any earlier financial year for this company group.
            ' Because MAX has no GROUP BY, the query returns one row even when no earlier year
            ' exists. The row count alone therefore cannot tell whether such a year is present,
            ' and the empty-length check below decides that.
            Sql = "SELECT CONVERT(char(20), MAX(EndDate), 106) " & _
                  "FROM M_Year WITH (NOLOCK) " & _
                  "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                  "      Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                  "                        WHERE Fin_Period_Code = '" & strFinMergeDateMonth & "')"

            'Looking for past Year Ending date
            dsTemp = clsConnection.gf_ExecuteDataset(Sql)
            ' Each level of the result is checked, so an empty result leaves the cutoff text empty
            ' rather than raising an error.
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strMinDateInFin_Period = clsExtended.IsDBStrNull(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With

            ' When there is no earlier year, the cutoff becomes the day before the current
            ' financial year starts. The DATEDIFF/DATEADD pair removes the time part and subtracts
            ' one day, so every journal dated within the current year falls after the cutoff.
            If strMinDateInFin_Period.Length = 0 Then
                'Looking for First Current Financial Year Start date 
                Sql = "SELECT CONVERT(char(20), DATEADD(day,DATEDIFF(day,0, StartDate)-1,0), 106) " & _
                    "FROM M_Year WITH (NOLOCK) " & _
                    "WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                    "                        WHERE Fin_Period_Code = '" & strFinMergeDateMonth & "')"


                dsTemp = clsConnection.gf_ExecuteDataset(Sql)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strMinDateInFin_Period = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            ' The result grid is emptied before rebuilding, so a second run does not append to the
            ' last one's rows.
            dgResult.Rows.Clear()

            'initial temp table
            Dim dtblAssociateDeemed As New DataTable
            ' Working table, one row per Fin_COA_Code. Before processing a code, each case below
            ' looks it up here with Select. This table is passed to gf_generateResult, and it is
            ' what gets sorted and shown at the end.
            With dtblAssociateDeemed
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            ' The class-level report table is emptied at the start of each run, before any
            ' gf_generateReversalAssoDeemedReportData call below.
            dtblReversalAssociatesDeemed.Rows.Clear()

            With dgTB
                If .Rows.Count > 0 Then

                    ' The outer loop visits every trial balance row, but a code is processed only
                    ' the first time it is met. The inner loops then gather all rows sharing that
                    ' code, so the cost grows with the square of the row count.
                    For iIndex = 0 To .Rows.Count - 1 Step 1

                        ' Only rows whose Fin_COA_Code and JournalNo tags are both non-empty take
                        ' part. The same filter is repeated in every inner loop so that subtotal
                        ' and header rows never add to a movement. And evaluates both sides.
                        If clsExtended.IsDBStrNull(.Rows(iIndex).Cells("Fin_COA_Code").Tag) > "" _
                                And clsExtended.IsDBStrNull(.Rows(iIndex).Cells("JournalNo").Tag) > "" Then

                            ' Case 1: balance sheet accounts outside level-one 51 are reversed in
                            ' full, with no date filter. Every row with this code counts, whatever
                            ' its journal date.
                            If clsExtended.IsDBStrNull(.Rows(iIndex).Cells("Type").Value) = "BS" Then
                                'Add Movement Value of the Target Company( with current Account Code only)
                                If .Rows(iIndex).Cells("COA_LevelOne_Code").Value <> "51" Then

                                    ' The code is concatenated into the Select filter. When a row
                                    ' with this Fin_COA_Code is already in the temp table, the
                                    ' whole case is skipped for it, so each code yields at most
                                    ' one result line here.
                                    dr = dtblAssociateDeemed.Select("Fin_COA_Code = '" & .Rows(iIndex).Cells("Fin_COA_Code").Tag & "'")
                                    If dr.Length = 0 Then
                                        Dim dbMovement As Double = 0
                                        For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                            If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then
                                                    ' The movement accumulates debit minus credit over
                                                    ' every matching row. Example: rows Dr 100/Cr 0 and
                                                    ' Dr 0/Cr 30 give 70, which becomes -70 after the
                                                    ' negation below.
                                                    dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                    ' The per-row target is the same row's debit minus
                                                    ' credit, negated. In the example above the report
                                                    ' receives -100 for the first row and 30 for the
                                                    ' second, and these sum to the -70 passed as the
                                                    ' total.
                                                    Dim dbTarget As Double = 0
                                                    dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                    dbTarget = dbTarget * -1

                                                    ' The code of the outer row is passed as the target
                                                    ' account. It equals this row's own code here
                                                    ' because the rows were matched on it.
                                                    gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, .Rows(iIndex).Cells("Fin_COA_Code").Tag)
                                                End If
                                            End If
                                        Next

                                        ' Negation turns the net balance into its reversing entry.
                                        ' A net debit becomes a credit-side amount, and a net
                                        ' credit becomes a debit-side amount.
                                        dbMovement = dbMovement * -1
                                        gf_generateResult(dbMovement, dtblAssociateDeemed, dgTB, iIndex, "")
                                    End If
                                End If
                            End If

                            ' Case 2: level-one 51 balance sheet accounts, other than retained
                            ' earnings, are reversed only for journals dated after the cutoff.
                            ' Earlier journals on these accounts are gathered into the retained
                            ' earnings case instead.
                            If clsExtended.IsDBStrNull(.Rows(iIndex).Cells("Type").Value) = "BS" Then
                                'Add Movement Value of the Target Company( with current Account Code only)
                                If .Rows(iIndex).Cells("COA_LevelOne_Code").Value = "51" Then
                                    If .Rows(iIndex).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                        ' CDate turns the journal date into a Date. The cutoff
                                        ' text is compared with it as a date, so a journal dated
                                        ' exactly on the cutoff counts as prior-year and is left
                                        ' out here.
                                        If CDate(.Rows(iIndex).Cells("JournalDate").Value) > strMinDateInFin_Period Then
                                            dr = dtblAssociateDeemed.Select("Fin_COA_Code = '" & .Rows(iIndex).Cells("Fin_COA_Code").Tag & "'")
                                            If dr.Length = 0 Then

                                                'Add Movement Value of the Target Company (with current Account Code only)
                                                Dim dbMovement As Double = 0
                                                ' The inner loop repeats every condition of the
                                                ' outer row (level-one 51, not retained earnings,
                                                ' after cutoff). Without them, prior-year rows of
                                                ' the same code would be reversed twice: here and in
                                                ' the retained earnings case.
                                                For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                                    If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                            And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                        If .Rows(iIndex1).Cells("COA_LevelOne_Code").Value = "51" Then
                                                            If .Rows(iIndex1).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                                                If CDate(.Rows(iIndex1).Cells("JournalDate").Value) > strMinDateInFin_Period Then
                                                                    If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then
                                                                        dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)

                                                                        Dim dbTarget As Double = 0
                                                                        dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                                        dbTarget = dbTarget * -1

                                                                        ' Only current-year rows of this code reach the
                                                                        ' report, each under its own code, with its
                                                                        ' debit-minus-credit negated.
                                                                        gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, .Rows(iIndex).Cells("Fin_COA_Code").Tag)
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                                dbMovement = dbMovement * -1
                                                ' The total is the negated sum of the current-year
                                                ' rows alone. Example: after-cutoff credits of 40
                                                ' and debits of 10 give -30, and 30 is passed.
                                                gf_generateResult(dbMovement, dtblAssociateDeemed, dgTB, iIndex, "")

                                            End If

                                        End If
                                    End If
                                End If
                            End If

                            ' Case 3: profit and loss accounts other than CurrentPLPreAcq,
                            ' counting current-year journals only. Prior-year P&L rows are rolled
                            ' into retained earnings in case 5.
                            If clsExtended.IsDBStrNull(.Rows(iIndex).Cells("Type").Value) = "PL" Then
                                If CDate(.Rows(iIndex).Cells("JournalDate").Value) > strMinDateInFin_Period Then
                                    If .Rows(iIndex).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then

                                        dr = dtblAssociateDeemed.Select("Fin_COA_Code = '" & .Rows(iIndex).Cells("Fin_COA_Code").Tag & "'")
                                        If dr.Length = 0 Then

                                            Dim dbMovement As Double = 0
                                            ' The first pass only sums the movement. The rows are
                                            ' reported in a second pass that applies the same
                                            ' filters, after gf_generateResult has run for the
                                            ' code.
                                            For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                                If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                        And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows(iIndex1).Cells("Type").Value = "PL" Then
                                                        If .Rows(iIndex1).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then
                                                            If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then
                                                                If CDate(.Rows(iIndex1).Cells("JournalDate").Value) > strMinDateInFin_Period Then

                                                                    dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            dbMovement = dbMovement * -1
                                            ' The result is produced before the per-row report
                                            ' calls for this code, the reverse of the order used
                                            ' in cases 1 and 2.
                                            gf_generateResult(dbMovement, dtblAssociateDeemed, dgTB, iIndex, "")

                                            ' Second pass over the same rows as the sum above: PL,
                                            ' not CurrentPLPreAcq, same code, after the cutoff.
                                            ' Each row's negated amount is sent to the report
                                            ' under that code.
                                            For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                                If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                        And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows(iIndex1).Cells("Type").Value = "PL" Then
                                                        If .Rows(iIndex1).Cells("Fin_COA_Code").Tag <> CurrentPLPreAcq Then
                                                            If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then
                                                                'Add Adjustment Value for the PreAcq
                                                                If CDate(.Rows(iIndex1).Cells("JournalDate").Value) > strMinDateInFin_Period Then
                                                                    Dim dbTarget As Double = 0
                                                                    dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                                    dbTarget = dbTarget * -1
                                                                    gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, .Rows(iIndex).Cells("Fin_COA_Code").Tag)

                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next

                                        End If
                                    End If
                                End If
                            End If

                            ' Case 4: the CurrentPLPreAcq account alone, with current-year
                            ' journals. Unlike case 3, the inner loops check only the code and the
                            ' date, not Type.
                            If clsExtended.IsDBStrNull(.Rows(iIndex).Cells("Type").Value) = "PL" Then
                                If .Rows(iIndex).Cells("Fin_COA_Code").Tag = CurrentPLPreAcq Then
                                    If CDate(.Rows(iIndex).Cells("JournalDate").Value) > strMinDateInFin_Period Then

                                        dr = dtblAssociateDeemed.Select("Fin_COA_Code = '" & .Rows(iIndex).Cells("Fin_COA_Code").Tag & "'")

                                        If dr.Length = 0 Then

                                            Dim dbMovement As Double = 0
                                            ' Sums the after-cutoff rows of the CurrentPLPreAcq
                                            ' account. A code with no such rows cannot reach this
                                            ' point, because the outer row itself had to pass the
                                            ' same date test.
                                            For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                                If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                        And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then

                                                        If CDate(.Rows(iIndex1).Cells("JournalDate").Value) > strMinDateInFin_Period Then
                                                            dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            dbMovement = dbMovement * -1
                                            gf_generateResult(dbMovement, dtblAssociateDeemed, dgTB, iIndex, "")

                                            ' Reports each after-cutoff CurrentPLPreAcq row with
                                            ' its negated amount, under the same code.
                                            For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                                If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                        And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                    If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then

                                                        'Add Adjustment Value for the PreAcq
                                                        If CDate(.Rows(iIndex1).Cells("JournalDate").Value) > strMinDateInFin_Period Then
                                                            Dim dbTarget As Double = 0
                                                            dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                            dbTarget = dbTarget * -1

                                                            gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, .Rows(iIndex).Cells("Fin_COA_Code").Tag)
                                                        End If

                                                    End If
                                                End If
                                            Next

                                        End If

                                    End If
                                End If
                            End If

                            ' Case 5: retained earnings collects its own balance at every date,
                            ' plus the prior-year balances that cases 2 and 3 left out. Those are
                            ' the PL rows and the level-one 51 rows dated on or before the cutoff.
                            If clsExtended.IsDBStrNull(.Rows(iIndex).Cells("Type").Value) = "BS" Then
                                If .Rows(iIndex).Cells("Fin_COA_Code").Tag = gRetainedEarning Then
                                    'Add Movement Value of the Target Company (with current Account Code only)
                                    dr = dtblAssociateDeemed.Select("Fin_COA_Code = '" & .Rows(iIndex).Cells("Fin_COA_Code").Tag & "'")

                                    If dr.Length = 0 Then

                                        Dim dbMovement As Double = 0
                                        ' Every retained earnings row counts here with no date
                                        ' test, and each is reported under gRetainedEarning with
                                        ' its negated amount.
                                        For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                            If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                   And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(iIndex1).Cells("Fin_COA_Code").Tag = .Rows(iIndex).Cells("Fin_COA_Code").Tag Then
                                                    dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                    Dim dbTarget As Double = 0
                                                    dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                    dbTarget = dbTarget * -1
                                                    gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, gRetainedEarning)
                                                End If
                                            End If
                                        Next

                                        'PL movement
                                        'Revenue This Year (with current Account Code only)
                                        For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                            ' Adds prior-year movement of every PL account,
                                            ' whatever its code, into the same running total as
                                            ' retained earnings. The CurrentPLPreAcq account is
                                            ' not excluded here.
                                            If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                    And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(iIndex1).Cells("Type").Value = "PL" Then
                                                    If CDate(.Rows(iIndex1).Cells("JournalDate").Value) <= strMinDateInFin_Period Then

                                                        dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)

                                                    End If
                                                End If
                                            End If
                                        Next

                                        'Revenue Last Year
                                        For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                            ' Adds prior-year movement of level-one 51 accounts
                                            ' other than retained earnings. Retained earnings is
                                            ' excluded because its rows were already summed above.
                                            If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                    And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(iIndex1).Cells("COA_LevelOne_Code").Value = "51" Then
                                                    If .Rows(iIndex1).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                                        If CDate(.Rows(iIndex1).Cells("JournalDate").Value) <= strMinDateInFin_Period Then

                                                            dbMovement += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next

                                        ' Worked total: retained earnings net Cr 500 (-500), prior
                                        ' PL net Dr 200 (+200), prior level-one 51 net Cr 50
                                        ' (-50). The sum is -350, and 350 is passed as one line
                                        ' for the retained earnings row.
                                        dbMovement = dbMovement * -1
                                        gf_generateResult(dbMovement, dtblAssociateDeemed, dgTB, iIndex, "")

                                        'Looking For Entries with Current Account Code and Add the value into Retain Earning
                                        For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                            ' Each prior-year PL row is reported with
                                            ' gRetainedEarning as its target, so the report shows
                                            ' it moved into retained earnings rather than under
                                            ' its own code.
                                            If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                    And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(iIndex1).Cells("Type").Value = "PL" Then
                                                    If CDate(.Rows(iIndex1).Cells("JournalDate").Value) <= strMinDateInFin_Period Then

                                                        Dim dbTarget As Double = 0
                                                        dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                        dbTarget = dbTarget * -1

                                                        gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, gRetainedEarning)

                                                    End If
                                                End If
                                            End If
                                        Next

                                        'Retain Earning
                                        For iIndex1 = 0 To .Rows.Count - 1 Step 1
                                            ' Same for prior-year level-one 51 rows other than
                                            ' retained earnings: each is reported with
                                            ' gRetainedEarning as the target account.
                                            If clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("Fin_COA_Code").Tag) > "" _
                                                        And clsExtended.IsDBStrNull(.Rows(iIndex1).Cells("JournalNo").Tag) > "" Then
                                                If .Rows(iIndex1).Cells("COA_LevelOne_Code").Value = "51" Then
                                                    If .Rows(iIndex1).Cells("Fin_COA_Code").Tag <> gRetainedEarning Then
                                                        'Looking For Entries with Current Account Code and Add the value into Retain Earning
                                                        If CDate(.Rows(iIndex1).Cells("JournalDate").Value) <= strMinDateInFin_Period Then

                                                            Dim dbTarget As Double = 0
                                                            dbTarget += clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iIndex1).Cells("Credit").Value)
                                                            dbTarget = dbTarget * -1

                                                            gf_generateReversalAssoDeemedReportData(dbTarget, dgTB, iIndex1, gRetainedEarning)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next

                                    End If

                                End If

                            End If
                        End If
                    Next

                End If
            End With

            ' Starts from an empty table, so an empty temp table gives no result rows instead of
            ' failing on a missing table.
            dtblResult = New DataTable
            If dtblAssociateDeemed.Rows.Count > 0 Then
                dtblResult = dtblAssociateDeemed.Clone
                dv = New DataView(dtblAssociateDeemed)
                dv.Sort = "COA_Code"
                ' The view sorts by COA_Code, and ToTable gives a sorted copy. This replaces the
                ' Clone assigned above, so the result lines appear in account-code order rather
                ' than in first-met order.
                dtblResult = dv.ToTable("")
            End If

            'Move data from temp Table into Report DataGridView
            With dtblResult
                If .Rows.Count > 0 Then
                    For iIndex = 0 To .Rows.Count - 1 Step 1
                        ' Adds one row per result line. Count - 2 targets that new row when the
                        ' grid keeps an empty new-row line at the bottom, because Rows.Add places
                        ' rows ahead of it.
                        dgResult.Rows.Add(1)
                        With dgResult.Rows(dgResult.Rows.Count - 2)
                            .Cells(0).Value = dtblResult.Rows(iIndex).Item("COA_Code")
                            .Cells(1).Value = dtblResult.Rows(iIndex).Item("Description")
                            ' Both visible cells carry Fin_COA_Code in their Tag. The displayed
                            ' COA_Code and Description are for reading only.
                            .Cells(0).Tag = dtblResult.Rows(iIndex).Item("Fin_COA_Code")
                            .Cells(1).Tag = dtblResult.Rows(iIndex).Item("Fin_COA_Code")

                            ' Debit and Credit are formatted with FinmergeIntegerFormat. A null
                            ' amount goes through IsDBNumberNull before formatting.
                            .Cells(2).Value = Format(clsExtended.IsDBNumberNull(dtblResult.Rows(iIndex).Item("Debit")), FinmergeIntegerFormat)

                            .Cells(3).Value = Format(clsExtended.IsDBNumberNull(dtblResult.Rows(iIndex).Item("Credit")), FinmergeIntegerFormat) 'Write Credit Column Value into Credit Amount

                        End With

                    Next
                End If
            End With


        Catch ex As Exception
            ' Any exception ends the method and is handed to the shared error handler. Result rows
            ' already added stay in dgResult, and the report table keeps whatever was produced
            ' before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


End Class
