' Builds the report tables behind the cash-flow reconciliation export and produces the TB forex
' supporting export. gf_InitializeExportReconBeginEndForex copies on-screen totals into four
' summary tables (dtExportRecon, dtExportBegin, dtExportForex, dtExportEnd), and
' gf_InitializeExportDetailTable copies the four entry grids into four detail tables; both only
' append rows and nothing here clears those tables, so a second call without clearing elsewhere
' adds a second copy of every row. The forex export runs in a fixed order: gf_ExportCFTBForex
' builds a file name, fills a DataSet through gf_ProcessTBForexData, renames its tables, then
' hands it to gf_ExportForexReport. Every method starts out returning True, stops at the first
' failing step, and returns False after passing any exception to gclsError.
Imports DrateTix
Imports FMergeControl
Imports System.Text.RegularExpressions
Imports System.Drawing.Color
Imports Microsoft.Office.Interop

Partial Public Class clsCashFlowStatement
    Inherits clsData

    'Report Class
#Region "Export To Report Table"

    ''' <summary>
    ''' Fills the summary tables from the passed text boxes, adding rows in the order they are to
    ''' appear. Amounts are stored as the text-box strings exactly as shown, not parsed or
    ''' reformatted, except the subtotal on RowCode 9. RType marks each row's kind: LINE rows have
    ''' every text column blank, Header rows carry only a description, ZZZ rows put their amount in
    ''' DetailAmt, and ZZZZ, Dotted and Total rows put theirs in TotalAmt.
    ''' </summary>
    Private Function gf_InitializeExportReconBeginEndForex(ByRef txtTBBegin As FMerge_NumberBox,
                                          ByRef txtJournalEntries As FMerge_NumberBox, ByRef txtPreAcqBegin As FMerge_NumberBox,
                                          ByRef txtDisposalBegin As FMerge_NumberBox, ByRef txtTotalBegin As FMerge_NumberBox,
                                          ByRef txtTBEndPeriod As FMerge_NumberBox, ByRef txtJournalEntriesEnd As FMerge_NumberBox,
                                          ByRef txtEndPreAcq As FMerge_NumberBox, ByRef txtDisposal As FMerge_NumberBox,
                                          ByRef txtTotalEnd As FMerge_NumberBox,
                                          ByRef txtReconciliationMovement As FMerge_NumberBox, ByRef txtReconciliationTrf As FMerge_NumberBox,
                                          ByRef txtReconciliationNonCash As FMerge_NumberBox, ByRef txtReconciliationMIAcqDisp As FMerge_NumberBox,
                                          ByRef txtTBForex As FMerge_NumberBox, ByRef txtCashFlowForex As FMerge_NumberBox,
                                          ByRef chkEditCFForexDifference As CheckBox,
                                          ByRef txtForexTotal As FMerge_NumberBox,
                                          ByRef txtVariance As FMerge_NumberBox, ByRef txtCashFlowSubGroupForex As FMerge_NumberBox) As Boolean
        Try
            ' Set to True first so that every path ends True unless the Catch block runs.
            gf_InitializeExportReconBeginEndForex = True

            ' Subtotal of sections B to E, shown on RowCode 9. For example, movement 100, transfer
            ' -20, non-cash 5 and NCI/Acq/Disp 0 give 85.
            Dim dblRecon As Double = IsDBNumberNull(txtReconciliationMovement.Text) + IsDBNumberNull(txtReconciliationTrf.Text) +
                IsDBNumberNull(txtReconciliationNonCash.Text) + IsDBNumberNull(txtReconciliationMIAcqDisp.Text)

            ' The numbers in these variable names do not match RowCode. Several variables
            ' (drNewRow2, 3, 11, 14, 15 and 16) are reused further down for other tables; each
            ' NewRow call returns a fresh row, so rows already added are not changed by the reuse.
            Dim drNewRow2 As DataRow

            Dim drNewRow7 As DataRow
            Dim drNewRow8 As DataRow
            Dim drNewRow9 As DataRow
            Dim drNewRow10 As DataRow
            Dim drNewRow11 As DataRow
            Dim drNewRow12 As DataRow
            Dim drNewRow13 As DataRow
            Dim drNewRow14 As DataRow
            Dim drNewRow15 As DataRow
            Dim drNewRow16 As DataRow
            Dim drNewRow17 As DataRow

            Dim drNewRow20 As DataRow
            Dim drNewRow21 As DataRow
            Dim drNewRow22 As DataRow
            Dim drNewRow23 As DataRow
            Dim drNewRow24 As DataRow

            Dim drNewRow30 As DataRow

            Dim drNewRow3 As DataRow
            Dim drNewRow4 As DataRow
            Dim drNewRow5 As DataRow
            Dim drNewRow6 As DataRow
            Dim drNewRow25 As DataRow
            'Forex Difference
            Dim drNewRow18 As DataRow
            Dim drNewRow19 As DataRow


            '****************************************************************************
            'A. Adjusted Cash & Cash Equivalent Movement

            drNewRow7 = dtExportRecon.NewRow
            ' dtExportRecon RowCode values run from 1 to 17 in the same order the rows are added.
            drNewRow7("RowCode") = 1
            drNewRow7("SectionArea") = ""
            drNewRow7("Description") = ""
            drNewRow7("DetailAmt") = ""
            drNewRow7("TotalAmt") = ""
            drNewRow7("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow7)

            drNewRow20 = dtExportRecon.NewRow
            drNewRow20("RowCode") = 2
            drNewRow20("SectionArea") = "A"
            drNewRow20("Description") = "As at beginning of the period"
            drNewRow20("DetailAmt") = ""
            ' Uses the same text as the Total row of dtExportBegin, so section A always matches
            ' the beginning-of-period table.
            drNewRow20("TotalAmt") = txtTotalBegin.Text
            drNewRow20("RType") = "ZZZZ"
            dtExportRecon.Rows.Add(drNewRow20)


            drNewRow21 = dtExportRecon.NewRow
            drNewRow21("RowCode") = 3
            drNewRow21("SectionArea") = ""
            drNewRow21("Description") = ""
            drNewRow21("DetailAmt") = ""
            drNewRow21("TotalAmt") = ""
            drNewRow21("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow21)

            drNewRow22 = dtExportRecon.NewRow
            drNewRow22("RowCode") = 4
            drNewRow22("SectionArea") = ""
            drNewRow22("Description") = "Less: Cash Flow Data Entry"
            drNewRow22("DetailAmt") = ""
            drNewRow22("TotalAmt") = ""
            drNewRow22("RType") = "Header"
            dtExportRecon.Rows.Add(drNewRow22)


            ' Sections B to E each put their own figure in DetailAmt, and their sum appears only
            ' in TotalAmt of the Dotted row that follows.
            drNewRow4 = dtExportRecon.NewRow
            drNewRow4("RowCode") = 5
            drNewRow4("SectionArea") = "B"
            drNewRow4("Description") = "Cash Flow Movement Data"
            drNewRow4("DetailAmt") = txtReconciliationMovement.Text
            drNewRow4("TotalAmt") = ""
            drNewRow4("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow4)

            drNewRow5 = dtExportRecon.NewRow
            drNewRow5("RowCode") = 6
            drNewRow5("SectionArea") = "C"
            drNewRow5("Description") = "Transfer In/Out Data"
            drNewRow5("DetailAmt") = txtReconciliationTrf.Text
            drNewRow5("TotalAmt") = ""
            drNewRow5("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow5)

            drNewRow23 = dtExportRecon.NewRow
            drNewRow23("RowCode") = 7
            drNewRow23("SectionArea") = "D"
            drNewRow23("Description") = "Non-Cash, Finance & Investment (Income)/Expenses Items - Data"
            drNewRow23("DetailAmt") = txtReconciliationNonCash.Text
            drNewRow23("TotalAmt") = ""
            drNewRow23("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow23)

            drNewRow24 = dtExportRecon.NewRow
            drNewRow24("RowCode") = 8
            drNewRow24("SectionArea") = "E"
            drNewRow24("Description") = "NCI/Acq/Disp Data"
            drNewRow24("DetailAmt") = txtReconciliationMIAcqDisp.Text
            drNewRow24("TotalAmt") = ""
            drNewRow24("RType") = "ZZZ"
            dtExportRecon.Rows.Add(drNewRow24)

            drNewRow25 = dtExportRecon.NewRow
            drNewRow25("RowCode") = 9
            drNewRow25("SectionArea") = ""
            drNewRow25("Description") = ""
            drNewRow25("DetailAmt") = ""
            ' With no digit count given, the regional default number of decimals is used.
            drNewRow25("TotalAmt") = FormatNumber(dblRecon)
            drNewRow25("RType") = "Dotted"
            dtExportRecon.Rows.Add(drNewRow25)

            drNewRow8 = dtExportRecon.NewRow
            drNewRow8("RowCode") = 10
            drNewRow8("SectionArea") = ""
            drNewRow8("Description") = ""
            drNewRow8("DetailAmt") = ""
            drNewRow8("TotalAmt") = ""
            drNewRow8("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow8)

            drNewRow9 = dtExportRecon.NewRow
            drNewRow9("RowCode") = 11
            drNewRow9("SectionArea") = ""
            drNewRow9("Description") = "Add: Forex Difference"
            drNewRow9("DetailAmt") = ""
            drNewRow9("TotalAmt") = ""
            drNewRow9("RType") = "Header"
            dtExportRecon.Rows.Add(drNewRow9)

            drNewRow6 = dtExportRecon.NewRow
            drNewRow6("RowCode") = 12
            drNewRow6("SectionArea") = "F"
            drNewRow6("Description") = "Forex Difference"
            drNewRow6("DetailAmt") = ""
            ' Uses the same text as the Total row of dtExportForex, so section F always matches
            ' the forex table.
            drNewRow6("TotalAmt") = txtForexTotal.Text
            drNewRow6("RType") = "ZZZZ"
            dtExportRecon.Rows.Add(drNewRow6)

            drNewRow10 = dtExportRecon.NewRow
            drNewRow10("RowCode") = 13
            drNewRow10("SectionArea") = ""
            drNewRow10("Description") = ""
            drNewRow10("DetailAmt") = ""
            drNewRow10("TotalAmt") = ""
            drNewRow10("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow10)

            drNewRow12 = dtExportRecon.NewRow
            drNewRow12("RowCode") = 14
            drNewRow12("SectionArea") = ""
            drNewRow12("Description") = "Less: As end of the period"
            drNewRow12("DetailAmt") = ""
            drNewRow12("TotalAmt") = ""
            drNewRow12("RType") = "Header"
            dtExportRecon.Rows.Add(drNewRow12)

            drNewRow30 = dtExportRecon.NewRow
            drNewRow30("RowCode") = 15
            drNewRow30("SectionArea") = "G"
            drNewRow30("Description") = "As at end of the period"
            drNewRow30("DetailAmt") = ""
            ' Uses the same text as the Total row of dtExportEnd, so section G always matches the
            ' end-of-period table.
            drNewRow30("TotalAmt") = txtTotalEnd.Text
            drNewRow30("RType") = "ZZZZ"
            dtExportRecon.Rows.Add(drNewRow30)

            drNewRow13 = dtExportRecon.NewRow
            drNewRow13("RowCode") = 16
            drNewRow13("SectionArea") = ""
            drNewRow13("Description") = ""
            drNewRow13("DetailAmt") = ""
            drNewRow13("TotalAmt") = ""
            drNewRow13("RType") = "LINE"
            dtExportRecon.Rows.Add(drNewRow13)


            drNewRow17 = dtExportRecon.NewRow
            drNewRow17("RowCode") = 17
            drNewRow17("SectionArea") = ""
            drNewRow17("Description") = "Variance/ Net Increase/Decrease In Working Capital"
            drNewRow17("DetailAmt") = ""
            ' The variance is taken from txtVariance as shown; nothing here works it out from
            ' sections A to G.
            drNewRow17("TotalAmt") = txtVariance.Text
            drNewRow17("RType") = "Total"
            dtExportRecon.Rows.Add(drNewRow17)

            '**************************************************************************************

            'As At Beginning of the Period
            drNewRow3 = dtExportBegin.NewRow
            ' RSign records how each component enters the total: Acquisition is "-" and the others
            ' are "+". The Total row takes txtTotalBegin rather than a sum worked out here, so the
            ' component amounts are not checked against it.
            drNewRow3("RowCode") = 1
            drNewRow3("Description") = "Trial Balance"
            drNewRow3("RSign") = "+"
            drNewRow3("Amount") = txtTBBegin.Text
            drNewRow3("RType") = ""
            dtExportBegin.Rows.Add(drNewRow3)

            drNewRow2 = dtExportBegin.NewRow
            drNewRow2("RowCode") = 2
            drNewRow2("Description") = "Journal Entry"
            drNewRow2("RSign") = "+"
            drNewRow2("Amount") = txtJournalEntries.Text
            drNewRow2("RType") = ""
            dtExportBegin.Rows.Add(drNewRow2)

            drNewRow11 = dtExportBegin.NewRow
            drNewRow11("RowCode") = 3
            drNewRow11("Description") = "Acquisition"
            drNewRow11("RSign") = "-"
            drNewRow11("Amount") = txtPreAcqBegin.Text
            drNewRow11("RType") = ""
            dtExportBegin.Rows.Add(drNewRow11)

            drNewRow14 = dtExportBegin.NewRow
            drNewRow14("RowCode") = 4
            drNewRow14("Description") = "Disposal"
            drNewRow14("RSign") = "+"
            drNewRow14("Amount") = txtDisposalBegin.Text
            drNewRow14("RType") = ""
            dtExportBegin.Rows.Add(drNewRow14)

            drNewRow15 = dtExportBegin.NewRow
            drNewRow15("RowCode") = 5
            drNewRow15("Description") = "Total"
            drNewRow15("RSign") = ""
            drNewRow15("Amount") = txtTotalBegin.Text
            drNewRow15("RType") = "Total"
            dtExportBegin.Rows.Add(drNewRow15)

            'Forex 

            drNewRow18 = dtExportForex.NewRow
            drNewRow18("RowCode") = 1
            drNewRow18("Description") = "TB Forex Difference"
            drNewRow18("Amount") = txtTBForex.Text
            drNewRow18("RType") = ""
            dtExportForex.Rows.Add(drNewRow18)

            drNewRow19 = dtExportForex.NewRow
            drNewRow19("RowCode") = 2
            drNewRow19("Description") = "CF Forex Difference"
            ' When the edit box is checked, the CF row shows "0" and the text-box figure moves to
            ' an extra RowCode 3 row labelled as manual. When it is unchecked, RowCode 3 is never
            ' added, so the codes run 1, 2, 4, 5. For example, with the box checked and a cash
            ' flow forex of 250, row 2 holds "0" and row 3 holds 250.
            If chkEditCFForexDifference.Checked = False Then
                drNewRow19("Amount") = txtCashFlowForex.Text
            Else
                drNewRow19("Amount") = "0"
            End If
            drNewRow19("RType") = ""
            dtExportForex.Rows.Add(drNewRow19)

            If chkEditCFForexDifference.Checked = True Then
                Dim drNewRow29 As DataRow
                drNewRow29 = dtExportForex.NewRow
                drNewRow29("RowCode") = 3
                drNewRow29("Description") = "Manual Cash Flow Forex"
                drNewRow29("Amount") = txtCashFlowForex.Text
                drNewRow29("RType") = ""
                dtExportForex.Rows.Add(drNewRow29)
            End If

            ' The same variable serves this row and the Total row below; the first row is already
            ' added before the second NewRow call, so it keeps its values.
            drNewRow16 = dtExportForex.NewRow
            drNewRow16("RowCode") = 4
            drNewRow16("Description") = "CF Sub-Group Forex Difference"
            drNewRow16("Amount") = txtCashFlowSubGroupForex.Text
            drNewRow16("RType") = ""
            dtExportForex.Rows.Add(drNewRow16)


            drNewRow16 = dtExportForex.NewRow
            drNewRow16("RowCode") = 5
            drNewRow16("Description") = "Total"
            drNewRow16("Amount") = txtForexTotal.Text
            drNewRow16("RType") = "Total"
            dtExportForex.Rows.Add(drNewRow16)

            'As At End of the Period
            drNewRow3 = dtExportEnd.NewRow
            drNewRow3("RowCode") = 1
            drNewRow3("Description") = "Trial Balance"
            drNewRow3("RSign") = "+"
            drNewRow3("Amount") = txtTBEndPeriod.Text
            drNewRow3("RType") = ""
            dtExportEnd.Rows.Add(drNewRow3)

            drNewRow2 = dtExportEnd.NewRow
            drNewRow2("RowCode") = 2
            drNewRow2("Description") = "Journal Entry"
            drNewRow2("RSign") = "+"
            drNewRow2("Amount") = txtJournalEntriesEnd.Text
            drNewRow2("RType") = ""
            dtExportEnd.Rows.Add(drNewRow2)

            drNewRow11 = dtExportEnd.NewRow
            drNewRow11("RowCode") = 3
            drNewRow11("Description") = "Acquisition"
            drNewRow11("RSign") = "-"
            drNewRow11("Amount") = txtEndPreAcq.Text
            drNewRow11("RType") = ""
            dtExportEnd.Rows.Add(drNewRow11)

            drNewRow14 = dtExportEnd.NewRow
            drNewRow14("RowCode") = 4
            drNewRow14("Description") = "Disposal"
            drNewRow14("RSign") = "+"
            drNewRow14("Amount") = txtDisposal.Text
            drNewRow14("RType") = ""
            dtExportEnd.Rows.Add(drNewRow14)

            drNewRow15 = dtExportEnd.NewRow
            drNewRow15("RowCode") = 5
            drNewRow15("Description") = "Total"
            drNewRow15("RSign") = ""
            drNewRow15("Amount") = txtTotalEnd.Text
            drNewRow15("RType") = "Total"
            dtExportEnd.Rows.Add(drNewRow15)

        Catch ex As Exception
            ' Rows added before the failure stay in the tables; only the return value reports the
            ' error.
            gclsError.gf_ErrorHandler(ex)
            gf_InitializeExportReconBeginEndForex = False
        End Try
    End Function
    ''' <summary>
    ''' Copies the filled rows of the four entry grids into their detail tables, one table per grid,
    ''' giving every copied row RGroup "1". Rows whose key cell has an empty Tag are skipped, and
    ''' Amount is always read from column 2 through IsDBNumberNull.
    ''' </summary>
    Private Function gf_InitializeExportDetailTable(ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry,
                                                    ByRef dgvTransferInOut As FMerge_DataGridViewEntry,
                                                    ByRef dgvNonCashIncome As FMerge_DataGridViewEntry,
                                                    ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_InitializeExportDetailTable = True

            '******************************************************************************
            '******************************************************************************
            '******************************************************************************
            '****************************************************************************

            Dim i As Integer
            Dim drNewRow As DataRow
            Dim drNewRow1 As DataRow
            Dim drNewRow2 As DataRow
            Dim drNewRow3 As DataRow

            With dgvCashFlowMovement
                ' The Count check only skips the loop early, because a For from 0 to -1 would not
                ' run anyway.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Because of Or, a movement row is skipped when either the header Tag or
                        ' the transaction Tag is blank. For example, a row with a header code but
                        ' no transaction code is left out of the export.
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) = "" Or
                            IsDBStrNull(.Rows(i).Cells(1).Tag) = "" Then
                            Continue For
                        Else

                            drNewRow = dtExportCFMov.NewRow
                            ' In this grid the Tag of each cell holds the code and the Value holds
                            ' the display text, so codes and names come from different properties.
                            drNewRow("Fin_HeaderCode") = .Rows(i).Cells(0).Tag
                            drNewRow("Header") = .Rows(i).Cells(0).Value

                            drNewRow("Fin_TransactionHeaderCode") = .Rows(i).Cells(1).Tag
                            drNewRow("TransactionHeader") = .Rows(i).Cells(1).Value

                            drNewRow("Amount") = IsDBNumberNull(.Rows(i).Cells(2).Value)
                            drNewRow("RGroup") = "1"
                            dtExportCFMov.Rows.Add(drNewRow)
                        End If
                    Next
                End If
            End With

            With dgvTransferInOut
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Here the Tag of cell 0 is only checked for being filled; COA_Code is
                        ' then taken from the cell's Value, not its Tag, unlike in the movement
                        ' grid.
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) = "" Then
                            Continue For
                        Else
                            drNewRow1 = dtExportCFTrf.NewRow
                            drNewRow1("COA_Code") = .Rows(i).Cells(0).Value
                            drNewRow1("Level4") = .Rows(i).Cells(1).Value

                            drNewRow1("Amount") = IsDBNumberNull(.Rows(i).Cells(2).Value)
                            drNewRow1("RGroup") = "1"
                            dtExportCFTrf.Rows.Add(drNewRow1)
                        End If
                    Next
                End If
            End With

            ' Same skip rule and column mapping as the transfer grid, written to the non-cash
            ' table.
            With dgvNonCashIncome

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) = "" Then
                            Continue For
                        Else
                            drNewRow2 = dtExportCFNonCash.NewRow
                            drNewRow2("COA_Code") = .Rows(i).Cells(0).Value
                            drNewRow2("Level4") = .Rows(i).Cells(1).Value

                            drNewRow2("Amount") = IsDBNumberNull(.Rows(i).Cells(2).Value)
                            drNewRow2("RGroup") = "1"
                            dtExportCFNonCash.Rows.Add(drNewRow2)
                        End If
                    Next
                End If
            End With

            ' Same pattern again, but the first two columns go to CashFlow_Extra_Code and
            ' CashFlowExtra in the NCI/Acq/Disp table.
            With dgvMIAcqDisp
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) = "" Then
                            Continue For
                        Else
                            drNewRow3 = dtExportCFNCIAcq.NewRow
                            drNewRow3("CashFlow_Extra_Code") = .Rows(i).Cells(0).Value
                            drNewRow3("CashFlowExtra") = .Rows(i).Cells(1).Value

                            drNewRow3("Amount") = IsDBNumberNull(.Rows(i).Cells(2).Value)
                            drNewRow3("RGroup") = "1"
                            dtExportCFNCIAcq.Rows.Add(drNewRow3)
                        End If
                    Next
                End If
            End With


            '******************************************************************************
            '******************************************************************************
            '******************************************************************************


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_InitializeExportDetailTable = False
        End Try
    End Function
    '************************************************************************************
    'TB Forex 

    Public Function gf_ExportCFTBForex(ByRef sLocation As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                        ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_ExportCFTBForex = True

            Dim dsData As New DataSet

            Dim sPeriod As String = cboPeriod.Text
            ' Pads a single-character period to two digits, so "3" becomes "03"; two-digit periods
            ' and empty text are left as they are.
            If sPeriod.Length = 1 Then
                sPeriod = "0" & sPeriod
            End If

            ' The name has the form entity-or-group short text, CurrentYear, padded period,
            ' "CF_TB_Forex", sub-category text and a closing "E", all joined with underscores.
            Dim sFileName As String = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity) & "_" & CurrentYear & "_" & sPeriod & "_CF_TB_Forex_" & cboSubCategory.Text & "_E"
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' dsData is passed ByRef and is replaced by the stored-procedure result, so the
            ' renaming and export steps work on the data that gf_ProcessTBForexData returned.
            If Not gf_ProcessTBForexData(cboPeriod, cboGroup, cboEntity, cboSubCategory, dsData) Then
                gf_ExportCFTBForex = False
                Exit Function
            End If

            ' The same value 1 goes to both the table renaming and gf_ExportForexReport, so if it
            ' changes, both calls need to change together.
            If Not gf_ChangeDataSetTableName(dsData, 1) Then
                gf_ExportCFTBForex = False
                Exit Function
            End If

            If gf_ExportForexReport(sLocation, sFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, dsData, 1, False) = False Then
                gf_ExportCFTBForex = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ExportCFTBForex = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the TB forex supporting stored procedure with five integer parameters and returns the
    ''' result through lDataSet. A failure is reported through gclsError using the exception message
    ''' and an exclamation icon, and the method then returns False.
    ''' </summary>
    Public Function gf_ProcessTBForexData(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp,
                                          ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp,
                                           ByRef lDataSet As DataSet) As Boolean
        Try
            gf_ProcessTBForexData = True
            Dim PrmGroupCode As SqlClient.SqlParameter
            Dim PrmEntityCode As SqlClient.SqlParameter
            Dim PrmSubGroupCode As SqlClient.SqlParameter
            Dim PrmFinToPeriod As SqlClient.SqlParameter
            Dim PrmSubCategory As SqlClient.SqlParameter

            PrmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            PrmSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            PrmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            PrmFinToPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            PrmSubCategory = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            ' @GroupCode always comes from GroupId. When the group lookup has text, the sub-group
            ' code comes from it and the entity is sent as 0; otherwise the sub-group is 0 and the
            ' entity lookup supplies the code. For example, if the group is blank and an entity is
            ' chosen, @SubGroupCode is 0 and @EntityCode is that entity's code.
            PrmGroupCode.Value = GroupId
            If cboGroup.Text.Trim <> "" Then
                PrmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                PrmEntityCode.Value = 0
            Else
                PrmSubGroupCode.Value = 0
                PrmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            ' The single period selected is sent as @FinToPeriod.
            PrmFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            PrmSubCategory.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            ' The result replaces whatever DataSet the caller passed in, so the caller's empty New
            ' DataSet is discarded.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure,
                "Finproc_Rpt_CashFlow_TB_Forex_Supporting",
                {PrmGroupCode, PrmSubGroupCode, PrmEntityCode, PrmFinToPeriod, PrmSubCategory})

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessTBForexData = False
        End Try
    End Function
#End Region
End Class
