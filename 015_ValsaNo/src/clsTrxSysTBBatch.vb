' Manages named batches of entities for exporting system trial balance data to Excel, and runs the
' export itself. The form's lookups and entity grid are set up first; gf_dgvInitialize adds the
' FileName, Progress, Status, Select and ProcessType columns that every later grid method looks up
' by name, so it must run before them. A batch is saved in one transaction: the old batch is
' deleted, then one main record and one detail record per ticked row are inserted. Retrieving a
' batch ticks its entities again. Export walks the ticked rows, rebuilds the shared dtExportMain
' from Trx_TBImport for each one, and hands lDSExport to a report export. The workbook is then
' reopened through Excel interop to format it.
Imports FMergeBusiness
Imports MelbeTor
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop


''' <summary>
''' The empty base overrides are not where the work happens. The real work is in overloads that take
''' the form's controls by reference and write results straight into them.
''' </summary>
Public Class clsTrxSysTBBatch
    Inherits clsData

    ''' <summary>
    ''' Supplies the fiscal period text that goes into default export file names.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Copied from clsData.TransactionYearType during form setup and shown in lblPeriod.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Supplies the entity short description used as the start of a default export file name.
    ''' </summary>
    Dim pclsCommon As New clsCommon
    ''' <summary>
    ''' This dataset is passed whole to the report export, so whatever dtExportMain holds at that
    ''' moment is what gets exported.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' dtExportMain lives inside lDSExport and is reused for every exported row. gf_ClearDatatable
    ''' empties and rebuilds it before each fill.
    ''' </summary>
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")

    ''' <summary>
    ''' Required by clsData. A VB function with no body returns its type's default, so these Boolean
    ''' overrides return False and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#Region "User Define Function"

    ''' <summary>
    ''' Sets up the entity, group and batch lookups for the current group, shows the transaction
    ''' year type, and fills the period lookup. All three SQL lookups return their Description
    ''' column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            With cboEntity
                'cbo entity
                .ConnectionString = clsConnection.strConnection
                ' History rows can repeat an entity, so the GROUP BY in the where clause collapses
                ' them to one row per entity code and description. SubGroup_Code is nulled to an
                ' empty string.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY is placed in WhereClause so it comes after the WHERE filter on the
                ' group id.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" & _
                             " FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON" & _
                             " M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup='True' in the current group are offered as groups.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT leaves one entry per batch name, even though a batch has many rows in
                ' Trx_SysTB_Batch_Main.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description" & _
                             " FROM Trx_SysTB_Batch_Main WITH (NOLOCK)"
                ' The ORDER BY travels inside WhereClause here, and OrderBy is not set for this
                ' lookup.
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'" & _
                               " ORDER BY BatchName"
                .ReturnValue = "Description"
                ' The batch text is used directly as the batch name when saving and retrieving,
                ' including names not yet in the table.
                .AllowTextValidating = False
            End With
            lblPeriod.Text = pgTransactionYearType
            ' The period lookup is filled by the shared helper with an empty second argument.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
        Catch ex As Exception
            ' Any setup error goes to the shared handler with its flag set to True.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears the progress bar, status text and status colour on every grid row so a new run starts
    ''' blank.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim iRecord As Integer

            If dgvSummary.Rows.Count > 0 Then
                For iRecord = 0 To dgvSummary.Rows.Count - 1
                    ' The Progress and Status cells only exist after gf_dgvInitialize has inserted
                    ' columns from index 8 onward. This guard skips rows while the grid has only
                    ' its bound columns.
                    If dgvSummary.Columns.Count > 8 Then
                        With dgvSummary.Rows.Item(iRecord)
                            .Cells("Progress").Value = 0
                            .Cells("Status").Style.BackColor = Color.White
                            dgvSummary.Rows.Item(iRecord).Cells("Status").Value = ""
                        End With
                    End If

                Next
            End If
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Loads the entities of the current group and the given entity type through
    ''' Finproc_M_Entity_MainSelect and binds them sorted to the grid. It hides key columns,
    ''' relabels the visible ones, and appends five unbound working columns at indices 8 to 12.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef IEntityType As Integer) As Boolean
        Try
            Dim ds As DataSet
            Dim sqlGroup As New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim sqlEntity As New System.Data.SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim sStoreProcedure As String = "Finproc_M_Entity_MainSelect"
            sqlGroup.Value = clsData.GroupId
            sqlEntity.Value = IEntityType
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProcedure, sqlGroup, sqlEntity)
            Dim dt As New DataTable
            With ds
                If .Tables.Count > 0 Then

                    ' Clone gives an empty table with the same schema. It is replaced on the next
                    ' lines by the sorted copy whenever a result table exists.
                    dt = .Tables(0).Clone

                    ' Sorting a DataView and calling ToTable yields a new table in that order, so
                    ' grid rows run by Description, then GroupName.
                    Dim dv As New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dt = dv.ToTable("")
                End If
            End With

            ' If the procedure returned no table, ds.Tables(0) below throws. The catch then ends
            ' the method with the grid left cleared.
            dgvSummary.Columns.Clear()

            With dgvSummary
                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Refresh()

                ' The grid ends up bound to the sorted copy, and the column settings below apply
                ' to that binding.
                .DataSource = dt
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"
                .Columns("IsGroup").Width = 30
                .Columns("EntityType").Width = 40
                .Columns("GroupName").Width = 90
                .Columns("Description").Width = 130

                .Columns("Description").ReadOnly = True
                .Columns("GroupName").ReadOnly = True
                .Columns("EntityType").ReadOnly = True

                ' Inserting at 8 assumes the bound table has at least eight columns, as the eight
                ' bound names used above require. The later methods find these cells by Name, so
                ' the names must not change.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                .Columns(8).Width = 100

                ' Gets 0 from gf_IntializeForm, 25 at the start of a row's export and 100 on
                ' success.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).Width = 40
                .Columns(9).ReadOnly = True

                ' Export writes messages here. Green marks success and light yellow marks an
                ' error.
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).Width = 90
                .Columns(10).ReadOnly = True

                ' Ticked rows are the ones saved into a batch, validated and exported.
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                ' The width is the header length times 3. For "Select" that is 6 × 3 = 18.
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 3
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False

                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(12).HeaderText = "Process Type"
                .Columns(12).Name = "ProcessType"
                .Columns(12).Width = 60

                ' This replaces the width of 40 set earlier, so the entity type column ends at 90.
                .Columns("EntityType").Width = 90
                ' ProcessType and IsGroup are kept in the grid but hidden from the user.
                .Columns(12).Visible = False
                .Columns("IsGroup").Visible = False
            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Replaces a batch inside one transaction. If the name exists, a delete audit entry is written
    ''' and Finproc_Trx_SysTB_Batch_Delete removes it. If any row is ticked, an insert audit entry
    ''' is written, the main record is inserted, and each ticked row gets a detail record. An audit
    ''' failure rolls back and returns False. Any exception rolls back, reports, and returns False.
    ''' With no ticked row the batch is simply removed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As String, ByRef strBatchName As String, ByRef sFormName As String) As Boolean
        Try
            Dim iCount As Integer
            Dim sqlGroup As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlImportLocation As New System.Data.SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim sqlBatchName As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sqlLoginId As New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim sqlImportResultID As System.Data.SqlClient.SqlParameter
            Dim sStoreProcedure As String
            Dim iRow As Integer

            ' Its direction is set to Output just before the main insert. The new main record's
            ' code it then holds is copied into @Fin_SysTB_Code for each detail row.
            sqlImportResultID = New System.Data.SqlClient.SqlParameter("@Fin_SysTB_CodeReturnCode", SqlDbType.Int)

            sStoreProcedure = "Finproc_Trx_SysTB_Batch_Delete"

            clsConnection.gf_BeginTrans()

            sqlGroup.Value = clsData.GroupId
            sqlBatchName.Value = strBatchName

            ' gf_RetrieveDeleteRecord returns 1 only when at least one main record already has
            ' this name in the current group. So the delete audit entry is written only for real
            ' deletions.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If


            ' The delete runs whether or not the batch existed, with the same group and batch name
            ' parameters that are reused for the main insert.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, sqlGroup, sqlBatchName)

            ' The loop stops at the first ticked row, so iCount ends at 0 or 1 and serves only as
            ' a flag.
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With


            If iCount <> 0 Then


                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sStoreProcedure = "Finproc_Trx_SysTB_Batch_MainInsert"

                sqlImportLocation.Value = txtImportLocation
                sqlLoginId.Value = clsData.LoginId
                sqlImportResultID.Direction = ParameterDirection.Output

                ' The main insert receives group, directory, batch name, login id and the output
                ' parameter. Its generated code must be filled in before the detail loop reads it.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, sqlGroup, sqlImportLocation, sqlBatchName, sqlLoginId, sqlImportResultID)

                Dim sqlImportData As New System.Data.SqlClient.SqlParameter("@Fin_SysTB_Code", SqlDbType.Int)

                Dim sqlEntity As New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim sqlFileName As New System.Data.SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)
                sStoreProcedure = "Finproc_Trx_SysTB_Batch_DetailInsert"

                ' The value is copied once. Every detail row of this save therefore points at the
                ' same main record.
                sqlImportData.Value = sqlImportResultID.Value


                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            If .Rows(iRow).Cells("Select").Value = True Then

                                ' A detail row stores the entity's code and its file name, with
                                ' the file name passed through IsDBStrNull.
                                sqlEntity.Value = .Rows.Item(iRow).Cells("Fin_Entity_Main_Code").Value
                                sqlFileName.Value = clsExtended.IsDBStrNull(.Rows.Item(iRow).Cells("FileName").Value)


                                ' One detail insert per ticked row. The same three parameter
                                ' objects are reused with new values on each call.
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, sqlImportData, sqlEntity, sqlFileName)

                            End If
                        Next
                    End If
                End With

            End If

            ' Reached only when every step succeeded. Only here do the delete and the inserts take
            ' effect together.
            clsConnection.gf_CommitTrans()

            gf_SaveRecord = True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order, and the first failure marks its control and returns False. With
    ''' sType "Save" the batch name is checked first. The location is checked by the other overload.
    ''' With "Process" the folder must also exist. Then a period and at least one ticked row are
    ''' required.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef btnBrowse As Button, Optional ByVal sType As String = "Save") As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' 255 matches the size of the @BatchName and @DefaultDirectory parameters used
                ' when saving.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The overload clears ErrorProvider again. This is harmless because every earlier
            ' check exits as soon as it marks an error.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If sType = "Process" Then
                ' For processing, the typed location must also be an existing directory according
                ' to System.IO. The error is shown on the browse button rather than the text box.
                If Not System.IO.Directory.Exists(txtImportLocation.Text) Then
                    ErrorProvider.SetError(btnBrowse, clsError.resourcesError.GetString("DirectoryErr"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            Dim iCount As Integer = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        ' CBool turns an unset checkbox cell (Nothing) into False, so untouched
                        ' rows count as unticked.
                        If CBool(.Rows(iRow).Cells("Select").Value) = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Rejects a blank location, focusing the box, or a folder that CheckFolderExists reports
    ''' missing. Each case places its message on the text box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return False
            ElseIf clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row has a file name or is ticked. It returns False for an empty
    ''' grid, when no row qualifies, or on any exception.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For irow As Integer = 0 To .Rows.Count - 1
                        With .Rows(irow)
                            If clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Or _
                               .Cells("Select").Value = True Then
                                Return True
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch through Finproc_Trx_SysTB_Batch_Select. With
    ''' bIsValidatedData True it only reports whether the batch has rows and leaves the controls
    ''' alone. Otherwise it reports the result through bBatchValidate. For a found batch it copies
    ''' the name and directory back, ticks the grid rows whose entity is in the batch, and hides the
    ''' rest. When nothing is found the grid is left unchanged.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef chkAll As CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            'retrieve record
            Dim sqlGroup As New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim sqlBatchName As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sStoreProcedure As String
            Dim dsSearch As DataSet
            Dim dtTable As DataTable
            Dim drDetail() As DataRow
            Dim iRowCnt As Integer

            sStoreProcedure = "Finproc_Trx_SysTB_Batch_Select"

            sqlGroup.Value = clsData.GroupId
            sqlBatchName.Value = cboBatch.Text

            dsSearch = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProcedure, sqlGroup, sqlBatchName)

            If bIsValidatedData = True Then
                With dsSearch
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End With
            End If

            With dsSearch
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtTable = dsSearch.Tables(0)

                        ' A found batch clears both "all" checkboxes, since the ticks now come
                        ' from the stored batch.
                        If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        ' bBatchValidate is ByRef, so the caller's flag is reset whenever the
                        ' batch is not found.
                        If bBatchValidate Then bBatchValidate = False
                    End If
                Else
                    If bBatchValidate Then bBatchValidate = False
                End If
            End With

            With dgvDetail
                If .Rows.Count > 0 Then

                    If dsSearch.Tables(0).Rows.Count > 0 Then

                        ' The name and directory come from the first result row only.
                        cboBatch.Text = dsSearch.Tables(0).Rows(0).Item("BatchName")
                        txtImportLocation.Text = clsExtended.IsDBStrNull(Trim(CStr(dsSearch.Tables(0).Rows(0).Item("DefaultDirectory"))))

                        For iRowCnt = 0 To .Rows.Count - 1
                            ' The filter compares EntityCode numerically with the grid's entity
                            ' code. For entity 12 the expression is "EntityCode=12", and the first
                            ' match supplies the file name.
                            drDetail = dsSearch.Tables(0).Select("EntityCode=" & .Rows(iRowCnt).Cells("Fin_Entity_Main_Code").Value & "")
                            If drDetail.Length > 0 Then
                                .Rows.Item(iRowCnt).Cells("FileName").Value = Trim(clsExtended.IsDBStrNull(drDetail(0).Item("FileName")))
                                .Rows.Item(iRowCnt).Cells("Select").Value = True
                            Else
                                ' Rows outside the batch lose any file name and tick left from an
                                ' earlier batch.
                                .Rows.Item(iRowCnt).Cells("FileName").Value = ""
                                .Rows.Item(iRowCnt).Cells("Select").Value = False
                            End If

                        Next
                    End If
                End If
            End With

            ' Only for a found batch, unticked rows are hidden so the grid shows just the batch
            ' members.
            If dsSearch.Tables(0).Rows.Count > 0 Then

                For iRowCnt = 0 To dgvDetail.RowCount - 1

                    If dgvDetail.Rows.Item(iRowCnt).Cells("Select").Value = False Then
                        dgvDetail.Rows.Item(iRowCnt).Visible = False
                    Else
                        dgvDetail.Rows.Item(iRowCnt).Visible = True

                    End If
                Next

            End If


        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Exports each ticked row to an .xls file in strImportLocation and reports per row in the
    ''' grid. First every row's status, colour and progress are reset. Each ticked row is scrolled
    ''' into view and given a file name. It is skipped with a yellow message if the file exists and
    ''' overwrite is off, or if the file cannot be opened. Otherwise it is exported and audited,
    ''' then marked green at 100, or yellow if an error message replaced "Processing...".
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                            ByRef strImportLocation As String, _
                            ByRef chkAllowOverwrite As CheckBox, _
                            ByRef sFormName As String) As Boolean

        Dim irow As Integer
        Dim sEntity As String
        Dim sEntityDesc As String
        Dim sExportFileName As String
        Dim IsExportS As Boolean
        Dim sError As String = ""

        IsExportS = True

        Try

            With dgvDetail
                If .Rows.Count > 0 Then
                    For irow = 0 To .Rows.Count - 1

                        .Rows(irow).Cells("Status").Value = ""
                        .Rows(irow).Cells("Progress").Value = 0
                        .Rows(irow).Cells("Status").Style.BackColor = Color.White

                    Next

                    For irow = 0 To .Rows.Count - 1
                        If .Rows(irow).Cells("Select").Value = True Then
                            .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(irow)
                            sEntity = .Rows(irow).Cells("Fin_Entity_Main_Code").Value
                            sEntityDesc = ""
                            sEntityDesc = pclsCommon.gf_RetrieveEntityShortDesc(sEntity)

                            ' A blank file name cell produces the default name. It is built as
                            ' short description, " - System TB ", current year, "_", then the
                            ' fiscal period text.
                            If .Rows(irow).Cells("FileName").Value = "" Then
                                sExportFileName = sEntityDesc & " - System TB " & clsData.CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
                            Else
                                ' A stored name keeps only the text before its first dot. For
                                ' example, "Acme.Q1.xls" becomes "Acme", and ".xls" is added again
                                ' when the path is built.
                                Dim sFileParts() As String = .Rows(irow).Cells("FileName").Value.Split(New Char() {"."c})
                                sExportFileName = sFileParts(0)
                            End If
                            ' The helper receives the name to strip characters that are not
                            ' allowed in file names, and the resulting name is used for every path
                            ' below.
                            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sExportFileName)

                            If System.IO.File.Exists(strImportLocation & "\" & sExportFileName & ".xls") Then
                                If chkAllowOverwrite.Checked = False Then
                                    ' Type 6 is the only type gf_ExcelTemplateValidate acts on. It
                                    ' writes the message into Status and colours it light yellow.
                                    gf_ExcelTemplateValidate(dgvDetail, irow, 6, clsError.resourcesError.GetString("NTFSNoOverWriteExcel"))
                                    IsExportS = False
                                End If
                            End If

                            If IsExportS = True Then
                                Try
                                    If System.IO.File.Exists(strImportLocation & "\" & sExportFileName & ".xls") Then

                                        ' A FileStream opened with only a FileMode asks for read
                                        ' and write access. It throws when another process holds
                                        ' the file, which sends the row to the "is open" message.
                                        Dim fs As New System.IO.FileStream(strImportLocation & "\" & sExportFileName & ".xls", IO.FileMode.Open)
                                        fs.Close()
                                    End If
                                Catch ex As Exception
                                    sError = "Error - File " & sExportFileName & " is open. Please close it."
                                    gf_ExcelTemplateValidate(dgvDetail, irow, 6, sError)

                                    IsExportS = False
                                End Try

                            End If
                            If IsExportS = True Then
                                sEntity = .Rows(irow).Cells("Fin_Entity_Main_Code").Value
                                .Rows(irow).Cells("Status").Value = "Processing..."
                                ' Progress was reset to 0 above, so this sets it to 25 while the
                                ' export runs.
                                .Rows(irow).Cells("Progress").Value = .Rows.Item(irow).Cells("Progress").Value + 25

                                ' Lets the grid repaint the new status and progress before the
                                ' long export call blocks the UI thread.
                                Application.DoEvents()
                                If gf_ExportSystemTB(cboPeriod, sEntity, dgvDetail, irow, strImportLocation, sExportFileName) = False Then
                                    IsExportS = False
                                End If

                                If IsExportS = True Then
                                    ' gf_ExportSystemTB reports problems by overwriting Status. If
                                    ' the text is still "Processing...", no error message was
                                    ' written and the export is audited.
                                    If .Rows(irow).Cells("Status").Value = "Processing..." Then

                                        Dim sPeriodCode As String = "", sFinYear As String = ""

                                        ' Splits the selected period code into the financial year
                                        ' and period values that go into the audit entry.
                                        clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinYear, sPeriodCode)

                                        Dim sFileName As String = .Rows(irow).Cells("Description").Value
                                        If clsExtended.gf_AuditTrialInsert(sFormName, strImportLocation, sExportFileName, "", "", "", "", "", sFileName, "", "", sFinYear, sPeriodCode, "", "Export System TB Data", False, "") = False Then
                                            IsExportS = False
                                        End If
                                    End If
                                End If
                                ' The same status test decides the final look. An unchanged
                                ' "Processing..." becomes the completion message, shown green at
                                ' 100, and any other text is coloured yellow.
                                If .Rows(irow).Cells("Status").Value = "Processing..." Then
                                    .Rows(irow).Cells("Status").Value = "Completed.  Your file (" & sExportFileName & ") has been exported to " & strImportLocation
                                    .Rows(irow).Cells("Status").Style.BackColor = Color.LimeGreen
                                    .Rows(irow).Cells("Progress").Value = 100
                                Else
                                    .Rows(irow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                            End If
                            ' Reset so a failed row does not stop the checks and export of the
                            ' next ticked row.
                            IsExportS = True
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' An error outside the inner checks is written to the row that irow pointed at when it
            ' happened.
            sError = ex.Message
            gf_ExcelTemplateValidate(dgvDetail, irow, 6, sError)

        End Try
    End Function

    ''' <summary>
    ''' For error type 6 it writes sErrorMsg into the row's Status cell, colours it light yellow,
    ''' and returns False. Any other type returns True with the row untouched.
    ''' </summary>
    Private Function gf_ExcelTemplateValidate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef intDgvRow As Integer, _
                                              ByRef intErrorType As Integer, _
                                              Optional ByRef sErrorMsg As String = "") As Boolean

        Try
            Dim cellStatus As DataGridViewCell
            Dim Row As DataGridViewRow

            gf_ExcelTemplateValidate = True
            Row = dgvDetail.Rows(intDgvRow)
            cellStatus = Row.Cells("Status")

            If intErrorType = 6 Then
                cellStatus.Value = sErrorMsg
                cellStatus.Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    ''' <summary>
    ''' Exports one entity's trial balance for the selected period. It rebuilds and fills
    ''' dtExportMain, and stops with a status message when no rows are found. Otherwise it has the
    ''' report export write the .xls file, then reopens it in Excel to rename and format the sheet,
    ''' and saves it. Excel is shut down through gf_KillExcelProcess on every exit path shown.
    ''' </summary>
    Private Function gf_ExportSystemTB(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntity As String, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intDgvRow As Integer, ByRef sExportPath As String, ByRef sFileName As String) As Boolean

        ' This make sure excel opens very slow
        Dim oExcel As New Excel.Application
        ' Do not use the As New because that will make it open very slow
        Dim oBooks As Excel.Workbook
        Dim oSheet As Excel.Worksheet
        Dim oWorksheet As Excel.Worksheet


        ' A new report object and viewer are made for each call, so no report state carries over
        ' between entities.
        Dim oclsReport As clsReportView
        Dim Form_ReportViewer As ReportViewer

        Dim sReportPath As String
        Dim sRptFilename As String
        Dim sStoreDataset As String
        Dim sStoreProcedure As String
        Dim iIndex As Integer
        Dim sHeaderName As String
        Dim sError As String
        Dim sErrorMsg As String

        Try
            gf_ExportSystemTB = True
            sError = ""
            Form_ReportViewer = New ReportViewer
            oclsReport = New clsReportView

            'Modify report file here 
            sRptFilename = "SystemTB.rdlc"

            'Modify datasource here
            sStoreDataset = "DS_Temp_Rpt_QuanliyingSummary"

            'Modify store procedure name here
            sStoreProcedure = "SystemTBAutomation"

            'Modify if got parameter
            sHeaderName = "ABC"

            ' The schema must be rebuilt before filling, because the fill writes into these exact
            ' column names.
            gf_ClearDatatable()
            gf_InitializeExportDataTable(cboPeriod, sEntity)

            ' system TB
            If dtExportMain.Rows.Count = 0 Then
                ' An empty result ends the export for this row with a yellow message. Excel is
                ' closed before any workbook has been opened.
                sErrorMsg = "No System Trial Balance was found for the selected period."
                gf_ExcelTemplateValidate(dgvDetail, intDgvRow, 6, sErrorMsg)
                gf_ExportSystemTB = False
                clsExtended.gf_KillExcelProcess(oExcel, oBooks)
                Exit Function
            End If


            ' If the folder is missing, no report is written. The Open call below then throws, and
            ' the catch puts its message in the row's status.
            If clsExtended.CheckFolderExists(sExportPath) Then
                oclsReport.gf_ExportExcel(Form_ReportViewer, lDSExport, sStoreProcedure, sStoreDataset, sRptFilename, sHeaderName, sError, sExportPath, sFileName)
            End If

            oBooks = oExcel.Workbooks.Open(sExportPath & "\" & sFileName & ".xls")
            ' The code relies on the exported workbook containing a sheet named "SystemTB" and
            ' renames it to "TB".
            oSheet = oBooks.Sheets.Item("SystemTB")
            oSheet.Range("A1", "A1").Select()
            oSheet.Name = "TB"

            ' "@" is Excel's text format, so columns 1 and 5 keep their values exactly as written,
            ' leading zeros included.
            oSheet.Columns(1).NumberFormat = "@"
            oSheet.Columns(5).NumberFormat = "@"
            ' Thousands separators with two decimals, so 1234567.5 is shown as 1,234,567.50.
            oSheet.Columns(3).NumberFormat = "###,###,###,###,###,##0.00"
            oSheet.Columns(4).NumberFormat = "###,###,###,###,###,##0.00"

            'column 1
            For iIndex = 0 To 5
                ' Autofits sheet columns 1 to 6, as iIndex runs from 0 to 5.
                oSheet.Columns(iIndex + 1).autofit()
            Next

            ' DisplayGridlines belongs to the window, not the sheet, so each sheet is activated in
            ' turn before its gridlines are switched on.
            For Each oWorksheet In oBooks.Worksheets
                oWorksheet.Activate()
                oExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' Passes C2 as the freeze cell. Freezing panes at C2 keeps row 1 and columns A and B
            ' in view while scrolling.
            clsExtended.gf_FreezePanel("C2", oSheet, oExcel, oBooks)

            ' The formatted sheet is selected again before saving, so the saved file opens on it.
            oSheet.Select()
            oBooks.Save()
            clsExtended.gf_KillExcelProcess(oExcel, oBooks)

        Catch ex As Exception
            MsgBox(ex.Message)
            gf_ExportSystemTB = False
            gf_ExcelTemplateValidate(dgvDetail, intDgvRow, 6, ex.Message)
            ' Turning alerts off before shutdown stops Excel prompts from blocking the close of an
            ' unsaved workbook.
            oExcel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(oExcel, oBooks)
        End Try

    End Function
#End Region

#Region "sub"
    ''' <summary>
    ''' Empties dtExportMain and redefines its seven columns. The three code columns, the
    ''' description columns and the Debit and Credit amounts are all typed as strings.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' Rows are removed before columns, leaving the table empty for the next entity's fill.
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            With dtExportMain
                .Columns.Add("AccSource", System.Type.GetType("System.String"))
                .Columns.Add("AccSourceDesc", System.Type.GetType("System.String"))
                .Columns.Add("Fin_Save_COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("Save_COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("Save_Level4", System.Type.GetType("System.String"))
                .Columns.Add("Debit", System.Type.GetType("System.String"))
                .Columns.Add("Credit", System.Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the imported trial balance rows for the current group, the given entity and the
    ''' selected period. It excludes AccSource values 'Fin999' and '0001' and orders by AccSource.
    ''' Each row is copied field by field into dtExportMain. On error it reports and returns False,
    ''' and the caller then judges by row count alone.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntity As String) As Boolean
        Try
            gf_InitializeExportDataTable = True
            Dim dsSystemTB As New DataSet
            Dim sSQL As String
            Dim drSystemTB As DataRow
            Dim i As Integer

            ' The LEFT JOIN keeps rows without a matching level-four account. ISNULL replaces
            ' missing codes and amounts with 0 and missing descriptions with ''. For example, a
            ' null Debit arrives as 0 and is stored as the string "0".
            sSQL = "SELECT AccSource, ISNULL(AccSourceSaveDesc,'') AS AccSourceDesc, ISNULL(Fin_Save_COA_Code,0) AS Fin_Save_COA_Code, " & _
                   "       ISNULL(COA_Code,'') AS Save_COA_Code, ISNULL(B.Description,'') AS Save_Level4, " & _
                   "       ISNULL(Debit,0) AS Debit, ISNULL(Credit,0) AS Credit" & _
                   " FROM Trx_TBImport A WITH (NOLOCK)" & _
                   " LEFT JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                   "      ISNULL(A.Fin_Save_COA_Code, 0) = Fin_COA_Code" & _
                   " WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & sEntity & "' AND " & _
                   "       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND AccSource NOT IN ('Fin999', '0001') ORDER BY AccSource"

            ' Every column of the result is copied by name, so the aliases in the query must match
            ' the column names set in gf_ClearDatatable.
            dsSystemTB = clsConnection.gf_ExecuteDataset(sSQL)
            With dsSystemTB
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drSystemTB = dtExportMain.NewRow
                                drSystemTB("AccSource") = .Rows(i)("AccSource")
                                drSystemTB("AccSourceDesc") = .Rows(i)("AccSourceDesc")
                                drSystemTB("Fin_Save_COA_Code") = .Rows(i)("Fin_Save_COA_Code")
                                drSystemTB("Save_COA_Code") = .Rows(i)("Save_COA_Code")
                                drSystemTB("Save_Level4") = .Rows(i)("Save_Level4")
                                drSystemTB("Debit") = .Rows(i)("Debit")
                                drSystemTB("Credit") = .Rows(i)("Credit")

                                dtExportMain.Rows.Add(drSystemTB)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when at least one main record in the current group has this batch name, and 0
    ''' otherwise. It also returns 0 on an empty result or any error.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim sSQL As String
            Dim dsSearch As New DataSet()
            Dim iNoOfBatch As Integer
            gf_RetrieveDeleteRecord = 0
            Dim sNewBatchName As String

            ' Single quotes are doubled so the name survives inside the SQL literal. For example,
            ' O'Neil becomes O''Neil.
            sNewBatchName = sBatchName.Replace("'", "''")

            sSQL = "SELECT COUNT(*) as NoOfBatch" & _
                   " FROM Trx_SysTB_Batch_Main WITH (NOLOCK)" & _
                   " WHERE GroupCode = '" & clsData.GroupId & "'" & _
                   " AND BatchName = '" & sNewBatchName & "' "
            dsSearch = clsConnection.gf_ExecuteDataset(sSQL)

            If dsSearch.Tables.Count > 0 Then
                With dsSearch
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' COUNT(*) always yields one row, so the first row holds the number of
                            ' matching main records.
                            iNoOfBatch = .Rows(0).Item("NoOfBatch")
                            If iNoOfBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End With
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function


    ''' <summary>
    ''' Checks the user group's right on form "NTFSTrans": save when blnIsSave is True, delete
    ''' otherwise. Any error reports and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                Return clsData.gf_ValidateAllowSaveForm("NTFSTrans", clsData.UserGroupId)

            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("NTFSTrans", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function


    ''' <summary>
    ''' Checks the user group's process right on form "NTFSTrans" and returns False if the check
    ''' throws.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            Return clsData.gf_ValidateAllowProcessForm("NTFSTrans", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


#End Region


End Class
