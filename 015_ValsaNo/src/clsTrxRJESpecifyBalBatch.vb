Imports ValsaNo.clsTrxCashFlowStatementTemplate
Imports ValsaNo.clsTrxTrialBalanceBatchProcess
Imports System.Text.RegularExpressions
Imports DrateTix
Imports FMergeBusiness
Imports Microsoft.Office.Interop

Public Class clsTrxRJESpecifyBalBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Set from strTransactionYearType in gf_IntializeForm and shown in the period label; nothing
    ''' else in this class reads it.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Helper instances created with each object of this class. They provide gf_ExecuteExcel for
    ''' the export, retrieval and deletion of an existing entry on re-import, pf_EntityIsGroup, the
    ''' Excel reading and error-sheet routines, and the COA level lookups used during import.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Dim pclsTrxRJESpecifyBalEntry As New clsTrxRJESpecifyBalEntry
    Dim pclsTrxCashFlowExtraEntry As New clsTrxCashFlowExtraEntry

    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Dim pclsAutomationCFTemplate As New clsAutomationCFTemplate


    Dim pclsCommon As New FMergeBusiness.clsCommon
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Dim pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour


    ''' <summary>
    ''' Sheet names that gf_LoadReport gives the rendered sheets and that gf_ImportRJESpecifyBal
    ''' looks up again, ignoring case. The entity and group names are also passed with a trailing $
    ''' to gf_ExcelConnection and label the rows of the error log. strErrorWsNme is the sheet name
    ''' given both to gf_DeleteErrorWs before validation and to gf_ExportErrorWorkSheet when errors
    ''' are found.
    ''' </summary>
    Dim strSpecifyBalEntityWsName As String = "Specified_Bal(Entity)"
    Dim strSpecifyBalGroupWsName As String = "Specified_Bal(Group)"
    Dim strSelectedL4WsName As String = "Selected_L4Code"
    Dim strL4WsName As String = "All_L4Code"
    Dim strErrorWsNme As String = "ErrorLog"

    ''' <summary>
    ''' Base-class overrides with empty bodies, so each returns the default value of its type (False
    ''' or Nothing); the screen works through the overloads below that take its controls.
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
    ''' Binds the entity and batch look-ups to queries limited to the current GroupId, fills the
    ''' period look-up and shows the transaction year type in the label. Exceptions go to the error
    ''' handler with the look-ups left as far as they were set.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        Try
            pgTransactionYearType = strTransactionYearType
            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                    "FROM Trx_Entity_History WITH (NOLOCK) " & _
                    "INNER JOIN M_Entity_Main WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' Grouping by entity code, description and subgroup gives one look-up row per
                ' entity even when Trx_Entity_History holds several rows for it.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Batch names come straight from the batch main table for the group; the text
                ' typed here is what gf_SaveRecord and gf_RetrieveRecord later use as the batch
                ' name.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_RJE_SpecifyBal_Batch_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With

            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


#Region "Batch Process"
    ''' <summary>
    ''' Rebuilds the entity grid from Finproc_M_Entity_MainSelect for GroupId and IEntityType, then
    ''' adds four unbound columns. Validation, saving, retrieval, import and auto-select find cells
    ''' by the names given here (FileName, Progress, Status, Select) and by the hidden
    ''' Fin_Entity_Main_Code, so renaming any of them affects all of those methods.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef IEntityType As Integer) As Boolean

        Try
            Dim dtGroupHeader As DataSet = Nothing
            Dim dtGroup As New DataTable

            Dim parmGroupId As New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim parmGetType As New System.Data.SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim StoredProcedure As String = "Finproc_M_Entity_MainSelect"


            parmGroupId.Value = GroupId

            parmGetType.Value = IEntityType

            dtGroupHeader = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, StoredProcedure, parmGroupId, parmGetType)

            With dtGroupHeader
                If .Tables.Count > 0 Then
                    dtGroup = dtGroupHeader.Tables(0).Clone
                    ' Sorting through a DataView and ToTable gives a new table ordered by
                    ' Description, then GroupName; it replaces the schema-only clone made on the
                    ' line before.
                    Dim viewGroup As New DataView(dtGroupHeader.Tables(0))
                    viewGroup.Sort = "Description, GroupName"
                    dtGroup = viewGroup.ToTable("")
                End If
            End With
            ' All columns are cleared before rebinding, so the unbound columns inserted below are
            ' not added a second time when the grid is initialised again.
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()

                .DataSource = dtGroup
                .Refresh()

                ' These data columns stay in the grid because other methods read them
                ' (Fin_Entity_Main_Code is read by save, retrieve, import and auto-select), but
                ' the user does not see them.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False


                .Columns("Description").HeaderText = "Company"
                .Columns("Description").ReadOnly = True

                ' Index 8 places the file-name column directly after the eight data columns named
                ' above when the procedure returns exactly those; the next three inserts follow at
                ' 9, 10 and 11.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"

                ' Progress holds the running percentage that gf_ImportRJESpecifyBal raises step by
                ' step. It is read-only, so only code changes it.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).ReadOnly = True


                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).ReadOnly = True


                ' Select is the one editable flag column. Validation, saving, retrieval, import
                ' and auto-select all decide which rows to act on from this checkbox.
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False

                .Columns("Description").Width = 280
                .Columns("FileName").Width = 180
                .Columns("Progress").Width = 100
                .Columns("Status").Width = 180
                .Columns("Select").Width = 80

            End With
            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Checks the screen before a save or a process run, stopping at the first failing control and
    ''' marking it on ErrorProvider. With sType "Save" the batch name must be non-blank and at most
    ''' 255 characters, the size of the batch-name parameter used when saving; any other sType skips
    ''' those two checks. The location is then checked through the two-argument overload, a period
    ''' must be chosen and at least one row ticked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef rbtnImport As RadioButton, Optional ByVal sType As String = "Save") As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Length is measured on the untrimmed text, so leading and trailing spaces count
                ' toward the 255.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If


            If gf_Validate(ErrorProvider, txtLocation) = False Then
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If


            ' The loop stops at the first ticked row, so RecordSelected is only 0 or 1 and serves
            ' as a yes/no flag.
            Dim RecordSelected As Integer = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' A cell that was never ticked holds Nothing, which this test treats as
                        ' False.
                        If .Rows(i).Cells("Select").Value Then
                            RecordSelected = RecordSelected + 1
                            Exit For
                        End If
                    Next
                End If
            End With


            If RecordSelected = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' For a process run in import mode each ticked row needs a file name. The loop does
            ' not stop at the first miss, so every empty FileName cell gets its own error text,
            ' and filled cells have any earlier error text cleared.
            Dim intRow As Integer
            With dgvDetail
                If sType = "Process" And rbtnImport.Checked = True Then
                    If .Rows.Count > 0 Then
                        For intRow = 0 To .Rows.Count - 1
                            If .Rows(intRow).Cells("Select").Value Then
                                If .Rows(intRow).Cells("FileName").Value = "" Then
                                    .Rows(intRow).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                    gf_Validate = False
                                Else
                                    .Rows(intRow).Cells("FileName").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            If gf_Validate = False Then Exit Function

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rejects a blank or whitespace-only location, moving the focus to the box. It also rejects a
    ''' location for which CheckFolderExists returns False. Both checks start from a cleared
    ''' ErrorProvider, and an exception is reported and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            ElseIf CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            Else
                Return gf_Validate
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True as soon as any row has a non-empty file name or is ticked; an empty grid, a
    ''' grid with neither, or an exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim I As Integer = 0
                    For X As Integer = I To .Rows.Count - 1
                        With .Rows(X)
                            If IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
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
    ''' Writes the batch definition for GroupId and strBatchName inside one transaction. When
    ''' gf_RetrieveDeleteRecord finds an existing batch of that name, a Delete audit entry is
    ''' written first. Finproc_Trx_RJE_SpecifyBal_Batch_Delete then runs for the group and name. If
    ''' any row is ticked, an Insert audit entry, one main row and one detail row per ticked entity
    ''' follow. A failed audit insert or any exception rolls back every step, so none of them is
    ''' kept unless all succeed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim SelectedRecord As Integer
        Try

            Dim parmGroupId As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parmLocation As New System.Data.SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim parmBatchName As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim parmUserId As New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim parmBatchCode As New System.Data.SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Batch_ReturnCode", SqlDbType.Int)


            Dim StoredProcedure As String = "Finproc_Trx_RJE_SpecifyBal_Batch_Delete"

            ' Every exit after this point either commits at the end or calls gf_RollbackTrans.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            parmGroupId.Value = GroupId
            parmBatchName.Value = strBatchName

            '=========================start delete the temp record that no selected =============================
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                'Audit Trail
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

            End If


            ' Runs whether or not an existing batch was found; only the Delete audit entry depends
            ' on that check.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StoredProcedure, parmGroupId, parmBatchName)

            'dgv
            SelectedRecord = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            SelectedRecord = SelectedRecord + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' With an empty grid or no ticked row, only the step above is committed.
            If SelectedRecord = 0 Then ' no record need to insert
            Else

                'Audit Trail
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

                '=============================================================================================
                StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_Batch_MainInsert"

                parmLocation.Value = Trim(txtLocation.Text)
                parmUserId.Value = LoginId

                ' The main insert returns the new batch code through this output parameter. Its
                ' value is copied into the detail parameter below, so every detail row carries the
                ' code of the main row just written.
                parmBatchCode.Direction = ParameterDirection.Output

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StoredProcedure, parmGroupId, parmLocation, parmBatchName, parmUserId, parmBatchCode)

                Dim parmBatchRecordCode As New System.Data.SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Batch_Code", SqlDbType.Int)
                Dim parmEntityCode As New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim parmFileName As New System.Data.SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_Batch_DetailInsert"

                parmBatchRecordCode.Value = parmBatchCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        ' The same three parameter objects are reused for each ticked row, with
                        ' only the entity code and the file name changing. The file name goes
                        ' through IsDBStrNull before it is trimmed.
                        For i As Integer = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                parmEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                parmFileName.Value = Trim(IsDBStrNull(.Rows(i).Cells("FileName").Value))
                                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StoredProcedure, parmBatchRecordCode, parmEntityCode, parmFileName)
                            End If
                        Next
                    End If
                End With

            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when Trx_RJE_SpecifyBal_Batch_Main already holds a row for GroupId and this batch
    ''' name, and 0 otherwise, including when the query returns no table or throws. Single quotes in
    ''' the name are doubled before it is placed in the SQL text, so Q1 'final' is sent as Q1
    ''' ''final''.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsBatch As New DataSet
            Dim intNoOfBatch As Integer = 0
            Dim SQLStr As String
            Dim sBatchNameCode As String
            Dim NoOfBatch As Integer
            sBatchNameCode = sBatchName.Replace("'", "''")

            SQLStr = "SELECT COUNT(*) as NoOfBatch " & _
                "FROM Trx_RJE_SpecifyBal_Batch_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sBatchNameCode & "'"
            dsBatch = FMergeBusiness.clsConnection.gf_ExecuteDataset(SQLStr)

            With dsBatch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            NoOfBatch = CInt(.Rows(0)("NoOfBatch"))
                            If NoOfBatch > 0 Then
                                intNoOfBatch = 1
                            Else
                                intNoOfBatch = 0
                            End If
                        End If
                    End With

                End If
            End With

            Return intNoOfBatch
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch for GroupId and applies it to the grid. With
    ''' bIsValidatedData True it only reports whether the batch has any rows and changes nothing.
    ''' Otherwise, when rows come back, it unticks the show-all, select-all and do-not-validate
    ''' boxes, sets bBatchValidate True and restores the batch name and directory. Each grid row
    ''' whose entity code appears in the batch is ticked with its stored file name, the others are
    ''' unticked and cleared, and unticked rows are hidden. A batch with no rows sets bBatchValidate
    ''' False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As CheckBox, ByRef chkDoNotValidateSpecifyBal As CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsBatch As DataSet = Nothing
            Dim dtBatch As DataTable

            Dim StoredProcedure As String

            Dim parmGroupId As New System.Data.SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim parmBatchName As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_Batch_Select"

            parmGroupId.Value = GroupId
            parmBatchName.Value = cboBatch.Text

            dsBatch = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, StoredProcedure, parmGroupId, parmBatchName)

            ' Existence check only: it returns before any control is touched.
            If bIsValidatedData Then
                With dsBatch
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then Return True Else Return False
                    Else
                        Return False
                    End If
                End With
            End If

            With dsBatch
                '@@Added to check if return only query one table is need
                If .Tables.Count > 0 Then              '=========================start retreive the main =============================
                    If .Tables(0).Rows.Count > 0 Then
                        dtBatch = dsBatch.Tables(0)
                        If chkShowAll Is Nothing = False Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False

                        bBatchValidate = True
                    Else
                        If bBatchValidate Then
                            bBatchValidate = False  'System will skip the validation of this table (if validation is turn on)
                        End If
                    End If
                Else
                    If bBatchValidate Then
                        bBatchValidate = False  'System will skip the validation of this table (if validation is turn on)
                    End If
                End If
            End With


            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsBatch.Tables(0).Rows.Count > 0 Then
                        ' Header values are read from the first returned row.
                        cboBatch.Text = dsBatch.Tables(0).Rows(0)("BatchName")
                        txtLocation.Text = IsDBStrNull(Trim(dsBatch.Tables(0).Rows(0)("DefaultDirectory")))
                        chkDoNotValidateSpecifyBal.Checked = False
                        Dim arrFiles() As DataRow
                        Dim iRow As Integer
                        For iRow = 0 To .Rows.Count - 1
                            ' When several returned rows carry the same entity code, only the
                            ' first one's file name is used.
                            arrFiles = dsBatch.Tables(0).Select("EntityCode=" & .Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "")
                            If arrFiles.Length > 0 Then
                                .Rows(iRow).Cells("FileName").Value = Trim(IsDBStrNull(arrFiles(0)("FileName")))
                                .Rows(iRow).Cells("Select").Value = True
                            Else
                                .Rows(iRow).Cells("FileName").Value = ""
                                .Rows(iRow).Cells("Select").Value = False
                            End If
                        Next
                    End If

                End If
            End With

            '@@Added to check if return only query one table is need
            With dsBatch
                ' Rows outside the batch are hidden rather than removed, so later loops over all
                ' grid rows still see them, unticked.
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        For iRow As Integer = 0 To dgvDetail.RowCount - 1
                            If dgvDetail.Rows(iRow).Cells("Select").Value = False Then
                                dgvDetail.Rows(iRow).Visible = False
                            Else
                                dgvDetail.Rows(iRow).Visible = True
                            End If
                        Next
                    End If
                End If : End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Exports one entity's specified balances for the chosen period to an .xls file in
    ''' strLocation. An empty four-table DataSet is built, gf_InitializeExcel fills it from the
    ''' database, and gf_ExecuteExcel renders it through the RDLC template under the grid row's file
    ''' name or a generated one. The file is then reopened with Excel to rename Sheet1 to Sheet4 to
    ''' the names the import looks for, set formats and freeze panes, and drop the group sheet for a
    ''' non-group entity. sErrorMsg carries the reason for a False result back to the caller.
    ''' </summary>
    Public Function gf_LoadReport(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                  , ByRef strLocation As String, ByRef intRow As Integer, ByRef sErrorMsg As String, ByRef sFormName As String _
                                  ) As Boolean

        ' The Excel instance is created before the Try, so the Catch can hand it to
        ' gf_KillExcelProcess even when the failure comes before the workbook is opened.
        Dim xlApp As Excel.Application = New Excel.ApplicationClass
        Dim xlExcelBook As Excel.Workbook

        Try
            gf_LoadReport = True

            '======================Purpose declare all variable===========================

            Dim blnEntityIsGroup As Boolean = False '
            Dim dsExport As DataSet
            Dim xlWorksheet As Excel.Worksheet
            Dim rptRptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim subRptViewer As Microsoft.Reporting.WinForms.LocalReport
            Dim strRDLCFileName As String
            Dim strDSName As String
            Dim strReportType As String
            Dim strReportName As String
            Dim strFileName As String
            Dim strDirectory As String
            Dim strDefaultDirectory As String
            Dim strEntityCode As String
            Dim strFileDirectory As String
            '=======================end delclaration======================================

            strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

            ' The group flag is used twice: as the export procedure's parameter and to decide
            ' whether the group sheet is kept.
            blnEntityIsGroup = pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(strEntityCode)
            strRDLCFileName = "RJESpecifyBal_TemplateRpt.rdlc"
            strDSName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportType = "TemplateReport"
            strReportName = "ABC"
            strDefaultDirectory = ""
            dsExport = New DataSet

            gf_BuildExportDatatable(dsExport)

            If gf_InitializeExcel(dsExport, strEntityCode, blnEntityIsGroup, cboPeriod, sErrorMsg) = False Then
                gf_LoadReport = False
                gf_KillExcelProcess(xlApp, xlExcelBook)
                Exit Function
            End If

            ' intRow selects the grid row whose FileName names the output; the entity itself comes
            ' from cboEntity, not from that row.
            strFileName = IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            strDirectory = ""

            strDirectory = pclsCommon.gf_RetrieveEntityShortDesc(strEntityCode)

            If strFileName = "" Then
                ' A generated name has the form RJE_SpecifyBal - <short name> -
                ' <CurrentYear>_<fiscal period text>.
                strFileName = "RJE_SpecifyBal" & " - " & strDirectory & " - " & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                ' The extension is removed because ".xls" is appended when the rendered file is
                ' opened below.
                strFileName = Regex.Replace(strFileName, "\.xlsx$", "", RegexOptions.IgnoreCase)    'Ensure xlsx file can be handled by this function
                ' For example, Alpha.xlsx and Alpha.XLS both become Alpha, and the open below then
                ' looks for Alpha.xls.
                strFileName = Regex.Replace(strFileName, "\.xls$", "", RegexOptions.IgnoreCase)    'Ensure xls file can be handled by this function
            End If
            ' The next line opens <strLocation>\<strFileName>.xls, so the file written by this
            ' call is expected under that name.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptRptViewer, dsExport, strReportType, strDSName, strRDLCFileName, strFileName, strReportName, strDefaultDirectory, strLocation)
            xlExcelBook = xlApp.Workbooks.Open(strLocation & "\" & strFileName & ".xls")
            With xlWorksheet
                Dim xlWorksheet1, xlWorksheet2, xlWorksheet3, xlWorksheet4 As Excel.Worksheet

                ' Sheet1 keeps its first row, while the other three sheets have row 1 deleted
                ' below. The formats follow the Export1 column order: column A as text, so codes
                ' keep leading zeros, C as whole numbers for the amount and D with up to seven
                ' decimals for the rate.
                xlWorksheet1 = CType(xlExcelBook.Sheets.Item("Sheet1"), Excel.Worksheet)


                With xlWorksheet1
                    .Name = strSpecifyBalEntityWsName
                    .Columns("A").NumberFormat = "@"
                    .Columns("C").NumberFormat = "###,###,###,###,###,##0"
                    .Columns("D").NumberFormat = "###,###,###,###,###,##0.#######"
                    .Tab.ColorIndex = 4
                End With


                xlWorksheet2 = CType(xlExcelBook.Sheets.Item("Sheet2"), Excel.Worksheet)
                With xlWorksheet2
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = strSpecifyBalGroupWsName
                    .Columns("A").NumberFormat = "@"
                    .Columns("C").NumberFormat = "###,###,###,###,###,##0"
                    .Tab.ColorIndex = 4
                End With

                xlWorksheet3 = CType(xlExcelBook.Sheets.Item("Sheet3"), Excel.Worksheet)
                With xlWorksheet3
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = strSelectedL4WsName
                End With

                xlWorksheet4 = CType(xlExcelBook.Sheets.Item("Sheet4"), Excel.Worksheet)
                With xlWorksheet4
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = strL4WsName
                End With

                ' Each sheet is activated because DisplayGridlines and FreezePanes act on the
                ' active window. Selecting C2 on the balance sheets freezes row 1 and columns A to
                ' B; selecting B2 on the code lists freezes row 1 and column A.
                For Each xlWorksheet In xlExcelBook.Worksheets()
                    xlWorksheet.Activate()
                    xlApp.ActiveWindow.DisplayGridlines = True

                    If xlWorksheet.Name = strSpecifyBalEntityWsName Or xlWorksheet.Name = strSpecifyBalGroupWsName Then

                        xlWorksheet.Cells(1, 1).Select()
                        xlWorksheet.Range("C2").Select()
                    End If
                    If xlWorksheet.Name = strSelectedL4WsName Or xlWorksheet.Name = strL4WsName Then
                        xlWorksheet.Cells(1, 1).Select()
                        xlWorksheet.Range("B2").Select()
                    End If
                    xlApp.ActiveWindow.FreezePanes = True


                Next

                ' Alerts are turned off so deleting the group sheet does not raise Excel's
                ' confirmation prompt, which would wait for input on an automated instance.
                If blnEntityIsGroup = False Then
                    xlApp.DisplayAlerts = False
                    xlWorksheet2.Delete()
                End If

                ' Selecting the entity sheet before saving makes it the sheet shown when the
                ' workbook is next opened.
                xlWorksheet1.Select()
            End With

            ' The workbook is saved and Excel released before the audit entry, so a failed audit
            ' returns False although the file has already been written.
            xlExcelBook.Save()
            gf_KillExcelProcess(xlApp, xlExcelBook)
            'Audit Trial
            If gf_AuditTrialInsert(sFormName, strLocation, strFileName, "", "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Export", False, "") = False Then
                gf_LoadReport = False
                Exit Function
            End If
        Catch ex As Exception
            sErrorMsg = ex.Message
            ' A locked-file IO message, typically seen when the target workbook is already open,
            ' is replaced by a shorter message for the caller.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"

            End If
            gf_LoadReport = False
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlExcelBook)

        End Try

    End Function

    ''' <summary>
    ''' Creates a new DataSet named DsExport with tables Export1 to Export4 and assigns it to the
    ''' ByRef argument, so the caller's variable points to the new set. Export1 has code,
    ''' description, amount and Rate (as text), Export2 has the same without a rate, and Export3 and
    ''' Export4 hold only code and description. gf_InitializeExcel finds the tables by these names.
    ''' </summary>
    Private Sub gf_BuildExportDatatable(ByRef dsExport As DataSet)
        Try

            Dim dtblSpecifyBalEntity As DataTable
            Dim dtblSpecifyBalGroup As DataTable
            Dim dtblSelectedL4 As DataTable
            Dim dtblL4 As DataTable

            dsExport = New DataSet("DsExport")
            dtblSpecifyBalEntity = dsExport.Tables.Add("Export1")
            dtblSpecifyBalGroup = dsExport.Tables.Add("Export2")
            dtblSelectedL4 = dsExport.Tables.Add("Export3")
            dtblL4 = dsExport.Tables.Add("Export4")

            With dtblSpecifyBalEntity
                .Columns.Add("AcctCode", GetType(String))
                .Columns.Add("AcctDesc", GetType(String))
                .Columns.Add("Amount", GetType(Double))
                .Columns.Add("Rate", GetType(String))
            End With

            With dtblSpecifyBalGroup
                .Columns.Add("AcctCode", GetType(String))
                .Columns.Add("AcctDesc", GetType(String))
                .Columns.Add("Amount", GetType(Double))
            End With

            With dtblSelectedL4
                .Columns.Add("AcctCode", GetType(String))
                .Columns.Add("AcctDesc", GetType(String))
            End With

            With dtblL4
                .Columns.Add("AcctCode", GetType(String))
                .Columns.Add("AcctDesc", GetType(String))
            End With

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears the four export tables and refills them from Movement_RJE_SpecifyBal_Export for
    ''' GroupId, the entity, its group flag and the period code. The procedure must return exactly
    ''' four tables, renamed by position to SpecifyBalEntity, SpecifyBalGroup, SelectedL4 and L4;
    ''' any other count returns False with a message. Balances are copied by
    ''' ps_InitializeSpecifyBalExportData, with Rate only for the entity table, and both code lists
    ''' are copied from COA_Code and Level4.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef dsExport As DataSet, ByRef sEntityCode As String, ByRef blnEntityIsGroup As Boolean _
                                        , ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeExcel = True
            Dim dsExportToExcel As New DataSet

            Dim dtblSpecifyBalEntity As New DataTable
            Dim dtblSpecifyBalGroup As New DataTable
            Dim dtblSelectedL4 As New DataTable
            Dim dtblL4 As New DataTable
            With dsExport

                ' Tables are fetched by name through IndexOf, which returns -1 for a missing name.
                ' Indexing with -1 throws, and the Catch then returns False with the exception
                ' text.
                If .Tables.Count > 0 Then
                    dtblSpecifyBalEntity = .Tables(.Tables.IndexOf("Export1"))
                    dtblSpecifyBalGroup = .Tables(.Tables.IndexOf("Export2"))
                    dtblSelectedL4 = .Tables(.Tables.IndexOf("Export3"))
                    dtblL4 = .Tables(.Tables.IndexOf("Export4"))
                End If
            End With

            With dtblSpecifyBalEntity
                ' Rows are cleared before filling, so repeated calls with the same DataSet start
                ' from empty tables.
                .Rows.Clear()
            End With

            With dtblSpecifyBalGroup
                .Rows.Clear()
            End With

            With dtblSelectedL4
                .Rows.Clear()
            End With

            With dtblL4
                .Rows.Clear()
            End With


            Dim parmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parmEntityIsGroup As New SqlClient.SqlParameter("@EntityIsGroup", SqlDbType.Bit)
            Dim parmPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

            parmGroupCode.Value = GroupId
            parmEntityCode.Value = sEntityCode
            parmEntityIsGroup.Value = blnEntityIsGroup
            parmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")


            dsExportToExcel = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_RJE_SpecifyBal_Export", parmGroupCode, parmEntityCode, parmEntityIsGroup, parmPeriodCode)
            With dsExportToExcel
                If .Tables.Count > 0 Then
                    If .Tables.Count = 4 Then
                        For iTable As Integer = 0 To .Tables.Count - 1
                            If iTable = 0 Then
                                .Tables(iTable).TableName = "SpecifyBalEntity"
                            End If
                            If iTable = 1 Then
                                .Tables(iTable).TableName = "SpecifyBalGroup"
                            End If
                            If iTable = 2 Then
                                .Tables(iTable).TableName = "SelectedL4"
                            End If
                            If iTable = 3 Then
                                .Tables(iTable).TableName = "L4"
                            End If
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        Return False
                    End If

                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    Return False

                End If
            End With
            ps_InitializeSpecifyBalExportData(dsExportToExcel, "SpecifyBalEntity", dtblSpecifyBalEntity, True)
            ps_InitializeSpecifyBalExportData(dsExportToExcel, "SpecifyBalGroup", dtblSpecifyBalGroup, False)
            'SELECTED L4

            With dsExportToExcel
                If .Tables.Count > 0 Then
                    ' COA_Code becomes AcctCode and Level4 becomes AcctDesc, the two columns that
                    ' the Export3 and Export4 tables have.
                    Dim dtblExport As DataTable = .Tables(.Tables.IndexOf("SelectedL4"))
                    If dtblExport.Rows.Count > 0 Then
                        For iRow As Integer = 0 To dtblExport.Rows.Count - 1
                            Dim NewRow As DataRow = dtblSelectedL4.NewRow
                            NewRow("AcctCode") = dtblExport.Rows(iRow)("COA_Code")
                            NewRow("AcctDesc") = dtblExport.Rows(iRow)("Level4")

                            dtblSelectedL4.Rows.Add(NewRow)
                        Next
                    End If
                    dtblExport = Nothing
                End If
            End With
            'L4
            With dsExportToExcel
                If .Tables.Count > 0 Then
                    Dim dtblExport As DataTable = .Tables(.Tables.IndexOf("L4"))
                    If dtblExport.Rows.Count > 0 Then
                        For iRow As Integer = 0 To dtblExport.Rows.Count - 1
                            Dim NewRow As DataRow = dtblL4.NewRow
                            NewRow("AcctCode") = dtblExport.Rows(iRow)("COA_Code")
                            NewRow("AcctDesc") = dtblExport.Rows(iRow)("Level4")

                            dtblL4.Rows.Add(NewRow)
                        Next
                    End If
                    dtblExport = Nothing
                End If
            End With
        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
        End Try


    End Function

    ''' <summary>
    ''' Appends one row to dtblSpecifyBal for each row of the named source table, copying AcctCode,
    ''' AcctDesc and Amount, and Rate only when blnPutRate is True. The target therefore needs a
    ''' Rate column whenever blnPutRate is True, as Export1 has.
    ''' </summary>
    Private Sub ps_InitializeSpecifyBalExportData(ByRef lDataSet As DataSet, ByRef sTableName As String, ByRef dtblSpecifyBal As DataTable, ByRef blnPutRate As Boolean)
        Try
            With lDataSet

                If .Tables.Count > 0 Then
                    Dim dtblExport As DataTable = .Tables(.Tables.IndexOf(sTableName))
                    If dtblExport.Rows.Count > 0 Then
                        For iRow As Integer = 0 To dtblExport.Rows.Count - 1
                            Dim newRow As DataRow = dtblSpecifyBal.NewRow
                            newRow("AcctCode") = dtblExport.Rows(iRow)("AcctCode")
                            newRow("AcctDesc") = dtblExport.Rows(iRow)("AcctDesc")
                            newRow("Amount") = dtblExport.Rows(iRow)("Amount")
                            If blnPutRate = True Then
                                newRow("Rate") = dtblExport.Rows(iRow)("Rate")
                            End If

                            dtblSpecifyBal.Rows.Add(newRow)
                        Next
                    End If
                    dtblExport = Nothing
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Imports one grid row's workbook for the chosen entity and period, reporting each step in the
    ''' row's Progress and Status cells. Rates are loaded into the rate boxes first, because entity
    ''' rows without a rate take the closing rate. The workbook is opened through Excel only to
    ''' check sheet names, measure last rows and pass the error sheet name to gf_DeleteErrorWs;
    ''' Excel is released before the sheets are read through gf_ExcelConnection. A format pass and
    ''' then a COA pass each write any errors to the error sheet and stop the import; otherwise the
    ''' data is saved and audited, and the row shows Completed.
    ''' </summary>
    Public Function gf_ImportRJESpecifyBal(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp _
                                           , ByRef strDirectory As String, ByRef intRow As Integer, ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, ByRef numAddAvrCode As DrateTix.FMerge_TextBox, ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, ByRef sFormName As String _
                                           , ByRef numAddCloRate As DrateTix.FMerge_NumberBox, ByRef numAddCloCode As DrateTix.FMerge_TextBox, ByRef numAddCloDesc As DrateTix.FMerge_TextBox _
                                        , ByRef chkDoNotValidateSpecifyBal As CheckBox _
                                        ) As Boolean
        Dim xlApp As Excel.Application = Nothing
        Dim xlWorkbook As Excel.Workbook = Nothing
        Try

            Dim xlWorksheet As Excel.Worksheet


            Dim dtblSpecifyBalEntity As DataTable
            Dim dtblSpecifyBalGroup As DataTable
            Dim lErrorLogdt As DataTable
            Dim sErrorMsg As String
            Dim intImportFileLastRow As Integer
            Dim intImportFileLastRowGroup As Integer


            ' Unticked rows are skipped at once, without any change to their status.
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If
            Dim strFileName As String

            Dim txtLocation As New DrateTix.FMerge_TextBox
            Dim blnEntityIsGroup As Boolean = False
            Dim strEntityCode As String

            strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            blnEntityIsGroup = pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(strEntityCode)

            '===================main part for import start============================

            Dim dsExport As New DataSet
            Dim dsExportGroup As New DataSet
            dtblSpecifyBalEntity = New DataTable
            dtblSpecifyBalGroup = New DataTable

            ' The full path joins the directory and the row's FileName cell; the FMerge_TextBox
            ' only carries this path string for the steps below.
            txtLocation.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            ' Closing and average rates for the entity and period are loaded into the rate
            ' controls here; the COA pass below reads numAddCloRate as the rate for entity rows
            ' that have none of their own.
            gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
            gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

            ' The private overload replaces both ByRef tables with new ones holding Fin_COA_Code,
            ' Amount, Rate, ManualRate and LocalAmt, which the COA pass fills and the save
            ' procedures read.
            Call gf_IntializeForm(dtblSpecifyBalEntity, dtblSpecifyBalGroup)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10


            lErrorLogdt = New DataTable
            strFileName = ""
            lErrorLogdt.Rows.Clear()
            lErrorLogdt.Columns.Clear()

            pclsAutomationCFTemplate.gf_BuildErrorDatatable(lErrorLogdt)
            Dim blnFoundSpecifyBalWs As Boolean = False
            Dim blnFoundSpecifyBalGroupWs As Boolean = False
            '======================================import part===========================================

            Dim intIndex As Integer = 0
            ' IndexOf finds ".xls" anywhere in the path, ignoring case, so a .xlsx path is left as
            ' it is and only names without an Excel extension get ".xls" appended: North becomes
            ' North.xls, while North.XLSX is unchanged.
            intIndex = txtLocation.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intIndex = -1 Then txtLocation.Text = txtLocation.Text & ".xls"
            ' If the check fails, strFileName is passed to the error handler as the message, and
            ' the import stops before Excel is started.
            If gf_ValidateExcelFileIsOpen(txtLocation.Text, strFileName) = False Then
                gclsError.gf_ErrorHandler(strFileName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, True)
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If
            'Open the Excel file
            xlApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            ' IgnoreRemoteRequests stops this Excel instance from being given files that are
            ' opened from elsewhere while the import holds it.
            xlApp.IgnoreRemoteRequests = True
            xlWorkbook = xlApp.Workbooks.Open(txtLocation.Text)

            ' Sheet names are compared in lower case, so a tab renamed to SPECIFIED_BAL(ENTITY) is
            ' still found.
            For Each xlWorksheet In xlWorkbook.Worksheets()
                With xlWorksheet
                    If .Name.ToLower = strSpecifyBalEntityWsName.ToLower Then
                        blnFoundSpecifyBalWs = True
                    End If

                    If .Name.ToLower = strSpecifyBalGroupWsName.ToLower Then
                        blnFoundSpecifyBalGroupWs = True
                    End If

                End With
            Next

            ' For a non-group entity the group sheet is optional, and its contents are never read,
            ' because the group-sheet reads below run only for group entities.
            If blnEntityIsGroup = False Then
                If blnFoundSpecifyBalGroupWs = False Then
                    blnFoundSpecifyBalGroupWs = True 'not a group, group worksheet is not required
                End If
            End If


            If blnFoundSpecifyBalWs = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlApp, xlWorkbook)
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If

            If blnFoundSpecifyBalGroupWs = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_KillExcelProcess(xlApp, xlWorkbook)
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If

            intImportFileLastRow = 0
            intImportFileLastRowGroup = 0
            ' Last rows are measured while the workbook is open in Excel and then passed to
            ' gf_ExcelConnection. That call reads the entity sheet up to column D and the group
            ' sheet up to column C, since only the entity sheet has the extra Rate column.
            intImportFileLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkbook, xlWorksheet, strSpecifyBalEntityWsName)

            If blnEntityIsGroup = True Then
                intImportFileLastRowGroup = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkbook, xlWorksheet, strSpecifyBalGroupWsName)
            End If

            ' gf_DeleteErrorWs is given the error sheet name before the workbook is released;
            ' gf_ExportErrorWorkSheet later writes to the same name.
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkbook, xlWorksheet, txtLocation.Text, strErrorWsNme)

            ' Excel is released before the sheet data is read again from the same path.
            gf_KillExcelProcess(xlApp, xlWorkbook)
            xlApp = Nothing

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import RJE Specified Balance transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            '====================================================================
            Dim blnBatchValidateEntity As Boolean
            ' A True result gates the header check. On False the header check is skipped, and the
            ' row count below decides whether the sheet produced data.
            blnBatchValidateEntity = pclsAutomationCOA.gf_ExcelConnection(txtLocation.Text, strSpecifyBalEntityWsName & "$", dsExport, intImportFileLastRow, "D")

            If blnBatchValidateEntity = True Then
                ' Headers must match in position as well as text. A mismatch stops the import with
                ' the missing-worksheet status; on success the renamed columns AcctCode, AcctDesc,
                ' Amount and Rate are what every later step reads.
                If gf_ValidateExcelSpecifiedBalColumnName(dsExport, True) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ImportRJESpecifyBal = False
                    Exit Function
                End If
            End If

            Dim blnBatchValidateEntityGroup As Boolean
            If blnEntityIsGroup = True Then
                blnBatchValidateEntityGroup = pclsAutomationCOA.gf_ExcelConnection(txtLocation.Text, strSpecifyBalGroupWsName & "$", dsExportGroup, intImportFileLastRowGroup, "C")

                If blnBatchValidateEntityGroup = True Then
                    If gf_ValidateExcelSpecifiedBalColumnName(dsExportGroup, False) = False Then
                        dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("IncorrectMissWorksheetFile")
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        gf_ImportRJESpecifyBal = False
                        Exit Function
                    End If
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import RJE Specified Balance transaction"
            Application.DoEvents()
            ' For a non-group entity the group count stays 0, so only the entity sheet's row count
            ' matters in the empty-file test below.
            Dim intBatchRecordDetail As Integer = 0
            Dim intBatchRecordDetailGroup As Integer = 0
            With dsExport

                If .Tables.Count > 0 Then
                    Dim dtblBatch As DataTable = .Tables(0)
                    intBatchRecordDetail = dtblBatch.Rows.Count
                    dtblBatch = Nothing
                End If
            End With

            If blnEntityIsGroup = True Then
                With dsExportGroup

                    If .Tables.Count > 0 Then
                        Dim dtblBatch As DataTable = .Tables(0)
                        intBatchRecordDetailGroup = dtblBatch.Rows.Count
                        dtblBatch = Nothing
                    End If
                End With
            End If

            ' Only a file with no rows on either sheet is rejected here.
            If intBatchRecordDetail = 0 And intBatchRecordDetailGroup = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If

            'to check the data for group,i convertion into group is allowed .. so this record for group is invalid
            Dim sMsg As String
            If blnEntityIsGroup = False Then
                sMsg = "This entity was not define as group. You are not allowed to define any record on "
                If intBatchRecordDetailGroup > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = sMsg & strSpecifyBalGroupWsName & " worksheet"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ImportRJESpecifyBal = False
                    Exit Function
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 5
            System.Windows.Forms.Application.DoEvents()
            '======================validate the COA Level 4 & description and currency start============================

            Dim blnCheckCOAValidationEntity As Boolean = True
            Dim blnCheckCOAValidationGroup As Boolean = True

            ' The first pass checks format only: code and description are required, amounts must
            ' be whole numbers, and a rate must be positive with at most 13 digits on each side of
            ' the point. Both sheets are checked before stopping, so one error sheet lists every
            ' format problem.
            blnCheckCOAValidationEntity = pf_ImportSpecifiedBalExcelValidation(dsExport, True, lErrorLogdt, strSpecifyBalEntityWsName)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            If blnEntityIsGroup = True Then

                blnCheckCOAValidationGroup = pf_ImportSpecifiedBalExcelValidation(dsExportGroup, False, lErrorLogdt, strSpecifyBalGroupWsName)
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            ' On any format error the collected log is written to the workbook's error sheet, and
            ' the COA pass does not run.
            If blnCheckCOAValidationEntity = False Or blnCheckCOAValidationGroup = False Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(txtLocation.Text, lErrorLogdt, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to ""Error"" worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If

            ' The log is emptied so the error sheet from the second pass lists only COA, duplicate
            ' and sign problems.
            lErrorLogdt.Rows.Clear()
            blnCheckCOAValidationEntity = True
            blnCheckCOAValidationGroup = True
            dgvDetail.Rows(intRow).Cells("Progress").Value += 3
            Application.DoEvents()

            blnCheckCOAValidationEntity = gf_ValidatedImportSpecifiedBalExcel(dsExport, lErrorLogdt, dtblSpecifyBalEntity, True, numAddCloRate, numAddAvrRate, strSpecifyBalEntityWsName, chkDoNotValidateSpecifyBal)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 14
            Application.DoEvents()
            ' This call also runs for non-group entities; their group DataSet was never filled and
            ' has no table, so it adds nothing and returns True.
            blnCheckCOAValidationGroup = gf_ValidatedImportSpecifiedBalExcel(dsExportGroup, lErrorLogdt, dtblSpecifyBalGroup, False, numAddCloRate, numAddAvrRate, strSpecifyBalGroupWsName, chkDoNotValidateSpecifyBal)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 14
            Application.DoEvents()

            If blnCheckCOAValidationEntity = False Or blnCheckCOAValidationGroup = False Then
                pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(txtLocation.Text, lErrorLogdt, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to ""Error"" worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If

            sErrorMsg = ""


            dgvDetail.Rows(intRow).Cells("Progress").Value += 9
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save RJE Specified Balance transaction detail"
            Application.DoEvents()

            Dim sRecordCode As String = ""

            Dim dsEntityCode As New DataSet

            ' Looks up an existing main record for this group, entity and period. An empty
            ' sRecordCode makes gf_SaveRecord insert a new main record; otherwise it calls
            ' gf_DeleteRecord for that code and updates the record.
            Dim strSQLRecCode As String = "SELECT Fin_RJE_SpecifyBal_Code " & _
                                            "FROM Trx_RJE_SpecifyBal_Main WITH (NOLOCK) " & _
                                            "WHERE GroupCode = '" & GroupId & _
                                            "' AND EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & _
                                            "' AND       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"


            dsEntityCode = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLRecCode)

            With dsEntityCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching main record is used.
                            sRecordCode = CStr(.Rows(0)("Fin_RJE_SpecifyBal_Code"))
                        End If
                    End With
                End If
            End With

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()


            ' When the save fails without setting a message, a generic one is used, so the Status
            ' cell never keeps the previous step's text.
            If gf_SaveRecord(sRecordCode, cboEntity, cboPeriod, dtblSpecifyBalEntity, dtblSpecifyBalGroup, sErrorMsg, chkDoNotValidateSpecifyBal) = False Then

                If sErrorMsg = "" Then
                    sErrorMsg = "An error occurs while import the RJE Specified Balance transaction"
                End If

                dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportRJESpecifyBal = False
                Exit Function

            End If

            Dim sFinancialYear As String
            Dim sFinancialPeriod As String

            sFinancialYear = ""
            sFinancialPeriod = ""
            ' Year and period for the audit entry come from the period code. An audit failure
            ' marks the row failed even though gf_SaveRecord has already committed the data.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinancialYear, sFinancialPeriod)
            If gf_AuditTrialInsert(sFormName, txtLocation.Text, "", "", "", "", "", "", cboEntity.Text, "", "", sFinancialYear, sFinancialPeriod, "", "Import", False, "") = False Then

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ImportRJESpecifyBal = False
                Exit Function
            End If
            '===================end import part========================================

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set to 100 on success; starting from 0, the increments along the way add
            ' up to 87.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' Excel is released only while it is still held; the exception text replaces the
            ' status, and progress is reset to 0.
            If Not xlApp Is Nothing Then
                gf_KillExcelProcess(xlApp, xlWorkbook)
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            gf_ImportRJESpecifyBal = False
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' Replaces both ByRef tables with new, empty tables of the same five columns. Rate is a
    ''' Double, while ManualRate holds the text Yes or No and LocalAmt a formatted number string,
    ''' which pf_SaveSpecifyBalEntity reads back through IsDBNumberNull.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dtblSpecifyBalEntity As DataTable, ByRef dtblSpecifyBalGroup As DataTable) As Boolean

        '++++++++++++++++++++++++++++++++++++++++++++++
        ' Purpose   :  Build the entity and group specified balance tables
        '++++++++++++++++++++++++++++++++++++++++++++++


        Try


            dtblSpecifyBalEntity = New DataTable
            dtblSpecifyBalGroup = New DataTable


            With dtblSpecifyBalEntity
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Amount", GetType(Double))
                .Columns.Add("Rate", GetType(Double))
                .Columns.Add("ManualRate", GetType(String))
                .Columns.Add("LocalAmt", GetType(String))

            End With

            With dtblSpecifyBalGroup
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Amount", GetType(Double))
                .Columns.Add("Rate", GetType(Double))
                .Columns.Add("ManualRate", GetType(String))
                .Columns.Add("LocalAmt", GetType(String))

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Verifies the header captions by position, ignoring case: account code, account description
    ''' and amount (no decimal), plus the long exchange-rate caption on the entity sheet. Each
    ''' matching column is renamed to AcctCode, AcctDesc, Amount or Rate. All columns are checked
    ''' even after a mismatch, but any mismatch returns False. A sheet with too few columns raises
    ''' an exception, which also returns False.
    ''' </summary>
    Private Function gf_ValidateExcelSpecifiedBalColumnName(ByRef lExcelDataset As DataSet, ByRef blnIsEntityWs As Boolean) As Boolean
        '++++++++++++++++++++++++++++++++++++++++++++++
        ' Objective :   check the column name and column order is correct?
        '++++++++++++++++++++++++++++++++++++++++++++++

        Try
            gf_ValidateExcelSpecifiedBalColumnName = True

            Dim dtblImport As DataTable
            With lExcelDataset

                If .Tables.Count > 0 Then
                    dtblImport = .Tables(0)

                    If Not dtblImport.Columns(0).Caption.ToString.ToLower = "account code" Then
                        gf_ValidateExcelSpecifiedBalColumnName = False
                    Else
                        dtblImport.Columns(0).ColumnName = "AcctCode"
                    End If

                    If Not dtblImport.Columns(1).Caption.ToString.ToLower = "account description" Then
                        gf_ValidateExcelSpecifiedBalColumnName = False
                    Else
                        dtblImport.Columns(1).ColumnName = "AcctDesc"
                    End If

                    If Not dtblImport.Columns(2).Caption.ToString.ToLower = "amount (no decimal)" Then
                        gf_ValidateExcelSpecifiedBalColumnName = False
                    Else
                        dtblImport.Columns(2).ColumnName = "Amount"
                    End If
                    If blnIsEntityWs = True Then
                        If Not dtblImport.Columns(3).Caption.ToString.ToLower = "exchange rate (default exchange rate if blank, max 13 decimal)" Then
                            gf_ValidateExcelSpecifiedBalColumnName = False
                        Else
                            dtblImport.Columns(3).ColumnName = "Rate"
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSpecifiedBalColumnName = False
        End Try

    End Function

    ''' <summary>
    ''' First-pass check of every row. Each problem is logged through
    ''' ps_ImportCFTempExcelValidation_Error with the column letter, the 1-based data row number and
    ''' a numeric code, and the function returns False if any row failed. A blank code or
    ''' description skips that row's amount and rate checks; a blank amount or rate is allowed here.
    ''' </summary>
    Private Function pf_ImportSpecifiedBalExcelValidation(ByRef lExcelDataset As DataSet, ByRef blnIsEntityWs As Boolean _
                                    , ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean


        Try
            pf_ImportSpecifiedBalExcelValidation = True

            With lExcelDataset
                Dim dtblImport As DataTable
                If .Tables.Count > 0 Then
                    dtblImport = .Tables(0)

                    If dtblImport.Rows.Count > 0 Then
                        For iRow As Integer = 0 To dtblImport.Rows.Count - 1
                            Dim booIsValidate As Boolean = True
                            If IsDBStrNull(dtblImport.Rows(iRow)("AcctCode")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(iRow + 1), CStr(0), "Account Code", sOriWorksheetName)
                                pf_ImportSpecifiedBalExcelValidation = False
                                booIsValidate = False

                            End If


                            If IsDBStrNull(dtblImport.Rows(iRow)("AcctDesc")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", CStr(iRow + 1), CStr(0), "Account Description", sOriWorksheetName)
                                pf_ImportSpecifiedBalExcelValidation = False
                                booIsValidate = False
                            End If

                            If booIsValidate = True Then
                                If IsDBStrNull(dtblImport.Rows(iRow)("Amount")) <> "" Then
                                    If Not IsNumeric(dtblImport.Rows(iRow)("Amount")) Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(iRow + 1), CStr(2), "", sOriWorksheetName)
                                        pf_ImportSpecifiedBalExcelValidation = False
                                    Else
                                        ' An amount with a fractional part is rejected with code
                                        ' 3: 1500 passes, while 1500.25 splits into two parts and
                                        ' fails.
                                        Dim sAmt() As String = Trim(IsDBStrNull(dtblImport.Rows(iRow)("Amount"))).Split(".")
                                        If sAmt.Length > 1 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(iRow + 1), CStr(3), "", sOriWorksheetName)
                                            pf_ImportSpecifiedBalExcelValidation = False
                                        End If
                                    End If
                                End If

                                If blnIsEntityWs = True Then
                                    If IsDBStrNull(dtblImport.Rows(iRow)("Rate")) <> "" Then
                                        If Not IsNumeric(dtblImport.Rows(iRow)("Rate")) Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(iRow + 1), CStr(2), "", sOriWorksheetName)
                                            pf_ImportSpecifiedBalExcelValidation = False
                                        Else
                                            ' Negative and zero rates are logged separately, with
                                            ' codes 10 and 12. A blank rate is not checked here,
                                            ' because the COA pass later gives it the closing
                                            ' rate.
                                            If IsDBNumberNull(dtblImport.Rows(iRow)("Rate")) < 0.0 Then
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(iRow + 1), CStr(10), "", sOriWorksheetName)
                                                pf_ImportSpecifiedBalExcelValidation = False
                                            End If
                                            If IsDBNumberNull(dtblImport.Rows(iRow)("Rate")) = 0.0 Then
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(iRow + 1), CStr(12), "", sOriWorksheetName)
                                                pf_ImportSpecifiedBalExcelValidation = False
                                            End If
                                            Dim AmtConvert As String
                                            AmtConvert = dtblImport.Rows(iRow)("Rate")

                                            ' Digits are counted on the text on each side of the
                                            ' decimal point, with 13 allowed on each side. For
                                            ' example, 1.2345 passes; a 14-digit whole part fails
                                            ' with code 14, and a 14-digit fraction fails with
                                            ' code 15 only when the whole part passed.
                                            Dim sAmt() As String = Split(Trim(dtblImport.Rows(iRow)("Rate")), ".")
                                            Dim blnFound As Boolean = False

                                            If sAmt.Length > 0 Then
                                                If sAmt(0).Length > 13 Then blnFound = True
                                                If blnFound = True Then
                                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(iRow + 1), CStr(14), "13", sOriWorksheetName)
                                                    pf_ImportSpecifiedBalExcelValidation = False
                                                End If

                                                If blnFound = False Then
                                                    If sAmt.Length = 2 Then
                                                        If sAmt(1).Length > 13 Then blnFound = True
                                                        If blnFound = True Then
                                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(iRow + 1), CStr(15), "13", sOriWorksheetName)
                                                            pf_ImportSpecifiedBalExcelValidation = False

                                                        End If
                                                    End If
                                                End If


                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        Next
                    End If
                End If

            End With
        Catch ex As Exception
            pf_ImportSpecifiedBalExcelValidation = False
        End Try
    End Function
    ''' <summary>
    ''' Second pass over each row. It resolves the code and description to a Fin_COA_Code, rejects a
    ''' COA already in dtblData and, unless the do-not-validate box is ticked, checks the amount's
    ''' sign against the account's level one code. For entity rows it also works out the rate and
    ''' local amount. Only rows that pass every check go into dtblData, but the loop continues so
    ''' every error is logged, and any failed row makes the result False.
    ''' </summary>
    Private Function gf_ValidatedImportSpecifiedBalExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblData As DataTable, ByRef blnIsEntityWs As Boolean _
                                                        , ByRef numAddCloRate As DrateTix.FMerge_NumberBox _
                                                                                , ByRef numAddAvrRate As DrateTix.FMerge_NumberBox _
                                                                                , ByRef sOrWorksheetName As String _
                                                                                , ByRef chkDoNotValidateSpecifyBal As CheckBox _
                                                        ) As Boolean
        Try
            gf_ValidatedImportSpecifiedBalExcel = True

            With lExcelDataset
                Dim dtblImport As DataTable
                If .Tables.Count > 0 Then
                    dtblImport = .Tables(0)


                    If dtblImport.Rows.Count > 0 Then
                        For iRow As Integer = 0 To dtblImport.Rows.Count - 1
                            Dim booIsValidate As Boolean = True
                            'Validate COA
                            Dim sFinCOACode As String = ""
                            Dim sFinEx As Double = 0.0
                            Dim sManualRate As String = ""
                            Dim dblLocalAmt As Double = 0.0
                            If gf_ValidateSpecifyBalCOA(Trim(dtblImport.Rows(iRow)("AcctCode")), Trim(dtblImport.Rows(iRow)("AcctDesc")), sFinCOACode, tblErrorLog, iRow, "A", "B", sOrWorksheetName) = False Then
                                gf_ValidatedImportSpecifiedBalExcel = False
                                booIsValidate = False
                            End If

                            If booIsValidate = True Then
                                Dim drResultsDup() As DataRow
                                ' The duplicate check searches rows already accepted into
                                ' dtblData, so the first occurrence of a COA is kept and each
                                ' later one is logged as DuplicateCOA.
                                drResultsDup = dtblData.Select("Fin_COA_Code = '" & sFinCOACode & "'")
                                If drResultsDup.Length > 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(iRow + 1), CStr(17), "DuplicateCOA", sOrWorksheetName)
                                    gf_ValidatedImportSpecifiedBalExcel = False
                                    booIsValidate = False

                                End If
                            End If

                            Dim dblAmount As Double

                            dblAmount = IsDBNumberNull(dtblImport.Rows(iRow)("Amount"))

                            If booIsValidate = True Then
                                If chkDoNotValidateSpecifyBal.Checked = False Then
                                    'copied from control code, but modified for import
                                    Dim dsL4codes As New DataSet
                                    Dim sL1Code As String
                                    Dim strL1ProcessCode As String

                                    ' The level one code decides the allowed sign: 10, 20 and 25
                                    ' must not be negative, and 30, 36 and 40 must not be
                                    ' positive. Any other code, or no level one code found,
                                    ' accepts either sign, and zero passes in every case.
                                    dsL4codes = pclsCOA_LevelFour.gf_RetrieveRecord(sFinCOACode, "LevelOne")
                                    sL1Code = ""
                                    If dsL4codes.Tables.Count > 0 Then
                                        If dsL4codes.Tables(0).Rows.Count > 0 Then
                                            sL1Code = dsL4codes.Tables(0).Rows(0)("COA_LevelOne_Code")
                                        End If
                                    End If


                                    strL1ProcessCode = sL1Code

                                    Select Case strL1ProcessCode
                                        Case "10", "20", "25" 'Positive COA
                                            If dblAmount < 0.0 Then
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(iRow + 1), CStr(17), "PositiveAmtCOA2", sOrWorksheetName)
                                                gf_ValidatedImportSpecifiedBalExcel = False
                                                booIsValidate = False

                                            End If
                                        Case "30", "36", "40" 'Negative
                                            If dblAmount > 0.0 Then
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(iRow + 1), CStr(17), "NegativeAmtCOA2", sOrWorksheetName)
                                                gf_ValidatedImportSpecifiedBalExcel = False
                                                booIsValidate = False

                                            End If
                                    End Select
                                End If
                            End If


                            ' Rate for entity rows: a non-zero rate from the file is used and
                            ' flagged Yes, while a blank or zero rate takes the closing rate from
                            ' numAddCloRate and is flagged No. Group rows leave Rate, ManualRate
                            ' and LocalAmt empty.
                            If blnIsEntityWs = True Then
                                If IsDBNumberNull(dtblImport.Rows(iRow)("Rate")) <> 0.0 Then
                                    sManualRate = "Yes"
                                Else
                                    sManualRate = "No"
                                End If

                                If IsDBNumberNull(dtblImport.Rows(iRow)("Rate")) <> 0.0 Then
                                    sFinEx = IsDBNumberNull(dtblImport.Rows(iRow)("Rate"))
                                Else
                                    sFinEx = IsDBNumberNull(numAddCloRate.Text)
                                End If

                                ' LocalAmt is amount times rate, rounded to a whole number by
                                ' Math.Round's default half-to-even rule. For example, 1000 at
                                ' 1.25 gives 1250, and 5 at 0.5 gives 2.5, which becomes 2.
                                dblLocalAmt = Math.Round(dblAmount * sFinEx)

                            End If

                            If booIsValidate = True Then
                                Dim drNew As DataRow = dtblData.NewRow
                                drNew("Fin_COA_Code") = sFinCOACode
                                drNew("Amount") = dblAmount

                                If blnIsEntityWs = True Then
                                    drNew("Rate") = sFinEx
                                    drNew("ManualRate") = sManualRate
                                    drNew("LocalAmt") = FMergeBusiness.clsExtended.FormatNumber(dblLocalAmt, False)
                                End If
                                dtblData.Rows.Add(drNew)
                            End If
                        Next
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSpecifiedBalExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Wraps gf_ValidatedSpecifyBalCOA for one row, logging failures with code 9 and the returned
    ''' message. A type 1 error (code missing or not allowed) is logged only against the code
    ''' column, while a code/description mismatch is logged against both columns. On success the
    ''' Fin_COA_Code returned in sReturnMsg is passed back through sFinCOACode.
    ''' </summary>
    Private Function gf_ValidateSpecifyBalCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCOACode As String _
                                         , ByRef tblErrorLog As DataTable _
                                         , ByRef iRow As Integer _
                                         , ByRef strColumnCOACodeIndex As String, ByRef strColumnCOAIndex As String, ByRef sOrWorksheetName As String) As Boolean
        Try
            gf_ValidateSpecifyBalCOA = True
            Dim sReturnMsg As String = ""
            Dim iErrorType As Integer = 0
            If gf_ValidatedSpecifyBalCOA(sCode, sDesc, sReturnMsg, iErrorType) = False Then
                If iErrorType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, CStr(iRow + 1), CStr(9), sReturnMsg, sOrWorksheetName)
                Else
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, CStr(iRow + 1), CStr(9), sReturnMsg, sOrWorksheetName)
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOAIndex, CStr(iRow + 1), CStr(9), sReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateSpecifyBalCOA = False
            Else
                sFinCOACode = sReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSpecifyBalCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Runs three queries against ListCOA for GroupId, each narrower than the last, so the first
    ''' one that returns no rows names the problem. The code must exist with COA_LevelOne_Code below
    ''' 50, then also have Type BS, then its Level4 must equal the file's description. Quotes are
    ''' doubled in both values. sReturnMsg carries the error text or, on success, the matching
    ''' Fin_COA_Code.
    ''' </summary>
    Private Function gf_ValidatedSpecifyBalCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer) As Boolean
        Try
            gf_ValidatedSpecifyBalCOA = False
            Dim strSQLStr As String = ""
            Dim Sql As String = ""
            Dim dtResults As New DataSet
            Dim strCOACode As String
            Dim strDesc As String

            strCOACode = sCode
            strCOACode = strCOACode.Replace("'", "''")

            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")


            strSQLStr = "SELECT * FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            Sql = strSQLStr & " AND COA_Code = '" & strCOACode & "' AND COA_LevelOne_Code < 50"
            dtResults = FMergeBusiness.clsConnection.gf_ExecuteDataset(Sql)

            With dtResults
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "COA Level Four Code is incorrect"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With


            Sql = strSQLStr & " AND COA_Code = '" & strCOACode & "' AND Type = 'BS' AND COA_LevelOne_Code < 50"
            dtResults.Dispose()
            dtResults = FMergeBusiness.clsConnection.gf_ExecuteDataset(Sql)
            With dtResults
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "This COA Level Four Code is not allowed"
                            iErrorType = 1
                            Return False

                        End If
                    End With
                End If
            End With


            Sql = strSQLStr & " AND COA_Code = '" & strCOACode & "' AND Level4 = '" & strDesc & "' AND Type = 'BS' AND COA_LevelOne_Code < 50"
            dtResults.Dispose()
            dtResults = FMergeBusiness.clsConnection.gf_ExecuteDataset(Sql)

            With dtResults
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSpecifyBalCOA = True
                            sReturnMsg = .Rows(0)("Fin_COA_Code")
                        Else
                            gf_ValidatedSpecifyBalCOA = False
                            sReturnMsg = "COA Level Four Code and Description do not match"
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSpecifyBalCOA = False
        End Try

    End Function

    ''' <summary>
    ''' Saves one entity/period record with its group and entity rows inside one transaction. With
    ''' an empty sFinCode a main row is inserted, and its new code comes back through the output
    ''' parameter. Otherwise the stored entity and period are compared with the current selection to
    ''' build a change note for the audit entry, gf_DeleteRecord is called for the existing code,
    ''' and the main row is updated under that code. Group rows are saved before entity rows, and
    ''' any failure rolls back everything.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                   , ByRef dtblSpecifyBalEntity As DataTable, ByRef dtblSpecifyBalGroup As DataTable, ByRef sErrorMsg As String _
                                      , ByRef chkDoNotValidateSpecifyBal As CheckBox) As Boolean
        Try
            Dim StoredProcedure As String = ""
            Dim strOperation As String = ""
            Dim strChangeEntity As String = ""
            Dim strChangePeriod As String = ""
            Dim strEntity As String = ""
            Dim strPeriod As String = ""
            Dim strTemp2 As String = ""
            Dim parmGroupId As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parmEntity As New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar)
            Dim parmPeriod As New System.Data.SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim parmDoNotValidateSpecifyBal As New System.Data.SqlClient.SqlParameter("@DoNotValidateSpecifyBal", SqlDbType.Bit)
            Dim parmUserId As New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim parmRecordCode As New System.Data.SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_ReturnCode", SqlDbType.Int)

            ' Every exit after this point either commits or calls gf_RollbackTrans.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            'RETRIVE THE RECORD IF ENTITY ALREADY EXIST 
            If sFinCode = "" Then
                StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_MainInsert"
                parmRecordCode.Direction = ParameterDirection.Output
                parmRecordCode.Value = ""

                ' The insert procedure writes the new code into this output parameter, and the
                ' group and entity saves then read it.
                parmRecordCode.Value = 0

                strOperation = "Insert"
            Else
                Call pclsTrxRJESpecifyBalEntry.gf_RetrieveRecord(sFinCode, strEntity, strChangeEntity, strPeriod, strChangePeriod)

                ' When the stored entity code differs from the selected one, the note reads Entity
                ' has been change from "<old>" to "<new>"; a period change is added on a new line.
                If strEntity <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    strTemp2 = "Entity has been change from """ & strChangeEntity & """ to """ & cboEntity.Text & """"
                End If

                If strPeriod <> cboPeriod.Text("Fin_Period_Code") Then
                    If strTemp2 <> "" Then
                        strTemp2 = strTemp2 & vbCrLf
                    End If
                    strTemp2 = strTemp2 & "Transaction period has been change from """ & strChangePeriod & """ to """ & cboPeriod.Text & """"
                End If

                'IF ENTITY EXIST THEN DELETE BOTH MAIN & DETAIL RECORD
                StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_MainUpdate"

                ' On update the output parameter is replaced by an input parameter holding the
                ' existing code, so parmRecordCode.Value feeds the group and entity saves in both
                ' branches.
                parmRecordCode = New System.Data.SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)
                parmRecordCode.Value = sFinCode


                ' A False result rolls back and returns the function's default False with
                ' sErrorMsg unchanged.
                If pclsTrxRJESpecifyBalEntry.gf_DeleteRecord(sFinCode, False, "Trx_RJE_SpecifyBal_Entry") = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                strOperation = "Update"


            End If

            '=========================================================================

            ' Save the main
            parmGroupId.Value = GroupId
            parmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            parmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            parmDoNotValidateSpecifyBal.Value = chkDoNotValidateSpecifyBal.Checked
            parmUserId.Value = LoginId
            '================================================================================================
            Dim sFinancialYear As String
            Dim sFinancialPeriod As String

            sFinancialYear = ""
            sFinancialPeriod = ""
            gs_RetrieveFinancialYearNPeriod(parmPeriod.Value, sFinancialYear, sFinancialPeriod)
            'Audit Trail
            If gf_AuditTrialInsert("Trx_RJE_SpecifyBal_Entry", "", "", "", "", "", "", "", cboEntity.Text, "", "", sFinancialYear, sFinancialPeriod, strTemp2, strOperation, True, "") = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            '=========================================================================
            ' Save the main
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StoredProcedure, parmGroupId, parmEntity, parmPeriod, parmDoNotValidateSpecifyBal, parmUserId, parmRecordCode)

            '================================================================================================================================
            'Save Group
            If pf_SaveSpecifyBalGroup(parmRecordCode.Value, dtblSpecifyBalGroup, sErrorMsg) = False Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            'SAVE ENTITY
            If pf_SaveSpecifyBalEntity(parmRecordCode.Value, dtblSpecifyBalEntity, sErrorMsg) = False Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()

            Return True
        Catch ex As Exception
            gf_SaveRecord = False
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            sErrorMsg = ex.Message
            gf_SaveRecord = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Calls Finproc_Trx_RJE_SpecifyBal_GroupInsert once per row with the record code, Fin_COA_Code
    ''' and amount; an empty table saves nothing and returns True. An exception stops at the failing
    ''' row and returns its message, leaving the rollback to gf_SaveRecord.
    ''' </summary>
    Private Function pf_SaveSpecifyBalGroup(ByRef sFinCode As String, ByRef dtblSpecifyBal As DataTable, ByRef sErrorMsg As String) As Boolean
        Try

            Dim StoredProcedure As String
            Dim parmRecordCode As New System.Data.SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)
            Dim parmAccountCode As New System.Data.SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim parmAmount As New System.Data.SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            pf_SaveSpecifyBalGroup = True

            StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_GroupInsert"
            With dtblSpecifyBal
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        parmRecordCode.Value = sFinCode

                        parmAccountCode.Value = .Rows(iRow)("Fin_COA_Code")
                        parmAmount.Value = IsDBNumberNull(.Rows(iRow)("Amount"))

                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StoredProcedure, parmRecordCode, parmAccountCode, parmAmount)


                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveSpecifyBalGroup = False
            sErrorMsg = ex.Message
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Follows the same per-row pattern as the group save, adding the exchange rate, the
    ''' manual-rate bit and the local amount. ManualRate "No" is saved as False, and any other text,
    ''' which from the import is always "Yes", as True.
    ''' </summary>
    Private Function pf_SaveSpecifyBalEntity(ByRef sFinCode As String, ByRef dtblSpecifyBal As DataTable, ByRef sErrorMsg As String) As Boolean
        Try

            Dim StoredProcedure As String
            Dim parmRecordCode As New System.Data.SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)
            Dim parmAccountCode As New System.Data.SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim parmAmount As New System.Data.SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            Dim parmExRate As New System.Data.SqlClient.SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            Dim parmManualRate As New System.Data.SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
            Dim parmLocalAmt As New System.Data.SqlClient.SqlParameter("@LocalAmount", SqlDbType.Decimal)
            Dim sManualRate As Boolean
            pf_SaveSpecifyBalEntity = True

            StoredProcedure = "Finproc_Trx_RJE_SpecifyBal_DetailInsert"
            With dtblSpecifyBal
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        parmRecordCode.Value = sFinCode


                        parmAccountCode.Value = .Rows(iRow)("Fin_COA_Code")
                        parmAmount.Value = IsDBNumberNull(.Rows(iRow)("Amount"))
                        parmExRate.Value = IsDBNumberNull(.Rows(iRow)("Rate"))
                        sManualRate = False

                        If .Rows(iRow)("ManualRate") = "No" Then
                            sManualRate = False
                        Else
                            sManualRate = True
                        End If

                        parmManualRate.Value = sManualRate

                        parmLocalAmt.Value = IsDBNumberNull(.Rows(iRow)("LocalAmt"))

                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StoredProcedure, parmRecordCode, parmAccountCode, parmAmount _
                                               , parmExRate, parmManualRate, parmLocalAmt)


                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveSpecifyBalEntity = False
            sErrorMsg = ex.Message
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Asks whether the user's group may save (blnIsSave True) or delete (False) on the RJETranx
    ''' form. UserGroupId is passed through a local that is written back afterwards; an exception is
    ''' reported and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            Dim strFormName As String
            Dim strUserGroup As String

            If blnIsSave = True Then
                strFormName = "RJETranx"
                strUserGroup = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(strFormName, strUserGroup)
                UserGroupId = strUserGroup
            Else
                strUserGroup = UserGroupId
                strFormName = "RJETranx"
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(strFormName, strUserGroup)
                UserGroupId = strUserGroup
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as gf_ValidateUserSecurities, asking whether the user's group may run the
    ''' process on the RJETranx form.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            Dim strFormName As String = "RJETranx"
            Dim strGroupId As String = UserGroupId

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(strFormName, strGroupId)
            UserGroupId = strGroupId
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Auto-selects import files by listing the .xls and .xlsx files in the location and matching
    ''' each entity's short description, as a whole word, against the lower-cased file names. If no
    ''' row is ticked yet, every row is searched, and matching rows get the file name and a tick.
    ''' Otherwise only ticked rows are searched, and their file name is set, or cleared when nothing
    ''' matches. ChkAll is ticked at the start and unticked once at least one match is found; with
    ''' no match a message is shown.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef ChkAll As CheckBox)
        Try
            ErrorProvider.Clear()
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                Exit Sub
            End If

            ChkAll.Checked = True

            Dim dsInitAllEntity As New DataSet
            Dim sqlStr As String = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) " & _
                "WHERE Group_Code = '" & GroupId & "' ORDER BY EntityFrontCode "

            dsInitAllEntity = FMergeBusiness.clsConnection.gf_ExecuteDataset(sqlStr)
            With dsInitAllEntity
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count = 0 Then
                        Exit Sub
                    End If
                End If
            End With

            'Get the excel files in directory
            Dim dirInfo As New System.IO.DirectoryInfo(txtImportLocation.Text)
            Dim files As System.IO.FileInfo()
            Dim arrFiles() As DataRow
            Dim bExt As String
            Dim bFileName As String
            Dim bExtFileName As String
            Dim dtbAllFiles As New DataTable
            Dim drAllFiles As DataRow

            With dtbAllFiles
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With
            Try
                ' On Windows a three-character extension pattern such as *.xls also returns .xlsx
                ' files. The exact extension test keeps those for the second search, so each file
                ' is listed only once.
                files = dirInfo.GetFiles("*.xls")
                For Each xlsFile As System.IO.FileInfo In files
                    If String.Equals(xlsFile.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        bFileName = xlsFile.Name
                        bExt = xlsFile.Extension
                        bExtFileName = xlsFile.Name
                        ' Replace removes every occurrence of the extension text; the name is then
                        ' lower-cased to match the lower-cased short descriptions.
                        bExtFileName = bExtFileName.Replace(bExt, "")
                        bExtFileName = bExtFileName.ToLower
                        drAllFiles = dtbAllFiles.NewRow
                        drAllFiles("FileName") = bFileName
                        drAllFiles("ExtName") = bExt
                        drAllFiles("FileNameNoExt") = bExtFileName
                        ' Padding with spaces lets the LIKE filters below match the short
                        ' description as a whole word anywhere in the name: " rje abc final "
                        ' matches abc but not ab.
                        drAllFiles("FileNameNoExtWithSpace") = " " & bExtFileName & " "
                        drAllFiles("FullName") = xlsFile.FullName
                        drAllFiles("Location") = txtImportLocation.Text
                        dtbAllFiles.Rows.Add(drAllFiles)
                    End If
                Next
                files = dirInfo.GetFiles("*.xlsx")
                For Each xlsFile As System.IO.FileInfo In files
                    bFileName = xlsFile.Name
                    bExt = xlsFile.Extension
                    bExtFileName = xlsFile.Name
                    bExtFileName = bExtFileName.Replace(bExt, "")
                    bExtFileName = bExtFileName.ToLower
                    drAllFiles = dtbAllFiles.NewRow
                    drAllFiles("FileName") = bFileName
                    drAllFiles("ExtName") = bExt
                    drAllFiles("FileNameNoExt") = bExtFileName
                    drAllFiles("FileNameNoExtWithSpace") = " " & bExtFileName & " "
                    drAllFiles("FullName") = xlsFile.FullName
                    drAllFiles("Location") = txtImportLocation.Text
                    dtbAllFiles.Rows.Add(drAllFiles)

                Next
            Catch ex As Exception

            End Try

            ' A folder whose listing threw leaves the table as far as it was filled; an empty
            ' table ends here with the NoExcelFolder error.
            If dtbAllFiles.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim sEntityCode As String = ""
            Dim sFileName As String = ""

            Dim iRow As Integer
            Dim iSelectRecord As Integer

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' The loop stops at the first ticked row, so iSelectRecord only tells
                        ' whether anything is ticked, which chooses between the two branches
                        ' below.
                        If .Rows(iRow).Cells("Select").Value = True Then
                            iSelectRecord = iSelectRecord + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            Dim iMatchRecord As Integer = 0
            If iSelectRecord = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            sEntityCode = .Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                            sFileName = ""
                            ' Entity codes are matched as quoted text against the M_Entity_Main
                            ' list for GroupId; an entity missing from that list keeps its cells
                            ' unchanged.
                            arrFiles = dsInitAllEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & sEntityCode & "'")
                            If arrFiles.Length > 0 Then
                                sFileName = arrFiles(0)("Short_Description")
                                ' The short description is passed through
                                ' gs_ReplaceFileNameNotAllowSpecialChar, lower-cased to match the
                                ' stored names, and has its quotes doubled for the filter
                                ' expression.
                                gs_ReplaceFileNameNotAllowSpecialChar(sFileName)
                                sFileName = sFileName.ToLower.Replace("'", "''")
                                Dim arrFilesDetail() As DataRow = dtbAllFiles.Select("FileNameNoExtWithSpace LIKE '% " & sFileName & " %' OR FileNameNoExtWithSpace = ' " & sFileName & " ' OR FileNameNoExtWithSpace LIKE '% " & sFileName & " '")
                                If arrFilesDetail.Length > 0 Then
                                    ' When several file names contain the description, only the
                                    ' first match is taken.
                                    .Rows(iRow).Cells("FileName").Value = arrFilesDetail(0)("FileName")
                                    .Rows(iRow).Cells("Select").Value = True
                                    iMatchRecord = iMatchRecord + 1
                                End If
                            End If

                        Next
                    End If
                End With
            Else
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            If .Rows(iRow).Cells("Select").Value = True Then
                                sEntityCode = .Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                                sFileName = ""
                                arrFiles = dsInitAllEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & sEntityCode & "'")
                                If arrFiles.Length > 0 Then
                                    sFileName = arrFiles(0)("Short_Description")
                                    gs_ReplaceFileNameNotAllowSpecialChar(sFileName)
                                    sFileName = sFileName.ToLower.Replace("'", "''")
                                    Dim arrFilesDetail() As DataRow = dtbAllFiles.Select("FileNameNoExtWithSpace LIKE '% " & sFileName & " %' OR FileNameNoExtWithSpace = ' " & sFileName & " ' OR FileNameNoExtWithSpace LIKE '% " & sFileName & " '")
                                    If arrFilesDetail.Length > 0 Then
                                        .Rows(iRow).Cells("FileName").Value = arrFilesDetail(0)("FileName")
                                        iMatchRecord = iMatchRecord + 1
                                    Else
                                        .Rows(iRow).Cells("FileName").Value = ""
                                    End If
                                End If
                            End If

                        Next
                    End If
                End With
            End If

            If iMatchRecord = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                Exit Sub
            Else
                ChkAll.Checked = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region
End Class
