' Fills the shared table dtblGW9 with the rows of a remeasurement gain/loss report on shares held
' before subsidiary status, using figures the caller already holds in form text boxes and journal
' grids. GenerateReport first clears every schedule table of the class, so only this report's rows
' remain afterwards. The code from the lookup then picks one of two layouts. Each row carries a
' Header section number, a GroupType and a BorderStyle so that grouping and layout live in the
' data itself. The caller must fill the boxes and grids before the call and read dtblGW9 after it
' returns.
Imports DrateTix

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports FinMerge

Imports Microsoft.Reporting.WinForms


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


    ''' <summary>
    ''' Every argument is a form control passed ByRef, but the method only reads their Text, Rows or
    ''' Cells and never assigns a new control. The num* boxes feed the pre-subsidiary layout, the
    ''' numOth* boxes feed the other-investment layout, and dgResult1 and dgResult2 are read only by
    ''' the pre-subsidiary layout. Nothing is returned; the output is the contents of dtblGW9.
    ''' </summary>
    Sub GenerateReport(ByRef cboType As FMerge_LookUp, _
                       ByRef numFairValueResult As FMerge_TextBox, _
                       ByRef numResultCOI As FMerge_TextBox, _
                       ByRef numResultFVTPLCompBF As FMerge_TextBox, _
                       ByRef numResultFVTPLCompCurYear As FMerge_TextBox, _
                       ByRef numResultFVReserveCompLvl As FMerge_TextBox, _
                       ByRef numResultTotalRemeasurementCompany As FMerge_TextBox, _
                       ByRef dgResult1 As FMerge_DataGridViewEntry, _
                       ByRef numResultPostAcqReserve As FMerge_TextBox, _
                       ByRef dgResult2 As FMerge_DataGridViewEntry, _
                       ByRef numResultPostAcqReserveCurYr As FMerge_TextBox, _
                       ByRef numResultImpairmentGoodwill As FMerge_TextBox, _
                       ByRef numResultFVTPL As FMerge_TextBox, _
                       ByRef numResultOtherCI As FMerge_TextBox, _
                       ByRef numResultRemeasurementShareHeldPriorSubsi As FMerge_TextBox, _
                       ByRef numOthFairValueResult As FMerge_TextBox, _
                       ByRef numOthResultCOI As FMerge_TextBox, _
                       ByRef numOthResultFVTPLCompBF As FMerge_TextBox, _
                       ByRef numOthResultFVTPLCompCurYear As FMerge_TextBox, _
                       ByRef numOthResultFVReserveCompLvl As FMerge_TextBox, _
                       ByRef numOthResultTotalRemeasurementCompany As FMerge_TextBox, _
                       ByRef numOthResultOtherCI As FMerge_TextBox, _
                       ByRef numOthResultRemeasurementShareHeldPriorSubsi As FMerge_TextBox)


        ' Any exception leaves dtblGW9 empty and is passed on to the caller, which shows it and
        ' shows no report.
        Try

            Dim strGWType As String
            strGWType = ""
            ' The lookup's Text is read through its "code" key, not as the displayed text. This
            ' code string alone picks the layout in the Select Case below.
            strGWType = cboType.Text("code")

            Dim strType As String
            strType = ""

            ' strType becomes the heading text that every Header "1" row carries in HeaderDesc.
            ' For any code other than the two listed here it stays empty, which does no harm
            ' because the Select Case then adds no rows.
            If strGWType = "W_ReMeasurementGainLossPreSubsi" Then
                strType = "Remeasurement Gain/Loss on Pre-Subsi Shares"
            ElseIf strGWType = "W_ReMeasureGainLossOthInvPreSubsi" Then
                strType = "Remeasurement Gain/Loss on Pre-Subsi Inv Shares"
            End If

            ' CumGoodwillAmount is reused as a scratch total: it holds the Header 3 journal sum
            ' and is then reset and reloaded for Header 4, so each total row sees only its own
            ' section.
            Dim CumGoodwillAmount As Double

            CumGoodwillAmount = 0

            ' All eight schedule tables are cleared, not only dtblGW9, so the caller never finds
            ' rows left over from an earlier run of another schedule next to this report. With an
            ' unknown code the method ends with all of them empty.
            dtGW.Rows.Clear()
            dtGW2.Rows.Clear()
            dtGW3.Rows.Clear()
            dtGW4.Rows.Clear()
            dtGW5.Rows.Clear()
            dtPiecemealGW.Rows.Clear()
            dtblGW9.Rows.Clear()
            dtGW10.Rows.Clear()

            ' Each Case builds its rows in strict top-to-bottom report order, because rows are
            ' only appended and never sorted here. Inserting a new line means adding a
            ' NewRow/Rows.Add block at the matching position.
            Select Case strGWType
                Case "W_ReMeasurementGainLossPreSubsi"

                    ' One DataRow variable is reused. Each NewRow call gives a fresh row, which
                    ' must be set up and added before the variable is pointed at the next one.
                    Dim drGW9 As DataRow

                    drGW9 = dtblGW9.NewRow()
                    ' Header "1" marks the calculation section. Its rows hold the figure in
                    ' Amount, while JournalAmount and Variance stay 0 because they are used only
                    ' by the reconciliation sections.
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Fair value of shares held prior to subsidiary status"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    ' Each figure is the box's Text passed through IsDBNumberNull and then Format
                    ' with FinmergeIntegerFormat. What goes into Amount is therefore the formatted
                    ' result of that pair, not the raw text the user typed.
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numFairValueResult.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    ' The "Less:" and "Add:" words live only in the Description. Amount holds the
                    ' box value as it stands, with no sign change made here, so any deduction must
                    ' already show in the box value.
                    drGW9.Item("Description") = "Less: Cost of Investment"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultCOI.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Fair value gain/(loss) (FVTPL) at holding company level"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultFVTPLCompBF.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultFVTPLCompCurYear.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Fair value reserve at holding company level"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultFVReserveCompLvl.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Gain/(loss) on disposal at holding company level"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    ' This subtotal is not computed from the rows above it. It is copied from
                    ' numResultTotalRemeasurementCompany, so it matches the lines above only if
                    ' the form computed that box from the same values.
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultTotalRemeasurementCompany.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    ' "Top" on a subtotal row and "TopBottom" on a final total row are style
                    ' markers stored with the data. Every other row uses an empty string.
                    drGW9.Item("BorderStyle") = "Top"
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)


                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    ' The post-acquisition reserve boxes feed this line and also the group B and C
                    ' rows of sections 3 and 4. Changing which box is read here without changing
                    ' it there would make the reconciliation disagree with the calculation.
                    drGW9.Item("Description") = "Less: Post acquisition reserve b/f"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultPostAcqReserve.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Post acquisition reserve for current year"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultPostAcqReserveCurYr.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Add: Accumulated impairment"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    ' The accumulated impairment line is read from numResultImpairmentGoodwill. It
                    ' appears only in the pre-subsidiary layout.
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultImpairmentGoodwill.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Add: Fair value gain/(loss) (FVTPL)"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultFVTPL.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("HeaderDesc") = strType
                    ' Apart from its text this row is built the same way as its neighbours, so its
                    ' position in the calculation comes only from its place in the order rows are
                    ' added.
                    drGW9.Item("Description") = "Add: Other comprehensive income/(loss)"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultOtherCI.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    ' The final result is taken from numResultRemeasurementShareHeldPriorSubsi as
                    ' shown on the form, not summed from the Header "1" rows above.
                    drGW9.Item("Description") = "Gain on remeasurement on shares held prior to subsidiary status"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultRemeasurementShareHeldPriorSubsi.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = "TopBottom"
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    ' Header "2" is a row with every field empty or zero, and it separates the
                    ' calculation from the reconciliation sections. Its zero amounts keep it out
                    ' of any sum.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "2"
                    drGW9.Item("HeaderDesc") = ""
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = 0
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)


                    ' Header "3" opens the reconciliation of the reserve brought forward. This
                    ' first row is a GroupType "A" caption with JournalAmount 0, so it is inside
                    ' the later SUM filter but adds nothing to it.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "3"
                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve b/f"
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = 0
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = "As per journal entry"
                    dtblGW9.Rows.Add(drGW9)

                    ' Rows of dgResult1 become journal lines of section 3 in grid order. If the
                    ' grid is empty, section 3 holds only its caption, the group B row and the
                    ' total row.
                    With dgResult1
                        If .Rows.Count > 0 Then
                            For intRow As Integer = 0 To .Rows.Count - 1
                                Dim dgrGW9 As DataGridViewRow

                                dgrGW9 = .Rows(intRow)

                                ' A grid row is listed only when both the JournalNo and
                                ' Fin_COA_Code cells carry a non-empty Tag after IsDBStrNull. A
                                ' row whose cells have values but no Tags is skipped. VB's And
                                ' evaluates both tests every time.
                                If IsDBStrNull(dgrGW9.Cells("JournalNo").Tag) <> "" And IsDBStrNull(dgrGW9.Cells("Fin_COA_Code").Tag) <> "" Then
                                    drGW9 = dtblGW9.NewRow()
                                    drGW9.Item("Header") = "3"
                                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve b/f"
                                    drGW9.Item("Description") = ""
                                    ' The journal number is taken from the cell Value, while the
                                    ' check above used the cell Tag. The two can differ, and only
                                    ' the Value is printed.
                                    drGW9.Item("JournalNo") = IsDBStrNull(dgrGW9.Cells("JournalNo").Value)
                                    ' CDate throws if the JournalDate cell is empty or cannot be
                                    ' read as a date. The exception ends the method through the
                                    ' outer Catch, which empties dtblGW9.
                                    drGW9.Item("JournalDate") = IsDBStrNull(Format(CDate(dgrGW9.Cells("JournalDate").Value), "dd MMM yyyy"))
                                    ' AccountDesc takes the grid's Description cell, while the
                                    ' row's own Description column stays empty for journal lines.
                                    drGW9.Item("AccountDesc") = IsDBStrNull(dgrGW9.Cells("Description").Value)
                                    ' The net journal amount is debit minus credit. For example,
                                    ' Debit 1,500 and Credit 200 give 1,300, and Debit 0 with
                                    ' Credit 300 gives −300. Both are passed through Format with
                                    ' FinmergeIntegerFormat before storing.
                                    drGW9.Item("JournalAmount") = Format(IsDBNumberNull(dgrGW9.Cells("Debit").Value) - IsDBNumberNull(dgrGW9.Cells("Credit").Value), FinmergeIntegerFormat)
                                    drGW9.Item("Amount") = 0
                                    drGW9.Item("Variance") = 0
                                    drGW9.Item("BorderStyle") = ""
                                    drGW9.Item("GroupType") = "A"
                                    drGW9.Item("GroupDesc") = "As per journal entry"
                                    dtblGW9.Rows.Add(drGW9)

                                End If
                            Next
                        End If
                    End With

                    ' GroupType "B" holds the reserve figure in Amount. Because it is not "A", the
                    ' SUM below leaves it out.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "3"
                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve b/f"
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultPostAcqReserve.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "B"
                    drGW9.Item("GroupDesc") = "As per post acquisition reserve b/f"
                    dtblGW9.Rows.Add(drGW9)

                    CumGoodwillAmount = 0
                    ' The section total sums JournalAmount over rows with Header '3' and GroupType
                    ' 'A', meaning the caption row and every journal line added from dgResult1.
                    ' The result goes through IsDBNumberNull. For example, journal lines of 1,300
                    ' and −300 give 1,000.
                    CumGoodwillAmount = IsDBNumberNull(dtblGW9.Compute("SUM(JournalAmount)", "Header='3' AND GroupType='A'"))

                    ' GroupType "C" is the total row. It is added after the Compute, and its type
                    ' keeps it out of that filter anyway.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "3"
                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve b/f"
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = Format(CumGoodwillAmount, FinmergeIntegerFormat)
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultPostAcqReserve.Text), FinmergeIntegerFormat)
                    ' Variance is the journal total minus the reserve box. For example, a journal
                    ' total of 1,000 against a reserve b/f of 1,200 gives −200, and matching
                    ' figures give 0.
                    drGW9.Item("Variance") = Format(CumGoodwillAmount - IsDBNumberNull(numResultPostAcqReserve.Text), FinmergeIntegerFormat)
                    ' "TopBottom" marks this as the closing total of section 3, the same as the
                    ' final line of the calculation section.
                    drGW9.Item("BorderStyle") = "TopBottom"
                    drGW9.Item("GroupType") = "C"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    ' Header "4" repeats the section 3 pattern for the current-year reserve: a
                    ' caption row, journal lines from dgResult2, a group B reserve row, then a
                    ' group C total with the variance.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "4"
                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve for current year"
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = 0
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = "As per journal entry"
                    dtblGW9.Rows.Add(drGW9)

                    With dgResult2
                        If .Rows.Count > 0 Then
                            For intRow As Integer = 0 To .Rows.Count - 1
                                Dim dgrGW9 As DataGridViewRow

                                dgrGW9 = .Rows(intRow)

                                ' This uses the same Tag filter as section 3, so grid rows without
                                ' both Tags are left out of the current-year journal lines and of
                                ' their total.
                                If IsDBStrNull(dgrGW9.Cells("JournalNo").Tag) <> "" And IsDBStrNull(dgrGW9.Cells("Fin_COA_Code").Tag) <> "" Then
                                    drGW9 = dtblGW9.NewRow()
                                    drGW9.Item("Header") = "4"
                                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve for current year"
                                    drGW9.Item("Description") = ""
                                    drGW9.Item("JournalNo") = IsDBStrNull(dgrGW9.Cells("JournalNo").Value)
                                    ' As in section 3, an empty or unreadable JournalDate makes
                                    ' CDate throw, which ends the method with dtblGW9 cleared. A
                                    ' valid date is stored as text in "dd MMM yyyy" form.
                                    drGW9.Item("JournalDate") = IsDBStrNull(Format(CDate(dgrGW9.Cells("JournalDate").Value), "dd MMM yyyy"))
                                    drGW9.Item("AccountDesc") = IsDBStrNull(dgrGW9.Cells("Description").Value)
                                    ' The net debit-minus-credit amount feeds the Header '4' sum
                                    ' below, just as in section 3.
                                    drGW9.Item("JournalAmount") = Format(IsDBNumberNull(dgrGW9.Cells("Debit").Value) - IsDBNumberNull(dgrGW9.Cells("Credit").Value), FinmergeIntegerFormat)
                                    drGW9.Item("Amount") = 0
                                    drGW9.Item("Variance") = 0
                                    drGW9.Item("BorderStyle") = ""
                                    drGW9.Item("GroupType") = "A"
                                    drGW9.Item("GroupDesc") = "As per journal entry"
                                    dtblGW9.Rows.Add(drGW9)

                                End If
                            Next
                        End If
                    End With


                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "4"
                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve for current year"
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    ' The current-year reserve comes from numResultPostAcqReserveCurYr, the same
                    ' box used for the current-year line in the calculation section.
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultPostAcqReserveCurYr.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "B"
                    drGW9.Item("GroupDesc") = "As per post acquisition reserve for current year"
                    dtblGW9.Rows.Add(drGW9)

                    ' The reset is needed because CumGoodwillAmount still holds the section 3
                    ' total. The filter on Header='4' then limits the sum to the dgResult2 journal
                    ' lines and their caption.
                    CumGoodwillAmount = 0
                    CumGoodwillAmount = IsDBNumberNull(dtblGW9.Compute("SUM(JournalAmount)", "Header='4' AND GroupType='A'"))

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "4"
                    drGW9.Item("HeaderDesc") = "Variance of post acquisition reserve for current year"
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = Format(CumGoodwillAmount, FinmergeIntegerFormat)
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numResultPostAcqReserveCurYr.Text), FinmergeIntegerFormat)
                    ' Current-year variance works the same way. For example, a journal total of
                    ' 500 against a current-year reserve of 500 gives 0.
                    drGW9.Item("Variance") = Format(CumGoodwillAmount - IsDBNumberNull(numResultPostAcqReserveCurYr.Text), FinmergeIntegerFormat)
                    drGW9.Item("BorderStyle") = "TopBottom"
                    drGW9.Item("GroupType") = "C"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                ' The other-investment layout builds only the Header "1" rows and the Header "2"
                ' separator. It has no journal reconciliation, so dgResult1 and dgResult2 are not
                ' read, and CumGoodwillAmount stays 0.
                Case "W_ReMeasureGainLossOthInvPreSubsi"

                    Dim drGW9 As DataRow

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Fair value of shares held prior to subsidiary status"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    ' Every figure in this layout is read from the numOth* boxes, so values typed
                    ' into the num* boxes of the other layout have no effect here.
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthFairValueResult.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Cost of Investment"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultCOI.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Fair value gain/(loss) (FVTPL) at holding company level"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultFVTPLCompBF.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultFVTPLCompCurYear.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Less: Fair value reserve at holding company level"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultFVReserveCompLvl.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    ' This subtotal comes from numOthResultTotalRemeasurementCompany and has a
                    ' "Top" border, matching the subtotal of the first layout.
                    drGW9.Item("Description") = "Gain/(loss) on disposal at holding company level"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultTotalRemeasurementCompany.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = "Top"
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)


                    ' This layout has no post-acquisition reserve, impairment or FVTPL add-back
                    ' lines. Other comprehensive income follows the holding-company subtotal
                    ' directly.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("HeaderDesc") = strType
                    drGW9.Item("Description") = "Add: Other comprehensive income/(loss)"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultOtherCI.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "1"
                    drGW9.Item("HeaderDesc") = strType
                    ' The closing line of this layout takes
                    ' numOthResultRemeasurementShareHeldPriorSubsi as shown and marks it
                    ' "TopBottom".
                    drGW9.Item("Description") = "Gain on remeasurement on shares held as other investment prior to subsidiary status"
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = Format(IsDBNumberNull(numOthResultRemeasurementShareHeldPriorSubsi.Text), FinmergeIntegerFormat)
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = "TopBottom"
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)

                    ' The separator row is the last row of this layout, so the report data ends
                    ' after the Header "2" row.
                    drGW9 = dtblGW9.NewRow()
                    drGW9.Item("Header") = "2"
                    drGW9.Item("HeaderDesc") = ""
                    drGW9.Item("Description") = ""
                    drGW9.Item("JournalNo") = ""
                    drGW9.Item("JournalDate") = ""
                    drGW9.Item("AccountDesc") = ""
                    drGW9.Item("JournalAmount") = 0
                    drGW9.Item("Amount") = 0
                    drGW9.Item("Variance") = 0
                    drGW9.Item("BorderStyle") = ""
                    drGW9.Item("GroupType") = "A"
                    drGW9.Item("GroupDesc") = ""
                    dtblGW9.Rows.Add(drGW9)


            End Select

        Catch ex As Exception
            ' Clearing here drops any rows added before the failure, so a half-built report is
            ' never left in dtblGW9.
            dtblGW9.Rows.Clear()
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try


    End Sub


End Class
