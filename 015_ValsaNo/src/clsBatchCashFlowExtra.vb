' Backs a form that keeps named cash-flow batches, each a list of selected entities with their
' file names and a default folder. gf_IntializeForm binds the entity, batch, period, export-option
' and import-option lookups, and gf_dgvInitialize fills the entity grid and adds the FileName,
' Progress, Status and Select columns. The later methods read those columns by name. gf_Validate
' checks the form before a save or process run, and gf_SaveRecord rewrites the batch header and
' detail rows in one transaction. gf_RetrieveDeleteRecord tells the save whether the batch already
' exists, so a delete audit entry is only written for a batch that was there.
Imports System.Windows.Forms.DataGridView
Imports FMergeControl.ExcelBuilder
Imports FMergeBusiness
Imports RalviRel
Imports ValsaNo.FMergeGlobal
Imports System
Imports FMergeBusiness.clsCommon
Imports System.Data.SqlClient
Imports System.Text


Partial Public Class clsBatchCashFlowExtra
    Inherits clsData

    'Variables
    Public pgTransactionCashFlowYearType As String

    'Class Instantiations
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    Dim pclsTrxCashFlowExtraEntry As New clsTrxCashFlowExtraEntry
    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Dim pclsAutomationCFTemplate As New clsAutomationCFTemplate
    Dim pclsCommon As New FMergeBusiness.clsCommon

    ''' <summary>
    ''' Worksheet names held as fixed strings: the Mv, Trf and Manual sheet families in group- and
    ''' entity-level variants, plus the list, L4-code and error-log sheets.
    ''' </summary>
    Dim strCFMVGroupWsName As String = "Mv_1(Group)"
    Dim strMVEntityWsName As String = "Mv_2(Entity)"
    Dim strMVTransWsName As String = "Mv_List"
    Dim strTrfGroupWsName As String = "Trf_1(Group)"
    Dim strTrfEntityWsName As String = "Trf_2(Entity)"
    Dim strTrfL4WsName As String = "Trf_L4Code(SOFP)"
    Dim strManualGroupWsName As String = "Manual_1(Group)"
    Dim strManualEntityWsName As String = "Manual_2(Entity)"
    Dim strErrorWsNme As String = "ErrorLog"

    '****************************************************
    '****************************************************
    'Class and Interface overriable functions
    Public Overrides Function gf_DeleteRecord() As Boolean
        'Its used in Concrete class of clsData class here we return the false value as it is not used 
    End Function

    ''' <summary>
    ''' The base-class overrides below do no work; those returning Boolean never assign a result, so
    ''' they yield False, and gf_RetrieveRecord yields Nothing.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean
        'Its used in Concrete class of clsData class here we return the false value as it is not used in this class.
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'Its used in Concrete class of clsData class here we return the nothing value as it is not used in this class.
        gf_RetrieveRecord = Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'Its used in Concrete class of clsData class here we return the false value as it is not used in this class.
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'Here we are not validating any controls so, return false  
    End Function

    ''' <summary>
    ''' Sets up the lookups only; it loads no data. The other methods depend on the FMerge_LookUp
    ''' settings made here, such as the ParameterID link on the two option boxes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                    ByRef lblPeriod As Label, _
                                    ByRef cboExportOption As DrateTix.FMerge_LookUp, _
                                    ByRef cboImportOption As DrateTix.FMerge_LookUp) As Boolean

        Try

            ' Keeps the cash-flow year type in a public field as well as showing it on lblPeriod
            ' below, so other code in the class can read it.
            pgTransactionCashFlowYearType = strCashFlowTransactionYearType

            'define query to get open ingestion batch
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                        "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY is carried in the where-clause text so that it lands before the
                ' ORDER BY. It folds the joined history rows into one row per entity code,
                ' description and subgroup.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "'" & _
                               " Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            'define query to get open intra entry batch
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' Lists the batch names already saved for this group, which are the same rows that
                ' gf_SaveRecord deletes and re-inserts.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_CashFlow_Extra_Default_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                .ReturnValue = "Description"
                ' The text of this box becomes the batch name on save, and checking typed text
                ' against the list is turned off here.
                .AllowTextValidating = False
            End With

            'retrieve lookup period for current group id
            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionCashFlowYearType

            With cboExportOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CFSourceExportOption'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                ' Both option boxes read M_SystemParameter rows by type, sorted by ParameterID.
                ' The ParameterID column is what gf_SaveRecord later sends as the export or import
                ' option.
                .ReturnID("1", "ParameterID")
            End With

            With cboImportOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CFSourceImportOption'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("1", "ParameterID")
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the entity grid that the validation and save methods walk. The Select, FileName and
    ''' Fin_Entity_Main_Code columns must exist by those names, or those methods fail.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef IEntityType As Integer) As Boolean

        'dgvInitialize function is used to initialize data grid view control.
        Try
            Dim dtEntity As DataTable
            Dim dsEntity As DataSet
            Dim prmGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim prmIEntityType As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim strProcName As String = ""

            strProcName = "Finproc_M_Entity_MainSelect"

            'assign values to parameter
            prmGroupCode.Value = GroupId
            ' IEntityType is sent to the procedure as given; the shown code does not narrow which
            ' entity types it returns.
            prmIEntityType.Value = IEntityType

            'execute store procedure for retrieving dataset having records satisfying given criteria 
            dsEntity = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcName, prmGroupCode, prmIEntityType)

            dtEntity = New DataTable

            'Bind to a DataView.
            With dsEntity
                ' If the procedure returns no table, the grid is bound to an empty table with no
                ' columns, and the column lookups below then fail into the error handler.
                If .Tables.Count > 0 Then
                    dtEntity = .Tables(0).Clone

                    Dim view As New DataView(.Tables(0))

                    ' Apply a new sort.
                    view.Sort = "Description, GroupName"

                    ' ToTable copies the rows in the view's sort order, so the grid shows
                    ' companies by Description and then by GroupName. The clone above is replaced
                    ' by this table.
                    dtEntity = view.ToTable("")

                End If
            End With

            'Clear the DataGridView.
            dgvSummary.Columns.Clear()

            'assign datatable to datagridview
            With dgvSummary
                .Columns.Clear()
                .DataSource = dtEntity
                .Refresh()
                ' These key and grouping columns stay bound but hidden. gf_SaveRecord still reads
                ' Fin_Entity_Main_Code from the hidden cell.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False


                'Company
                .Columns("Description").HeaderText = "Company"
                .Columns("Description").ReadOnly = True


                'Insert File Path
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"

                'Insert ProgressBar
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).ReadOnly = True

                'Insert Status
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).ReadOnly = True

                'Insert Checkbox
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
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, leaving one error on the
    ''' ErrorProvider. sType "Save" adds the batch-name checks, and "Process" with Import checked
    ''' adds the per-row file check. Any other value skips both.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef rbtnImport As RadioButton, _
                                ByRef cboExportOption As DrateTix.FMerge_LookUp, _
                                ByRef cboImportOption As DrateTix.FMerge_LookUp, _
                                Optional ByVal sType As String = "Save") As Boolean
        'This Function is used for validations
        Try
            Dim intRow As Integer
            Dim intCount As Integer
            Dim intCounter As Integer

            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                'validation for CBBatchName
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                'validation for CBBatchName
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'validation for location
            If Not gf_Validate(ErrorProvider, txtLocation) Then
                gf_Validate = False
                Exit Function
            End If

            'check period
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Only the option that matches the radio choice is required. With Import unchecked the
            ' export option must be set; with it checked the import option must be set.
            If rbtnImport.Checked = False Then
                If cboExportOption.Text.Trim = "" Then
                    ErrorProvider.SetError(cboExportOption, clsError.resourcesError.GetString("DefineData"))
                    gf_Validate = False
                    Exit Function
                End If
            Else
                If cboImportOption.Text.Trim = "" Then
                    ErrorProvider.SetError(cboImportOption, clsError.resourcesError.GetString("DefineData"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'get number of selected item
            intCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' The loop stops at the first ticked row, so intCount ends as 0 or 1. It acts
                    ' as a flag, not a total.
                    For intRow = 0 To .Rows.Count - 1
                        If .Rows.Item(intRow).Cells("Select").Value Then
                            intCount += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            'error message if not a single item is selected for export
            If intCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            With dgvDetail
                'validate text file if batch is for import
                If sType = "Process" And rbtnImport.Checked = True Then
                    If .Rows.Count > 0 Then
                        For intCounter = 0 To .Rows.Count - 1
                            ' Unlike the checks above, this loop does not stop at the first
                            ' problem. Every selected row with an empty FileName gets its own cell
                            ' error, and every filled one has its old error cleared, before the
                            ' function returns False.
                            If .Rows(intCounter).Cells("Select").Value Then
                                If .Rows(intCounter).Cells("FileName").Value = "" Then
                                    .Rows(intCounter).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                    gf_Validate = False
                                Else
                                    .Rows(intCounter).Cells("FileName").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            If gf_Validate = False Then Exit Function

            Return gf_Validate
        Catch ex As Exception
            ' Trap the error in case of exception and log the error in
            ' Exception log file with full path information 
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the location text box on its own: it must not be blank, and the folder it names must
    ''' exist according to clsExtended.CheckFolderExists. It also serves as the location step of the
    ''' longer overload.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean

        'this function is used for validations 
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                ' Focus is moved only for the blank case; for a folder that is missing, only the
                ' error icon is set.
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate
        Catch ex As Exception
            ' Trap the error in case of exception and log the error in
            ' Exception log file with full path information 
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True as soon as any row has a non-empty FileName or a ticked Select box. An empty
    ''' grid or an exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim intRow As Integer
        Try
            'set fail as default
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRow = 0 To .Rows.Count - 1
                        With .Rows(intRow)
                            ' IsDBStrNull is applied to the file cell, so a null or DBNull file
                            ' name counts as blank rather than raising an error.
                            If clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCopy = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Replaces the whole batch: the existing header and details for this group and batch name are
    ''' deleted, then re-created from the ticked rows. All of it runs in one transaction. If no row
    ''' is ticked, the batch is simply deleted and the delete is committed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                  ByRef cboExportOption As DrateTix.FMerge_LookUp, _
                                  ByRef cboImportOption As DrateTix.FMerge_LookUp, _
                                  ByRef sFormName As String) As Boolean

        'This function is used to save the Trx_CashFlow_Extra_Default_Main table
        Try
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFolderName As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmExportOption As New SqlParameter("@ExportOption", SqlDbType.Int)
            Dim prmImportOption As New SqlParameter("@ImportOption", SqlDbType.Int)
            Dim prmCashFlowDefaultCode As New SqlParameter("@Fin_CashFlowDefault_ReturnCode", SqlDbType.Int)
            Dim strProcName As String
            Dim intRow As Integer
            Dim intCount As Integer
            Dim prmCashFlowExtraDefaultCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmFileName As SqlParameter
            Dim intCounter As Integer

            'delete existing record
            strProcName = "Finproc_Trx_CashFlow_Extra_Default_Delete"

            'begin transaction
            clsConnection.gf_BeginTrans()

            'assign parameters
            prmGroupCode.Value = GroupId
            ' The same group and batch-name parameter objects are passed to both the delete and
            ' the header insert.
            prmBatchName.Value = strBatchName

            'audit tail
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, _
                                       "", "", "", "", _
                                       strBatchName, _
                                       "", "", "", "", "", "", _
                                       "", "", _
                                       "Delete", _
                                       True, _
                                       "") = False Then

                    ' A failed audit insert rolls back the whole transaction and returns False
                    ' before any delete runs.
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            'execute store procedure to delete record
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                                    prmGroupCode, _
                                                    prmBatchName)

            'get number of selected item
            intCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' The loop stops at the first ticked row; intCount is only a flag that says
                    ' whether to write the header at all.
                    For intRow = 0 To .Rows.Count - 1
                        If .Rows.Item(intRow).Cells("Select").Value = True Then
                            intCount += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            'only insert into default main if record selected for export
            If intCount <> 0 Then
                'audit tail
                If clsExtended.gf_AuditTrialInsert(sFormName, _
                        "", "", "", "", _
                        strBatchName, _
                        "", "", "", "", "", "", _
                        "", "", _
                        "Insert", _
                        True, _
                        "") = False Then

                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strProcName = "Finproc_Trx_CashFlow_Extra_Default_MainInsert"

                'assign parameters
                prmFolderName.Value = Trim(txtLocation.Text)
                prmLoginId.Value = LoginId
                ' Sends the ParameterID linked to the chosen option, the column registered through
                ' ReturnID in gf_IntializeForm, rather than the shown description.
                prmExportOption.Value = cboExportOption.Text("ParameterID")
                prmImportOption.Value = cboImportOption.Text("ParameterID")
                ' The header procedure returns the new header key through this output parameter.
                ' The detail rows below are tied to the header by that key.
                prmCashFlowDefaultCode.Direction = ParameterDirection.Output

                'execute store procedure to save record
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                                        prmGroupCode, _
                                                        prmFolderName, _
                                                        prmBatchName, _
                                                        prmLoginId, _
                                                        prmExportOption, _
                                                        prmImportOption, _
                                                        prmCashFlowDefaultCode)

                'parameter for store procedure insert detail
                prmCashFlowExtraDefaultCode = New SqlClient.SqlParameter("@Fin_CashFlow_Extra_default_Code", SqlDbType.Int)
                prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                prmFileName = New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                strProcName = "Finproc_Trx_CashFlow_Extra_Deafult_DetailInsert"

                ' The key is copied once, after the header insert has run, so each detail row
                ' points at the header just created.
                prmCashFlowExtraDefaultCode.Value = prmCashFlowDefaultCode.Value

                With dgvDetail
                    'insert new record
                    If .Rows.Count > 0 Then
                        ' The three detail parameter objects are reused for every row, and only
                        ' their values change between calls. Rows that are not ticked are skipped.
                        ' A ticked row with a blank file name is still saved, with an empty
                        ' FileName.
                        For intCounter = 0 To .Rows.Count - 1
                            If .Rows(intCounter).Cells("Select").Value = True Then
                                prmEntityCode.Value = .Rows(intCounter).Cells("Fin_Entity_Main_Code").Value
                                prmFileName.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCounter).Cells("FileName").Value))

                                'execute store procedure for detail
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                                                        prmCashFlowExtraDefaultCode, _
                                                                        prmEntityCode, _
                                                                        prmFileName)
                            End If
                        Next
                    End If
                End With
            End If

            'commit transaction
            clsConnection.gf_CommitTrans()
            Return True
        Catch Ex As Exception
            'rollback transaction if error occur
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(Ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 if a batch with this name is already saved for the current group and 0 if not. A
    ''' query error also gives 0, which makes gf_SaveRecord skip the delete audit entry.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim iCount As Integer
        Dim dsScope As DataSet
        Dim strSQL As String
        Dim sBatchNme As String
        Try
            dsScope = New DataSet
            iCount = 0

            ' Single quotes are doubled so that the name fits inside the SQL string literal. For
            ' example, O'Neil becomes O''Neil.
            sBatchNme = sBatchName.Replace("'", "'" & "'")

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_CashFlow_Extra_Default_Main WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & GroupId & "'" & _
                     " AND BatchName = '" & sBatchNme & "'"


            dsScope = clsConnection.gf_ExecuteDataset(strSQL)

            If dsScope.Tables.Count > 0 Then
                With dsScope.Tables(0)
                    If .Rows.Count > 0 Then
                        Dim No_of_batch As Integer
                        No_of_batch = CInt(.Rows(0)("NoOfBatch"))
                        ' Any count above zero becomes 1. Two rows with the same name give 1, the
                        ' same as one row.
                        If No_of_batch > 0 Then
                            iCount = 1
                        Else
                            iCount = 0
                        End If
                    End If
                End With
            End If

            Return iCount
        Catch ex As Exception
            iCount = 0
            Return iCount
        End Try
    End Function

End Class
