' Runs a batch export screen that fills lookup controls and an entity selection grid, saves a
' named batch of checked entities with their file names, reloads a saved batch into the grid, and
' writes one .xls workbook per checked entity. gf_dgvInitialize must run before the other grid
' methods, because they address its added FileName, Progress, Status and Select columns by name.
' Saving is bracketed by gf_BeginTrans and gf_CommitTrans, and any failure calls gf_RollbackTrans.
' Exporting walks the checked rows and checks each target file, then calls
' gf_ExportCurrentPrevious. That call refills the shared dtExportMain table inside lDSExport,
' renders it to a workbook through a report, and reshapes the workbook through Excel interop,
' while each row's Status and Progress cells report the outcome.
Imports FMergeBusiness
Imports FMergeBusiness.clsImportExcel
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

''' <summary>
''' The base form-data overrides below have empty bodies; the screen calls the overloads that take
''' its controls instead.
''' </summary>
Public Class clsWBatchNTFSTBData
    Inherits clsData

    ''' <summary>
    ''' Used only for gf_ExcelTemplateValidate, which writes a per-row error message into the grid
    ''' during export.
    ''' </summary>
    Dim pclsW_BatchNotesToAccount As New clsW_BatchNotesToAccount
    ''' <summary>
    ''' Used only for gf_ExecuteExcel, which renders lDSExport through the report into the export
    ''' folder.
    ''' </summary>
    Dim pclsWNTATemplateSetup As New clsWNTATemplateSetup
    ''' <summary>
    ''' Used only for gf_SetYTDParameter, which supplies the previous-period sheet name, header
    ''' prefix and option number for each export run.
    ''' </summary>
    Dim pclsW_BatchNTFS_Tranx As New clsW_BatchNTFS_Tranx
    Private pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the form is initialised and shown in the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String
    Private pclsCommon As New clsCommon
    ''' <summary>
    ''' Shared by every export in this instance, so exports must run one after another;
    ''' gf_ClearDatatable empties and rebuilds it before each entity.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' dtExportMain is the only table this class adds to lDSExport, so it is Tables(0) wherever the
    ''' export code reads lDSExport.
    ''' </summary>
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")

    ''' <summary>
    ''' With no body, each of these overrides returns its type's default value: False for the
    ''' Boolean ones and Nothing for the DataSet one.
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
    ''' Points each lookup at the shared connection and sets its query pieces. Every lookup but
    ''' cboExportOption may be passed as Nothing and is then skipped. lblPeriod is touched only when
    ''' cboPeriod is supplied.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboExportOption As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Read first so the period label below shows the current year type.
            pgTransactionYearType = clsData.TransactionYearType
            If IsNothing(cboEntity) = False Then
                With cboEntity
                    .ConnectionString = clsConnection.strConnection
                    ' Grouping by code, description and subgroup collapses the many history rows
                    ' per entity into one row per entity; IsNull turns a missing subgroup into an
                    ' empty string.
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" _
                        & " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " _
                        & "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                    .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End With
            End If
            If IsNothing(cboGroup) = False Then
                With cboGroup
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    ' IsGroup='True' limits this lookup to entities flagged as groups.
                    .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' "
                    .OrderBy = "ORDER BY M_Entity_Details.Description"
                    .ReturnValue = "Description"
                End With
            End If
            If IsNothing(cboBatch) = False Then
                With cboBatch
                    .ConnectionString = clsConnection.strConnection
                    ' DISTINCT gives one entry per saved batch, because the main table can hold
                    ' the same BatchName more than once; the ORDER BY is placed in WhereClause
                    ' because no OrderBy is set here.
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_NotesV2_TBData_Batch_Main WITH (NOLOCK)"
                    .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                    .ReturnValue = "Description"
                    .AllowTextValidating = False
                End With
            End If
            ' lblPeriod must be non-Nothing whenever cboPeriod is passed, since it is written
            ' without its own check.
            If IsNothing(cboPeriod) = False Then
                lblPeriod.Text = pgTransactionYearType
                clsExtended.gf_retrieveLookUpPeriod(cboPeriod)
            End If
            ' Unlike the lookups above, this one is used without a Nothing check, so callers must
            ' always pass it.
            With cboExportOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'NTFSTBExportOption'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                ' ParameterID "1" is the value the export code treats as the option that adds the
                ' "NTFS " prefix to file names and sets @FromNTFS.
                .ReturnID("1", "ParameterID")
            End With
        Catch ex As Exception
            ' Errors are reported through gclsError and are not rethrown to the caller.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears every row's Progress to 0 and Status to blank white before a new run; cboPeriod is
    ''' not used.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            If dgvSummary.Rows.Count > 0 Then
                For intRowIndex As Integer = 0 To dgvSummary.Rows.Count - 1
                    ' The Progress and Status columns are inserted from index 8 by
                    ' gf_dgvInitialize, so more than eight columns means they exist; an unprepared
                    ' grid is left alone.
                    If dgvSummary.Columns.Count > 8 Then
                        With dgvSummary.Rows(intRowIndex)
                            .Cells("Progress").Value = 0
                            .Cells("Status").Style.BackColor = Color.White
                            dgvSummary.Rows(intRowIndex).Cells("Status").Value = ""
                        End With
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Loads the group's entities of the given type, binds them sorted by company then group, hides
    ''' key columns, and appends the FileName, Progress, Status, Select and ProcessType columns that
    ''' the save, reload and export methods depend on.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef IEntityType As Integer) As Boolean
        Try
            Dim paramGroup_Code As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramIEntityType As New SqlParameter("@IEntityType", SqlDbType.Int)
            Dim strStoreProcedure As String = "Finproc_M_Entity_MainSelect"
            Dim lds As System.Data.DataSet
            Dim dt As New DataTable

            paramGroup_Code.Value = clsData.GroupId
            paramIEntityType.Value = IEntityType
            lds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoreProcedure, paramGroup_Code, paramIEntityType)
            With lds
                If lds.Tables.Count > 0 Then
                    ' ToTable on a sorted view returns a new table in view order; for example rows
                    ' (B,g1), (A,g2), (A,g1) come back as (A,g1), (A,g2), (B,g1).
                    dt = .Tables(0).Clone
                    'sort table by entity description and group name
                    Dim dv As New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dt = dv.ToTable("")
                End If
            End With
            ' Clearing first means a repeated call rebuilds the grid instead of stacking a second
            ' set of inserted columns.
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                ' If the procedure returns no tables, Tables(0) throws and the catch reports it;
                ' the sorted copy is bound straight after.
                .DataSource = lds.Tables(0)
                .Refresh()
                .DataSource = dt
                .Refresh()
                ' Fin_Entity_Main_Code is hidden but must stay in the grid, because saving,
                ' reloading and exporting all read it from each row.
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
                ' The inserted columns occupy indexes 8 to 12 in this order; later code reaches
                ' them by Name, so their names must not change.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                .Columns(8).Width = 100
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn())
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).Width = 40
                .Columns(9).ReadOnly = True
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).Width = 90
                .Columns(10).ReadOnly = True
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                ' Width follows the header length: "Select" has six characters, so the column is
                ' 18 pixels wide.
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 3
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False
                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(12).HeaderText = "Process Type"
                .Columns(12).Name = "ProcessType"
                .Columns(12).Width = 60
                ' Overrides the width of 40 set above; the later assignment wins.
                .Columns("EntityType").Width = 90
                .Columns(12).Visible = False
                .Columns("IsGroup").Visible = False
            End With
            dgvSummary.RowHeadersVisible = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the named batch in one transaction. It deletes any existing rows for the batch
    ''' name, then, if at least one grid row is checked, inserts a main row and one detail row per
    ''' checked entity. If no row is checked, the result is that the batch is deleted and nothing is
    ''' written back. It returns True only when the commit is reached.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As String, ByRef strBatchName As String, ByRef sFormName As String, ByRef cboExportOption As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim paramGroup_Code As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim paramDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim paramLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim paramExportOption As New SqlParameter("@ExportOption", SqlDbType.Int)
            Dim paramFin_NTFS_TBDataReturnCode As New SqlParameter("@Fin_NTFS_TBDataReturnCode", SqlDbType.Int)
            Dim strStoreProcedure As String
            Dim intCntSelectedRows As Integer

            strStoreProcedure = "Finproc_Trx_NotesV2_TBData_Batch_Delete"

            ' Must come before the first stored procedure so the delete and the inserts are
            ' bracketed together, and the rollback calls below have a transaction to end.
            gf_BeginTrans()

            paramGroup_Code.Value = clsData.GroupId
            paramBatchName.Value = strBatchName
            'Audit trail - Deleting whole batch before begining TRANX.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, , , , , strBatchName, , , , , , , , , "Delete", True) = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If
            'Delete whole batch before begining TRANX - Begin
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, paramGroup_Code, paramBatchName)
            'Delete whole batch before begining TRANX - End

            'Count no of selected records
            intCntSelectedRows = 0
            ' The loop stops at the first checked row, so the counter ends as 0 or 1 and serves
            ' only as a yes/no flag.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intRowIndex As Integer = 0 To .Rows.Count - 1
                        If .Rows(intRowIndex).Cells("Select").Value = True Then
                            intCntSelectedRows = intCntSelectedRows + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intCntSelectedRows <> 0 Then
                'Audit trail: Insert records
                If clsExtended.gf_AuditTrialInsert(sFormName, , , , , strBatchName, , , , , , , , , "Insert", True) = False Then
                    gf_RollbackTrans()
                    Return False
                End If
                'Insert batch main table - Begin
                strStoreProcedure = "Finproc_Trx_NotesV2_TBData_Batch_MainInsert"
                paramDefaultDirectory.Value = txtImportLocation
                paramLoginId.Value = clsData.LoginId
                ' The stored export option is the ParameterID column of the chosen lookup row, not
                ' its displayed description.
                paramExportOption.Value = cboExportOption.Text("ParameterID")
                ' The main insert hands back the new batch code through this output parameter;
                ' every detail row below is keyed to it.
                paramFin_NTFS_TBDataReturnCode.Direction = ParameterDirection.Output
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, paramGroup_Code, paramDefaultDirectory, paramBatchName, paramLoginId, paramExportOption, paramFin_NTFS_TBDataReturnCode)
                'Insert batch main table - End
                'Insert individual company TB data - Begin
                Dim paramFin_NTFS_TBData_Code As New SqlParameter("@Fin_NTFS_TBData_Code", SqlDbType.Int)
                Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim paramFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
                strStoreProcedure = "Finproc_Trx_NotesV2_TBData_Batch_DetailInsert"
                ' Copied once before the loop, so all detail rows share the same main record.
                paramFin_NTFS_TBData_Code.Value = paramFin_NTFS_TBDataReturnCode.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intRowIndex As Integer = 0 To .Rows.Count - 1
                            ' Only checked rows are written; an unchecked row with a file name
                            ' typed in is not saved.
                            If .Rows(intRowIndex).Cells("Select").Value = True Then
                                paramEntityCode.Value = .Rows(intRowIndex).Cells("Fin_Entity_Main_Code").Value
                                paramFileName.Value = clsExtended.IsDBStrNull(.Rows(intRowIndex).Cells("FileName").Value)
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, paramFin_NTFS_TBData_Code, paramEntityCode, paramFileName)
                            End If
                        Next
                    End If
                End With
                'Insert individual company TB data - End
            End If
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the screen in a fixed order and stops at the first failure, putting the message on
    ''' the offending control. For sType "Save" it first checks the batch name. It then checks the
    ''' import folder, the period, the export option, and that at least one row is checked. Any
    ''' other sType skips the batch-name checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef btnBrowse As Button, ByRef cboExportOption As DrateTix.FMerge_LookUp, Optional ByVal sType As String = "Save") As Boolean
        Try
            Dim intCntSelectedRows As Integer
            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                ' A blank or whitespace-only name fails with InvalidBatchName.
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The folder overload clears ErrorProvider again, which is harmless because nothing
            ' has been set yet at this point.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            If cboExportOption.Text.Trim = "" Then
                ErrorProvider.SetError(cboExportOption, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            'Count no of selected records
            intCntSelectedRows = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intRowIndex As Integer = 0 To .Rows.Count - 1
                        ' The cell value is used directly as the condition and the loop stops at
                        ' the first checked row, so only whether any row is checked matters.
                        If .Rows(intRowIndex).Cells("Select").Value Then
                            intCntSelectedRows = intCntSelectedRows + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intCntSelectedRows = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate
        Catch ex As Exception
            ' Any exception is reported and turns the result to False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the import location is non-blank and that CheckFolderExists accepts it; a blank
    ''' entry also moves focus to the text box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row has a non-empty FileName or is checked; an empty grid, a
    ''' grid with none of these, or an exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRowIndex As Integer = 0 To .Rows.Count - 1
                        With .Rows(intRowIndex)
                            ' Not binds looser than =, so this reads as "FileName is not empty",
                            ' or-ed with the Select value.
                            If Not IsDBStrNull(.Cells("FileName").Value) = "" Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the saved batch named in cboBatch. With bIsValidatedData it only reports whether the
    ''' batch has rows. Otherwise a found batch sets bBatchValidate and unchecks chkAll and
    ''' chkShowAll. It then copies the folder and export option, ticks and names the grid rows
    ''' listed in the batch, and hides the rest.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef chkAll As CheckBox, ByRef cboExportOption As DrateTix.FMerge_LookUp, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dtShowAll As DataTable
            Dim dsDatasource As DataSet
            Dim intExportOptionvalue As Integer

            Dim paramGroup_Code As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim strStoreProcedure As String = "Finproc_Trx_NotesV2_TBData_Batch_Select"
            paramGroup_Code.Value = clsData.GroupId
            paramBatchName.Value = cboBatch.Text

            dsDatasource = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoreProcedure, paramGroup_Code, paramBatchName)

            ' Existence-check mode returns before any control is changed, so callers can test a
            ' batch name without disturbing the screen.
            If bIsValidatedData Then
                With dsDatasource
                    If .Tables.Count > 0 AndAlso .Tables(0).Rows.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End With
            End If

            With dsDatasource
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtShowAll = dsDatasource.Tables(0)
                        ' chkShowAll is optional and only unchecked when supplied; chkAll is
                        ' always required.
                        If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        ' bBatchValidate is ByRef, so an unknown batch name clears a flag the
                        ' caller may have set earlier.
                        If bBatchValidate Then bBatchValidate = False
                    End If
                Else
                    If bBatchValidate Then bBatchValidate = False
                End If
            End With
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' The folder, export option and row ticks come from the first batch row, and
                    ' all rows of a batch carry the same main values; nothing is changed when the
                    ' grid is empty or the batch has no rows.
                    If dsDatasource.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dsDatasource.Tables(0).Rows(0).Item("BatchName")
                        txtImportLocation.Text = IsDBStrNull(Trim(dsDatasource.Tables(0).Rows(0).Item("DefaultDirectory")))
                        intExportOptionvalue = IsDBNumberNothing(Trim(dsDatasource.Tables(0).Rows(0).Item("ExportOption")))
                        cboExportOption.ReturnID(intExportOptionvalue, "ParameterID")
                        Dim IrowVisible() As DataRow
                        For intRowindex As Integer = 0 To .Rows.Count - 1
                            ' Builds a filter such as "EntityCode=15" from the hidden entity code,
                            ' matching each grid row to its saved detail row.
                            IrowVisible = dsDatasource.Tables(0).Select("EntityCode=" & .Rows(intRowindex).Cells("Fin_Entity_Main_Code").Value & "")
                            If IrowVisible.Length > 0 Then
                                .Rows(intRowindex).Cells("FileName").Value = Trim(IsDBStrNull(IrowVisible(0).Item("FileName")))
                                .Rows(intRowindex).Cells("Select").Value = True
                            Else
                                .Rows(intRowindex).Cells("FileName").Value = ""
                                .Rows(intRowindex).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' Hiding happens only for a batch with rows; for an unknown name the grid's visibility
            ' and ticks are left as they were.
            If dsDatasource.Tables(0).Rows.Count > 0 Then
                For Icnt As Integer = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(Icnt).Cells("Select").Value = False Then
                        dgvDetail.Rows(Icnt).Visible = False
                    Else
                        dgvDetail.Rows(Icnt).Visible = True
                    End If
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Exports every checked row to its own workbook in strImportLocation. Each run resets all
    ''' Status and Progress cells first. A row is skipped with a message when its file exists and
    ''' overwrite is off, or when the file cannot be opened. Otherwise gf_ExportCurrentPrevious and
    ''' an audit entry are run, and the row ends green with Progress 100 on success, or yellow
    ''' otherwise.
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strImportLocation As String, ByRef chkAllowOverwrite As CheckBox, ByRef sFormName As String, ByRef cboExportOption As DrateTix.FMerge_LookUp, ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean
        Dim intRowIndex As Integer
        Dim sCompanyGroup As String = ""
        Dim sOutput As String = ""
        Dim sPreviousOption As String = ""
        Dim blnCreateExcel As Boolean = True
        ' Option "1" adds the "NTFS " prefix to default file names and to the audit text; other
        ' options leave both prefixes empty.
        Dim sExportOption As String = cboExportOption.Text("ParameterID")

        Dim fsCreateFile As System.IO.FileStream

        Dim sEntity As String
        Dim stFiles As String
        Dim sSplitFileName() As String
        Dim iPreviousOption As Integer
        Const intStartColumn As Integer = 6
        Dim sErrorMessage As String
        Dim strCompanyFullName As String

        Dim strFileExportFormat As String = ""
        Dim strExport_Method As String = ""

        If sExportOption = "1" Then
            strFileExportFormat = "NTFS "
            strExport_Method = "NTFS "
        End If

        ' Fills sPreviousOption, iPreviousOption and sOutput by reference once per run; sOutput
        ' later names the second sheet and sPreviousOption prefixes its debit and credit headers.
        pclsW_BatchNTFS_Tranx.gf_SetYTDParameter(sPreviousOption, iPreviousOption, sOutput)
        'Loop intialize all the process column to blank
        Try
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' The first pass resets every row, checked or not, so results from an earlier
                    ' run do not linger.
                    For intRowIndex = 0 To .Rows.Count - 1
                        .Rows(intRowIndex).Cells("Status").Value = ""
                        .Rows(intRowIndex).Cells("Progress").Value = 0
                        .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.White
                    Next

                    For intRowIndex = 0 To .Rows.Count - 1
                        If .Rows(intRowIndex).Cells("Select").Value = True Then
                            .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRowIndex)
                            sEntity = .Rows(intRowIndex).Cells("Fin_Entity_Main_Code").Value
                            strCompanyFullName = ""

                            strCompanyFullName = pclsCommon.gf_RetrieveEntityShortDesc(sEntity)

                            ' With no file name typed, one is built from the entity's short name;
                            ' for example "Entity1" with option "1" gives "Entity1 - NTFS TB Data
                            ' " followed by CurrentYear, "_" and the selected fiscal period text.
                            If .Rows(intRowIndex).Cells("FileName").Value = "" Then
                                sCompanyGroup = strCompanyFullName & " - " & strFileExportFormat & "TB Data " & clsData.CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
                            Else
                                ' A typed name is cut at its first dot, so "Q1.final.xls" becomes
                                ' "Q1"; ".xls" is always added back when the path is built.
                                sSplitFileName = .Rows(intRowIndex).Cells("FileName").Value.Split(New [Char]() {"."c})
                                sCompanyGroup = sSplitFileName(0)
                            End If

                            ' Strips characters the file system does not allow before the name is
                            ' used in any path check.
                            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sCompanyGroup)

                            'Skip if file name alrdy exist and user choose no over write
                            If IO.File.Exists(String.Concat(strImportLocation, "\", sCompanyGroup, ".xls")) Then
                                If chkAllowOverwrite.Checked = False Then
                                    pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, intRowIndex, intStartColumn, clsError.resourcesError.GetString("NTFSNoOverWriteExcel"))
                                    blnCreateExcel = False
                                End If
                            End If

                            'Check if File is being opened
                            If blnCreateExcel = True Then
                                ' Opening and closing the existing file straight away throws if
                                ' another process holds it locked, and that exception is used as
                                ' the "file is open" signal.
                                Try
                                    If IO.File.Exists(String.Concat(strImportLocation, "\", sCompanyGroup, ".xls")) Then
                                        fsCreateFile = New IO.FileStream(strImportLocation & "\" & sCompanyGroup & ".xls", IO.FileMode.Open)
                                        fsCreateFile.Close()
                                    End If
                                Catch ex As Exception
                                    sErrorMessage = "Error - File " & sCompanyGroup & " is open. Please close it."
                                    pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, intRowIndex, intStartColumn, sErrorMessage)
                                    blnCreateExcel = False
                                End Try
                            End If

                            If blnCreateExcel = True Then
                                stFiles = .Rows(intRowIndex).Cells("Fin_Entity_Main_Code").Value
                                .Rows(intRowIndex).Cells("Status").Value = "Processing..."
                                ' Progress starts at 0 from the reset above, so this shows 25
                                ' while the workbook is built.
                                .Rows(intRowIndex).Cells("Progress").Value = .Rows(intRowIndex).Cells("Progress").Value + 25
                                ' Lets the grid repaint its status and progress before the long
                                ' export call blocks the UI thread.
                                Application.DoEvents()

                                'Export - Current + YTD + Prev (minus YTD)
                                If gf_ExportCurrentPrevious(cboPeriod, stFiles, iPreviousOption, strImportLocation, sCompanyGroup, sOutput, sPreviousOption, sExportOption, chkExcludeZeroAmtNotRE) = False Then
                                    blnCreateExcel = False
                                End If

                                If blnCreateExcel = True Then
                                    If .Rows(intRowIndex).Cells("Status").Value = "Processing..." Then
                                        Dim sFinPeriodCode, sFinYearCode As String
                                        sFinYearCode = ""
                                        sFinPeriodCode = ""
                                        ' Splits the selected period's code into year and period
                                        ' codes, which are stored with the export audit entry.
                                        gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinYearCode, sFinPeriodCode)
                                        Dim strCompanies As String = .Rows(intRowIndex).Cells("Description").Value
                                        If clsExtended.gf_AuditTrialInsert(sFormName, strImportLocation, sCompanyGroup, , , , , , strCompanies, , , sFinYearCode, sFinPeriodCode, , "Export " & strExport_Method & "TB Data") = False Then
                                            blnCreateExcel = False
                                        End If
                                    End If
                                End If
                                ' A row is marked completed only if its export succeeded and its
                                ' status text is still exactly "Processing...". Otherwise the row
                                ' is left yellow.
                                If blnCreateExcel = True AndAlso .Rows(intRowIndex).Cells("Status").Value = "Processing..." Then
                                    .Rows(intRowIndex).Cells("Status").Value = "Completed.  Your file (" & sCompanyGroup & ") has been exported to " & strImportLocation
                                    .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                                    .Rows(intRowIndex).Cells("Progress").Value = 100
                                Else
                                    .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                            End If
                            ' The flag is shared across rows, so it must be set back to True or
                            ' one failed row would skip every later row.
                            blnCreateExcel = True 'Reset for the next row
                        End If
                    Next
                End If
            End With
        Catch e As Exception
            ' An exception outside the inner checks ends the whole run; the message goes to the
            ' row being processed, and later rows are not exported.
            sErrorMessage = e.Message
            pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, intRowIndex, intStartColumn, sErrorMessage)
        End Try
    End Function

    ''' <summary>
    ''' Empties dtExportMain and redefines its six columns, so rows from the previous entity never
    ''' reach the next workbook. The column order matters because gf_ExportCurrentPrevious writes
    ''' headers for the first four columns by index. All columns are strings; the amounts get
    ''' numeric formatting only inside Excel. Errors are swallowed.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            With dtExportMain
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("CurrentDebit", Type.GetType("System.String"))
                .Columns.Add("CurrentCredit", Type.GetType("System.String"))
                .Columns.Add("PreviousDebit", Type.GetType("System.String"))
                .Columns.Add("PreviousCredit", Type.GetType("System.String"))
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one entity's workbook. It refills dtExportMain, renders lDSExport through the report
    ''' to sExportPath\sFileName.xls, and reopens that file in a new Excel instance. Sheet1 becomes
    ''' the current sheet and Sheet2 the previous sheet, each given formats and header labels. Both
    ''' are frozen at C2, the previous sheet is dropped for option "2", and the file is saved before
    ''' Excel is shut down. It returns False if the data fill fails or any step throws.
    ''' </summary>
    Private Function gf_ExportCurrentPrevious(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntity As String, ByRef iPreviousOption As Integer, ByRef sExportPath As String, ByRef sFileName As String, ByRef strPrevOrOpening As String, ByRef sPreviousPeriodColumnDesc As String, ByRef sExportOption As String, ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean
        Dim objExcel As New Excel.ApplicationClass
        Dim objWb As Excel.Workbook
        Dim objWs As Excel.Worksheet
        Dim objRv As Microsoft.Reporting.WinForms.ReportViewer

        Dim i As Integer
        Dim sSourceExportType As String
        Dim sSourceExportFile As String
        Dim sSourceRptName As String
        Dim sSourceTitleName As String
        Dim objWsCurrent, objWsPrev As Excel.Worksheet
        Dim sColumnGPDesc As String
        Dim sColumn As String
        Try
            gf_ExportCurrentPrevious = True

            '----------------[ Declare Local Variables ]---------------
            Dim sSubReport = ""

            objRV = New Microsoft.Reporting.WinForms.ReportViewer
            ' Fixed report inputs handed to gf_ExecuteExcel together with the file name and export
            ' path.
            sSourceTitleName = "NTFSTB.rdlc"
            sSourceRptName = "DS_Temp_Rpt_QuanliyingSummary"
            sSourceExportType = "NTFSAutomation"
            sSourceExportFile = "ABC"

            ' Must run before the fill, which adds rows by these column names and would otherwise
            ' append to the previous entity's rows.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable(cboPeriod, sEntity, iPreviousOption, sExportOption, chkExcludeZeroAmtNotRE) = False Then
                gf_ExportCurrentPrevious = False
                gf_KillExcelProcess(objExcel, objWb)
                Exit Function
            End If
            ' lDSExport holds dtExportMain, so the report renders exactly the rows just loaded for
            ' this entity.
            pclsWNTATemplateSetup.gf_ExecuteExcel(True, objRV, lDSExport, sSourceExportType, sSourceRptName, sSourceTitleName, sFileName, sSourceExportFile, sSubReport, sExportPath)

            '----------------[ Refill Column Name on Current Tab ]---------------
            objWb = objExcel.Workbooks.Open(String.Concat(sExportPath, "\", sFileName, ".xls"))
            objWs = objWb.Sheets.Item("Sheet1")
            objWs.Range("A1", "A1").Select()
            ' Option "2" names the sheet "TB" and later removes the previous-period sheet, leaving
            ' a single-sheet workbook.
            If sExportOption <> "2" Then
                objWs.Name = "Current"
            Else
                objWs.Name = "TB"
            End If

            '-------------- Code borrowed from clsWNTATemplateSetup ----------------
            objWs.Columns(1).WrapText = False
            objWs.Columns(2).WrapText = False
            objWs.Columns(3).WrapText = False
            objWs.Columns(4).WrapText = False

            ' Text format keeps codes such as "0010" from losing their leading zeros; the amount
            ' format shows 1234567.5 as 1,234,567.50.
            objWs.Columns(1).NumberFormat = "@"
            objWs.Columns(2).NumberFormat = "@"
            objWs.Columns(3).NumberFormat = "###,###,###,###,###,##0.00"
            objWs.Columns(4).NumberFormat = "###,###,###,###,###,##0.00"

            objWs.Rows(1).Font.Bold = True
            With lDSExport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns.Count > 0 Then
                            ' With the six columns from gf_ClearDatatable, Count - 3 is 3, so only
                            ' columns 0 to 3 get headers: Code and Description keep their column
                            ' names, and columns 2 and 3 become "Current Period Debit"/"Credit",
                            ' or plain "Debit"/"Credit" for option "2".
                            For i = 0 To (.Columns.Count - 3)
                                sColumn = ""
                                Select Case i
                                    Case Is = 0, 1
                                        objWs.Cells(1, i + 1) = .Columns(i).ToString
                                    Case Is = 2, 3
                                        If sExportOption <> "2" Then
                                            sColumn = "Current Period "
                                        Else
                                            sColumn = ""
                                        End If
                                        If i = 2 Then sColumn = sColumn & "Debit"
                                        If i = 3 Then sColumn = sColumn & "Credit"
                                        objWs.Cells(1, i + 1) = sColumn
                                End Select
                            Next
                        End If
                    End With
                End If
            End With

            ' Autofit runs after the header row is written so the widths allow for the headers.
            For i = 0 To 3
                objWs.Columns(i + 1).autofit()
            Next

            ' Kept for the freeze call and so this sheet can be selected just before saving.
            objWsCurrent = objWs

            objWs = objWb.Sheets.Item("Sheet2")
            ' The first row of Sheet2 is removed before the header row is written into the new
            ' first row.
            objWs.Range("A1", "A1").EntireRow.Delete()
            objWs.Name = strPrevOrOpening
            '-------------- Code borrowed from clsWNTATemplateSetup ----------------
            objWs.Columns(1).WrapText = False
            objWs.Columns(2).WrapText = False
            objWs.Columns(3).WrapText = False
            objWs.Columns(4).WrapText = False

            objWs.Columns(1).NumberFormat = "@"
            objWs.Columns(2).NumberFormat = "@"
            objWs.Columns(3).NumberFormat = "###,###,###,###,###,##0.00"
            objWs.Columns(4).NumberFormat = "###,###,###,###,###,##0.00"

            objWs.Rows(1).Font.Bold = True
            With lDSExport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns.Count > 0 Then
                            For i = 0 To (.Columns.Count - 3)
                                Select Case i
                                    Case Is = 0, 1
                                        objWs.Cells(1, i + 1) = .Columns(i).ToString
                                    Case Is = 2, 3
                                        ' The prefix comes from gf_SetYTDParameter through the
                                        ' caller, so column 2 reads "<prefix> Debit" and column 3
                                        ' "<prefix> Credit".
                                        sColumnGPDesc = sPreviousPeriodColumnDesc
                                        If i = 2 Then sColumnGPDesc = sColumnGPDesc & " Debit"
                                        If i = 3 Then sColumnGPDesc = sColumnGPDesc & " Credit"
                                        objWs.Cells(1, i + 1) = sColumnGPDesc
                                End Select
                            Next
                        End If
                    End With
                End If
            End With

            For i = 0 To 3
                objWs.Columns(i + 1).autofit()
            Next

            objWsPrev = objWs

            ' Gridlines are a property of the active window, so each sheet is activated in turn to
            ' switch them on.
            For Each objWs In objWb.Worksheets
                objWs.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next
            'freeze Panel
            clsExtended.gf_FreezePanel("C2", objWsCurrent, objExcel, objWb)
            clsExtended.gf_FreezePanel("C2", objWsPrev, objExcel, objWb)

            'delete sheet2 if exporting is TB
            If sExportOption = "2" Then
                ' Turning alerts off stops Excel asking for confirmation before the sheet is
                ' deleted.
                objExcel.DisplayAlerts = False
                objWsPrev.Delete()
            End If

            ' Selecting the current sheet before saving makes the workbook open on it.
            objWsCurrent.Select()
            objWb.Save()
            gf_KillExcelProcess(objExcel, objWb)

        Catch ex As Exception
            ' The error is shown in a message box and False is returned, so the caller skips the
            ' audit entry and marks the row yellow.
            MsgBox(ex.Message)
            gf_ExportCurrentPrevious = False
            objExcel.DisplayAlerts = False
            gf_KillExcelProcess(objExcel, objWb)
        End Try
    End Function

    ''' <summary>
    ''' Fetches one entity's balances for the selected period and copies the Code, Description and
    ''' current and previous debit and credit columns, by name, from the first result table into
    ''' dtExportMain. An empty result leaves the table empty but still returns True; an exception
    ''' returns False, which stops that entity's export.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntity As String, ByRef iPreviousOption As Integer, ByRef sExportOption As String, ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean
        'Populate  data in data table based on period/ prev period
        Try
            Dim iCntDS As Integer
            Dim dsExport As New DataSet
            Dim strExportOption As String = sExportOption
            Dim sqlParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlParamFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim sqlParamPreviousOption As New SqlParameter("@PreviousOption", SqlDbType.Int)
            Dim sqlParamFromNTFS As New SqlParameter("@FromNTFS", SqlDbType.Bit)
            Dim sqlParamRemoveZeroBalanceNotRE As New SqlParameter("@RemoveZeroBalanceNotRE", SqlDbType.Bit)
            Dim dr As DataRow

            gf_InitializeExportDataTable = True

            sqlParamGroupCode.Value = clsData.GroupId
            sqlParamEntityCode.Value = sEntity
            sqlParamFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            sqlParamPreviousOption.Value = "2" '2 = previous year ytd

            ' Only non-"1" options let the exclude-zero checkbox reach the procedure; option "1"
            ' always sends False for it.
            If strExportOption = "1" Then ' IS = 1 means exporting is NTFS
                sqlParamFromNTFS.Value = True
                sqlParamRemoveZeroBalanceNotRE.Value = False
            Else
                sqlParamFromNTFS.Value = False
                sqlParamRemoveZeroBalanceNotRE.Value = chkExcludeZeroAmtNotRE.Checked
            End If

            dsExport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_NTATBExcel", sqlParamGroupCode, sqlParamEntityCode, sqlParamFinPeriodCode, sqlParamPreviousOption, sqlParamFromNTFS, sqlParamRemoveZeroBalanceNotRE)

            With dsExport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCntDS = 0 To .Rows.Count - 1
                                dr = dtExportMain.NewRow
                                dr.Item("Code") = .Rows(iCntDS).Item("Code")
                                dr.Item("Description") = .Rows(iCntDS).Item("Description")
                                dr.Item("CurrentDebit") = .Rows(iCntDS).Item("CurrentDebit")
                                dr.Item("CurrentCredit") = .Rows(iCntDS).Item("CurrentCredit")
                                dr.Item("PreviousDebit") = .Rows(iCntDS).Item("PreviousDebit")
                                dr.Item("PreviousCredit") = .Rows(iCntDS).Item("PreviousCredit")
                                dtExportMain.Rows.Add(dr)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the current group already has a main row with this batch name, and 0 when it
    ''' has none or the query fails.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim intNoOfBatch As Integer
        Try
            Dim strSQL, strSearchBatch As String
            Dim dsDatasource As New DataSet
            gf_RetrieveDeleteRecord = 0
            ' Doubling single quotes keeps the name inside its SQL literal, so "Q1'A" is searched
            ' as 'Q1''A'.
            strSearchBatch = sBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_NotesV2_TBData_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & strSearchBatch & "' "

            dsDatasource = gf_ExecuteDataset(strSQL)

            With dsDatasource
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            intNoOfBatch = .Rows(0).Item("NoOfBatch")
                            If intNoOfBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' True checks the save permission and False the delete permission, both for the "NTFSTrans"
    ''' form and the user's group; an exception denies access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("NTFSTrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("NTFSTrans", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the "NTFSTrans" form and the user's group; an exception
    ''' reports and denies access.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("NTFSTrans", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
