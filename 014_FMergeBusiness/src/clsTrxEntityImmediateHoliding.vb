' Maintains an entity's immediate-holding history in Trx_Entity_History for the current company
' group, using lookup controls and a date picker on a form. The form is expected to call
' gf_Validate before gf_SaveRecord. Validation runs field checks, then checks the date against the
' entity's existing history, against the first financial year, and against period locks. Saving or
' deleting writes the target row through a stored procedure and adjusts the neighbouring history
' row's EndDate through gf_SaveRecordEndDatePreviousImmHold, closing or reopening it. Each
' stored-procedure write runs only after its audit-trail insert succeeds.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsTrxEntityImmediateHoliding
    Inherits clsData

#Region "Public Function"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so only one control shows an
    ''' error at a time. The cheap control checks come first, then the database checks, and then the
    ''' date, year-lock and period-lock checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtTotalShare As DrateTix.FMerge_NumberBox, ByRef txtNoofShare As DrateTix.FMerge_NumberBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboEntityType As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef dtpTrxDate As DateTimePicker, ByRef sEntityHistoryCode As String) As Boolean
        Dim strSQL As String
        Try
            ' Earlier error icons are removed so that only the result of this run is shown.
            ErrorProvider.Clear()
            gf_Validate = True
            Dim dsData As New DataSet
            Dim iCount As Integer = 0

            ' An entity must be chosen before any other check can use its codes.
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity")) : Return False
            End If

            If cboEntityType.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntityType, clsError.resourcesError.GetString("InvalidcboEntityType")) : Return False
            ElseIf (cboEntityType.Text <> "Ultimate Holding") Then
                If cboInvestingCo.Text.Trim = "" Then
                    ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("InvalidcboInvestingCo")) : Return False
                End If
            Else
                If cboInvestingCo.Text = cboEntity.Text Then
                    ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("InvalidSameValue")) : Return False
                End If
            End If

            'Check Multiple Ultimate Holding
            If cboEntityType.Text("EntityTypeCode") = "5" Then
                ' Counts every other history row in this company group that has entity type code
                ' "5". The current row is excluded by its history code. For a new record the code
                ' is empty, and CreateTextParameter passes it as an empty string.
                strSQL = "SELECT A.* " & _
                                "FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN " & _
                                      "M_Entity_Main B WITH (NOLOCK) ON " & _
                                      "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                "WHERE Group_Code = '" & gCompanyCode & "' AND A.EntityHistoryCode<>@EntityHistoryCode AND " & _
                                "      EntityTypeCode = '5'"
                dsData = ExecuteParameterizedDataset(strSQL, CreateTextParameter("@EntityHistoryCode", sEntityHistoryCode))

                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            iCount = .Rows.Count
                        End With
                    End If
                End With

                ' One such row is enough to reject the type, so the group can hold only one row
                ' with this code.
                If iCount > 0 Then
                    ErrorProvider.SetError(cboEntityType, clsError.resourcesError.GetString("UltimateHoldingErr")) : Return False
                End If
            End If

            ' The date rules depend on the entity's existing history, and gf_ValidateDate sets its
            ' own error on the date picker.
            If gf_ValidateDate(ErrorProvider, cboEntity, sEntityHistoryCode, dtpTrxDate) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_ValidateYearLock(ErrorProvider, dtpTrxDate, False) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' gf_ValidateRecord returns True at once for a new record, so the period-lock check
            ' only applies when editing.
            If gf_ValidateRecord(ErrorProvider, sEntityHistoryCode, False, dtpTrxDate) = False Then
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Applies different date rules for new and existing rows. A new row must be strictly later
    ''' than the entity's latest transaction date. An existing row must be later than the latest
    ''' date among the entity's closed rows, or, if none are closed, must not follow any share-issue
    ''' date. Both paths then require the date not to precede the first financial year's last period
    ''' end.
    ''' </summary>
    Public Function gf_ValidateDate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sEntityHistoryCode As String, ByRef dtpTrxDate As DateTimePicker) As Boolean
        Dim dsData As DataSet
        Dim strTransDate As String
        Dim strSQL As String
        Try
            gf_ValidateDate = True

            ' The time part is dropped here, so all the comparisons below are by calendar day.
            strTransDate = Format(dtpTrxDate.Value, "dd/MMM/yyyy")

            ' An empty history code means the form is adding a record.
            If sEntityHistoryCode = "" Then
                'New Mode
                strSQL = "SELECT Max(TrxDate) AS TrxDate FROM Trx_Entity_History WITH (NOLOCK) " & _
                         "WHERE Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
                dsData = clsConnection.gf_ExecuteDataset(strSQL)

                If dsData.Tables(0).Rows.Count > 0 Then
                    ' A NULL maximum means the entity has no history yet, and then no lower bound
                    ' applies. If the latest transaction is on day D, a date of D or earlier is
                    ' rejected and D+1 is accepted.
                    If Not clsExtended.IsDBStrNull(dsData.Tables(0).Rows(0).Item("TrxDate")) = "" Then
                        'Record Already
                        If CDate(strTransDate) <= CDate(Format(dsData.Tables(0).Rows(0).Item("TrxDate"), "dd/MMM/yyyy")) Then
                            ErrorProvider.SetError(dtpTrxDate, "Your date not allow early or equal than '" & Format(CDate(dsData.Tables(0).Rows(0).Item("TrxDate")), "dd/MMM/yyyy") & "'")
                            gf_ValidateDate = False
                            Exit Function
                        End If
                    End If
                End If

                ' Runs only after the history check passes and sets its own error message.
                If Validation(ErrorProvider, dtpTrxDate) = False Then
                    gf_ValidateDate = False
                    Exit Function
                End If
            Else

                Dim iCount As Integer = 0
                Dim strEndDate As String = ""

                ' Closed rows are those with a non-empty EndDate. The rows whose count is taken
                ' here are the same set the next query draws on.
                strSQL = "SELECT COUNT(*) FROM Trx_Entity_History WITH (NOLOCK) " & _
                         "WHERE Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND ISNULL(EndDate,'') > ''"
                dsData = clsConnection.gf_ExecuteDataset(strSQL)

                With dsData
                    If .Tables.Count > 0 Then

                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iCount = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                ' With closed rows present, the edited date must come after the latest TrxDate
                ' among them. SQL style 106 gives a "dd mon yyyy" string, which is trimmed and
                ' then parsed with CDate.
                If iCount > 0 Then
                    'Existing Record
                    strSQL = "SELECT CONVERT(CHAR(20), MAX(TrxDate), 106) FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "WHERE Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND ISNULL(EndDate,'') > ''"
                    dsData.Dispose()
                    dsData = clsConnection.gf_ExecuteDataset(strSQL)

                    With dsData
                        If .Tables.Count > 0 Then

                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strEndDate = Trim(.Rows(0).Item(0))
                                End If
                            End With
                        End If
                    End With

                    ' Equal dates fail as well: a latest closed TrxDate of day D rejects D and
                    ' accepts D+1.
                    If CDate(strTransDate) <= CDate(strEndDate) Then
                        ErrorProvider.SetError(dtpTrxDate, "Transaction date must greater than " & strEndDate)
                        gf_ValidateDate = False
                        Exit Function
                    End If
                Else

                    'Check with Total Share Issued/Sold
                    strSQL = "SELECT * FROM M_Entity_TotalShareIssued WITH (NOLOCK) " & _
                             "WHERE Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND TrxDate < CONVERT(DATETIME, '" & strTransDate & "')"
                    ' With no closed rows, the date is checked against the entity's share-issue
                    ' records instead. If any issue record is dated strictly before the chosen
                    ' date, the date is rejected, so the chosen date must be on or before every
                    ' issue date.
                    dsData.Dispose()
                    dsData = clsConnection.gf_ExecuteDataset(strSQL)

                    With dsData
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ErrorProvider.SetError(dtpTrxDate, clsError.resourcesError.GetString("InvalidTransDateLowerSITransDate"))
                                    gf_ValidateDate = False
                                    Exit Function
                                End If
                            End With
                        End If
                    End With
                End If
                ' The first-year bound applies on both the closed-row path and the share-issue
                ' path.
                If Validation(ErrorProvider, dtpTrxDate) = False Then
                    gf_ValidateDate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_ValidateDate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Rejects dates earlier than the last period end of the company's earliest financial year. An
    ''' equal date passes.
    ''' </summary>
    Private Function Validation(ByRef ErrorProvider As ErrorProvider, ByRef dtpstart As DateTimePicker) As Boolean
        Dim sSQLBuff As String
        Try
            Validation = True
            Dim dsData As New DataSet

            Dim sValidDate As String = ""
            ' Picks the year with the smallest StartDate in this group, then takes the maximum
            ' EndDate of its periods.
            sSQLBuff = "SELECT MAX(EndDate) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                       "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                       "                       WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                       "                              StartDate IN (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                       "                                            WHERE GroupCode = '" & gCompanyCode & "'))"
            dsData = clsConnection.gf_ExecuteDataset(sSQLBuff)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When the query returns no row, sValidDate stays empty, CDate below
                            ' throws, and the Catch returns False.
                            sValidDate = Format(.Rows(0).Item(0), "dd MMM yyyy")
                        End If
                    End With
                End If
            End With

            ' Both sides are reformatted to "dd MMM yyyy" strings and parsed again, so only the
            ' day is compared.
            If CDate(sValidDate) > CDate(Format(dtpstart.Value, "dd MMM yyyy")) Then
                ErrorProvider.SetError(dtpstart, "Your date not allow early than '" & sValidDate & "'")
                Validation = False
                Exit Function
            End If

        Catch ex As Exception
            Validation = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the period that holds the stored row's TrxDate and asks gf_ValidateYearLockRecord
    ''' whether that period may be changed or deleted. The date taken is the one already saved, not
    ''' the one now in the picker.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpTrxDate As DateTimePicker) As Boolean
        Dim sSQLBuff As String
        Dim dsData As DataSet
        Dim sFinCodeCurrentYear As String = ""
        Dim sMsg As String = ""
        Try
            gf_ValidateRecord = True
            ' A new record has no stored period, so it passes without a database call.
            If sFinCode = "" Then Exit Function

            ' "0" is kept when no period covers the stored date, and that value is what gets
            ' passed to the lock check.
            sFinCodeCurrentYear = "0"
            dsData = New DataSet

            ' The period is matched on the entity's group and an inclusive StartDate..EndDate
            ' range around TrxDate.
            sSQLBuff = "SELECT Fin_Period_Code " & _
                       "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN " & _
                             "M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                             "     INNER JOIN M_Period WITH (NOLOCK) ON " & _
                             "     Group_Code = GroupCode And TrxDate >= StartDate And TrxDate <= M_Period.EndDate " & _
                       "WHERE EntityHistoryCode = @EntityHistoryCode"
            dsData = ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@EntityHistoryCode", sFinCode))
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCodeCurrentYear = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            ' sMsg is filled by the lock check and becomes the text of the error on the date
            ' picker.
            If Not gf_ValidateYearLockRecord(sFinCodeCurrentYear, bIsDelete, True, sMsg) Then
                ErrorProvider.SetError(dtpTrxDate, sMsg)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the summary grid with every history row of the current company group, sorted by entity
    ''' name and then date. It also configures the three lookups the form uses for data entry.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboEntityType As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQLBuff As String
            Dim dsData As DataSet

            ' The LEFT JOIN and ISNULL show "-" for rows with no immediate holding company. The
            ' column names used on the grid below must match the aliases in this SELECT.
            sSQLBuff = "SELECT B.Description, A.EntityHistoryCode, A.Fin_Entity_Main_Code, A.EntityTypeCode, " & _
                       "       ISNULL(A.Imediate_Holding_Company_Code, '-') AS Imediate_Holding_Company_Code, " & _
                       "       ISNULL(D.Description, '-') AS Imediate_Holding_Company_Name, C.Description AS Descr, A.NoOfSharePurchased, " & _
                       "       CONVERT(CHAR(12), TrxDate, 106) AS Date " & _
                       "FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN " & _
                             "M_Entity_Main B WITH (NOLOCK) ON " & _
                             "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                             "     INNER JOIN M_EntityType C WITH (NOLOCK) ON A.EntityTypeCode=C.EntityTypeCode " & _
                             "     LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON A.Imediate_Holding_Company_Code = D.Fin_Entity_Main_Code " & _
                       "WHERE B.Group_Code = '" & gCompanyCode & "' ORDER BY B.Description, TrxDate"

            dsData = clsConnection.gf_ExecuteDataset(sSQLBuff)

            ' The grid is bound straight to the first result table, so its columns come from the
            ' SELECT aliases.
            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' Key columns stay in the bound data so the form can read them from a selected
                ' row, but they are hidden from view.
                .Columns.Item("EntityHistoryCode").Visible = False
                .Columns.Item("Fin_Entity_Main_Code").Visible = False
                .Columns.Item("EntityTypeCode").Visible = False
                .Columns.Item("Imediate_Holding_Company_Code").Visible = False
                .Columns.Item("NoOfSharePurchased").Visible = False

                .Columns.Item("Description").HeaderText = "Entity"
                .Columns.Item("Imediate_Holding_Company_Name").HeaderText = "Immediate Holding Company"
                .Columns.Item("Descr").HeaderText = "Entity Type"
                .Columns.Item("Date").HeaderText = "Date"

                .Columns.Item("Imediate_Holding_Company_Code").Width = 50
                .Columns.Item("Date").Width = 90
                .Columns.Item("Description").Width = 220
            End With

            ' Entity choices are limited to the current company group. The lookup returns the
            ' Description, and other columns such as Fin_Entity_Main_Code are read through
            ' Text("…").
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code = '" & gCompanyCode & "'"
                .ReturnValue = "Description"
                .OrderBy = "ORDER BY Description"
            End With

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                ' Investing companies are further limited to entities flagged IsGroup='True'.
                .WhereClause = "Where Group_Code = '" & gCompanyCode & "' AND IsGroup='True'"
                .ReturnValue = "Description"
                .OrderBy = "ORDER BY Description"
            End With

            ' Entity types are not filtered by group and have no sort order set.
            With cboEntityType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT EntityTypeCode,Description FROM M_EntityType WITH (NOLOCK)"
                .WhereClause = ""
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one history row after writing an audit entry. It then reopens the entity's remaining
    ''' latest row by clearing its EndDate. An empty history code exits without doing anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEntityHistoryCode As String, ByRef dtpTrxDate As DateTimePicker, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            Dim sParameter As SqlClient.SqlParameter
            Dim sQuery As String
            Dim sFinEntityMainCode As String
            Dim sDescription As String
            Dim sEntityTypeCode As String
            Dim sImediateHoldingCode As String
            Dim sImediateHolding As String
            Dim sNoOfShare As String
            Dim sTRXDate As String

            If sEntityHistoryCode = "" Then Exit Function

            sFinEntityMainCode = ""
            sDescription = ""
            sEntityTypeCode = ""
            sImediateHoldingCode = ""
            sImediateHolding = ""
            sNoOfShare = ""
            sTRXDate = ""

            ' The stored procedure takes the history code as an int. The string is assigned to the
            ' parameter and converted when the command runs.
            sParameter = New SqlClient.SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            ' The retrieve call that follows fills its outputs by position. sImediateHoldingCode
            ' receives the entity-type description, sImediateHolding the holding company code, and
            ' sNoOfShare the holding company name, and the audit entry gets those values.
            sParameter.Value = sEntityHistoryCode

            'Audit Trial
            gf_RetrieveRecord(sEntityHistoryCode, sFinEntityMainCode, sDescription, sEntityTypeCode, sImediateHoldingCode, sImediateHolding, sNoOfShare, sTRXDate)
            '***** AUDIT TRIAL  ***********
            If clsExtended.gf_AuditTrialInsert(sFormName, _
                                   sImediateHoldingCode, _
                                   sTRXDate, _
                                   "", _
                                   "", _
                                   "", _
                                   "", _
                                   sNoOfShare, _
                                   sDescription, _
                                   "", _
                                   "", "", "", "", _
                                   "Delete", _
                                   False, _
                                   "") = False Then
                ' If the audit entry cannot be written, nothing is deleted.
                Return False
            End If

            ' ***** AUDIT TRIAL *****
            sQuery = "Finproc_Trx_Entity_ImmediateHoldingDelete"
            ' The row is deleted first, so the "Delete" mode that follows finds the highest
            ' remaining history code for the entity and sets its EndDate back to NULL.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sQuery, sParameter)

            'Update Previous Record
            gf_SaveRecordEndDatePreviousImmHold(cboEntity, dtpTrxDate, "Delete")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads one history row by code into the ByRef strings, for audit text and change detection.
    ''' Any exception is discarded, so the outputs keep whatever values they held when it was
    ''' raised.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinEntityMainCode As String, ByRef sDescription As String, ByRef sEntityTypeCode As String, ByRef sGroupStructure As String, ByRef sImediateHoldingCompanyCode As String, ByRef sImediateHoldingCompany As String, ByRef sTrxDate As String) As Boolean
        Try
            Dim sSQLBuff As String
            Dim dsData As New DataSet

            ' A missing holding company becomes code 0 and an empty name. TrxDate comes back in
            ' SQL style 106 ("dd mon yyyy"), padded to CHAR(25) and trimmed below.
            sSQLBuff = "SELECT A.Fin_Entity_Main_Code, B.Description, A.EntityTypeCode, C.Description AS GroupStructure, " & _
                       "       ISNULL(A.Imediate_Holding_Company_Code,0) AS Imediate_Holding_Company_Code, " & _
                       "       ISNULL(D.Description,'') AS Imediate_Holding_Company, CONVERT(CHAR(25), TrxDate, 106) AS TrxDate " & _
                       "FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN " & _
                             "M_Entity_Main B WITH (NOLOCK) ON " & _
                             "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                             "     INNER JOIN M_EntityType C WITH (NOLOCK) ON A.EntityTypeCode = C.EntityTypeCode " & _
                             "     LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON ISNULL(A.Imediate_Holding_Company_Code,0) = D.Fin_Entity_Main_Code " & _
                       "WHERE EntityHistoryCode = @EntityHistoryCode"
            ' The row is located only by EntityHistoryCode, with no group filter.
            dsData = ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@EntityHistoryCode", sFinCode))

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinEntityMainCode = .Rows(0).Item("Fin_Entity_Main_Code")
                            sDescription = .Rows(0).Item("Description")
                            sEntityTypeCode = .Rows(0).Item("EntityTypeCode")
                            sGroupStructure = .Rows(0).Item("GroupStructure")
                            sImediateHoldingCompanyCode = .Rows(0).Item("Imediate_Holding_Company_Code")
                            sImediateHoldingCompany = .Rows(0).Item("Imediate_Holding_Company")
                            sTrxDate = Trim(.Rows(0).Item("TrxDate"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new history row or updates an existing one, chosen by whether sEntityHistoryCode
    ''' is empty. In both cases it adjusts the previous row's EndDate first, then writes an audit
    ''' entry, then calls the stored procedure.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sEntityHistoryCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboEntityType As DrateTix.FMerge_LookUp, ByRef txtNoofShare As DrateTix.FMerge_NumberBox, ByRef dtpTrxDate As DateTimePicker, ByRef blnCallFromOtherForm As Boolean, ByRef sFormName As String) As Boolean
        Dim sParameterEntityHistoryCode As SqlClient.SqlParameter
        Dim sParameterFin_Entity_Main_Code As SqlClient.SqlParameter
        Dim sParameterEntityTypeCode As SqlClient.SqlParameter
        Dim sParameterImediate_Holding_Company_Code As SqlClient.SqlParameter
        Dim sParameterNoOfSharePurchased As SqlClient.SqlParameter
        Dim sParameterTrxDate As SqlClient.SqlParameter
        Dim sParameterEndDate As SqlClient.SqlParameter
        Dim sParameterLoginId As SqlClient.SqlParameter
        Dim sStoredProcName As String
        Dim TAction As String = ""
        Dim sChanges As String = ""
        Dim sFinEntityMainCode As String = ""
        Dim sEntityTypeCode As String = ""
        Dim sDescription As String = ""
        Dim sImediateHoldingCode As String = ""
        Dim sImediateHolding As String = ""
        Dim sNoOfShare As String = ""
        Dim sTrxDate As String = ""

        Try
            Dim sParameterEntityHistoryCodeReturn As SqlClient.SqlParameter

            ' Every parameter is created up front, and the branches below only decide the
            ' procedure name, the history code value and the audit action.
            sParameterEntityHistoryCode = New SqlClient.SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            sParameterFin_Entity_Main_Code = New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            sParameterEntityTypeCode = New SqlClient.SqlParameter("@EntityTypeCode", SqlDbType.Int)
            sParameterImediate_Holding_Company_Code = New SqlClient.SqlParameter("@Imediate_Holding_Company_Code", SqlDbType.Int)
            sParameterNoOfSharePurchased = New SqlClient.SqlParameter("@NoOfSharePurchased", SqlDbType.Decimal)
            sParameterTrxDate = New SqlClient.SqlParameter("@TrxDate", SqlDbType.DateTime)
            sParameterEndDate = New SqlClient.SqlParameter("@EndDate", SqlDbType.NVarChar)
            sParameterLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            sParameterEntityHistoryCodeReturn = New SqlClient.SqlParameter("@EntityHistoryCodeReturn", SqlDbType.Int)

            ' For a new row, the entity's currently open row (EndDate NULL) is closed first, with
            ' its EndDate set to the day before the new date. This has to happen before the
            ' insert, while the new row does not yet exist to match the same NULL filter.
            If sEntityHistoryCode = "" Then
                'Save New Immediate Holding Comp
                Call gf_SaveRecordEndDatePreviousImmHold(cboEntity, dtpTrxDate, "Update")
                sStoredProcName = "Finproc_Trx_Entity_ImmediateHoldingInsert"

                ' The output parameter carries the generated history code back from the insert
                ' procedure. It is passed only on the insert path, as the IIf at the call shows.
                With sParameterEntityHistoryCodeReturn
                    .Direction = ParameterDirection.Output
                    .Value = ""
                End With
                ' The insert procedure is given 0 as the history code.
                sParameterEntityHistoryCode.Value = 0
                TAction = "Insert"
            Else
                ' When another form drives the save, the confirmation prompt is skipped.
                If blnCallFromOtherForm = False Then
                    If (gclsError.gf_ErrorHandler("ImmediateHoldingConfirmChanges", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False) = DialogResult.Cancel) Then
                        Return False
                    End If
                End If
                'Audit Trial
                gf_RetrieveRecord(sEntityHistoryCode, sFinEntityMainCode, sDescription, sEntityTypeCode, sImediateHoldingCode, sImediateHolding, sNoOfShare, sTrxDate)


                ' By the positional mapping of the retrieve call, sImediateHoldingCode holds the
                ' old type description, sImediateHolding the old holding code and sNoOfShare the
                ' old holding name. The code comparisons and the "from" texts below rely on that
                ' mapping.
                If sEntityTypeCode <> cboEntityType.Text("EntityTypeCode") Then
                    sChanges = "Entity type has been change from " & Chr(34) & sImediateHoldingCode & Chr(34) & " to " & Chr(34) & cboEntityType.Text & Chr(34)
                End If
                ' IsDBNumberNull is applied to both sides before comparing, so the old and new
                ' holding company codes are compared in the same form.
                If clsExtended.IsDBNumberNull(sImediateHolding) <> clsExtended.IsDBNumberNull(cboInvestingCo.Text("Fin_Entity_Main_Code")) Then
                    If sChanges <> "" Then sChanges = sChanges & Chr(13) & Chr(10)
                    sChanges = sChanges & "Immediate holding company has been change from " & Chr(34) & sNoOfShare & Chr(34) & " to " & Chr(34) & cboInvestingCo.Text.Trim & Chr(34)
                End If


                ' The stored date is style 106 and the picker is formatted as "dd MMM yyyy", so
                ' both strings have the same shape and only a changed day adds this line.
                If sTrxDate <> Format(dtpTrxDate.Value, "dd MMM yyyy") Then
                    If sChanges <> "" Then sChanges = sChanges & Chr(13) & Chr(10)
                    sChanges = sChanges & "Transaction date has been change from " & Chr(34) & sTrxDate & Chr(34) & " to " & Chr(34) & Format(dtpTrxDate.Value, "dd MMM yyyy") & Chr(34)
                End If

                'Update End Date Previous Record
                gf_SaveRecordEndDatePreviousImmHold(cboEntity, dtpTrxDate, "UpdateEndDate")

                ' Before this, the "UpdateEndDate" call sets the EndDate of the row holding the
                ' entity's latest EndDate to the day before the edited date. That row is normally
                ' the one just before the open row being edited.
                sStoredProcName = "Finproc_Trx_Entity_ImmediateHoldingUpdate"
                sParameterEntityHistoryCode.Value = CInt(sEntityHistoryCode)
                TAction = "Update"
            End If

            ' Codes are read from the lookups' selected rows rather than from their displayed
            ' text.
            sParameterFin_Entity_Main_Code.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sParameterImediate_Holding_Company_Code.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            sParameterEntityTypeCode.Value = cboEntityType.Text("EntityTypeCode")
            ' CDec throws on a non-numeric share count, and the Catch then reports the error and
            ' returns False.
            sParameterNoOfSharePurchased.Value = CDec(txtNoofShare.Text)
            sParameterTrxDate.Value = clsExtended.IsDBStrNull(Format(dtpTrxDate.Value, "dd/MMM/yyyy"))

            ' The row being saved is always written as open. Closing rows is left to
            ' gf_SaveRecordEndDatePreviousImmHold.
            sParameterEndDate.Value = System.DBNull.Value

            sParameterLoginId.Value = gLoginId

            '***** AUDIT TRIAL  ***********
            If clsExtended.gf_AuditTrialInsert(sFormName, _
                                   cboEntityType.Text, _
                                   Format(dtpTrxDate.Value, "dd MMM yyyy"), _
                                   "", _
                                   "", _
                                   "", _
                                   "", _
                                   cboInvestingCo.Text.Trim, _
                                   cboEntity.Text, _
                                   "", _
                                   "", "", "", sChanges, TAction, False, "") = False Then
                ' If the audit insert fails, no stored procedure runs. On the insert path, the
                ' previous row's EndDate has already been changed at this point.
                Return False
            End If
            ' ***** AUDIT TRIAL *****
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcName, sParameterEntityHistoryCode, sParameterFin_Entity_Main_Code, sParameterEntityTypeCode, sParameterImediate_Holding_Company_Code, sParameterNoOfSharePurchased, sParameterTrxDate, sParameterEndDate, sParameterLoginId, IIf(sEntityHistoryCode = "", sParameterEntityHistoryCodeReturn, Nothing))
            Return True

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' For "Main", returns the history row with this code, limited to the current company group.
    ''' For any other sType, the first argument is treated as an entity code and the sum of its
    ''' issued shares is returned. An exception returns Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sEntityHistoryCode As String, ByRef sType As String) As DataSet
        Dim sSQLBuff As String
        Try
            If sType = "Main" Then
                sSQLBuff = "SELECT A.* " & _
                                "FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN " & _
                                      "M_Entity_Main B WITH (NOLOCK) ON " & _
                                      "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                      "     INNER JOIN M_EntityType C WITH (NOLOCK) ON C.EntityTypeCode=A.EntityTypeCode " & _
                                "WHERE Group_Code = '" & gCompanyCode & "' AND A.EntityHistoryCode=@EntityHistoryCode"
                Return ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@EntityHistoryCode", sEntityHistoryCode))
            Else
                ' SUM produces one row even when the entity has no issue records, with NULL in
                ' TotalShareIssued.
                sSQLBuff = "SELECT SUM(TotalShareIssued) as TotalShareIssued FROM M_Entity_TotalShareIssued WITH (NOLOCK) " & _
                           "WHERE Fin_Entity_Main_Code=@Fin_Entity_Main_Code"
                Return ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@Fin_Entity_Main_Code", sEntityHistoryCode))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest history code recorded for the entity in a one-row table. The value is
    ''' NULL when the entity has no history.
    ''' </summary>
    Public Function gf_CheckMaxEntityCode(ByRef sFinEntityMainCode As String, ByVal sEntityHistoryCode As String) As DataSet
        Dim sSQLBuff As String

        Try

            sSQLBuff = "SELECT Max(EntityHistoryCode) as EntityHistoryCode FROM Trx_Entity_History WITH (NOLOCK) " & _
                       "Where Fin_Entity_Main_Code = @Fin_Entity_Main_Code"
            Return ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@Fin_Entity_Main_Code", sFinEntityMainCode))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the lowest history code for the entity, in the same shape as gf_CheckMaxEntityCode.
    ''' </summary>
    Public Function gf_CheckMinEntityCode(ByRef sFinEntityMainCode As String, ByVal sEntityHistoryCode As String) As DataSet
        Dim sSQLBuff As String
        Try
            sSQLBuff = "SELECT Min(EntityHistoryCode) as EntityHistoryCode FROM Trx_Entity_History WITH (NOLOCK) " & _
                       "Where Fin_Entity_Main_Code = @Fin_Entity_Main_Code"
            Return ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@Fin_Entity_Main_Code", sFinEntityMainCode))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adjusts the EndDate of a neighbouring history row for the entity. "Update" closes the open
    ''' row before an insert, "Delete" reopens the latest remaining row, and "UpdateEndDate" moves
    ''' the latest closed row's EndDate. Any other stype does nothing. The UPDATE statements are
    ''' sent through gf_ExecuteDataset.
    ''' </summary>
    Public Function gf_SaveRecordEndDatePreviousImmHold(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal dtpTrxDate As DateTimePicker, ByVal stype As String) As Boolean
        Dim sSQLBuff As String
        Dim sEntityHistoryCode As Integer
        Dim OldModeEntityCode As Integer
        Dim dsData As DataSet
        ' Only the first row with a NULL EndDate is used.
        If stype = "Update" Then
            dsData = clsConnection.gf_ExecuteDataset("SELECT EntityHistoryCode FROM Trx_Entity_History WITH (NOLOCK) " & _
                                                       "WHERE Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND EndDate IS NULL")
            If dsData.Tables(0).Rows.Count > 0 Then sEntityHistoryCode = clsExtended.IsDBNumberNull(dsData.Tables(0).Rows(0).Item("EntityHistoryCode"))
            ' 0 means no open row was found, or its code was NULL according to IsDBNumberNull, and
            ' then nothing is updated.
            If sEntityHistoryCode = 0 Then Exit Function
            Dim EndDate As New DateTimePicker
            ' The closing date is the day before the new transaction date: a new date of day D
            ' gives an EndDate of D−1.
            EndDate.Value = DateAdd("d", -1, dtpTrxDate.Value)
            ' The date is written in invariant-culture "dd MMM yyyy" with the current clock time
            ' appended, so SQL Server reads an English month name whatever the client culture is.
            sSQLBuff = "UPDATE Trx_Entity_History SET EndDate='" & EndDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & Date.Now.ToString("HH:mm:ss") & "' WHERE EntityHistoryCode='" & sEntityHistoryCode & "'"
            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQLBuff)
        ElseIf stype = "Delete" Then
            ' Runs after the row's deletion, so the maximum code is that of the latest remaining
            ' row.
            dsData = clsConnection.gf_ExecuteDataset("SELECT Max(EntityHistoryCode) as EntityHistoryCode FROM Trx_Entity_History WITH (NOLOCK) " & _
                                                       "Where Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'")
            If dsData.Tables(0).Rows.Count > 0 Then sEntityHistoryCode = clsExtended.IsDBNumberNull(dsData.Tables(0).Rows(0).Item("EntityHistoryCode"))
            If sEntityHistoryCode = 0 Then Exit Function
            dsData.Dispose()
            ' Clearing EndDate makes that row the open one again.
            dsData = clsConnection.gf_ExecuteDataset("UPDATE Trx_Entity_History SET EndDate=NULL WHERE EntityHistoryCode='" & sEntityHistoryCode & "'")
        ElseIf stype = "UpdateEndDate" Then
            ' Finds rows whose EndDate equals the entity's latest EndDate. MAX ignores NULLs, so
            ' the open row is never matched.
            dsData = clsConnection.gf_ExecuteDataset("SELECT EntityHistoryCode FROM Trx_Entity_History " & _
                                                       " Where Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND EndDate= " & _
                                                       "(SELECT Max(EndDate) FROM Trx_Entity_History Where Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "')")

            If dsData.Tables(0).Rows.Count > 0 Then
                ' If several rows share that EndDate, the last one returned is kept. When no row
                ' matches, the code stays 0 and the UPDATE below is still sent with it.
                For sArr As Integer = 0 To dsData.Tables(0).Rows.Count - 1
                    OldModeEntityCode = dsData.Tables(0).Rows(sArr).Item("EntityHistoryCode")
                Next
            End If
            ' Same D−1 rule as "Update", formatted as "dd/MMM/yyyy" with the current time.
            Dim EndDate As New DateTimePicker
            EndDate.Value = DateAdd("d", -1, dtpTrxDate.Value)
            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset("UPDATE Trx_Entity_History SET EndDate='" & EndDate.Value.ToString("dd/MMM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & Format(Date.Now, "HH:mm:ss") & "' WHERE EntityHistoryCode='" & OldModeEntityCode & "'")
        End If
    End Function

    ''' <summary>
    ''' Sets up the entity lookup for this company group without a sort order. It then passes the
    ''' given entity code and its key column to ReturnID.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sFinEntityMainCode As String) As Boolean
        With cboEntity
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
            .WhereClause = "Where Group_Code = '" & gCompanyCode & "'"
            .ReturnValue = "Description"
            .ReturnID(sFinEntityMainCode, "Fin_Entity_Main_Code")
        End With
    End Function

    ''' <summary>
    ''' Finds the entity's open row (EndDate NULL), writes its history code into sEntityHistoryCode
    ''' and shows its share count in txtNoofShare. When there is no open row, both stay unchanged.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinEntityCode As String, ByRef sEntityHistoryCode As String, ByRef txtNoofShare As DrateTix.FMerge_NumberBox) As Boolean
        Dim sSQLBuff As String
        Dim dsData As DataSet

        Try
            ' The entity code is sent as NVarChar through CreateTextParameter.
            sSQLBuff = "SELECT * FROM Trx_Entity_History WITH (NOLOCK) WHERE Fin_Entity_Main_Code = @Fin_Entity_Main_Code AND EndDate IS NULL"
            dsData = ExecuteParameterizedDataset(sSQLBuff, CreateTextParameter("@Fin_Entity_Main_Code", sFinEntityCode))
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If more than one open row exists, only the first returned is used.
                            sEntityHistoryCode = .Rows(0).Item("EntityHistoryCode")
                            txtNoofShare.Text = .Rows(0).Item("NoOfSharePurchased")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks save rights when blnIsSave is True and delete rights otherwise. Both checks use the
    ''' "EntityProfile" object name and the current UserGroupId, and any exception denies access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim strObjName As String
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                strObjName = "EntityProfile"
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(strObjName, UserGroupId)
            Else
                strObjName = "EntityProfile"
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(strObjName, UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Each parameter is created as NVarChar, whatever the column type, so SQL Server converts the
    ''' value during comparison.
    ''' </summary>
    Private Function CreateTextParameter(ByVal sName As String, ByVal sValue As String) As SqlParameter
        Dim oParameter As New SqlParameter(sName, SqlDbType.NVarChar)
        ' Nothing becomes an empty string, so the query never receives DBNull through this helper.
        oParameter.Value = If(sValue, "")
        Return oParameter
    End Function

    ''' <summary>
    ''' Runs one SELECT with the given parameters on its own connection and returns the filled
    ''' DataSet. Callers read Tables(0).
    ''' </summary>
    Private Function ExecuteParameterizedDataset(ByVal sSQL As String, ByVal ParamArray oParameters() As SqlParameter) As DataSet
        Dim dsResult As New DataSet
        ' The adapter opens and closes the connection itself, and the Using blocks dispose the
        ' connection, command and adapter even if Fill throws.
        Using oConnection As New SqlConnection(clsConnection.strConnection)
            Using oCommand As New SqlCommand(sSQL, oConnection)
                oCommand.Parameters.AddRange(oParameters)
                Using oAdapter As New SqlDataAdapter(oCommand)
                    ' Fill adds one table per result set, so a single SELECT yields Tables(0),
                    ' even when it has no rows.
                    oAdapter.Fill(dsResult)
                End Using
            End Using
        End Using
        Return dsResult
    End Function

#End Region

End Class
