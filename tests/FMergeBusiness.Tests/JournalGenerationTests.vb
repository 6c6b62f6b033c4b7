' Covers journal generation for the reversal and disposal schedules. The tests take in the net of
' one chosen account, report rows built line by line through non-public methods, and the journal
' of a piecemeal minority interest disposal. Two further tests cover builds that cannot complete.
' Tests with numeric text set the en-US culture first, and the failure tests run inside a
' MessageBoxCloser whose Shown flag tells that a message was raised.
Imports DrateTix

''' <summary>
''' The reversal journal schedule totals its result grid row by row and reports each journal line
''' once, and the piecemeal disposal of a minority interest takes every disposal line into its
''' journal. A journal that cannot be built says so.
''' </summary>
Public Class JournalGenerationTests

    <Fact>
    Public Sub NetOfTheChosenAccountCountsEachRowThatHasAnAccountWhateverTheFirstRowHolds()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim dg As FMerge_DataGridViewEntry = NewGrid({"AccCode", "FinCOACode", "Debit", "Credit"})
        ' All three rows carry the chosen account 77 in the Tag, but the first one has a blank
        ' code, so its 5 must not count.
        For Each aLine As Object() In {New Object() {"", "77", 5, 0}, New Object() {"2500", "77", 100, 0}, New Object() {"2500", "77", 0, 30}}
            dg.Rows(dg.Rows.Add(aLine)).Cells("FinCOACode").Tag = aLine(1)
        Next
        Dim txtMI As New FMerge_NumberBox

        Call New clsTrxReversalJournalScheduleMain().gf_TotalDebitCredit(New FMerge_LookUp, dg, NewAccount("77", "2500", "Noncontrolling interest"), txtMI, New FMerge_LookUp, New FMerge_NumberBox, _
                                                                         New FMerge_LookUp, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox)
        ' The net of the counted rows is 100 - 30 = 70.
        Assert.Equal(70.0, CDbl(txtMI.Text))
    End Sub

    <Theory>
    <InlineData("gf_generateReversalGWAmortisedReportData", "dtblReversalGWAmortised")>
    <InlineData("gf_generateReversalReportData", "dtblReversalJr")>
    <InlineData("gf_generateReversalRatioReportData", "dtblReversalJrRatio")>
    Public Sub ReversalReportKeepsTwoLinesOfOneAccountAndJournalWithEqualAmounts(ByVal sMethod As String, ByVal sTable As String)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim dgTB As FMerge_DataGridViewEntry = NewGrid({"Fin_COA_Code", "Description", "JournalNo", "Debit", "Credit"})
        For iLine As Integer = 0 To 1
            ' Two identical lines: the same account, tag, journal and debit of 100.
            dgTB.Rows(dgTB.Rows.Add("1500", "Goodwill", "J1", 100, 0)).Cells("Fin_COA_Code").Tag = "90"
        Next
        Dim clsSchedule As New clsTrxReversalJournalScheduleMain
        ' The tables are built before the table field is read by reflection.
        clsSchedule.gf_BuildDatatable()
        Dim tFlags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        ' The report methods are not public, so they and their target table are reached by name
        ' with the instance and non-public binding flags.
        Dim mi As Reflection.MethodInfo = GetType(clsTrxReversalJournalScheduleMain).GetMethod(sMethod, tFlags)
        Dim dtbl As DataTable = CType(GetType(clsTrxReversalJournalScheduleMain).GetField(sTable, tFlags).GetValue(clsSchedule), DataTable)

        For iLine As Integer = 0 To 1
            ' Each method takes its own argument list: only the plain reversal report receives the
            ' table itself, and the two others are given 0.3 in that place.
            Select Case sMethod
                Case "gf_generateReversalReportData"
                    mi.Invoke(clsSchedule, New Object() {-100.0, dgTB, iLine, dtbl, ""})
                Case "gf_generateReversalRatioReportData"
                    mi.Invoke(clsSchedule, New Object() {100.0, dgTB, iLine, 0.3, ""})
                Case Else
                    mi.Invoke(clsSchedule, New Object() {100.0, dgTB, iLine, 0.3})
            End Select
        Next
        ' Each of the two identical lines gives its own row, whereas merging them would leave one.
        Assert.Equal(2, dtbl.Rows.Count)
    End Sub

    <Fact>
    Public Sub MinorityInterestDisposalJournalTakesTheLinesAfterABalancedOne()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim dgDisposal As FMerge_DataGridViewEntry = NewGrid({"Fin_COA_Code", "Description", "Debit", "Credit", "Type", "COA_LevelOne_Code"})
        ' The 1200 line is zero on both sides and sits between two lines that have a debit.
        For Each aLine As Object() In {New Object() {"1100", "Cash", 100, 0, "BS", 10}, New Object() {"1200", "Bank", 0, 0, "BS", 10}, New Object() {"1300", "Stock", 50, 0, "BS", 10}}
            dgDisposal.Rows(dgDisposal.Rows.Add(aLine)).Cells("Fin_COA_Code").Tag = aLine(0)
        Next
        Dim dgResult As FMerge_DataGridViewEntry = NewGrid({"Fin_COA_Code", "Description", "Forex_Debit", "Forex_Credit", "Rate", "Debit", "Credit", "Type", "COA_LevelOne_Code"})
        Dim txtDebit As New FMerge_TextBox, txtCredit As New FMerge_TextBox
        Dim numPercentage, numMIAmt, numMIRate, numMIForexAmt As Double, intMICOACode As Integer

        ' 40% of the 100 and 50 lines is credited, and the noncontrolling interest takes the 60 debit.
        Call New clsWPiecemealMinorityInterestDisposal().gf_Generate_JournalDips(NewGrid({}), dgResult, NewAccount("77", "2500", "Noncontrolling interest"), New FMerge_NumberBox, New FMerge_NumberBox, _
                                                                                New FMerge_NumberBox With {.Text = "1"}, txtDebit, txtCredit, New FMerge_LookUp With {.Text = "40"}, dgDisposal, _
                                                                                numPercentage, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, "W_PiecemealMinorityInterestDisposal", _
                                                                                New FMerge_LookUp, New FMerge_NumberBox)
        ' The rows are the 1100 and 1300 credits plus the noncontrolling interest debit. The zero
        ' 1200 line adds no row, and the 1300 line after it is still taken.
        Assert.Equal(3, dgResult.Rows.Count)
        Assert.Equal(60.0, CDbl(txtDebit.Text))
        ' The debit and credit totals balance at 60.
        Assert.Equal(60.0, CDbl(txtCredit.Text))
    End Sub

    <Fact>
    Public Sub AcquisitionReserveJournalWithABlankShareCountSaysItFailed()
        ' One share count is filled with 1000 and the other is left blank; the blank box is passed
        ' before the filled one.
        Dim numIssue As New FMerge_NumberBox With {.Text = "1000"}, numBlank As New FMerge_NumberBox
        Using closer As New MessageBoxCloser
            Call New clsWComputationAcquisitionReserve().gf_Generate_Journal(NewGrid({}), NewGrid({}), NewGrid({}), numBlank, numIssue, New FMerge_NumberBox With {.Text = "300"}, _
                                                                            New FMerge_NumberBox With {.Text = "1"}, New FMerge_TextBox, New FMerge_TextBox, 0, 0)
            ' The call must end in a message rather than in a failure nobody sees.
            Assert.True(closer.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub DisposalJournalEntryThatCannotBeBuiltSaysItFailed()
        ' No other-income account chosen: the account of a result line cannot be compared with it.
        Dim dgResult As FMerge_DataGridViewEntry = NewGrid({"Fin_COA_Code", "Description", "Debit", "Credit"}, New Object() {"1100", "Cash", 100, 0})
        ' The account tag holds the Integer 11, which is compared with the other-income lookup
        ' that has nothing chosen.
        dgResult.Rows(0).Cells("Fin_COA_Code").Tag = 11
        Using closer As New MessageBoxCloser
            Call New clsWDisposalGainLoss().gf_initializeJEResult(NewGrid({}), dgResult, New FMerge_LookUp)
            Assert.True(closer.Shown)
        End Using
    End Sub

End Class
