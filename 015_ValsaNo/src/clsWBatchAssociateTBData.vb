' Drives one screen's batch of entities for the current group: it configures the lookups, builds
' an entity grid with extra columns (FileName, Progress, Status, Select), saves or reloads a named
' batch, and exports each ticked entity to an .xls file. Every save, validate and export step
' works from the grid's Select and FileName cells and the hidden Fin_Entity_Main_Code column, so
' gf_dgvInitialize must run before the other grid methods. Saving deletes and re-inserts the batch
' inside one transaction. Export fills the shared dtExportMain table once per entity, renders it
' through a report to an .xls file, then reopens that file with Excel interop to format and save
' it. Progress and result for each entity are written back into that entity's grid row.
Imports System.Data.SqlClient
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Inherits clsData, so unqualified names such as GroupId, LoginId, gf_ExecuteDataset and the
''' transaction calls resolve through the base class or the imported modules.
''' </summary>
Public Class clsWBatchAssociateTBData
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Renders the report DataSet to a file. Used only by gf_ExportAssoTB.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private pclsCommon As New FMergeBusiness.clsCommon

    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the form is initialised, and shown as the
    ''' period label text.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Holds dtExportMain. The whole DataSet is handed to the report renderer, so the export table
    ''' must stay inside this set; gf_ClearDatatable rebuilds its columns in place rather than
    ''' replacing it.
    ''' </summary>
    Private lDSExport As System.Data.DataSet = New System.Data.DataSet("DsExport")
    Private dtExportMain As System.Data.DataTable = lDSExport.Tables.Add("dtExportMain")

#Region "Data Member from Business Class"
    ''' <summary>
    ''' These base overrides have empty bodies. The Boolean ones return the VB default False and
    ''' gf_RetrieveRecord returns Nothing; the real work is in the overloads further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Retrieve modules"

    ''' <summary>
    ''' Each lookup argument is optional in practice: passing Nothing skips that lookup. Every query
    ''' is filtered by the current GroupId. lblPeriod is read only when cboPeriod is supplied.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboBatch As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean

        Try
            pgTransactionYearType = clsData.TransactionYearType

            If Not cboEntity Is Nothing Then
                With cboEntity
                    .ConnectionString = clsConnection.strConnection
                    ' Trx_Entity_History can hold several rows per entity, so the GROUP BY in the
                    ' where clause collapses them to one lookup row per entity code, description
                    ' and subgroup.
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                                "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                    .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                                    "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End With
            End If

            If Not cboGroup Is Nothing Then
                With cboGroup
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                                " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    ' Restricts this lookup to entities flagged IsGroup='True' for the current
                    ' group.
                    .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                    .OrderBy = "ORDER BY M_Entity_Details.Description"
                    .ReturnValue = "Description"
                End With
            End If

            If Not cboBatch Is Nothing Then
                With cboBatch
                    .ConnectionString = clsConnection.strConnection
                    ' Lists each saved batch name once. The text left in this lookup is the key
                    ' that gf_SaveRecord and gf_RetrieveRecord pass as @BatchName.
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_Associate_TBData_Batch_Main WITH (NOLOCK)"
                    .WhereClause = "WHERE GroupCode = '" & GroupId & "' " & _
                                    "ORDER BY BatchName"
                    .ReturnValue = "Description"
                    .AllowTextValidating = False
                End With
            End If

            If Not cboPeriod Is Nothing Then
                ' The period lookup is then filled by gf_retrieveLookUpPeriod with an empty second
                ' argument.
                lblPeriod.Text = pgTransactionYearType
                gf_retrieveLookUpPeriod(cboPeriod, "")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears the results of a previous run: Progress goes to 0, and Status to blank on white. The
    ''' column-count guard means rows are touched only after gf_dgvInitialize has added its columns,
    ''' which takes the count to ten. Any exception is swallowed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try

            If dgvSummary.Rows.Count > 0 Then
                For intRow = 0 To dgvSummary.Rows.Count - 1
                    With dgvSummary
                        If .Columns.Count > 8 Then
                            With .Rows(intRow)
                                .Cells("Progress").Value = 0
                                .Cells("Status").Style.BackColor = Color.White
                                .Cells("Status").Value = ""
                            End With
                        End If
                    End With
                Next
            End If
        Catch ex As Exception
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Binds the grid to the group's entities and adds the working columns. The LEFT JOIN to
    ''' history followed by an INNER JOIN on its EntityTypeCode keeps only entities that have a
    ''' history row of type 3. DISTINCT removes the repeats those history rows would cause.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef IEntityType As Integer) As Boolean
        Dim dsResult As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description, A.IsGroup, ISNULL(C.Description,'-') AS GroupName, " & _
                   "                D.Description AS EntityType " & _
                   "FROM M_Entity_Main A WITH (NOLOCK) " & _
                   "LEFT JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                   "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                   "     LEFT JOIN M_Entity_Details C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                   "     INNER JOIN M_EntityType D WITH (NOLOCK) ON D.EntityTypeCode = B.EntityTypeCode " & _
                   "WHERE A.Group_Code = '" & GroupId & "' AND D.EntityTypeCode IN (3) ORDER BY Description, GroupName"

            dsResult = clsConnection.gf_ExecuteDataset(sSQL)

            ' Clearing first stops repeated calls from stacking a second set of the inserted
            ' unbound columns.
            dgvSummary.Columns.Clear()

            With dgvSummary

                .Columns.Clear()
                .DataSource = dsResult.Tables(0)
                .Refresh()
                .DataSource = dsResult.Tables(0)
                .Refresh()

                ' The code, group and type columns stay in the grid but are hidden.
                ' Fin_Entity_Main_Code is still read by save, retrieve and export to identify each
                ' row's entity.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("IsGroup").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"

                .Columns("Description").ReadOnly = True
                .Columns("GroupName").ReadOnly = True
                .Columns("EntityType").ReadOnly = True

                ' The query returns five columns (indexes 0 to 4), so the inserted columns land at
                ' 5 to 9 in this order: FileName, Progress, Status, Select, ProcessType. Later
                ' code reaches them by name.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "File Name"
                .Columns(5).Name = "FileName"

                .Columns.Insert(6, New ProgressColumn)
                .Columns(6).HeaderText = "Progress"
                .Columns(6).Name = "Progress"
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(7).HeaderText = "Status"
                .Columns(7).Name = "Status"
                .Columns(7).ReadOnly = True

                ' This checkbox column decides which rows are validated, saved and exported.
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns(8).HeaderText = "Select"
                .Columns(8).Name = "Select"
                .Columns(8).ReadOnly = False

                .Columns.Insert(9, New LookupColumn)
                .Columns(9).HeaderText = "Process Type"
                .Columns(9).Name = "ProcessType"
                .Columns(9).Width = 60
                .Columns(9).Visible = False

                .Columns("Description").Width = 200
                .Columns("FileName").Width = 180
                .Columns("Progress").Width = 100
                .Columns("Status").Width = 150
                .Columns("Select").Width = 80

            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception
        End Try

    End Function

#Region "Save modules"
    ''' <summary>
    ''' Replaces the stored batch of this name with the ticked rows, all inside one transaction. An
    ''' audit "Delete" row is written only when the batch already exists, but the delete procedure
    ''' always runs. If any row is ticked, an audit "Insert" row is written, then the main record,
    ''' then one detail record per ticked row. A failed audit insert rolls back and returns False.
    ''' With nothing ticked, the call just removes the batch and commits.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef txtImportLocation As String, _
                                  ByRef strBatchName As String, _
                                  ByRef sFormName As String) As Boolean

        Dim sSPName As String, sSPWithParamName As String
        Dim nRowFound As Integer
        Dim ColParamGroupCode As SqlParameter
        Dim ColParamDefaultDirectory As SqlParameter
        Dim ColParamBatchName As SqlParameter
        Dim ColParamLoginId As SqlParameter
        Dim ColParamFinAssoTBDataReturnCode As SqlParameter
        Dim ColParamAssoTBData As SqlParameter
        Dim ColParamEntityCode As SqlParameter
        Dim ColParamFileName As SqlParameter
        Dim i As Integer

        Try

            ' The @GroupCode and @BatchName parameter objects are shared by the delete call and
            ' the main insert, so both calls act on the same group and name.
            ColParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ColParamDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            ColParamBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            ColParamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ColParamFinAssoTBDataReturnCode = New SqlParameter("@Fin_Asso_TBDataReturnCode", SqlDbType.Int)

            sSPName = "Finproc_Trx_Associate_TBData_Batch_Delete"

            gf_BeginTrans()

            ColParamGroupCode.Value = GroupId
            ColParamBatchName.Value = strBatchName

            ' Remove Existing Data
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, ColParamGroupCode, ColParamBatchName)

            ' This loop only tests whether at least one row is ticked. Exit For stops it at the
            ' first hit, so nRowFound ends as 0 or 1.
            nRowFound = 0

            With dgvDetail
                ' Only insert the checked entity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            nRowFound = nRowFound + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If nRowFound <> 0 Then

                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If


                ' Insert the Master Table
                ''----------------------------------
                sSPWithParamName = "Finproc_Trx_Associate_TBData_Batch_MainInsert"
                ColParamDefaultDirectory.Value = txtImportLocation
                ColParamLoginId.Value = LoginId
                ' Marked as output so the main-insert procedure can hand back the new main record
                ' code, which is read after the call.
                ColParamFinAssoTBDataReturnCode.Direction = ParameterDirection.Output

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPWithParamName, ColParamGroupCode, ColParamDefaultDirectory, ColParamBatchName, ColParamLoginId, ColParamFinAssoTBDataReturnCode)

                ' Insert Detail Table
                ''----------------------------------
                ColParamAssoTBData = New SqlParameter("@Fin_Associate_TBData_Code", SqlDbType.Int)
                ColParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
                ColParamFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
                sSPWithParamName = "Finproc_Trx_Associate_TBData_Batch_DetailInsert"

                ' Read after the main insert has run. Every detail row inserted below is linked to
                ' this one code.
                ColParamAssoTBData.Value = ColParamFinAssoTBDataReturnCode.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then

                                ' The same three parameter objects are reused on every pass; only
                                ' their values change per ticked row.
                                ColParamEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                ColParamFileName.Value = IsDBStrNull(.Rows(i).Cells("FileName").Value)

                                ' Call CLSconnection to add adapter to SQL command and data set needed to collects information request
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPWithParamName, ColParamAssoTBData, ColParamEntityCode, ColParamFileName)
                            End If
                        Next
                    End If
                End With
            End If

            ' Reached only when every step has succeeded, so the delete and all inserts commit
            ' together and the method returns True.
            gf_CommitTrans()
            gf_SaveRecord = True
            Exit Function

        Catch ex As Exception
            ' Rolling back also undoes the delete, so the previously saved batch survives a failed
            ' insert.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
#End Region

#Region "Validation modules"

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so the ErrorProvider shows at
    ''' most one error. Batch-name checks apply only when sType is "Save". The location, period and
    ''' at-least-one-ticked checks apply to every sType.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                ByRef cboBatch As FMerge_LookUp, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef btnBrowse As Button, _
                                Optional ByVal sType As String = "Save") As Boolean

        Dim i As Integer
        Dim intRowFound As Integer
        Try

            gf_Validate = True

            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The 255 limit matches the NVarChar(255) @BatchName parameter used by save and
                ' retrieve. A 256-character name is rejected here.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The two-argument overload clears the ErrorProvider again. Nothing has been set at
            ' this point, because every earlier failure has already exited.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'add new coding for check user select any entity no need to process when click on process button
            intRowFound = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The Select cell value is used directly as the condition. The loop stops
                        ' at the first ticked row, since one is enough to pass.
                        If .Rows(i).Cells("Select").Value Then
                            intRowFound = intRowFound + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intRowFound = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Rejects a blank or whitespace-only location first, then a folder that CheckFolderExists
    ''' reports as missing.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

#End Region

#Region "Copy Record modules"

    ''' <summary>
    ''' Returns True as soon as any row has a non-blank FileName or is ticked. For example, an
    ''' unticked row whose FileName is "Alpha.xls" is enough. Returns False for an empty grid or on
    ''' an exception.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try

            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For nRow = 0 To .Rows.Count - 1
                        With .Rows(nRow)
                            If IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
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

#End Region

#Region "Process retrieve data modules"

    ''' <summary>
    ''' Loads the batch named in cboBatch for the current group. When bIsValidatedData is True, it
    ''' only reports whether the batch has rows and leaves the grid alone. Otherwise, when rows
    ''' exist, it clears chkAll and chkShowAll, sets the ByRef bBatchValidate to True, copies the
    ''' batch onto the grid and hides rows outside the batch. When the batch has no rows,
    ''' bBatchValidate ends False and the grid is left as it was.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                      ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                      ByRef cboBatch As FMerge_LookUp, _
                                      ByRef chkAll As CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim sParamGroup As SqlParameter
        Dim sParamBatchName As SqlParameter
        Dim sSQL As String
        Dim ds As DataSet
        Dim dtTemp As DataTable
        Dim drTempProcessInfo() As DataRow
        Dim i As Integer
        Try

            sParamGroup = New SqlParameter("@Group_Code", SqlDbType.Int)
            sParamBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sSQL = "Finproc_Trx_Associate_TBData_Batch_Select"

            sParamGroup.Value = GroupId
            sParamBatchName.Value = cboBatch.Text

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQL, sParamGroup, sParamBatchName)

            ' this is for retrieving data to validate dta exists for selected part
            If bIsValidatedData = True Then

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

                        dtTemp = ds.Tables(0)

                        If Not chkShowAll Is Nothing Then
                            chkShowAll.Checked = False
                        End If

                        chkAll.Checked = False

                        bBatchValidate = True

                    Else
                        ' This leaves bBatchValidate False whatever the caller passed in.
                        If bBatchValidate = True Then
                            bBatchValidate = False
                        End If
                    End If
                Else
                    If bBatchValidate = True Then
                        bBatchValidate = False
                    End If
                End If
            End With
            ' this is for retrieving data to validate dta exists for selected part

            With dgvDetail
                If .Rows.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then

                        ' The batch name and default directory come from the first returned row.
                        cboBatch.Text = ds.Tables(0).Rows(0).Item("BatchName")
                        txtImportLocation.Text = IsDBStrNull(Trim(ds.Tables(0).Rows(0).Item("DefaultDirectory")))

                        For nRow = 0 To .Rows.Count - 1
                            ' Builds a DataTable filter from the row's entity code: code 105 gives
                            ' "EntityCode=105". Only the first matching record supplies the file
                            ' name.
                            drTempProcessInfo = ds.Tables(0).Select("EntityCode=" & .Rows(nRow).Cells("Fin_Entity_Main_Code").Value & "")
                            If drTempProcessInfo.Length > 0 Then
                                .Rows(nRow).Cells("FileName").Value = Trim(IsDBStrNull(drTempProcessInfo(0).Item("FileName")))
                                .Rows(nRow).Cells("Select").Value = True

                            Else
                                ' Rows whose entity is not in the batch are cleared and unticked,
                                ' so ticks from an earlier batch do not carry over.
                                .Rows(nRow).Cells("FileName").Value = ""
                                .Rows(nRow).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' After loading, only the entities in the batch stay visible. Their rows are the
            ' ticked ones.
            If ds.Tables(0).Rows.Count > 0 Then
                For i = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = False Then
                        dgvDetail.Rows(i).Visible = False
                    Else
                        dgvDetail.Rows(i).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Process Export Excel Modules"

    ''' <summary>
    ''' Exports every ticked row in turn. Each row's Progress and Status record its own outcome, and
    ''' a failure on one row does not stop later rows, because the flag is set back to True after
    ''' each ticked row. The function exits early with False only when an audit insert fails. An
    ''' unexpected exception writes its message to the row being processed when it was raised.
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef strImportLocation As String, _
                                     ByRef chkAllowOverwrite As CheckBox, _
                                     ByRef sFormName As String, _
                                     ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean

        Dim strEntityCode As String
        Dim strEntityName As String
        Dim sErrorMsg As String
        Dim iSubRowIndex As Integer
        Dim strArr() As String
        Dim strFileName As String
        Dim fs As System.IO.FileStream
        Dim sGenErr As String
        Dim i, nScrollRowIndex As Integer

        sErrorMsg = ""
        gf_ExportToExcel = True

        Try

            With dgvDetail
                If .Rows.Count > 0 Then

                    ' Every row, ticked or not, is reset first so that results from a previous run
                    ' do not remain.
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next

                    For i = 0 To .Rows.Count - 1

                        If .Rows(i).Cells("Select").Value = True Then
                            .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)

                            strEntityCode = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            strEntityName = ""
                            strEntityName = pclsCommon.gf_RetrieveEntityShortDesc(strEntityCode)
                            If .Rows(i).Cells("FileName").Value = "" Then
                                ' With no file name given, the name is built from the entity's
                                ' short description, CurrentYear and the selected fiscal period,
                                ' joined as "<name> - TB Data <year>_<period>".
                                strFileName = strEntityName & " - TB Data " & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
                            Else
                                ' Keeps only the text before the first dot: "Alpha.final.xls"
                                ' becomes "Alpha". The ".xls" extension is added back whenever the
                                ' path is built.
                                strArr = .Rows(i).Cells("FileName").Value.Split(".")
                                strFileName = strArr(0)
                            End If

                            ' The name is cleaned before any path is built, so the existence
                            ' checks and the export use the same final name.
                            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

                            ' An existing file is a row error unless overwriting is allowed. Error
                            ' type 6 writes the given message into the row's Status cell.
                            If System.IO.File.Exists(strImportLocation & "\" & strFileName & ".xls") = True Then
                                If chkAllowOverwrite.Checked = False Then
                                    gf_ExcelTemplateValidate(dgvDetail, i, 6, resourcesError.GetString("NTFSNoOverWriteExcel"))
                                    gf_ExportToExcel = False
                                End If
                            End If

                            ' Checking file open or not
                            If gf_ExportToExcel = True Then
                                ' A FileStream opened with only a mode asks for read/write access,
                                ' so it throws when another process holds the file. The catch
                                ' turns that into an "is open" status for the row.
                                Try
                                    If System.IO.File.Exists(strImportLocation & "\" & strFileName & ".xls") = True Then
                                        fs = New System.IO.FileStream(strImportLocation & "\" & strFileName & ".xls", IO.FileMode.Open)
                                        fs.Close()
                                    End If
                                Catch ex As Exception
                                    sGenErr = "Error - File " & strFileName & " is open. Please close it."
                                    gf_ExcelTemplateValidate(dgvDetail, i, 6, sGenErr)
                                    gf_ExportToExcel = False

                                End Try
                            End If

                            If gf_ExportToExcel = True Then

                                strEntityCode = .Rows(i).Cells("Fin_Entity_Main_Code").Value

                                .Rows(i).Cells("Status").Value = "Processing..."
                                ' Progress was reset to 0 above, so this shows 25 while the export
                                ' runs.
                                .Rows(i).Cells("Progress").Value += 25
                                ' Lets the grid repaint the "Processing..." status before the long
                                ' export blocks the UI thread.
                                System.Windows.Forms.Application.DoEvents()

                                If gf_ExportAssoTB(cboPeriod, strEntityCode, strImportLocation, strFileName, sGenErr, chkExcludeZeroAmtNotRE) = False Then
                                    gf_ExcelTemplateValidate(dgvDetail, i, 6, sGenErr)
                                    gf_ExportToExcel = False
                                End If

                                ' The status is still "Processing..." only when gf_ExportAssoTB
                                ' succeeded, because a failure replaces the status with the error
                                ' message.
                                If .Rows(i).Cells("Status").Value = "Processing..." Then

                                    Dim sFinYrCode As String = ""
                                    Dim sFinPeriodCode As String = ""

                                    ' Splits the selected period into financial year and period
                                    ' codes through ByRef arguments, for the audit record.
                                    gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinYrCode, sFinPeriodCode)

                                    Dim sDescs As String
                                    sDescs = .Rows(i).Cells("Description").Value
                                    ' A failed audit insert stops the whole export, and any ticked
                                    ' rows after this one are not processed.
                                    If gf_AuditTrialInsert(sFormName, strImportLocation, strFileName, "", "", "", "", "", sDescs, "", "", sFinYrCode, sFinPeriodCode, "", "Export Associate/JV-Equity TB Data", False, "") = False Then
                                        gf_ExportToExcel = False
                                        Exit Function
                                    End If

                                End If

                                ' Success shows the file name and location on green at 100%
                                ' progress. Any other outcome keeps the error text and is shaded
                                ' yellow.
                                If .Rows(i).Cells("Status").Value = "Processing..." Then
                                    .Rows(i).Cells("Status").Value = "Completed.  Your file (" & strFileName & ") has been exported to " & strImportLocation
                                    .Rows(i).Cells("Status").Style.BackColor = System.Drawing.Color.LimeGreen
                                    .Rows(i).Cells("Progress").Value = 100
                                Else
                                    .Rows(i).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                                End If

                            End If
                            gf_ExportToExcel = True
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Reports the exception on row i, the row the loop had reached when the exception was
            ' raised.
            sErrorMsg = ex.Message
            gf_ExcelTemplateValidate(dgvDetail, i, 6, sErrorMsg)

        End Try

    End Function

    ''' <summary>
    ''' Writes an error into the row's Status cell on a yellow background and returns False for
    ''' types 3 to 6. Types 3, 4 and 5 use fixed messages; type 6 shows the caller's message. Any
    ''' other type leaves the cell unchanged and returns True.
    ''' </summary>
    Private Function gf_ExcelTemplateValidate(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                              ByRef intDgvRow As Integer, _
                                              ByRef intErrorType As Integer, _
                                              Optional ByRef sErrorMsg As String = "") As Boolean
        Try

            Dim row As DataGridViewRow
            Dim cel As DataGridViewCell

            gf_ExcelTemplateValidate = True

            row = dgvDetail.Rows(intDgvRow)
            cel = row.Cells("Status")

            If intErrorType = 3 Then
                cel.Value = "Error - Worksheet name does not match with the selected template."
                cel.Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function

            ElseIf intErrorType = 4 Then
                cel.Value = "Error - The number of data worksheet not match with the number of working setup"
                cel.Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function

            ElseIf intErrorType = 5 Then
                cel.Value = "Error - File does not exist in this directory, please make sure the directory or the file name is correct"
                cel.Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function

            ElseIf intErrorType = 6 Then
                cel.Value = sErrorMsg
                cel.Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Produces one entity's workbook in several steps. It rebuilds and fills dtExportMain for the
    ''' entity and period, then renders the report DataSet to sExportPath\sFileName. It then reopens
    ''' the result in a new Excel instance, renames and formats the data sheet, saves, and shuts
    ''' Excel down through gf_KillExcelProcess. When there is no data, it returns False with the
    ''' message in sErrorMsg before Excel is touched. Errors are shown in a message box and also
    ''' return False.
    ''' </summary>
    Private Function gf_ExportAssoTB(ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef sEntity As String, _
                                     ByRef sExportPath As String, _
                                     ByRef sFileName As String, _
                                     ByRef sErrorMsg As String, _
                                     ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean

        Dim xlApp As New Excel.ApplicationClass
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet
        Dim i As Integer

        Dim xlWorkSheetReopen As Excel.Worksheet

        Try
            gf_ExportAssoTB = True

            Dim strReportName As String = ""
            ' These names are handed to gf_ExecuteExcel together with lDSExport. The worksheet
            ' lookup below expects the rendered workbook to contain a sheet named AssoJVTB.
            Dim rptRemoteViewer As New ReportViewer
            Dim reportPath As String = "AssoJVTB.rdlc"
            Dim reportDSName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim DSFolderName As String = "AssoAutomation"
            Dim exportSummDatatableName As String = "ABC"

            ' Rows left from the previous entity are dropped here, so each file holds only its own
            ' entity's lines.
            gf_ClearDatatable()

            If gf_InitializeExportDataTable(cboPeriod, sEntity, sErrorMsg, chkExcludeZeroAmtNotRE) = False Then
                gf_ExportAssoTB = False
                Exit Function
            End If

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptRemoteViewer, lDSExport, DSFolderName, reportDSName, reportPath, sFileName, exportSummDatatableName, strReportName, sExportPath)

            ' Reopens the file just rendered, using the same folder, name and ".xls" extension
            ' that gf_ExportToExcel checked for overwrite and locking.
            xlWorkBook = xlApp.Workbooks.Open(sExportPath & "\" & sFileName & ".xls")
            xlWorkSheet = xlWorkBook.Sheets("AssoJVTB")
            Dim o_Sheet As Excel.Worksheet = xlWorkSheet

            'A1
            o_Sheet.Range("A1", "A1").Select()
            ' The rendered sheet is renamed "TB" in the saved file.
            o_Sheet.Name = "TB"
            o_Sheet.Columns(1).WrapText = False
            o_Sheet.Columns(2).WrapText = False
            o_Sheet.Columns(3).WrapText = False
            o_Sheet.Columns(4).WrapText = False

            ' Columns 1 and 2 get text format. Columns 3 and 4 get thousands separators and two
            ' decimals, so 1234567.5 shows as 1,234,567.50.
            o_Sheet.Columns(1).NumberFormat = "@"
            o_Sheet.Columns(2).NumberFormat = "@"
            o_Sheet.Columns(3).NumberFormat = "###,###,###,###,###,##0.00"
            o_Sheet.Columns(4).NumberFormat = "###,###,###,###,###,##0.00"
            o_Sheet.Rows(1).Font.Bold = True

            o_Sheet = Nothing

            ' i runs 0 to 3, so columns 1 to 4 are autofitted.
            For i = 0 To 3
                xlWorkSheet.Columns(i + 1).autofit()
            Next

            ' Gridline display is a window setting, so each sheet must be activated in turn to
            ' switch it on.
            For Each xlWorkSheetReopen In xlWorkBook.Worksheets
                xlWorkSheetReopen.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            Dim sActiveCell = "C2"
            gf_FreezePanel(sActiveCell, xlWorkSheet, xlApp, xlWorkBook)

            ' Re-selects the TB sheet after the activation loop, then saves.
            xlWorkSheet.Select()
            xlWorkBook.Save()
            gf_KillExcelProcess(xlApp, xlWorkBook)
        Catch ex As Exception
            MsgBox(ex.Message)
            gf_ExportAssoTB = False
            ' Alerts are turned off before shutting Excel down after an error.
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlWorkBook)
        End Try


    End Function

    ''' <summary>
    ''' Rebuilds dtExportMain with four string columns. It clears the columns as well as the rows,
    ''' so the schema always matches what gf_InitializeExportDataTable copies in. Debit and Credit
    ''' are kept as strings; their number format is applied in Excel afterwards.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            With dtExportMain
                .Columns.Add("AccSource", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("Debit", Type.GetType("System.String"))
                .Columns.Add("Credit", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs Movement_Export_AssoTBExcel for the current group, the entity and the selected period,
    ''' with the checkbox sent as a bit. Each returned row is copied into dtExportMain. No rows
    ''' gives False and the NoDataProcess message in sMsg. An exception gives False with its
    ''' message. A result with no tables leaves the table empty but returns True.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboPeriod As FMerge_LookUp, _
                                                  ByRef sEntity As String, _
                                                  ByRef sMsg As String, _
                                                  ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean

        Dim lDs As DataSet
        Dim ColParamGroupCode As SqlParameter
        Dim ColParamEntityCode As SqlParameter
        Dim ColParamPeriod As SqlParameter
        Dim ColParamRemoveZeroBalanceNotRE As SqlParameter
        Dim dtTempProcessInfo As DataTable
        Dim drExcelDataRowTemp As DataRow
        Dim i As Integer

        Try

            gf_InitializeExportDataTable = True

            lDs = New DataSet

            ColParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ColParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            ColParamPeriod = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ColParamRemoveZeroBalanceNotRE = New SqlParameter("@RemoveZeroBalanceNotRE", SqlDbType.Bit)

            ColParamGroupCode.Value = GroupId
            ColParamEntityCode.Value = sEntity
            ColParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            ColParamRemoveZeroBalanceNotRE.Value = chkExcludeZeroAmtNotRE.Checked

            lDs = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_AssoTBExcel", ColParamGroupCode, ColParamEntityCode, ColParamPeriod, ColParamRemoveZeroBalanceNotRE)

            With lDs
                If .Tables.Count > 0 Then
                    dtTempProcessInfo = .Tables(0)
                    If dtTempProcessInfo.Rows.Count > 0 Then

                        For i = 0 To dtTempProcessInfo.Rows.Count - 1
                            drExcelDataRowTemp = dtExportMain.NewRow()

                            ' Columns are copied by name, so a result set missing any of the four
                            ' columns raises an error, and the catch reports it through sMsg.
                            drExcelDataRowTemp.Item("AccSource") = dtTempProcessInfo.Rows(i).Item("AccSource")
                            drExcelDataRowTemp.Item("Description") = dtTempProcessInfo.Rows(i).Item("Description")
                            drExcelDataRowTemp.Item("Debit") = dtTempProcessInfo.Rows(i).Item("Debit")
                            drExcelDataRowTemp.Item("Credit") = dtTempProcessInfo.Rows(i).Item("Credit")

                            dtExportMain.Rows.Add(drExcelDataRowTemp)
                        Next
                    Else
                        sMsg = resourcesError.GetString("NoDataProcess")
                        gf_InitializeExportDataTable = False
                        Exit Function
                    End If

                End If
            End With

        Catch ex As Exception
            sMsg = ex.Message
            gf_InitializeExportDataTable = False
        End Try


    End Function

    ''' <summary>
    ''' Returns 1 when at least one main record with this batch name exists for the group, and 0
    ''' when none exists, when no row comes back or on any exception. Single quotes are doubled
    ''' before the name goes into the SQL text, so Q1'B is sent as Q1''B.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim ds As DataSet
        Dim sSQL As String
        Dim nBatchCount As Integer
        Dim sTempBatchName As String

        Try

            ds = New DataSet
            gf_RetrieveDeleteRecord = 0

            sTempBatchName = sBatchName.Replace("'", "''")
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_Associate_TBData_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sTempBatchName & "' "
            ds = gf_ExecuteDataset(sSQL)

            If ds.Tables.Count > 0 Then
                With ds
                    If .Tables(0).Rows.Count > 0 Then
                        nBatchCount = .Tables(0).Rows(0).Item("NoOfBatch")
                        If nBatchCount > 0 Then
                            gf_RetrieveDeleteRecord = 1
                        Else
                            gf_RetrieveDeleteRecord = 0
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try

    End Function

#End Region

#Region "Validate User Securities"

    ''' <summary>
    ''' Both checks use the "ImportAssoTB" form key and the user's group. blnIsSave True checks save
    ''' permission; False checks delete permission. An exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                ' Process next save record if have permission, else prompt error message
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("ImportAssoTB", clsData.UserGroupId)
            Else
                ' Validation process delete permission
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("ImportAssoTB", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Checks process permission under the same "ImportAssoTB" form key. An exception is reported
    ''' and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' Process next save record if have permission, else prompt error message
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImportAssoTB", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region


End Class
