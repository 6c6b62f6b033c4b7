' Records which entities and note-template packs belong to a named batch, and turns a batch into
' an Excel report of reporting status. The lookup overload of gf_IntializeForm fills the combos,
' and gf_dgvInitialize binds the entity list and inserts the Select/All/Pack/NTFSPack columns.
' Every other grid method reads those columns by name. gf_RetrieveRecord loads a saved batch into
' that grid, gf_Validate checks it, and gf_SaveRecord rewrites it inside one transaction. For
' processing, the grid overload of gf_IntializeForm packs the ticked rows into a code string,
' gs_ProcessData fetches two tables for it, and gs_ProcessReport renders them to a workbook and
' formats the sheets.
Imports FMergeBusiness.clsData
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_DataGridViewEntry.clsDataGridViewGotFocus
Imports DrateTix.FMerge_LookUp.clsLookUp
Imports DrateTix.FMerge_DateTimePicker
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Reporting.WinForms
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended

Public Class clsRptBatchNTFSRptStatus
    Inherits clsData
    ''' <summary>
    ''' Used only by gs_ProcessReport, whose gf_ExecuteExcel call renders the dataset to the export
    ''' file.
    ''' </summary>
    Private pclsWNTATemplateSetup As New clsWNTATemplateSetup
    ''' <summary>
    ''' Filled from clsData.TransactionYearType by the lookup overload of gf_IntializeForm and shown
    ''' on the period label.
    ''' </summary>
    Public pgTransactionYearType As String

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

    ''' <summary>
    ''' Sets up each lookup only when its control is passed. Every query is limited to the current
    ''' GroupId, which is joined into the SQL text as a quoted literal.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        Try
            'Initialize lookup
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            If Not cboEntity Is Nothing Then
                With cboEntity
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    ' Lists entities that appear in the transaction history, with a null
                    ' SubGroup_Code turned into an empty string.
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" & _
                                 " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                                 "      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                    ' The GROUP BY is carried inside WhereClause so that several history rows for
                    ' one entity collapse into a single lookup entry.
                    .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End With
            End If
            If Not cboGroup Is Nothing Then
                With cboGroup
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" & _
                                       " FROM M_Entity_Main WITH (NOLOCK) " & _
                                       " INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                       "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    ' Restricts this lookup to entities flagged IsGroup='True'.
                    .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND IsGroup='True' "
                    .OrderBy = "ORDER BY M_Entity_Details.Description"
                    .ReturnValue = "Description"
                End With
            End If
            If Not cboBatch Is Nothing Then
                With cboBatch
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    ' DISTINCT gives one entry per saved batch, because the batch table holds a
                    ' name per saved batch record.
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Rpt_BatchNTFS_RptStatus_Main WITH (NOLOCK)"
                    ' With no OrderBy set on this lookup, the ORDER BY rides at the end of the
                    ' where clause.
                    .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY BatchName"
                    .ReturnValue = "Description"
                    ' Typed text is not validated against the list here, so a batch name need not
                    ' already exist. gf_Validate still rejects a blank name or one over 255
                    ' characters.
                    .AllowTextValidating = False
                End With
            End If
            If Not cboPeriod Is Nothing Then
                ' lblPeriod is used whenever cboPeriod is supplied, so the two must be passed
                ' together.
                lblPeriod.Text = pgTransactionYearType
                FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the group's entities of the given type and binds them sorted by company, then by
    ''' group. It then inserts four columns at fixed positions 8 to 11. gf_DatagridLookupColumn
    ''' reacts to index 10, so these positions and the column names are a contract with the rest of
    ''' the class.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef IEntityType As Integer) As Boolean
        Try
            Dim parGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim parEntityType As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim strSQL As String


            Dim dsAccount As DataSet
            Dim dtGroupInfo As DataTable
            Dim dvGroupInfo As DataView

            strSQL = "Finproc_M_Entity_MainSelect"

            ' The procedure receives both the group and the entity type, so the grid holds only
            ' entities of that type.
            parGroupCode.Value = FMergeBusiness.clsData.GroupId
            parEntityType.Value = IEntityType

            dsAccount = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, New SqlClient.SqlParameter() {parGroupCode, parEntityType})

            dtGroupInfo = New DataTable
            With dsAccount
                If .Tables.Count > 0 Then
                    ' When the procedure returns a table, ToTable("") below replaces this clone
                    ' with a copy of the rows in the view's sort order.
                    dtGroupInfo = .Tables(0).Clone

                    dvGroupInfo = New DataView(.Tables(0))
                    ' Sorting on both columns orders rows by company name and breaks ties by group
                    ' name.
                    dvGroupInfo.Sort = "Description, GroupName"
                    dtGroupInfo = dvGroupInfo.ToTable("")
                End If
            End With

            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                .DataSource = dsAccount.Tables(0)
                .Refresh()
                ' The sorted copy is the binding the grid keeps. The named column settings below
                ' rely on the columns the procedure returns.
                .DataSource = dtGroupInfo
                .Refresh()
                ' These key columns stay in the grid but hidden. Fin_Entity_Main_Code is read by
                ' gf_SaveRecord, gf_RetrieveRecord and the code-string builder.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                ' IsGroup gets a header and width here, but it is hidden further down.
                .Columns("IsGroup").HeaderText = "Group"

                .Columns("IsGroup").Width = 30
                .Columns("EntityType").Width = 40
                .Columns("GroupName").Visible = False

                .Columns("Description").ReadOnly = True
                .Columns("GroupName").ReadOnly = True
                .Columns("EntityType").ReadOnly = True

                'checkbox All
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns(8).HeaderText = "All Template"
                ' Width scales with header length, e.g. "All Template" is 12 characters, so 12 * 7
                ' = 84 pixels.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 7
                ' The names "All", "Pack", "NTFSPack" and "Select" are the keys every other grid
                ' method uses to read cells.
                .Columns(8).Name = "All"
                .Columns(8).ReadOnly = False

                'checkbox Pack
                .Columns.Insert(9, New DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "Template Pack"
                ' "Template Pack" has 13 characters, so the column is 91 pixels wide.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 7
                .Columns(9).Name = "Pack"
                .Columns(9).ReadOnly = False

                '============================================================================================================================================
                'NTFS Template Pack
                .Columns.Insert(10, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(10).HeaderText = "NTFS Template Pack"
                ' "NTFS Template Pack" has 18 characters, so the column is 126 pixels wide.
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 7
                .Columns(10).Name = "NTFSPack"
                ' The column Tag is the key gf_DatagridLookupColumn hands to AddLookupData. Each
                ' cell's own Tag later holds the chosen plan code, and its Value holds the
                ' description.
                .Columns(10).Tag = "Fin_Notes_TemplatePlan_Code"
                ' The whole column starts read-only. gf_RetrieveRecord unlocks individual cells
                ' when a row uses a template pack.
                .Columns(10).ReadOnly = True
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige
                '============================================================================================================================================
                'checkbox Select
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                ' This column uses a factor of 5, so "Select" (6 characters) is 30 pixels wide.
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 5
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False

                .Columns("IsGroup").Visible = False ' column Group false

                .Columns("Description").Width = 200
                .Columns("EntityType").Width = 150

            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Saves by replacement inside one transaction. If the batch exists, a Delete audit entry is
    ''' written first. The old rows are always deleted. When at least one row is ticked, an Insert
    ''' audit entry, one header row and one detail row per ticked entity follow. If nothing is
    ''' ticked, the batch is simply removed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As String, _
                                  ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                  ByRef strBatchName As String, ByRef sFormName As String) As Boolean
        Try
            Dim parGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parImportLocation As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim parfile_Name As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            Dim parChkDefaultName As New SqlClient.SqlParameter("@DefaultFileName", SqlDbType.Bit)
            Dim parBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim parloginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim parOutFin_NTFS_RptStatus As New SqlClient.SqlParameter("@Fin_NTFS_RptStatusBatch_ReturnCode", SqlDbType.Int)
            Dim strsql As String
            Dim iCheckedCount As Integer

            Dim parOutFin_NTFS_RptStatus_Code As New SqlClient.SqlParameter("@Fin_NTFS_RptStatusBatch_Code", SqlDbType.Int)
            Dim parEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parAllTemplate As New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            Dim parTemplatePack As New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)

            strsql = "Finproc_Rpt_BatchNTFS_RptStatus_Delete"

            'Begin Transaction
            gf_BeginTrans()

            parGroupCode.Value = FMergeBusiness.clsData.GroupId
            parBatchName.Value = strBatchName

            ' gf_RetrieveDeleteRecord returns 1 only when rows for this name exist, so the Delete
            ' audit entry is written only for an existing batch. An audit failure rolls back and
            ' returns False.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs even for a new name, which makes every save an overwrite of any
            ' previous contents of the batch.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strsql, New SqlClient.SqlParameter() {parGroupCode, parBatchName})
            iCheckedCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    ' Only whether any row is ticked matters here, so the loop stops at the first
                    ' hit and the count is either 0 or 1.
                    For intCount = 0 To .Rows.Count - 1
                        If .Rows(intCount).Cells("Select").Value = True Then
                            iCheckedCount = iCheckedCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCheckedCount <> 0 Then

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                strsql = "Finproc_Rpt_BatchNTFS_RptStatus_MainInsert"

                parImportLocation.Value = txtImportLocation
                parfile_Name.Value = clsExtended.IsDBStrNull(txtFileName.Text)
                parChkDefaultName.Value = chkDefaultName.Checked
                parloginId.Value = FMergeBusiness.clsData.LoginId
                ' The header procedure returns the new batch code through this output parameter.
                ' That code is then copied into the parameter every detail row uses.
                parOutFin_NTFS_RptStatus.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strsql, New SqlClient.SqlParameter() {parGroupCode, parImportLocation, parfile_Name, _
                                                                                                                   parChkDefaultName, parBatchName, parloginId, parOutFin_NTFS_RptStatus})
                strsql = "Finproc_Rpt_BatchNTFS_RptStatus_DetailInsert"

                parOutFin_NTFS_RptStatus_Code.Value = parOutFin_NTFS_RptStatus.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intCount = 0 To .Rows.Count - 1
                            If .Rows(intCount).Cells("Select").Value = True Then

                                parEntityCode.Value = .Rows(intCount).Cells("Fin_Entity_Main_Code").Value

                                ' gf_Validate rejects ticked rows with neither box set, so the
                                ' Else branch is the Pack case. All stores AllTemplate=1 with plan
                                ' code 0; Pack stores the plan code held in the NTFSPack cell's
                                ' Tag.
                                If .Rows(intCount).Cells("All").Value Then
                                    parAllTemplate.Value = True
                                    parTemplatePack.Value = 0
                                Else
                                    parAllTemplate.Value = False
                                    parTemplatePack.Value = IsDBStrNull(.Rows(intCount).Cells("NTFSPack").Tag)
                                End If

                                ' The same parameter objects are reused on every iteration with
                                ' fresh values, one procedure call per ticked row.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strsql, New SqlClient.SqlParameter() {parOutFin_NTFS_RptStatus_Code, parEntityCode, parAllTemplate, parTemplatePack})

                            End If
                        Next
                    End If
                End With

            End If

            'Commit Transaction
            gf_CommitTrans()
            ' The commit comes only after all inserts. Any exception rolls back everything, the
            ' delete included, so the previously saved batch survives a failed save.
            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks one rule at a time and returns at the first failure, so only one message shows. The
    ''' result starts True and stays True only if every check passes. sType "Save" checks the batch
    ''' name; any other value checks that the folder exists. The remaining checks and the grid
    ''' checks apply in both modes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef btnBrowse As System.Windows.Forms.Button, Optional ByVal sType As String = "Save") As Boolean
        Try
            Dim iCheckedCount As Integer
            Dim sError As String

            gf_Validate = True
            ErrorProvider.Clear()

            sError = ""

            'Save
            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, gclsError.resourcesError.GetString("InvalidBatchName"))
                    Return (False)
                End If
                ' 255 matches the NVarChar(255) size of the @BatchName parameter that
                ' gf_SaveRecord sends.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, gclsError.resourcesError.GetString("Max255Char"))
                    Return (False)
                End If

            Else 'process

                'Validate if the directory existing in folder

                If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                    ErrorProvider.SetError(txtImportLocation, gclsError.resourcesError.GetString("locationNotExists"))
                    Return (False)
                End If
            End If

            ' In non-Save mode this blank check runs after CheckFolderExists has already been
            ' called with the same text.
            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, gclsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return (False)
            End If

            ' Only the exact value "Process" adds this Directory.Exists check, and its error is
            ' shown on the browse button.
            If sType = "Process" Then
                If Not System.IO.Directory.Exists(txtImportLocation.Text) Then
                    ErrorProvider.SetError(btnBrowse, gclsError.resourcesError.GetString("DirectoryErr"))
                    Return (False)
                End If

            End If

            ' A file name is required only when the default-name box is unchecked.
            ' gs_ProcessReport builds a default name when the text is blank.
            If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, gclsError.resourcesError.GetString("InvalidFileName"))
                Return (False)
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, gclsError.resourcesError.GetString("InvalidPeriod"))
                Return (False)
            End If

            iCheckedCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' This pass counts every ticked row. Zero ticked rows is an error by
                        ' itself.
                        If .Rows(intCount).Cells("Select").Value Then
                            iCheckedCount = iCheckedCount + 1
                        End If
                    Next
                End If
            End With

            If iCheckedCount = 0 Then
                ' The message is attached to the first row's Select cell. With an empty grid,
                ' Rows(0) throws, and the Catch returns False.
                dgvDetail.Rows(0).Cells("Select").ErrorText = gclsError.resourcesError.GetString("InvalidcboEntity")
                Return (False)
            Else
                dgvDetail.Rows(0).Cells("Select").ErrorText = ""
            End If

            ' From here, iCheckedCount counts rows that fail a rule rather than ticked rows.
            iCheckedCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' Error texts are cleared on every row before re-checking, so markers from
                        ' an earlier attempt do not linger.
                        .Rows(intCount).Cells("All").ErrorText = ""
                        .Rows(intCount).Cells("Pack").ErrorText = ""
                        .Rows(intCount).Cells("NTFSPack").ErrorText = ""

                        If .Rows(intCount).Cells("Select").Value Then
                            ' CBool turns an unset checkbox cell (Nothing) into False, so an
                            ' untouched row counts as neither All nor Pack.
                            If Not CBool(.Rows(intCount).Cells("All").Value) And Not CBool(.Rows(intCount).Cells("Pack").Value) Then
                                .Rows(intCount).Cells("All").ErrorText = gclsError.resourcesError.GetString("InvAllTemTempPack")
                                .Rows(intCount).Cells("Pack").ErrorText = gclsError.resourcesError.GetString("InvAllTemTempPack")
                                iCheckedCount = iCheckedCount + 1
                            Else

                                If .Rows(intCount).Cells("Pack").Value Then
                                    ' The Pack case needs a description in the cell's Value.
                                    ' gf_SaveRecord, however, reads the plan code from the cell's
                                    ' Tag.
                                    If clsExtended.IsDBStrNull(.Rows(intCount).Cells("NTFSPack").Value) = "" Then
                                        .Rows(intCount).Cells("NTFSPack").ErrorText = gclsError.resourcesError.GetString("SelectNTFSPack")
                                        iCheckedCount = iCheckedCount + 1
                                    End If
                                End If

                            End If

                        End If
                    Next
                End If
            End With

            ' Per-cell errors are already set above; this adds one summary message on the grid
            ' itself.
            If iCheckedCount <> 0 Then
                ErrorProvider.SetError(dgvDetail, gclsError.resourcesError.GetString("ErrFixErrToCont"))
                Return (False)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row has All, Pack or Select ticked. It returns False for an
    ''' empty grid, when nothing is ticked, or on any exception.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        If .Rows(intCount).Cells("All").Value = True Or _
                           .Rows(intCount).Cells("Pack").Value = True Or _
                           .Rows(intCount).Cells("Select").Value = True Then
                            Return (True)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch. With bIsValidatedData it only reports whether the batch
    ''' has rows, and no control is touched. Otherwise it fills the header controls from the first
    ''' row and sets each grid row's ticks, locks and colours from the matching detail row. It also
    ''' signals through bBatchValidate whether the batch was found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef chkAll As System.Windows.Forms.CheckBox, _
                                      ByRef chkAllowReimport As System.Windows.Forms.CheckBox, Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim parGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim parBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim strsql As String
            Dim drDefault As DataRow()
            Dim ds As DataSet
            Dim dt As DataTable

            'Retrieve Record

            strsql = "Finproc_Rpt_BatchNTFS_RptStatus_Select"

            parGroupCode.Value = FMergeBusiness.clsData.GroupId
            parBatchName.Value = cboBatch.Text

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strsql, New SqlClient.SqlParameter() {parGroupCode, parBatchName})

            ' This existence-only mode returns before any control is changed.
            If bIsValidatedData Then
                With ds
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

            With ds
                If .Tables.Count > 0 Then

                    If .Tables(0).Rows.Count > 0 Then
                        dt = ds.Tables(0)
                        If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                        chkAll.Checked = False
                        ' bBatchValidate is set True when rows come back and is reset to False in
                        ' the other branches, so after the call it reflects whether the batch was
                        ' found.
                        bBatchValidate = True
                    Else
                        If bBatchValidate Then bBatchValidate = False
                    End If
                Else
                    If bBatchValidate Then bBatchValidate = False
                End If
            End With

            ' Reimport is always switched on after a retrieve, which means gs_ProcessReport will
            ' not ask before overwriting the file.
            chkAllowReimport.Checked = True
            With dgvDetail
                If .Rows.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = ds.Tables(0).Rows(0)("BatchName")
                        txtImportLocation.Text = ds.Tables(0).Rows(0)("DefaultDirectory")
                        txtFileName.Text = ds.Tables(0).Rows(0)("FileName").ToString
                        chkDefaultName.Checked = ds.Tables(0).Rows(0)("DefaultFileName")

                        For intCount = 0 To .Rows.Count - 1
                            ' Builds a numeric filter from the row's entity code, e.g. entity 42
                            ' gives "EntityCode=42".
                            drDefault = ds.Tables(0).Select("EntityCode=" & .Rows(intCount).Cells("Fin_Entity_Main_Code").Value & "")

                            If drDefault.Length > 0 Then
                                .Rows(intCount).Cells("Select").Value = True

                                ' An All-template row leaves only All editable and ticked. Pack is
                                ' locked and cleared, and the pack lookup is emptied; beige marks
                                ' the locked cells.
                                If drDefault(0).Item("AllTemplate") = True Then
                                    .Rows(intCount).Cells("All").ReadOnly = False
                                    .Rows(intCount).Cells("All").Value = True
                                    .Rows(intCount).Cells("All").Style.BackColor = Color.White

                                    .Rows(intCount).Cells("Pack").ReadOnly = True
                                    .Rows(intCount).Cells("Pack").Value = False
                                    .Rows(intCount).Cells("Pack").Style.BackColor = Color.Beige

                                    .Rows(intCount).Cells("NTFSPack").ReadOnly = True
                                    .Rows(intCount).Cells("NTFSPack").Value = ""
                                    .Rows(intCount).Cells("NTFSPack").Tag = ""
                                    .Rows(intCount).Cells("NTFSPack").Style.BackColor = Color.Beige

                                Else
                                    .Rows(intCount).Cells("All").ReadOnly = True
                                    .Rows(intCount).Cells("All").Value = False
                                    .Rows(intCount).Cells("All").Style.BackColor = Color.Beige

                                    .Rows(intCount).Cells("Pack").ReadOnly = False
                                    .Rows(intCount).Cells("Pack").Value = True
                                    .Rows(intCount).Cells("Pack").Style.BackColor = Color.White

                                    .Rows(intCount).Cells("NTFSPack").ReadOnly = False
                                    ' The description goes into Value for display, and the plan
                                    ' code goes into Tag, which gf_SaveRecord and the code-string
                                    ' builder read.
                                    .Rows(intCount).Cells("NTFSPack").Value = drDefault(0).Item("TemplatePack")
                                    .Rows(intCount).Cells("NTFSPack").Tag = drDefault(0).Item("Fin_Notes_TemplatePlan_Code")
                                    .Rows(intCount).Cells("NTFSPack").Style.BackColor = Color.White
                                End If

                            Else
                                ' Entities not in the batch get both boxes editable and unticked.
                                ' The pack lookup stays locked until a pack is chosen.
                                .Rows(intCount).Cells("All").ReadOnly = False
                                .Rows(intCount).Cells("All").Value = False
                                .Rows(intCount).Cells("All").Style.BackColor = Color.White

                                .Rows(intCount).Cells("Pack").ReadOnly = False
                                .Rows(intCount).Cells("Pack").Value = False
                                .Rows(intCount).Cells("Pack").Style.BackColor = Color.White

                                .Rows(intCount).Cells("NTFSPack").ReadOnly = True
                                .Rows(intCount).Cells("NTFSPack").Value = ""
                                .Rows(intCount).Cells("NTFSPack").Tag = ""
                                .Rows(intCount).Cells("NTFSPack").Style.BackColor = Color.Beige

                                .Rows(intCount).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With
            ' When the batch was found, only its entities stay visible and unticked rows are
            ' hidden. When it was not found, visibility is left as it was.
            If ds.Tables(0).Rows.Count > 0 Then
                Dim intcount As Integer
                For intcount = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(intcount).Cells("Select").Value = False Then
                        dgvDetail.Rows(intcount).Visible = False
                    Else
                        dgvDetail.Rows(intcount).Visible = True
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Only column index 10, where gf_dgvInitialize inserts the NTFS Template Pack column, opens a
    ''' lookup; clicks on other columns do nothing. The column Tag "Fin_Notes_TemplatePlan_Code" is
    ''' the key, the query lists the group's template plans ordered by Code, and Description is
    ''' returned to the cell.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)

        Dim strSQL, strReturnValue, strWhere As String

        Try
            Select Case iClickColumn
                Case 10     ' NTFS Template Pack
                    'Notes Information Template
                    strSQL = "SELECT Fin_Notes_TemplatePlan_Code, Code, Description FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK)"
                    strWhere = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY Code"

                    strReturnValue = "Description"

                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, _
                                             strSQL, strWhere, strReturnValue, "", "TortaLio", _
                                             "M_NTFS_TemplatePlan", True)
            End Select

            Exit Sub

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Sub

    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sCode As String) As Boolean
        Try
            sCode = "0"

            With dgvDetails
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        If .Rows(intCount).Cells("Select").Value Then
                            If .Rows(intCount).Cells("All").Value Then

                                ' The All case always sends plan code 0, the same value
                                ' gf_SaveRecord stores for AllTemplate rows.
                                sCode = sCode & "," & .Rows(intCount).Cells("Fin_Entity_Main_Code").Value & "|" & "Y|N|0"
                            Else

                                sCode = sCode & "," & .Rows(intCount).Cells("Fin_Entity_Main_Code").Value & "|" & "N|Y|" & clsExtended.IsDBStrNull(.Rows(intCount).Cells("NTFSPack").Tag)
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Runs the report-status procedure for the group, the chosen period and the code string. It
    ''' accepts only a result of exactly two tables, which it renames by position. Any other table
    ''' count, or any exception, sets blnContinue False so the caller can stop before building the
    ''' report.
    ''' </summary>
    Public Sub gs_ProcessData(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sCode As String, ByRef lDataSet As DataSet, ByRef blnContinue As Boolean)
        Try
            Dim i As Integer
            blnContinue = True

            Dim parGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parParentCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim parFinCode As New SqlClient.SqlParameter("@FinCode", SqlDbType.NVarChar, 4000)

            parGroupCode.Value = FMergeBusiness.clsData.GroupId
            parParentCode.Value = cboPeriod.Text("Fin_Period_Code")
            parFinCode.Value = sCode

            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Notes_ReportStatus", New SqlClient.SqlParameter() {parGroupCode, parParentCode, parFinCode})

            With lDataSet
                If .Tables.Count > 0 Then
                    ' The first table becomes "Missing" and the second "Matrix". gs_ProcessReport
                    ' then relabels Sheet1 as missing data and Sheet2 as the matrix.
                    If .Tables.Count = 2 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "Missing"
                            End If
                            If i = 1 Then
                                .Tables(i).TableName = "Matrix"
                            End If
                        Next
                    Else
                        blnContinue = False
                        Exit Sub
                    End If

                Else
                    blnContinue = False
                    Exit Sub
                End If

            End With
        Catch ex As Exception
            blnContinue = False
        End Try
    End Sub
    ''' <summary>
    ''' Picks the output name, asks before overwriting when reimport is off, and has gf_ExecuteExcel
    ''' write the .xls. It then reopens the file through Excel to rename, colour and freeze the two
    ''' sheets, saves, and closes Excel. Finally it offers to open the file. blnContinue is False on
    ''' a declined overwrite or any failure, and blnNoOverwrite is True only for the declined
    ''' overwrite.
    ''' </summary>
    Public Sub gs_ProcessReport(ByRef lDataSet As DataSet, ByRef sLocation As String, ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                , ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkAllowReimport As System.Windows.Forms.CheckBox, ByRef blnContinue As Boolean, ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef blnNoOverwrite As Boolean)
        Dim oExcel As New Microsoft.Office.Interop.Excel.Application
        Dim oBooks As Microsoft.Office.Interop.Excel.Workbook
        Dim oSheet2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim iAnswer As Microsoft.VisualBasic.MsgBoxResult
        Dim oWSh As Microsoft.Office.Interop.Excel.Worksheet

        Try
            Dim sfilepath As String = "NTFSReportStatus.rdlc"
            Dim sDSName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sSheetName As String = "TemplateReport"
            Dim sYearName As String = "ABC"
            Dim sFileName As String
            Dim SMonth As String
            Dim oReportViewer As Microsoft.Reporting.WinForms.ReportViewer
            Dim strpath As String
            Dim sExportLocation As String
            blnContinue = True
            blnNoOverwrite = False
            sExportLocation = sLocation.Trim()
            strpath = ""
            oReportViewer = New ReportViewer

            SMonth = cboPeriod.Text
            ' Pads a single-character period, e.g. "3" becomes "03". SMonth is used only in the
            ' default file name.
            If SMonth.Length = 1 Then
                SMonth = "0" & SMonth
            End If
            sFileName = txtFileName.Text.Trim()

            If sFileName = "" Then
                ' For example, period "3" gives "NTFS Reporting Status_<group name>_<current
                ' year>_03".
                sFileName = "NTFS Reporting Status_" & FMergeBusiness.clsData.GroupName & "_" & FMergeBusiness.clsData.CurrentYear & "_" & SMonth
            Else
                Dim p As String = sFileName
                ' ".xlsx" is stripped before ".xls", each pattern
                ' only removing the extension at the end of the name.
                p = System.Text.RegularExpressions.Regex.Replace(p, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                p = System.Text.RegularExpressions.Regex.Replace(p, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' The bare name is kept because ".xls" is appended at every later use, e.g.
                ' "Q1.XLSX" becomes "Q1" and then "Q1.xls".
                sFileName = p
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The prompt appears only when reimport is off and a file with the final name already
            ' exists.
            If chkAllowReimport.Checked = False Then
                If System.IO.File.Exists(sExportLocation & "\" & sFileName & ".xls") Then
                    Dim AnswerOverWrite As System.Windows.Forms.DialogResult = gclsError.gf_DialogResult("OverWriteExcel")
                    If Not AnswerOverWrite = Windows.Forms.DialogResult.Yes Then
                        gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        oExcel.DisplayAlerts = False
                        ' No workbook has been opened yet, so only the Excel instance created at
                        ' declaration needs closing here.
                        clsExtended.gf_KillExcelProcess(oExcel, oBooks)
                        blnContinue = False
                        blnNoOverwrite = True
                        Exit Sub
                    End If
                End If
            End If

            ' The next line opens sExportLocation\sFileName.xls, so this call has to leave the
            ' rendered file at exactly that path.
            pclsWNTATemplateSetup.gf_ExecuteExcel(True, oReportViewer, lDataSet, sSheetName, sDSName, sfilepath, sFileName, sYearName, strpath, sExportLocation)

            oBooks = oExcel.Workbooks.Open(sExportLocation & "\" & sFileName & ".xls")
            oSheet = oBooks.Sheets("Sheet1") 'Missing Data
            oSheet.Range("A1", "A1").Select()
            oSheet.Name = "MissingData"
            oSheet.Tab.ColorIndex = 3

            oSheet2 = oBooks.Sheets("Sheet2") 'Matrix
            oSheet2.Range("A1", "A1").EntireRow.Delete()
            oSheet2.Name = "NTFS_Report_Status"

            ' DisplayGridlines belongs to the active window, so each sheet is activated in turn
            ' for the setting to reach all of them.
            For Each oWSh In oBooks.Worksheets
                oWSh.Activate()
                oExcel.ActiveWindow.DisplayGridlines = True
            Next

            oSheet.Select()
            oSheet.Cells(1, 1).Select()
            Dim strColumnNumber As String = "C2"
            clsExtended.gf_FreezePanel(strColumnNumber, oSheet, oExcel, oBooks)

            oSheet2.Select()
            oSheet2.Cells(1, 1).Select()
            strColumnNumber = "B2"
            clsExtended.gf_FreezePanel(strColumnNumber, oSheet2, oExcel, oBooks)

            ' The first sheet is selected again before saving, so the workbook is saved with
            ' MissingData as the selected sheet.
            oSheet.Select()

            oBooks.Save()
            ' Excel is closed before the prompt, so it no longer holds the saved workbook when the
            ' user chooses to open it.
            clsExtended.gf_KillExcelProcess(oExcel, oBooks)
            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()
            iAnswer = MessageBox.Show(resourcesError.GetString("OpenExcelFile"), System.Windows.Forms.Application.ProductName & " " & System.Windows.Forms.Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            Dim p1 As New ProcessStartInfo()
            If iAnswer = MsgBoxResult.Yes Then
                ' Shell execution lets Windows open the .xls with whichever application is
                ' associated with that extension.
                p1.UseShellExecute = True
                p1.FileName = sExportLocation & "\" & sFileName & ".xls"
                System.Diagnostics.Process.Start(p1)

            End If

        Catch ex As Exception
            ' Any failure, including one from rendering, reports only blnContinue False and closes
            ' Excel without save prompts. blnNoOverwrite stays False.
            blnContinue = False
            oExcel.DisplayAlerts = False 'No Save Excel and close excel
            clsExtended.gf_KillExcelProcess(oExcel, oBooks)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when the group already has a saved batch with this name and 0 otherwise. It also
    ''' returns 0 when no row comes back or the query throws.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsName As New DataSet
            Dim iNoOfBatch As Integer = 0
            Dim strSQL, strBatchName As String

            ' Doubling single quotes keeps the name inside the SQL string literal, e.g. Q'1
            ' becomes Q''1.
            strBatchName = sBatchName.Replace("'", "''")

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Rpt_BatchNTFS_RptStatus_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND BatchName = '" & strBatchName & "' "

            dsName = gf_ExecuteDataset(strSQL)


            With dsName
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iNoOfBatch = .Rows(0)("NoOfBatch")

                            If iNoOfBatch > 0 Then
                                Return (1)
                            Else
                                Return (0)
                            End If

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave selects between the save and the delete permission checks for the "NTFSRpt" form
    ''' and the current user group. The True assigned first is replaced by whichever check runs.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                Return FMergeBusiness.clsData.gf_ValidateAllowSaveForm("NTFSRpt", FMergeBusiness.clsData.UserGroupId)
            Else
                Return FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("NTFSRpt", FMergeBusiness.clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the "NTFSRpt" form and the current user group, returning
    ''' False if the check throws.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            Return FMergeBusiness.clsData.gf_ValidateAllowProcessForm("NTFSRpt", FMergeBusiness.clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return (False)
        End Try
    End Function

 End Class
