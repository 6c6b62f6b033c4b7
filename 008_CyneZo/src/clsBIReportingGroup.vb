' Maintains reporting groups, each made of a main record (code, description, short description)
' scoped to the current group, plus detail rows that link it to entities ticked in a checkbox
' grid. A form fills a grid with one of the gf_IntializeForm overloads and checks input with the
' public gf_Validate. It then calls gf_SaveRecord, which opens one transaction and for an edit
' first clears the old detail rows through gf_DeleteRecord with bAll False. It then writes an
' audit entry, runs the insert or update procedure and reinserts a detail row for each ticked
' entity before committing. gf_RetrieveRecord reloads the boxes and re-ticks the saved entities,
' and gf_validateDeleteRecord checks four transaction tables before a full delete.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix
Imports System.Text

Public Class clsBIReportingGroup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' The parameterless overrides have no body, so each returns its type's default value; the form
    ''' works through the overloads further down that take controls.
    ''' </summary>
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
    ''' Fills the summary grid from the main-select procedure for the current GroupId. The Columns
    ''' lookups rely on the procedure returning the named columns; a missing name throws and goes to
    ''' the error handler. The key column is hidden but stays in the bound table.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Try
            Dim SqlParamGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sStoredProcName As String = "Finproc_M_BI_ReportingGroup_MainSelect"
            Dim dsGrp As System.Data.DataSet
            SqlParamGroup.Value = GroupId
            dsGrp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProcName, SqlParamGroup)
            With dgvSummary.dgvData
                .DataSource = dsGrp.Tables(0)
                .Refresh()
                .Columns("Fin_BI_ReportingCode").Visible = False
                .Columns("Code").HeaderText = "Reporting Group Code"
                .Columns("Short_Description").HeaderText = "Short Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the entity picker. The rows are the entities of the current group sorted by
    ''' description, and an editable two-state "Select" column is added after binding, so it is
    ''' unbound and holds ticks only in the grid.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView, ByRef sFinCode As String) As Boolean
        Dim ds As New DataSet
        Dim sSql As String
        Dim clmns As DataGridViewCheckBoxColumn

        Try
            ' Clearing first matters because gf_RetrieveRecord calls this method again on a grid
            ' that may already be bound. Without it, stale columns and a second Select column
            ' could be left behind.
            dgvSelectEntity.Columns.Clear()
            clmns = New DataGridViewCheckBoxColumn
            With clmns
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            sSql = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = @GroupCode " & _
                   "ORDER BY Description"

            Dim SqlParamGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            SqlParamGroup.Value = GroupId
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, SqlParamGroup)

            With dgvSelectEntity
                .DataSource = ds.Tables(0)
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                ' The unbound checkbox cells start as Nothing until the user or gf_RetrieveRecord
                ' sets them. That is why the validation and save loops test for Nothing before
                ' comparing with True or False.
                .Columns.Add(clmns)
            End With

            ' The grid is editable, but Description is locked, so the Select tick is the only
            ' value a user can change.
            dgvSelectEntity.ReadOnly = False
            dgvSelectEntity.Columns("Description").ReadOnly = True
            dgvSelectEntity.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, with the message set on the
    ''' offending control. Code and description must be non-blank, code may contain no space, and
    ''' description and short name may not start or end with a space. Short name is required, then
    ''' code, description and short name must each be unique, and at least one entity must be
    ''' ticked. An empty sFinCode means a new record; otherwise that record is left out of the
    ''' uniqueness checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef txtShortName As DrateTix.FMerge_TextBox, _
                                ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView, _
                                ByRef sFinCode As String) As Boolean
        Dim sCode As String
        Dim sDesc As String
        Dim iRowCount As Integer
        Dim sShortName As String
        gf_Validate = True
        Try
            ErrorProvider.Clear()
            iRowCount = 0
            ' Blankness is tested on trimmed text, but the later checks use the raw text. For
            ' example, "AB 1" passes here and fails the space test below, and " Sales" passes here
            ' and fails the leading-space test.
            If txtCode.Text.Trim() = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            ElseIf txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Validation on Reporting Group code
            sCode = txtCode.Text
            ' Contains(" ") rejects a space anywhere in the code, including leading or trailing
            ' ones, so the code needs no separate edge checks.
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            Else
                ' The blank check above already guarantees at least one non-space character, so
                ' Substring(0, 1) cannot run on an empty string.
                If txtDescription.Text.Trim() <> "" Then
                    sDesc = txtDescription.Text.Substring(0, 1)
                    If sDesc = " " Then
                        ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    Else
                        ' Length - 1 indexes the final character. For "Sales " the length is 6,
                        ' index 5 is a space, and the description is rejected.
                        sDesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                        If sDesc = " " Then
                            ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                End If
                ' The short name is required here, although on load a database null is passed
                ' through IsDBStrNull. Only this error also moves focus to the box.
                If txtShortName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtShortName, resourcesError.GetString("DefineData"))
                    txtShortName.Focus()
                    gf_Validate = False
                    Exit Function
                Else
                    If txtShortName.Text.Trim() <> "" Then
                        sShortName = txtShortName.Text.Substring(0, 1)
                        If sShortName = " " Then
                            ErrorProvider.SetError(txtShortName, resourcesError.GetString("SpaceInFrontDesc"))
                            gf_Validate = False
                            Exit Function
                        Else
                            sShortName = txtShortName.Text.Substring(txtShortName.Text.Length - 1, 1)
                            If sShortName = " " Then
                                ErrorProvider.SetError(txtShortName, resourcesError.GetString("SpaceAtBackDesc"))
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
            ' Uniqueness is checked only after the format checks pass. The last argument picks the
            ' column: 0 for Code, 1 for Description, 2 for Short_Description.
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then
                gf_Validate = False
                Exit Function
            End If

            'Validation on Description
            If gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If

            'Validation on Short Description
            If gf_Validate(ErrorProvider, txtShortName, sFinCode, 2) = False Then
                gf_Validate = False
                Exit Function
            End If

            'Validate Select checkbox in datagridview
            With dgvSelectEntity
                ' Counts rows whose Select cell is Nothing or False and fails when that equals the
                ' row count. Example: with 3 rows and one ticked, the count is 2, not 3, so the
                ' check passes. With an empty grid, 0 equals 0, so validation fails as well.
                For i As Integer = 0 To .Rows.Count - 1 Step 1
                    If .Rows(i).Cells("Select").Value Is Nothing Then
                        iRowCount = iRowCount + 1
                    ElseIf .Rows(i).Cells("Select").Value = False Then
                        iRowCount = iRowCount + 1
                    End If
                Next i
                If iRowCount = .Rows.Count Then
                    ErrorProvider.SetError(dgvSelectEntity, resourcesError.GetString("InvalidEntity"))
                    gf_Validate = False
                    Exit Function
                End If
            End With
            Return gf_Validate
        Catch ex As Exception
            ' Errors are reported with the False flag and the method returns False, so the caller
            ' does not go on to save.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether another main record in intGroupId already has the given text in one column,
    ''' using parameters rather than string concatenation for the value. iType 0 selects Code, 1
    ''' selects Description, and any other value selects Short_Description. The text is compared as
    ''' typed, not trimmed. Any matching row sets the message for that column on the control and
    ''' returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef txtObjext As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Dim ds As DataSet
        Dim sValue As String
        Dim sSQL As String
        Dim sMsg As String
        gf_Validate = True
        Try
            ErrorProvider.Clear()
            sValue = txtObjext.Text

            Dim lstParams As New List(Of SqlParameter)
            Dim SqlParamGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SqlParamValue As New SqlParameter("@Value", SqlDbType.NVarChar)
            SqlParamGroup.Value = intGroupId
            SqlParamValue.Value = sValue
            lstParams.Add(SqlParamGroup)
            lstParams.Add(SqlParamValue)

            sSQL = "SELECT * FROM M_BI_ReportingGroup_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode"

            If iType = 0 Then
                sSQL = sSQL & " AND Code = @Value"
            ElseIf iType = 1 Then
                sSQL = sSQL & " AND Description = @Value"
            Else
                sSQL = sSQL & " AND Short_Description = @Value"
            End If
            ' When editing, the record's own key is excluded. For example, with sFinCode "12",
            ' record 12 keeping its own code is not a duplicate; only another row with the same
            ' value fails.
            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_BI_ReportingCode <> @Fin_BI_ReportingCode"
                Dim SqlParamFinCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
                SqlParamFinCode.Value = sFinCode
                lstParams.Add(SqlParamFinCode)
            End If

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, lstParams.ToArray())
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sMsg = resourcesError.GetString("InvalidDescriptionUsed")
                            If iType = 0 Then
                                sMsg = resourcesError.GetString("InvalidCodeUsed")
                            ElseIf iType = 1 Then
                                sMsg = resourcesError.GetString("InvalidDescriptionUsed")
                            Else
                                sMsg = resourcesError.GetString("ShortNameRedundant")
                            End If

                            ErrorProvider.SetError(txtObjext, sMsg)
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef txtShortName As DrateTix.FMerge_TextBox, _
                        ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim sStoredProcName As String
            Dim sAction As String = ""
            Dim sDescriptionDetails As String = ""
            Dim sValueCode As String = ""
            Dim SqlParamFinCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim SqlParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SqlParamCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim SqlParamDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim SqlParamShortDesc As New SqlParameter("@Short_Description", SqlDbType.NVarChar, 20)
            Dim SqlParamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim SqlParamReturnCode As New SqlParameter("@Fin_BI_ReportingReturnCode", SqlDbType.Int)
            Dim sNewFinCode As String
            ' Everything up to gf_CommitTrans shares one transaction. Each failure path below
            ' rolls back before returning False, so a partial save never remains.
            gf_BeginTrans()

            If sFinCode = "" Then
                sStoredProcName = "Finproc_M_BI_ReportingGroup_MainInsert"
                ' For an insert the new key comes back through this output parameter. The second
                ' assignment leaves its starting value as 0.
                SqlParamReturnCode.Direction = ParameterDirection.Output
                SqlParamReturnCode.Value = ""
                SqlParamReturnCode.Value() = 0
                sAction = "Insert"
            Else
                ' The stored code is fetched before anything changes so the audit text can show
                ' the rename. For example, stored "RG1" with typed "RG2" gives: Code has been
                ' change from "RG1" to "RG2". The text stays empty if the code is unchanged.
                sValueCode = gf_RetrieveRecord(sFinCode)
                If sValueCode <> txtCode.Text Then
                    sDescriptionDetails = "Code has been change from " & """" & sValueCode & """" & " to " & """" & txtCode.Text & """"
                End If
                sStoredProcName = "Finproc_M_BI_ReportingGroup_MainUpdate"
                SqlParamFinCode.Value = sFinCode
                ' With bAll False, the delete overload removes only the detail rows. It also
                ' leaves transaction handling to this method, so the main row is updated, not
                ' deleted, and the details are rebuilt from the grid afterwards.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                sAction = "Update"
            End If
            SqlParamGroupCode.Value = GroupId
            SqlParamCode.Value = txtCode.Text
            SqlParamDesc.Value = txtDescription.Text
            SqlParamShortDesc.Value = txtShortName.Text
            SqlParamLoginId.Value = intLoginId
            ' The audit entry is written inside the same transaction before the main insert or
            ' update. If it reports failure, nothing from this save is kept.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", SqlParamCode.Value, "", "", "", "", "", "", "", "", sDescriptionDetails, sAction, True) = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Calling Update and Insert SP in Database
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, SqlParamFinCode, _
                                       SqlParamGroupCode, SqlParamCode, _
                                       SqlParamDesc, SqlParamShortDesc, SqlParamLoginId, _
                                       IIf(sFinCode = "", SqlParamReturnCode, Nothing))
            ' The return-code parameter is passed only for inserts, and the generated key is read
            ' back from it afterwards; an edit keeps using sFinCode. The details below must use
            ' this key, so they are linked to the right main record.
            If sFinCode = "" Then
                sNewFinCode = SqlParamReturnCode.Value
            Else
                sNewFinCode = sFinCode
            End If

            'To Insert Details informations
            If gf_SaveRecord(sNewFinCode, dgvSelectEntity) = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            gf_CommitTrans()
        Catch ex As Exception
            ' Any exception is reported, the transaction is rolled back and False is returned.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one details row per entity whose Select cell is True. The same two parameter objects
    ''' are reused, with only the entity value changing per row. Cells that are still Nothing fall
    ''' into the empty branch and are skipped. No transaction is opened here, so the caller's
    ''' transaction covers these inserts and its rollback undoes them.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView) As Boolean
        Try
            gf_SaveRecord = True
            'To insert checked items in Details table
            Dim sStoredProcName As String = "Finproc_M_BI_ReportingGroup_DetailsInsert"
            Dim SqlParamFinCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim SqlParamEntityCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)

            SqlParamFinCode.Value = sFinCode
            With dgvSelectEntity
                For i As Integer = 0 To .Rows.Count - 1 Step 1
                    If .Rows(i).Cells("Select").Value Is Nothing Then
                    ElseIf .Rows(i).Cells("Select").Value = True Then
                        SqlParamEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, SqlParamFinCode, SqlParamEntityCode)
                    End If
                Next i
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the main row for the key and current group into the text boxes, then reads the stored
    ''' entity links. It rebuilds the entity grid, ticks the rows that match, and hides the others,
    ''' so only linked entities stay visible. If no main row is found, the boxes keep whatever they
    ''' held before.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                           ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef txtShortName As DrateTix.FMerge_TextBox, _
                                           ByRef dgvSelectEntity As DrateTix.FMerge_DataGridView) As Boolean
        Try
            Dim sSQL As String
            Dim ds As DataSet
            Dim i As Integer
            Dim j As Integer

            sSQL = "SELECT * FROM M_BI_ReportingGroup_Main WITH (NOLOCK) WHERE Fin_BI_ReportingCode = @Fin_BI_ReportingCode AND GroupCode = @GroupCode"

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, gf_FinCodeParameters(sFinCode))

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = .Item("Code")
                                txtDescription.Text = .Item("Description")
                                ' Only Short_Description goes through IsDBStrNull; Code and
                                ' Description are assigned directly from the row.
                                txtShortName.Text = clsExtended.IsDBStrNull(.Item("Short_Description"))
                            End With
                        End If
                    End With
                End If
            End With
            sSQL = "SELECT * FROM M_BI_ReportingGroup_Details WITH (NOLOCK) WHERE Fin_BI_ReportingCode = @Fin_BI_ReportingCode"
            Dim SqlParamDetailFinCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            SqlParamDetailFinCode.Value = sFinCode
            ' The details query filters on the reporting key alone, without the group.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, SqlParamDetailFinCode)

            'Populate all entities
            gf_IntializeForm(dgvSelectEntity, sFinCode)

            'Tick the entities saved for this reporting group
            With ds
                ' The grid is rebuilt just before this loop, which discards any earlier ticks.
                ' Each saved link then scans the grid until it finds its entity, and Exit For
                ' leaves only the inner loop. Example: links 5 and 9 with grid entities 3, 5, 7
                ' and 9 tick rows 5 and 9, and the next block hides 3 and 7.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                For j = 0 To dgvSelectEntity.Rows.Count - 1
                                    If dgvSelectEntity.Rows(j).Cells("Fin_Entity_Main_Code").Value = .Rows(i).Item("Fin_Entity_Main_Code") Then
                                        dgvSelectEntity.Rows(j).Cells("Select").Value = True
                                        dgvSelectEntity.Refresh()
                                        Exit For
                                    End If
                                Next j
                            Next i
                        End If
                    End With
                End If
            End With

            'Make only selected items visible
            With dgvSelectEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = False Then
                            .Rows(i).Visible = False
                        Else
                            .Rows(i).Visible = True
                        End If
                    Next i
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#Region "Validations & Deletion"

    ''' <summary>
    ''' Builds fresh group and key parameters on each call, because a SqlParameter can belong to
    ''' only one command's parameter collection at a time. The several queries that use this pair
    ''' each need their own instances.
    ''' </summary>
    Private Function gf_FinCodeParameters(ByVal sFinCode As String) As SqlParameter()
        Dim SqlParamGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim SqlParamFinCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
        SqlParamGroup.Value = GroupId
        SqlParamFinCode.Value = sFinCode
        Return New SqlParameter() {SqlParamGroup, SqlParamFinCode}
    End Function

    ''' <summary>
    ''' Returns the stored Code for the key in the current group. It returns an empty string when no
    ''' row is found or any exception occurs. Save uses it for the rename audit text and delete uses
    ''' it for the audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try

            Dim sRetrieveRecord As String = ""
            Dim dsTemp As New DataSet
            Dim sql As String = "SELECT Code FROM M_BI_ReportingGroup_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BI_ReportingCode = @Fin_BI_ReportingCode"
            dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, gf_FinCodeParameters(sFinCode))
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sRetrieveRecord = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
            Return sRetrieveRecord
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Blocks deletion of a reporting group that transaction tables still use. An empty key returns
    ''' True without querying. Otherwise, any of the four tables having a row for the group and key
    ''' shows the "SubCatUsed" message and returns False, and any exception also returns False.
    ''' </summary>
    Public Function gf_validateDeleteRecord(ByRef sFinCode As String) As Boolean
        Try
            gf_validateDeleteRecord = True
            Dim sql As String = ""
            Dim ds As New DataSet
            Dim iCount As Integer = 0
            If sFinCode = "" Then
                Exit Function

            Else
                sql = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BI_ReportingCode = @Fin_BI_ReportingCode"
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, gf_FinCodeParameters(sFinCode))

                ' iCount counts tables that have rows, not rows. For example, hits only in the
                ' journal and summary tables give 2, which blocks the delete, while 0 allows it.
                gf_validateDeleteRecordDetail(ds, iCount)

                sql = "SELECT * FROM Trx_BI_KeyFinancial_JournalTemplate_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BI_ReportingCode = @Fin_BI_ReportingCode"
                ds.Dispose()
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, gf_FinCodeParameters(sFinCode))
                gf_validateDeleteRecordDetail(ds, iCount)

                sql = "SELECT * FROM Trx_BI_KeyFinance_Summary WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BI_ReportingCode = @Fin_BI_ReportingCode"
                ds.Dispose()
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, gf_FinCodeParameters(sFinCode))
                gf_validateDeleteRecordDetail(ds, iCount)

                sql = "SELECT * FROM Trx_BI_KeyFinance_Summary_Yearly WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BI_ReportingCode = @Fin_BI_ReportingCode"
                ds.Dispose()
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, gf_FinCodeParameters(sFinCode))
                gf_validateDeleteRecordDetail(ds, iCount)

                If iCount <> 0 Then
                    gclsError.gf_ErrorHandler("SubCatUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_validateDeleteRecord = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_validateDeleteRecord = False
        End Try


    End Function

    ''' <summary>
    ''' Adds one to the caller's iCount through ByRef when the first table holds any row. An
    ''' exception leaves iCount unchanged.
    ''' </summary>
    Private Function gf_validateDeleteRecordDetail(ByRef lDataSet As DataSet, ByRef iCount As Integer) As Boolean
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = iCount + 1
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' An empty key returns the default False with no action; otherwise detail rows are always
    ''' removed. With bAll True, the method runs its own transaction. It writes a Delete audit
    ''' entry, runs the exclude-delete procedure and the main delete, then commits, rolling back on
    ''' error. With bAll False, only details are removed, inside the caller's transaction, and
    ''' nothing is committed or rolled back here.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean

        Try
            Dim SqlParamFinCode As SqlParameter
            Dim sSQL As String = ""
            Dim sStoredProcName As String
            If sFinCode = "" Then
                Exit Function
            End If

            If bAll Then gf_BeginTrans()

            'To Delete Details informations
            sStoredProcName = "Finproc_M_BI_ReportingGroup_DetailsDelete"
            SqlParamFinCode = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            SqlParamFinCode.Value = sFinCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, SqlParamFinCode)

            If bAll = True Then
                Dim SqlParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
                Dim SqlParamTrxYearCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                Dim SqlParamJournalCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

                SqlParamGroupCode.Value = GroupId
                SqlParamTrxYearCode.Value = 0
                SqlParamJournalCode.Value = 0
                ' The code is read before the main row is deleted so the audit entry can still
                ' name the group.
                Dim sSummaryReportingGroup As String = gf_RetrieveRecord(sFinCode)
                Dim sDescriptionDetails As String = ""
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sSummaryReportingGroup, "", "", "", "", "", "", "", "", sDescriptionDetails, "Delete", True) = False Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sStoredProcName = "Finproc_Trx_KeyFinancial_GrpETRpt_ExcludeDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, SqlParamGroupCode, SqlParamTrxYearCode, SqlParamFinCode, SqlParamJournalCode)


                sStoredProcName = "Finproc_M_BI_ReportingGroup_MainDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, SqlParamFinCode)
            End If
            If bAll = True Then gf_CommitTrans()
            Return True
        Catch ex As Exception
            If bAll = True Then gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the "BISetup" form key for the user's group. blnIsSave chooses the allow-save check
    ''' over the allow-delete check. Both branches pass the form key first and the group id, as a
    ''' string, second; only the variable names are swapped. The group id may come back changed
    ''' through ByRef and is converted back into UserGroupId. A non-numeric value makes CInt throw,
    ''' which returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            Dim sStr As String
            Dim sGroupIds As String
            If blnIsSave = True Then

                sStr = "BISetup"
                sGroupIds = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sStr, sGroupIds)

                UserGroupId = CInt(sGroupIds)
            Else

                sGroupIds = "BISetup"
                sStr = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sGroupIds, sStr)

                UserGroupId = CInt(sStr)
            End If
            Return gf_ValidateUserSecurities

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region

End Class
