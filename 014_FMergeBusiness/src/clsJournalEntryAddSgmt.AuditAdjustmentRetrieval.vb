' Loads audit adjustment journal entries into a data-entry form, checks them against the year
' lock, and deletes them. The record overload of gf_RetrieveRecord reads the main, reminder and
' detail tables for one code into the form's controls and grid. The template overload fills the
' same controls from the template tables. gf_ValidateYLRecord finds the period that contains the
' entry's journal date and passes it to the year-lock check. gf_AuditAdjDeleteRecord removes
' reminder, detail and main rows through stored procedures, in that order, and can also remove a
' linked follow-up entry. Before each main row is removed, it calls
' gf_RetrieveAudtAdjExistingRecord to get the journal number, year and period for the audit trail.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness.clsCommon
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry


    ''' <summary>
    ''' Runs three queries in turn: main row, reminder rows, then detail lines. It returns True even
    ''' when no main row matches, because reaching the end without an exception is what sets the
    ''' result. In that case the header controls are left as they were, while the reminder and grid
    ''' are still refreshed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sNextFinCode As String, _
                                      ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef cboInvestingCo As FMerge_LookUp, _
                                      ByRef dtDate As DateTimePicker, _
                                      ByRef txtRemarks As FMerge_TextBox, _
                                      ByRef txtJournalNo As FMerge_TextBox, _
                                      ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                      ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef txtAggregate As FMerge_TextBox, _
                                      ByRef cboAggregate As FMerge_LookUp, _
                                      ByRef chkIsGroup As CheckBox, _
                                      ByRef chkReminder As CheckBox, _
                                      ByRef chkAutomation As CheckBox) As Boolean
        Dim sSQLstring As String
        Dim dsResult As DataSet
        Dim dtResult As DataTable
        Dim drResult As DataRow
        Dim drGridRow As DataGridViewRow
        Dim i As Integer

        Try
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal; every query in this class builds its filter the same way.
            sSQLstring = "SELECT * FROM Trx_AuditAdjustment_Main WITH (NOLOCK) " & _
                        "WHERE Fin_AuditAdjustmentCode= '" & Replace(sFinCode, "'", "''") & "'"

            dsResult = gf_ExecuteDataset(sSQLstring)
            With dsResult
                If .Tables.Count > 0 Then
                    dtResult = .Tables(0)
                    If dtResult.Rows.Count > 0 Then
                        drResult = dtResult.Rows(0)
                        ' Runs only when a main row exists, and before any control is filled from
                        ' that row.
                        gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)

                        ' The investing company is selected first and gf_FilterEntity is called
                        ' with it before EntityCode is selected, so the entity lookup is set after
                        ' filtering.
                        cboInvestingCo.ReturnID(IsDBStrNull(drResult("SubGroupCode")), "Fin_Entity_Main_Code")
                        gf_FilterEntity(cboEntity, cboInvestingCo)
                        cboEntity.ReturnID(IsDBStrNull(drResult("EntityCode")), "Fin_Entity_Main_Code")
                        dtDate.Text = IsDBStrNull(drResult("JournalDate"))
                        txtJournalNo.Text = IsDBStrNull(drResult("JournalNo"))
                        txtRemarks.Text = IsDBStrNull(drResult("Remarks"))

                        ' A positive AggregateEntityCode means the aggregate is an entity, so
                        ' chkIsGroup is cleared. Any value not above 0 (for example 0) takes the
                        ' group branch and uses AggregateGroupCode instead.
                        If IsDBNumberNull(drResult("AggregateEntityCode")) > 0 Then
                            chkIsGroup.Checked = False
                            ' The return value of ReturnID is written into the lookup's Text here,
                            ' unlike the template overload, which discards it.
                            cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(drResult("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(drResult("AggregateGroupCode")), "Fin_Entity_Main_Code")
                        End If

                        txtAggregate.Text = IsDBStrNull(drResult("AggregateCode"))
                        drResult = Nothing

                    End If

                    dtResult = Nothing
                End If
            End With

            ' A next code other than "0" marks a linked follow-up entry.
            If sNextFinCode <> "0" Then
                ' The checkbox is set from the caller's sNextFinCode, not from the database, and
                ' is set even when no main row was found.
                chkAutomation.Checked = True
            Else
                chkAutomation.Checked = False
            End If

            'Reminder
            sSQLstring = "SELECT * FROM Trx_AuditAdjustment_Reminder WITH (NOLOCK) " & _
                         "WHERE Fin_AuditAdjustmentCode= '" & Replace(sFinCode, "'", "''") & "'"

            dsResult = gf_ExecuteDataset(sSQLstring)
            With dsResult
                If .Tables.Count > 0 Then
                    dtResult = .Tables(0)
                    ' Any reminder row at all ticks the box; an empty result clears it.
                    If dtResult.Rows.Count > 0 Then
                        chkReminder.Checked = True
                    Else
                        chkReminder.Checked = False
                    End If

                    dtResult = Nothing

                End If
            End With

            ' LEFT JOINs keep detail lines whose account, industry or country has no master row;
            ' those lines get null descriptions. M_Country is joined twice, under two aliases, to
            ' describe both the customer location and the customer assets codes.
            sSQLstring = "SELECT Trx_AuditAdjustment_Details.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, " & _
                            "       Trx_AuditAdjustment_Details.Fin_IndustriesCode, M_COA_LevelFour.Description, COA_Code, " & _
                            "       M_Industries.Description AS Ind, Trx_AuditAdjustment_Details.Fin_Customer_Location as Loc, " & _
                            "       LocCountry.Description As DescLoc, Trx_AuditAdjustment_Details.Fin_Customer_Assets as Asset, " & _
                            "       AssetCountry.Description As DescAsset " & _
                            "FROM Trx_AuditAdjustment_Details WITH (NOLOCK) " & _
                            "LEFT JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                            "     Trx_AuditAdjustment_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                            "     LEFT OUTER JOIN M_Industries WITH (NOLOCK) ON " & _
                            "     Trx_AuditAdjustment_Details.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                            "     LEFT OUTER JOIN M_Country LocCountry WITH (NOLOCK) ON " & _
                            "     LocCountry.Fin_CountryCode = Trx_AuditAdjustment_Details.Fin_Customer_Location " & _
                            "     LEFT OUTER JOIN M_Country AssetCountry WITH (NOLOCK) ON " & _
                            "     AssetCountry.Fin_CountryCode = Trx_AuditAdjustment_Details.Fin_Customer_Assets " & _
                            "WHERE Fin_AuditAdjustmentCode= '" & Replace(sFinCode, "'", "''") & "'"

            ' The previous DataSet is disposed before the variable is replaced by the detail
            ' result.
            dsResult.Dispose()
            dsResult = gf_ExecuteDataset(sSQLstring)
            ' The grid is cleared before the detail rows are checked, so a code with no detail
            ' lines leaves an empty grid rather than the previous entry's lines.
            dgDetailEntry.Rows.Clear()

            With dsResult
                If .Tables.Count > 0 Then

                    dtResult = .Tables(0)
                    If dtResult.Rows.Count > 0 Then
                        ' All rows are added in one call and then filled by index. Row i of the
                        ' grid therefore matches row i of the result only because the grid was
                        ' emptied just above.
                        dgDetailEntry.Rows.Add(dtResult.Rows.Count)

                        For i = 0 To dtResult.Rows.Count - 1
                            drGridRow = dgDetailEntry.Rows(i)
                            drResult = dtResult.Rows(i)

                            ' Each cell's Value holds display text and its Tag holds the
                            ' underlying code. Cells 0 and 1 both carry Fin_COA_Code so either
                            ' column can give the account. Cells 4 to 6 tag industry, location and
                            ' asset codes.
                            drGridRow.Cells(0).Value = IsDBStrNull(drResult("COA_Code"))
                            drGridRow.Cells(1).Value = IsDBStrNull(drResult("Description"))
                            drGridRow.Cells(0).Tag = drResult("Fin_COA_Code")
                            drGridRow.Cells(1).Tag = drResult("Fin_COA_Code")
                            ' The True argument converts to -1, which FormatNumber treats as the
                            ' regional default number of decimal places.
                            drGridRow.Cells(2).Value = FormatNumber(drResult("Debit"), True)
                            drGridRow.Cells(3).Value = FormatNumber(drResult("Credit"), True)
                            drGridRow.Cells(4).Value = IsDBStrNull(drResult("Ind"))

                            drGridRow.Cells(4).Tag = IsDBStrNull(drResult("Fin_IndustriesCode"))
                            drGridRow.Cells(5).Value = IsDBStrNull(drResult("DescLoc"))
                            drGridRow.Cells(5).Tag = IsDBStrNull(drResult("Loc"))
                            drGridRow.Cells(6).Value = IsDBStrNull(drResult("DescAsset"))
                            drGridRow.Cells(6).Tag = IsDBStrNull(drResult("Asset"))

                            drResult = Nothing
                        Next

                        ' Leaves no row highlighted after the grid is filled.
                        dgDetailEntry.ClearSelection()

                    End If

                    dtResult = Nothing

                End If
            End With

            gf_RetrieveRecord = True

        Catch ex As Exception
            ' Any failure in the three queries or the grid fill is reported through the shared
            ' error handler, and the method returns False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Returns True without querying when sFinCode is empty. Otherwise it looks up the period for
    ''' the entry and returns False, with the message placed on dtpDate, when
    ''' gf_ValidateYearLockRecord rejects it.
    ''' </summary>
    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As ErrorProvider, _
                                        ByRef sFinCode As String, _
                                        ByRef bIsDelete As Boolean, _
                                        ByRef dtpDate As DateTimePicker) As Boolean

        Dim dsData As DataSet
        Dim dtData As DataTable
        Dim sSQLstring As String
        Dim sPeriod As String
        Dim sErrMsg As String

        Try
            gf_ValidateYLRecord = True

            ' The result was already set to True, so an empty code counts as passing.
            If sFinCode = "" Then Exit Function


            '-----------------------
            'CHECK YEAR LOCK
            '-----------------------
            sPeriod = "0"
            dsData = New DataSet

            ' The period is matched by date range, where StartDate and EndDate are both inclusive,
            ' and by the same GroupCode. The entry must also belong to the current gCompanyCode.
            sSQLstring = "SELECT Fin_Period_Code FROM Trx_AuditAdjustment_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                         "     JournalDate >= StartDate AND JournalDate <=EndDate AND A.GroupCode = B.GroupCode " & _
                         "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                         "AND Fin_AuditAdjustmentCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = gf_ExecuteDataset(sSQLstring)

            With dsData
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)
                    ' Only the first matching row is read. If no period contains the journal date,
                    ' sPeriod stays "0" and that value is what gets validated.
                    If dtData.Rows.Count > 0 Then sPeriod = dtData.Rows(0).Item("Fin_Period_Code")
                    dtData = Nothing
                End If
            End With

            sErrMsg = ""
            ' bIsDelete is passed through so the year-lock check can tell a delete from an edit.
            ' sErrMsg receives the text shown on the date picker.
            If gf_ValidateYearLockRecord(sPeriod, bIsDelete, True, sErrMsg) = False Then
                ErrorProvider.SetError(dtpDate, sErrMsg)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Fills the three ByRef outputs from the entry's main row, joined to its period and year. If
    ''' the journal date falls in no period, or the code is missing, no row comes back and the
    ''' outputs keep the values the caller passed in. Any exception is caught and ignored, so the
    ''' caller carries on with whatever the outputs hold.
    ''' </summary>
    Private Sub gf_RetrieveAudtAdjExistingRecord(ByRef sFinCode As String, _
                                                 ByRef sExistingJournalNo As String, _
                                                 ByRef sExistingYear As String, _
                                                 ByRef sExistingPeriod As String)


        Dim dsResult As DataSet
        Dim sSQLstring As String

        Try
            dsResult = New DataSet

            sSQLstring = "SELECT JournalNo, FiscalYear, FiscalPeriod FROM Trx_AuditAdjustment_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                     "     A.GroupCode = B.GroupCode " & _
                     "And JournalDate >= B.StartDate And JournalDate <= B.EndDate " & _
                     "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                     "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                     "AND Fin_AuditAdjustmentCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsResult = gf_ExecuteDataset(sSQLstring)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingJournalNo = .Rows(0).Item("JournalNo")
                            sExistingYear = .Rows(0).Item("FiscalYear")
                            sExistingPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' bDelete makes this method own a transaction around the whole delete. bDelete or bAutomation
    ''' adds audit trail entries. bIsAutomation, with a follow-up code other than "0", also deletes
    ''' the follow-up entry. With bDelete and bAutomation both False, only the reminder, detail and
    ''' main rows of sFinCode are removed, and no audit trail is written.
    ''' </summary>
    Public Function gf_AuditAdjDeleteRecord(ByRef sFinCode As String, _
                                            ByRef bDelete As Boolean, _
                                            ByRef bAutomation As Boolean, _
                                            ByRef bIsAutomation As Boolean, _
                                            ByRef sNextFinCode As String, _
                                            ByRef sFormName As String) As Boolean

        Dim sSQLstring As String
        Dim arParam(0) As SqlParameter
        Dim paramFin_Code As SqlParameter
        Dim sProcName As String
        Dim sJournalNo As String = ""
        Dim sPeriod As String = ""
        Dim sYear As String = ""

        Try

            ' An empty code exits before any transaction or database call; the function then
            ' returns its default of False.
            If sFinCode = "" Then Exit Function

            ' When bDelete is False no transaction is started here, and the commit and rollback
            ' below are skipped as well.
            If bDelete = True Then gf_BeginTrans()

            ' One parameter object is reused for every procedure call; only its Value changes
            ' between the main entry and the follow-up entry. The string code is assigned to an
            ' Int-typed parameter.
            paramFin_Code = New SqlParameter("@Fin_AuditAdjustmentCode", SqlDbType.Int)

            'Delete reminder
            sProcName = "Finproc_Trx_AuditAdjustment_ReminderDelete"
            paramFin_Code.Value = sFinCode
            arParam(0) = paramFin_Code
            ' Child rows, reminder then details, are removed before the main row, which is deleted
            ' last.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, arParam)

            'Delete Details
            sProcName = "Finproc_Trx_AuditAdjustment_DetailsDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, arParam)

            ' "=" binds tighter than "Or", so this reads as bDelete Or (bAutomation = True). It is
            ' true when either flag is set; for example, bDelete False and bAutomation True enters
            ' the block.
            If bDelete Or bAutomation = True Then

                'Delete Automation  Record
                If bIsAutomation = True Then
                    If sNextFinCode <> "0" Then

                        'Delete reminder
                        sProcName = "Finproc_Trx_AuditAdjustment_ReminderDelete"
                        paramFin_Code.Value = sNextFinCode
                        arParam(0) = paramFin_Code
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, arParam)

                        'Delete Details
                        sProcName = "Finproc_Trx_AuditAdjustment_DetailsDelete"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, arParam)

                        ' Reads the follow-up's journal number, year and period while its main row
                        ' still exists, because the lookup queries Trx_AuditAdjustment_Main.
                        gf_RetrieveAudtAdjExistingRecord(sNextFinCode, sJournalNo, sYear, sPeriod)

                        'Insert into Audit Trial
                        If gf_AuditTrialInsert(sFormName, "", "", _
                                               "", "", _
                                               "", sJournalNo, "", _
                                               "", "", "", sYear, sPeriod, "", "Delete", True, "") = False Then

                            ' bIsAutomation is already True inside this branch, so the rollback
                            ' always runs before returning False here.
                            If bIsAutomation = True Then gf_RollbackTrans()
                            Return False
                        End If

                        ' arParam still holds sNextFinCode at this point, so this call removes the
                        ' follow-up's main row after its children and its audit entry.
                        sProcName = "Finproc_Trx_AuditAdjustment_MainDelete"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, arParam)
                    End If
                End If

                ' The same variables are reused for the main entry. If this lookup finds no row,
                ' they keep whatever the follow-up lookup left in them.
                gf_RetrieveAudtAdjExistingRecord(sFinCode, sJournalNo, sYear, sPeriod)
                If gf_AuditTrialInsert(sFormName, "", "", _
                                      "", "", _
                                      "", sJournalNo, "", _
                                      "", "", "", sYear, sPeriod, "", "Delete", True, "") = False Then

                    ' Same test as the block condition: it rolls back when either bDelete or
                    ' bAutomation is set.
                    If (bDelete Or bAutomation) = True Then gf_RollbackTrans()
                    Return False
                End If


            End If

            'Delete Main Procedure
            sProcName = "Finproc_Trx_AuditAdjustment_MainDelete"
            ' The parameter must be reset because the follow-up branch may have left sNextFinCode
            ' in it. Without the reset, this call would target the follow-up instead of sFinCode.
            paramFin_Code.Value = sFinCode
            arParam(0) = paramFin_Code
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, arParam)

            ' Commits only the transaction this method opened at the start.
            If bDelete = True Then gf_CommitTrans()

            gf_AuditAdjDeleteRecord = True

        Catch ex As Exception
            ' On any exception, the rollback happens only when this method opened the transaction;
            ' otherwise the caller's transaction is left for the caller to handle.
            If bDelete = True Then gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills the form from a saved template rather than from an entry. It returns False when the
    ''' template's main row or table is missing, and then leaves the grid untouched. It does not
    ''' call gf_IntializeForm and does not set the date, journal number, period, reminder or
    ''' automation controls.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, _
                                      ByRef cboInvestingCo As FMerge_LookUp, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef txtAggregate As FMerge_TextBox, _
                                      ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                      ByRef cboAggregate As FMerge_LookUp, _
                                      ByRef chkIsGroup As CheckBox, _
                                      ByRef txtRemarks As FMerge_TextBox) As Boolean

        Dim sSQLstring As String
        Dim dsResult As DataSet

        Dim dtResult As DataTable
        Dim drResult As DataRow
        Dim drGridRow As DataGridViewRow
        Dim i As Integer

        Try
            sSQLstring = "SELECT * FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) " & _
                        "WHERE Fin_AuditAdjTemplateCode = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsResult = gf_ExecuteDataset(sSQLstring)
            With dsResult
                If .Tables.Count > 0 Then

                    dtResult = .Tables(0)
                    If dtResult.Rows.Count > 0 Then

                        drResult = dtResult.Rows(0)
                        cboInvestingCo.ReturnID(IsDBStrNull(drResult("SubGroupCode")), "Fin_Entity_Main_Code")
                        gf_FilterEntity(cboEntity, cboInvestingCo)
                        ' Same order as in the record overload: filter by the investing company,
                        ' then select the entity.
                        cboEntity.ReturnID(IsDBStrNull(drResult("EntityCode")), "Fin_Entity_Main_Code")

                        If IsDBNumberNull(drResult("AggregateEntityCode")) > 0 Then
                            chkIsGroup.Checked = False
                            ' Here the result of ReturnID is discarded, so cboAggregate.Text is
                            ' not assigned directly.
                            cboAggregate.ReturnID(IsDBStrNull(drResult("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            cboAggregate.ReturnID(IsDBStrNull(drResult("AggregateGroupCode")), "Fin_Entity_Main_Code")
                        End If

                        txtAggregate.Text = IsDBStrNull(drResult("AggregateCode"))
                        txtRemarks.Text = IsDBStrNull(drResult("Remarks"))
                        drResult = Nothing
                    Else
                        ' Returning here skips the detail query entirely, so an unknown template
                        ' code leaves the existing grid lines in place.
                        Return False
                    End If

                    dtResult = Nothing
                Else
                    Return False
                End If
            End With

            ' The columns are selected under the same names as in the record overload's detail
            ' query, so the grid fill below uses the same column names and cell layout.
            sSQLstring = "SELECT A.Fin_COA_Code, COA_Code, M_COA_LevelFour.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, " & _
                         "       A.Fin_IndustriesCode, M_Industries.Description AS Ind, A.Fin_Customer_Location AS Loc, " & _
                         "       LocCountry.Description AS DescLoc, A.Fin_Customer_Assets AS Asset, AssetCountry.Description AS DescAsset " & _
                         "FROM Trx_AuditAdjustment_TemplateDetails A WITH (NOLOCK) " & _
                         "LEFT JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                         "     A.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                         "     LEFT JOIN M_Industries WITH (NOLOCK) ON A.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                         "     LEFT JOIN M_Country LocCountry WITH (NOLOCK) ON A.Fin_Customer_Location = LocCountry.Fin_CountryCode " & _
                         "     LEFT JOIN M_Country AssetCountry WITH (NOLOCK) ON A.Fin_Customer_Assets = AssetCountry.Fin_CountryCode " & _
                         "WHERE Fin_AuditAdjTemplateCode = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsResult.Dispose()
            ' The detail query here uses gf_NewExecuteDataset, whereas the record overload uses
            ' gf_ExecuteDataset.
            dsResult = gf_NewExecuteDataset(sSQLstring)
            ' Cleared before filling, so a template with a main row but no detail lines produces
            ' an empty grid.
            dgDetailEntry.Rows.Clear()

            With dsResult
                If .Tables.Count > 0 Then

                    dtResult = .Tables(0)
                    If dtResult.Rows.Count > 0 Then
                        dgDetailEntry.Rows.Add(dtResult.Rows.Count)

                        For i = 0 To dtResult.Rows.Count - 1
                            drGridRow = dgDetailEntry.Rows(i)
                            drResult = dtResult.Rows(i)

                            drGridRow.Cells(0).Value = IsDBStrNull(drResult("COA_Code"))
                            drGridRow.Cells(1).Value = IsDBStrNull(drResult("Description"))
                            drGridRow.Cells(0).Tag = drResult("Fin_COA_Code")
                            drGridRow.Cells(1).Tag = drResult("Fin_COA_Code")
                            drGridRow.Cells(2).Value = FormatNumber(drResult("Debit"), True)
                            drGridRow.Cells(3).Value = FormatNumber(drResult("Credit"), True)
                            drGridRow.Cells(4).Value = IsDBStrNull(drResult("Ind"))

                            drGridRow.Cells(4).Tag = IsDBStrNull(drResult("Fin_IndustriesCode"))
                            drGridRow.Cells(5).Value = IsDBStrNull(drResult("DescLoc"))
                            drGridRow.Cells(5).Tag = IsDBStrNull(drResult("Loc"))
                            drGridRow.Cells(6).Value = IsDBStrNull(drResult("DescAsset"))
                            drGridRow.Cells(6).Tag = IsDBStrNull(drResult("Asset"))

                            drResult = Nothing
                        Next

                        dgDetailEntry.ClearSelection()

                    End If

                    dtResult = Nothing
                End If
            End With

            ' True once both the main and detail parts load without an exception, even if the
            ' template has no detail lines.
            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
