' Imports a batch of journals from an Excel worksheet into the ledger. gf_Validate must run first
' over the header table: it matches each JournalNo against the group's existing type J journals,
' rejects a duplicate unless overwrite is checked, rejects a year-locked journal, and writes the
' matched Fin_JournalCode (or an empty string) back into each row. The row-level gf_SaveRecord
' then saves one header row in its own transaction. It flags an existing journal in
' Trx_Journal_Check, deletes its old data, saves the header and then the details through the other
' two overloads, clears the flag and commits. Failures go to the error log through
' ps_LoopNSetError, keyed by worksheet and journal number.
Imports Microsoft.Office.Interop
Imports FMergeBusiness

Partial Public Class clsImportJournalTool
    Inherits clsData

#Region "Validate"
#Region "Global Function"

    ''' <summary>
    ''' Checks every header row instead of stopping at the first failure, so the error log gets one
    ''' entry for each bad journal. It returns False if any row failed. Rows that pass get
    ''' Fin_JournalCode written, and the row-level gf_SaveRecord reads that column later.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dtblJournalMain As DataTable, ByRef lExcelDataset As DataSet, ByRef sOrWorksheetName As String, ByRef tblErrorLog As DataTable, ByRef chkOverwrite As CheckBox) As Boolean
        Try
            ' Starts True and only a failing row lowers it, so an empty header table validates.
            gf_Validate = True

            Dim sFin_JournalCode As String
            sFin_JournalCode = ""

            Dim bNotExists As Boolean
            Dim dsExisting As New DataSet
            Dim sExisting As String

            ' Loads the group's existing journals once, so each row is matched in memory instead
            ' of by a query per row.
            sExisting = "SELECT * FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND JournalType = 'J'"
            dsExisting = gf_ExecuteDataset(sExisting)

            With dtblJournalMain
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Reset for each row so that a code found for an earlier row is not
                        ' carried into this one.
                        sFin_JournalCode = ""

                        Dim sJournalNo As String
                        sJournalNo = .Rows(i).Item("JournalNo")

                        Dim sJNo As String
                        sJNo = sJournalNo
                        ' Quotes are doubled because the number is placed inside a
                        ' DataTable.Select filter literal; for example AB'1 becomes AB''1.
                        sJNo = sJNo.Replace("'", "''")

                        With dsExisting
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        Dim rExisting() As DataRow
                                        rExisting = .Select("JournalNo = '" & sJNo & "'")
                                        If rExisting.Length > 0 Then
                                            ' When several existing rows share the number, only
                                            ' the first row's code is used.
                                            sFin_JournalCode = rExisting(0).Item("Fin_JournalCode")
                                        End If
                                    End If
                                End With
                            End If
                        End With

                        ' Here a True bNotExists marks the row as failed, with sErrorMsg holding
                        ' the reason.
                        bNotExists = False

                        Dim sErrorMsg As String
                        sErrorMsg = ""

                        Dim sAutoReversalCode As String
                        sAutoReversalCode = ""

                        Dim sReturnAutoReversalCode As String
                        sReturnAutoReversalCode = ""

                        ' An empty code means the number is new, so no duplicate or year-lock
                        ' check applies.
                        If sFin_JournalCode <> "" Then
                            If chkOverwrite.Checked = False Then
                                sErrorMsg = "Journal number exists in the system, please provide new journal number"
                                bNotExists = True
                            Else
                                ' With overwrite checked, the existing journal's period must not
                                ' be year locked for editing, so bIsDelete is passed as False.
                                If gf_ValidateYLRecord(sFin_JournalCode, False, False, sErrorMsg) = False Then
                                    bNotExists = True
                                End If

                                If bNotExists = False Then
                                    ' gf_CheckAutoReversal fills sAutoReversalCode when the
                                    ' journal has an auto reversal. That journal is checked too,
                                    ' with the auto-reversal messages, because the save later
                                    ' passes its code to gf_DeleteRecord.
                                    pclsJournalEntry.gf_CheckAutoReversal(sFin_JournalCode, sAutoReversalCode, sReturnAutoReversalCode)
                                    If sAutoReversalCode <> "" Then
                                        If gf_ValidateYLRecord(sAutoReversalCode, False, True, sErrorMsg) = False Then
                                            bNotExists = True
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If bNotExists = True Then
                            ' Logs the message against this journal number in the worksheet, and
                            ' the loop continues with the next row.
                            ps_LoopNSetError(lExcelDataset, sJournalNo, tblErrorLog, sErrorMsg, sOrWorksheetName)
                            gf_Validate = False
                        Else
                            ' Writes the found code, or an empty string for a new journal, into
                            ' the row; the row-level save uses this value to choose between insert
                            ' and overwrite.
                            .Rows(i).Item("Fin_JournalCode") = sFin_JournalCode
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception fails the whole validation, and rows after it are left unchecked.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves header row iRowIndex and its detail rows as one transaction. It reads Fin_JournalCode,
    ''' JournalNo, SubGroupCode, EntityCode and ReversalReminder from the row, where Fin_JournalCode
    ''' is the value that gf_Validate wrote. An empty Fin_JournalCode inserts a new journal;
    ''' otherwise the old journal is deleted and rewritten under its existing code.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef iRowIndex As Integer, ByRef dtblJournalMain As DataTable, ByRef dtblJournalDetail As DataTable, ByRef lExcelDataset As DataSet, ByRef sOrWorksheetName As String, ByRef tblErrorLog As DataTable, ByRef chkOverwrite As CheckBox, ByRef dtDate As DateTimePicker) As Boolean
        Try
            Dim sFin_JournalCode As String
            sFin_JournalCode = ""
            Dim sJournalNo As String

            Dim sSubGroupCode As String
            Dim sEntityCode As String
            Dim bReversalReminder As Boolean

            With dtblJournalMain
                sFin_JournalCode = .Rows(iRowIndex).Item("Fin_JournalCode")
                sJournalNo = .Rows(iRowIndex).Item("JournalNo")
                sSubGroupCode = .Rows(iRowIndex).Item("SubGroupCode")
                sEntityCode = .Rows(iRowIndex).Item("EntityCode")
                bReversalReminder = .Rows(iRowIndex).Item("ReversalReminder")
            End With

            Dim sAutoReversalCode As String
            sAutoReversalCode = ""

            Dim sReturnAutoReversalCode As String
            sReturnAutoReversalCode = ""

            Dim sPrevGroupCode As String = ""
            Dim sPrevEntityCode As String = ""
            ' Reads the previous group and entity of an existing journal before anything is
            ' deleted. Both gf_DeleteRecord and the dividend step in the detail overload receive
            ' these values.
            pclsJournalEntry.gf_RetrievePrevEntityGrp(sFin_JournalCode, sPrevGroupCode, sPrevEntityCode)

            Dim sReturnJournalCode As String
            sReturnJournalCode = ""

            Dim clsLookup As New DrateTix.FMerge_LookUp

            Dim clsDate As New DateTimePicker

            Dim PeriodTable As New DataTable

            ' All work from here to gf_CommitTrans belongs to one transaction.
            gf_BeginTrans()

            ' One parameter object is reused for the flag insert and for the flag delete at the
            ' end.
            Dim pcJournalNo As New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            ' ####################################################################################################
            '                          CHECK EXISTS (TRX_JOURNAL_CHECK) AND INSERT FLAG
            ' ####################################################################################################
            If sFin_JournalCode <> "" Then
                Dim sCheck As String
                ' If a row for this journal is already present in Trx_Journal_Check, the save
                ' stops with the UpDelNoRecord error. Otherwise a flag row is inserted inside this
                ' transaction, and it is removed again just before commit.
                sCheck = "SELECT * FROM Trx_Journal_Check WITH (NOLOCK) WHERE Fin_JournalCode = '" & sFin_JournalCode.Replace("'", "''") & "'"
                Dim lCheckDataset As New DataSet
                lCheckDataset = gf_ExecuteDataset(sCheck)
                Dim bHasRecord As Boolean
                With lCheckDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                bHasRecord = True
                            End If
                        End With
                    End If
                End With

                If bHasRecord = False Then
                    Dim sStoredProc As String
                    sStoredProc = "Finproc_Trx_Journal_CheckInsert"

                    pcJournalNo.Value = sFin_JournalCode

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {pcJournalNo})
                Else
                    ps_LoopNSetError(lExcelDataset, sJournalNo, tblErrorLog, resourcesError.GetString("UpDelNoRecord"), sOrWorksheetName)
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' Fills clsDate and clsLookup from dtDate; clsDate is the date that gf_DeleteRecord
            ' receives.
            pclsJournalEntry.gf_retrieveNextPeriodEndDateAndCode(dtDate, clsDate, clsLookup, True)

            ' ####################################################################################################
            '                          IF JOURNAL EXISTS, DELETE ALL DATA OF EXISTING JOURNAL
            ' ####################################################################################################
            If sFin_JournalCode <> "" Then
                ' The auto-reversal code is looked up here, inside the transaction, and passed to
                ' gf_DeleteRecord together with the journal code and the previous group and
                ' entity.
                pclsJournalEntry.gf_CheckAutoReversal(sFin_JournalCode, sAutoReversalCode, sReturnAutoReversalCode)
                If gf_DeleteRecord(sFin_JournalCode, sAutoReversalCode, clsDate, PeriodTable, "", "", sPrevGroupCode, sPrevEntityCode, lExcelDataset, sJournalNo, tblErrorLog, sOrWorksheetName) = False Then
                    Return False
                End If
            End If

            ' ####################################################################################################
            '                          INSERT M_JOURNAL_MAIN DETAILS
            ' ####################################################################################################
            If gf_SaveRecord(sFin_JournalCode, sEntityCode, sSubGroupCode, sJournalNo, dtDate, dtblJournalMain, iRowIndex, sReturnJournalCode) = False Then
                ' The header overload never rolls back, so the rollback is done here. On success,
                ' sReturnJournalCode holds the new identity for an insert, or the unchanged code
                ' for an update.
                gf_RollbackTrans()
                Return False
            End If

            ' ####################################################################################################
            '                          INSERT M_JOURNAL_DETAIL DETAILS
            ' ####################################################################################################
            If gf_SaveRecord(sReturnJournalCode, dtblJournalDetail, sEntityCode, sSubGroupCode, dtDate, sJournalNo, bReversalReminder, sPrevGroupCode, sPrevEntityCode, lExcelDataset, sJournalNo, tblErrorLog, sOrWorksheetName, sFin_JournalCode) = False Then
                ' The detail overload rolls back on each failure it detects, so this path only
                ' returns.
                Return False
            End If

            ' ####################################################################################################
            '                          UPDATE FLAG
            ' ####################################################################################################
            If sFin_JournalCode <> "" Then
                ' Only an existing journal got a flag row above, so only an existing journal has
                ' one to delete.
                Dim sStoredProc As String
                sStoredProc = "Finproc_Trx_Journal_CheckDelete"

                pcJournalNo.Value = sFin_JournalCode

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {pcJournalNo})
            End If

            ' Commits the flag, the delete, the header and the details together.
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Any exception undoes all of this row's work before it is reported.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False with sErrorMsg set when the period that holds the journal's date is year
    ''' locked. The period is found by matching JournalDate to the StartDate–EndDate range of an
    ''' M_Period row within GroupId. With no match, sPeriodCode stays "0", and that value is what
    ''' gets checked.
    ''' </summary>
    Private Function gf_ValidateYLRecord(ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef bIsAutoReversal As Boolean, ByRef sErrorMsg As String) As Boolean
        Try
            ' An empty code belongs to a new journal, so there is nothing to check.
            If sFinCode = "" Then
                Return True
            End If

            Dim sPeriodCode As String
            sPeriodCode = "0"

            Dim sRetrievePeriod As String
            Dim dsRetrievePeriod As New DataSet

            sRetrievePeriod = "SELECT Fin_Period_Code " & _
                             "FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                             "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                             "     JournalDate >= StartDate AND JournalDate <=EndDate AND A.GroupCode = B.GroupCode " & _
                             "WHERE A.GroupCode = '" & GroupId & "' " & _
                             "AND Fin_JournalCode = '" & sFinCode.Replace("'", "''") & "'"
            dsRetrievePeriod = gf_ExecuteDataset(sRetrievePeriod)

            With dsRetrievePeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If the date falls in more than one period of the group, only the
                            ' first returned row is used.
                            sPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            Dim sYearLockMsg As String
            sYearLockMsg = ""

            ' A normal journal goes through gf_ValidateYearLockRecord, which supplies its own
            ' message. An auto-reversal journal uses gf_IsYearLock, with the delete or edit
            ' message chosen by bIsDelete.
            If bIsAutoReversal = False Then
                If gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, True, sYearLockMsg) = False Then
                    sErrorMsg = sYearLockMsg
                    Return False
                End If
            Else
                If gf_IsYearLock(sPeriodCode) = True Then
                    If bIsDelete = True Then
                        sErrorMsg = resourcesError.GetString("YearLockAutoReversalDelete")
                    Else
                        sErrorMsg = resourcesError.GetString("YearLockAutoReversalEdit")
                    End If

                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            ' An exception is reported and treated as a failed check, leaving sErrorMsg unchanged.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region


#End Region

#Region "Save Record"
    ''' <summary>
    ''' Inserts the header when sFinJournalCode is empty and updates it otherwise, returning the
    ''' journal code in sReturnJournalCode. An audit trail entry is written before the procedure
    ''' runs. This overload never rolls back; the calling overload does that when it gets False.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinJournalCode As String, ByRef sEntityCode As String, ByRef sSubGroupCode As String, ByRef sJournalNo As String, ByRef dtDate As DateTimePicker, ByRef dtblJournalMain As DataTable, ByRef iRowIndex As Integer, ByRef sReturnJournalCode As String) As Boolean
        Try
            Dim pcGroupCode As SqlClient.SqlParameter
            Dim pcSubGroupCode As SqlClient.SqlParameter
            Dim pcEntityCode As SqlClient.SqlParameter
            Dim pcJournalType As SqlClient.SqlParameter
            Dim pcJournalNo As SqlClient.SqlParameter
            Dim pcRemarks As SqlClient.SqlParameter
            Dim pcIncludeSegment As SqlClient.SqlParameter
            Dim pcJournalDate As SqlClient.SqlParameter
            Dim pcAggregateEntityCode As SqlClient.SqlParameter
            Dim pcAggregateCode As SqlClient.SqlParameter
            Dim pcAggregateGroupCode As SqlClient.SqlParameter
            Dim pcLoginId As SqlClient.SqlParameter

            Dim sAction As String = ""
            Dim sReason As String = ""
            Dim sJournalNo_Old As String = ""
            Dim sOldRemarks As String = ""
            Dim sPeriodCode As String = ""
            Dim sCurPeriodCode As String = ""
            Dim sCurYearCode As String = ""

            pcGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pcSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            pcEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            pcJournalType = New SqlClient.SqlParameter("@JournalType", SqlDbType.NVarChar)
            pcJournalNo = New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar)
            pcRemarks = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar)
            pcIncludeSegment = New SqlClient.SqlParameter("@IncludeSegment", SqlDbType.Bit)
            pcJournalDate = New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            pcAggregateEntityCode = New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pcAggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            pcAggregateGroupCode = New SqlClient.SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            pcLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim pcReturnCode As New SqlClient.SqlParameter("@Fin_JournalCodeReturn", SqlDbType.Int)

            Dim sQuery As String

            ' ####################################################################################################
            '                      GET THE "EXECUTE STORED PROCEDURE" FOR INSERTION 
            ' ####################################################################################################
            If sFinJournalCode = "" Then
                sQuery = "Finproc_Trx_Journal_MainInsert"

                With pcReturnCode
                    ' The insert procedure returns the new identity through this output parameter,
                    ' which is read back after execution.
                    .Direction = ParameterDirection.Output
                    .Value = ""
                    .Value = 0
                End With

                sAction = "Insert"
            Else
                ' ####################################################################################################
                '                      RETRIEVE OLD RECORD ON CHANGES
                ' ####################################################################################################
                pclsJournalEntry.gf_RetrieveExistingRecord(sFinJournalCode, sJournalNo_Old, sOldRemarks, sPeriodCode)

                ' Only a changed journal number is recorded as an audit reason. For example, old
                ' JV-01 and new JV-02 give: Journal no has been change from "JV-01" to "JV-02".
                If sJournalNo_Old <> sJournalNo Then
                    sReason = "Journal no has been change from """ & sJournalNo_Old & """ to """ & sJournalNo & """"
                End If

                ' EDIT MODE
                sQuery = "Finproc_Trx_Journal_MainUpdate"
                ' For an update, the same variable is replaced by an input parameter named
                ' @Fin_JournalCode. Both procedures therefore receive the code as their last
                ' parameter, under different names.
                pcReturnCode = New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)
                pcReturnCode.Value = sFinJournalCode
                sReturnJournalCode = sFinJournalCode

                sAction = "Update"
            End If

            ' GroupId and LoginId come from the surrounding object, not from the row.
            pcGroupCode.Value = GroupId
            pcSubGroupCode.Value = sSubGroupCode
            pcEntityCode.Value = sEntityCode
            ' Type J matches the filter gf_Validate uses to find existing journals, so an imported
            ' journal can be matched on a later import.
            pcJournalType.Value = "J"
            pcJournalNo.Value = sJournalNo
            pcIncludeSegment.Value = True
            ' The journal date comes from the shared date picker, not from the row, so all
            ' journals saved with the same picker value get the same date.
            pcJournalDate.Value = dtDate.Value

            With dtblJournalMain
                ' Remarks and AggregateCode pass through IsDBStrNull, while the two aggregate
                ' integer codes are taken from the row as they are.
                pcRemarks.Value = IsDBStrNull(.Rows(iRowIndex).Item("Remarks"))
                pcAggregateEntityCode.Value = .Rows(iRowIndex).Item("AggregateEntityCode")
                pcAggregateGroupCode.Value = .Rows(iRowIndex).Item("AggregateGroupCode")
                pcAggregateCode.Value = IsDBStrNull(.Rows(iRowIndex).Item("AggregateCode"))
            End With
            pcLoginId.Value = LoginId

            Dim dtCurrentDate1 As New Date
            dtCurrentDate1 = dtDate.Value
            Dim dtCurrentDate As String
            ' The picker date is turned into text as a two-digit day, a short month name and a
            ' four-digit year. gf_RetrieveFiscalYearPeriod then fills the current period and year
            ' codes for the audit entry.
            dtCurrentDate = Format(dtCurrentDate1.ToString("dd MMM yyyy"), "")

            gf_RetrieveFiscalYearPeriod(dtCurrentDate, sCurPeriodCode, sCurYearCode)

            ' If the audit entry fails, no header is written, and the caller rolls back the flag
            ' and any delete.
            If gf_AuditTrialInsert("Trx_JournalEntry", "", "", "", "", "", sJournalNo, "", "", "", "", sCurPeriodCode, sCurYearCode, sReason, sAction, True, "") = False Then
                Return False
            End If

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sQuery, New SqlClient.SqlParameter() {pcGroupCode, pcSubGroupCode, pcEntityCode, pcJournalType, pcJournalNo, pcRemarks, _
                                                                                                                pcIncludeSegment, pcJournalDate, pcAggregateEntityCode, pcAggregateCode, pcAggregateGroupCode, pcLoginId, pcReturnCode})

            If sFinJournalCode = "" Then
                ' Only an insert reads the output parameter; an update already set
                ' sReturnJournalCode above.
                sReturnJournalCode = pcReturnCode.Value
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs, in order: the detail insert, the two COA summary inserts, the summary recompute, the
    ''' summary details delete, the optional reminder and the dividend step. Each summary procedure
    ''' gets only the journal code, so they come after the detail rows are inserted under that code.
    ''' Unlike the header overload, this one rolls back on every failure it detects and on any
    ''' exception.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sReturnJournalCode As String, ByRef dtblJournalDetail As DataTable, ByRef sEntityCode As String, ByRef sSubGroupCode As String, ByRef dtDate As DateTimePicker, ByRef sValidateJournalNo As String, ByRef blnReversalReminder As Boolean, ByRef sPrevGroup As String, ByRef sPrevEntity As String, ByRef lExcelDataset As DataSet, ByRef sJournalNo As String, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef sFinJournalCode As String) As Boolean
        Try
            Dim pcJournalNo As New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            Dim sStoredProc As String

            ' ####################################################################################################
            '                      INSERT M_JOURNAL_DETAIL DETAILS
            ' ####################################################################################################
            If pf_SaveDetail(sReturnJournalCode, sValidateJournalNo, dtblJournalDetail) = False Then
                gf_RollbackTrans()
                Return False
            End If

            ' ####################################################################################################
            '                    INSERT M_JOURNAL_COASUMMARY DETAILS
            ' ####################################################################################################
            sStoredProc = "Finproc_Trx_Journal_COASummaryInsert"
            pcJournalNo.Value = sReturnJournalCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {pcJournalNo})

            sStoredProc = "Finproc_Trx_Journal_COASummaryL4Insert"
            pcJournalNo.Value = sReturnJournalCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {pcJournalNo})

            ' A failed recompute rolls back everything saved for this journal, including the
            ' header and the old-data delete.
            If pclsJournalEntry.pf_SaveSummaryRecompute(sReturnJournalCode, False) = False Then
                gf_RollbackTrans()
                Return False
            End If

            sStoredProc = "Finproc_Trx_Journal_COASummaryDetailsDelete"
            pcJournalNo.Value = sReturnJournalCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {pcJournalNo})

            ' ####################################################################################################
            '                      INSERT M_JOURNAL_REMINDER IF THE 'REMINDER' CHECKED 
            ' ####################################################################################################
            If blnReversalReminder = True Then
                ' Only a header row with ReversalReminder set gets a reminder row.
                pcJournalNo.Value = sReturnJournalCode
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Journal_ReminderInsert", New SqlClient.SqlParameter() {pcJournalNo})
            End If

            ' ####################################################################################################
            '                      INSERT M_Trx_Captial_Account 
            ' ####################################################################################################
            Dim sStabilizeUpperMsg As String

            sStabilizeUpperMsg = ""

            ' pf_Divindend receives the previous group and entity read before the delete,
            ' alongside the current ones. If it fails, its message is logged under this journal
            ' number and the transaction is rolled back.
            If pf_Divindend(sSubGroupCode, sEntityCode, dtblJournalDetail, sPrevGroup, sPrevEntity, dtDate, sStabilizeUpperMsg) = False Then
                ps_LoopNSetError(lExcelDataset, sJournalNo, tblErrorLog, sStabilizeUpperMsg, sOrWorksheetName)
                gf_RollbackTrans()
                Return False
            End If

            Return True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows whose JournalNo matches this header. With no matching rows it
    ''' inserts nothing and still returns True. An exception is reported and returns False, and
    ''' the caller rolls back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinJournalCode As String, ByRef sValidateJournalNo As String, ByRef dtblJournalDetail As DataTable) As Boolean
        Try
            Dim pcFinJournalCode As SqlClient.SqlParameter
            Dim pcCOACode As SqlClient.SqlParameter
            Dim pcDebit As SqlClient.SqlParameter
            Dim pcCredit As SqlClient.SqlParameter
            Dim pcForexExchangeRate As SqlClient.SqlParameter
            Dim pcForexDebit As SqlClient.SqlParameter
            Dim pcForexCredit As SqlClient.SqlParameter
            Dim pcIndustries As SqlClient.SqlParameter
            Dim pcCustomerLocation As SqlClient.SqlParameter
            Dim pcFinCustomerAsset As SqlClient.SqlParameter

            Dim sQuery As String

            sQuery = "Finproc_Trx_Journal_DetailsInsert"

            pcFinJournalCode = New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            pcCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            pcDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            pcCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            pcForexExchangeRate = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            pcForexDebit = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            pcForexCredit = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            pcIndustries = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            pcCustomerLocation = New SqlClient.SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            pcFinCustomerAsset = New SqlClient.SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            Dim dtDetail() As DataRow
            ' Only the detail rows whose JournalNo matches the header are inserted, with quotes
            ' doubled for the filter literal.
            dtDetail = dtblJournalDetail.Select("JournalNo = '" & Replace(sValidateJournalNo, "'", "''") & "'")

            If dtDetail.Length > 0 Then
                For i As Integer = 0 To dtDetail.Length - 1
                    ' The same parameter objects are refilled for each detail row, and a new array
                    ' of them is passed on each call.
                    pcFinJournalCode.Value = sFinJournalCode
                    pcCOACode.Value = dtDetail(i).Item("Fin_COA_Code")
                    pcDebit.Value = FormatNumber(IsDBNumberNull(dtDetail(i).Item("Debit")), False)
                    pcCredit.Value = FormatNumber(IsDBNumberNull(dtDetail(i).Item("Credit")), False)
                    ' The rate is fixed at 1, so the forex debit and credit equal the debit and
                    ' credit; for example, a debit of 250 gives a forex debit of 250.
                    pcForexExchangeRate.Value = 1
                    pcForexDebit.Value = pcDebit.Value * pcForexExchangeRate.Value
                    pcForexCredit.Value = pcCredit.Value * pcForexExchangeRate.Value
                    pcIndustries.Value = dtDetail(i).Item("Fin_IndustriesCode")
                    pcCustomerLocation.Value = dtDetail(i).Item("Fin_Customer_Location")
                    pcFinCustomerAsset.Value = dtDetail(i).Item("Fin_Customer_Assets")

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sQuery, New SqlClient.SqlParameter() {pcFinJournalCode, pcCOACode, _
                                                                                                                       pcDebit, pcCredit, pcIndustries, pcCustomerLocation, pcForexExchangeRate, pcForexDebit, pcForexCredit, pcFinCustomerAsset})
                Next
            End If

            Return True
        Catch ex As Exception
            ' Rows inserted before an exception are not undone here; the detail overload rolls
            ' back when this returns False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

End Class
