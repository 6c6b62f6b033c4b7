' Turns the figures already shown in a cash-flow working form's number boxes into rows of four
' class-level export tables. They are a reconciliation statement (dtExportRecon) and breakdowns of
' the beginning balance (dtExportBegin), the forex difference (dtExportForex) and the
' end-of-period balance (dtExportEnd). Data moves one way, from each box's Text into a new row's
' columns, and nothing is written back to the boxes. The only figure computed here is the forex
' total, summed from seven forex boxes and written to both the reconciliation and the forex table,
' so those two always show the same value. The tables must already exist with the expected
' columns, and rows are appended to whatever they already hold.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports DrateTix

Partial Public Class clsWCashFlowWorking
    Inherits clsData

#Region "Global Variables"
    'Export Reconciliation of Date Entry Tb Movement

    'Export TB Begin Balance

    'Export TB Begin Balance Forex

    'Export TB End Period Balance
#End Region

    ''' <summary>
    ''' Builds all four export tables in one pass and returns True, or False after an exception has
    ''' been handed to the shared error handler. Only the Text of each box is read; none of the
    ''' ByRef boxes is reassigned or changed. The begin and end totals, the summary total and the
    ''' variance are taken as the boxes display them, not recomputed from the rows written beside
    ''' them. The caller must therefore have filled those boxes with their final values before
    ''' calling.
    ''' </summary>
    Private Function gf_InitializeExportReconBeginEndForex(ByRef txtTBBegin As FMerge_NumberBox, ByRef txtJournalEntries As FMerge_NumberBox, ByRef txtPreAcqBegin As FMerge_NumberBox, ByRef txtDisposalBegin As FMerge_NumberBox, ByRef txtTotalBegin As FMerge_NumberBox, ByRef txtTBEndPeriod As FMerge_NumberBox, ByRef txtJournalEntriesEnd As FMerge_NumberBox, ByRef txtEndPreAcq As FMerge_NumberBox, ByRef txtDisposal As FMerge_NumberBox, ByRef txtTotalEnd As FMerge_NumberBox, _
                                                                 ByRef txtSummaryCFMv1 As FMerge_NumberBox, ByRef txtSummaryCFMv2 As FMerge_NumberBox, ByRef txtSummaryCFTrf1 As FMerge_NumberBox, ByRef txtSummaryCFTrf2 As FMerge_NumberBox, ByRef txtSummaryCFTrf3Group As FMerge_NumberBox, ByRef txtSummaryCFTrf3Entity As FMerge_NumberBox, ByRef txtSummaryNonCash1 As FMerge_NumberBox, ByRef txtSummaryNonCash2 As FMerge_NumberBox, ByRef txtSummaryNCIAcqDisp As FMerge_NumberBox, ByRef txtSummaryTotal As FMerge_NumberBox, _
                                                                 ByRef txtTBForex As FMerge_NumberBox, ByRef txtCashFlowForex As FMerge_NumberBox, ByRef txtAdjustedForex As FMerge_NumberBox, ByRef txtNonCashWeightedAverage As FMerge_NumberBox, ByRef txtAdjustedForexManual As FMerge_NumberBox, ByRef txtVariance As FMerge_NumberBox, ByRef txtSummaryNCIPLGrp As FMerge_NumberBox, ByRef txtSummaryNCIPLEntity As FMerge_NumberBox, ByRef txtCashFlowSubGroupForex As FMerge_NumberBox, ByRef txtAdjustedEquityForex As FMerge_NumberBox) As Boolean
        ' Starts as True and only the Catch below turns it False, so a run that reaches every
        ' Rows.Add returns True.
        Dim blnResult As Boolean = True
        ' Everything, the forex sum included, sits inside the Try, so a bad box value or a missing
        ' column ends the build early instead of propagating to the caller.
        Try

            ' Despite its prefix this is a Double holding the forex total, not a count or a byte.
            Dim bytTotalCount As Double = 0

            ' Sums exactly seven forex boxes: TB, cash flow, weighted average, auto adjusted,
            ' manual adjusted, sub-group and equity-item adjusted. txtVariance and the summary
            ' boxes play no part in it. Each box's text goes through IsDBNumberNull before adding.
            ' For example, if the seven boxes yield 1,000, 250, 0, -50, 0, 0 and 0, the total is
            ' 1,200 for both reconciliation section M and the forex Total row.
            bytTotalCount = (IsDBNumberNull(txtTBForex.Text) + IsDBNumberNull(txtCashFlowForex.Text) + _
                            IsDBNumberNull(txtNonCashWeightedAverage.Text) + IsDBNumberNull(txtAdjustedForex.Text) + IsDBNumberNull(txtAdjustedForexManual.Text) + _
                            IsDBNumberNull(txtCashFlowSubGroupForex.Text) + IsDBNumberNull(txtAdjustedEquityForex.Text))


            ' Reconciliation layout: RowCode runs 1 to 24 in insertion order. Every row sets all
            ' six columns (RowCode, SectionArea, Description, DetailAmt, TotalAmt, RType), using
            ' "" for blanks, so these columns must accept strings. A missing column, or one that
            ' rejects "", makes Item throw and the method return False.
            Dim drNewRow As DataRow
            ' NewRow only creates a row with the table's schema, and the row joins the table at
            ' Rows.Add. Nothing here clears the table first, so a second call appends a second set
            ' of 24 rows after the first.
            drNewRow = dtExportRecon.NewRow()
            drNewRow.Item("RowCode") = 1
            drNewRow.Item("SectionArea") = ""
            drNewRow.Item("Description") = ""
            drNewRow.Item("DetailAmt") = ""
            drNewRow.Item("TotalAmt") = ""
            ' RType tags the kind of row. LINE rows are empty separators and Header rows carry
            ' only a description. ZZZ rows carry a DetailAmt, ZZZZ rows carry a TotalAmt, and the
            ' Dotted and Total rows carry the subtotal and the variance.
            drNewRow.Item("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow)

            ' Section A reuses txtTotalBegin, the same text written to the Total row of
            ' dtExportBegin below, so the reconciliation opens from the beginning-balance
            ' breakdown's total.
            Dim drWorkingPaper As DataRow
            drWorkingPaper = dtExportRecon.NewRow()
            drWorkingPaper.Item("RowCode") = 2
            drWorkingPaper.Item("SectionArea") = "A"
            drWorkingPaper.Item("Description") = "As at beginning of the period"
            drWorkingPaper.Item("DetailAmt") = ""
            drWorkingPaper.Item("TotalAmt") = txtTotalBegin.Text
            drWorkingPaper.Item("RType") = "ZZZZ"
            dtExportRecon.Rows.Add(drWorkingPaper)

            Dim drNewRow7 As DataRow
            drNewRow7 = dtExportRecon.NewRow()
            drNewRow7.Item("RowCode") = 3
            drNewRow7.Item("SectionArea") = ""
            drNewRow7.Item("Description") = ""
            drNewRow7.Item("DetailAmt") = ""
            drNewRow7.Item("TotalAmt") = ""
            drNewRow7.Item("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow7)

            Dim drNewRow8 As DataRow
            drNewRow8 = dtExportRecon.NewRow()
            drNewRow8.Item("RowCode") = 4
            drNewRow8.Item("SectionArea") = ""
            drNewRow8.Item("Description") = "Less: Cash Flow Data Entry"
            drNewRow8.Item("DetailAmt") = ""
            drNewRow8.Item("TotalAmt") = ""
            drNewRow8.Item("RType") = "Header"
            dtExportRecon.Rows.Add(drNewRow8)

            ' Sections B to L are the detail lines of the cash-flow data entry. Each puts its box
            ' text in DetailAmt and leaves TotalAmt blank; their subtotal appears only once, on
            ' the Dotted row after section L.
            Dim drNewRow9 As DataRow
            drNewRow9 = dtExportRecon.NewRow()
            drNewRow9.Item("RowCode") = 5
            drNewRow9.Item("SectionArea") = "B"
            drNewRow9.Item("Description") = "Cash Flow Movement 1 - Group Data"
            drNewRow9.Item("DetailAmt") = txtSummaryCFMv1.Text
            drNewRow9.Item("TotalAmt") = ""
            drNewRow9.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow9)

            Dim drNewRow10 As DataRow
            drNewRow10 = dtExportRecon.NewRow()
            drNewRow10.Item("RowCode") = 6
            drNewRow10.Item("SectionArea") = "C"
            drNewRow10.Item("Description") = "Cash Flow Movement 2 - Entity Data"
            drNewRow10.Item("DetailAmt") = txtSummaryCFMv2.Text
            drNewRow10.Item("TotalAmt") = ""
            drNewRow10.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow10)

            Dim drNewRow11 As DataRow
            drNewRow11 = dtExportRecon.NewRow()
            drNewRow11.Item("RowCode") = 7
            drNewRow11.Item("SectionArea") = "D"
            drNewRow11.Item("Description") = "Transfer In/Out 1 - Group Data"
            drNewRow11.Item("DetailAmt") = txtSummaryCFTrf1.Text
            drNewRow11.Item("TotalAmt") = ""
            drNewRow11.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow11)

            Dim drNewRow12 As DataRow
            drNewRow12 = dtExportRecon.NewRow()
            drNewRow12.Item("RowCode") = 8
            drNewRow12.Item("SectionArea") = "E"
            drNewRow12.Item("Description") = "Transfer In/Out 2 - Entity Data"
            drNewRow12.Item("DetailAmt") = txtSummaryCFTrf2.Text
            drNewRow12.Item("TotalAmt") = ""
            drNewRow12.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow12)

            ' Sections F and G come from their own boxes and are exported as lines separate from D
            ' and E, even though all four are transfer lines.
            Dim drNewRow13 As DataRow
            drNewRow13 = dtExportRecon.NewRow()
            drNewRow13.Item("RowCode") = 9
            drNewRow13.Item("SectionArea") = "F"
            drNewRow13.Item("Description") = "Transfer In/Out 3 - Group Data (Import)"
            drNewRow13.Item("DetailAmt") = txtSummaryCFTrf3Group.Text
            drNewRow13.Item("TotalAmt") = ""
            drNewRow13.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow13)

            Dim drNewRow14 As DataRow
            drNewRow14 = dtExportRecon.NewRow()
            drNewRow14.Item("RowCode") = 10
            drNewRow14.Item("SectionArea") = "G"
            drNewRow14.Item("Description") = "Transfer In/Out 3 - Entity Data (Import)"
            drNewRow14.Item("DetailAmt") = txtSummaryCFTrf3Entity.Text
            drNewRow14.Item("TotalAmt") = ""
            drNewRow14.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow14)

            Dim drNewRow15 As DataRow
            drNewRow15 = dtExportRecon.NewRow()
            drNewRow15.Item("RowCode") = 11
            drNewRow15.Item("SectionArea") = "H"
            drNewRow15.Item("Description") = "Non-Cash, Finance & Investment (Income)/Expenses Items - Group Data"
            drNewRow15.Item("DetailAmt") = txtSummaryNonCash1.Text
            drNewRow15.Item("TotalAmt") = ""
            drNewRow15.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow15)

            Dim drNewRow16 As DataRow
            drNewRow16 = dtExportRecon.NewRow()
            drNewRow16.Item("RowCode") = 12
            drNewRow16.Item("SectionArea") = "I"
            drNewRow16.Item("Description") = "Non-Cash, Finance & Investment (Income)/Expenses Items - Entity Data"
            drNewRow16.Item("DetailAmt") = txtSummaryNonCash2.Text
            drNewRow16.Item("TotalAmt") = ""
            drNewRow16.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow16)

            Dim drNewRow17 As DataRow
            drNewRow17 = dtExportRecon.NewRow()
            drNewRow17.Item("RowCode") = 13
            drNewRow17.Item("SectionArea") = "J"
            drNewRow17.Item("Description") = "NCI/Acq/Disp Data / Share of Associates' results"
            drNewRow17.Item("DetailAmt") = txtSummaryNCIAcqDisp.Text
            drNewRow17.Item("TotalAmt") = ""
            drNewRow17.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow17)


            ' K and L sit between J and the Dotted subtotal, taking RowCodes 14 and 15, so every
            ' later row starts at 16. Inserting another detail line here means renumbering each
            ' following RowCode by hand.
            Dim drNewRow18 As DataRow
            drNewRow18 = dtExportRecon.NewRow()
            drNewRow18.Item("RowCode") = 14
            drNewRow18.Item("SectionArea") = "K"
            drNewRow18.Item("Description") = "Current Period Profit or Loss/NCI's Share of Results - Group Data"
            drNewRow18.Item("DetailAmt") = txtSummaryNCIPLGrp.Text
            drNewRow18.Item("TotalAmt") = ""
            drNewRow18.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow18)

            Dim drNewRow19 As DataRow
            drNewRow19 = dtExportRecon.NewRow()
            drNewRow19.Item("RowCode") = 15
            drNewRow19.Item("SectionArea") = "L"
            drNewRow19.Item("Description") = "Current Period Profit or Loss/NCI's Share of Results - Entity Data"
            drNewRow19.Item("DetailAmt") = txtSummaryNCIPLEntity.Text
            drNewRow19.Item("TotalAmt") = ""
            drNewRow19.Item("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow19)

            ' The Dotted row holds txtSummaryTotal as the subtotal of sections B to L. It is
            ' copied from the box rather than summed from those eleven DetailAmt texts, and
            ' nothing here checks that it matches them.
            Dim drNewRow20 As DataRow
            drNewRow20 = dtExportRecon.NewRow()
            drNewRow20.Item("RowCode") = 16
            drNewRow20.Item("SectionArea") = ""
            drNewRow20.Item("Description") = ""
            drNewRow20.Item("DetailAmt") = ""
            drNewRow20.Item("TotalAmt") = txtSummaryTotal.Text
            drNewRow20.Item("RType") = "Dotted"
            dtExportRecon.Rows.Add(drNewRow20)

            Dim drNewRow21 As DataRow
            drNewRow21 = dtExportRecon.NewRow()
            drNewRow21.Item("RowCode") = 17
            drNewRow21.Item("SectionArea") = ""
            drNewRow21.Item("Description") = ""
            drNewRow21.Item("DetailAmt") = ""
            drNewRow21.Item("TotalAmt") = ""
            drNewRow21.Item("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow21)

            Dim drNewRow22 As DataRow
            drNewRow22 = dtExportRecon.NewRow()
            drNewRow22.Item("RowCode") = 18
            drNewRow22.Item("SectionArea") = ""
            drNewRow22.Item("Description") = "Add: Forex Difference"
            drNewRow22.Item("DetailAmt") = ""
            drNewRow22.Item("TotalAmt") = ""
            drNewRow22.Item("RType") = "Header"
            dtExportRecon.Rows.Add(drNewRow22)

            ' Section M is the only reconciliation amount produced in this method rather than
            ' copied from a box.
            Dim drNewRowForex As DataRow
            drNewRowForex = dtExportRecon.NewRow()
            drNewRowForex.Item("RowCode") = 19
            drNewRowForex.Item("SectionArea") = "M"
            drNewRowForex.Item("Description") = "Forex Difference"
            drNewRowForex.Item("DetailAmt") = ""
            ' FormatNumber receives False as its digit count, which converts to 0, so the sum is
            ' written with no decimal places. For example, 1,200.6 is written as 1,201 with the
            ' current culture's grouping, while the detail rows keep whatever text their boxes
            ' show.
            drNewRowForex.Item("TotalAmt") = FormatNumber(bytTotalCount, False)
            drNewRowForex.Item("RType") = "ZZZZ"
            dtExportRecon.Rows.Add(drNewRowForex)

            Dim drNewRow24 As DataRow
            drNewRow24 = dtExportRecon.NewRow()
            drNewRow24.Item("RowCode") = 20
            drNewRow24.Item("SectionArea") = ""
            drNewRow24.Item("Description") = ""
            drNewRow24.Item("DetailAmt") = ""
            drNewRow24.Item("TotalAmt") = ""
            drNewRow24.Item("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow24)

            Dim drNewRow25 As DataRow
            drNewRow25 = dtExportRecon.NewRow()
            drNewRow25.Item("RowCode") = 21
            drNewRow25.Item("SectionArea") = ""
            drNewRow25.Item("Description") = "Less: As end of the period"
            drNewRow25.Item("DetailAmt") = ""
            drNewRow25.Item("TotalAmt") = ""
            drNewRow25.Item("RType") = "Header"
            dtExportRecon.Rows.Add(drNewRow25)

            ' Section N uses txtTotalEnd, the same text as the Total row of dtExportEnd, linking
            ' the reconciliation's end figure to the end-of-period breakdown.
            Dim drWorkingPaper1 As DataRow
            drWorkingPaper1 = dtExportRecon.NewRow()
            drWorkingPaper1.Item("RowCode") = 22
            drWorkingPaper1.Item("SectionArea") = "N"
            drWorkingPaper1.Item("Description") = "As at end of the period"
            drWorkingPaper1.Item("DetailAmt") = ""
            drWorkingPaper1.Item("TotalAmt") = txtTotalEnd.Text
            drWorkingPaper1.Item("RType") = "ZZZZ"
            dtExportRecon.Rows.Add(drWorkingPaper1)

            Dim drNewRow26 As DataRow
            drNewRow26 = dtExportRecon.NewRow()
            drNewRow26.Item("RowCode") = 23
            drNewRow26.Item("SectionArea") = ""
            drNewRow26.Item("Description") = ""
            drNewRow26.Item("DetailAmt") = ""
            drNewRow26.Item("TotalAmt") = ""
            drNewRow26.Item("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow26)

            ' The last reconciliation row, RowCode 24, carries txtVariance as shown. The variance
            ' is not derived here from A, the subtotal, M and N.
            Dim drNewRow27 As DataRow
            drNewRow27 = dtExportRecon.NewRow()
            drNewRow27.Item("RowCode") = 24
            drNewRow27.Item("SectionArea") = ""
            drNewRow27.Item("Description") = "Variance/ Net Increase/Decrease In Working Capital"
            drNewRow27.Item("DetailAmt") = ""
            drNewRow27.Item("TotalAmt") = txtVariance.Text
            drNewRow27.Item("RType") = "Total"
            dtExportRecon.Rows.Add(drNewRow27)

            '-------- Export TB Begin -------
            Dim drTBBegin As DataRow
            ' Beginning-balance breakdown: five rows with RowCode 1 to 5 and columns RowCode,
            ' Description, RSign, Amount and RType. A blank RType marks a detail row and Total
            ' marks the last row.
            drTBBegin = dtExportBegin.NewRow()
            drTBBegin.Item("RowCode") = 1
            drTBBegin.Item("Description") = "Trial Balance"
            drTBBegin.Item("RSign") = "+"
            drTBBegin.Item("Amount") = txtTBBegin.Text
            drTBBegin.Item("RType") = ""
            dtExportBegin.Rows.Add(drTBBegin)

            Dim drJournalBegin As DataRow
            drJournalBegin = dtExportBegin.NewRow
            drJournalBegin.Item("RowCode") = 2
            drJournalBegin.Item("Description") = "Journal Entry"
            drJournalBegin.Item("RSign") = "+"
            drJournalBegin.Item("Amount") = txtJournalEntries.Text
            drJournalBegin.Item("RType") = ""
            dtExportBegin.Rows.Add(drJournalBegin)

            Dim drPreAcqBegin As DataRow
            drPreAcqBegin = dtExportBegin.NewRow
            drPreAcqBegin.Item("RowCode") = 3
            drPreAcqBegin.Item("Description") = "Acquisition"
            ' RSign is only a label stored beside the amount: "-" for acquisition and "+" for the
            ' other detail rows. The amount text itself is stored unchanged, and no arithmetic
            ' applies the sign here.
            drPreAcqBegin.Item("RSign") = "-"
            drPreAcqBegin.Item("Amount") = txtPreAcqBegin.Text
            drPreAcqBegin.Item("RType") = ""
            dtExportBegin.Rows.Add(drPreAcqBegin)

            Dim drDisposalBegin As DataRow
            drDisposalBegin = dtExportBegin.NewRow
            drDisposalBegin.Item("RowCode") = 4
            drDisposalBegin.Item("Description") = "Disposal"
            drDisposalBegin.Item("RSign") = "+"
            drDisposalBegin.Item("Amount") = txtDisposalBegin.Text
            drDisposalBegin.Item("RType") = ""
            dtExportBegin.Rows.Add(drDisposalBegin)

            Dim drTotalBegin As DataRow
            drTotalBegin = dtExportBegin.NewRow
            drTotalBegin.Item("RowCode") = 5
            drTotalBegin.Item("Description") = "Total"
            drTotalBegin.Item("RSign") = ""
            ' The Total row copies txtTotalBegin instead of adding the four signed rows above, so
            ' whatever the box shows is exported even if it disagrees with them.
            drTotalBegin.Item("Amount") = txtTotalBegin.Text
            drTotalBegin.Item("RType") = "Total"
            dtExportBegin.Rows.Add(drTotalBegin)
            '-------- Export TB Forex -------

            Dim drNewRow5 As DataRow
            ' The forex breakdown has no RSign column. It holds seven detail rows with RowCode 1
            ' to 7, then a Total row with RowCode 8.
            drNewRow5 = dtExportForex.NewRow()
            drNewRow5.Item("RowCode") = 1
            drNewRow5.Item("Description") = "TB Forex Difference"
            ' The seven detail boxes here are the same seven summed into bytTotalCount, listed in
            ' a different order: sub-group is second and equity-item is sixth. The order does not
            ' change the total.
            drNewRow5.Item("Amount") = txtTBForex.Text
            drNewRow5.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRow5)

            Dim drNewRow6 As DataRow
            drNewRow6 = dtExportForex.NewRow
            drNewRow6.Item("RowCode") = 2
            drNewRow6.Item("Description") = "Cash flow Sub-Group Forex Difference"
            drNewRow6.Item("Amount") = txtCashFlowSubGroupForex.Text
            drNewRow6.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRow6)

            Dim drNewRow24forex As DataRow
            drNewRow24forex = dtExportForex.NewRow()
            drNewRow24forex.Item("RowCode") = 3
            drNewRow24forex.Item("Description") = "CF Forex Difference"
            drNewRow24forex.Item("Amount") = txtCashFlowForex.Text
            drNewRow24forex.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRow24forex)

            Dim drNewRow25forex As DataRow
            drNewRow25forex = dtExportForex.NewRow()
            drNewRow25forex.Item("RowCode") = 4
            drNewRow25forex.Item("Description") = "W. Avg Forex Difference"
            drNewRow25forex.Item("Amount") = txtNonCashWeightedAverage.Text
            drNewRow25forex.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRow25forex)

            Dim drNewRow26forex As DataRow
            drNewRow26forex = dtExportForex.NewRow()
            drNewRow26forex.Item("RowCode") = 5
            drNewRow26forex.Item("Description") = "Adj CF Forex Difference (Auto)"
            drNewRow26forex.Item("Amount") = txtAdjustedForex.Text
            drNewRow26forex.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRow26forex)

            Dim drNewRowEquity As DataRow
            drNewRowEquity = dtExportForex.NewRow()
            drNewRowEquity.Item("RowCode") = 6
            drNewRowEquity.Item("Description") = "Adj CF Forex Difference (Equity Item Auto)"
            drNewRowEquity.Item("Amount") = txtAdjustedEquityForex.Text
            drNewRowEquity.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRowEquity)

            Dim drNewRow27forex As DataRow
            drNewRow27forex = dtExportForex.NewRow()
            drNewRow27forex.Item("RowCode") = 7
            drNewRow27forex.Item("Description") = "Adj CF Forex Difference (Manual)"
            drNewRow27forex.Item("Amount") = txtAdjustedForexManual.Text
            drNewRow27forex.Item("RType") = ""
            dtExportForex.Rows.Add(drNewRow27forex)

            Dim drNewRow28forex As DataRow
            drNewRow28forex = dtExportForex.NewRow()
            drNewRow28forex.Item("RowCode") = 8
            drNewRow28forex.Item("Description") = "Total"
            ' Unlike the begin and end tables, this Total is the computed sum, formatted the same
            ' way as section M, so the two always hold the same text.
            drNewRow28forex.Item("Amount") = FormatNumber(bytTotalCount, False)
            drNewRow28forex.Item("RType") = "Total"
            dtExportForex.Rows.Add(drNewRow28forex)

            '-------- Export End Period -------
            Dim drTBEnd As DataRow
            ' The end-of-period breakdown mirrors the beginning one row for row. It uses the
            ' end-period boxes in place of the begin boxes, with the same descriptions, signs and
            ' RowCodes.
            drTBEnd = dtExportEnd.NewRow()
            drTBEnd.Item("RowCode") = 1
            drTBEnd.Item("Description") = "Trial Balance"
            drTBEnd.Item("RSign") = "+"
            drTBEnd.Item("Amount") = txtTBEndPeriod.Text
            drTBEnd.Item("RType") = ""
            dtExportEnd.Rows.Add(drTBEnd)

            Dim drJournalEnd As DataRow
            drJournalEnd = dtExportEnd.NewRow
            drJournalEnd.Item("RowCode") = 2
            drJournalEnd.Item("Description") = "Journal Entry"
            drJournalEnd.Item("RSign") = "+"
            drJournalEnd.Item("Amount") = txtJournalEntriesEnd.Text
            drJournalEnd.Item("RType") = ""
            dtExportEnd.Rows.Add(drJournalEnd)

            Dim drPreAcqEnd As DataRow
            drPreAcqEnd = dtExportEnd.NewRow
            drPreAcqEnd.Item("RowCode") = 3
            drPreAcqEnd.Item("Description") = "Acquisition"
            drPreAcqEnd.Item("RSign") = "-"
            drPreAcqEnd.Item("Amount") = txtEndPreAcq.Text
            drPreAcqEnd.Item("RType") = ""
            dtExportEnd.Rows.Add(drPreAcqEnd)

            Dim drDisposalEnd As DataRow
            drDisposalEnd = dtExportEnd.NewRow
            drDisposalEnd.Item("RowCode") = 4
            drDisposalEnd.Item("Description") = "Disposal"
            drDisposalEnd.Item("RSign") = "+"
            drDisposalEnd.Item("Amount") = txtDisposal.Text
            drDisposalEnd.Item("RType") = ""
            dtExportEnd.Rows.Add(drDisposalEnd)

            Dim drTotalEnd As DataRow
            drTotalEnd = dtExportEnd.NewRow
            drTotalEnd.Item("RowCode") = 5
            drTotalEnd.Item("Description") = "Total"
            drTotalEnd.Item("RSign") = ""
            ' Copied from txtTotalEnd, the same text as reconciliation section N, and not summed
            ' from the four rows above.
            drTotalEnd.Item("Amount") = txtTotalEnd.Text
            drTotalEnd.Item("RType") = "Total"
            dtExportEnd.Rows.Add(drTotalEnd)

        Catch ex As Exception
            ' Rows added before the exception stay in their tables, since each Rows.Add takes
            ' effect at once. A False return can therefore leave a partial export, and a later
            ' call appends a fresh set after it.
            gclsError.gf_ErrorHandler(ex, False)
            blnResult = False
        End Try
        ' True only when every row of all four tables was added.
        Return blnResult
    End Function

End Class
