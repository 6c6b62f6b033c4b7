' Keeps named import batches per group, each a folder plus one workbook file name per selected
' sub-group, and runs the import of those workbooks one grid row at a time. gf_dgvInitialize
' builds the sub-group grid, and the other methods read it by the column names it sets
' (Fin_Entity_Main_Code, FileName, Select, Progress, Status), so it must run first. A batch is
' stored as one header row in Trx_NotesV2_SubGrImport_Batch_Main plus one detail row per selected
' sub-group; gf_SaveRecord replaces that pair of tables for a name and gf_RetrieveRecord loads
' them back onto the grid. gf_ImportNTFSSubGroupTrans opens a row's workbook, checks every line
' against the NTFS set-up, writes any errors back into the workbook, and only when there are none
' passes the rows to pf_SaveRecord, which replaces figures and comments in one transaction. The
' grid overload of gf_IntializeForm resets progress and status between runs.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports RalviRel
Imports ValsaNo

''' <summary>
''' Saves and reloads batch definitions of the NTFS sub-group import, each holding a folder and a
''' file name per sub-group. Imports one workbook per selected sub-group, as written by the NTFS
''' sub-group export, into the NTFS figures and comments of that sub-group for the period.
''' </summary>
Public Class clsTrxNTFSV2SubGroupImportBatch
    Inherits clsData

    ''' <summary>
    ''' Filled from TransactionYearType by the period overload of gf_IntializeForm and shown in the
    ''' period label; nothing else in the class reads it.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' The export gives the worksheet names; the error sheet layout and writer are shared with the
    ''' other import batches; the NTFS code look-ups come from the sub-group exclusion automation.
    ''' </summary>
    Dim pclsTrxNTFSV2SubGroupExport As New clsTrxNTFSV2SubGroupExport
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Dim pclsAutomationCOA As New clsAutomationCOA
    Dim pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl
    ''' <summary>
    ''' The same name is used to delete the error sheet before a workbook is read and to write it
    ''' again when validation fails, so each run replaces the error sheet of the previous run.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' These base-class overrides have empty bodies, so each returns its type's default (False or
    ''' Nothing). The overloads below that take the screen's controls hold the working code.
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
    ''' Shows the transaction year type in the label and loads the period lookup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = TransactionYearType

            lblPeriod.Text = pgTransactionYearType
            ' The period lookup is loaded after the label is set. An error here goes to the shared
            ' error handler and the function returns its default value.
            gf_retrieveLookUpPeriod(cboPeriod, "")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lists the saved batch names for the current group, in name order.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As FMerge_LookUp) As Boolean
        Try
            With cboBatch
                ' The lookup runs its query against the application connection. Its where clause
                ' is appended after the select, so only batch names of the current group are
                ' listed.
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT lists each name once. gf_SaveRecord deletes a name's rows before saving
                ' it again, so one header per name per group is what the save keeps.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_NotesV2_SubGrImport_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName"
                ' The name is aliased to Description so the lookup returns the batch name as its
                ' value.
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears the progress and status of every row, so each run for the chosen period starts from a
    ''' clean state.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            ' Status exists only after gf_dgvInitialize has added the unbound columns, so the
            ' reset is skipped on a grid that has not been built yet.
            If dgvSummary.Columns.Contains("Status") Then
                For intI As Integer = 0 To dgvSummary.Rows.Count - 1
                    With dgvSummary.Rows(intI)
                        ' Progress must start at 0 because the import adds to it step by step (10,
                        ' 10, 10, 20, 10), giving 60 before Completed sets 100. Without the reset,
                        ' a second run would start from the previous total.
                        .Cells("Progress").Value = 0
                        .Cells("Status").Value = ""
                        .Cells("Status").Style.BackColor = Color.White
                    End With
                Next
            End If
            ' Any error is swallowed, and the function then returns False.
            gf_IntializeForm = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Loads the group's sub-groups (the entities the NTFS sub-group export is made for), sorted by
    ''' name, and appends the FileName, Progress, Status and Select columns.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry) As Boolean
        Dim dsEntity As DataSet
        Dim dtEntity As DataTable
        Dim dvEntity As DataView
        Dim pGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
        Dim pIEntityType As New SqlParameter("@IEntityType", SqlDbType.Int)

        Try
            pGroupCode.Value = GroupId
            ' The entity-type parameter is passed as 0. The sub-groups are picked out afterwards
            ' by the IsGroup filter.
            pIEntityType.Value = 0
            dsEntity = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_Entity_MainSelect", pGroupCode, pIEntityType)

            dtEntity = New DataTable
            With dsEntity
                If .Tables.Count > 0 Then
                    dvEntity = New DataView(.Tables(0))
                    ' Only rows flagged IsGroup are kept. These are the sub-groups the import
                    ' works on.
                    dvEntity.RowFilter = "IsGroup = True"
                    dvEntity.Sort = "Description, GroupName"
                    ' ToTable copies the filtered, sorted view into a new table, so the grid binds
                    ' to rows already in Description, then GroupName, order. When the procedure
                    ' returns no table, the grid binds to an empty table.
                    dtEntity = dvEntity.ToTable("")
                End If
            End With

            With dgvSummary
                ' Clearing first removes the unbound columns inserted by an earlier call, so
                ' calling this again does not duplicate FileName, Progress, Status or Select.
                .Columns.Clear()
                .DataSource = dtEntity
                .Refresh()

                ' The entity key stays in the grid, hidden. It is the key used to match batch
                ' detail rows in gf_RetrieveRecord and the entity code sent by the import.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Sub Group"
                .Columns("Description").Width = 160
                .Columns("Description").ReadOnly = True

                ' The four unbound columns go in at fixed positions 8 to 11, but every later
                ' method finds them by the Name given here, not by position.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                ' Each width is derived from the header length. For example, "File Name" is 9
                ' characters times 21, which gives 189. "Progress" gives 8 × 16 = 128, "Status" 6
                ' × 21 = 126 and "Select" 6 × 10 = 60.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 21

                .Columns.Insert(9, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 16
                .Columns(9).ReadOnly = True

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 21
                .Columns(10).ReadOnly = True

                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 10
                .Columns(11).Name = "Select"
                ' Select and FileName are the only unbound columns left editable. Progress and
                ' Status are written only by code.
                .Columns(11).ReadOnly = False
            End With
            ' Row headers are hidden.
            dgvSummary.RowHeadersVisible = False
            gf_dgvInitialize = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The grid of this batch has no lookup column: the file name is picked through the file
    ''' dialog of the screen, so no column has a lookup to set up.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
    End Sub

    ''' <summary>
    ''' The folder check of the "Set As Default" button, the same as on the export screen.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox) As Boolean
        ' The folder check is handed to the export class, so both screens apply the same rule to
        ' the location box.
        Return pclsTrxNTFSV2SubGroupExport.gf_Validate(ErrorProvider, txtImportLocation)
    End Function

    ''' <summary>
    ''' sType "Save" needs a batch name of at most 255 characters; "Import" also checks the year
    ''' lock. A period, an existing folder, at least one selected row and a file name on every
    ''' selected row are needed in every mode.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        Dim blnSelected As Boolean
        Try
            ' The result starts True, and each check returns False at the first failure, so only
            ' one error shows at a time.
            gf_Validate = True
            ErrorProvider.Clear()

            ' Only the Save mode checks the batch name. An import can run from an unsaved grid.
            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    Return False
                End If
                ' The 255 limit matches the NVarChar(255) size of the @BatchName parameter used by
                ' gf_SaveRecord and gf_RetrieveRecord.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    Return False
                End If
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            If sType = "Import" Then
                ' In Import mode, the period must also pass gf_ValidateYearLock before the folder
                ' and rows are checked.
                If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then Return False
            End If

            If pclsTrxNTFSV2SubGroupExport.gf_Validate(ErrorProvider, txtLocation) = False Then Return False

            ' Rows are checked in order, and the first selected row without a file name stops the
            ' check. For example, if row 0 is selected with a file, row 1 is unselected and row 2
            ' is selected without a file, row 0's error text is cleared, row 2's is set, and False
            ' is returned.
            For i As Integer = 0 To dgvDetail.Rows.Count - 1
                If dgvDetail.Rows(i).Cells("Select").Value Then
                    blnSelected = True
                    ' The cell goes through clsExtended.IsDBStrNull before being compared with an
                    ' empty string.
                    If clsExtended.IsDBStrNull(dgvDetail.Rows(i).Cells("FileName").Value) = "" Then
                        dgvDetail.Rows(i).Cells("FileName").ErrorText = resourcesError.GetString("FileNotExits")
                        Return False
                    End If
                    dgvDetail.Rows(i).Cells("FileName").ErrorText = ""
                End If
            Next

            ' Reached only after every selected row has a file name. An all-unselected grid fails
            ' here instead.
            If Not blnSelected Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If
        Catch ex As Exception
            ' An unexpected error is reported and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' True as soon as any row is selected or has a file name; an empty grid gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                With dgvDetails.Rows(i)
                    ' Or evaluates both tests on every row. A row counts if it is ticked or if it
                    ' has any file name typed in, even when unticked.
                    If .Cells("Select").Value = True Or clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Then
                        Return True
                    End If
                End With
            Next
        Catch ex As Exception
        End Try
        ' Also reached after an exception, so a grid that cannot be read gives False.
        Return False
    End Function

    ''' <summary>
    ''' Saving a batch replaces its definition in one transaction: the rows of this group and batch
    ''' name are deleted, then the selected rows are inserted under a new header. With no row
    ''' selected the batch is only deleted.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim sqlGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sqlBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim sqlDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
        Dim sqlLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
        Dim sqlReturnCode As New SqlParameter("@Fin_NTFS_SubGrImport_Batch_ReturnCode", SqlDbType.Int)
        Dim sqlBatchCode As New SqlParameter("@Fin_NTFS_SubGrImport_Batch_Code", SqlDbType.Int)
        Dim sqlEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim sqlFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
        Dim blnSelected As Boolean

        Try
            ' The transaction spans the delete, the audit entries and every insert below, so a
            ' failure at any point leaves the previous definition of the batch in place.
            clsConnection.gf_BeginTrans()

            sqlGroupCode.Value = GroupId
            sqlBatchName.Value = strBatchName

            ' A "Delete" audit entry is written only when a batch of this name already existed for
            ' the group. A first save logs only the "Insert" entry.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                ' When the audit entry cannot be written, the transaction is rolled back before
                ' anything has been deleted.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' Detail rows are deleted before the header, because they are found through the
            ' header's batch code. Both statements run as one command that shares the group and
            ' name parameters.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.Text, _
                "DELETE FROM Trx_NotesV2_SubGrImport_Batch_Detail WHERE Fin_NTFS_SubGrImport_Batch_Code IN " & _
                "(SELECT Fin_NTFS_SubGrImport_Batch_Code FROM Trx_NotesV2_SubGrImport_Batch_Main WHERE GroupCode = @GroupCode AND BatchName = @BatchName); " & _
                "DELETE FROM Trx_NotesV2_SubGrImport_Batch_Main WHERE GroupCode = @GroupCode AND BatchName = @BatchName", _
                sqlGroupCode, sqlBatchName)

            For i As Integer = 0 To dgvDetail.Rows.Count - 1
                ' The loop stops at the first ticked row. It only decides whether a header is
                ' written at all.
                If dgvDetail.Rows(i).Cells("Select").Value = True Then blnSelected = True : Exit For
            Next

            If blnSelected Then
                ' The Insert audit entry is tied to actually writing a header. A save with no
                ' ticked row leaves only the delete, which removes the batch.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' The trimmed folder becomes the batch's DefaultDirectory, which gf_RetrieveRecord
                ' puts back into the location box.
                sqlDefaultDirectory.Value = Trim(txtLocation.Text)
                sqlLoginId.Value = LoginId
                ' The header procedure returns the new header key through this output parameter.
                sqlReturnCode.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_SubGrImport_Batch_MainInsert", _
                                                        sqlGroupCode, sqlBatchName, sqlDefaultDirectory, sqlLoginId, sqlReturnCode)

                ' Detail rows hang on the header key the main insert returned.
                sqlBatchCode.Value = sqlReturnCode.Value
                ' The parameter objects are reused for each ticked row, with only the entity and
                ' file name changing. An unticked row's file name is not saved.
                For i As Integer = 0 To dgvDetail.Rows.Count - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = True Then
                        sqlEntityCode.Value = dgvDetail.Rows(i).Cells("Fin_Entity_Main_Code").Value
                        sqlFileName.Value = clsExtended.IsDBStrNull(dgvDetail.Rows(i).Cells("FileName").Value)
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_SubGrImport_Batch_DetailInsert", _
                                                                sqlBatchCode, sqlEntityCode, sqlFileName)
                    End If
                Next
            End If

            ' Committed only after every detail row is in, so a reload never sees a header with
            ' only part of its rows.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' Any exception rolls back the delete as well, so the batch keeps its earlier rows.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' 1 when a batch of this name exists for the current group, otherwise 0 (also on error).
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim dsList As DataSet
        Dim sqlGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sqlBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Try
            sqlGroupCode.Value = GroupId
            sqlBatchName.Value = sBatchName
            dsList = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT COUNT(*) AS NoOfBatch FROM Trx_NotesV2_SubGrImport_Batch_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND BatchName = @BatchName", _
                        sqlGroupCode, sqlBatchName)
            If dsList.Tables.Count > 0 AndAlso dsList.Tables(0).Rows.Count > 0 Then
                ' Any count above zero gives 1, so the caller only learns whether the name exists,
                ' not how many headers it has.
                If CInt(dsList.Tables(0).Rows(0)("NoOfBatch")) > 0 Then Return 1
            End If
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' With bIsValidatedData only tells whether the batch has rows and leaves the grid alone.
    ''' Otherwise it loads the folder and each sub-group's file name into the matching rows, selects
    ''' them, unselects the rest and hides every unselected row. bBatchValidate ends True only when
    ''' the batch was found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, ByRef chkAll As CheckBox, ByRef sFormName As String, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim dsRetrieve As DataSet
        Dim dtblRetrieve As DataTable
        Dim rDrTemp() As DataRow
        Dim sqlGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sqlBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

        Try
            sqlGroupCode.Value = GroupId
            ' The name is taken from the combo text as typed or picked.
            sqlBatchName.Value = cboBatch.Text
            dsRetrieve = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT A.BatchName, A.DefaultDirectory, B.EntityCode, B.FileName FROM Trx_NotesV2_SubGrImport_Batch_Main A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_NotesV2_SubGrImport_Batch_Detail B WITH (NOLOCK) ON A.Fin_NTFS_SubGrImport_Batch_Code = B.Fin_NTFS_SubGrImport_Batch_Code " & _
                        "WHERE A.GroupCode = @GroupCode AND A.BatchName = @BatchName", _
                        sqlGroupCode, sqlBatchName)

            ' The inner join finds a batch only through its detail rows. gf_SaveRecord writes a
            ' header only together with at least one detail row, so finding rows means the batch
            ' exists.
            If dsRetrieve.Tables.Count = 0 OrElse dsRetrieve.Tables(0).Rows.Count = 0 Then
                ' On this path bBatchValidate is set False. If an exception occurs, it keeps the
                ' value the caller passed in.
                bBatchValidate = False
                Return False
            End If
            ' In validation mode the method returns here, before any control is changed.
            If bIsValidatedData Then Return True

            dtblRetrieve = dsRetrieve.Tables(0)
            ' Both check boxes are unchecked before the rows are rewritten. chkShowAll is optional
            ' and is skipped when not passed.
            If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
            chkAll.Checked = False
            bBatchValidate = True

            ' Every row of the result comes from the same header, so the first row's
            ' DefaultDirectory is the batch's folder.
            txtLocation.Text = clsExtended.IsDBStrNull(dtblRetrieve.Rows(0)("DefaultDirectory"))
            For pintRow As Integer = 0 To dgvDetail.Rows.Count - 1
                With dgvDetail.Rows(pintRow)
                    ' The filter compares the numeric entity key directly. A row whose
                    ' Fin_Entity_Main_Code is 12 gives the filter "EntityCode = 12".
                    rDrTemp = dtblRetrieve.Select("EntityCode = " & .Cells("Fin_Entity_Main_Code").Value)
                    If rDrTemp.Length > 0 Then
                        .Cells("FileName").Value = clsExtended.IsDBStrNull(rDrTemp(0)("FileName"))
                        .Cells("Select").Value = True
                        ' The combo text is rewritten with the name as stored in the header.
                        cboBatch.Text = rDrTemp(0)("BatchName")
                    Else
                        .Cells("FileName").Value = ""
                        .Cells("Select").Value = False
                    End If
                End With
            Next
            ' The row of the current cell cannot be hidden, so the current cell is cleared first,
            ' as the screen's own filter does.
            dgvDetail.CurrentCell = Nothing
            For pintRow As Integer = 0 To dgvDetail.Rows.Count - 1
                ' A row stays visible only when it is part of the loaded batch, that is, when its
                ' Select value was set True above.
                dgvDetail.Rows(pintRow).Visible = dgvDetail.Rows(pintRow).Cells("Select").Value
            Next
            gf_RetrieveRecord = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Imports the workbook of one selected row. Every line of the data sheet must name a note,
    ''' column and row of this group's NTFS set-up (by code and description); the comment sheet
    ''' gives the comments of each note. Any invalid line is written to the error sheet of the
    ''' workbook and nothing is saved. Figures already held for the sub-group and period are kept
    ''' unless "Overwrite existing records" is ticked.
    ''' </summary>
    Public Function gf_ImportNTFSSubGroupTrans(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        Dim sFilePath As String
        Dim sError As String = ""
        Dim sEntityCode As String
        Dim sEntity As String
        Dim tblError As New DataTable
        Dim dsData As New DataSet
        Dim dsComment As New DataSet
        Dim dtblImport As New DataTable
        Dim iDataLastRow As Integer
        Dim iCommentLastRow As Integer

        Try
            ' Unticked rows are skipped without touching their status, and the result is False.
            If CType(dgvDetail.Rows(intRow).Cells("Select").Value, Boolean) = False Then Exit Function

            sFilePath = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            ' ".xls" is appended only when it appears nowhere in the name, ignoring case. "SubA"
            ' becomes "SubA.xls", while "SubA.XLSX" is left as it is.
            If sFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase) = -1 Then sFilePath = sFilePath & ".xls"
            sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            sEntity = dgvDetail.Rows(intRow).Cells("Description").Value

            ' The error table takes its layout from the shared builder. ps_AddError fills it in
            ' the order worksheet, column letter, row number, message.
            pclsTrxAdvIntercoStockImportBatch.gf_BuildErrorDatatable(tblError)
            ' The codes are held as strings because the validators return them that way. They are
            ' converted when sent to the Int parameters in pf_SaveRecord.
            With dtblImport.Columns
                .Add("Fin_Notes_Code", GetType(String))
                .Add("Fin_Notes_SubCategory_Code", GetType(String))
                .Add("Fin_Notes_SubTranx_Code", GetType(String))
                .Add("Value", GetType(Decimal))
            End With

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            ' A workbook still open elsewhere stops the import before Excel is started. The
            ' message is shown, and the row's status is left unchanged.
            If Not clsExtended.gf_ValidateExcelFileIsOpen(sFilePath, sError) Then
                gclsError.gf_ErrorHandler(sError, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                Return False
            End If

            ' Both sheets of the export must be in the workbook.
            Dim xlApp As New Microsoft.Office.Interop.Excel.ApplicationClass
            xlApp.IgnoreRemoteRequests = True
            Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(sFilePath)
            Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Dim iSheets As Integer = 0
            ' Sheet names are compared without case against the export's data and comment sheet
            ' names. Fewer than two matches means the workbook did not come from that export.
            For Each xlSheet As Microsoft.Office.Interop.Excel.Worksheet In xlWorkBook.Worksheets
                If xlSheet.Name.ToLower = pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName.ToLower Or _
                   xlSheet.Name.ToLower = pclsTrxNTFSV2SubGroupExport.strNTFSCommentWsName.ToLower Then iSheets += 1
            Next
            If iSheets < 2 Then
                ' The Excel process is closed before the row is marked failed, so no instance is
                ' left holding the file.
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                Return pf_ImportFailed(dgvDetail, intRow, resourcesError.GetString("InvalidIncorrectFile"))
            End If
            ' The last used row of each sheet is found while Excel is open. It bounds the range
            ' read later through the data connection.
            iDataLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName)
            iCommentLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, pclsTrxNTFSV2SubGroupExport.strNTFSCommentWsName)
            ' Any error sheet left by an earlier run is removed before the workbook is read again.
            Call pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorkSheet, sFilePath, strErrorWsNme)
            ' Excel is closed before the file is read through gf_ExcelConnection.
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import NTFS sub-group data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            ' DoEvents lets the grid repaint the new status and progress during the long steps
            ' that follow.
            Application.DoEvents()

            ' Data sheet: note code and description, column code and name, row code and name, column
            ' and row numbers, value, nature (A to J). Comment sheet: note code and description, two
            ' comments (A to D). Columns are read by position.
            pclsAutomationCOA.gf_ExcelConnection(sFilePath, pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName & "$", dsData, iDataLastRow, "J")
            pclsAutomationCOA.gf_ExcelConnection(sFilePath, pclsTrxNTFSV2SubGroupExport.strNTFSCommentWsName & "$", dsComment, iCommentLastRow, "D")
            ' Fewer than 10 data columns (A to J) or 4 comment columns (A to D) means the layout
            ' is not the export's.
            If dsData.Tables.Count = 0 OrElse dsData.Tables(0).Columns.Count < 10 OrElse _
               dsComment.Tables.Count = 0 OrElse dsComment.Tables(0).Columns.Count < 4 Then
                Return pf_ImportFailed(dgvDetail, intRow, resourcesError.GetString("InvalidIncorrectFile"))
            End If
            ' And requires both sheets to be empty. A file with only figures, or only comments,
            ' still goes on.
            If dsData.Tables(0).Rows.Count = 0 And dsComment.Tables(0).Rows.Count = 0 Then
                Return pf_ImportFailed(dgvDetail, intRow, resourcesError.GetString("NoData"))
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import NTFS sub-group data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            Dim sNoteCode, sSubCatCode, sSubTranxCode As String
            Dim dValue As Decimal
            Dim sCell As String
            With dsData.Tables(0)
                ' Line i of the table is sheet row i + 2, because the first sheet row holds the
                ' headings. So i = 0 is reported as row 2.
                For i As Integer = 0 To .Rows.Count - 1
                    ' The codes are cleared for each line so that nothing from the previous line
                    ' carries over.
                    sNoteCode = "" : sSubCatCode = "" : sSubTranxCode = ""
                    ' All three look-ups run on every line, so one line can log several errors at
                    ' once.
                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(clsExtended.IsDBStrNull(.Rows(i)(0))), Trim(clsExtended.IsDBStrNull(.Rows(i)(1))), sNoteCode) Then
                        ps_AddError(tblError, "A", i + 2, "This NTFS template code or description doesn't exist in the system", pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName)
                    End If
                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCat(Trim(clsExtended.IsDBStrNull(.Rows(i)(2))), Trim(clsExtended.IsDBStrNull(.Rows(i)(3))), sSubCatCode) Then
                        ps_AddError(tblError, "C", i + 2, "This NTFS column code or description doesn't exist in the system", pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName)
                    End If
                    If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranx(Trim(clsExtended.IsDBStrNull(.Rows(i)(4))), Trim(clsExtended.IsDBStrNull(.Rows(i)(5))), sSubTranxCode) Then
                        ps_AddError(tblError, "E", i + 2, "This NTFS row code or description doesn't exist in the system", pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName)
                    End If
                    ' The value is in column I (index 8). A blank cell counts as 0.
                    sCell = Trim(clsExtended.IsDBStrNull(.Rows(i)(8)))
                    dValue = 0
                    ' NumberStyles.Any with the current culture accepts thousands separators,
                    ' currency signs and parentheses. Under a culture using a comma for thousands
                    ' and a dot for decimals, "(1,234.50)" parses to -1234.50.
                    If sCell <> "" AndAlso Not Decimal.TryParse(sCell, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, dValue) Then
                        ps_AddError(tblError, "I", i + 2, "This field must be numeric", pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName)
                    End If
                    ' A line goes into the import table only when all three codes were found. A
                    ' line with a numeric error can still be added with value 0, but the error
                    ' check below then stops the save.
                    If sNoteCode <> "" And sSubCatCode <> "" And sSubTranxCode <> "" Then
                        ' The column and the row must both be set up in that note.
                        If Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCatTemplate(sNoteCode, sSubCatCode) Or _
                           Not pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranxTemplate(sNoteCode, sSubTranxCode) Then
                            ' A column or row that is not set up for the note is logged against
                            ' column C.
                            ps_AddError(tblError, "C", i + 2, "This NTFS column or row is not set up in this NTFS template", pclsTrxNTFSV2SubGroupExport.strNTFSDataWsName)
                        Else
                            dtblImport.Rows.Add(sNoteCode, sSubCatCode, sSubTranxCode, dValue)
                        End If
                    End If
                Next
            End With

            Dim dtblComment As New DataTable
            dtblComment.Columns.Add("Fin_Notes_Code", GetType(String))
            dtblComment.Columns.Add("CommentOne", GetType(String))
            dtblComment.Columns.Add("CommentTwo", GetType(String))
            With dsComment.Tables(0)
                For i As Integer = 0 To .Rows.Count - 1
                    sNoteCode = ""
                    ' A comment line is kept only when its note is found. The comment text is kept
                    ' untrimmed here and trimmed when saved.
                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(clsExtended.IsDBStrNull(.Rows(i)(0))), Trim(clsExtended.IsDBStrNull(.Rows(i)(1))), sNoteCode) Then
                        dtblComment.Rows.Add(sNoteCode, clsExtended.IsDBStrNull(.Rows(i)(2)), clsExtended.IsDBStrNull(.Rows(i)(3)))
                    Else
                        ps_AddError(tblError, "A", i + 2, "This NTFS template code or description doesn't exist in the system", pclsTrxNTFSV2SubGroupExport.strNTFSCommentWsName)
                    End If
                Next
            End With

            ' Errors from either sheet stop the whole file. They are written to the workbook's
            ' error sheet, and nothing reaches the database.
            If tblError.Rows.Count > 0 Then
                Call pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(sFilePath, tblError, strErrorWsNme)
                Return pf_ImportFailed(dgvDetail, intRow, "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information")
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 20
            Application.DoEvents()

            ' The notes in the file, from either sheet.
            Dim lstNotes As New List(Of String)
            ' Notes from the data sheet come first, then any that appear only in the comment
            ' sheet. A comment-only note still has its held figures deleted by pf_SaveRecord, with
            ' none added back.
            For Each dr As DataRow In dtblImport.Rows
                If Not lstNotes.Contains(dr("Fin_Notes_Code")) Then lstNotes.Add(dr("Fin_Notes_Code"))
            Next
            For Each dr As DataRow In dtblComment.Rows
                If Not lstNotes.Contains(dr("Fin_Notes_Code")) Then lstNotes.Add(dr("Fin_Notes_Code"))
            Next

            ' These parameters are created once here and reused by pf_SaveRecord, which changes
            ' only the note code for each note.
            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pNotesCode As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            Dim pPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            pGroupCode.Value = GroupId
            pEntityCode.Value = sEntityCode
            pPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            ' Without the overwrite box, every note is checked before anything is written. The
            ' first note already held for this sub-group and period stops the whole file.
            If chkAllowReimport.Checked = False Then
                For Each sNote As String In lstNotes
                    pNotesCode.Value = sNote
                    Dim dsExist As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT COUNT(*) FROM Trx_NotesV2_Import WITH (NOLOCK) WHERE GroupCode = @GroupCode AND EntityCode = @EntityCode AND Fin_Notes_Code = @Fin_Notes_Code AND Fin_Period_Code = @Fin_Period_Code", _
                        pGroupCode, pEntityCode, pNotesCode, pPeriodCode)
                    If dsExist.Tables.Count > 0 AndAlso CInt(dsExist.Tables(0).Rows(0)(0)) > 0 Then
                        Return pf_ImportFailed(dgvDetail, intRow, "Transaction exists. No data was imported. " & vbCrLf & _
                                                                 "Please tick ""Overwrite existing records"" to replace existing record")
                    End If
                Next
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import NTFS sub-group data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            Dim sFinYear As String = ""
            Dim sPeriod As String = ""
            Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinYear, sPeriod)
            ' The import is logged in the audit trail with file, sub-group, financial year and
            ' period before saving. When logging fails, nothing is saved.
            If clsExtended.gf_AuditTrialInsert(sFormName, sFilePath, "", "", "", "", "", "", sEntity, "", "", sFinYear, sPeriod, "", "Import", False, "") = False Then
                Return pf_ImportFailed(dgvDetail, intRow, "Import failed.")
            End If

            If Not pf_SaveRecord(lstNotes, dtblImport, dtblComment, pGroupCode, pEntityCode, pNotesCode, pPeriodCode) Then
                Return pf_ImportFailed(dgvDetail, intRow, "Import failed. Error on Save records")
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set to 100 outright, whatever the steps added up to.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            gf_ImportNTFSSubGroupTrans = True
        Catch ex As Exception
            ' An unexpected error shows its message in the status cell, and the row keeps its
            ' current colour.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            gf_ImportNTFSSubGroupTrans = False
        End Try
    End Function

    ''' <summary>
    ''' In one transaction, for each note: the figures held for the sub-group and period are
    ''' replaced by the file's (the sub-group's figures are already in group currency, so the rate
    ''' is 1 and the value is stored as it is, typed as its cell in the set-up), then its comments
    ''' are saved.
    ''' </summary>
    Private Function pf_SaveRecord(ByRef lstNotes As List(Of String), ByRef dtblImport As DataTable, ByRef dtblComment As DataTable, _
                                   ByRef pGroupCode As SqlParameter, ByRef pEntityCode As SqlParameter, ByRef pNotesCode As SqlParameter, ByRef pPeriodCode As SqlParameter) As Boolean
        Dim pSubCat As New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
        Dim pSubTranx As New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
        Dim pImportValue As New SqlParameter("@ImportValue", SqlDbType.Decimal)
        Dim pRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Decimal)
        Dim pForexValue As New SqlParameter("@Forex_ImportValue", SqlDbType.Decimal)
        Dim pType As New SqlParameter("@Type", SqlDbType.NVarChar)
        Dim pCashFlowForex As New SqlParameter("@CashFlowForex", SqlDbType.Decimal)
        Dim pLoginID As New SqlParameter("@LoginID", SqlDbType.Int)
        Dim pCommentOne As New SqlParameter("@CommentOne", SqlDbType.NVarChar)
        Dim pCommentTwo As New SqlParameter("@commentTwo", SqlDbType.NVarChar)
        Dim dsType As DataSet
        Dim drComment() As DataRow

        Try
            ' The rate is fixed at 1 and the cash-flow forex at 0, so the import value and the
            ' forex value sent are the same number.
            pRate.Value = 1
            pCashFlowForex.Value = 0
            pLoginID.Value = LoginId

            ' One transaction covers every note of the file, so a failure on any note rolls back
            ' the figures and comments of all of them.
            clsConnection.gf_BeginTrans()
            For Each sNote As String In lstNotes
                pNotesCode.Value = sNote
                ' The note's figures for this sub-group and period are deleted before its lines
                ' are inserted. A rerun therefore replaces them instead of adding to them.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_ImportDelete", pGroupCode, pEntityCode, pNotesCode, pPeriodCode)

                ' The code column is a string, so the note code is quoted in the filter.
                For Each dr As DataRow In dtblImport.Select("Fin_Notes_Code = '" & sNote & "'")
                    pSubCat.Value = dr("Fin_Notes_SubCategory_Code")
                    pSubTranx.Value = dr("Fin_Notes_SubTranx_Code")
                    ' The cell type is looked up for each line. When no type is set up, it is sent
                    ' as an empty string.
                    dsType = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                        "SELECT Row_Values FROM M_NotesV2_Setup_CellType WITH (NOLOCK) WHERE Fin_Notes_Code = @Fin_Notes_Code AND Fin_Notes_SubCategory_Code = @Fin_Notes_SubCategory_Code AND Fin_Notes_SubTranx_Code = @Fin_Notes_SubTranx_Code", _
                        pNotesCode, pSubCat, pSubTranx)
                    pType.Value = ""
                    If dsType.Tables.Count > 0 AndAlso dsType.Tables(0).Rows.Count > 0 Then pType.Value = clsExtended.IsDBStrNull(dsType.Tables(0).Rows(0)(0))
                    pImportValue.Value = dr("Value")
                    pForexValue.Value = dr("Value")
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_ImportInsert", _
                        pGroupCode, pEntityCode, pNotesCode, pSubCat, pSubTranx, pPeriodCode, pImportValue, pRate, pForexValue, pType, pCashFlowForex, pLoginID)
                Next

                ' Only the first comment row found for a note is used, so a note listed more than
                ' once in the comment sheet keeps its first pair of comments.
                drComment = dtblComment.Select("Fin_Notes_Code = '" & sNote & "'")
                pCommentOne.Value = IIf(drComment.Length > 0, Trim(drComment(0)("CommentOne") & ""), "")
                pCommentTwo.Value = IIf(drComment.Length > 0, Trim(drComment(0)("CommentTwo") & ""), "")
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_Import_DetailInsert", _
                    pGroupCode, pEntityCode, pNotesCode, pPeriodCode, pCommentOne, pCommentTwo, pLoginID)
            Next
            ' Committed only after every note's figures and comments are written.
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' The rollback undoes the deletes as well, so the held figures survive a failed save.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Marks the row failed with the message on a pale yellow background, unlike the lime green of
    ''' a completed row. It always returns False, so callers can write Return pf_ImportFailed(...).
    ''' </summary>
    Private Function pf_ImportFailed(ByRef dgvDetail As FMerge_DataGridViewEntry, ByVal intRow As Integer, ByVal sMessage As String) As Boolean
        dgvDetail.Rows(intRow).Cells("Status").Value = sMessage
        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        Return False
    End Function

    ''' <summary>
    ''' Adds one error line in the column order of the shared error table: worksheet, column letter,
    ''' sheet row number as text, message.
    ''' </summary>
    Private Sub ps_AddError(ByRef tblErrorLog As DataTable, ByVal sColumnIndex As String, ByVal iRowCode As Integer, ByVal sErrorMsg As String, ByVal sOriWorksheetName As String)
        tblErrorLog.Rows.Add(sOriWorksheetName, sColumnIndex, CStr(iRowCode), sErrorMsg)
    End Sub

    ''' <summary>
    ''' blnIsSave chooses between the save and delete permissions on "NTFSTrans". Any error denies
    ''' access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            If blnIsSave Then
                ' The permission is checked against the user's group, on the NTFSTrans form.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSTrans", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission on "NTFSTrans", as the export does.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        ' The check is delegated to the export class, so both batch screens use the same process
        ' permission.
        Return pclsTrxNTFSV2SubGroupExport.gf_ValidateBatchProcessUserSecurities()
    End Function

End Class
