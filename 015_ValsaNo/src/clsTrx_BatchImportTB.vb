' Runs batch trial-balance imports one grid row at a time. Each row is one entity, and the class
' builds that grid with its rate and status columns and matches spreadsheet files in a folder to
' the entities. There are two parallel paths: gf_Validate then gf_SaveRecord for monthly trial
' balances, and gf_ValidateOBTB then gf_SaveRecordOBTB for opening balances. Each path reports
' through the row's Status and Progress cells. The save methods share two process objects and the
' lExcelDataset field, so state left by the import step is what later checks on the same row read.
' A row is committed only when every step succeeds; otherwise the transaction is rolled back.
Imports System.IO

''' <summary>
''' Extends clsEntity. Several methods here are declared Overloads, so they sit beside same-named
''' members that have other signatures rather than hiding them.
''' </summary>
Public Class clsTrx_BatchImportTB
    Inherits FMergeBusiness.clsEntity

    ''' <summary>
    ''' Monthly trial-balance process object created once per instance and reused by every method
    ''' and every grid row. Its dtTBOCI table is read by the OCI validation in gf_SaveRecord, so
    ''' whatever it holds carries over between calls.
    ''' </summary>
    Dim pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    ''' <summary>
    ''' Opening-balance process object, also created once and reused across rows. gf_SaveRecordOBTB
    ''' reads its dtTBOCI table for OCI validation, while gf_SaveRecord uses it only for the shared
    ''' validation, forex and dividend steps.
    ''' </summary>
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Dataset shared between steps of a save. It is passed ByRef to the import call and then to
    ''' gf_TBValidation and gf_ImportOtherComprehensiveIncome, so those later steps see whatever the
    ''' import left in it. Nothing in this class assigns it directly, and it keeps its contents from
    ''' one row to the next.
    ''' </summary>
    Private lExcelDataset As DataSet

    ''' <summary>
    ''' Imports the monthly trial balance for row intRow inside one transaction, in a fixed order.
    ''' The existing journal's forex postings and duplicates are cleared first, then the file is
    ''' imported. After that come the COA, segment, OCI and forex checks, then the insert and
    ''' calculation steps, and finally the balance check, dividend, yearly and audit steps. Returns
    ''' True only after commit. Unselected rows return False without a status message, so a caller
    ''' cannot tell a skipped row from a failed one by the result alone.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef strDirectory As String, ByRef intRow As Integer, ByRef sFormName As String, ByRef chkAutoPostEquityMV As CheckBox, ByRef blnTBRawData As Boolean) As Boolean
        ' The process methods take UI controls rather than plain values, so each value the steps
        ' need is carried in an off-screen control created here. None of these controls is ever
        ' shown.
        Dim cboEntityTB As New DrateTix.FMerge_LookUp
        Dim txtTBFile As New DrateTix.FMerge_TextBox
        Dim nmdClosingRate As New DrateTix.FMerge_NumberBox
        Dim nmdAverageRate As New DrateTix.FMerge_NumberBox
        Dim nmdOpeningRate As New DrateTix.FMerge_NumberBox
        Dim nmdHistoricalRate As New DrateTix.FMerge_NumberBox
        Dim nmdOutstandingForexExchange As New DrateTix.FMerge_NumberBox
        'Declare new variable
        Dim nmdMRETBExchangeGain As New DrateTix.FMerge_NumberBox
        ' intJourNo holds a journal number as a string. The value "0" means no journal was found,
        ' and the forex blocks below test for exactly that string.
        Dim intJourNo, sClosingPeriodTB, sTransactionDate, sOCINo As String

        Dim dgvTBDetail As New DrateTix.FMerge_DataGridViewEntry
        Dim dgvTBOCI As New DrateTix.FMerge_DataGridView

        Dim dTrxDate As Date
        Dim strMessage As String = ""
        Dim sClosingPeriodOBTB As String

        Dim blnInTrans As Boolean = False
        Try
            ' Rows whose Select cell is not ticked are skipped before any status or progress
            ' change and before a transaction exists. Nothing needs rolling back on this path.
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If


            ' Full file path is the folder plus a backslash plus the row's FileName. For example,
            ' "C:\TB" and "A.xlsx" give "C:\TB\A.xlsx". A folder that already ends in a backslash
            ' yields a doubled separator.
            txtTBFile.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            ' The new entity lookup and detail grid are handed to the process object's initialiser
            ' before anything reads them. ReturnID and gf_InitializeOBTBForex later work on these
            ' same instances.
            Call pclsWProcessTB.gf_IntializeForm(Nothing, cboEntityTB, Nothing, dgvTBDetail, Nothing)

            ' The row's rates travel as text into the number boxes. Every later forex and insert
            ' call takes these boxes, so the rates fixed here are used for the whole row.
            nmdAverageRate.Text = dgvDetail.Rows(intRow).Cells("AverageRate").Value

            nmdClosingRate.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value

            Dim sFinEntityCode As String = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            ' The period code comes from the shared period lookup, not from the row. Every row in
            ' one batch run therefore imports into the same period, and SearchDate turns that code
            ' into the transaction date used by the date-based journal lookup and the forex calls.
            sClosingPeriodTB = cboPeriod.Text("Fin_Period_Code")
            dTrxDate = pclsWProcessTB.SearchDate(sClosingPeriodTB)

            cboEntityTB.ReturnID(sFinEntityCode, "Fin_Entity_Main_Code")

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validation map account code"
            ' Progress is added to, not set. If gf_Validate ran on this row first, it left
            ' Progress at 20 or 24 (4+4+12, plus 4 when not re-importing). The increments in this
            ' method add 78 more, giving 98 or 102, and success then forces the value to 100.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8

            Dim lblJournalNo As New Label()
            ' Everything from here to the commit is one transaction. blnInTrans is raised right
            ' after it starts, so the Catch block rolls back only work begun inside it and never
            ' issues a rollback before BeginTrans.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            blnInTrans = True
            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve the Journal No Before Remove the Foreign Exhange "
            ' Looks up the journal already posted for this entity and period. A result of "0"
            ' skips the removal calls. Otherwise forex is calculated with that journal number,
            ' first for "TB" and then for "Cash", and failure of either rolls back the whole row.
            intJourNo = pclsWProcessTB.gf_RetrieveAvailableJournalNo(sFinEntityCode, sClosingPeriodTB)
            If Not intJourNo = "0" Then
                If pclsWProcessTB.gf_CalculateForex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, nmdClosingRate, "TB", intJourNo, nmdMRETBExchangeGain, dTrxDate) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
                If pclsWProcessTB.gf_CalculateForex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, nmdClosingRate, "Cash", intJourNo, nmdMRETBExchangeGain, dTrxDate) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            With pclsWProcessTB
                ' The journal number is reset to "0" so a failed lookup cannot leave the previous
                ' journal in place. The EX2 lookup is keyed by transaction date rather than period
                ' code, and again "TB" runs before "Cash".
                intJourNo = "0"
                intJourNo = .gf_RetrieveEX2JournalNo(sFinEntityCode, dTrxDate)
                If Not intJourNo = "0" Then
                    If .gf_CalculateEX2Forex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, "TB", intJourNo, nmdMRETBExchangeGain, dTrxDate) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()

                        dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                    If .gf_CalculateEX2Forex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, "Cash", intJourNo, nmdMRETBExchangeGain, dTrxDate) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()

                        dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End With

            With pclsWProcessTB
                ' The available OCI number is fetched first and passed into the clear call
                ' together with the row's Percentage cell. The clear step therefore depends on the
                ' percentage the user picked through the lookup column.
                sOCINo = .gf_RetrieveAvailableOCINo(sFinEntityCode, sClosingPeriodTB)
                If .gf_ClearOCIDuplicateTB(sFinEntityCode, sClosingPeriodTB, dgvDetail.Rows(intRow).Cells("Percentage").Value, sOCINo) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

            End With


            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            'Clear current trial duplicate after remove the foreign exchange
            If pclsWProcessTB.gf_ClearDuplicateTB(sFinEntityCode, sClosingPeriodTB) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            ' The progress bump happens only after the duplicate clear succeeds, so a row that
            ' fails here shows the progress it had reached before the clear.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8

            'Insert trial data and OCI data 
            If pclsWProcessTB.gf_ImportTrialBalance(lExcelDataset, txtTBFile, sFinEntityCode, sClosingPeriodTB, strMessage, True, blnTBRawData) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                ' The import reports its own reason through strMessage when it has one. Only an
                ' empty message falls back to the generic import-failed text.
                dgvDetail.Rows(intRow).Cells("Status").Value = IIf(strMessage <> "", strMessage, FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed"))
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            ' gf_TBValidation fills dgvTBOCI. That grid is reused by the mapping report below and
            ' by every segment and OCI check that follows, so this call must run before them.
            If Not pclsWProcessOBTB.gf_TBValidation(Nothing, lExcelDataset, dgvTBOCI, sFinEntityCode, lblJournalNo) Then
                ' The rollback happens before the missing-mapping report is produced, so the
                ' report is built after the imported rows are discarded. Nothing written by the
                ' report step is part of the transaction.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                ' Files whose name ends in "Fingroup.bz" get a separate new workbook written to
                ' their folder. Other spreadsheet files get a worksheet added in place, and
                ' raw-data imports get only a pointer to the entry screen.
                Dim strFileName As String = pclsWProcessTB.gf_GetImportFileType(dgvDetail.Rows(intRow).Cells("FileName").Value)
                If strFileName = "Fingroup.bz" Then
                    'Perform Rollback before import
                    Dim tb_Strs As String() = txtTBFile.Text.Split("\")
                    Dim sDirectory As String = ""
                    For x = 0 To tb_Strs.Length - 2
                        sDirectory = sDirectory & tb_Strs(x) & "\"
                    Next

                    If pclsWProcessTB.gf_LoadReport(cboEntityTB, sDirectory, dgvTBOCI, True, True) Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New excel file has been created for account code without mapping."
                    Else
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. System could not generating new excel file. Please use Import Trial Balance Wizard to try"
                    End If
                Else
                    'Perform Rollback before import
                    If blnTBRawData = False Then
                        If pclsWProcessTB.gf_LoadReport(cboEntityTB, txtTBFile.Text, dgvTBOCI, False, True) Then
                            dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New worksheet has been inserted to existing TB file for account code without mapping."
                        Else
                            dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. System could not insert new worksheet. Please use Import Trial Balance Wizard to try"
                        End If
                    Else
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Please check Missing COA Mapping tab in TB Raw Data Entry"
                    End If
                End If
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The imported data must contain a retained-earnings entry. Without it the row stops
            ' with the TBNoRE message.
            If Not pclsWProcessOBTB.gf_ValidateTBExcelFileGotRE(sFinEntityCode, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()

                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBNoRE")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate COA Mapping with Effective COA Mapping"
            Dim dsCOAMapping As New DataSet
            Dim intCOAMapCount As Integer = 0
            Dim strErrorFile As String = ""
            ' Three outcomes are possible. False means no effective COA mapping exists for the
            ' period. True with intCOAMapCount above zero means mappings differ, so an error
            ' report is written and its path returned in strErrorFile. True with zero lets the
            ' import go on.
            If Not pclsWProcessTB.gf_TBValideCOAMapEffectCOAMap(sFinEntityCode, sClosingPeriodTB, dsCOAMapping, intCOAMapCount) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("NoEffectCOAonPeriod")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            ElseIf intCOAMapCount > 0 Then
                ' The report is produced while the transaction is still open and the rollback
                ' follows it, so the report can read the rows that were just imported.
                pclsWProcessTB.gf_TBValideCOAMapEffectCOAMapSecond(sFinEntityCode, txtTBFile.Text, sClosingPeriodTB, strErrorFile, dsCOAMapping)
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageTB As String = "System detected that the default COA mapping is different from Effective COA Mapping. " & vbNewLine & "An error report has been exported to " & strErrorFile
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageTB
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            Dim lblEntity As New Label
            ' Segment checks run in a fixed order: entity segment, then segment, then the YTD
            ' versions of both. They share lblEntity and the dgvTBOCI grid, and the first check
            ' that fails ends the row with a message naming which kind of segment failed.
            If Not pclsWProcessTB.gf_SegmentValidation(dgvTBOCI, "EntitySegment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorEntitySegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If Not pclsWProcessTB.gf_SegmentValidation(dgvTBOCI, "Segment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorSegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If



            If Not pclsWProcessTB.gf_SegmentYTDValidation(dgvTBOCI, "EntitySegment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorEntitySegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If Not pclsWProcessTB.gf_SegmentYTDValidation(dgvTBOCI, "Segment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorSegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' OCI codes are checked against the dtTBOCI table of the pclsWProcessTB instance.
            ' Because that object is a field, the table belongs to this instance and persists
            ' across rows.
            If Not pclsWProcessTB.gf_OCITBValidation(pclsWProcessTB.dtTBOCI, dgvTBOCI, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("VerifyOCICode")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' OCI data is imported with both rates, the shared dataset and the row's Percentage.
            ' Any failure rolls back the trial-balance rows inserted earlier in the same
            ' transaction.
            If Not pclsWProcessTB.gf_ImportOtherComprehensiveIncome(sFinEntityCode, sClosingPeriodTB, txtTBFile, nmdClosingRate, nmdAverageRate, lExcelDataset, dgvDetail.Rows(intRow).Cells("Percentage").Value) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Validate forex setting

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate forex setting"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8

            ' Fills dgvTBDetail with the forex settings for the entity and period. That grid is
            ' then used by the forex insert, the equity-rate check and the second and third
            ' trial-balance validations.
            pclsWProcessOBTB.gf_InitializeOBTBForex(dgvTBDetail, sFinEntityCode, "TB", blnTBRawData, sClosingPeriodTB, False, Nothing)

            ' Raw-data imports always insert the forex settings. File imports insert them only
            ' when automatic equity-movement posting is ticked. With the box unticked and a file
            ' import, nothing is inserted here, but the validations below still run.
            If blnTBRawData = True Then
                If Not pclsWProcessOBTB.gf_OBTBForexInsert(dgvTBDetail, sFinEntityCode, "TB", sClosingPeriodTB, False, Nothing) = True Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportForexTBInsertFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            Else
                If chkAutoPostEquityMV.Checked = True Then
                    Dim dsTB As New DataSet
                    'Get the TB Profit After Tax 
                    Dim dgvTBDetails As New DrateTix.FMerge_DataGridViewEntry
                    Call pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvTBDetails, Nothing, Nothing, Nothing)
                    Dim drEquityMRETBs As DataRow()
                    ' Fills dsTB with the trial balance for the period. Only accounts with a
                    ' non-zero debit or credit are taken, sorted by COA code, to build a temporary
                    ' grid for equity-movement posting.
                    pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBDetails, sFinEntityCode, sClosingPeriodTB, Nothing, "MonthlyTB", False, dsTB, False)
                    drEquityMRETBs = dsTB.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")
                    If Not dsTB Is Nothing Then
                        dgvTBDetails.AllowUserToAddRows = True
                        ' The grid is cleared before filling, so the index of each added row
                        ' matches intCount. With AllowUserToAddRows on, the blank new-row entry
                        ' stays last and Rows.Add places each data row before it, keeping indexes
                        ' 0 to n-1 aligned.
                        dgvTBDetails.Rows.Clear()
                        dgvTBDetails.SuspendLayout()
                        For intCount As Integer = 0 To drEquityMRETBs.Length - 1
                            With dgvTBDetails
                                .Rows.Add()
                                ' Cell 1 gets the code, cell 2 gets column 3 of the data row, and
                                ' cells 3 and 4 get columns 1 and 2 formatted to five decimals.
                                ' For example, 1234.5 becomes 1234.50000 before the number-box
                                ' formatting is applied.
                                .Rows(intCount).Cells(1).Value = FMergeBusiness.clsExtended.IsDBStrNull(drEquityMRETBs(intCount)("COA_Code"))
                                .Rows(intCount).Cells(2).Value = drEquityMRETBs(intCount)(3).ToString
                                .Rows(intCount).Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(drEquityMRETBs(intCount)(1).ToString()), 5))
                                .Rows(intCount).Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(drEquityMRETBs(intCount)(2).ToString()), 5))
                            End With
                            Continue For
                        Next
                        dgvTBDetails.ResumeLayout()
                    End If
                    'Calculate the Equity Movement Account 
                    pclsWProcessOBTB.gs_PostEquityMovement(dgvTBDetails, dgvTBDetail, nmdClosingRate, "TB", sFinEntityCode, sClosingPeriodTB)
                    dgvTBDetails.Dispose()

                    If pclsWProcessOBTB.gf_OBTBForexInsert(dgvTBDetail, sFinEntityCode, "TB", sClosingPeriodTB, False, Nothing) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportForexTBInsertFailed")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End If

            ' A non-zero return from the equity exchange-rate check is treated as failure, so zero
            ' is the only passing value.
            If pclsWProcessOBTB.gf_ValidateEquityExRate(dgvTBDetail) <> 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportForexTBInsertFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' The second and third validations return a count, and any value above zero fails the
            ' row. The message depends on the source: raw-data rows get the equity-movement
            ' message, file rows get the general verify message.
            If pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBDetail, sFinEntityCode, sClosingPeriodTB, Nothing, "MonthlyTB", False, Nothing, False) > 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                If blnTBRawData = True Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("EquityMovTBRawData")
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("VerifyImportOBTBError")
                End If
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            If pclsWProcessOBTB.gf_TrialBalanceValidationThird(dgvTBDetail, Nothing, sFinEntityCode, sClosingPeriodTB, Nothing, nmdClosingRate, "MonthlyTB") > 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                If blnTBRawData = True Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("EquityMovTBRawData")
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("VerifyImportOBTBError")
                End If
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' OCI codes are checked a second time, after the forex settings are stored, this time
            ' with lblJournalNo as the label argument instead of lblEntity.
            If Not pclsWProcessTB.gf_OCITBValidation(pclsWProcessTB.dtTBOCI, dgvTBOCI, lblJournalNo) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("VerifyOCICode")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' Insert account by account trial balance
            dgvDetail.Rows(intRow).Cells("Status").Value = "Compute the imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            ' Inserts the account-by-account trial balance, then its segmentation, then the
            ' unallocated or unclassified lines. Each insert must succeed before the next starts,
            ' and a failure adds a suffix naming the step to the status text.
            If Not pclsWProcessTB.gf_InsertTrialBalance(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, nmdClosingRate, nmdOpeningRate, nmdHistoricalRate, nmdOutstandingForexExchange) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            If Not pclsWProcessTB.gf_InsertTrialBalanceSegmentation(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, nmdClosingRate) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Import unallocated or unclassified data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            If Not pclsWProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(sFinEntityCode, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Unallocated "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve TB"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            'Declare your linking parameter here. it is mandatory for calculation in the stored procedure
            If pclsWProcessTB.gf_CalculateForex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, nmdClosingRate, "TB", 0, nmdMRETBExchangeGain, dTrxDate) <> True Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve Cash Flow "
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            If pclsWProcessTB.gf_CalculateForex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, nmdClosingRate, "Cash", 0, nmdMRETBExchangeGain, dTrxDate) <> True Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            With pclsWProcessTB
                ' The EX2 forex recalculation with journal "0" runs only when the weighted P&L
                ' setting for the entity is on. When it is off, both calls are skipped without
                ' changing the status.
                If .gf_RetrieveWeightedPLSetting(sFinEntityCode) = True Then


                    If .gf_CalculateEX2Forex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, "TB", "0", nmdMRETBExchangeGain, dTrxDate) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If


                    If .gf_CalculateEX2Forex(sFinEntityCode, sClosingPeriodTB, nmdAverageRate, "Cash", "0", nmdMRETBExchangeGain, dTrxDate) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End With

            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve Movement "
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            ' Calculates the exchange-reserve movement at the closing rate. The opening-balance
            ' save uses the same call with the same "0" argument.
            If pclsWProcessOBTB.gf_CalculateEX(sFinEntityCode, sClosingPeriodTB, nmdClosingRate, "0") <> True Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Calculate OCI postings
            If Not pclsWProcessTB.gf_ImportOCITB(sFinEntityCode, sClosingPeriodTB, dgvDetail.Rows(intRow).Cells("Percentage").Value, "0") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- OCI "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' The results of the rounding-difference and segment-update calls are not checked.
            ' These two steps cannot stop the row, and they run before the balance check below.
            pclsWProcessTB.gf_CalculateRoundDiff(sFinEntityCode, sClosingPeriodTB, nmdOutstandingForexExchange)
            pclsWProcessTB.gf_UpdateSegment(sFinEntityCode, sClosingPeriodTB)


            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            ' The imported trial balance must pass this balance check before the dividend, L5L4,
            ' yearly and audit steps run. A failure shows the not-balanced message.
            If Not pclsWProcessTB.ValidationImportTB(sFinEntityCode, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("ImportedTBNotBalance")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Calculate Dividend Journal if previous year dividend exists
            dgvDetail.Rows(intRow).Cells("Status").Value = "Generate Dividend Journal"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value
            Dim pstrSQL As String = ""
            ' pstrSQL is passed by reference and comes back holding the failure text, which
            ' becomes the Status value. This is the only failure in the method that also resets
            ' Progress to 0.
            If Not pclsWProcessOBTB.gf_CalculateDiv(Nothing, cboEntityTB, sClosingPeriodTB, pstrSQL) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                dgvDetail.Rows(intRow).Cells("Status").Value = pstrSQL
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Update L5L4 information to table"
            If Not pclsWProcessTB.gf_UpdateTrialBalanceL5L4(sFinEntityCode, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            'Calculate the yearly close movement for Pre-Acquisition


            If Not pclsWProcessOBTB.gf_CalculateYearly(0, sFinEntityCode, sClosingPeriodTB, 0) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If



            Dim strYear As String = ""
            Dim strPeriod As String = ""
            ' Splits the period code into year and period for the audit record. The entity's
            ' display text, the file path and the form name are stored with them.
            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(sClosingPeriodTB, strYear, strPeriod)


            'Insert Audit Trial
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntityTB.Text.Trim, "", "", strYear, strPeriod, "", "Import", True, txtTBFile.Text) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("ImportedTBNotBalance") & " "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' Status and Progress are set to their completed values before the commit. If the
            ' commit throws, the Catch block overwrites the status with the exception text and
            ' rolls back, because blnInTrans is still set.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            FMergeBusiness.clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Any exception rolls back only if the transaction had begun, then shows the exception
            ' message. The Progress value and cell colour are left as they were.
            If blnInTrans Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the lookup for the Percentage column when that column is clicked. Clicks on any other
    ''' column do nothing, and all errors are swallowed by the empty Catch block.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim pstrSQL, pstrValueMember, pstrDisplayMember, pstrWhereCls As String

        Try
            pstrWhereCls = ""
            With dgDetailEntry
                If .Columns(iClickColumn).Name = "Percentage" Then
                    ' Produces three rows, for immediate, intermediate and ultimate holding. A
                    ' positive holding H becomes (1 - H/100) * 100, so 75 gives 25 and 100 gives
                    ' 0. Zero or a negative value is passed through unchanged, and NULL counts as
                    ' 0.
                    pstrSQL = "WITH Share(PercentageType, Percentage) AS " & _
                                        "    ( " & _
                                        "        SELECT 'ImmediateHolding', CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN " & _
                                        "               (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                                        "               ELSE ISNULL(ImmediateHolding, 0) END " & _
                                        "         FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "        WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "              Fin_Entity_Main_Code = '" & .Item("Fin_Entity_Main_Code", .SelectedCells(0).RowIndex).Value & "' " & _
                                        "        UNION ALL " & _
                                        "        SELECT 'IntermediateHolding', CASE WHEN ISNULL(IntermediateHolding, 0) > 0 THEN " & _
                                        "               (1-(ISNULL(IntermediateHolding, 0) / 100)) * 100 " & _
                                        "               ELSE ISNULL(IntermediateHolding, 0) END " & _
                                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "        WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "              Fin_Entity_Main_Code = '" & .Item("Fin_Entity_Main_Code", .SelectedCells(0).RowIndex).Value & "' " & _
                                        "        UNION ALL " & _
                                        "        SELECT 'UltimateHolding', CASE WHEN ISNULL(UltimateHolding, 0) > 0 THEN " & _
                                        "               (1-(ISNULL(UltimateHolding, 0) / 100)) * 100 " & _
                                        "               ELSE ISNULL(UltimateHolding, 0) END " & _
                                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "        WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "              Fin_Entity_Main_Code = '" & .Item("Fin_Entity_Main_Code", .SelectedCells(0).RowIndex).Value & "' " & _
                                        "    ) " & _
                                        "SELECT PercentageType, Percentage FROM Share"


                    pstrWhereCls = ""
                    ' Only the Percentage value is bound from the lookup, with no display member.
                    ' The cell therefore receives the computed number rather than the holding
                    ' type.
                    pstrValueMember = "Percentage"
                    pstrDisplayMember = ""
                    .AddLookupData(.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, pstrSQL, pstrWhereCls, pstrValueMember, pstrDisplayMember, "", "", False)
                End If

            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks one row before a monthly import, in order: the form-level rules, the file's
    ''' existence, the common import rules for the period, the segment YTD data in the file, and
    ''' finally whether the trial balance already exists. Each check stops the row at its first
    ''' failure with a status message. No transaction is involved.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strDirectory As String, _
                                                    ByVal cboPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef intRow As Integer, ByRef blnReImport As Boolean, ByRef blnTBRawData As Boolean) As Boolean
        Try


            Dim cboEntityTB As New DrateTix.FMerge_LookUp
            Dim pstrIDs As String
            Dim nmdClosingRate As New DrateTix.FMerge_NumberBox
            Dim txtTBFile As New DrateTix.FMerge_TextBox

            ' Prepares the throwaway lookup before the entity's description and code are copied
            ' into its Text and Tag.
            Call pclsWProcessTB.gf_IntializeForm(Nothing, cboEntityTB, Nothing, Nothing, Nothing)

            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If


            ' Resets Progress to 0 so the increments from here through gf_SaveRecord start fresh
            ' for this row.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            cboEntityTB.Text = dgvDetail.Rows(intRow).Cells("Description").Value
            cboEntityTB.Tag = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value

            txtTBFile.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value


            nmdClosingRate.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value


            dgvDetail.Rows(intRow).Cells("Status").Value = "Perform validation before proceed"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            If pclsWProcessTB.gf_Validate(ErrorProvider, cboPeriod, cboEntityTB, txtTBFile, blnTBRawData, nmdClosingRate) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Determine is the selected file exists"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            'Check file exist
            If blnTBRawData = False Then
                ' The file-existence check applies only to spreadsheet imports. Raw-data imports
                ' have no file on disk to check.
                If Not FMergeBusiness.clsExtended.gf_DetermineIfFileExists(txtTBFile.Text, ErrorProvider, txtTBFile, "Batch") Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("FileNotExits")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            Dim strErrorMessage As String = ""
            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify the common rules before importing the trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 12
            'Validate the PostingDate, BusinessDate with Trial Balance Period,, FullMapping and Mapping Balance. 
            If Not pclsWProcessTB.gf_ValidateImportTB(cboEntityTB.Tag, _
                                                                   cboPeriod.Text("Fin_Period_Code"), 1, True, strErrorMessage, blnTBRawData) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = strErrorMessage
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            If blnTBRawData = False Then
                If Not pclsWProcessOBTB.gf_ValidatedSegmentYTD(txtTBFile) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("SubGrpFileNoYTDdata")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            ' When re-importing, the duplicate check is skipped, so an existing trial balance for
            ' the period is allowed. gf_SaveRecord then clears it before importing.
            If blnReImport = False Then


                dgvDetail.Rows(intRow).Cells("Status").Value = "Verify trial balance import before"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 4

                'Check if import trial balance exist
                If pclsWProcessTB.gf_CheckDuplicateTB(cboEntityTB, cboPeriod) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBExitsBatchForm")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the closing and average rates for every grid row from each entity's currency setup for
    ''' the chosen period, and resets Progress, Status and colour. It always returns the default
    ''' False, and all errors are swallowed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            Dim cboEntity As New DrateTix.FMerge_LookUp
            Dim nmdClosingRate As New DrateTix.FMerge_NumberBox
            Dim txtClosingCurrency, txtClosingCode As New DrateTix.FMerge_TextBox
            Dim nmdAverageRate As New DrateTix.FMerge_NumberBox
            Dim txtAvgCurrency, txtAvgCode As New DrateTix.FMerge_TextBox

            Call pclsWProcessTB.gf_IntializeForm(Nothing, cboEntity, Nothing, Nothing, Nothing)

            With dgvSummary
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        cboEntity.Text = dgvSummary.Rows(iRow).Cells("Description").Value
                        cboEntity.Tag = dgvSummary.Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                        cboEntity.ReturnID(dgvSummary.Rows(iRow).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")
                        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, nmdClosingRate, txtClosingCurrency, txtClosingCode, cboPeriod, "Closing")
                        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, nmdAverageRate, txtAvgCurrency, txtAvgCode, cboPeriod, "Average")
                        ' Rates are written only when the grid has more than 8 columns, because
                        ' ClosingRate, AverageRate, Progress and Status exist only after the
                        ' grid-building overload below inserts them from index 8 onward.
                        If dgvSummary.Columns.Count > 8 Then
                            dgvSummary.Rows(iRow).Cells("ClosingRate").Value = CType(nmdClosingRate, TextBox).Text
                            ' On the opening-balance form, the average-rate cell also receives the
                            ' closing rate. The opening-balance save therefore gets the same value
                            ' in both rate boxes.
                            If sFormName = "Trx_BatchImportOBTB" Then
                                dgvSummary.Rows(iRow).Cells("AverageRate").Value = CType(nmdClosingRate, TextBox).Text
                            Else
                                dgvSummary.Rows(iRow).Cells("AverageRate").Value = CType(nmdAverageRate, TextBox).Text
                            End If

                            ' Both rate cells are made read-only after filling, so the rates used
                            ' by the save come from the currency setup rather than from user
                            ' edits.
                            dgvSummary.Rows(iRow).Cells("ClosingRate").ReadOnly = True
                            dgvSummary.Rows(iRow).Cells("AverageRate").ReadOnly = True

                            dgvSummary.Rows(iRow).Cells("Progress").Value = 0
                            dgvSummary.Rows(iRow).Cells("Status").Style.BackColor = Color.White
                            dgvSummary.Rows(iRow).Cells("Status").Value = ""
                        End If
                    Next
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Binds the entity list to the grid, adds the batch columns, sets up the period and batch
    ''' lookups, and shows the equity-movement check box only when the group profile enables it.
    ''' Errors are swallowed, and the function returns the default False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, _
                                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                   ByRef lblFromPeriod As Label, _
                                                   ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                                 ByRef IEntityType As Integer, _
                                                  ByRef chkAutoPostEquityMV As CheckBox, _
                                                   ByRef sFormName As String) As Boolean
        Try
            Dim dt As DataTable
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            'Get all the TB Entity into the Datagrid View 
            Dim prmGroup_Id As New SqlClient.SqlParameter("@Group_Code", Data.SqlDbType.Int)
            Dim prmIEntityType As New SqlClient.SqlParameter("@IEntityType", Data.SqlDbType.Int)
            Dim pcdLogic As String = "Finproc_M_Entity_MainSelect"
            prmGroup_Id.Value = FMergeBusiness.clsData.GroupId
            prmIEntityType.Value = IEntityType
            ' The stored procedure is filtered by group and entity type. Its first table is copied
            ' through a DataView so the grid shows entities sorted by Description and then
            ' GroupName.
            Dim ds As DataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, pcdLogic, prmGroup_Id, prmIEntityType)
            dt = New DataTable
            With ds
                If .Tables.Count > 0 Then
                    ' If the procedure returns no table, dt stays an empty table. The column
                    ' lookups below then find nothing and throw, and the empty Catch block leaves
                    ' the grid without the batch columns.
                    dt = .Tables(0).Clone
                    Dim dv As New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dt = dv.ToTable("")
                End If
            End With

            ds = Nothing

            With dgvSummary
                .Columns.Clear()
                .DataSource = dt
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("Description").HeaderText = "Company"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"
                .Columns("IsGroup").Width = 30
                .Columns("EntityType").Width = 40
                .Columns("Description").Width = 200
                .Columns("Description").ReadOnly = True
                .Columns("EntityType").ReadOnly = True
                ' Columns are inserted at fixed positions 8 to 14, which assumes the bound table
                ' supplies at least eight columns ahead of them. The other methods reach these
                ' columns by the names set here: ClosingRate, AverageRate, FileName, Percentage,
                ' Progress, Status and ProcessType.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Closing Rate"
                .Columns(8).Name = "ClosingRate"
                .Columns(8).Width = 40
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Average Rate"
                .Columns(9).Name = "AverageRate"
                .Columns(9).Width = 40
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "File Name"
                .Columns(10).Name = "FileName"
                .Columns(10).Width = 100
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(11).HeaderText = "NCI % of Shareholding"
                ' The Tag "PercentageType" is the key that gf_DatagridLookupColumn passes to
                ' AddLookupData. The column is read-only and beige because its value comes only
                ' through that lookup.
                .Columns(11).Tag = "PercentageType"
                .Columns(11).Name = "Percentage"
                .Columns(11).Width = 70
                .Columns(11).ReadOnly = True
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(12).HeaderText = "Progress"
                .Columns(12).Name = "Progress"
                .Columns(12).Width = 40
                .Columns(12).ReadOnly = True
                .Columns.Insert(13, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(13).HeaderText = "Status"
                .Columns(13).Name = "Status"
                .Columns(13).Width = 90
                .Columns(13).ReadOnly = True
                .Columns.Insert(14, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(14).HeaderText = "Process Type"
                .Columns(14).Name = "ProcessType"
                .Columns(14).Width = 60
                .Columns("EntityType").Width = 90
                .Columns(14).Visible = False
                .Columns("IsGroup").Visible = False

            End With

            'Intialized the period end date
            Call FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            'Get the current TB Period End Date
            lblFromPeriod.Text = pgTransactionYearType

            'Get all the exist import batch name from database 
            With cboBatch
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT BatchName AS Description " & _
                                   "FROM Trx_TBImport_Default WITH (NOLOCK)"
                ' Batch names are limited to the current group, then filtered by form. The
                ' sub-group form excludes opening-balance batches and keeps neutral or sub-group
                ' batches. The opening-balance form keeps only its own batches. Other forms keep
                ' neutral, spreadsheet or raw-data batches.
                .WhereClause = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "'"

                If sFormName = "Trx_BatchImportTB_SubGroup" Then
                    .WhereClause = .WhereClause & " AND formName <> 'Trx_BatchImportOBTB' AND ((FromExcelFile = 0 AND FromTBRawData = 0 AND FromSubGroup = 0) OR FromSubGroup = 1)"
                ElseIf sFormName = "Trx_BatchImportOBTB" Then
                    .WhereClause = .WhereClause & " AND formName = '" & sFormName & "'"
                Else
                    .WhereClause = .WhereClause & " AND formName <> 'Trx_BatchImportOBTB' AND ((FromExcelFile = 0 AND FromTBRawData = 0 AND FromSubGroup = 0) OR FromExcelFile = 1 OR FromTBRawData = 1)"
                End If

                .OrderBy = "ORDER BY BatchName"
                .ReturnValue = "Description"
            End With

            dgvSummary.RowHeadersVisible = False


            ' The check box starts hidden and unticked on every call. It becomes visible only when
            ' the group's PostEquityMovement flag is True, and it is never ticked here.
            chkAutoPostEquityMV.Visible = False
            chkAutoPostEquityMV.Checked = False

            Dim pstrCheckAutoPostEquityMV As String
            pstrCheckAutoPostEquityMV = "SELECT PostEquityMovement FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
            With FMergeBusiness.clsConnection.gf_ExecuteDataset(pstrCheckAutoPostEquityMV)
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0).Item("PostEquityMovement") = True Then
                                chkAutoPostEquityMV.Visible = True
                            End If
                        End If
                    End With
                End If
            End With


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the last 11 characters of the name. "Fingroup.bz" is exactly 11 characters, so
    ''' comparing the result with it tests whether the name ends that way; for example, "Sub
    ''' Fingroup.bz" gives "Fingroup.bz". A name shorter than 11 characters comes back whole.
    ''' </summary>
    Public Function gf_GetImportFileType(ByRef sFileName As String) As String
        Try

            Return Right(sFileName, 11)

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Checks that an import method is chosen, then walks the ticked rows. Each ticked row whose
    ''' file ends in "Fingroup.bz" must have a Percentage between -100 and 100 inclusive. The first
    ''' bad cell gets its ErrorText and stops the check, and other rows have their ErrorText
    ''' cleared.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                    ByRef rbtnExcelFile As RadioButton, _
                                    ByRef rbtnTBRawData As RadioButton, _
                                    ByRef rbtnSubGroup As RadioButton, _
                                    ByRef lblTBImportMethod As Label, _
                                    ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim strFiletype, txtLocCOA As String
            Dim blnValidate = True
            ErrorProvider.Clear()
            ' All three radio buttons unchecked means no import method is chosen. The error is
            ' attached to the method label and no row is examined.
            If rbtnExcelFile.Checked = False And rbtnTBRawData.Checked = False And rbtnSubGroup.Checked = False Then
                ErrorProvider.SetError(lblTBImportMethod, FMergeBusiness.clsError.resourcesError.GetString("InvImportMethod"))
                Return False
            End If

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        If CBool(.Rows(iRow).Cells("Select").Value) = True Then

                            strFiletype = gf_GetImportFileType(.Rows(iRow).Cells("FileName").Value)

                            If strFiletype = "Fingroup.bz" Then

                                If .Rows(iRow).Cells("Percentage").Value = "" Then
                                    .Rows(iRow).Cells("Percentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("PercentageShareholdingBlank")
                                    Return False
                                Else
                                    .Rows(iRow).Cells("Percentage").ErrorText = ""


                                    If Not .Rows(iRow).Cells("Percentage").Value = "" Then
                                        Try
                                            ' The bounds are inclusive: -100 and 100 pass, while
                                            ' -100.5 or 101 fail. Text that CDbl cannot convert
                                            ' throws, and the inner Catch block reports that case
                                            ' as an invalid percentage too.
                                            If CDbl(.Rows(iRow).Cells("Percentage").Value) < -100 Then
                                                .Rows(iRow).Cells("Percentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidPercentage")
                                                Return False
                                            Else
                                                .Rows(iRow).Cells("Percentage").ErrorText = ""
                                            End If

                                            If CDbl(.Rows(iRow).Cells("Percentage").Value) > 100 Then
                                                .Rows(iRow).Cells("Percentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidPercentage")
                                                Return False
                                            Else
                                                .Rows(iRow).Cells("Percentage").ErrorText = ""
                                            End If


                                        Catch ex As Exception
                                            .Rows(iRow).Cells("Percentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidPercentage")
                                            Return False
                                        End Try
                                    End If
                                End If

                            Else
                                .Rows(iRow).Cells("Percentage").ErrorText = ""
                            End If
                        End If
                    Next

                End If

                Return True
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets up the editor for a clicked cell. RoundDiffCode gets a lookup of the entity's imported
    ''' account sources, and Percentage gets a number box. Errors go to the shared handler with
    ''' True.
    ''' </summary>
    Public Sub gf_JvDatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim pstrSQL, pstrValueMember, pstrWhereCls As String

        Try
            pstrWhereCls = ""
            With dgDetailEntry

                If .Columns(iClickColumn).Name = "RoundDiffCode" Then
                    pstrSQL = "SELECT AccSource, AccSource AS [Code], Description FROM Trx_COAImport_TB WITH (NOLOCK) "
                    ' Account sources '0001' and 'Fin999' are excluded. The entity code comes from
                    ' the row of the first selected cell, and results are ordered by AccSource.
                    pstrWhereCls = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                            "      EntityCode = '" & .Item("Fin_Entity_Main_Code", .SelectedCells(0).RowIndex).Value & "' AND " & _
                                            "      AccSource NOT IN ('0001','Fin999') " & _
                                            "ORDER BY AccSource"
                    pstrValueMember = "Description"
                    .AddLookupData(.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, pstrSQL, pstrWhereCls, pstrValueMember, "", "ObreRix", "Trx_COAMap_Additional", True)
                ElseIf .Columns(iClickColumn).Name = "Percentage" Then
                    .AddNumberBox(True, 7, 0)
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the first table of the given dataset as a trial-balance sheet. Column 0 must be
    ''' captioned "Code". Each row needs a code of at most 20 characters, a description of at most
    ''' 100, and numeric debit and credit values below 10^13. The first failure is written to the
    ''' row's Status.
    ''' </summary>
    Public Function gf_ImportExcelValidation(ByRef lExcelDataset As DataSet, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer, ByRef sWorksheetName As String) As Boolean
        Try
            'Read the text file and insert into data table
            Dim strMessageType As String
            Dim strMessage As String = ""

            strMessageType = ""

            Dim dtComment As DataTable
            ' The lExcelDataset parameter hides the field of the same name inside this method, so
            ' only the dataset the caller passes is checked.
            dtComment = lExcelDataset.Tables(0)

            ' An empty sheet fails before the header check, with the NoData message.
            If dtComment.Rows.Count = 0 Then
                strMessageType = "ImportTBError"
                strMessage = FMergeBusiness.clsError.resourcesError.GetString("NoData")
                Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                Return False
            End If

            If dtComment.Columns.Item(0).Caption <> "Code" Then
                strMessageType = "ImportTBError"
                strMessage = FMergeBusiness.clsError.resourcesError.GetString("InvalidFile")
                Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                Return False
            End If

            For iTable As Integer = 0 To dtComment.Rows.Count - 1


                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(0)).Length = 0 Then
                    strMessageType = "ImportTBError"
                    ' Reported row numbers are iTable + 2, counting the heading row as row 1. The
                    ' first data row (index 0) is therefore reported as row 2.
                    strMessage = "Not allow to blank," & vbNewLine & "at row " & iTable + 2 & " in Code for " & sWorksheetName & " worksheet"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                    Return False
                End If
                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(1)).Length = 0 Then
                    strMessageType = "ImportTBError"
                    strMessage = "Not allow to blank," & vbNewLine & "at row " & iTable + 2 & "In Description for " & sWorksheetName & " worksheet"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                    Return False
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(0)).Length > 20 Then
                    strMessageType = "ImportTBError"
                    strMessage = "Code is over 20 characters, at Row " & iTable + 2 & " in " & sWorksheetName & " Worksheet" & vbNewLine & "please truncate the number of character before import"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                    Return False
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(1)).Length > 100 Then
                    strMessageType = "ImportTBError"
                    strMessage = "Description is over 100 characters, at Row " & iTable + 2 & " in " & sWorksheetName & " Worksheet" & vbNewLine & "please truncate the number of character before import"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                    Return False
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(2)) <> "" Then
                    Try
                        ' A non-empty debit is compared as a number. For example,
                        ' 9,999,999,999,999 passes and 10,000,000,000,000 fails. Text that cannot
                        ' be converted throws, and the Catch block reports that it allows numbers
                        ' only. Negative values always pass this bound.
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(2)) >= 10 ^ 13 Then
                            strMessageType = "ImportTBError"
                            strMessage = "Invalid Value,Please enter value less than 13 digits, " & vbNewLine & "at row " & iTable + 2 & " in Debit for " & sWorksheetName & " worksheet"
                            Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                            Return False
                        End If
                    Catch ex As Exception
                        strMessageType = "ImportTBError"
                        strMessage = "Invalid value in debit," & vbNewLine & "at row " & iTable + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                        Return False
                    End Try
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(3)) <> "" Then
                    Try
                        If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(3)) >= 10 ^ 13 Then
                            strMessageType = "ImportTBError"
                            strMessage = "Invalid Value,Please enter value less than 13 digits, " & vbNewLine & "at row " & iTable + 2 & " in Credit for " & sWorksheetName & " worksheet"
                            Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                            Return False
                        End If
                    Catch ex As Exception
                        strMessageType = "ImportTBError"
                        strMessage = "Invalid value in credit," & vbNewLine & "at row " & iTable + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                        Return False
                    End Try
                End If

                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(2)).Length > 0 Then
                    ' A second numeric check uses IsNumeric on the raw cell. It runs only after
                    ' the bound checks above have passed for both debit and credit.
                    If Not IsNumeric(dtComment.Rows(iTable).Item(2)) Then
                        strMessageType = "ImportTBError"
                        strMessage = "Invalid value in debit," & vbNewLine & "at row " & iTable + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                        Return False
                    End If
                End If
                If FMergeBusiness.clsExtended.IsDBStrNull(dtComment.Rows(iTable).Item(3)).Length > 0 Then
                    If Not IsNumeric(dtComment.Rows(iTable).Item(3)) Then
                        strMessageType = "ImportTBError"
                        strMessage = "Invalid value in credit," & vbNewLine & "at row " & iTable + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, strMessageType, strMessage)
                        Return False
                    End If
                End If
            Next iTable

            dtComment = Nothing

            Return True

        Catch ex As Exception
            Call gf_ErrorMessageHandling(dgvDetails, iRow, "ImportTBError", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns an error type into a message and writes it to the row's Status with the failure
    ''' colour. For "ImportTBError" the optional argument is used as the message itself. An unknown
    ''' or empty type writes an empty message. The result is always False, so callers can return it
    ''' directly.
    ''' </summary>
    Public Function gf_ErrorMessageHandling(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer, ByRef sErrorType As String, Optional ByRef sRuleCode As String = Nothing) As Boolean
        Dim blnValid As Boolean = True
        Dim strMessage As String = ""

        If Not sErrorType = "" Then
            If sErrorType = "FileIsOpened" Then
                strMessage = FMergeBusiness.clsError.resourcesError.GetString("FileIsOpened")
            ElseIf sErrorType = "FileNotExits" Then
                strMessage = FMergeBusiness.clsError.resourcesError.GetString("FileNotExits")
            ElseIf sErrorType = "MissingWorksheet" Then
                ' The optional argument is added to the message as a rule code. When it is
                ' omitted, the message simply ends where the code would appear.
                strMessage = "There are few worksheet missing in the excel file, please go to Converting Rule Setup and check for missing worksheet for rule code " & sRuleCode
            ElseIf sErrorType = "MissingTBWorksheet" Then
                strMessage = "TB worksheet is missing "
            ElseIf sErrorType = "MissingL5Code" Then
                strMessage = "There are some L5 code missing for this rule, please go to Converting Rule Setup and look for Rule Code " & sRuleCode
            ElseIf sErrorType = "NotEffectivePeriod" Then
                strMessage = "There are no rules setup within effective period for this entity "
            ElseIf sErrorType = "ErrorOccur" Then
                strMessage = "There are error occur in the process"
            ElseIf sErrorType = "ImportTBError" Then
                strMessage = sRuleCode
            End If
        End If

        With dgvDetails.Rows(iRow)

            With .Cells("Status")
                .Value = strMessage
                .Style.BackColor = Color.LightGoldenrodYellow
            End With
            blnValid = False
        End With
        Return blnValid
    End Function

    ''' <summary>
    ''' Checks one row before an opening-balance import, in the same order as gf_Validate. It passes
    ''' 5 instead of 1 to gf_ValidateImportTB, and its final check looks for an existing opening
    ''' balance rather than a monthly trial balance.
    ''' </summary>
    Public Function gf_ValidateOBTB(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strDirectory As String, _
                                                    ByVal cboPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef intRow As Integer, ByRef blnReImport As Boolean, ByRef blnTBRawData As Boolean) As Boolean
        Try
            Dim cboEntityTB As New DrateTix.FMerge_LookUp
            Dim chkEquity As New CheckBox
            Dim rbtnNonEquity As New RadioButton
            Dim nmdClosingRate As New DrateTix.FMerge_NumberBox
            Dim txtTBFile As New DrateTix.FMerge_TextBox
            Dim sDate As String

            Call pclsWProcessTB.gf_IntializeForm(Nothing, cboEntityTB, Nothing, Nothing, Nothing)
            ' The equity check box is a fixed, unticked local, so the existence check always runs
            ' for the non-equity case.
            chkEquity.Checked = False

            rbtnNonEquity.Checked = True

            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            cboEntityTB.Text = dgvDetail.Rows(intRow).Cells("Description").Value
            cboEntityTB.Tag = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value

            txtTBFile.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            nmdClosingRate.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value

            dgvDetail.Rows(intRow).Cells("Status").Value = "Perform validation before proceed"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            If pclsWProcessTB.gf_Validate(ErrorProvider, cboPeriod, cboEntityTB, txtTBFile, blnTBRawData, nmdClosingRate) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Determine is the selected file exists"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            'Check file exist
            If blnTBRawData = False Then
                If Not FMergeBusiness.clsExtended.gf_DetermineIfFileExists(txtTBFile.Text, ErrorProvider, txtTBFile, "Batch") Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("FileNotExits")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            Dim strErrorMessage As String = ""

            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify the common rules before importing the trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 12
            'Validate the PostingDate, BusinessDate with Trial Balance Period,, FullMapping and Mapping Balance. 
            If pclsWProcessTB.gf_ValidateImportTB(cboEntityTB.Tag, _
                                                                  cboPeriod.Text("Fin_Period_Code"), 5, True, strErrorMessage, blnTBRawData) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = strErrorMessage
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If blnTBRawData = False Then
                If pclsWProcessOBTB.gf_ValidatedSegmentYTD(txtTBFile) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("SubGrpFileNoYTDdata")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify is Opening Balance/Pre-Acquasition Exits in Database"
            ' The progress bump happens before the re-import test, so it applies whether or not
            ' the existence check runs. Validation always adds 24 here.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            If blnReImport = False Then

                'Check Trial Balance is duplicate with exist records
                If pclsWProcessOBTB.gf_OpeningTrialBalanceExits(cboEntityTB, chkEquity, Nothing) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("OpeningTBExits2")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Imports an opening balance for row intRow in one transaction. Compared with gf_SaveRecord,
    ''' it does no journal-based forex removal, imports OCI before the segment checks, checks the
    ''' balance before inserting, and uses the opening-balance versions of the clear, import,
    ''' insert, L5L4 and validation calls.
    ''' </summary>
    Public Function gf_SaveRecordOBTB(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef sFormName As String, ByRef chkAutoPostEquityMV As CheckBox, ByRef blnTBRawData As Boolean) As Boolean
        Dim cboEntityTB As New DrateTix.FMerge_LookUp
        Dim chkEquity As New CheckBox
        Dim dgvTBDetail As New DrateTix.FMerge_DataGridViewEntry
        Dim dgvTBOCI As New DrateTix.FMerge_DataGridView

        Dim lblJournalNo, lblEntity As Label
        Dim rbtnNonEquity As New RadioButton
        Dim rbtnNewAcq As New RadioButton
        ' The date picker is created here and passed to the clear, validation and L5L4 calls
        ' without its value ever being set in this method.
        Dim dtePeriodEndDate As New FMergeControl.FMerge_DatePicker
        Dim strMessageTB As String = ""
        Dim sClosingPeriodTB As String
        Dim txtTBFile As New DrateTix.FMerge_TextBox
        Dim nmdClosingRate As New DrateTix.FMerge_NumberBox
        Dim nmdAverageRate As New DrateTix.FMerge_NumberBox
        Dim nmdOpeningRate As New DrateTix.FMerge_NumberBox
        Dim nmdHistoricalRate As New DrateTix.FMerge_NumberBox
        Dim nmdMRETBExchangeGain As New DrateTix.FMerge_NumberBox
        Dim nmdOutstandingForexExchange As New DrateTix.FMerge_NumberBox

        Dim blnInTrans As Boolean = False
        Try

            ' These local controls fix the mode for every row: non-equity, new acquisition, and
            ' equity unticked. As a result every IIf below yields "NewAcq", and the audit type
            ' stays empty.
            rbtnNonEquity.Checked = True
            chkEquity.Checked = False
            rbtnNewAcq.Checked = True
            ' Both amounts start at 0 because the insert and segmentation calls take them as
            ' inputs. Unlike the monthly path, no forex calculation fills them beforehand.
            nmdOutstandingForexExchange.Text = 0
            nmdMRETBExchangeGain.Text = 0

            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If


            txtTBFile.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            Call pclsWProcessTB.gf_IntializeForm(Nothing, cboEntityTB, Nothing, dgvTBDetail, Nothing)

            nmdAverageRate.Text = dgvDetail.Rows(intRow).Cells("AverageRate").Value

            nmdClosingRate.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value

            Dim sFinEntityCode As String = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            sClosingPeriodTB = cboPeriod.Text("Fin_Period_Code")
            cboEntityTB.ReturnID(sFinEntityCode, "Fin_Entity_Main_Code")

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validation map account code"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8

            lblJournalNo = New Label()
            FMergeBusiness.clsConnection.gf_BeginTrans()
            blnInTrans = True


            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve the Journal No Before Remove the Foreign Exhange "
            ' Progress before commit adds up to 78 here. With 24 from gf_ValidateOBTB that makes
            ' 102, and success then forces the value to 100.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            ' The OCI number is retrieved once and passed with the row's Percentage to the clear
            ' step. No journal-number lookup happens on this path.
            Dim intOCIno As String = pclsWProcessTB.gf_RetrieveAvailableOCINo(sFinEntityCode, sClosingPeriodTB)

            With pclsWProcessTB

                If .gf_ClearOCIDuplicateTB(sFinEntityCode, sClosingPeriodTB, dgvDetail.Rows(intRow).Cells("Percentage").Value, intOCIno) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

            End With

            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            'Clear current trial duplicate after remove the foreign exchange
            If pclsWProcessOBTB.gf_ClearDuplicateTB(sFinEntityCode, chkEquity, dtePeriodEndDate, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), "Normal") = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            'Insert trial data and OCI data 
            If pclsWProcessOBTB.gf_ImportTrialBalance(lExcelDataset, txtTBFile, sFinEntityCode, chkEquity, Nothing, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), "", nmdClosingRate, nmdAverageRate, strMessageTB, True, blnTBRawData) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = IIf(strMessageTB <> "", strMessageTB, FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed"))
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            ' As in the monthly path, dgvTBOCI is filled here and reused by the report and the
            ' segment and OCI checks. The rollback comes before the missing-mapping report is
            ' written.
            If Not pclsWProcessOBTB.gf_TBValidation(Nothing, lExcelDataset, dgvTBOCI, sFinEntityCode, lblJournalNo) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strFileName As String = pclsWProcessTB.gf_GetImportFileType(dgvDetail.Rows(intRow).Cells("FileName").Value)
                If strFileName = "Fingroup.bz" Then
                    'Perform Rollback before import
                    Dim tb_Strs As String() = txtTBFile.Text.Split("\")
                    Dim sDirectory As String = ""
                    For x = 0 To tb_Strs.Length - 2
                        sDirectory = sDirectory & tb_Strs(x) & "\"
                    Next

                    If pclsWProcessTB.gf_LoadReport(cboEntityTB, sDirectory, dgvTBOCI, True, True) Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New excel file has been created for account code without mapping."
                    Else
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. System could not generating new excel file. Please use Import Trial Balance Wizard to try"
                    End If
                Else
                    'Perform Rollback before import
                    If blnTBRawData = False Then
                        If pclsWProcessTB.gf_LoadReport(cboEntityTB, txtTBFile.Text, dgvTBOCI, False, True) Then
                            dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New worksheet has been inserted to existing TB file for account code without mapping."
                        Else
                            dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. System could not insert new worksheet. Please use Import Trial Balance Wizard to try"
                        End If
                    Else
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Please check Missing COA Mapping tab in TB Raw Data Entry"
                    End If
                End If
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            If pclsWProcessOBTB.gf_ValidateTBExcelFileGotRE(sFinEntityCode, sClosingPeriodTB) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBNoRE")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate COA Mapping with Effective COA Mapping"
            Dim dsCOAMapping As New DataSet
            Dim intCOAMapCount As Integer = 0
            Dim strErrorFile As String = ""
            If pclsWProcessTB.gf_TBValideCOAMapEffectCOAMap(sFinEntityCode, sClosingPeriodTB, dsCOAMapping, intCOAMapCount) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("NoEffectCOAonPeriod")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            ElseIf intCOAMapCount > 0 Then
                pclsWProcessTB.gf_TBValideCOAMapEffectCOAMapSecond(sFinEntityCode, txtTBFile.Text, sClosingPeriodTB, strErrorFile, dsCOAMapping)
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                strMessageTB = "System detected that the default COA mapping is different from Effective COA Mapping. " & vbNewLine & "An error report has been exported to " & strErrorFile
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageTB
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' OCI data is imported here, before the segment checks, so a later segment failure
            ' also rolls back the OCI rows.
            If Not pclsWProcessTB.gf_ImportOtherComprehensiveIncome(sFinEntityCode, sClosingPeriodTB, txtTBFile, nmdClosingRate, nmdAverageRate, lExcelDataset, dgvDetail.Rows(intRow).Cells("Percentage").Value) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            lblEntity = New Label
            If Not pclsWProcessTB.gf_SegmentValidation(dgvTBOCI, "EntitySegment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorEntitySegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If Not pclsWProcessTB.gf_SegmentValidation(dgvTBOCI, "Segment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorSegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' The YTD segment checks use the opening-balance process object and also receive the
            ' equity check box.
            If Not pclsWProcessOBTB.gf_SegmentYTDValidation(dgvTBOCI, "EntitySegment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity, chkEquity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorEntitySegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If Not pclsWProcessOBTB.gf_SegmentYTDValidation(dgvTBOCI, "Segment", cboEntityTB, sFinEntityCode, sClosingPeriodTB, lblEntity, chkEquity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("ErrorSegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' OCI codes are checked against the opening-balance object's dtTBOCI table, not the
            ' monthly one.
            If Not pclsWProcessTB.gf_OCITBValidation(pclsWProcessOBTB.dtTBOCI, dgvTBOCI, lblEntity) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Dim strMessageBox As String = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & ". " & FMergeBusiness.clsError.resourcesError.GetString("VerifyOCICode")
                dgvDetail.Rows(intRow).Cells("Status").Value = strMessageBox
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            'Check forex setting is valid in the dgOBTB or not
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate forex setting"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            ' Loads the forex settings into dgvTBDetail with the equity flag. The insert calls
            ' below use type "OB" and no period.
            pclsWProcessOBTB.gf_InitializeOBTBForex(dgvTBDetail, sFinEntityCode, "TB", blnTBRawData, sClosingPeriodTB, chkEquity.Checked, Nothing)

            If blnTBRawData = True Then
                If pclsWProcessOBTB.gf_OBTBForexInsert(dgvTBDetail, sFinEntityCode, "OB", Nothing, IIf(chkEquity.Checked = True, True, False), Nothing) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportForexTBInsertFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            Else
                If chkAutoPostEquityMV.Checked = True Then

                    Dim dsTB As New DataSet()
                    'Get the TB Profit After Tax 
                    Dim dgvTBDetails As New DrateTix.FMerge_DataGridViewEntry
                    Call pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvTBDetails, Nothing, Nothing, Nothing)
                    Dim drEquityMRETBs As DataRow()
                    pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBDetails, sFinEntityCode, sClosingPeriodTB, Nothing, "MonthlyTB", False, dsTB, False)
                    ' The monthly trial balance for the period supplies the non-zero accounts used
                    ' for equity movement, the same way as in gf_SaveRecord. The rows are copied
                    ' into the temporary grid in COA-code order.
                    drEquityMRETBs = dsTB.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")
                    If Not dsTB Is Nothing Then
                        dgvTBDetails.AllowUserToAddRows = True
                        dgvTBDetails.Rows.Clear()
                        dgvTBDetails.SuspendLayout()
                        For intCount As Integer = 0 To drEquityMRETBs.Length - 1
                            With dgvTBDetails
                                .Rows.Add()
                                .Rows(intCount).Cells(1).Value = FMergeBusiness.clsExtended.IsDBStrNull(drEquityMRETBs(intCount)("COA_Code"))
                                .Rows(intCount).Cells(2).Value = drEquityMRETBs(intCount)(3).ToString
                                .Rows(intCount).Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(drEquityMRETBs(intCount)(1).ToString()), 5))
                                .Rows(intCount).Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(drEquityMRETBs(intCount)(2).ToString()), 5))
                            End With
                            Continue For
                        Next
                        dgvTBDetails.ResumeLayout()
                    End If
                    'Calculate the Equity Movement Account 
                    pclsWProcessOBTB.gs_PostEquityMovement(dgvTBDetails, dgvTBDetail, nmdClosingRate, "TB", sFinEntityCode, sClosingPeriodTB)
                    dgvTBDetails.Dispose()

                    If pclsWProcessOBTB.gf_OBTBForexInsert(dgvTBDetail, sFinEntityCode, "OB", Nothing, IIf(chkEquity.Checked = True, True, False), Nothing) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportForexTBInsertFailed")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
            End If

            If pclsWProcessOBTB.gf_ValidateEquityExRate(dgvTBDetail) <> 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportForexTBInsertFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The second and third validations run in "OBTB" mode with the equity box. Any count
            ' above zero fails the row, and raw-data rows get the opening-balance equity-movement
            ' message.
            If pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBDetail, sFinEntityCode, sClosingPeriodTB, chkEquity, "OBTB", False, Nothing, False) > 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                If blnTBRawData = True Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("EquityMovOBTBRawData")
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("VerifyImportOBTBError")
                End If

                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            If pclsWProcessOBTB.gf_TrialBalanceValidationThird(dgvTBDetail, Nothing, sFinEntityCode, sClosingPeriodTB, chkEquity, nmdClosingRate, "OBTB") > 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                If blnTBRawData = True Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("EquityMovOBTBRawData")
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("VerifyImportOBTBError")
                End If
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            ' The balance check runs before any insert, using the period lookup, the equity box
            ' and the unset date picker.
            If Not pclsWProcessOBTB.ValidationImportTB(sFinEntityCode, cboPeriod, chkEquity, dtePeriodEndDate) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("ImportedTBNotBalance")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' Insert account by account trial balance

            dgvDetail.Rows(intRow).Cells("Status").Value = "Compute the imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            ' Inserts use the rates plus the exchange-gain and outstanding amounts, which are
            ' still 0, with the equity box and period code. Each of the three inserts must succeed
            ' before the next runs.
            If Not pclsWProcessOBTB.gf_InsertTrialBalance(sFinEntityCode, nmdAverageRate, nmdClosingRate, nmdOpeningRate, nmdHistoricalRate, nmdMRETBExchangeGain, nmdOutstandingForexExchange, chkEquity, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            If Not pclsWProcessOBTB.gf_InsertTrialBalanceSegmentation(sFinEntityCode, nmdAverageRate, nmdClosingRate, nmdMRETBExchangeGain, nmdOutstandingForexExchange, chkEquity, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Trial balance "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Import unallocated or unclassified data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            If Not pclsWProcessOBTB.gf_InsertUnclasifiedUnallocatedTrialBalance(sFinEntityCode, sClosingPeriodTB) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Unallocated "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve Movement "
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            If pclsWProcessOBTB.gf_CalculateEX(sFinEntityCode, sClosingPeriodTB, nmdClosingRate, "0") <> True Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' The rounding-difference call uses the monthly process object and the segment update
            ' uses the opening-balance one. Neither result is checked.
            pclsWProcessTB.gf_CalculateRoundDiff(sFinEntityCode, sClosingPeriodTB, nmdOutstandingForexExchange)
            pclsWProcessOBTB.gf_UpdateSegment(sFinEntityCode, sClosingPeriodTB)


            ' OCI postings run after the segment update, with the row's Percentage and "0".
            If Not pclsWProcessTB.gf_ImportOCITB(sFinEntityCode, sClosingPeriodTB, dgvDetail.Rows(intRow).Cells("Percentage").Value, "0") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed") & "- OCI "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Calculate Dividend Journal if previous year dividend exists
            dgvDetail.Rows(intRow).Cells("Status").Value = "Generate Dividend Journal"
            ' A failed dividend step shows the text returned through pstrSQL and resets Progress
            ' to 0, as in the monthly path.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value
            Dim pstrSQL As String = ""
            If Not pclsWProcessOBTB.gf_CalculateDiv(Nothing, cboEntityTB, sClosingPeriodTB, pstrSQL) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                dgvDetail.Rows(intRow).Cells("Status").Value = pstrSQL
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Update L5L4 information to table"
            ' The L5L4 update takes the acquisition type, which is always "NewAcq" here, and an
            ' empty last argument.
            If Not pclsWProcessOBTB.gf_UpdateTrialBalanceL5L4(sFinEntityCode, chkEquity, dtePeriodEndDate, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), "") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            'Calculate the yearly close movement for Pre-Acquisition

            If Not pclsWProcessOBTB.gf_CalculateYearly(0, sFinEntityCode, sClosingPeriodTB, 0) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Populate AuditTrial
            Dim strYear As String = ""
            Dim strPeriod As String = ""

            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(sClosingPeriodTB, strYear, strPeriod)


            Dim strType As String = ""
            Dim sTrxDate As String = ""
            Dim sBatchName As String = ""
            ' Because rbtnNonEquity is always checked, the audit type stays empty and the Else
            ' branch is never taken in this method.
            If rbtnNonEquity.Checked = True Then
                strType = ""
            Else
                strType = IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq")
                sTrxDate = ""
                sBatchName = ""
            End If
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, strType, sTrxDate, sBatchName, "", "", "", "", cboEntityTB.Text.Trim, "", "", strYear, strPeriod, "", "Import", True, txtTBFile.Text) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("ImportedTBNotBalance") & " "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            'End of insert into Audit Trial

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            ' The commit comes only after Completed and 100 are shown. A commit exception is
            ' caught, rolled back and written over the status.
            FMergeBusiness.clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' The rollback is guarded, so an exception raised before BeginTrans only writes its
            ' message.
            If blnInTrans Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills each row's FileName by matching spreadsheet files in the chosen folder against the
    ''' entity's short description. If no row is ticked, every row is tried and matched rows are
    ''' ticked. Otherwise only ticked rows are tried, and a ticked row with no match has its file
    ''' name cleared.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef ChkAll As CheckBox)
        Dim dsEntities As DataSet
        Dim sQuery As String
        Dim excelDirectory As DirectoryInfo
        Dim dtFileList As DataTable
        Dim excelFileInFolder As FileInfo()
        Dim efile As FileInfo
        Dim strExcelFileName As String
        Dim strExcelFileName_NoExt As String
        Dim strExtension As String

        Try
            ErrorProvider.Clear()

            ' The folder is checked through the two-argument gf_Validate overload before any query
            ' or file access. A failure ends the method with whatever that check reported.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                Exit Sub
            End If

            ' ChkAll is ticked at the start and unticked only when at least one file is matched.
            ChkAll.Checked = True

            'Retrieve all the entity from database for comparison purposes
            dsEntities = New DataSet
            sQuery = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY EntityFrontCode "
            dsEntities = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)
            With dsEntities
                If .Tables.Count > 0 Then
                    ' With no entities for the group, the method stops silently, without touching
                    ' the grid.
                    If .Tables(0).Rows.Count = 0 Then
                        Exit Sub
                    End If
                End If
            End With

            'Load the excel file from folder
            strExcelFileName = ""
            excelDirectory = New DirectoryInfo(txtImportLocation.Text)
            dtFileList = New DataTable
            With dtFileList
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                ' The name is padded with a space on both sides so the LIKE filters below can
                ' match an entity name as whole space-separated words. For example, "TB Abc
                ' Ltd.xls" becomes " tb abc ltd ".
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With
            ' Any error while listing files is swallowed. An unreadable or missing folder
            ' therefore ends up as an empty list and the NoExcelFolder error.
            Try

                excelFileInFolder = excelDirectory.GetFiles("*.xls")
                For Each efile In excelFileInFolder
                    ' The pattern "*.xls" also returns files whose extension merely begins with
                    ' ".xls", such as ".xlsx". The exact, case-insensitive extension test keeps
                    ' those out of this loop, so the second loop lists them only once.
                    If String.Equals(efile.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        strExcelFileName = efile.Name
                        strExtension = efile.Extension

                        strExcelFileName_NoExt = efile.Name
                        ' Removes the extension text and lowercases the name. Matching is
                        ' therefore case-insensitive, because entity names are lowercased the same
                        ' way below.
                        strExcelFileName_NoExt = strExcelFileName_NoExt.Replace(strExtension, "")
                        strExcelFileName_NoExt = strExcelFileName_NoExt.ToLower

                        Dim drFiles As DataRow = dtFileList.NewRow
                        drFiles("FileName") = strExcelFileName
                        drFiles("ExtName") = strExtension
                        drFiles("FileNameNoExt") = strExcelFileName_NoExt
                        drFiles("FileNameNoExtWithSpace") = " " & strExcelFileName_NoExt & " "
                        drFiles("FullName") = efile.FullName
                        drFiles("Location") = txtImportLocation.Text

                        dtFileList.Rows.Add(drFiles)
                    End If
                Next

                excelFileInFolder = excelDirectory.GetFiles("*.xlsx")
                For Each efile In excelFileInFolder

                    strExcelFileName = efile.Name
                    strExtension = efile.Extension

                    strExcelFileName_NoExt = efile.Name
                    strExcelFileName_NoExt = strExcelFileName_NoExt.Replace(strExtension, "")
                    strExcelFileName_NoExt = strExcelFileName_NoExt.ToLower

                    Dim drFiles As DataRow = dtFileList.NewRow
                    drFiles("FileName") = strExcelFileName
                    drFiles("ExtName") = strExtension
                    drFiles("FileNameNoExt") = strExcelFileName_NoExt
                    drFiles("FileNameNoExtWithSpace") = " " & strExcelFileName_NoExt & " "
                    drFiles("FullName") = efile.FullName
                    drFiles("Location") = txtImportLocation.Text

                    dtFileList.Rows.Add(drFiles)

                Next

            Catch ex As Exception
            End Try

            If dtFileList.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, FMergeBusiness.clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim strCode As String = "", strName As String = ""
            Dim drShareholder As DataRow()

            'Check if check box is being check 
            Dim iSelected As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' The loop stops at the first ticked row, so iSelected is only ever 0 or 1. It
                    ' records whether any row is ticked, not how many.
                    For intRow As Integer = 0 To .Rows.Count - 1
                        If .Rows(intRow).Cells("Select").Value = True Then
                            iSelected = iSelected + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            Dim iCalCount As Integer = 0


            If iSelected = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intRow As Integer = 0 To .Rows.Count - 1

                            strCode = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                            strName = ""
                            drShareholder = dsEntities.Tables(0).Select("Fin_Entity_Main_Code = '" & strCode & "'")
                            If drShareholder.Length > 0 Then
                                strName = drShareholder(0)("Short_Description")

                                ' The entity name is passed to the special-character routine
                                ' before lowercasing and before each single quote is doubled. The
                                ' doubling keeps the DataTable.Select filter a valid quoted
                                ' literal.
                                FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strName)

                                strName = strName.ToLower.Replace("'", "''")
                                ' Matches a name appearing as whole words anywhere in the padded
                                ' file name. For example, "abc ltd" matches " tb abc ltd " but
                                ' "ab" does not. When several files match, the first row wins, and
                                ' .xls files come before .xlsx.
                                Dim drFiles As DataRow() = dtFileList.Select("FileNameNoExtWithSpace LIKE '% " & strName & " %' OR FileNameNoExtWithSpace = ' " & strName & " ' OR FileNameNoExtWithSpace LIKE '% " & strName & " '")
                                If drFiles.Length > 0 Then
                                    .Rows(intRow).Cells("FileName").Value = drFiles(0)("FileName")
                                    .Rows(intRow).Cells("Select").Value = True
                                    iCalCount = iCalCount + 1

                                End If
                            End If
                        Next
                    End If
                End With
            Else
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intRow As Integer = 0 To .Rows.Count - 1
                            If .Rows(intRow).Cells("Select").Value = True Then

                                strCode = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value

                                strName = ""
                                drShareholder = dsEntities.Tables(0).Select("Fin_Entity_Main_Code = '" & strCode & "'")
                                If drShareholder.Length > 0 Then
                                    strName = drShareholder(0)("Short_Description")
                                    FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strName)
                                    strName = strName.ToLower.Replace("'", "''")
                                    Dim drFiles As DataRow() = dtFileList.Select("FileNameNoExtWithSpace LIKE '% " & strName & " %' OR FileNameNoExtWithSpace = ' " & strName & " ' OR FileNameNoExtWithSpace LIKE '% " & strName & " '")
                                    If drFiles.Length > 0 Then
                                        .Rows(intRow).Cells("FileName").Value = drFiles(0)("FileName")
                                        iCalCount = iCalCount + 1
                                    Else
                                        ' In ticked-row mode a ticked row with no match is
                                        ' cleared, so a stale file name from an earlier pick is
                                        ' not imported. A row whose entity code is missing from
                                        ' the query result is left as it was.
                                        .Rows(intRow).Cells("FileName").Value = ""
                                    End If
                                End If

                            End If
                        Next
                    End If
                End With

            End If

            ' With no match at all, the NoFileNameMatch message is shown and ChkAll stays ticked.
            ' Otherwise ChkAll is unticked, while the individual row ticks set above remain.
            If iCalCount = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            Else
                ChkAll.Checked = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
