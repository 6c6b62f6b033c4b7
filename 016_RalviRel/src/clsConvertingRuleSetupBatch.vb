' Runs a batch screen for trial-balance converting rules. A grid lists the group's entities, and
' each selected row carries a rule code, a description and an Excel file name; that set of choices
' is saved to, reloaded from or deleted from Trx_ConvertingRuleBatch_Default as a named batch.
' Export renders the embedded report from four in-memory tables into one workbook per selected
' entity, then renames and formats its sheets through Excel automation. Import reads each entity's
' TB_Converting_Rule sheet through OLE DB and checks its headers, worksheet names and account
' codes. It then either writes an Error sheet of cell links back into the workbook, or replaces
' the entity's rules for the chosen period inside one transaction through clsConvertingRuleSetup.
' Export and import report per-row progress in the Progress and Status columns, which the
' control-taking gf_IntializeForm overload creates and the other methods look up by name, so that
' overload has to run before any of them.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
Imports FMergeBusiness.clsExtended
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing
Imports FMergeBusiness.clsError
Imports FMergeBusiness

''' <summary>
''' Inherits clsData. Its shared GroupId and intGroupId scope most queries here to the current
''' group, and UserGroupId decides which save and delete rights apply.
''' </summary>
Public Class clsConvertingRuleSetupBatch
    Inherits clsData

    Private pclsTrxFormatTB As clsTrxFormatTB
    ''' <summary>
    ''' One setup helper per instance, shared by every exported and imported row. It supplies the
    ''' rule rows for export, the entity's account codes and rule-grid layout for import, and the
    ''' delete-then-save of one entity's rules.
    ''' </summary>
    Private pclsConvertingRuleSetup As clsConvertingRuleSetup
    ''' <summary>
    ''' Holds TransactionYearType as it was when the form was initialised, and is shown in the
    ''' period label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Both helpers are built here once, so export and import reuse the same objects for every grid
    ''' row in a run.
    ''' </summary>
    Public Sub New()
        pclsTrxFormatTB = New clsTrxFormatTB()
        pclsConvertingRuleSetup = New clsConvertingRuleSetup()
    End Sub

    ''' <summary>
    ''' The parameterless base overrides have empty bodies, so they return False or Nothing. The
    ''' form's work goes through the overloads that take its controls by reference.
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
    ''' Loads the group's entities through Finproc_M_Entity_MainSelect and binds them to the grid.
    ''' It hides the key columns, appends the unbound RuleCode, RuleDesc, FileName, Progress, Status
    ''' and Select columns, and points the batch lookup at the saved batch names. Errors go to the
    ''' shared error handler, and the function returns its default False either way.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry,
                                     ByRef cboPeriod As FMerge_LookUp,
                                     ByRef lblFromPeriod As Label,
                                     ByRef cboBatch As FMerge_LookUp) As Boolean

        Dim dtblList As DataTable
        Try
            ' The year type is captured once here, so the label set below keeps this value even if
            ' TransactionYearType changes later.
            pgTransactionYearType = TransactionYearType
            Dim dsData As DataSet
            Dim sqlParam1 As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim sqlParam2 As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim strSql As String = "Finproc_M_Entity_MainSelect"

            sqlParam1.Value = GroupId
            sqlParam2.Value = 0

            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure,
                                                                    strSql, sqlParam1, sqlParam2)

            dtblList = New DataTable
            With dsData
                If .Tables.Count > 0 Then
                    dtblList = .Tables(0).Clone
                    ' Sorting through a DataView and ToTable gives a new table already ordered by
                    ' company description, then group name. If the procedure returns no table,
                    ' dtblList stays an empty table with no columns and the named-column lookups
                    ' below fail into the catch.
                    Dim dtView As DataView = New DataView(.Tables(0))
                    dtView.Sort = "Description, GroupName"
                    dtblList = dtView.ToTable("")
                End If
            End With


            ' Clearing first removes the unbound columns added by an earlier call. Otherwise a
            ' second initialisation would insert a second RuleCode, Status and so on beside the
            ' old ones.
            dgDetailEntry.Columns.Clear()
            With dgDetailEntry
                .DataSource = dtblList
                .Refresh()

                ' Hidden columns still hold their values. Fin_Entity_Main_Code in particular is
                ' read by validation, save, retrieve, export and import to identify the entity of
                ' each row.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("IsGroup").Visible = False

                .Columns("Description").HeaderText = "Company"
                ' The width comes from the header text of whatever column sits at index 1, not
                ' from the new "Company" header. A 7-character header, for example, gives 105
                ' pixels.
                .Columns("Description").Width = Len(.Columns(1).HeaderText) * 15
                .Columns("Description").ReadOnly = True

                ' Inserting at index 8 places the new columns after the eight bound columns named
                ' above. Insert needs at least eight existing columns, so the procedure's result
                ' must supply that many.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "Code"
                .Columns(8).Name = "RuleCode"
                ' The width is 4 characters of "Code" times 100, which is 400 pixels.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 100

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(9).HeaderText = "Description"
                .Columns(9).Name = "RuleDesc"
                ' The width is 11 characters of "Description" times 30, which is 330 pixels. "File
                ' Name" below gives 9 times 30, or 270.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 30

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "File Name"
                .Columns(10).Name = "FileName"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 30

                ' Progress holds a number from 0 to 100. gf_ProgressBarHandle adds 25 at each
                ' stage and sets 100 on completion.
                .Columns.Insert(11, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(11).HeaderText = "Progress"
                .Columns(11).Name = "Progress"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 15
                .Columns(11).ReadOnly = True

                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(12).HeaderText = "Status"
                .Columns(12).Name = "Status"
                ' The width is 6 characters of "Status" times 25, which is 150 pixels. Status is
                ' read-only because only the export and import code writes messages into it.
                .Columns(12).Width = Len(.Columns(12).HeaderText) * 25
                .Columns(12).ReadOnly = True


                ' Select is the only editable tick box. A cell that has never been ticked holds
                ' Nothing, which the CBool and "= True" tests elsewhere treat as not selected.
                .Columns.Insert(13, New DataGridViewCheckBoxColumn)
                .Columns(13).HeaderText = "Select"
                .Columns(13).Width = Len(.Columns(13).HeaderText) * 10
                .Columns(13).Name = "Select"
                .Columns(13).ReadOnly = False
            End With

            dgDetailEntry.RowHeadersVisible = False

            gf_retrieveLookUpPeriod(cboPeriod, "")

            lblFromPeriod.Text = pgTransactionYearType

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' The lookup lists each batch name once for the current group. The group id goes
                ' into the WHERE text as a quoted literal.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_ConvertingRuleBatch_Default WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .ReturnValue = "Description"
            End With


        Catch ex As Exception
            '' Invoke error handler routine here
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Validates the form before a save, export or import, depending on sType. Form-level problems
    ''' such as batch name, folder, period or selection return at the first failure. Per-row
    ''' problems mark the offending cell and keep checking, so one pass flags every bad row. Empty
    ''' rule codes and descriptions are filled with defaults as a side effect.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider,
                                ByRef dgvDetails As FMerge_DataGridViewEntry,
                                ByRef txtDefaultLocation As FMerge_TextBox,
                                ByRef cboPeriod As FMerge_LookUp,
                                ByRef cboBatch As FMerge_LookUp,
                                ByRef btnBrowse As Button,
                                ByRef sType As String) As Boolean
        Dim iRow, iCol As Integer
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            With dgvDetails
                ' Before checking, every row has its cell error texts cleared and its Status,
                ' Progress and colour reset, so results from a previous run don't linger.
                For iRow = 0 To .Rows.Count - 1
                    For iCol = 0 To .Columns.Count - 1
                        .Rows(iRow).Cells(iCol).ErrorText = ""
                        .Rows(iRow).Cells("Status").Value = ""
                        .Rows(iRow).Cells("Progress").Value = 0
                        .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    Next
                Next
            End With

            ' The batch name is only required for "Save". Export and import can run on an unnamed
            ' selection.
            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max250Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The folder check applies to every sType, because both export and import build their
            ' file paths from this folder.
            If CheckFolderExists(txtDefaultLocation.Text) = False Then
                ErrorProvider.SetError(btnBrowse, resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Counting stops at the first ticked row, since the test only needs to know whether
            ' any row is selected. With an empty grid the whole selection block is skipped.
            Dim iSelectCount As Integer = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If CBool(.Rows(iRow).Cells("Select").Value) Then
                            iSelectCount = iSelectCount + 1
                            Exit For
                        End If
                    Next
                    If iSelectCount = 0 Then
                        ErrorProvider.SetError(dgvDetails, resourcesError.GetString("SelectRecordProceed"))
                        gf_Validate = False
                        Exit Function
                    End If

                    ' Per-row checks run only for "Import" and "Save". For other types, such as an
                    ' export, only the folder, period and selection are checked.
                    If sType = "Import" Or sType = "Save" Then
                        For iRow = 0 To .Rows.Count - 1
                            If CBool(.Rows(iRow).Cells("Select").Value) Then
                                ' A missing file name marks that cell and clears the result, but
                                ' the loop goes on so that the rest of the row and the other rows
                                ' still get checked.
                                If .Rows(iRow).Cells("FileName").Value = "" Then
                                    .Rows(iRow).Cells("FileName").ErrorText = resourcesError.GetString("FileNotExits")
                                    gf_Validate = False
                                End If

                                ' An empty code defaults to "R" followed by CurrentYear and
                                ' CurrentPeriod. With year 2024 and period 3, for example, it
                                ' becomes "R20243". This default then goes through the same
                                ' 8-character and no-space checks below.
                                If IsDBStrNull(.Rows(iRow).Cells("RuleCode").Value) = "" Then
                                    .Rows(iRow).Cells("RuleCode").Value = "R" & CurrentYear & CurrentPeriod
                                End If

                                Dim sShortDesc As String = ""
                                ' The entity's short description is fetched only to build a
                                ' default rule description. If the query returns no row,
                                ' sShortDesc stays empty.
                                Dim strSql As String = "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Fin_Entity_Main_Code = '" & IsDBStrNull(.Rows(iRow).Cells("Fin_Entity_Main_Code").Value) & "'"
                                Dim dtsData As New DataSet

                                dtsData = clsConnection.gf_ExecuteDataset(strSql)

                                With dtsData
                                    If .Tables.Count > 0 Then
                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                sShortDesc = .Rows(0)("Short_Description")
                                            End If
                                        End With
                                    End If
                                End With

                                ' Only an empty description is replaced. For an entity whose short
                                ' description is "ABC", with year 2024 and period 3, the default
                                ' is "ABC TB Converter rule on 2024 period 3".
                                If IsDBStrNull(.Rows(iRow).Cells("RuleDesc").Value) = "" Then
                                    If sShortDesc <> "" Then
                                        .Rows(iRow).Cells("RuleDesc").Value = sShortDesc & " TB Converter rule on " & CurrentYear & " period " & CurrentPeriod
                                    Else
                                        .Rows(iRow).Cells("RuleDesc").Value = "TB Converter rule on " & CurrentYear & " period " & CurrentPeriod
                                    End If
                                End If


                                ' Eight characters is the longest rule code the row may carry, and
                                ' the check runs after defaulting, so a default code is held to it
                                ' too.
                                If .Rows(iRow).Cells("RuleCode").Value.ToString.Length > 8 Then
                                    .Rows(iRow).Cells("RuleCode").ErrorText = resourcesError.GetString("CodeMaxLength")
                                    gf_Validate = False
                                End If

                                ' The 100-character limit matches the size of
                                ' @ConvertingRuleDescription in the insert.
                                If .Rows(iRow).Cells("RuleDesc").Value.ToString.Length > 100 Then
                                    .Rows(iRow).Cells("RuleDesc").ErrorText = resourcesError.GetString("DescMaxLength")
                                    gf_Validate = False
                                End If

                                If IsDBStrNull(.Rows(iRow).Cells("RuleCode").Value) <> "" Then
                                    Dim sCode As String = CStr(.Rows(iRow).Cells("RuleCode").Value)

                                    ' A code containing a space anywhere is rejected.
                                    If sCode.Contains(" ") = True Then
                                        .Rows(iRow).Cells("RuleCode").ErrorText = resourcesError.GetString("CodeWithSpace")
                                        gf_Validate = False
                                    End If
                                End If

                                If IsDBStrNull(.Rows(iRow).Cells("RuleDesc").Value) <> "" Then
                                    ' The first and last characters are tested separately, so "
                                    ' Abc" and "Abc " are each flagged with their own message.
                                    ' Both errors write the same cell, so a value padded on both
                                    ' sides keeps only the trailing-space message.
                                    Dim sDesc As String = .Rows(iRow).Cells("RuleDesc").Value.Substring(0, 1)

                                    If sDesc = " " Then
                                        .Rows(iRow).Cells("RuleDesc").ErrorText = resourcesError.GetString("SpaceInFrontDesc")
                                        gf_Validate = False
                                    End If

                                    sDesc = .Rows(iRow).Cells("RuleDesc").Value.Substring(.Rows(iRow).Cells("RuleDesc").Value.Length - 1, 1)

                                    If sDesc = " " Then
                                        .Rows(iRow).Cells("RuleDesc").ErrorText = resourcesError.GetString("SpaceAtBackDesc")
                                        gf_Validate = False
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' An unexpected error goes to the shared handler and fails validation as a whole.
            gclsError.gf_ErrorHandler(ex, True)  '' Invoke error handler routine here
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the batch by replacing it wholesale inside one transaction. The existing batch rows
    ''' for this group and name are deleted, and unless bDelete is True, one row is inserted per
    ''' ticked grid row. When bDelete is True the method acts as a pure delete. Any audit failure or
    ''' exception rolls back, so the batch is never left half-replaced.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry,
                                  ByRef cboBatch As FMerge_LookUp,
                                  ByRef txtDefaultLocation As FMerge_TextBox,
                                  ByRef cboPeriod As FMerge_LookUp,
                                  ByRef bDelete As Boolean,
                                  ByRef sFormName As String) As Boolean

        Dim sqlDeleteStoredProcedureName As String
        Dim param1, param2, param3, param4, param5, param6, param7, param8 As SqlClient.SqlParameter
        Dim iDelete As Integer
        Dim intCtr As Integer

        Try
            param1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The parameter sizes set the database limits the grid values must fit: 250 for the
            ' batch name, 20 for the rule code, 100 for the description, and 350 for the folder
            ' and file name.
            param2 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            param3 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            param4 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            param5 = New SqlClient.SqlParameter("@ConvertingRuleCode", SqlDbType.NVarChar, 20)
            param6 = New SqlClient.SqlParameter("@ConvertingRuleDescription", SqlDbType.NVarChar, 100)
            param7 = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 350)
            param8 = New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 350)


            sqlDeleteStoredProcedureName = "Finproc_Trx_ConvertingRuleBatch_DefaultDelete"

            ' Everything from here to the commit runs in one transaction, so the delete and the
            ' inserts succeed or fail together.
            clsConnection.gf_BeginTrans()
            param1.Value = clsData.GroupId
            param2.Value = cboBatch.Text

            ' The existence check only decides whether a "Delete" audit entry is needed. The
            ' delete procedure itself runs regardless.
            iDelete = gf_RetrieveDeleteRecord(cboBatch.Text)

            If iDelete = RecordState.HasRecord Then
                ' If the audit entry can't be written, the transaction is rolled back before
                ' anything is deleted and the save reports False.
                If clsExtended.gf_AuditTrialInsert(sFormName,
                                                   "",
                                                   "",
                                                   "",
                                                   "",
                                                   cboBatch.Text,
                                                   "",
                                                   "",
                                                   "",
                                                   "",
                                                   "",
                                                   "",
                                                   "",
                                                   "",
                                                   "Delete",
                                                   True,
                                                   "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete always runs, so saving an existing batch first removes all its old entity
            ' rows. Saving a new name simply deletes nothing.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure,
                                                    sqlDeleteStoredProcedureName, param1, param2)

            ' With bDelete False, the inserts recreate the batch from the current grid. With
            ' bDelete True, control goes straight to the commit, leaving the batch removed.
            If bDelete = False Then
                If clsExtended.gf_AuditTrialInsert(sFormName,
                                                "",
                                                "",
                                                "",
                                                "",
                                                cboBatch.Text,
                                                "",
                                                "",
                                                "",
                                                "",
                                                "",
                                                "",
                                                "",
                                                "",
                                                "Insert",
                                                True,
                                                "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sqlDeleteStoredProcedureName = "Finproc_Trx_ConvertingRuleBatch_DefaultInsert"

                ' The period and default folder are the same for every inserted row, so they are
                ' set once outside the loop.
                param4.Value = cboPeriod.Text("Fin_Period_Code")
                param7.Value = txtDefaultLocation.Text

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intCtr = 0 To .Rows.Count - 1
                            ' Only ticked rows are written. The per-row parameters are overwritten
                            ' on each pass while the group, batch, period and folder values stay
                            ' fixed.
                            If .Rows(intCtr).Cells("Select").Value = True Then

                                param5.Value = IsDBStrNull(.Rows(intCtr).Cells("RuleCode").Value)
                                param6.Value = IsDBStrNull(.Rows(intCtr).Cells("RuleDesc").Value)
                                param3.Value = .Rows(intCtr).Cells("Fin_Entity_Main_Code").Value
                                param8.Value = IsDBStrNull(.Rows(intCtr).Cells("FileName").Value)

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure,
                                                                        sqlDeleteStoredProcedureName,
                                                                        param1, param2, param3, param4, param5, param6, param7, param8)
                            End If
                        Next
                    End If
                End With
            End If

            ' The commit is reached only when every audit entry and every insert succeeded.
            clsConnection.gf_CommitTrans()

            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception in the delete or the inserts undoes the whole batch change.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)  'Invoke error handler routine here
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved batch through Finproc_Trx_ConvertingRuleBatch_DefaultSelect. With
    ''' bIsValidatedData True it only reports whether the batch exists, without touching the form.
    ''' Otherwise it fills the folder, period and each matching grid row, ticks and shows the
    ''' batch's entities, and hides the rest. Exceptions are swallowed silently.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry,
                                      ByRef cboBatch As FMerge_LookUp,
                                      ByRef chkAll As CheckBox,
                                      ByRef txtDefaultLocation As FMerge_TextBox,
                                      ByRef cboPeriod As FMerge_LookUp,
                                      ByRef bBatchValidate As Boolean,
                                      ByRef chkShowAll As CheckBox,
                                      ByRef bIsValidatedData As Boolean) As Boolean

        Dim sqlParam1, sqlParam2 As SqlClient.SqlParameter
        Dim sqlStoredProcedureName As String
        Dim drRow() As DataRow
        Dim dsData As DataSet
        Dim dtbl As DataTable
        Dim count, count2 As Integer

        Try
            sqlParam1 = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            sqlParam2 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            sqlStoredProcedureName = "Finproc_Trx_ConvertingRuleBatch_DefaultSelect"

            sqlParam1.Value = clsData.GroupId
            sqlParam2.Value = cboBatch.Text

            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sqlStoredProcedureName, sqlParam1, sqlParam2)

            ' Existence-only mode returns here, before any control or flag is changed.
            If bIsValidatedData = True Then
                If dsData.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecord = True
                Else
                    gf_RetrieveRecord = False
                End If
                Exit Function
            End If

            ' A found batch resets both "all" tick boxes and sets bBatchValidate True for the
            ' caller. A missing batch sets it False. chkShowAll may be Nothing and is then
            ' skipped.
            If dsData.Tables(0).Rows.Count > 0 Then
                dtbl = dsData.Tables(0)

                If Not (chkShowAll Is Nothing) Then
                    chkShowAll.Checked = False
                End If
                chkAll.Checked = False
                bBatchValidate = True
            Else
                If bBatchValidate = True Then
                    bBatchValidate = False
                End If
            End If

            ' Grid rows are filled only when both the grid and the batch have rows. An unknown
            ' batch name leaves the grid as it was.
            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsData.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dsData.Tables(0).Rows(0)("BatchName").ToString.Trim
                        txtDefaultLocation.Text = dsData.Tables(0).Rows(0)("DefaultDirectory").ToString.Trim
                        ' The period lookup is repositioned by its Fin_Period_Code, as saved with
                        ' the batch's first row.
                        cboPeriod.ReturnID(clsExtended.IsDBStrNull(dsData.Tables(0).Rows(0)("Fin_Period_Code")), "Fin_Period_Code")
                        For count = 0 To .Rows.Count - 1
                            ' Rows are matched by entity code in the DataTable filter. Entity 12,
                            ' for example, builds "EntityCode=12" and takes the first matching
                            ' batch row.
                            drRow = dsData.Tables(0).Select("EntityCode=" & .Rows(count).Cells("Fin_Entity_Main_Code").Value & "")
                            If drRow.Length > 0 Then
                                .Rows(count).Cells("RuleCode").Value = drRow(0)("ConvertingRuleCode").ToString.Trim
                                .Rows(count).Cells("RuleDesc").Value = drRow(0)("ConvertingRuleDescription").ToString.Trim
                                .Rows(count).Cells("FileName").Value = drRow(0)("FileName").ToString
                                ' Entities in the batch are ticked and get their saved code,
                                ' description and file name. All other rows are blanked and
                                ' unticked, so no leftover values survive from an earlier load.
                                .Rows(count).Cells("Select").Value = True
                            Else
                                .Rows(count).Cells("RuleCode").Value = ""
                                .Rows(count).Cells("RuleDesc").Value = ""
                                .Rows(count).Cells("FileName").Value = ""
                                .Rows(count).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' When the batch is found, only its ticked entities stay visible. When it isn't, this
            ' block is skipped and row visibility stays as it was.
            If dsData.Tables(0).Rows.Count > 0 Then
                For count2 = 0 To dgvDetail.RowCount - 1


                    If dgvDetail.Rows(count2).Cells("Select").Value = False Then
                        dgvDetail.Rows(count2).Visible = False
                    Else
                        dgvDetail.Rows(count2).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the group already has at least one row under this batch name, and 0 when it
    ''' has none or the query fails. gf_SaveRecord compares the result with RecordState.HasRecord to
    ''' decide on a "Delete" audit entry.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim strSQL As String
        Dim dsData As New DataSet
        Dim sReplacedBatchName As String

        Try
            Dim count As Integer = 0
            ' Single quotes are doubled before the name goes into the SQL literal, so a name like
            ' O'Neil becomes O''Neil and keeps the statement well-formed.
            sReplacedBatchName = sBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) AS NoOfBatch FROM Trx_ConvertingRuleBatch_Default WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId &
                        "' AND BatchName = '" & sReplacedBatchName & "' "

            dsData = clsConnection.gf_ExecuteDataset(strSQL)

            If dsData.Tables.Count > 0 Then
                With dsData.Tables(0)
                    If .Rows.Count > 0 Then
                        count = CInt(.Rows(0)("NoOfBatch"))
                        If count > 0 Then
                            gf_RetrieveDeleteRecord = 1
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    Public Function gf_ExportToExcel(ByRef dgvDetail As FMerge_DataGridViewEntry,
                                     ByRef txtDefaultLocation As FMerge_TextBox,
                                     ByRef lblPeriod As Label,
                                     ByRef cboPeriod As FMerge_LookUp,
                                     ByRef sFormName As String) As Boolean
        Dim bExportSuccess As Boolean
        Dim dsData, dsL5CodeDetails As System.Data.DataSet
        Dim dtblExport1, dtblExport2, dtblExport3, dtblExport4 As DataTable
        Dim intCtr1 As Integer
        Dim strSQL, sErrorMsg, sL5CodeVersion, sEntityCode, sRuleCode, sReportName, sDatasetSource, sEmbeddedReportName, sStringName, sFileName, sLocation, sCompanyName, sReportCompanyName As String
        Dim RptViewer As ReportViewer
        Dim iRow As Integer = 0

        Try
            gf_ExportToExcel = True
            dsData = New DataSet("DsExport")
            dtblExport1 = dsData.Tables.Add("Export1")
            dtblExport2 = dsData.Tables.Add("Export2")
            dtblExport3 = dsData.Tables.Add("Export3")
            dtblExport4 = dsData.Tables.Add("Export4")
            ' The four tables must carry the column names the embedded report reads, so they are
            ' defined before any row is processed.
            gf_InitializeDatatable(dtblExport1, dtblExport2, dtblExport3, dtblExport4)

            sErrorMsg = ""
            sEntityCode = ""
            sRuleCode = ""
            strSQL = ""
            sLocation = ""
            sFileName = ""
            sL5CodeVersion = "0"
            sCompanyName = ""
            intCtr1 = 0

            dsL5CodeDetails = New DataSet

            sLocation = txtDefaultLocation.Text.Trim

            'Start Retrieve Worksheet List for One TB output
            With dgvDetail
                ' All rows' status and progress are reset first, so rows that aren't exported this
                ' time don't show old results.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        .Rows(iRow).Cells("Status").Value = ""
                        .Rows(iRow).Cells("Progress").Value = 0
                        .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    Next
                End If

                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells("Select").Value = True Then


                        sEntityCode = .Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                        sFileName = .Rows(iRow).Cells("FileName").Value
                        sCompanyName = .Rows(iRow).Cells("Description").Value
                        sErrorMsg = ""
                        sL5CodeVersion = "0"
                        ' The rule is taken from the latest period at or before the chosen one.
                        ' With rules saved for periods 3 and 7 and period 5 chosen, period 3's
                        ' rule is used. When none exists, ISNULL gives period 0, nothing matches
                        ' and sL5CodeVersion stays "0".
                        strSQL = ("SELECT Fin_ConvertingRuleCode FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) " &
                                  "WHERE GroupCode = '" & clsData.GroupId &
                                  "' AND EntityCode = '" & sEntityCode &
                                  "' AND       Fin_Period_Code = ISNULL((SELECT MAX(Fin_Period_Code)" &
                                  "                                 FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab &
                                  "        WHERE GroupCode = '" & clsData.GroupId &
                                  "' AND                                       EntityCode = '" & sEntityCode &
                                  "' AND                                       Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "'),0)")

                        dsL5CodeDetails = clsConnection.gf_ExecuteDataset(strSQL)

                        With dsL5CodeDetails
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sL5CodeVersion = .Rows(0)("Fin_ConvertingRuleCode")
                                    End If
                                End With
                            End If
                        End With

                        dsL5CodeDetails.Dispose()
                        ' The setup helper loads the rule lines for the rule code found above, and
                        ' they are copied column by column into Export1.
                        pclsConvertingRuleSetup.gf_RetrieveL5CodeData(sL5CodeVersion, dsL5CodeDetails)

                        With dsL5CodeDetails
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        For iRowCount As Integer = 0 To .Rows.Count - 1
                                            Dim row1 As DataRow = dtblExport1.NewRow
                                            row1("Worksheet_Name") = .Rows(iRowCount)("WorksheetDescription")
                                            row1("Original_AccCode") = .Rows(iRowCount)("Ori_AccCode")
                                            row1("Original_AccDesc") = .Rows(iRowCount)("Ori_AccDesc")
                                            row1("Subsititue_DebitBalCode") = .Rows(iRowCount)("DebitAccCode")
                                            row1("Subsititue_DebitBalDesc") = .Rows(iRowCount)("DebitAccDesc")
                                            row1("Subsititue_CreditBalCode") = .Rows(iRowCount)("CreditAccCode")
                                            row1("Subsititue_CreditBalDesc") = .Rows(iRowCount)("CreditAccDesc")
                                            row1("Offset_AccCode") = .Rows(iRowCount)("OffsetAccCode")
                                            row1("Offset_AccDesc") = .Rows(iRowCount)("OffsetAccDesc")
                                            ' The stored GroupAccCode flag becomes "Yes" or "No"
                                            ' in the sheet. Import accepts "yes" or "true", in any
                                            ' case, when it reads the flag back.
                                            If .Rows(iRowCount)("GroupAccCode") = True Then row1("GroupBy_L4Code") = "Yes" Else row1("GroupBy_L4Code") = "No"
                                            dtblExport1.Rows.Add(row1)
                                        Next
                                    End If
                                End With
                            End If
                        End With

                        ' The worksheet-name listing is the same for every entity, but it is
                        ' refetched per row because Export2 is cleared after each render.
                        strSQL = "SELECT WorksheetNameCode, WorksheetDescription FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode='" & clsData.intGroupId & "' ORDER BY WorksheetNameCode"
                        dsL5CodeDetails = clsConnection.gf_ExecuteDataset(strSQL)
                        With dsL5CodeDetails
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        For iRowCount As Integer = 0 To .Rows.Count - 1
                                            Dim row2 As DataRow = dtblExport2.NewRow
                                            row2("WorksheetNameCode") = .Rows(iRowCount)("WorksheetNameCode")
                                            row2("Description") = .Rows(iRowCount)("WorksheetDescription")
                                            dtblExport2.Rows.Add(row2)
                                        Next
                                    End If
                                End With
                            End If
                        End With

                        ' The entity's account codes fill Export3 for the TB_Acc_Codes_Listing
                        ' sheet, leaving out the two AccSource values named in the NOT IN list.
                        strSQL = ("SELECT AccSource, Description " &
                                  "FROM Trx_COAImport_TB WITH (NOLOCK) " &
                                  "WHERE GroupCode='" & clsData.intGroupId &
                                  "' AND EntityCode = '" & sEntityCode &
                                  "' AND       AccSource NOT IN ('0001','Fin999')" &
                                  " ORDER BY AccSource")

                        dsL5CodeDetails.Clear()
                        dsL5CodeDetails = clsConnection.gf_ExecuteDataset(strSQL)

                        With dsL5CodeDetails
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        For iRowCount As Integer = 0 To .Rows.Count - 1
                                            Dim row3 As DataRow = dtblExport3.NewRow
                                            row3("AccCode") = .Rows(iRowCount)("AccSource")
                                            row3("Description") = .Rows(iRowCount)("Description")
                                            dtblExport3.Rows.Add(row3)
                                        Next
                                    End If
                                End With
                            End If
                        End With


                        ' Export4 gets the same four fixed example rows for every entity. They end
                        ' up on the "Sample" sheet.
                        gf_AssignSampleData(dtblExport4)


                        'this part is the excel export part
                        gf_ProgressBarHandle(dgvDetail, iRow, 25)


                        sStringName = ""
                        RptViewer = New ReportViewer
                        sReportName = "ConvertingRule.rdlc"
                        sDatasetSource = "DS_Temp_Rpt_QuanliyingSummary"
                        sEmbeddedReportName = "ConvertingRule"
                        sReportCompanyName = "ABC"

                        ' Without a file name, one is built from the company, year, period label
                        ' and period text. Company "Alpha", year 2024, label "P" and period "3",
                        ' for example, give "TB_Alpha_2024P3".
                        If dgvDetail.Rows(iRow).Cells("FileName").Value = "" Then
                            sFileName = "TB_" + sCompanyName + "_" + CurrentYear + lblPeriod.Text + cboPeriod.Text + ""
                        Else
                            sFileName = dgvDetail.Rows(iRow).Cells("FileName").Value
                            Dim sArrFileName As String()
                            ' The second Split overwrites the first, and because ".xls" is also a
                            ' prefix of ".xlsx", the result is the text before the first ".xls".
                            ' "Rules.xlsx" and "Rules.xls" both become "Rules", and the ".xls"
                            ' extension is added again when the file is written.
                            sArrFileName = Split(sFileName, ".xlsx")
                            sArrFileName = Split(sFileName, ".xls")
                            sFileName = sArrFileName(0)
                        End If

                        bExportSuccess = True

                        Try
                            ' The positional arguments land on differently named parameters.
                            ' sFileName becomes the output name, sLocation the folder, and the
                            ' empty sStringName fills the optional period slot.
                            gf_ExecuteExcel(True, RptViewer, dsData, sEmbeddedReportName, sDatasetSource, sReportName, sFileName, sReportCompanyName, sStringName, sLocation, "")
                        Catch ex As Exception
                            bExportSuccess = False
                            sErrorMsg = ex.Message
                            ' The file-in-use message raised when the .xls is already open is
                            ' replaced with a shorter one telling the user to close it. Any other
                            ' error shows as raised.
                            If (sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process")) Then
                                sErrorMsg = "The process cannot access to the Excel file because it is already open"
                            End If
                            dgvDetail.Rows(iRow).Cells("Status").Value = sErrorMsg
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Red
                            dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                        End Try

                        ' The tables are emptied after every row, success or not, so the next
                        ' entity's workbook doesn't include this entity's rows.
                        dtblExport1.Clear()
                        dtblExport2.Clear()
                        dtblExport3.Clear()
                        dtblExport4.Clear()

                        If bExportSuccess = True Then
                            gf_ProgressBarHandle(dgvDetail, iRow, 25)

                            Dim xlApp As Excel.Application
                            Dim xlBook As Excel.Workbook
                            Dim xlsSheetCompleted, xlsSheetListing1, xlsSheetListing2, xlsSheet As Excel.Worksheet

                            xlApp = New Microsoft.Office.Interop.Excel.ApplicationClass
                            ' The rendered file is reopened by the same folder, name and ".xls"
                            ' that gf_ExecuteExcel used to build its output path.
                            xlBook = xlApp.Workbooks.Open(sLocation & "\" & sFileName & ".xls")
                            xlsSheet = xlBook.Sheets.Item("Sheet1")
                            xlsSheet.Range("A1", "J1").ColumnWidth = 20
                            ' Sheet1 is renamed to TB_Converting_Rule because import reads exactly
                            ' that sheet name through OLE DB. Changing either side alone breaks
                            ' re-import of exported templates.
                            xlsSheet.Name = "TB_Converting_Rule"
                            xlsSheet.Tab.ColorIndex = 53

                            xlsSheet.Activate()
                            xlsSheet.Range("D2").Select()
                            ' Freezing at D2 keeps the header row and the first three columns in
                            ' view while scrolling.
                            xlApp.ActiveWindow.FreezePanes = True

                            xlsSheetListing1 = xlBook.Sheets.Item("Sheet2")
                            ' The listing and sample sheets lose their first rendered row, so
                            ' their column headers end up on row 1.
                            xlsSheetListing1.Range("A1", "A1").EntireRow.Delete()
                            xlsSheetListing1.Name = "Worksheet_Name_Listing"

                            xlsSheetListing2 = xlBook.Sheets.Item("Sheet3")
                            xlsSheetListing2.Range("A1", "A1").EntireRow.Delete()
                            xlsSheetListing2.Name = "TB_Acc_Codes_Listing"

                            xlsSheetCompleted = xlBook.Sheets.Item("Sheet4")
                            xlsSheetCompleted.Range("A1", "A1").EntireRow.Delete()
                            xlsSheetCompleted.Name = "Sample"
                            xlsSheetCompleted.Activate()
                            xlsSheetCompleted.Range("D3").Select()
                            xlApp.ActiveWindow.FreezePanes = True

                            xlsSheetCompleted.Range("A1", "J1").ColumnWidth = 20

                            ' Cells H3, H4, I3 and I4 on the sample sheet get the same explanatory
                            ' note from the resource text "NotForTB".
                            xlsSheetCompleted.Range("H3").AddComment(resourcesError.GetString("NotForTB"))
                            xlsSheetCompleted.Range("H4").AddComment(resourcesError.GetString("NotForTB"))
                            xlsSheetCompleted.Range("I3").AddComment(resourcesError.GetString("NotForTB"))
                            xlsSheetCompleted.Range("I4").AddComment(resourcesError.GetString("NotForTB"))

                            ' Each sheet has to be activated in turn because DisplayGridlines is a
                            ' window setting that applies only to the active sheet.
                            For Each SheetName As Excel.Worksheet In xlBook.Worksheets

                                SheetName.Activate()

                                xlApp.ActiveWindow.DisplayGridlines = True
                            Next

                            gf_ProgressBarHandle(dgvDetail, iRow, 25)

                            xlsSheetCompleted.Tab.ColorIndex = 54
                            xlsSheet.Select()

                            ' Alerts are suppressed so that Save doesn't stop on an Excel prompt.
                            xlApp.DisplayAlerts = False 'Don't prompt user to overwrite file

                            xlBook.Save()

                            ' gf_KillExcelProcess shuts down this Excel instance and its workbook
                            ' before the next row opens a new one.
                            gf_KillExcelProcess(xlApp, xlBook)

                            ' The name goes back to the grid without its extension. A later import
                            ' appends ".xls" when the stored name lacks it.
                            dgvDetail.Rows(iRow).Cells("FileName").Value = sFileName
                            dgvDetail.Rows(iRow).Cells("Status").Value = "Completed. your template had been exported to " & sLocation
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LimeGreen
                            dgvDetail.Rows(iRow).Cells("Progress").Value = 100

                            Dim sYear As String = ""
                            Dim sPeriodNo As String = ""

                            ' The year and period number for the audit entry come from the chosen
                            ' period code.
                            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriodNo) 'get current year and period for Audit trail
                            ' A failed audit entry returns False at once, so ticked rows after
                            ' this one are not exported.
                            If clsExtended.gf_AuditTrialInsert(sFormName, sFileName, "", "", "", "", "", "", sCompanyName, "",
                                                               "", sYear, sPeriodNo, "",
                                                               "Export",
                                                               False, "") = False Then Return False
                        End If

                    End If
                Next

                'End Retrieve TB for Selected Entity
            End With
        Catch ex As Exception
            ' Any error outside the render step abandons the remaining rows, whose status stays as
            ' it was reset.
            gf_ExportToExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Clears and redefines the four export tables. Export1 and Export4 share the same ten rule
    ''' columns, spelling included, which are also the names, in lower case, that the import's
    ''' header check expects in that order. Export2 and Export3 each get a code and a description
    ''' column.
    ''' </summary>
    Public Sub gf_InitializeDatatable(ByRef dtExport1 As DataTable, ByRef dtExport2 As DataTable, ByRef dtExport3 As DataTable, ByRef dtExport4 As DataTable)
        dtExport1.Rows.Clear()
        dtExport1.Columns.Clear()
        dtExport2.Rows.Clear()
        dtExport2.Columns.Clear()
        dtExport3.Rows.Clear()
        dtExport3.Columns.Clear()
        dtExport4.Rows.Clear()
        dtExport4.Columns.Clear()
        With dtExport1
            .Columns.Add("Worksheet_Name", GetType(String))
            .Columns.Add("Original_AccCode", GetType(String))
            .Columns.Add("Original_AccDesc", GetType(String))
            .Columns.Add("Subsititue_DebitBalCode", GetType(String))
            .Columns.Add("Subsititue_DebitBalDesc", GetType(String))
            .Columns.Add("Subsititue_CreditBalCode", GetType(String))
            .Columns.Add("Subsititue_CreditBalDesc", GetType(String))
            .Columns.Add("Offset_AccCode", GetType(String))
            .Columns.Add("Offset_AccDesc", GetType(String))
            .Columns.Add("GroupBy_L4Code", GetType(String))
        End With
        With dtExport2
            .Columns.Add("WorksheetNameCode", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With
        With dtExport3
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With
        With dtExport4
            .Columns.Add("Worksheet_Name", GetType(String))
            .Columns.Add("Original_AccCode", GetType(String))
            .Columns.Add("Original_AccDesc", GetType(String))
            .Columns.Add("Subsititue_DebitBalCode", GetType(String))
            .Columns.Add("Subsititue_DebitBalDesc", GetType(String))
            .Columns.Add("Subsititue_CreditBalCode", GetType(String))
            .Columns.Add("Subsititue_CreditBalDesc", GetType(String))
            .Columns.Add("Offset_AccCode", GetType(String))
            .Columns.Add("Offset_AccDesc", GetType(String))
            .Columns.Add("GroupBy_L4Code", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Adds four fixed example rows to the sample table. The items are set by position, so they
    ''' follow the ten-column order defined in gf_InitializeDatatable. Rows 1 and 2 are TB lines
    ''' with blank offset columns. Rows 3 and 4 are listing lines that fill the offset account,
    ''' matching the import rule that only non-TB worksheets need an offset code. Errors are
    ''' swallowed, and the result is left at its default.
    ''' </summary>
    Public Function gf_AssignSampleData(ByRef dtExport4 As DataTable) As Boolean
        Dim row4A, row4B, row4C, row4D As DataRow

        Try
            row4A = dtExport4.NewRow
            With row4A
                .Item(0) = "TB"
                .Item(1) = "3201"
                .Item(2) = "Overdraft"
                .Item(3) = "2118"
                .Item(4) = "Cash at bank"
                .Item(5) = "3201"
                .Item(6) = "Overdraft"
                .Item(7) = ""
                .Item(8) = ""
                .Item(9) = "No"
            End With
            dtExport4.Rows.Add(row4A)

            row4B = dtExport4.NewRow
            With row4B
                .Item(0) = "TB"
                .Item(1) = "9351"
                .Item(2) = "Gain on disposal"
                .Item(3) = "9123"
                .Item(4) = "Loss on diss"
                .Item(5) = "9351"
                .Item(6) = "Gain on disposal"
                .Item(7) = ""
                .Item(8) = ""
                .Item(9) = "No"
            End With
            dtExport4.Rows.Add(row4B)

            row4C = dtExport4.NewRow
            With row4C
                .Item(0) = "Drs listing"
                .Item(1) = "D112"
                .Item(2) = "ABC/SB"
                .Item(3) = "D112"
                .Item(4) = "ABC/SB"
                .Item(5) = "D112 Cr"
                .Item(6) = "ABC/SB"
                .Item(7) = "2387"
                .Item(8) = "Trade debtors"
                .Item(9) = "No"
            End With
            dtExport4.Rows.Add(row4C)

            row4D = dtExport4.NewRow
            With row4D
                .Item(0) = "Crs listing"
                .Item(1) = "Crs617"
                .Item(2) = "KKG/SB"
                .Item(3) = "Crs617 Dr"
                .Item(4) = "KKG/SB"
                .Item(5) = "Crs617"
                .Item(6) = "KKG/SB"
                .Item(7) = "3327"
                .Item(8) = "Trade payable"
                .Item(9) = "No"
            End With
            dtExport4.Rows.Add(row4D)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Called with the arguments shifted: the caller's sEmbeddedReportName arrives as sReportName
    ''' and its sReportName ("ConvertingRule.rdlc") arrives as sEmbeddedReportName. The resource
    ''' loaded is therefore "RalviRel.ConvertingRule.rdlc".
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, ByRef RptViewer As ReportViewer, ByVal inDataset As System.Data.DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, ByRef sEmbeddedReportName As String, ByRef stringName As String, Optional ByVal sCompanyName As String = "", Optional ByVal sPeriod As String = "", Optional ByVal strLocation As String = "", Optional ByVal strType As String = "") As Boolean
        Dim stream As Byte()
        Dim span() As String
        Dim mimeType, encoding, filenameExtension As String
        Dim warnings() As Microsoft.Reporting.WinForms.Warning = Nothing
        span = Nothing
        mimeType = ""
        encoding = ""
        filenameExtension = ""
        ' The output is always <location>\<name>.xls. FileMode.Create below replaces any existing
        ' file of that name.
        Dim outputFile As String = strLocation & "\" & stringName & ".xls"
        Dim model_ReportParameters(1) As Microsoft.Reporting.WinForms.ReportParameter
        RptViewer.Reset()
        ' The report definition is read from the assembly's embedded resources.
        RptViewer.LocalReport.ReportEmbeddedResource = "RalviRel." & sEmbeddedReportName
        RptViewer.Name = sReportName
        Dim i As Integer
        If inDataset.Tables.Count > 0 Then
            For i = 0 To inDataset.Tables.Count - 1
                ' Each table is registered under its own TableName, Export1 to Export4, so those
                ' names must match the dataset names inside the report. A dataset with no tables
                ' returns False before anything is rendered.
                RptViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource(inDataset.Tables(i).TableName, inDataset.Tables(i)))
            Next
        Else
            Return False
        End If

        model_ReportParameters(0) = New Microsoft.Reporting.WinForms.ReportParameter("ReportName", sReportName)
        model_ReportParameters(1) = New Microsoft.Reporting.WinForms.ReportParameter("CompanyName", sCompanyName)
        ' The report takes exactly two parameters, ReportName and CompanyName, and both must be
        ' set before rendering.
        RptViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter() {model_ReportParameters(0), model_ReportParameters(1)})

        RptViewer.Refresh()

        ' The "Excel" render format produces the binary .xls bytes written below.
        stream = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, filenameExtension, span, warnings)

        ' Opening with FileMode.Create throws if the target file is open in Excel. The exception
        ' goes to the caller, which turns it into the row's red status.
        Dim stream2 As New FileStream(outputFile, FileMode.Create)
        Try
            stream2.Write(stream, 0, stream.Length)
        Catch ex As Exception
            Return False
        Finally
            stream2.Flush()
            stream2.Dispose()
            RptViewer.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Imports each ticked row's workbook. It first removes an Error sheet left by an earlier
    ''' import, then checks that the rule isn't already stored or used elsewhere. It reads and
    ''' checks the TB_Converting_Rule sheet, validates every line against the group's worksheet
    ''' names and the entity's account codes, and saves the lines as the entity's rules for the
    ''' chosen period. A failure at any stage sets that row's Status and moves on to the next row.
    ''' An unexpected exception ends the run with False.
    ''' </summary>
    Public Function gf_ImportFromExcel(ByRef dgvDetail As FMerge_DataGridViewEntry,
                                       ByRef txtDefaultLocation As FMerge_TextBox,
                                       ByRef chkReImport As CheckBox,
                                       ByRef cboPeriod As FMerge_LookUp,
                                       ByRef sFormName As String) As Boolean
        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet
        Dim dsData, dsL5CodeDetails, dsWorksheetListing, dsErrorList As System.Data.DataSet
        Dim dtblTempErrorLog As DataTable
        Dim dtblWorking As DataTable
        Dim iRow As Integer
        Dim strSQL, sErrorMsg, sEntityCode, sRuleCode, sDesc As String
        Dim sFileName As Object
        Dim fdlgExport As SaveFileDialog
        Dim sFileLocation As String
        Dim sBookPath As String

        Try
            gf_ImportFromExcel = True
            dsData = New DataSet
            dsL5CodeDetails = New DataSet
            dsWorksheetListing = New DataSet
            dsErrorList = New DataSet
            dtblTempErrorLog = New DataTable
            dtblWorking = New DataTable
            sEntityCode = ""
            sFileName = ""
            sRuleCode = ""
            sDesc = ""
            fdlgExport = New SaveFileDialog
            sErrorMsg = ""

            ' The error log collects one row per problem cell. gf_AssignErrorLogWorksheet later
            ' writes it to the Error sheet.
            With dtblTempErrorLog.Columns
                .Add("Index", Type.GetType("System.Int32"))
                .Add("ErrorLink", Type.GetType("System.String"))
                .Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' The working table holds the validated lines in the same ten-column layout as the
            ' export. Only the code columns and the group-by flag are filled.
            With dtblWorking
                .Columns.Add("Worksheet_Name", GetType(String))
                .Columns.Add("Original_AccCode", GetType(String))
                .Columns.Add("Original_AccDesc", GetType(String))
                .Columns.Add("Subsititue_DebitBalCode", GetType(String))
                .Columns.Add("Subsititue_DebitBalDesc", GetType(String))
                .Columns.Add("Subsititue_CreditBalCode", GetType(String))
                .Columns.Add("Subsititue_CreditBalDesc", GetType(String))
                .Columns.Add("Offset_AccCode", GetType(String))
                .Columns.Add("Offset_AccDesc", GetType(String))
                .Columns.Add("GroupBy_L4Code", GetType(String))
            End With

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        .Rows(iRow).Cells("Status").Value = ""
                        .Rows(iRow).Cells("Progress").Value = 0
                        .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    Next
                End If

                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells("Select").Value = True Then
                        sFileName = .Rows(iRow).Cells("FileName").Value

                        ' ".xls" is appended only when the name doesn't contain it in any case.
                        ' "Rules" becomes "Rules.xls", while "Rules.XLSX" is left unchanged.
                        If sFileName.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase) = -1 Then
                            sFileName = sFileName & ".xls"
                        End If

                        sFileLocation = txtDefaultLocation.Text + "\" + sFileName

                        ' When clsExtended.gf_ValidateExcelFileIsOpen returns True the import
                        ' proceeds. Otherwise the message it leaves in sErrorMsg becomes the row's
                        ' status.
                        If clsExtended.gf_ValidateExcelFileIsOpen(sFileLocation, sErrorMsg) = True Then
                            If System.IO.File.Exists(sFileLocation) Then
                                Try
                                    xlApp = CreateObject("Excel.Application")
                                    xlBook = xlApp.Workbooks.Open(sFileLocation)
                                    ' Deleting the previous run's Error sheet lets
                                    ' gf_AssignErrorLogWorksheet add a fresh one under the same
                                    ' name. If there is no Error sheet, this line throws and the
                                    ' catch just closes Excel, so a first import goes on normally.
                                    xlSheet = xlBook.Sheets("Error")
                                    xlApp.DisplayAlerts = False
                                    xlSheet.Delete()
                                    fdlgExport.CheckFileExists = True 'this is for check if new export file is exists or not
                                    sBookPath = xlBook.Path
                                    ' Workbooks opened from an "http" path are saved in place.
                                    ' Local files are saved with SaveAs to the same path.
                                    If Not sBookPath.Contains("http") Then
                                        xlBook.SaveAs(sFileLocation)
                                    Else
                                        xlBook.Save()
                                    End If
                                    xlApp.DisplayAlerts = True
                                    clsExtended.gf_KillExcelProcess(xlApp, xlBook)
                                Catch ex As Exception
                                    clsExtended.gf_KillExcelProcess(xlApp, xlBook)
                                End Try
                            Else
                                .Rows(iRow).Cells("Status").Value = resourcesError.GetString("FileNotExits")
                                .Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                .Rows(iRow).Cells("Progress").Value = 0
                                Continue For
                            End If

                            gf_ProgressBarHandle(dgvDetail, iRow, 25)

                            'Validate TB Rule Code if exists
                            If gf_Validate(dgvDetail, iRow, chkReImport, cboPeriod) = True Then
                                sErrorMsg = ""
                                ' These datasets and tables are reused across rows, so their rows
                                ' are cleared before each file is read.
                                dsData.Clear()
                                dsWorksheetListing.Clear()
                                dsL5CodeDetails.Clear()
                                dtblTempErrorLog.Clear()
                                dtblWorking.Clear()


                                If ExcelConnection(sFileLocation, dsData, "TB_Converting_Rule$", sErrorMsg) = True Then
                                    sErrorMsg = ""
                                    ' The header check must pass before any line is read. It also
                                    ' normalises the column names that gf_ImportFromExcelValidated
                                    ' reads.
                                    If gf_Validate(dsData, dgvDetail, iRow, sErrorMsg) = True Then
                                        sEntityCode = dgvDetail.Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                                        sRuleCode = dgvDetail.Rows(iRow).Cells("RuleCode").Value
                                        sDesc = dgvDetail.Rows(iRow).Cells("RuleDesc").Value

                                        'to retieve entity_mainforother's  l5code
                                        dsL5CodeDetails = pclsConvertingRuleSetup.gf_RetrieveAccSourceRecord(sEntityCode, "", "Validate")
                                        ' This listing includes Fin_WorksheetNameCode, because
                                        ' gs_AssignImportDatatoDGV stores that key in each
                                        ' imported row's Tag.
                                        strSQL = "SELECT Fin_WorksheetNameCode, WorksheetNameCode, WorksheetDescription FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode='" & clsData.intGroupId & "' ORDER BY WorksheetNameCode"
                                        dsWorksheetListing = clsConnection.gf_ExecuteDataset(strSQL)

                                        gf_ProgressBarHandle(dgvDetail, iRow, 25)

                                        'check importing entity_mainforother's lvel5 code
                                        If dsL5CodeDetails.Tables.Count > 0 Then
                                            If dsL5CodeDetails.Tables(0).Rows.Count > 0 Then
                                                If gf_ImportFromExcelValidated(dsData, dsWorksheetListing, dtblTempErrorLog, dsL5CodeDetails, dtblWorking) = True Then
                                                    ' Lines only reach the working table when their
                                                    ' worksheet name isn't blank. A sheet of blank lines
                                                    ' therefore passes validation but is rejected here
                                                    ' as InvalidDGVdata.
                                                    If dtblWorking.Rows.Count > 0 Then
                                                        gf_ProgressBarHandle(dgvDetail, iRow, 25)
                                                        'save

                                                        Dim dgvImportRule As New FMerge_DataGridViewEntry

                                                        ' A throwaway grid is built and laid out by the
                                                        ' setup helper, so the lines can be saved through
                                                        ' the same grid-based save the manual setup screen
                                                        ' uses.
                                                        With dgvImportRule
                                                            .AllowUserToAddRows = False
                                                        End With
                                                        pclsConvertingRuleSetup.gf_IntializeForm(dgvImportRule)

                                                        'assign rules to datagridview
                                                        gs_AssignImportDatatoDGV(dtblWorking, dgvImportRule, dsWorksheetListing)

                                                        ' When the save fails, its own status message stays
                                                        ' on the row and no "Import" audit entry is written.
                                                        If gf_SaveRecord(sEntityCode, cboPeriod, dgvDetail, iRow, dgvImportRule, sRuleCode, sDesc) = False Then Continue For

                                                        Dim sYear As String = ""
                                                        Dim sPeriod As String = ""

                                                        gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)
                                                        If clsExtended.gf_AuditTrialInsert(sFormName, sFileLocation, "", "", "", "", "", "", dgvDetail.Rows(iRow).Cells("Description").Value, "",
                                                                                            "", sYear, sPeriod, "",
                                                                                            "Import",
                                                                                            False, "") = False Then
                                                            dgvDetail.Rows(iRow).Cells("Status").Value = "Error"
                                                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                                            dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                                        Else
                                                            gf_ProgressBarHandle(dgvDetail, iRow, 100)
                                                        End If
                                                    Else
                                                        dgvDetail.Rows(iRow).Cells("Status").Value = resourcesError.GetString("InvalidDGVdata")
                                                        dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                                        dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                                    End If

                                                Else
                                                    ' When any line fails, the collected errors are
                                                    ' written as an Error sheet into the imported
                                                    ' workbook, and nothing is saved for this entity.
                                                    Call gf_AssignErrorLogWorksheet(dtblTempErrorLog, sFileLocation)
                                                    dgvDetail.Rows(iRow).Cells("Status").Value = resourcesError.GetString("InvExcelErrLog")
                                                    dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                                    dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                                End If
                                            Else
                                                dgvDetail.Rows(iRow).Cells("Status").Value = resourcesError.GetString("COANotFound")
                                                dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                                dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                            End If
                                        Else
                                            dgvDetail.Rows(iRow).Cells("Status").Value = resourcesError.GetString("COANotFound")
                                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                            dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                        End If
                                    Else
                                        dgvDetail.Rows(iRow).Cells("Status").Value = sErrorMsg
                                        dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                        dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                    End If
                                Else
                                    dgvDetail.Rows(iRow).Cells("Status").Value = sErrorMsg
                                    dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                    dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                                End If
                            End If
                        Else
                            dgvDetail.Rows(iRow).Cells("Status").Value = sErrorMsg
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                            dgvDetail.Rows(iRow).Cells("Progress").Value = 0
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            gf_ImportFromExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether this entity already has a rule for the chosen period, and whether its code or
    ''' description is taken by a rule in another period. With re-import unticked, any of these
    ''' stops the row. With it ticked, all three are ignored, although the code and description
    ''' checks still leave their warning in Status until a later step replaces it.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetails As FMerge_DataGridViewEntry,
                                 ByRef iRow As Integer,
                                 ByRef chkReImport As CheckBox,
                                 ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim strSQL As String
        Dim dsData As DataSet

        Try
            gf_Validate = True
            strSQL = ""
            dsData = New DataSet

            With dgvDetails
                If .Rows.Count > 0 Then
                    'validate TB Rule Code or description is saved in system
                    strSQL = "SELECT * FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " &
                                "      EntityCode = '" & .Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "' AND " &
                                "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
                    dsData = clsConnection.gf_ExecuteDataset(strSQL)

                    With dsData
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    If Not chkReImport.Checked Then
                                        dgvDetails.Rows(iRow).Cells("Status").Value = resourcesError.GetString("TBRuleExists")
                                        dgvDetails.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                                        dgvDetails.Rows(iRow).Cells("Progress").Value = 0
                                        gf_Validate = False
                                        Exit Function
                                    End If
                                End If
                            End With
                        End If
                    End With

                    ' The code and the description are checked separately, so the row shows
                    ' whichever conflict is found first.
                    If gf_Validate(clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("RuleCode").Value), "ConvertingRuleCode", cboPeriod, dgvDetails, iRow) = False Then
                        If Not chkReImport.Checked Then
                            gf_Validate = False
                            Exit Function
                        End If
                    End If

                    If gf_Validate(clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("RuleDesc").Value), "ConvertingRuleDescription", cboPeriod, dgvDetails, iRow) = False Then
                        If Not chkReImport.Checked Then
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gf_Validate = False
        End Try


    End Function

    ''' <summary>
    ''' Returns False when another period of the same entity already stores this value in the column
    ''' named by sType. The value's quotes are doubled. sType itself goes into the SQL as a column
    ''' name and must be ConvertingRuleCode or ConvertingRuleDescription, which also chooses the
    ''' message shown.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef strObj As String,
                                 ByRef sType As String,
                                 ByRef cboPeriod As FMerge_LookUp,
                                 ByRef dgvDetails As FMerge_DataGridViewEntry,
                                 ByRef iRow As Integer) As Boolean
        Dim strSQL As String
        Dim dsData As DataSet
        Dim strObjTemp As String

        Try
            gf_Validate = True
            dsData = New DataSet
            strSQL = ""
            strObjTemp = strObj

            ' "<>" on the period means the rule being replaced in the same period doesn't count as
            ' a conflict.
            strSQL = "SELECT * FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND " & sType & " = '" & strObjTemp.Replace("'", "''") & "' AND " &
                     "      EntityCode = '" & dgvDetails.Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "' AND " &
                     "      Fin_Period_Code <> '" & cboPeriod.Text("Fin_Period_Code") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If sType = "ConvertingRuleCode" Then
                                dgvDetails.Rows(iRow).Cells("Status").Value = resourcesError.GetString("InvalidCodeUsed")
                            Else
                                dgvDetails.Rows(iRow).Cells("Status").Value = resourcesError.GetString("InvalidDescriptionUsed")
                            End If
                            dgvDetails.Rows(iRow).Cells("Status").Style.BackColor = Color.Beige
                            dgvDetails.Rows(iRow).Cells("Progress").Value = 0
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Reads one worksheet from the file into lDataset as table "ImportTable" through the ACE OLE
    ''' DB provider. The sheet is first read into a scratch dataset and screened by a filter on
    ''' Worksheet_Name, and only an empty filter result leads to the real read. A missing sheet, a
    ''' missing Worksheet_Name column or any read error returns False with InvalidIncorrectFile in
    ''' sErrorMsg.
    ''' </summary>
    Private Function ExcelConnection(ByRef strLocation As String,
                                     ByRef lDataset As DataSet,
                                     ByRef ExcelSheetName As String,
                                     ByRef sErrorMsg As String) As Boolean

        Dim strConnExcel As String

        ' HDR=YES takes the first row as column names, which gf_Validate then checks. IMEX=1 makes
        ' the provider read columns of mixed content as text.
        strConnExcel = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & "; Extended Properties=""Excel 12.0 Xml;"
        strConnExcel = strConnExcel & "HDR=YES;IMEX=1;"""

        ExcelConnection = True

        Dim objConnection As New OleDb.OleDbConnection(strConnExcel)
        Dim objCommand As New OleDb.OleDbCommand
        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim dtblSource As String = ""
        Dim dtblWorksheetStructure As New DataTable
        Dim lErrorDataset As New DataSet
        Dim drWorksheetList() As DataRow

        Try
            ' In a sheet name, the trailing "$" tells the provider to read the whole worksheet.
            objCommand.CommandText = "SELECT * FROM [" & ExcelSheetName & "]"
            objDataAdapter.SelectCommand = objCommand
            objDataAdapter.SelectCommand.Connection = objConnection

            Dim lErrorSheetDataSet As New DataSet

            objConnection.Open()
            objDataAdapter.Fill(lErrorSheetDataSet, "ImportTable")
            objConnection.Close()

            ' The type of the first column decides which of the two Worksheet_Name filters runs.
            ' Because both filters name Worksheet_Name, a sheet without that column makes Select
            ' throw into the catch.
            If _
                lErrorSheetDataSet.Tables(0).Columns(0).DataType.ToString = "System.Double" Or _
                lErrorSheetDataSet.Tables(0).Columns(0).DataType.ToString = "System.Decimal" Or _
                lErrorSheetDataSet.Tables(0).Columns(0).DataType.ToString = "System.Int32" Or _
                lErrorSheetDataSet.Tables(0).Columns(0).DataType.ToString = "System.Int16" Or _
                lErrorSheetDataSet.Tables(0).Columns(0).DataType.ToString = "System.Int64" Then

                drWorksheetList = lErrorSheetDataSet.Tables(0).Select("ISNULL(Worksheet_Name,0) = 0 AND " &
                                                                      "ISNULL(Worksheet_Name,'') <> '' AND " &
                                                                      "ISNULL(Worksheet_Name,'') <> ''")

            Else

                drWorksheetList = lErrorSheetDataSet.Tables(0).Select("ISNULL(Worksheet_Name,'') = '' AND " &
                                                                      "ISNULL(Worksheet_Name,'') <> '' AND " &
                                                                      "ISNULL(Worksheet_Name,'') <> ''")

            End If
            ' Only when the filter matches no rows is the sheet read again into the caller's
            ' dataset. Any matched row rejects the file.
            If drWorksheetList.Length = 0 Then
                objCommand.CommandText = "SELECT * FROM [" & ExcelSheetName & "]"
                objDataAdapter.SelectCommand = objCommand
                objDataAdapter.SelectCommand.Connection = objConnection

                objConnection.Open()
                objDataAdapter.Fill(lDataset, "ImportTable")
                objConnection.Close()
            Else
                ExcelConnection = False
                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
            End If

        Catch ex As Exception
            ExcelConnection = False
            sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
        Finally
            objCommand.Dispose()
            ' The connection is closed again here so it is released even when Open or Fill throws.
            objConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Checks that the first ten sheet columns carry the expected names in order, ignoring case.
    ''' Every position is checked and all failures share one message. A sheet with fewer than ten
    ''' columns throws into the catch and gets the same message. An empty sheet or a dataset with no
    ''' table fails with InvalidDGVdata instead.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef lDataset As DataSet,
                                 ByRef dgvDetails As FMerge_DataGridViewEntry,
                                 ByRef iRow As Integer,
                                 ByRef sErrorMsg As String) As Boolean

        Try
            gf_Validate = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Names are compared by position, so a correctly named column in the
                            ' wrong place still fails.
                            If Not (.Columns(0).ColumnName.ToLower = "worksheet_name") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(1).ColumnName.ToLower = "original_acccode") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(2).ColumnName.ToLower = "original_accdesc") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(3).ColumnName.ToLower = "subsititue_debitbalcode") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(4).ColumnName.ToLower = "subsititue_debitbaldesc") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(5).ColumnName.ToLower = "subsititue_creditbalcode") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(6).ColumnName.ToLower = "subsititue_creditbaldesc") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(7).ColumnName.ToLower = "offset_acccode") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(8).ColumnName.ToLower = "offset_accdesc") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If
                            If Not (.Columns(9).ColumnName.ToLower = "groupby_l4code") Then
                                sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
                                gf_Validate = False
                            End If

                            ' The names are lower-cased whether or not the checks passed, giving
                            ' the spellings that gf_ImportFromExcelValidated uses in its row
                            ' lookups.
                            .Columns(0).ColumnName = .Columns(0).ColumnName.ToLower
                            .Columns(1).ColumnName = .Columns(1).ColumnName.ToLower
                            .Columns(2).ColumnName = .Columns(2).ColumnName.ToLower
                            .Columns(3).ColumnName = .Columns(3).ColumnName.ToLower
                            .Columns(4).ColumnName = .Columns(4).ColumnName.ToLower
                            .Columns(5).ColumnName = .Columns(5).ColumnName.ToLower
                            .Columns(6).ColumnName = .Columns(6).ColumnName.ToLower
                            .Columns(7).ColumnName = .Columns(7).ColumnName.ToLower
                            .Columns(8).ColumnName = .Columns(8).ColumnName.ToLower
                            .Columns(9).ColumnName = .Columns(9).ColumnName.ToLower

                        Else
                            sErrorMsg = resourcesError.GetString("InvalidDGVdata")
                            gf_Validate = False

                            Exit Function
                        End If
                    End With
                Else
                    sErrorMsg = resourcesError.GetString("InvalidDGVdata")
                    gf_Validate = False

                    Exit Function
                End If
            End With
        Catch ex As Exception
            sErrorMsg = resourcesError.GetString("InvalidIncorrectFile")
            gf_Validate = False


        End Try
    End Function

    ''' <summary>
    ''' Checks each line of the imported sheet and copies it into dtblWorking. A blank worksheet
    ''' name skips the line. Otherwise the name must appear in the group's worksheet listing, and
    ''' the original, debit and credit codes must be among the entity's account codes, plus the
    ''' offset code unless the worksheet is "TB". Errors are logged per cell and don't stop the
    ''' loop, so one pass reports every bad cell. Failing lines are still copied, but the False
    ''' result stops the caller from saving them.
    ''' </summary>
    Private Function gf_ImportFromExcelValidated(ByRef lExcelDataset As DataSet,
                                                 ByRef lWorksheetDataSet As DataSet,
                                                 ByRef tblTempErrorLog As DataTable,
                                                 ByRef lLevelFiveDataSet As DataSet,
                                                 ByRef dtblWorking As DataTable) As Boolean
        Dim sAccSource As String = ""
        Dim sErrorMsg As String = ""
        Dim drWorksheetList() As DataRow

        Dim i As Integer
        Dim row As DataRow
        Dim sWorksheetTab As String
        Try
            gf_ImportFromExcelValidated = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                'Import Task for Entity_ValidationTable

                                If IsDBStrNull(.Rows(i).Item("worksheet_name")) <> "" Then

                                    ' The name is trimmed, and its quotes doubled for the filter,
                                    ' before the listing lookup. The original trimmed value is
                                    ' what gets stored below.
                                    sWorksheetTab = Trim(.Rows(i).Item("worksheet_name"))
                                    sWorksheetTab = sWorksheetTab.Replace("'", "''")
                                    drWorksheetList = lWorksheetDataSet.Tables(0).Select("WorksheetDescription = '" & sWorksheetTab & "'")
                                    If drWorksheetList.Length = 0 Then
                                        sErrorMsg = resourcesError.GetString("ErrTBRuleRecord")
                                        ' Sheet row numbers are i + 2, because the header is row 1
                                        ' and i starts at 0. The first data line, i = 0, is
                                        ' therefore reported at A2.
                                        gf_assignErrorLogTemp(tblTempErrorLog, 1, i + 2, "TB_Converting_Rule", sErrorMsg)
                                        gf_ImportFromExcelValidated = False
                                    End If

                                    sAccSource = IsDBStrNull(.Rows(i).Item("original_acccode"))
                                    ' The numbers 2, 4, 6 and 8 are the sheet columns B, D, F and
                                    ' H that hold the original, debit, credit and offset codes.
                                    If gf_CheckL5Code(lLevelFiveDataSet, tblTempErrorLog, sAccSource, 2, i) = False Then gf_ImportFromExcelValidated = False

                                    sAccSource = IsDBStrNull(.Rows(i).Item("subsititue_debitbalcode"))
                                    If gf_CheckL5Code(lLevelFiveDataSet, tblTempErrorLog, sAccSource, 4, i) = False Then gf_ImportFromExcelValidated = False

                                    sAccSource = IsDBStrNull(.Rows(i).Item("subsititue_creditbalcode"))
                                    If gf_CheckL5Code(lLevelFiveDataSet, tblTempErrorLog, sAccSource, 6, i) = False Then gf_ImportFromExcelValidated = False

                                    ' "TB" lines, in any case, carry no offset account, so their
                                    ' offset code is neither checked nor copied.
                                    If sWorksheetTab.ToUpper <> "TB" Then
                                        sAccSource = IsDBStrNull(.Rows(i).Item("offset_acccode"))
                                        If gf_CheckL5Code(lLevelFiveDataSet, tblTempErrorLog, sAccSource, 8, i) = False Then gf_ImportFromExcelValidated = False
                                    End If

                                    row = dtblWorking.NewRow
                                    row("Worksheet_Name") = Trim(IsDBStrNull(.Rows(i).Item("worksheet_name")))
                                    row("Original_AccCode") = Trim(IsDBStrNull(.Rows(i).Item("original_acccode")))
                                    row("Subsititue_DebitBalCode") = Trim(IsDBStrNull(.Rows(i).Item("subsititue_debitbalcode")))
                                    row("Subsititue_CreditBalCode") = Trim(IsDBStrNull(.Rows(i).Item("subsititue_creditbalcode")))

                                    If sWorksheetTab.ToUpper <> "TB" Then
                                        row("Offset_AccCode") = Trim(IsDBStrNull(.Rows(i).Item("offset_acccode")))
                                    Else
                                        ' The offset for TB lines is stored as 0, which the string
                                        ' column holds as "0", and gs_AssignImportDatatoDGV puts
                                        ' that into the rule grid.
                                        row("Offset_AccCode") = 0
                                    End If

                                    Try 'to check the value of groupby_l4code 
                                        ' Only "yes" or "true", trimmed and in any case, count as
                                        ' group-by. Any other value, or an error reading it, gives
                                        ' False.
                                        If Trim(IsDBStrNull(.Rows(i).Item("groupby_l4code"))).ToLower = "yes" Or Trim(IsDBStrNull(.Rows(i).Item("groupby_l4code"))).ToLower = "true" Then
                                            row("GroupBy_L4Code") = True
                                        Else
                                            row("GroupBy_L4Code") = False
                                        End If
                                    Catch ex As Exception
                                        row("GroupBy_L4Code") = False
                                    End Try
                                    dtblWorking.Rows.Add(row)


                                End If
                            Next
                        End If 'end if of lExcelDataset.Tables(0).Rows.Count > 0 
                    End With
                End If 'end if of lExcelDataset.Tables.Count > 0 
            End With
        Catch ex As Exception
            gf_ImportFromExcelValidated = False
        End Try
    End Function

    ''' <summary>
    ''' Adds one row to the error log. Its Index is the next number after the existing rows, and its
    ''' ErrorLink is an Excel HYPERLINK formula that jumps to the failing cell on the named sheet.
    ''' The column letter is Chr(64 + icolumn), so the mapping holds for columns 1 to 26.
    ''' </summary>
    Private Function gf_assignErrorLogTemp(ByRef tblTempErrorLog As DataTable, ByRef icolumn As Integer, ByRef intDgvRow As Integer, ByRef worksheetName As String, ByRef sErrorMsg As String) As Boolean
        Dim dtRow As DataRow
        Dim xlErrorUrl As String

        Try
            'update temp datatable
            dtRow = tblTempErrorLog.NewRow

            dtRow("Index") = tblTempErrorLog.Rows.Count + 1
            ' For column 4 and row 5 on TB_Converting_Rule, the link targets
            ' 'TB_Converting_Rule'!D5 and shows "TB_Converting_Rule!D5".
            xlErrorUrl = "=HYPERLINK(""#""&CELL(""address"",'" & worksheetName & "'!" & Chr(64 + icolumn) & intDgvRow & "),""" & worksheetName & "!" & Chr(64 + icolumn) & intDgvRow & """)"

            dtRow("ErrorLink") = xlErrorUrl
            dtRow("ErrorMsg") = sErrorMsg
            tblTempErrorLog.Rows.Add(dtRow)

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            gf_assignErrorLogTemp = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Logs MissingL5Code and returns False when the code isn't an AccSource in the entity's
    ''' account codes. An empty account-code table skips the check and returns True. A blank code is
    ''' looked up as an empty string like any other value.
    ''' </summary>
    Private Function gf_CheckL5Code(ByRef lLevelFiveDataSet As DataSet,
                                    ByRef tblTempErrorLog As DataTable,
                                    ByRef sAccSource As String,
                                    ByRef iCol As Integer,
                                    ByRef iRow As Integer) As Boolean
        Dim drWorksheetList() As DataRow
        Dim sAccSource2 As String

        Try
            gf_CheckL5Code = True
            With lLevelFiveDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The code is trimmed and its quotes are doubled so that codes
                            ' containing an apostrophe still form a valid filter.
                            sAccSource2 = Trim(sAccSource) 'handle codes has ' character
                            sAccSource2 = sAccSource2.Replace("'", "''")
                            drWorksheetList = .Select("AccSource = '" & sAccSource2 & "'")
                            If drWorksheetList.Length = 0 Then
                                ' The row is reported as iRow + 2, with the same
                                ' header-and-zero-base offset as the worksheet-name error.
                                gf_assignErrorLogTemp(tblTempErrorLog, iCol, iRow + 2, "TB_Converting_Rule", resourcesError.GetString("MissingL5Code"))
                                gf_CheckL5Code = False
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckL5Code = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the collected errors into a new sheet named "Error" at the end of the imported
    ''' workbook and saves it in place. Nothing happens when the log is empty. Excel is shut down on
    ''' both success and failure.
    ''' </summary>
    Private Sub gf_AssignErrorLogWorksheet(ByRef tblTempErrorLog As DataTable, ByRef strImportPath As String)
        Dim xlApp As Excel.Application = Nothing
        Dim xlWorkBookError As Excel.Workbook = Nothing
        Try
            If tblTempErrorLog.Rows.Count > 0 Then
                Dim SfgrdFileExport As New SaveFileDialog
                Dim xSheetError As Excel.Worksheet
                Dim sPageSetupname As String
                Dim xlWorkSheet1 As Excel.Worksheet
                xlApp = CreateObject("Excel.Application")
                xlWorkBookError = xlApp.Workbooks.Open(strImportPath)
                ' The added sheet is then looked up by the name Sheet1. This relies on the
                ' workbook not already having a sheet of that name, as exported templates rename
                ' theirs to TB_Converting_Rule.
                xlWorkBookError.Sheets.Add(After:=xlWorkBookError.Worksheets(xlWorkBookError.Worksheets.Count))
                xSheetError = xlWorkBookError.Sheets("Sheet1")
                xSheetError.Name = "Error"
                xSheetError.Cells(1, 1) = "Index"
                xSheetError.Cells(1, 2) = "Error Link"
                xSheetError.Cells(1, 3) = "Error Message"
                xlWorkBookError.Activate()
                xSheetError.Activate()

                xSheetError.Range("A2").Select()
                xlApp.ActiveWindow.FreezePanes = True

                xlWorkSheet1 = xlWorkBookError.Sheets("Error")
                xlWorkSheet1.Tab.ColorIndex = 3
                xlWorkSheet1.Select()
                ' Columns A to C get a width of 100 here, but the autofit in gf_ExportErrorLog
                ' resizes them afterwards.
                xlWorkSheet1.Range("A1", "C1").ColumnWidth = 100

                ' gf_ExportErrorLog clears the sheet and rewrites the headers along with the rows,
                ' so the header cells written above are replaced.
                gf_ExportErrorLog(tblTempErrorLog, xlWorkSheet1)
                SfgrdFileExport.CheckFileExists = True 'this is for check if new export file is exists or not
                xlApp.DisplayAlerts = False

                sPageSetupname = xlWorkBookError.Path
                ' As in the import, workbooks opened from an "http" path are saved in place and
                ' local ones with SaveAs to the same path.
                If Not sPageSetupname.Contains("http") Then
                    xlWorkBookError.SaveAs(strImportPath)
                Else
                    xlWorkBookError.Save()
                End If

                xlApp.DisplayAlerts = True
                gf_KillExcelProcess(xlApp, xlWorkBookError)
            End If

        Catch ex As Exception
            gf_KillExcelProcess(xlApp, xlWorkBookError)
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the error log to the sheet. It clears the sheet, puts bold headers on row 1, writes
    ''' one error per row from row 2 with a running index from 1, and autofits the three columns.
    ''' Exceptions are swallowed.
    ''' </summary>
    Private Function gf_ExportErrorLog(ByRef tblTempErrorLog As DataTable, ByRef xlWorkSheetError As Excel.Worksheet) As Boolean
        Dim i, j, intMatchIndex As Integer

        Try
            'Clear existing content in xlWorkSheetError
            With xlWorkSheetError
                .Cells.ClearContents()

                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"

                .Rows(1).Font.Bold = True
            End With

            intMatchIndex = 1

            With tblTempErrorLog
                For i = 0 To .Rows.Count - 1
                    ' ErrorLink is written as text starting with "=", which Excel takes as a
                    ' formula, so the cell becomes a clickable link to the failing cell.
                    xlWorkSheetError.Cells(i + 2, 1) = intMatchIndex + i
                    xlWorkSheetError.Cells(i + 2, 2) = .Rows(i).Item("ErrorLink")
                    xlWorkSheetError.Cells(i + 2, 3) = .Rows(i).Item("ErrorMsg")


                Next i

                xlWorkSheetError.Range("A1", "C" & .Rows.Count.ToString).WrapText = False
            End With

            For j = 0 To 2
                ' Autofit runs after all rows are written, so each width fits the longest link or
                ' message.
                xlWorkSheetError.Columns(j + 1).autofit()
            Next

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Copies the validated lines into the rule grid that the setup helper laid out, one grid row
    ''' per line with a worksheet name. Each code cell gets the code both as Value and as Tag. The
    ''' worksheet cell shows the name and keeps Fin_WorksheetNameCode from the listing in its Tag,
    ''' or "0" when the name isn't found. The column names used here must exist in that grid, and
    ''' errors are swallowed.
    ''' </summary>
    Private Sub gs_AssignImportDatatoDGV(ByRef dtblWorking As DataTable,
                                         ByRef dgvRuleSetupDetails As FMerge_DataGridViewEntry,
                                         ByRef lWorksheetDataSet As DataSet)

        Dim drRow() As DataRow
        Dim worksheetList As String
        Dim iDgvRow As Integer
        Dim sValue As String = ""
        Dim sWorksheetname As String
        Try
            With dtblWorking
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        If IsDBStrNull(dtblWorking.Rows(iRow).Item("Worksheet_Name")) <> "" Then
                            dgvRuleSetupDetails.Rows.Add()
                            iDgvRow = dgvRuleSetupDetails.Rows.Count - 1
                            sWorksheetname = Trim(IsDBStrNull(dtblWorking.Rows(iRow).Item("Worksheet_Name")))
                            sValue = "0"
                            worksheetList = ""
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("WorksheetNameCode").Value = sWorksheetname
                            sWorksheetname = sWorksheetname.Replace("'", "''")
                            drRow = lWorksheetDataSet.Tables(0).Select("WorksheetDescription = '" & sWorksheetname & "'")
                            If drRow.Length > 0 Then
                                sValue = drRow(0)("Fin_WorksheetNameCode")
                            End If

                            ' The Tag carries the worksheet key while the cell shows the
                            ' description, so the save can store the key.
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("WorksheetNameCode").Tag = sValue
                            worksheetList = Trim(IsDBStrNull(dtblWorking.Rows(iRow).Item("Original_AccCode")))
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("AccCode").Value = worksheetList
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("AccCode").Tag = worksheetList
                            worksheetList = Trim(IsDBStrNull(dtblWorking.Rows(iRow).Item("Subsititue_DebitBalCode")))
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("DebitBalCode").Value = worksheetList
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("DebitBalCode").Tag = worksheetList
                            worksheetList = Trim(IsDBStrNull(dtblWorking.Rows(iRow).Item("Subsititue_CreditBalCode")))
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("CreditBalCode").Value = worksheetList
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("CreditBalCode").Tag = worksheetList
                            worksheetList = Trim(IsDBStrNull(dtblWorking.Rows(iRow).Item("Offset_AccCode")))
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("OffsetAccCode").Value = worksheetList
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("OffsetAccCode").Tag = worksheetList

                            ' The group-by value was stored as a Boolean in a string column, so
                            ' CBool turns "True" or "False" back into a Boolean.
                            dgvRuleSetupDetails.Rows(iDgvRow).Cells("GroupAccCode").Value = CBool(IsDBStrNull(dtblWorking.Rows(iRow).Item("GroupBy_L4Code")))
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the entity's rules for the chosen period with the imported grid inside one
    ''' transaction. An existing rule for that exact period is deleted through the setup helper and
    ''' then saved again. Otherwise the rule is just saved. Success sets the row to "Completed." at
    ''' 100. Any failure rolls back, shows ErrOccurOverwrite and returns False.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sEntityCode As String,
                                   ByRef cboPeriod As FMerge_LookUp,
                                   ByRef dgvDetail As FMerge_DataGridViewEntry,
                                   ByRef iRowIndex As Integer,
                                   ByRef dgvRuleSetupDetails As FMerge_DataGridViewEntry,
                                   ByRef sRuleCode As String,
                                   ByRef sDescription As String) As Boolean

        Dim sL5CodeVersion As String
        Dim strsql As String
        Dim dsData As DataSet
        Dim bTransBegun As Boolean = False

        Try
            sL5CodeVersion = "0"
            dsData = New DataSet
            ' The existing rule code for this exact period is fetched before the transaction
            ' begins. Code "0" means there is nothing to delete.
            strsql = "SELECT Fin_ConvertingRuleCode FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId &
                     "' AND       EntityCode = '" & sEntityCode &
                     "' AND       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strsql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sL5CodeVersion = .Rows(0)("Fin_ConvertingRuleCode")
                        End If
                    End With
                End If
            End With

            ' bTransBegun records that the transaction was opened, so the catch rolls back only a
            ' transaction that exists.
            clsConnection.gf_BeginTrans()
            bTransBegun = True
            'remove the old rules if any
            If sL5CodeVersion <> "0" Then

                ' The old rule and its lines are deleted first. If the delete fails, the save is
                ' skipped and the transaction rolled back, so the old rule stays intact.
                If pclsConvertingRuleSetup.gf_DeleteRecord(sL5CodeVersion, True, False, "M_ConvertingRule_Setup") = True Then

                    ' The same rule code and description are saved again from the imported grid,
                    ' so a re-import keeps the identity the rule had before.
                    If pclsConvertingRuleSetup.gf_SaveRecord("", dgvRuleSetupDetails,
                                                              sEntityCode, cboPeriod,
                                                              sRuleCode, sDescription,
                                                              "", True,
                                                              "M_ConvertingRule_Setup") = True Then

                        clsConnection.gf_CommitTrans()
                        gf_SaveRecord = True
                        With dgvDetail
                            .Rows(iRowIndex).Cells("Status").Value = "Completed. "
                            .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                            .Rows(iRowIndex).Cells("Progress").Value = 100
                        End With
                    Else
                        clsConnection.gf_RollbackTrans()
                        With dgvDetail
                            .Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("ErrOccurOverwrite")
                            .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.Beige
                            .Rows(iRowIndex).Cells("Progress").Value = 0
                        End With
                    End If
                Else
                    clsConnection.gf_RollbackTrans()
                    With dgvDetail
                        .Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("ErrOccurOverwrite")
                        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.Beige
                        .Rows(iRowIndex).Cells("Progress").Value = 0
                    End With
                End If
            Else
                If pclsConvertingRuleSetup.gf_SaveRecord("", dgvRuleSetupDetails,
                                                        sEntityCode, cboPeriod,
                                                        sRuleCode, sDescription,
                                                        "", True,
                                                        "M_ConvertingRule_Setup") = True Then

                    clsConnection.gf_CommitTrans()
                    gf_SaveRecord = True

                    With dgvDetail
                        .Rows(iRowIndex).Cells("Status").Value = "Completed. "
                        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                        .Rows(iRowIndex).Cells("Progress").Value = 100
                    End With
                Else
                    clsConnection.gf_RollbackTrans()
                    With dgvDetail
                        .Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("ErrOccurOverwrite")
                        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.Beige
                        .Rows(iRowIndex).Cells("Progress").Value = 0
                    End With
                End If
            End If
        Catch ex As Exception
            ' An exception after BeginTrans undoes the delete and the save together. An exception
            ' before it has nothing to roll back.
            If bTransBegun Then clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
            With dgvDetail
                .Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("ErrOccurOverwrite")
                .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.Beige
                .Rows(iRowIndex).Cells("Progress").Value = 0
            End With
        End Try
    End Function

    ''' <summary>
    ''' Updates one row's progress. A value of 100 marks the row "Completed." in green at 100. Any
    ''' other value is added to the current progress with status "Processing...", so three calls
    ''' with 25 bring the row to 75.
    ''' </summary>
    Private Function gf_ProgressBarHandle(ByRef dgvDetails As FMerge_DataGridViewEntry,
                                          ByRef iRow As Integer,
                                          ByRef iProgress As Double) As Boolean
        Try
            With dgvDetails
                If iProgress = 100 Then
                    .Rows(iRow).Cells("Status").Value = "Completed. "
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.LimeGreen
                    .Rows(iRow).Cells("Progress").Value = 100
                Else
                    .Rows(iRow).Cells("Status").Value = "Processing..."
                    ' The increment is added to what the cell already holds, so callers must reset
                    ' Progress to 0 before a run, as export and import do.
                    .Rows(iRow).Cells("Progress").Value += iProgress
                End If
                ' DoEvents lets the grid repaint between the long database and Excel steps, so
                ' progress shows while the loop is still running.
                Application.DoEvents()
            End With
        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Checks whether the user's group may save to or delete from the TBConverter form. blnIsSave
    ''' True checks the save right and False checks the delete right. Any error is reported through
    ''' the shared handler and denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("TBConverter", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("TBConverter", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
