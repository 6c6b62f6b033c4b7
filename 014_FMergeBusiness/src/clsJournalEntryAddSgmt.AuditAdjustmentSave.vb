' Saves audit adjustment journals inside one database transaction: the public gf_SaveRecord first
' deletes any existing entry, then writes the header through one stored procedure and the grid
' rows through another. The detail rows are keyed by the code that the header save returns. When
' automation is ticked and the transaction year type is not "Year", the same entry is saved again,
' dated at the end of a later period found by gf_PreviousPeriod, and the first header is linked to
' that copy through Fin_NextAuditAdjustmentCode. Journal numbers come from
' clsExtended.gf_AutoNumber, and each failure path rolls back the shared clsConnection
' transaction. A separate helper fills default segment values into the detail grid for an account.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix


Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

    ''' <summary>
    ''' Fills default business segment, customer location and customer assets into the detail grid
    ''' for the given account, each one decided on its own. A default is retrieved only when
    ''' gf_AuditAdjCheckUnClassifiedUnallocated returns False for both its True and its False form
    ''' of that index. Indexes 4, 5 and 6 match the grid cells whose Tags the detail save sends as
    ''' industries, customer location and customer assets codes.
    ''' </summary>
    Public Sub AuditAdjRetrieveDefaultCustLocAssetBusiness(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef sFinCOACode As String)

        ' An exception anywhere below ends the method with no message, so the segments after the
        ' failing one get no default and the caller is not told.
        Try

            'If both get default and not get default is not "Unclassified" and "Unallocated" 

            'get default
            If Not gf_AuditAdjCheckUnClassifiedUnallocated(sFinCOACode, 4, True) Then
                'not get default
                If Not gf_AuditAdjCheckUnClassifiedUnallocated(sFinCOACode, 4, False) Then
                    'Default Business Segment
                    pf_RetrieveDefaultBusinessSegment(FinEntityCode, dgDetailEntry)
                End If
            End If

            'get default
            If Not gf_AuditAdjCheckUnClassifiedUnallocated(sFinCOACode, 5, True) Then
                'not get default  
                If Not gf_AuditAdjCheckUnClassifiedUnallocated(sFinCOACode, 5, False) Then
                    'Default Customer Location
                    pf_RetrieveDefaultCustomerLocation(FinEntityCode, dgDetailEntry)
                End If
            End If

            'get default
            If Not gf_AuditAdjCheckUnClassifiedUnallocated(sFinCOACode, 6, True) Then
                'not get default
                If Not gf_AuditAdjCheckUnClassifiedUnallocated(sFinCOACode, 6, False) Then
                    'Default Customer Assets
                    pf_RetrieveDefaultCustomerAssets(FinEntityCode, dgDetailEntry)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves a whole audit adjustment and returns True only after the commit. sFinCode is empty for
    ''' a new entry and holds the stored code when editing. sNextFinCode is the code of the linked
    ''' follow-on copy, where "0" means there is none. Every return False path rolls the transaction
    ''' back first.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef sNextFinCode As String, _
                                  ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                  ByRef cboEntity As FMerge_LookUp, _
                                  ByRef cboInvestingCo As FMerge_LookUp, _
                                  ByRef dtDate As DateTimePicker, _
                                  ByRef txtRemarks As FMerge_TextBox, _
                                  ByRef txtJournalNo As FMerge_TextBox, _
                                  ByRef txtAggregate As FMerge_TextBox, _
                                  ByRef chkAutomation As CheckBox, _
                                  ByRef chkReminder As CheckBox, _
                                  ByRef sFormName As String) As Boolean


        Try

            Dim sFinRtnCode As String = ""
            Dim sQuery As String
            Dim ds As DataSet
            ' Holds the follow-on copy's journal number. It is never placed on a form; it exists
            ' only so that gf_AutoNumber and the header save have a Text to read and write.
            Dim txtNewJournalNo As New FMerge_TextBox

            ' The deletes, the nested saves, the reminders, the numbering and the link updates
            ' below all run between this call and the commit or rollback.
            clsConnection.gf_BeginTrans()

            If Not sFinCode = "" Then

                ' When an edited entry already has a copy, that copy's journal number is kept in
                ' txtNewJournalNo before the copy is deleted. The rebuilt copy then reuses the
                ' number instead of taking a fresh one (see the check before gf_AutoNumber further
                ' down).
                If Not sNextFinCode = "0" Then

                    sQuery = "SELECT JournalNo " & _
                                "FROM Trx_AuditAdjustment_Main " & _
                                "WITH (NOLOCK) WHERE Fin_AuditAdjustmentCode = '" & sNextFinCode & "'"

                    ds = clsConnection.gf_ExecuteDataset(sQuery)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    txtNewJournalNo.Text = ""
                                    txtNewJournalNo.Text = .Rows(0).Item("JournalNo")
                                End If

                            End With

                        End If
                    End With

                    ' Removes the old follow-on copy. The third argument is True only here; what
                    ' each flag controls is decided inside gf_AuditAdjDeleteRecord.
                    If Not gf_AuditAdjDeleteRecord(sNextFinCode, False, True, False, "", sFormName) Then
                        clsConnection.gf_RollbackTrans()
                        Return False
                    End If

                End If

                ' The edited entry's stored data goes through gf_AuditAdjDeleteRecord before the
                ' form is saved again. A failure here stops the save before anything new is
                ' written.
                If Not gf_AuditAdjDeleteRecord(sFinCode, False, False, False, "", sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The header save returns the entry's code through sFinRtnCode: the new identity on
            ' insert, or sFinCode itself on update. The detail rows are keyed by that value.
            If gf_SaveRecord(sFinCode, cboEntity, cboInvestingCo, dtDate, txtRemarks, txtJournalNo, txtAggregate, chkAutomation, chkReminder, sFinRtnCode, sFormName) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            Else
                If gf_SaveRecord(sFinRtnCode, dgDetailEntry) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                Else

                    'Reminder
                    If chkReminder.Checked = True Then
                        ' A reminder is registered only after the header and details succeed. The
                        ' procedure's return value is not checked, so only an exception here leads
                        ' to a rollback.
                        Dim parameters3(0) As SqlParameter

                        parameters3(0) = New SqlParameter("@Fin_AuditAdjustmentCode", SqlDbType.Int)
                        parameters3(0).Value = sFinRtnCode
                        sQuery = "Finproc_Trx_AuditAdjustment_ReminderInsert"
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sQuery, parameters3)

                    End If

                    ' Only a brand-new entry advances the JournalAudit counter; an edited entry
                    ' keeps the number in txtJournalNo. Numbering runs after the header is saved,
                    ' and a failure undoes everything.
                    If sFinCode = "" Then

                        'auto numbering for journalentry
                        If Not clsExtended.gf_AutoNumber("JournalAudit", txtJournalNo, "", "", True) Then
                            clsConnection.gf_RollbackTrans()
                            Return False
                        End If

                    End If

                    If chkAutomation.Checked = True Then

                        ' Any type other than "Year" (for example Period or Quarter) builds a
                        ' copy. "Year" falls to the Else below, which resets the link.
                        If Not Me.pgTransactionYearType = "Year" Then


                            Dim dtNextDate As New DateTimePicker
                            Dim sNxtFinCode As String = "0"

                            ' A fresh number is needed when the entry is new or had no copy;
                            ' otherwise txtNewJournalNo already holds the number read from the old
                            ' copy. This call passes False and its result is ignored. The call
                            ' with True comes only after the copy is saved.
                            If sFinCode = "" Or sNextFinCode = "0" Then
                                txtNewJournalNo.Text = ""

                                'auto numbering for journal entry
                                clsExtended.gf_AutoNumber("JournalAudit", txtNewJournalNo, "", "", False)
                            End If

                            ' dtNextDate receives the end date of a later period in the current
                            ' fiscal year. If there is none, for example when dtDate lies in the
                            ' last period, the whole save is rolled back.
                            If Not gf_PreviousPeriod(dtDate, dtNextDate) Then

                                clsConnection.gf_RollbackTrans()
                                Return False

                            End If

                            'save next record
                            If gf_SaveRecord("", cboEntity, cboInvestingCo, dtNextDate, txtRemarks, txtNewJournalNo, txtAggregate, chkAutomation, chkReminder, sNxtFinCode, sFormName) = False Then
                                clsConnection.gf_RollbackTrans()
                                Return False
                            Else
                                ' Passing "" forces the insert branch, so sNxtFinCode now holds
                                ' the copy's new code. The same grid rows are saved under it, so
                                ' the copy repeats every debit and credit of the entry.
                                If gf_SaveRecord(sNxtFinCode, dgDetailEntry) = False Then
                                    clsConnection.gf_RollbackTrans()
                                    Return False
                                Else
                                    'Reminder
                                    If chkReminder.Checked = True Then
                                        Dim parameters3(0) As SqlParameter

                                        parameters3(0) = New SqlParameter("@Fin_AuditAdjustmentCode", SqlDbType.Int)
                                        parameters3(0).Value = sNxtFinCode
                                        sQuery = "Finproc_Trx_AuditAdjustment_ReminderInsert"
                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sQuery, parameters3)

                                    End If

                                    'auto numbering for journalentry
                                    If sFinCode = "" Or sNextFinCode = "0" Then
                                        ' The counter is advanced with True only in the same cases
                                        ' where a number was fetched above, so reusing an old
                                        ' copy's number does not consume a new one.
                                        If Not clsExtended.gf_AutoNumber("JournalAudit", txtNewJournalNo, "", "", True) Then
                                            clsConnection.gf_RollbackTrans()
                                            Return False
                                        End If
                                    End If

                                    ' Links the entry to its copy. Example: entry 120 saved with
                                    ' copy 121 gets Fin_NextAuditAdjustmentCode '121'. A later
                                    ' edit that passes 121 as sNextFinCode then deletes and
                                    ' rebuilds that copy.
                                    sQuery = "UPDATE Trx_AuditAdjustment_Main " & _
                                            "SET Fin_NextAuditAdjustmentCode = '" & sNxtFinCode & "' " & _
                                            "WHERE Fin_AuditAdjustmentCode = '" & sFinRtnCode & "'"
                                    clsConnection.gf_ExecuteDataset(sQuery)

                                End If
                            End If
                        Else
                            ' Under a "Year" type no copy is made, so the link is set to '0', the
                            ' value a later edit reads as "no follow-on entry".
                            sQuery = "UPDATE Trx_AuditAdjustment_Main " & _
                                    "SET Fin_NextAuditAdjustmentCode = '0' " & _
                                    "WHERE Fin_AuditAdjustmentCode = '" & sFinRtnCode & "'"
                            clsConnection.gf_ExecuteDataset(sQuery)
                        End If

                    Else
                        ' Automation is off, so any earlier link is cleared. The old copy was
                        ' already deleted above when sNextFinCode was not "0".
                        sQuery = "UPDATE Trx_AuditAdjustment_Main " & _
                                    "SET Fin_NextAuditAdjustmentCode = '0' " & _
                                    "WHERE Fin_AuditAdjustmentCode = '" & sFinRtnCode & "'"
                        clsConnection.gf_ExecuteDataset(sQuery)
                    End If


                End If

            End If

            ' Reached only when every step above succeeded.
            clsConnection.gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' The nested overloads catch their own errors and return False, so an exception here
            ' comes from this method's own queries, reminder calls or numbering.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try


    End Function

    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                    ByRef cboEntity As FMerge_LookUp, _
                                    ByRef cboInvestingCo As FMerge_LookUp, _
                                    ByRef dtDate As DateTimePicker, _
                                    ByRef txtRemarks As FMerge_TextBox, _
                                    ByRef txtJournalNo As FMerge_TextBox, _
                                    ByRef txtAggregate As FMerge_TextBox, _
                                    ByRef chkAutomation As CheckBox, _
                                    ByRef chkReminder As CheckBox, _
                                    ByRef sReturnFinCode As String, _
                                    ByRef sFormName As String) As Boolean

        Try

            'Audit Trail
            Dim sAction As String = ""
            Dim sDetails As String = ""
            ' Both values are filled by gf_RetrieveFiscalYearPeriod from the journal date and
            ' passed on to the audit trail.
            Dim chkNestFinYear As String = ""
            Dim sNextFinancialYear As String = ""


            Dim SQLGrCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SQLSubGrCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim SQLEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim SQLJournalType As New SqlParameter("@JournalType", SqlDbType.NVarChar)
            Dim SQLJournalNo As New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            Dim SQLRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar)
            Dim SQLJournalDate As New SqlParameter("@JournalDate", SqlDbType.DateTime)
            Dim SQLIncludeSegment As New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            Dim SQLAggCode As New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            Dim SQLAggCo As New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            Dim SQLAggGrCode As New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            Dim SQLNextAuditAdjCode As New SqlParameter("@FinNextAuditAdjustmentCode", SqlDbType.Int)
            Dim SQLLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            ' Used as the output code on insert. The update branch replaces it with an input
            ' parameter, which still takes the last position in the array sent below.
            Dim SQLreturnCode As New SqlParameter("@Fin_JournalCodeReturn", SqlDbType.Int)

            Dim sQuery As String

            If sFinCode = "" Then

                sQuery = "Finproc_Trx_AuditAdjustment_MainInsert"

                SQLreturnCode.Direction = ParameterDirection.Output
                SQLreturnCode.Value = ""
                ' An output Int parameter is given a numeric starting value; the procedure
                ' overwrites it.
                SQLreturnCode.Value = 0

                sAction = "Insert"

            Else
                'Audit Trail
                Dim sCurrentJNo As String = ""
                Dim sCurrentAggCo As String = ""
                Dim sCurrentPeriod As String = ""

                ' Only a changed journal number produces audit detail text. For example, "J-5"
                ' edited to "J-6" records: Journal no has been change from "J-5" to "J-6".
                gf_RetrieveAudtAdjExistingRecord(sFinCode, sCurrentJNo, sCurrentAggCo, sCurrentPeriod)
                If Not sCurrentJNo = txtJournalNo.Text Then
                    sDetails = "Journal no has been change from " & Chr(34) & sCurrentJNo & Chr(34) & " to " & Chr(34) & txtJournalNo.Text & Chr(34)
                End If


                sQuery = "Finproc_Trx_AuditAdjustment_MainUpdate"

                SQLreturnCode = New SqlParameter("@Fin_AuditAdjustmentCode", SqlDbType.Int)

                ' The string code is set on an Int parameter; SqlClient converts it when the
                ' command runs.
                SQLreturnCode.Value = sFinCode

                sAction = "Update"

            End If

            ' Fields not taken from the form are fixed: journal type JAA, segments included,
            ' aggregate codes 0 and next code 0. The calling overload sets the real next code
            ' later with an UPDATE.
            SQLGrCode.Value = gCompanyCode
            SQLSubGrCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            SQLEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            SQLJournalType.Value = "JAA"
            SQLJournalNo.Value = txtJournalNo.Text
            SQLRemarks.Value = txtRemarks.Text
            SQLJournalDate.Value = dtDate.Value
            SQLIncludeSegment.Value = 1
            SQLAggCode.Value = 0
            SQLAggGrCode.Value = 0
            SQLAggCo.Value = txtAggregate.Text
            SQLNextAuditAdjCode.Value = 0
            SQLLoginId.Value = gLoginId

            gf_RetrieveFiscalYearPeriod(dtDate.Text, sNextFinancialYear, chkNestFinYear)


            ' The audit trail row is written before the header. If it fails, the function returns
            ' False without calling the procedure, and the caller rolls back.
            If Not gf_AuditTrialInsert(sFormName, _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        SQLJournalNo.Value, _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        sNextFinancialYear, _
                                        chkNestFinYear, _
                                        sDetails, _
                                        sAction, _
                                        True, _
                                        "") Then

                gf_SaveRecord = False
                Exit Function

            End If

            'Save audit adjustment header
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                        sQuery, _
                                        New SqlParameter() {SQLGrCode, SQLSubGrCode, SQLEntityCode, SQLJournalType, SQLJournalNo, SQLRemarks, SQLJournalDate, SQLIncludeSegment, SQLAggCode, SQLAggCo, SQLAggGrCode, SQLNextAuditAdjCode, SQLLoginId, SQLreturnCode})

            ' On insert this reads the procedure's output value; on update it is sFinCode
            ' unchanged.
            sReturnFinCode = SQLreturnCode.Value

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row, under sFinCode, for each grid row whose first cell is not empty. It
    ''' returns True when the grid is empty or every row is skipped. Any exception is reported and
    ''' turns the result False, leaving rows already inserted to the caller's rollback.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                    ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean

        Try
            gf_SaveRecord = True

            Dim sQuery As String
            Dim SQLFinCode As New SqlParameter("@Fin_AuditAdjustmentCode", SqlDbType.Int)
            Dim SQLCOAMapCode As New SqlParameter("@COAMap_Code", SqlDbType.Int)
            Dim SQLDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim SQLCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
            Dim SQLForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim SQLForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim SQLForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            Dim SQLInduCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim SQLCustomerLocationCode As New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            Dim SQLCustomerAssetsCode As New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)
            Dim SQLCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            Dim iRowCntr As Integer

            sQuery = "Finproc_Trx_AuditAdjustment_DetailsInsert"

            With dgDetailEntry

                If .Rows.Count > 0 Then
                    For iRowCntr = 0 To .Rows.Count - 1
                        ' Rows with an empty first cell carry no account, so they are not saved.
                        If Not CStr(.Rows(iRowCntr).Cells(0).Value) = "" Then
                            SQLFinCode.Value = sFinCode
                            SQLCOAMapCode.Value = 0
                            ' Debit and credit are read from cells 2 and 3 through
                            ' clsExtended.FormatNumber before they are sent as decimals.
                            SQLDebit.Value = clsExtended.FormatNumber(.Rows(iRowCntr).Cells(2).Value, True)
                            SQLCredit.Value = clsExtended.FormatNumber(.Rows(iRowCntr).Cells(3).Value, True)
                            ' The forex rate is fixed at 1, so the forex amounts equal the base
                            ' amounts; for example, debit 250.00 gives forex debit 250.00.
                            SQLForexRate.Value = 1
                            SQLForexDebit.Value = SQLDebit.Value * SQLForexRate.Value
                            SQLForexCredit.Value = SQLCredit.Value * SQLForexRate.Value
                            ' The segment codes are read from the Tags of cells 4 to 6, not from
                            ' their displayed text, and pass through IsDBNumberNothing. The
                            ' account code likewise comes from cell 0's Tag.
                            SQLInduCode.Value = IsDBNumberNothing(.Rows(iRowCntr).Cells(4).Tag)
                            SQLCustomerLocationCode.Value = IsDBNumberNothing(.Rows(iRowCntr).Cells(5).Tag)
                            SQLCustomerAssetsCode.Value = IsDBNumberNothing(.Rows(iRowCntr).Cells(6).Tag)
                            SQLCOACode.Value = .Rows(iRowCntr).Cells(0).Tag

                            'save audit adjustment details

                            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                            CommandType.StoredProcedure, _
                                                            sQuery, _
                                                            New SqlParameter() {SQLFinCode, SQLCOAMapCode, SQLDebit, SQLCredit, SQLForexRate, SQLForexDebit, SQLForexCredit, SQLInduCode, SQLCustomerLocationCode, SQLCustomerAssetsCode, SQLCOACode})
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Writes to dtNextDate the end date of a period that is later than the one containing dtDate,
    ''' within fiscal year gCurrentYear, and returns True only when such a row exists. Period mode
    ''' takes the next period by StartDate. Quarter mode keeps only periods in later quarters and,
    ''' ordering by quarter and then StartDate descending, takes the last period of the next
    ''' quarter. Example: with monthly periods and dtDate in March, Period gives the end of April
    ''' and Quarter the end of June.
    ''' </summary>
    Public Function gf_PreviousPeriod(ByRef dtDate As DateTimePicker, _
                                        ByRef dtNextDate As DateTimePicker) As Boolean

        Try

            Dim sQuery As String
            Dim ds As DataSet
            gf_PreviousPeriod = False


            sQuery = ""
            ds = New DataSet

            ' The date is written as "dd MMM yyyy" in the invariant culture, so the text does not
            ' depend on the client's regional format. StartDate and EndDate go through style 101,
            ' which drops their time part, so the containing period is matched by whole days.
            sQuery = "SELECT * FROM M_Period " & _
                        "WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                        "      Fin_Period_Code > (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                        "                         WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                        "                               CONVERT(DATETIME, CONVERT(CHAR(15), StartDate, 101)) <= " & _
                        "                               CONVERT(DATETIME, CONVERT(CHAR(15), '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 101)) AND " & _
                        "                               CONVERT(DATETIME, CONVERT(CHAR(15), EndDate, 101)) >= " & _
                        "                               CONVERT(DATETIME, CONVERT(CHAR(15), '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 101))) AND " & _
                        "     Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                        "                      WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                        "                            FiscalYear = '" & gCurrentYear & "') "

            ' For a type other than Period or Quarter no ORDER BY is added, so the query does not
            ' fix which later period comes first.
            If Me.pgTransactionYearType = "Period" Then
                sQuery = sQuery & "ORDER BY StartDate"
            ElseIf Me.pgTransactionYearType = "Quarter" Then
                sQuery = sQuery & "AND Fin_Quater_Code > (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & _
                                  "                       WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                                  "							    CONVERT(DATETIME, CONVERT(CHAR(15), StartDate, 101)) <= " & _
                                  "				                CONVERT(DATETIME, CONVERT(CHAR(15), '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 101)) AND " & _
                                  "			                    CONVERT(DATETIME, CONVERT(CHAR(15), EndDate, 101)) >= " & _
                                  "                             CONVERT(DATETIME, CONVERT(CHAR(15), '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 101))) " & _
                                  "ORDER BY Fin_Quater_Code, StartDate Desc"
            End If

            ds = clsConnection.gf_ExecuteDataset(sQuery)

            With ds

                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' Only the first row counts; the ORDER BY chosen above decides which
                            ' one that is.
                            dtNextDate.Value = .Rows(0).Item("EndDate")
                            gf_PreviousPeriod = True
                        End If

                    End With

                End If
            End With

        Catch ex As Exception
            ' An error returns False without a message. The caller treats this the same as "no
            ' later period" and rolls back.
            gf_PreviousPeriod = False
        End Try

    End Function
   
End Class
