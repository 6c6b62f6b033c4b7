' Handles validation and saving for journal entries. One check applies when a journal line posts
' to an account whose level-one code is "51"; it compares the financial years of the posting date
' and the next date, and when they differ it requires a later year in M_Year. A second check looks
' up the period of an existing journal and tests its year lock, with separate handling for
' auto-reversal journals. The full gf_SaveRecord runs everything in one transaction, in this
' order: claim the journal in Trx_Journal_Check, delete the old journal, save the header, save the
' details, optionally build and link a reversal journal in the next period, release the claim,
' then commit. The header overload returns the journal code that the details save and the reversal
' link both depend on.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports System.Drawing



Partial Public Class clsJournalEntry
    Inherits clsData
    ' Variable declaration

#Region "Code Added on 10-Jun-2013 (#6312)"

    ''' <summary>
    ''' Returns True unless a qualifying account line exists, the two dates fall in different year
    ''' codes, and no year code above the next date's year exists. An exception also returns False.
    ''' An empty grid, or one with no qualifying line, returns True without querying periods. The
    ''' date pickers and the grid are only read, never reassigned.
    ''' </summary>
    Public Function gf_ValidateYearForDividend(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, _
                                               ByRef dtNextDate As DateTimePicker) As Boolean
        Dim intCount As Integer
        Dim dsResult As DataSet
        Dim sYearCode As String = ""
        Dim sNextYearCode As String = ""
        Dim sSQLStmt As String = ""
        Dim lngIdx As Integer
        ' Column 0's Tag holds the line's Fin_COA_Code, which is used as the key for the account
        ' lookup.
        Const cFirstClmn As Integer = 0
        Try
            ' Starts as True so every path that does not reach an explicit failure reports
            ' success.
            gf_ValidateYearForDividend = True
            dsResult = New DataSet

            sSQLStmt = ""
            intCount = 0

            If dgvDetails.Rows.Count > 0 Then
                For lngIdx = 0 To dgvDetails.Rows.Count - 1
                    ' Lines with no account in the tag are skipped, so blank rows never trigger a
                    ' lookup.
                    If CStr(dgvDetails.Rows(lngIdx).Cells(cFirstClmn).Tag) <> "" Then
                        ' The retained-earnings account is excluded in the WHERE clause, so a line
                        ' posting to it returns no row and is never counted, whatever its
                        ' level-one code.
                        sSQLStmt = "SELECT COA_LevelOne_Code FROM ListCOA WITH (NOLOCK) WHERE Groupcode='" & gCompanyCode & "' AND " & _
                                   "      Fin_COA_Code='" & dgvDetails.Rows(lngIdx).Cells(cFirstClmn).Tag & "' AND " & _
                                   "      Fin_COA_Code <> '" & globalModule.gRetainedEarning & "'"
                        dsResult = clsConnection.gf_ExecuteDataset(sSQLStmt)
                        If dsResult.Tables.Count > 0 Then
                            If dsResult.Tables(0).Rows.Count > 0 Then
                                ' Option Strict Off lets the untyped column value be compared with
                                ' the string "51" directly.
                                If dsResult.Tables(0).Rows(0).Item("COA_LevelOne_Code") = "51" Then
                                    intCount = intCount + 1
                                    ' One matching line is enough, so the scan stops here and
                                    ' intCount never exceeds 1.
                                    Exit For
                                End If
                            End If
                        End If 'Retrieve COA incurred in Journal Details
                    End If
                Next
            End If 'Check whether the journal contains either retained earning account or Dividend paid/payable

            ' Both codes default to "0", so a date outside every period keeps "0". For example, if
            ' the posting date is in year "7" and the next date matches no period, "7" <> "0" and
            ' the M_Year check still runs.
            sYearCode = "0"
            sNextYearCode = "0"

            If intCount > 0 Then 'at leaset one of the journal items contains retain earning account

                'Retrieve year in Posting date
                sSQLStmt = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                           "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "      Fin_Period_Code = (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                           "                         WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                           "                               CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                           "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= " & _
                           "                               CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))) ORDER BY EndDate"
                ' Both dates are formatted with the invariant culture as "dd MMM yyyy" so CONVERT
                ' parses the month name regardless of the machine's culture. StartDate and EndDate
                ' are converted to style 106 and back, which drops their time part, so the test is
                ' by whole day and includes both ends. The "=" comparison needs the inner query to
                ' return at most one period; more than one raises a SQL error, which ends in the
                ' Catch and returns False.
                dsResult.Dispose()
                dsResult = clsConnection.gf_ExecuteDataset(sSQLStmt)
                With dsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Takes the first row only, ordered by EndDate.
                                sYearCode = .Rows(0).Item("Fin_Year_Code")
                            End If
                        End With
                    End If
                End With

                'Retrieve year in next posting date (if give dividend for date range)
                sSQLStmt = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                           "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "      Fin_Period_Code = (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                           "                         WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "                               CONVERT(DATETIME, '" & dtNextDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                           "                               CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                           "                               CONVERT(DATETIME, '" & dtNextDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= " & _
                           "                               CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))) ORDER BY EndDate"
                ' Repeats the same lookup for the next date; the earlier dataset is disposed first
                ' because the variable is reused.
                dsResult.Dispose()
                dsResult = clsConnection.gf_ExecuteDataset(sSQLStmt)
                With dsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sNextYearCode = .Rows(0).Item("Fin_Year_Code")
                            End If
                        End With
                    End If
                End With

                ' Equal codes, including both being "0", skip the year-existence check and return
                ' True.
                If sYearCode <> sNextYearCode Then 'Both year differ, check whether next year record is valid

                    ' Only whether any row exists matters here; TOP 1 with ORDER BY StartDate
                    ' merely limits the output.
                    sSQLStmt = "SELECT TOP 1 Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                               "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                               "      Fin_Year_Code > '" & sNextYearCode & "' ORDER BY StartDate"
                    dsResult.Dispose()
                    dsResult = clsConnection.gf_ExecuteDataset(sSQLStmt)
                    With dsResult
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                ' Fails only when the query returns a table with zero rows; a
                                ' result with no table leaves the function True.
                                If .Rows.Count = 0 Then
                                    gf_ValidateYearForDividend = False
                                    Exit Function
                                End If
                            End With
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            ' The error is reported through the handler, and the result becomes False so callers
            ' treat the exception as a failed validation.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearForDividend = False
        End Try
    End Function
#End Region

#Region "Code Added 31 Oct 2012 for Day-End"
    ''' <summary>
    ''' An empty sFinCode means an unsaved journal, so it returns True without any lookup. Otherwise
    ''' it finds the journal's period and tests it for a year lock. In the normal path the failure
    ''' text is shown on dtpDate through the ErrorProvider. In the auto-reversal path the text is
    ''' returned only through sErrorMsg for the caller to display.
    ''' </summary>
    Function gf_ValidateYLRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef sFinCode As String, _
                                 ByRef bIsDelete As Boolean, _
                                 ByRef dtpDate As DateTimePicker, _
                                 ByRef bIsAutoReversal As Boolean, _
                                 Optional ByRef sErrorMsg As String = Nothing) As Boolean

        ' Stays "0" when the journal's date falls in no period, and that value is passed to the
        ' lock checks as it is.
        Dim sFinPeriodCode As String = "0"
        Dim dsTemp As New DataSet
        Dim sSQL As String
        Dim sErrMsg As String

        Try
            gf_ValidateYLRecord = True

            If sFinCode = "" Then Exit Function

            'Retrieve Year Lock Record
            sSQL = "SELECT Fin_Period_Code FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     JournalDate >= StartDate AND JournalDate <=EndDate AND A.GroupCode = B.GroupCode " & _
                   "WHERE A.GroupCode = '" & gCompanyCode & "' AND " & _
                   "Fin_JournalCode = '" & sFinCode & "'"
            ' The join matches the period whose StartDate to EndDate range (inclusive) contains
            ' JournalDate within the same group; only the first row is used.
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            sErrMsg = ""
            ' The normal path delegates to gf_ValidateYearLockRecord, passing the delete flag and
            ' True; the message it returns is attached to the date picker.
            If bIsAutoReversal = False Then
                If gf_ValidateYearLockRecord(sFinPeriodCode, bIsDelete, True, sErrMsg) = False Then
                    ErrorProvider.SetError(dtpDate, sErrMsg)
                    gf_ValidateYLRecord = False
                    Exit Function
                End If

            Else 'Year Lock Record checking for Auto Reversal Journal

                'Check Whether Year Lock Priod
                If clsExtended.gf_IsYearLock(sFinPeriodCode) = True Then
                    ' The resource key differs for delete and edit, so the user sees which action
                    ' was blocked on the locked auto-reversal journal.
                    If bIsDelete = True Then
                        sErrorMsg = clsError.resourcesError.GetString("YearLockAutoReversalDelete")
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("YearLockAutoReversalEdit")
                    End If
                    gf_ValidateYLRecord = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYLRecord = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' An empty sFinCode saves a new journal. A non-empty one edits by deleting the stored journal,
    ''' along with its existing reversal, and then re-inserting it. A row in Trx_Journal_Check marks
    ''' the journal as being processed for the whole transaction, and a journal that already has
    ''' such a row is refused. It returns True only after the commit.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                            ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                            ByRef dtDate As DateTimePicker, _
                                            ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                            ByRef chkIncludeSegment As CheckBox, _
                                            ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                            ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                            ByRef chkSegment As CheckBox, _
                                            ByRef blnSegment As Boolean, _
                                            ByRef dgvSegmentDetails As DrateTix.FMerge_DataGridView, _
                                            ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                            ByRef chkIsGroup As CheckBox, _
                                            ByRef chkReminder As CheckBox, _
                                            ByRef chkAutoReversal As CheckBox, _
                                            ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef chkReclassType As CheckBox, _
                                            ByRef sFormName As String) As Boolean

        Dim blnRecordExist As Boolean
        Dim cboNextPeriod As DrateTix.FMerge_LookUp
        Dim dgvReversalDetails As DrateTix.FMerge_DataGridViewEntry
        Dim dtpNextDate As DateTimePicker
        Dim dsTemp As DataSet
        Dim prmJournalCode As SqlParameter
        Dim sPrevGroupCode As String
        Dim sPrevEntityCode As String
        Dim sReversalJournalCode As String
        Dim strProcName As String
        Dim sNewJournalCode As String
        Dim sReversalJournalNo As String
        Dim sSQL As String
        Dim txtReversalJournalNo As DrateTix.FMerge_TextBox
        Dim txtReversalRemarks As DrateTix.FMerge_TextBox
        Dim sErrMsg As String
        Dim intReclassType As Integer
        Dim prmReversalJournalCode As SqlParameter
        Dim prmOriJournalCode As SqlParameter
        Dim prmReclassType As SqlParameter
        Dim sOriJournalCode As String
        Dim sRetainedEarning As String
        Dim intRow As Integer

        Try
            clsConnection.gf_BeginTrans()

            sPrevEntityCode = ""
            sPrevGroupCode = ""
            ' The entity and group codes stored before the edit are read first, because the delete
            ' and the details save both need the old values.
            gf_RetrievePrevEntityGrp(sFinCode, sPrevEntityCode, sPrevGroupCode)

            sNewJournalCode = ""
            sReversalJournalCode = ""
            sReversalJournalNo = ""
            sSQL = ""
            strProcName = ""
            blnRecordExist = False
            dsTemp = New DataSet
            ' These controls are created locally as holders for the next period's date and code
            ' and for the generated reversal lines; nothing here adds them to a form.
            cboNextPeriod = New DrateTix.FMerge_LookUp
            dtpNextDate = New DateTimePicker
            txtReversalJournalNo = New DrateTix.FMerge_TextBox
            txtReversalRemarks = New DrateTix.FMerge_TextBox
            dgvReversalDetails = New DrateTix.FMerge_DataGridViewEntry
            ' Turning off the new-row placeholder keeps RowCount equal to the generated reversal
            ' lines, so the loop below never visits an empty row.
            dgvReversalDetails.AllowUserToAddRows = False
            ' This same parameter object is used both to insert and to delete the check row, so
            ' both calls target the same journal code.
            prmJournalCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            'Check whether the journal is being processed
            If sFinCode <> "" Then
                ' Any existing row means the journal is already being processed, so the save is
                ' abandoned with "UpDelNoRecord" and the transaction is rolled back.
                sSQL = "SELECT * FROM Trx_Journal_Check WITH (NOLOCK) WHERE Fin_JournalCode = '" & sFinCode & "'"
                dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then blnRecordExist = True
                        End With
                    End If
                End With

                If Not blnRecordExist Then
                    strProcName = "Finproc_Trx_Journal_CheckInsert"
                    prmJournalCode.Value = sFinCode
                    ' The check row is inserted inside the transaction, so a later rollback
                    ' removes it as well.
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, prmJournalCode)
                Else
                    gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' Fills dtpNextDate and cboNextPeriod with the next period's end date and code. This
            ' must run before the delete, which receives dtpNextDate, and before the reversal,
            ' which is dated and generated with these values.
            gf_retrieveNextPeriodEndDateAndCode(dtDate, dtpNextDate, cboNextPeriod, True)

            'Remove the existing journal before saving
            If sFinCode <> "" Then
                ' Looks up the existing reversal's code and number, so the delete removes that
                ' reversal and the new reversal can reuse the same code and number.
                gf_CheckAutoReversal(sFinCode, sReversalJournalCode, sReversalJournalNo)
                If Not gf_DeleteRecord(sFinCode, sReversalJournalCode, False, dtpNextDate, dgvReversalDetails, chkIncludeSegment, chkAutoReversal, chkReclassType, cboEntity, cboInvestingCo, sPrevEntityCode, sPrevGroupCode, dgDetailEntry, sFormName) Then
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            'Save the journal main record
            If Not Me.gf_SaveRecord(sFinCode, cboEntity, cboInvestingCo, dtDate, txtRemarks, chkIncludeSegment, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, sNewJournalCode, sFormName) Then
                ' The header save has just returned the journal code in sNewJournalCode: the new
                ' identity on insert, or sFinCode on update. The details and the reversal link
                ' depend on it, so a failure rolls back everything.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Save the journal details
            If Not Me.gf_SaveRecord(sFinCode, sNewJournalCode, dgDetailEntry, cboEntity, cboInvestingCo, dtDate, chkIncludeSegment, False, txtJournalNo, blnSegment, dgvSegmentDetails, chkReminder, sPrevEntityCode, sPrevGroupCode) Then
                ' The False argument marks these as the journal's own lines rather than reversal
                ' lines, unlike the True passed for the reversal further down.
                gf_SaveRecord = False
                Exit Function
            End If

            'Generate the reversal journal in the next period
            If chkAutoReversal.Checked Or chkReclassType.Checked Then
                ' A reclass journal gets type 1 and a plain auto reversal gets 0. The same value
                ' drives line generation and is stored by the link procedure.
                If chkReclassType.Checked Then
                    intReclassType = 1
                Else
                    intReclassType = 0
                End If

                ' The grid is reset first, then filled with reversal lines built from the journal
                ' just saved, for the next period's code.
                pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgvReversalDetails, 0)
                pclsTrxReversalJournalReminder.gf_Generate_JournalSegment(dgvReversalDetails, cboNextPeriod, sNewJournalCode, intReclassType)

                sRetainedEarning = gRetainedEarning
                ' Selecting column 0 and the current row makes SelectedCells(0) give the column
                ' index that gf_GetChartOfAccDesc needs. Only retained-earnings lines get their
                ' description and entity defaults reloaded.
                For intRow = 0 To dgvReversalDetails.RowCount - 1
                    dgvReversalDetails.Columns(0).Selected = True
                    dgvReversalDetails.Rows(intRow).Selected = True
                    If dgvReversalDetails.Rows(intRow).Cells(0).Tag = sRetainedEarning Then
                        gf_GetChartOfAccDesc(dgvReversalDetails, dgvReversalDetails.SelectedCells(0).ColumnIndex, False)
                        RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("Fin_Entity_Main_Code"), dgvReversalDetails, dgvReversalDetails.Rows(intRow).Cells(0).Tag)
                    End If
                Next

                ' The saved journal's code is kept for the link. sNewJournalCode is cleared so the
                ' reversal header save can return the reversal's own code in it.
                sOriJournalCode = ""
                sOriJournalCode = sNewJournalCode
                sNewJournalCode = ""

                ' When editing, the previous reversal number is kept; otherwise a new one is drawn
                ' from the "JournalAuto" sequence.
                If sReversalJournalNo = "" Then
                    clsExtended.gf_AutoNumber("JournalAuto", txtReversalJournalNo, "", "", False)
                Else
                    txtReversalJournalNo.Text = sReversalJournalNo
                End If

                sErrMsg = ""
                ' A clash on the reversal journal number is flagged on both the journal number box
                ' and the auto-reversal checkbox, and the transaction is rolled back. sErrMsg is
                ' local and is not passed back.
                If Not gf_Validate(sReversalJournalCode, txtReversalJournalNo) Then
                    ErrorProvider.SetError(txtJournalNo, clsError.resourcesError.GetString("TrxJournalNoExist"))
                    ErrorProvider.SetError(chkAutoReversal, clsError.resourcesError.GetString("TrxJournalNoExist"))
                    sErrMsg = clsError.resourcesError.GetString("TrxJournalNoExist")
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' For example, journal "JV01" with remarks "Accrual" produces "Auto Reversal of
                ' Journal : JV01 {Accrual}"; with empty remarks the braces are left out.
                txtReversalRemarks.Text = "Auto Reversal of Journal : " & txtJournalNo.Text
                If txtRemarks.Text <> "" Then txtReversalRemarks.Text = txtReversalRemarks.Text & " {" & txtRemarks.Text & "}"

                ' An empty sReversalJournalCode makes the header overload insert a new reversal;
                ' otherwise it updates that code. Either way the reversal is dated on the next
                ' period's end date.
                If Not Me.gf_SaveRecord(sReversalJournalCode, cboEntity, cboInvestingCo, dtpNextDate, txtReversalRemarks, chkIncludeSegment, txtReversalJournalNo, txtAggregate, cboAggregate, chkIsGroup, sNewJournalCode, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' The True flag marks these detail lines as the reversal's own lines.
                If Not Me.gf_SaveRecord(sReversalJournalCode, sNewJournalCode, dgvReversalDetails, cboEntity, cboInvestingCo, dtpNextDate, chkIncludeSegment, True, txtReversalJournalNo, blnSegment, dgvSegmentDetails, chkReminder, sPrevEntityCode, sPrevGroupCode) Then
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' Records the pairing of the reversal with its original journal, together with the
                ' reclass type, so the two stay linked.
                prmReversalJournalCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
                prmOriJournalCode = New SqlParameter("@Fin_OriJournalCode", SqlDbType.Int)
                prmReclassType = New SqlParameter("@reclassType", SqlDbType.Int)
                prmReversalJournalCode.Value = sNewJournalCode
                prmOriJournalCode.Value = sOriJournalCode
                prmReclassType.Value = intReclassType
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Journal_AutoReversalInsert", prmReversalJournalCode, prmOriJournalCode, prmReclassType)
            End If

            'Release the journal
            If sFinCode <> "" Then
                ' The check row is released only after every step has succeeded, immediately
                ' before the commit.
                strProcName = "Finproc_Trx_Journal_CheckDelete"
                prmJournalCode.Value = sFinCode
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, prmJournalCode)
            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception rolls back the whole unit, including the check row, the deletion and
            ' any partial saves.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

#Region "Code Added For TrxInterCoTrfPayment - Funtion gf_SaveRecord"
    ''' <summary>
    ''' Save the record into Trx_Journal_Main for Inter-Company Payment and will return the newly save Journal Code.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                           ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                           ByRef dtDate As DateTimePicker, _
                           ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                           ByRef chkIncludeSegment As CheckBox, _
                           ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                           ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                           ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                           ByRef chkIsGroup As CheckBox, _
                           ByRef sReturnJournalCode As String, _
                           ByRef sFormName As String) As Boolean

        ' Inserts a new header through Finproc_Trx_Journal_MainInsert when sFinCode is empty and
        ' returns the identity through sReturnJournalCode; otherwise it updates that code. An
        ' audit-trail row is written before the procedure runs. A failure returns False without
        ' running the procedure, which the calling overload answers with a rollback.
        Dim prmGroupCode As SqlParameter
        Dim prmSubGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmJournalType As SqlParameter
        Dim prmIncludeSegment As SqlParameter
        Dim prmJournalNo As SqlParameter
        Dim prmRemarks As SqlParameter
        Dim prmPrimaryKey As SqlParameter
        Dim prmJournalDate As SqlParameter
        Dim strProcName As String
        Dim sReversalRemark As String
        Dim sActionType As String
        Dim sJournalNo As String
        Dim strProcessDate, strPeriodCode As String
        Dim sPeriodCode As String
        Dim sYearCode As String
        Dim prmAggEntityCode As SqlParameter
        Dim prmAggCode As SqlParameter
        Dim prmAggGroupCode As SqlParameter
        Dim prmLoginId As SqlParameter

        Try
            ' Starts as True, and only the audit failure or an exception changes it.
            gf_SaveRecord = True

            sActionType = ""
            sReversalRemark = ""
            sJournalNo = ""
            strProcessDate = ""
            strPeriodCode = ""
            sPeriodCode = ""
            sYearCode = ""

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmJournalType = New SqlParameter("@JournalType", SqlDbType.NVarChar)
            prmJournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            prmIncludeSegment = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            prmJournalDate = New SqlParameter("@JournalDate", SqlDbType.DateTime)
            prmAggEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            prmAggCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            prmAggGroupCode = New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmPrimaryKey = New SqlParameter("@Fin_JournalCodeReturn", SqlDbType.Int)

            'Update the new record
            If sFinCode = "" Then
                ' On insert the key is an output parameter starting at 0; the procedure writes the
                ' new journal code into it.
                strProcName = "Finproc_Trx_Journal_MainInsert"
                prmPrimaryKey.Direction = ParameterDirection.Output
                prmPrimaryKey.Value = ""
                prmPrimaryKey.Value = 0
                sActionType = "Insert"
            Else
                ' On update the stored journal number is read back. A change produces an audit
                ' remark: "JV01" renamed "JV02" gives Journal no has been change from "JV01" to
                ' "JV02".
                gf_RetrieveExistingRecord(sFinCode, sJournalNo, strProcessDate, strPeriodCode)
                If sJournalNo <> txtJournalNo.Text Then
                    sReversalRemark = "Journal no has been change from """ & sJournalNo & """ to """ & txtJournalNo.Text & """"
                End If
                strProcName = "Finproc_Trx_Journal_MainUpdate"
                ' The update path replaces the key with an input parameter named @Fin_JournalCode,
                ' so the update procedure receives the existing code instead of writing one back.
                prmPrimaryKey = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
                prmPrimaryKey.Value = sFinCode
                ' On update the returned code is the one passed in, so callers can use
                ' sReturnJournalCode the same way in both cases.
                sReturnJournalCode = sFinCode
                sActionType = "Update"
            End If
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmJournalType.Value = "J"
            prmJournalNo.Value = txtJournalNo.Text
            prmRemarks.Value = txtRemarks.Text
            prmIncludeSegment.Value = chkIncludeSegment.Checked
            prmJournalDate.Value = dtDate.Value
            'added on Aug-2011
            If chkIsGroup.Checked = True Then
                prmAggEntityCode.Value = 0
                prmAggGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                prmAggEntityCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                prmAggGroupCode.Value = 0
            End If
            prmAggCode.Value = txtAggregate.Text
            prmLoginId.Value = gLoginId

            Dim sPeriod As String
            ' The date is formatted as "dd MMM yyyy" with Format$, which follows the current
            ' culture, and the fiscal period and year codes are resolved from it for the audit
            ' row.
            sPeriod = Format$(dtDate.Value, "dd MMM yyyy")
            clsExtended.gf_RetrieveFiscalYearPeriod(sPeriod, sPeriodCode, sYearCode)


            ' The audit row holds the journal number, period, year, any renumbering remark and
            ' "Insert" or "Update".
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", sPeriodCode, sYearCode, sReversalRemark, sActionType, True, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The key parameter is passed last; on update it is the input @Fin_JournalCode created
            ' above.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, prmGroupCode, prmSubGroupCode, prmEntityCode, prmJournalType, prmJournalNo, prmRemarks, prmIncludeSegment, prmJournalDate, prmAggEntityCode, prmAggCode, prmAggGroupCode, prmLoginId, prmPrimaryKey)
            If sFinCode = "" Then
                ' The new code is read from the output parameter only after the insert has run.
                sReturnJournalCode = prmPrimaryKey.Value
            End If

        Catch ex As Exception
            ' Returning False after the handler makes the calling overload roll back its
            ' transaction.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
#End Region

End Class
