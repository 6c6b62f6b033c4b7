' Runs a batch import of cash-flow sub-group acquisition, disposal and gain/loss data from Excel
' workbooks, one workbook per entity row in a grid, and saves the batch setup itself. A saved
' batch stores a group-wide default directory plus, for each chosen entity, a file name and a
' variance account. The batch methods gf_SaveRecord and gf_RetrieveRecord write that setup and map
' it back onto the grid. For one ticked row, gf_ImportCFSubGroupInfoTrans opens the workbook,
' checks and reads its three worksheets, validates the format and then the accounts, builds
' in-memory header and detail tables, fills in variance and existing record codes, and saves each
' transaction type in its own database transaction. Progress and messages go to the row's Progress
' and Status cells, and validation errors are written back into the workbook on a worksheet named
' by strErrorWsNme.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Imports ValsaNo.clsTrxAdvIntercoStockImportBatch

''' <summary>
''' The class inherits the form data base class. The real behaviour lives in the overloads that take
''' form controls, and the screen passes those controls in by reference so the methods can fill them
''' or flag them.
''' </summary>
Public Class clsTrxCFSubGroupAcqDispImportBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Holds the cash-flow transaction year type from clsData. It is set when the period controls
    ''' are initialised and is shown as the period label text.
    ''' </summary>
    Public pgCashFlowTransactionYearType As String

    ''' <summary>
    ''' Supplies the error-table layout (gf_BuildErrorDatatable) and writes that table back into the
    ''' workbook as an error worksheet (gf_ExportErrorWorkSheet). The column names used by
    ''' ps_ImportCFSubgroupInfoExcelValidation must match that layout.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Read only for the three worksheet names the import expects (strAcqWsName, strDispWsName,
    ''' strGainLossDispExWsName), so the import and this class agree on the sheet names.
    ''' </summary>
    Dim pclsTrxCFSubGroupAcqDispExport As New clsTrxCFSubGroupAcqDispExport
    ''' <summary>
    ''' Used when a transaction type already exists. It supplies the previous entity, description
    ''' and period for the audit remarks, and it deletes the existing detail rows before the header
    ''' is updated.
    ''' </summary>
    Dim pclsTrxCFSubGroupAcqDisp As New clsTrxCFSubGroupAcqDisp
    ''' <summary>
    ''' Provides the Excel helpers the import uses: finding each sheet's start row, removing an old
    ''' error sheet, and loading a worksheet range into a DataSet.
    ''' </summary>
    Dim pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' The error worksheet name. The import deletes any sheet with this name before validating,
    ''' then writes a new one on failure, so the file only shows errors from the latest run. The
    ''' Status message also quotes this name.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' The base-class overrides have no body, so each returns its type's default: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord. The overloads below carry the actual logic.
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
    ''' Prepares the period controls. The year type is stored first and shown in the label, and then
    ''' the period lookup is filled by the shared helper.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgCashFlowTransactionYearType = clsData.CashFlowTransactionYearType

            lblPeriod.Text = pgCashFlowTransactionYearType

            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
        Catch ex As Exception
            'Call Error
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points the batch lookup at the saved batch headers of the current group, sorted by name.
    ''' BatchName is aliased as Description because the lookup's ReturnValue names that column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As FMerge_LookUp) As Boolean
        Try
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_CashFlow_SubgroupInfo_Default_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            'Call Error
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the entity grid the whole batch works from. The entity list for the group and entity
    ''' type comes from a stored procedure and is sorted by company, then group name. Internal key
    ''' columns are hidden, and five unbound columns are inserted at fixed positions 8 to 12. Other
    ''' methods rely on these columns: Fin_Entity_Main_Code and Description identify the entity,
    ''' FileName, VarCOACode and Select hold the batch choices, and Progress and Status report
    ''' import results.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef IEntityType As Integer) As Boolean
        Try

            Dim dtsDetails As DataSet
            Dim dtblDetails As New DataTable
            Dim sqlParameter_Group_Code As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim sqlParameter_IEntityType As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
            Dim sqlStoredProcedure As String = "Finproc_M_Entity_MainSelect"

            sqlParameter_Group_Code.Value = clsData.GroupId
            sqlParameter_IEntityType.Value = IEntityType

            ' Group code and entity type are the only filters. The procedure's first result table
            ' supplies every column the hiding and renaming below refers to by name.
            dtsDetails = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sqlStoredProcedure, sqlParameter_Group_Code, sqlParameter_IEntityType)

            With dtsDetails
                If .Tables.Count > 0 Then
                    dtblDetails = .Tables(0).Clone
                    Dim dtvSorted As New DataView(.Tables(0))

                    ' The DataView sorts by company description and then group name. ToTable("")
                    ' copies the rows in that order into a new table, which replaces the earlier
                    ' clone as the grid's final data source.
                    dtvSorted.Sort = "Description, GroupName"
                    dtblDetails = dtvSorted.ToTable("")
                End If
            End With

            dgvSummary.Columns.Clear()

            With dgvSummary
                .Columns.Clear()

                ' The grid is bound to the raw table first and then rebound to the sorted copy, so
                ' the rows the user sees are the sorted ones.
                .DataSource = dtsDetails.Tables(0)
                .Refresh()

                .DataSource = dtblDetails
                .Refresh()

                ' These columns stay in the grid but are hidden because code still reads them. The
                ' import, for example, reads Fin_Entity_Main_Code as the entity key and
                ' Description as the entity name.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True

                ' The unbound columns are inserted by index. gf_DatagridLookupColumn recognises
                ' the variance lookup only as column index 9, so any change to these positions
                ' must be made there as well.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                ' Widths scale with the header length. "File Name" has 9 characters, so this
                ' column is 9 × 29 = 261 pixels wide.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 29

                .Columns.Insert(9, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(9).HeaderText = "Variance L4 Code"
                .Columns(9).Name = "VarCOACode"
                ' The column Tag names the key field of the lookup query. gf_DatagridLookupColumn
                ' passes it to AddLookupData, and the chosen account's code ends up in the cell's
                ' Tag while its description is shown as the Value; save and import read the Tag.
                .Columns(9).Tag = "Fin_COA_Code"
                ' "Variance L4 Code" has 16 characters, so the width is 16 × 12 = 192 pixels.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 12

                ' The import adds to this cell's value step by step and sets it to 100 on success.
                ' It is read-only so the user cannot change it.
                .Columns.Insert(10, New FMerge_DataGridViewEntry.ProgressColumn())
                .Columns(10).HeaderText = "Progress"
                .Columns(10).Name = "Progress"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 13
                .Columns(10).ReadOnly = True

                ' The import writes its messages here and colours the cell light yellow on failure
                ' or lime green on success.
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(11).HeaderText = "Status"
                .Columns(11).Name = "Status"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 21
                .Columns(11).ReadOnly = True

                ' "Select" has 6 characters, so the width is 6 × 10 = 60. This check box is the
                ' only per-row switch. Validation, batch save, copy checking and import all test
                ' its Value, and the import skips any row where it is not ticked.
                .Columns.Insert(12, New DataGridViewCheckBoxColumn())
                .Columns(12).HeaderText = "Select"
                .Columns(12).Width = Len(.Columns(12).HeaderText) * 10
                .Columns(12).Name = "Select"
                .Columns(12).ReadOnly = False

            End With

            dgvSummary.RowHeadersVisible = False


        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Opens a lookup for a clicked grid cell. Only column index 9, the variance account, has a
    ''' lookup; a click on any other column does nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Try
            Dim sSqlStmt As String
            Dim sSqlStmt_where As String = ""
            Dim sReturnValue As String
            Dim dtsData As New DataSet

            Select Case iClickColumn
                Case 9 ' Variance Code
                    ' The inner joins through the chart-of-accounts levels and the cash-flow sub
                    ' and main categories mean only level-four accounts linked to a cash-flow
                    ' sub-category can appear in the list.
                    sSqlStmt = "SELECT Fin_COA_Code, COA_Code AS [Account], A.Description " & _
                               "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                               "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) " & _
                               "ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                               "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) " & _
                               "ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                               "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) " & _
                               "ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                               "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) " & _
                               "ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                               "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) " & _
                               "ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode "

                    ' The list is limited to the current group, Type 'BS' and main category codes
                    ' 1 to 5, ordered by account code. gf_ValidatedCOA checks imported accounts
                    ' with the same joins and filters, so the lookup and the import accept the
                    ' same set of accounts.
                    sSqlStmt_where = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Type = 'BS' AND " & _
                                     "      MainCategoryCode IN (1, 2, 3, 4, 5) " & _
                                     "ORDER BY COA_Code"
                    sReturnValue = "Description"


                    ' The column Tag ("Fin_COA_Code") is passed as the key field and Description
                    ' as the value to return. The last string arguments are passed through
                    ' unchanged to AddLookupData.
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, sSqlStmt, sSqlStmt_where, sReturnValue, "", "ObreRix", "M_COA_LevelFour", True)
            End Select

        Catch ex As Exception
            'Call Error
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the batch screen before an action named by sType: "Save" (the default), "Import" or
    ''' "Export". The checks run in a fixed order and stop at the first failure, so only one error
    ''' is flagged at a time. Save needs a batch name of at most 255 characters. Every action needs
    ''' a period, a non-blank location and at least one ticked row. Import also needs the year to be
    ''' unlocked. Every action except Export needs a file name on each ticked row.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        ' Check Partial Data Grid View is empty
        ' *******************************************
        Dim iSelectCount As Integer
        Dim i As Integer

        Try
            ' The result starts as True, and each failing check sets it to False before leaving
            ' the function.
            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The 255-character limit matches the NVarChar(255) @BatchName parameter used when
                ' the batch is saved.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' The year-lock check applies only to imports. Saving or exporting a batch setup for a
            ' locked period is allowed.
            If sType = "Import" Then
                If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            ' A location that is filled in but points to a folder that does not exist is rejected,
            ' because the import builds each workbook path from this directory.
            If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            ' The loop stops at the first ticked row, so iSelectCount only ever becomes 0 or 1 and
            ' works as a flag.
            iSelectCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value Then
                            iSelectCount = iSelectCount + 1
                            Exit For
                        End If
                    Next
                End If

            End With

            If iSelectCount = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' Export does not need per-row file names, so only Save and Import reach this loop.
            If Not sType = "Export" Then
                If dgvDetail.Rows.Count > 0 Then
                    For i = 0 To dgvDetail.Rows.Count - 1
                        If dgvDetail.Rows(i).Cells("Select").Value Then
                            ' In Visual Basic a string comparison treats Nothing as "", so a
                            ' ticked row whose FileName cell was never filled is reported here
                            ' just like one that was cleared.
                            If dgvDetail.Rows(i).Cells("FileName").Value = "" Then
                                dgvDetail.Rows(i).Cells("FileName").ErrorText = resourcesError.GetString("FileNotExits")
                                gf_Validate = False
                                Exit Function
                            Else
                                ' A row that passes has any earlier error text on its FileName
                                ' cell cleared. The loop stops at the first blank name, so rows
                                ' after that one keep whatever error text they had.
                                dgvDetail.Rows(i).Cells("FileName").ErrorText = ""
                            End If
                        End If
                    Next
                End If
            End If

            Return gf_Validate

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row holds data: a ticked Select box, a non-blank file name, or a
    ''' variance account code in the VarCOACode Tag. Returns False for an empty grid or when no row
    ''' has any of these, and also when an exception occurs.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' The conditions use Or, not OrElse, so all three are evaluated for
                            ' each row before the If decides.
                            If .Cells("Select").Value = True Or _
                               clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Or _
                               clsExtended.IsDBStrNull(.Cells("VarCOACode").Tag) <> "" _
                            Then
                                gf_ValidateCopy = True
                                Exit Function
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
    ''' Saves the batch setup in one database transaction. If the batch name already exists, a
    ''' delete audit entry is written. The batch for this group and name is then deleted, and if any
    ''' row is ticked, an insert audit entry, a new header (with the trimmed default directory and
    ''' login) and one detail row per ticked entity are written. Saving therefore replaces the whole
    ''' batch, and saving with no rows ticked leaves the batch deleted.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim i As Integer
        Dim iSelect As Integer

        Try
            ' Declare SQL Parameter
            ' *********************************************************
            Dim sqlParameter_GroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParameter_BatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sqlParameter_DefaultDirectory As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim sqlParameter_LoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            Dim sqlParameter_CfSubgroupImportBatch_ReturnCode As New SqlClient.SqlParameter _
            ("@FinCFSubGroupImportBatch_ReturnCode", SqlDbType.Int)

            Dim sSQLStoredProcedure As String = "Finproc_Trx_CashFlow_SubgroupInfo_DefaultDelete"

            'Begin SQL Transaction
            ' *********************************************************
            clsConnection.gf_BeginTrans()

            sqlParameter_GroupCode.Value = clsData.GroupId
            sqlParameter_BatchName.Value = strBatchName

            ' gf_RetrieveDeleteRecord returns 1 only when a batch with this name already exists
            ' for the group, so the delete audit entry is written only for a real replacement.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsexTENDED.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' Delete Record exists data
            ' *********************************************************

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                         sSQLStoredProcedure, sqlParameter_GroupCode, _
                                                         sqlParameter_BatchName)

            ' The delete procedure above runs whether or not the batch existed, so the steps below
            ' always start from an empty batch for this name.
            iSelect = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iSelect = iSelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' If the audit insert fails, the transaction is rolled back, which also undoes the
            ' delete above, and the old batch stays as it was.
            If Not iSelect = 0 Then
                If clsexTENDED.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                'New Record
                ' *********************************************************
                sSQLStoredProcedure = "Finproc_Trx_CashFlow_SubgroupInfo_Default_MainInsert"
                sqlParameter_DefaultDirectory.Value = Trim(txtLocation.Text)
                sqlParameter_LoginId.Value = clsData.LoginId

                sqlParameter_CfSubgroupImportBatch_ReturnCode.Direction = ParameterDirection.Output

                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                        sSQLStoredProcedure, sqlParameter_GroupCode, sqlParameter_BatchName, _
                        sqlParameter_DefaultDirectory, sqlParameter_LoginId, _
                        sqlParameter_CfSubgroupImportBatch_ReturnCode)

                Dim sqlParameterDetail_CfSubgroupImportBatch_Code As New SqlClient.SqlParameter _
                ("@FinCFSubGroupImportBatch_Code", SqlDbType.Int)

                Dim sqlParameter_EntityCode As New SqlClient.SqlParameter _
                ("@EntityCode", SqlDbType.Int)

                Dim sqlParameter_FileName As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)
                Dim sqlParameter_VarCOACode As New SqlClient.SqlParameter _
                ("@VarCOACode", SqlDbType.Int)

                ' Detail here save dgvDetail
                ' *********************************************************
                sSQLStoredProcedure = "Finproc_Trx_CashFlow_SubgroupInfo_Default_DetailInsert"

                sqlParameterDetail_CfSubgroupImportBatch_Code.Value = _
                                            sqlParameter_CfSubgroupImportBatch_ReturnCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            ' Only ticked rows are saved. Unticked rows are not stored at all,
                            ' which is why retrieval unticks every entity that has no detail row.
                            If .Rows(i).Cells("Select").Value = True Then
                                sqlParameter_EntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                ' A null file name is stored as an empty string.
                                sqlParameter_FileName.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("FileName").Value)
                                ' The account code comes from the cell's Tag, not its displayed
                                ' Value, and is converted to a number. gf_RetrieveRecord turns a
                                ' stored "0" back into an empty Tag.
                                sqlParameter_VarCOACode.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("VarCOACode").Tag)

                                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                sSQLStoredProcedure, _
                                                                sqlParameterDetail_CfSubgroupImportBatch_Code, _
                                                                sqlParameter_EntityCode, sqlParameter_FileName, _
                                                                sqlParameter_VarCOACode)
                            End If
                        Next
                    End If
                End With

            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' Any exception rolls back everything done in this save, including the delete of the
            ' old batch.
            clsConnection.gf_RollbackTrans()
            'Call Error
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when at least one batch header with this name exists for the current group, and 0
    ''' when none exists, when the query returns no table or row, or when the query fails.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dtsCFSubgroupImportBatch As New DataSet
            Dim iNoOfBatch As Integer = 0
            Dim iReturnValue As Integer
            Dim sSqlStmt As String
            Dim sBatchNameRefine As String

            ' Single quotes are doubled so the name stays a valid SQL string literal. For example,
            ' "Acq'Batch" becomes "Acq''Batch" inside the query.
            sBatchNameRefine = sBatchName.Replace("'", "''")

            sSqlStmt = "SELECT COUNT(*) as NoOfBatch " & _
            "FROM Trx_CashFlow_SubgroupInfo_Default_Main WITH (NOLOCK) " & _
            "WHERE GroupCode = '" & clsData.GroupId & "' " & _
            "AND BatchName = '" & sBatchNameRefine & "'"

            dtsCFSubgroupImportBatch = clsConnection.gf_ExecuteDataset(sSqlStmt)

            With dtsCFSubgroupImportBatch

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always returns exactly one row when the query succeeds, so
                            ' the row check only guards against a missing result.
                            iNoOfBatch = CInt(.Rows(0)("NoOfBatch"))

                            If iNoOfBatch > 0 Then
                                iReturnValue = 1 'Use
                            Else
                                iReturnValue = 0
                            End If
                        End If
                    End With
                End If
            End With

            Return iReturnValue

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Loads a saved batch into the grid. The select procedure is called with the group and the
    ''' batch name typed in the lookup. When bIsValidatedData is True, the grid is left alone and
    ''' the method only reports whether the batch has rows. Otherwise, each grid entity found in the
    ''' batch gets its file name, variance account and tick, and every other entity is cleared and
    ''' unticked. When the batch has rows, unticked entities are hidden.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, ByRef chkAll As CheckBox, ByRef sFormName As String, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dtsRetrieve As DataSet
            Dim dtblRetrieve As DataTable

            Dim pintRow As Integer
            Dim objBatchName As Object

            Dim sqlParameter_Group_Code As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim SqlParameter_BatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            Dim sqlStoredProcedure As String = "Finproc_Trx_CashFlow_SubgroupInfo_Default_Select"
            Dim rDrTemp() As DataRow

            sqlParameter_Group_Code.Value = clsData.GroupId
            SqlParameter_BatchName.Value = cboBatch.Text

            'execute retrieve
            dtsRetrieve = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sqlStoredProcedure, sqlParameter_Group_Code, SqlParameter_BatchName)

            ' In check-only mode the result is True only if the first result table has at least
            ' one row.
            If bIsValidatedData = True Then
                With dtsRetrieve
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            gf_RetrieveRecord = True
                            Exit Function
                        Else
                            gf_RetrieveRecord = False
                            Exit Function
                        End If
                    Else
                        gf_RetrieveRecord = False
                        Exit Function
                    End If
                End With
            End If

            With dtsRetrieve
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtblRetrieve = dtsRetrieve.Tables(0)
                        ' chkShowAll is optional and may be Nothing, so it is cleared only when a
                        ' check box was passed in. chkAll is always cleared when the batch is
                        ' found.
                        If Not chkShowAll Is Nothing Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        ' bBatchValidate is returned by reference. It becomes True when the batch
                        ' has rows and is reset to False when it has none, so the caller can tell
                        ' whether the name matched a saved batch.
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

            With dgvDetail
                If .Rows.Count > 0 Then
                    If dtsRetrieve.Tables(0).Rows.Count > 0 Then
                        ' The directory is taken from the first row. The batch save stores one
                        ' default directory per batch header, so every row carries the same value.
                        txtLocation.Text = clsExtended.IsDBStrNull(dtsRetrieve.Tables(0).Rows(0)("DefaultDirectory"))

                        For pintRow = 0 To .Rows.Count - 1
                            ' The filter compares numbers without quotes. For example, an entity
                            ' key of 15 gives the filter "EntityCode=15", and at most the first
                            ' match is used.
                            rDrTemp = dtsRetrieve.Tables(0).Select("EntityCode=" & .Rows(pintRow).Cells("Fin_Entity_Main_Code").Value & "")

                            If rDrTemp.Length > 0 Then
                                .Rows(pintRow).Cells("FileName").Value = clsExtended.IsDBStrNull(rDrTemp(0)("FileName"))
                                .Rows(pintRow).Cells("VarCOACode").Value = clsExtended.IsDBStrNull(rDrTemp(0)("Level4"))

                                objBatchName = clsExtended.IsDBStrNull(rDrTemp(0)("VarCOACode"))
                                ' A stored variance code of 0 means no account was chosen, so it
                                ' becomes an empty Tag. The import then asks for a variance
                                ' account only when a non-zero variance needs one.
                                If objBatchName = "0" Then
                                    objBatchName = ""
                                End If

                                .Rows(pintRow).Cells("VarCOACode").Tag = objBatchName
                                .Rows(pintRow).Cells("Select").Value = True
                                ' The lookup text is overwritten with the batch name exactly as
                                ' stored, once for each matched entity.
                                cboBatch.Text = rDrTemp(0)("BatchName")
                            Else
                                .Rows(pintRow).Cells("FileName").Value = ""
                                .Rows(pintRow).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' Rows are hidden only when the batch was found. If the name matched nothing, every
            ' row keeps its visibility and the grid shows the full entity list.
            If dtsRetrieve.Tables(0).Rows.Count > 0 Then
                For pintRow = 0 To dgvDetail.RowCount - 1

                    If dgvDetail.Rows(pintRow).Cells("Select").Value = False Then
                        dgvDetail.Rows(pintRow).Visible = False
                    Else
                        dgvDetail.Rows(pintRow).Visible = True
                    End If

                Next
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Imports one workbook for grid row intRow. It returns False at once, without touching the
    ''' row, when the row is not ticked, because the result has not yet been assigned. After that it
    ''' sets the result to True, and every failure writes a Status message, colours the cell, and
    ''' returns False. Starting from 0, the progress steps add up to 88 before being set to 100 on
    ''' success. The workbook must contain all three worksheets, and the path is the directory plus
    ''' the row's file name.
    ''' </summary>
    Public Function gf_ImportCFSubGroupInfoTrans(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef chkAllowReimport As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean
        ' The Excel objects are declared outside the Try so the Catch block can still close Excel
        ' if an error occurs while the workbook is open.
        Dim xlApp As Microsoft.Office.Interop.Excel.ApplicationClass = Nothing
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            Dim tblError As DataTable

            Dim bWSAcq As Boolean
            Dim bWSDisp As Boolean
            Dim bWSGain As Boolean

            Dim iAcqStartRow As Integer
            Dim iDispStartRow As Integer
            Dim iGainLossStartRow As Integer

            Dim sError As String

            Dim ltxtFilePath As FMerge_TextBox

            Dim dtsExcel_Acq As DataSet
            Dim dtsExcel_Disp As DataSet
            Dim dtsExcel_EXDisp As DataSet

            Dim dtblCashFlowSubGroupInfoMain As DataTable
            Dim dtblCashFlowSubgroupInfoAcq As DataTable
            Dim dtblCashFlowSubgroupInfoDisp As DataTable
            Dim dtblCashFlowSubgroupEXDisp As DataTable
            Dim iCount As Integer

            Dim sEntityCode As String
            Dim sEntity As String
            Dim sVarCOACode As String
            Dim sMsg As String

            ' CType turns an empty (Nothing) check-box value into False, so a row that was never
            ' ticked is skipped the same way as an unticked one.
            If (CType(dgvDetail.Rows(intRow).Cells("Select").Value, Boolean)) = False Then
                Exit Function
            End If

            gf_ImportCFSubGroupInfoTrans = True

            ltxtFilePath = New FMerge_TextBox
            sError = ""

            dtsExcel_Acq = New DataSet
            dtsExcel_Disp = New DataSet
            dtsExcel_EXDisp = New DataSet

            tblError = New DataTable
            dtblCashFlowSubGroupInfoMain = New DataTable
            dtblCashFlowSubgroupInfoAcq = New DataTable
            dtblCashFlowSubgroupInfoDisp = New DataTable
            dtblCashFlowSubgroupEXDisp = New DataTable

            ' The workbook path is the batch directory, a backslash and the row's file name, for
            ' example "C:\Imports" and "Sub01" give "C:\Imports\Sub01" before the extension check
            ' below.
            ltxtFilePath.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value

            sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            sEntity = dgvDetail.Rows(intRow).Cells("Description").Value
            ' The variance account code is read from the cell Tag. An empty string means no
            ' account was chosen, which gf_InitializeCFSubGroupInfoMainVarDetail rejects only when
            ' the variance is non-zero.
            sVarCOACode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("VarCOACode").Tag)

            'Build error table
            '*************************************************************

            pclsTrxAdvIntercoStockImportBatch.gf_BuildErrorDatatable(tblError)
            ' Creates the column layout of the header table and the three detail tables that the
            ' validation and save steps fill. The error table layout comes from the shared helper.
            Call gf_BuildImportDataTable(dtblCashFlowSubGroupInfoMain, dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp, dtblCashFlowSubgroupEXDisp)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            iCount = 0
            ' A name without ".xls" gets ".xls" appended: "Sub01" becomes "Sub01.xls".
            ' "Sub01.xlsx" already contains ".xls" and is left unchanged. The match ignores
            ' case, so "Sub01.XLS" is left unchanged too.
            iCount = ltxtFilePath.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iCount = -1 Then
                ltxtFilePath.Text = ltxtFilePath.Text & ".xls"
            End If

            ' The file must not already be open. If it is, the helper's message is shown in a
            ' dialog rather than in the Status cell.
            If Not clsExtended.gf_ValidateExcelFileIsOpen(ltxtFilePath.Text, sError) Then
                gclsError.gf_ErrorHandler(sError, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            bWSAcq = False
            bWSDisp = False
            bWSGain = False

            ' Excel automation is used only to check the sheet names, find each sheet's start row
            ' and remove an old error sheet. The data itself is read later through
            ' gf_ExcelConnection after Excel has been closed. IgnoreRemoteRequests stops this
            ' instance from answering DDE requests from other programs while it is open.
            xlApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            xlApp.IgnoreRemoteRequests = True
            Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet

            xlWorkBook = xlApp.Workbooks.Open(ltxtFilePath.Text)

            'Check is Correct File...
            For Each xlWorkSheet In xlWorkBook.Worksheets
                ' Sheet names are matched without regard to case. All three sheets must be found
                ' before any data is read.
                If xlWorkSheet.Name.ToLower = pclsTrxCFSubGroupAcqDispExport.strAcqWsName.ToLower Then
                    bWSAcq = True
                End If

                If xlWorkSheet.Name.ToLower = pclsTrxCFSubGroupAcqDispExport.strDispWsName.ToLower Then
                    bWSDisp = True
                End If

                If xlWorkSheet.Name.ToLower = pclsTrxCFSubGroupAcqDispExport.strGainLossDispExWsName.ToLower Then
                    bWSGain = True
                End If
            Next

            ' A missing sheet marks the file as incorrect. Excel is closed before leaving, because
            ' the Catch block would not run on this normal exit.
            If bWSAcq = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            If bWSDisp = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            If bWSGain = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            'Defined start row each worksheet
            iAcqStartRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, pclsTrxCFSubGroupAcqDispExport.strAcqWsName)
            ' Each value returned by gf_FindLastRow is passed as the start row to
            ' gf_ExcelConnection when that same sheet is read.
            iDispStartRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, pclsTrxCFSubGroupAcqDispExport.strDispWsName)
            iGainLossStartRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, pclsTrxCFSubGroupAcqDispExport.strGainLossDispExWsName)

            'Delete Error worksheet
            Call pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorkSheet, ltxtFilePath.Text, strErrorWsNme)

            ' Excel is closed only after the old error sheet has been removed. This releases the
            ' file, so gf_ExcelConnection can read it and gf_ExportErrorWorkSheet can write a new
            ' error sheet later.
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            xlApp = Nothing

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import CF Sub-group Info Acq/Disp transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            ' DoEvents lets the grid repaint the new status and progress during this long run on
            ' the UI thread. It is repeated after each stage below.
            System.Windows.Forms.Application.DoEvents()

            ' The worksheet name plus "$" names the sheet as a table for the data connection. The
            ' last argument is "E" for the five-column acquisition and disposal sheets and "D" for
            ' the four-column gain/loss sheet, matching the two header checks. If the connection
            ' fails, the header check is skipped and the DataSet stays empty.
            If pclsAutomationCOA.gf_ExcelConnection(ltxtFilePath.Text, pclsTrxCFSubGroupAcqDispExport.strAcqWsName & "$", dtsExcel_Acq, iAcqStartRow, "E") Then
                ' Besides checking the headers, this call renames the columns to COA_Code, Level4,
                ' Amt, Rate and Description. All later validation and table building use those
                ' names.
                If gf_ValidateExcelColumnName(dtsExcel_Acq) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                    gf_ImportCFSubGroupInfoTrans = False
                    Exit Function
                End If
            End If

            If pclsAutomationCOA.gf_ExcelConnection(ltxtFilePath.Text, pclsTrxCFSubGroupAcqDispExport.strDispWsName & "$", dtsExcel_Disp, iDispStartRow, "E") Then
                If gf_ValidateExcelColumnName(dtsExcel_Disp) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                    gf_ImportCFSubGroupInfoTrans = False
                    Exit Function
                End If
            End If

            ' The gain/loss sheet has no exchange-rate column, so it uses its own header check
            ' that renames only COA_Code, Level4, Amt and Description.
            If pclsAutomationCOA.gf_ExcelConnection(ltxtFilePath.Text, pclsTrxCFSubGroupAcqDispExport.strGainLossDispExWsName & "$", dtsExcel_EXDisp, iGainLossStartRow, "D") Then
                If gf_ValidateExDispExcelColumnName(dtsExcel_EXDisp) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                    gf_ImportCFSubGroupInfoTrans = False
                    Exit Function
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import CF Sub-group Info Acq/Disp transaction"
            System.Windows.Forms.Application.DoEvents()

            Dim iAcqCount As Integer = 0
            Dim iDispCount As Integer = 0
            Dim iExDispCount As Integer = 0

            With dtsExcel_Acq
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iAcqCount = .Rows.Count
                    End With
                End If
            End With

            With dtsExcel_Disp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iDispCount = .Rows.Count
                    End With
                End If
            End With

            With dtsExcel_EXDisp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iExDispCount = .Rows.Count
                    End With
                End If
            End With

            ' The import stops only when all three sheets are empty. A file with data on any one
            ' sheet goes on, and empty sheets just produce no header row for their transaction
            ' type.
            If iAcqCount = 0 And iDispCount = 0 And iExDispCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            Dim bNValid As Boolean
            Dim bNValidDisp As Boolean
            Dim bNValidExDisp As Boolean

            bNValid = True
            bNValidDisp = True
            bNValidExDisp = True

            ' The first pass checks format only: required cells, numeric values, rate sign and
            ' remark length. All three sheets are checked before deciding, so the error sheet
            ' lists every format problem at once.
            bNValid = pf_ImportCommonExcelValidation(dtsExcel_Acq, tblError, pclsTrxCFSubGroupAcqDispExport.strAcqWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            System.Windows.Forms.Application.DoEvents()

            bNValidDisp = pf_ImportCommonExcelValidation(dtsExcel_Disp, tblError, pclsTrxCFSubGroupAcqDispExport.strDispWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            System.Windows.Forms.Application.DoEvents()

            bNValidExDisp = pf_ImportExDispExcelValidation(dtsExcel_EXDisp, tblError, pclsTrxCFSubGroupAcqDispExport.strGainLossDispExWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            System.Windows.Forms.Application.DoEvents()

            ' If any sheet failed, the collected errors are written to the error worksheet inside
            ' the file, and the row's Status tells the user to look there.
            If bNValid = False Or bNValidDisp = False Or bNValidExDisp = False Then
                Call pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(ltxtFilePath.Text, tblError, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If
            ' The error table is emptied so the account checks below report only their own errors.
            tblError.Rows.Clear()

            bNValid = True
            bNValidDisp = True
            bNValidExDisp = True

            ' The second pass runs only after the format pass succeeded, so amounts and rates are
            ' known to be numeric. It checks each account against the database and fills the
            ' detail tables with valid rows, including the computed local values.
            bNValid = gf_ValidatedImportCommonExcel(dtsExcel_Acq, tblError, sEntityCode, cboPeriod, dtblCashFlowSubgroupInfoAcq, pclsTrxCFSubGroupAcqDispExport.strAcqWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 12
            System.Windows.Forms.Application.DoEvents()

            bNValidDisp = gf_ValidatedImportCommonExcel(dtsExcel_Disp, tblError, sEntityCode, cboPeriod, dtblCashFlowSubgroupInfoDisp, pclsTrxCFSubGroupAcqDispExport.strDispWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            System.Windows.Forms.Application.DoEvents()

            bNValidExDisp = gf_ValidatedImportExDispExcel(dtsExcel_EXDisp, tblError, sEntityCode, cboPeriod, dtblCashFlowSubgroupEXDisp, pclsTrxCFSubGroupAcqDispExport.strGainLossDispExWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 6
            System.Windows.Forms.Application.DoEvents()

            ' Account errors are reported the same way as format errors. Nothing has been written
            ' to the database at this point.
            If bNValid = False Or bNValidDisp = False Or bNValidExDisp = False Then
                Call pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(ltxtFilePath.Text, tblError, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            System.Windows.Forms.Application.DoEvents()
            tblError.Rows.Clear()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert CF Sub-group Info Acq/Disp transaction"
            System.Windows.Forms.Application.DoEvents()

            'Call Pop Main detail bind data dtblCashFlowSubGroupInfoMain
            If Not gf_InitializeCFSubGroupInfoMainData(dtblCashFlowSubGroupInfoMain, dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp, dtblCashFlowSubgroupEXDisp) Then
                ' Creating the header rows only fails on an exception. The header table gets one
                ' row for each detail table that has rows.
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error initialize cash flow sub-group info main data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            System.Windows.Forms.Application.DoEvents()
            'Call Pop variance data from datagrid (Transaction type acq/disp/trnsfer from acq to Disp) to dtblCashFlowSubGroupInfoMain dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp, dtblCashFlowSubgroupEXDisp

            sMsg = ""
            ' The variance is worked out only for acquisitions (type 1) and disposals (type 2).
            ' When a non-zero total has no variance account, sMsg holds the reason, and IIf shows
            ' it instead of the generic text.
            If Not gf_InitializeCFSubGroupInfoMainVar(dtblCashFlowSubGroupInfoMain, dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp, sVarCOACode, sMsg, dgvDetail, intRow) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sMsg <> "", sMsg, "Import failed. Error initialize variance amount")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            System.Windows.Forms.Application.DoEvents()

            'Call Validated Trx_CashFlow_SubGroupInfo_Main if there is validated record assign Fin_CF_SubGroup_Info_Code from back end to dtblCashFlowSubGroupInfoMain
            'bind dtblCashFlowSubGroupInfoMain to have Fin_CF_SubGroup_Info_Code
            If Not gf_AssignFinCFSubGroupInfoCode(dtblCashFlowSubGroupInfoMain, sEntityCode, cboPeriod) Then
                ' Each header row gets the key of any existing record for the same entity, period
                ' and type, and keeps an empty key when there is none. This step fails only when
                ' the lookup throws.
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error to retrieve back end data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            System.Windows.Forms.Application.DoEvents()

            'If has data stop
            If chkAllowReimport.Checked = False Then
                Dim rDrResult() As DataRow
                ' Rows with a non-empty key already exist in the database. Without the overwrite
                ' box, a match on any one transaction type blocks the whole file.
                rDrResult = dtblCashFlowSubGroupInfoMain.Select("Fin_CF_SubGroup_Info_Code <> ''")
                If rDrResult.Length > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbCrLf & _
                                                                   "Please tick ""Overwrite existing records"" to replace existing record " & vbCrLf & _
                                                                   "(Please take note that one entity is only allowed for one " & vbCrLf & _
                                                                   "set of transactions per period)"

                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                    gf_ImportCFSubGroupInfoTrans = False
                    Exit Function
                End If
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            System.Windows.Forms.Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import CF Sub-group Info Acq/Disp transaction data transaction"
            System.Windows.Forms.Application.DoEvents()

            'Start to save data for three transaction code (Transaction Type (1,2,3)) 
            Dim sFinCode As String = ""
            Dim sPeriod As String = ""

            ' The period code is split into financial year and period for the import audit entry.
            Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinCode, sPeriod)

            ' This audit entry records the file path and entity of the import. It is written
            ' before any save and is not part of the per-type transactions that follow.
            If clsexTENDED.gf_AuditTrialInsert(sFormName, ltxtFilePath.Text, "", "", "", "", "", "", sEntity, "", "", sFinCode, sPeriod, "", "Import", False, "") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import CF Sub-group Info Acq/Disp transaction"
            System.Windows.Forms.Application.DoEvents()
            ' Transaction types are saved one after another, each committed on its own. A failure
            ' stops the loop, and types saved earlier in this loop stay committed.
            If Not gf_SaveRecord(dtblCashFlowSubGroupInfoMain, dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp, dtblCashFlowSubgroupEXDisp, sEntityCode, sEntity, cboPeriod) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                gf_ImportCFSubGroupInfoTrans = False
                Exit Function
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set straight to 100 whatever the running total was.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = System.Drawing.Color.LimeGreen

        Catch ex As Exception
            ' xlApp is set to Nothing once Excel has been closed normally, so this close only runs
            ' for exceptions raised while the workbook was still open.
            If xlApp IsNot Nothing Then clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            gf_ImportCFSubGroupInfoTrans = False
        End Try

    End Function

    ''' <summary>
    ''' Creates the in-memory layouts. The header table holds one row per transaction type, with an
    ''' existing key, the type and its description, and the variance account and amount. LocalValue
    ''' is the only numeric column, so Compute("SUM(LocalValue)") can total it. The other values are
    ''' kept as strings and converted when saved.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCashFlowSubGroupInfoMain As DataTable, ByRef dtblCashFlowSubgroupInfoAcq As DataTable, ByRef dtblCashFlowSubgroupInfoDisp As DataTable, ByRef dtblCashFlowSubgroupEXDisp As DataTable)
        With dtblCashFlowSubGroupInfoMain
            .Columns.Add("Fin_CF_SubGroup_Info_Code", GetType(String))
            .Columns.Add("TransactionType", GetType(String))
            .Columns.Add("TransactionTypeDesc", GetType(String))
            .Columns.Add("VarCOACode", GetType(String))
            .Columns.Add("VarAmt", GetType(String))
        End With

        With dtblCashFlowSubgroupInfoAcq
            ' Acquisition and disposal share one layout, so pf_SaveDetailCommon can save either
            ' table.
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("TBAmount", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("ManualRate", GetType(String))
            .Columns.Add("LocalValue", GetType(Double))
            .Columns.Add("Description", GetType(String))

        End With

        With dtblCashFlowSubgroupInfoDisp
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("TBAmount", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("ManualRate", GetType(String))
            .Columns.Add("LocalValue", GetType(Double))
            .Columns.Add("Description", GetType(String))
        End With

        With dtblCashFlowSubgroupEXDisp
            .Columns.Add("Fin_COA_Code", GetType(String))
            ' The gain/loss table stores its amount as EXAmount and has no ManualRate column.
            ' pf_SaveDetailDispEx maps EXAmount to @TBAmount and always sends a ManualRate of
            ' False.
            .Columns.Add("EXAmount", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("LocalValue", GetType(Double))
            .Columns.Add("Description", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the five headers of an acquisition or disposal sheet by position, comparing each
    ''' lowercased caption with fixed text. A wrong header sets the result to False, but checking
    ''' continues, and each header that matches is renamed. A sheet with fewer than five columns
    ''' throws and returns False. A DataSet with no table returns True.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' For example, "Level 4 Code" lowercases to "level 4 code" and passes,
                        ' while "Level4 Code" fails.
                        If .Columns(0).Caption.ToString.ToLower <> "level 4 code" Then gf_ValidateExcelColumnName = False Else .Columns(0).ColumnName = "COA_Code"
                        If .Columns(1).Caption.ToString.ToLower <> "level 4 description" Then gf_ValidateExcelColumnName = False Else .Columns(1).ColumnName = "Level4"
                        If .Columns(2).Caption.ToString.ToLower <> "debit/(credit)" Then gf_ValidateExcelColumnName = False Else .Columns(2).ColumnName = "Amt"
                        If .Columns(3).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank)" Then gf_ValidateExcelColumnName = False Else .Columns(3).ColumnName = "Rate"
                        If .Columns(4).Caption.ToString.ToLower <> "remark (optional)" Then gf_ValidateExcelColumnName = False Else .Columns(4).ColumnName = "Description"
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Same check for the four-column gain/loss sheet, which has no exchange-rate header, so the
    ''' remark is the fourth column.
    ''' </summary>
    Private Function gf_ValidateExDispExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExDispExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "level 4 code" Then gf_ValidateExDispExcelColumnName = False Else .Columns(0).ColumnName = "COA_Code"
                        If .Columns(1).Caption.ToString.ToLower <> "level 4 description" Then gf_ValidateExDispExcelColumnName = False Else .Columns(1).ColumnName = "Level4"
                        If .Columns(2).Caption.ToString.ToLower <> "debit/(credit)" Then gf_ValidateExDispExcelColumnName = False Else .Columns(2).ColumnName = "Amt"
                        If .Columns(3).Caption.ToString.ToLower <> "remark (optional)" Then gf_ValidateExDispExcelColumnName = False Else .Columns(3).ColumnName = "Description"
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExDispExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Format pass for acquisition and disposal rows. Every problem is added to the error log with
    ''' a sheet column letter A to E and the row's 1-based position among the data rows. A missing
    ''' code or description skips the other checks on that row. A non-blank amount must be numeric.
    ''' A non-blank rate must be numeric and greater than zero. A remark may have at most 100
    ''' characters.
    ''' </summary>
    Private Function pf_ImportCommonExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            pf_ImportCommonExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                ' bValidRow only controls whether the value checks run. The
                                ' function result itself drops to False on the first error
                                ' anywhere.
                                Dim bValidRow As Boolean = True

                                '******************** Validate for Level 4 Code.........
                                If clsExtended.IsDBStrNull(.Rows(i)("COA_Code")).Length = 0 Then
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "A", i + 1, 0, "Level 4 code", sOrWorksheetName)
                                    pf_ImportCommonExcelValidation = False : bValidRow = False
                                End If

                                '******************** Validate for Level 4 Code Description.........
                                If clsExtended.IsDBStrNull(.Rows(i)("Level4")).Length = 0 Then
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "B", i + 1, 0, "Level 4 description", sOrWorksheetName)
                                    pf_ImportCommonExcelValidation = False : bValidRow = False
                                End If

                                If bValidRow = True Then
                                    '******************** Validate for Debit/Credit Value.........
                                    If clsExtended.IsDBStrNull(.Rows(i)("Amt")) <> "" Then
                                        ' A non-numeric amount such as "abc" is logged with error
                                        ' type 3. A blank amount is not checked here.
                                        If Not IsNumeric(.Rows(i)("Amt")) Then
                                            Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "C", i + 1, 3, "", sOrWorksheetName)
                                            pf_ImportCommonExcelValidation = False
                                        End If
                                    End If

                                    '******************** Validate for Exchange rate Value.........
                                    If clsExtended.IsDBStrNull(.Rows(i)("Rate")) <> "" Then
                                        If Not IsNumeric(.Rows(i)("Rate")) Then
                                            Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "D", i + 1, 3, "", sOrWorksheetName)
                                            pf_ImportCommonExcelValidation = False
                                        Else
                                            ' A rate of -1 is logged as type 2 (must be positive)
                                            ' and a rate of 0 as type 1 (must not be zero). An
                                            ' explicit zero is rejected even though a blank rate
                                            ' is accepted and later replaced by the entity's rate.
                                            If clsExtended.IsDBNumberNull(.Rows(i)("Rate")) < 0 Then
                                                Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "D", i + 1, 2, "", sOrWorksheetName)
                                                pf_ImportCommonExcelValidation = False
                                            End If

                                            If clsExtended.IsDBNumberNull(.Rows(i)("Rate")) = 0 Then
                                                Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "D", i + 1, 1, "", sOrWorksheetName)
                                                pf_ImportCommonExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    '******************** Validate for Remark Value.........
                                    If clsExtended.IsDBStrNull(.Rows(i)("Description")) <> "" Then
                                        ' The 100-character limit matches the NVarChar(100)
                                        ' @Description parameter used when detail rows are saved.
                                        If clsExtended.IsDBStrNull(.Rows(i)("Description")).Length > 100 Then
                                            Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "E", i + 1, 5, "100", sOrWorksheetName)
                                            pf_ImportCommonExcelValidation = False
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportCommonExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Format pass for the gain/loss sheet. It uses the same required and numeric checks as the
    ''' common pass but has no rate column, so the remark is column D.
    ''' </summary>
    Private Function pf_ImportExDispExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            pf_ImportExDispExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1

                                Dim bValidRow As Boolean = True

                                '******************** Validate for Level 4 Code.........
                                If clsExtended.IsDBStrNull(.Rows(i)("COA_Code")).Length = 0 Then
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "A", i + 1, 0, "Level 4 code", sOrWorksheetName)
                                    pf_ImportExDispExcelValidation = False : bValidRow = False
                                End If

                                '******************** Validate for Level 4 Code Description.........
                                If clsExtended.IsDBStrNull(.Rows(i)("Level4")).Length = 0 Then
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "B", i + 1, 0, "Level 4 description", sOrWorksheetName)
                                    pf_ImportExDispExcelValidation = False : bValidRow = False
                                End If

                                If bValidRow = True Then
                                    '******************** Validate for Debit/Credit Value.........
                                    If clsExtended.IsDBStrNull(.Rows(i)("Amt")) <> "" Then
                                        If Not IsNumeric(.Rows(i)("Amt")) Then
                                            Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "C", i + 1, 3, "", sOrWorksheetName)
                                            pf_ImportExDispExcelValidation = False
                                        End If
                                    End If

                                    '******************** Validate for Remark Value.........
                                    If clsExtended.IsDBStrNull(.Rows(i)("Description")) <> "" Then
                                        If clsExtended.IsDBStrNull(.Rows(i)("Description")).Length > 100 Then
                                            ' The column letter is "D" because the remark is the
                                            ' fourth column on this sheet.
                                            Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "D", i + 1, 5, "100", sOrWorksheetName)
                                            pf_ImportExDispExcelValidation = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportExDispExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one row to the error log with the worksheet name, column letter, row position and a
    ''' message chosen by iErrorType. For example, type 5 with "100" gives "The maximum length for
    ''' this field is 100". An unlisted type leaves the message empty. Exceptions are discarded, and
    ''' callers ignore the return value.
    ''' </summary>
    Private Function ps_ImportCFSubgroupInfoExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String, ByRef sOriWorksheetName As String) As Boolean
        Dim iIndex As Integer
        Dim sErrorMsg As String

        Try
            With tblErrorLog
                ' Rows.Add() with no arguments adds an empty row, and its index is the last one.
                ' Its cells are then filled by column name, so the error table must have these
                ' columns.
                .Rows.Add()
                iIndex = tblErrorLog.Rows.Count - 1
                .Rows(iIndex)("OriWorkSheetName") = sOriWorksheetName
                .Rows(iIndex)("ColumnIndex") = sColumnIndex
                .Rows(iIndex)("RowCode") = sRowCode

                sErrorMsg = ""

                ' iErrorType arrives as a string, such as "4", and Visual Basic converts it so it
                ' can be compared with the numeric Case values.
                Select Case iErrorType
                    Case 0
                        sErrorMsg = sErrorMsgPassIn & " is missing"
                    Case 1
                        sErrorMsg = "Exchange rate must not equal to zero"
                    Case 2
                        sErrorMsg = "You are just allow to define positive amount on this field"
                    Case 3
                        sErrorMsg = "This field must be numeric"
                    Case 4
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system." & vbCrLf & _
                                          "You are just allowed to select assets & liabilities account or equity items but exclude current year profit/(loss) account only"
                    Case 5
                        sErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn
                    Case 6
                        sErrorMsg = "Text is not allowed, please enter amount"
                    Case 7
                        sErrorMsg = "Negative amount is not allowed, please enter positve number"
                    Case 8
                        sErrorMsg = resourcesError.GetString(sErrorMsgPassIn)
                    Case 9
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system." & vbCrLf & _
                                    "You are just allowed to select exchange reserve account only"
                End Select

                .Rows(iIndex)("ErrorMsg") = sErrorMsg

            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Second pass for acquisition or disposal rows. Each row's code and description must match one
    ''' allowed level-four account; otherwise two type-4 errors (columns A and B) are logged and the
    ''' row is left out. Valid rows get a rate (the sheet's own rate, or the entity's rate when none
    ''' is given) and a local value equal to the amount times the rate, rounded to a whole number.
    ''' They are then added to tblTable.
    ''' </summary>
    Private Function gf_ValidatedImportCommonExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp, ByRef tblTable As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            Dim iErrorIndex As Integer
            Dim dtrRow As DataRow
            Dim bValid As Boolean
            Dim nBSAmt As FMerge_NumberBox

            Dim sCOACode As String
            Dim sAmount As String
            Dim sExRate As String
            Dim sManualRate As String

            Dim sLocalValue As String
            Dim sDesc As String

            gf_ValidatedImportCommonExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iErrorIndex = 0 To .Rows.Count - 1
                                bValid = True

                                sCOACode = ""
                                sAmount = ""

                                sExRate = ""
                                sManualRate = ""
                                sLocalValue = ""
                                sDesc = ""

                                ' The format pass already made sure both cells are non-empty, so
                                ' Trim gets real text. The code and the description must both
                                ' match the same account.
                                If Not gf_ValidatedCOA(Trim(.Rows(iErrorIndex)("COA_Code")), Trim(.Rows(iErrorIndex)("Level4")), sCOACode, False) Then
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "A", iErrorIndex + 1, 4, "level 4", sOrWorksheetName)
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "B", iErrorIndex + 1, 4, "level 4", sOrWorksheetName)
                                    gf_ValidatedImportCommonExcel = False
                                    bValid = False
                                End If

                                sAmount = clsExtended.IsDBNumberNull(.Rows(iErrorIndex)("Amt"))
                                ' If Exchange rate Value = 0 then used MID Rate else used exchange rate value
                                If clsExtended.IsDBNumberNull(.Rows(iErrorIndex)("Rate")) <> 0 Then
                                    sManualRate = "Yes"
                                Else
                                    sManualRate = "No"
                                End If

                                If bValid = True Then
                                    'Get mid-rate from entity default currency
                                    If sManualRate = "No" Then
                                        nBSAmt = New FMerge_NumberBox
                                        ' The entity's rate for the period is read by having
                                        ' gf_RetrieveCurrency fill a temporary number box. Its
                                        ' Text is taken and the box is disposed right away.
                                        Call clsExtended.gf_RetrieveCurrency(sEntityCode, nBSAmt, cboPeriod, "BS")
                                        sExRate = clsExtended.IsDBNumberNull(nBSAmt.Text)
                                        nBSAmt.Dispose()
                                    Else
                                        sExRate = clsExtended.IsDBNumberNull(.Rows(iErrorIndex)("Rate"))
                                    End If
                                End If

                                If bValid = True Then
                                    ' Math.Round with no mode uses banker's rounding. For example,
                                    ' an amount of 1,000.5 at rate 3.2 gives 3,201.6, stored as
                                    ' 3202, while 1,250.5 at rate 1 gives 1250 because an exact .5
                                    ' rounds to the even number.
                                    sLocalValue = Math.Round(clsExtended.IsDBNumberNull(sAmount) * clsExtended.IsDBNumberNull(sExRate), 0)
                                End If

                                sDesc = clsExtended.IsDBStrNull(.Rows(iErrorIndex)("Description"))

                                If bValid = True Then
                                    dtrRow = tblTable.NewRow

                                    dtrRow("Fin_COA_Code") = sCOACode
                                    dtrRow("TBAmount") = sAmount
                                    dtrRow("Rate") = sExRate
                                    dtrRow("ManualRate") = sManualRate
                                    dtrRow("LocalValue") = sLocalValue
                                    dtrRow("Description") = sDesc

                                    tblTable.Rows.Add(dtrRow)
                                End If
                            Next
                        End If
                    End With
                End If

            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCommonExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Looks up a level-four account by its code and its exact description, with the same joins and
    ''' filters as the variance lookup, and returns its key in sFinCode. With blnEXCOA set, only
    ''' accounts whose level-one code is '55' qualify. Returns False when nothing matches or the
    ''' query fails.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String, ByRef blnEXCOA As Boolean) As Boolean
        Try
            gf_ValidatedCOA = False
            Dim dtsCOA As New DataSet
            Dim sSqlStmt As String = ""

            Dim sCode_Temp As String
            Dim sDesc_Temp As String

            sCode_Temp = sCode
            ' Quotes in the code and description are doubled so a value like "Plant'Eq" stays a
            ' valid SQL literal.
            sCode_Temp = sCode_Temp.Replace("'", "''")

            sDesc_Temp = sDesc
            sDesc_Temp = sDesc_Temp.Replace("'", "''")

            sSqlStmt = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) " & _
                       "ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                       "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) " & _
                       "ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                       "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) " & _
                       "ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                       "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) " & _
                       "ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                       "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) " & _
                       "ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode " & _
                       "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Type = 'BS' AND " & _
                       "MainCategoryCode IN (1, 2, 3, 4, 5) AND " & _
                       "      COA_Code = '" & sCode_Temp & "' AND A.Description = '" & sDesc_Temp & "'"

            ' Only the gain/loss sheet passes True, which is why its rejected rows get message
            ' type 9 instead of type 4.
            If blnEXCOA = True Then
                sSqlStmt = sSqlStmt & " AND COA_LevelOne_Code = '55'"
            End If

            dtsCOA = clsConnection.gf_ExecuteDataset(sSqlStmt)

            With dtsCOA
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0)("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Second pass for the gain/loss sheet. Accounts are checked with the extra level-one filter,
    ''' and every valid row uses the entity's rate for the period because the sheet has no rate
    ''' column. The local value is the amount times that rate, rounded to a whole number. Rejected
    ''' rows log two type-9 errors and are left out.
    ''' </summary>
    Private Function gf_ValidatedImportExDispExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp, ByRef tblTable As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            Dim iErrorIndex As Integer
            Dim dtrRow As DataRow
            Dim bValid As Boolean
            Dim nBSAmt As FMerge_NumberBox

            Dim sCOACode As String
            Dim sAmount As String

            Dim sLocalValue As String
            Dim sDesc As String
            Dim sExRate As String

            gf_ValidatedImportExDispExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iErrorIndex = 0 To .Rows.Count - 1
                                bValid = True

                                sCOACode = ""
                                sAmount = ""

                                sExRate = ""
                                sLocalValue = ""
                                sDesc = ""

                                If Not gf_ValidatedCOA(Trim(.Rows(iErrorIndex)("COA_Code")), Trim(.Rows(iErrorIndex)("Level4")), sCOACode, True) Then
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "A", iErrorIndex + 1, 9, "level 4", sOrWorksheetName)
                                    Call ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, "B", iErrorIndex + 1, 9, "level 4", sOrWorksheetName)
                                    gf_ValidatedImportExDispExcel = False
                                    bValid = False
                                End If

                                sAmount = clsExtended.IsDBNumberNull(.Rows(iErrorIndex)("Amt"))

                                If bValid = True Then
                                    'Get mid-rate from entity default currency
                                    nBSAmt = New FMerge_NumberBox
                                    Call clsExtended.gf_RetrieveCurrency(sEntityCode, nBSAmt, cboPeriod, "BS")
                                    sExRate = clsExtended.IsDBNumberNull(nBSAmt.Text)
                                    nBSAmt.Dispose()
                                End If

                                If bValid = True Then
                                    ' For example, an amount of -2,000 at an entity rate of 4.15
                                    ' gives -8,300.
                                    sLocalValue = Math.Round(clsExtended.IsDBNumberNull(sAmount) * clsExtended.IsDBNumberNull(sExRate), 0)
                                End If

                                sDesc = clsExtended.IsDBStrNull(.Rows(iErrorIndex)("Description"))

                                If bValid = True Then
                                    dtrRow = tblTable.NewRow

                                    dtrRow("Fin_COA_Code") = sCOACode
                                    dtrRow("EXAmount") = sAmount
                                    dtrRow("Rate") = sExRate
                                    dtrRow("LocalValue") = sLocalValue
                                    dtrRow("Description") = sDesc

                                    tblTable.Rows.Add(dtrRow)
                                End If
                            Next
                        End If
                    End With
                End If

            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportExDispExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Adds one header row for each non-empty detail table, in the order 1 (acquisition), 2
    ''' (disposal), 3 (gain/loss). Each row starts with an empty key, variance code "0" and amount
    ''' "0". Each type's description is then read from the system parameters of type CFSubGroupInfo.
    ''' A missing parameter leaves the description empty.
    ''' </summary>
    Private Function gf_InitializeCFSubGroupInfoMainData(ByRef dtblCashFlowSubGroupInfoMain As DataTable, ByRef dtblCashFlowSubgroupInfoAcq As DataTable, ByRef dtblCashFlowSubgroupInfoDisp As DataTable, ByRef dtblCashFlowSubgroupEXDisp As DataTable) As Boolean
        Try
            gf_InitializeCFSubGroupInfoMainData = True
            Dim i As Integer
            Dim sSQLStmt As String = ""
            Dim dtsParam As New DataSet

            If dtblCashFlowSubgroupInfoAcq.Rows.Count > 0 Then
                Dim drowNew As DataRow = dtblCashFlowSubGroupInfoMain.NewRow
                drowNew.Item("Fin_CF_SubGroup_Info_Code") = ""
                drowNew.Item("TransactionType") = "1"
                drowNew.Item("TransactionTypeDesc") = ""
                drowNew.Item("VarCOACode") = "0"
                drowNew.Item("VarAmt") = "0"

                dtblCashFlowSubGroupInfoMain.Rows.Add(drowNew)
            End If

            ' 2 (isi kosong : Fin_CF_SubGroup_Info_Code + Transaction type code + Transaction type)
            If dtblCashFlowSubgroupInfoDisp.Rows.Count > 0 Then
                Dim drowNew As DataRow = dtblCashFlowSubGroupInfoMain.NewRow
                drowNew.Item("Fin_CF_SubGroup_Info_Code") = ""
                drowNew.Item("TransactionType") = "2"
                drowNew.Item("TransactionTypeDesc") = ""
                drowNew.Item("VarCOACode") = "0"
                drowNew.Item("VarAmt") = "0"

                dtblCashFlowSubGroupInfoMain.Rows.Add(drowNew)
            End If

            '3 (isi kosong : Fin_CF_SubGroup_Info_Code + Transaction type code + Transaction type)
            If dtblCashFlowSubgroupEXDisp.Rows.Count > 0 Then
                Dim drowNew As DataRow = dtblCashFlowSubGroupInfoMain.NewRow
                drowNew.Item("Fin_CF_SubGroup_Info_Code") = ""
                drowNew.Item("TransactionType") = "3"
                drowNew.Item("TransactionTypeDesc") = ""
                drowNew.Item("VarCOACode") = "0"
                drowNew.Item("VarAmt") = "0"

                dtblCashFlowSubGroupInfoMain.Rows.Add(drowNew)
            End If

            With dtblCashFlowSubGroupInfoMain
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The lookup matches ParameterID against the type text, so types "1", "2"
                        ' and "3" must exist under this parameter type for descriptions to appear.
                        sSQLStmt = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = '" & "CFSubGroupInfo" & "' AND ParameterID ='" & .Rows(i)("TransactionType") & "'"
                        dtsParam = clsConnection.gf_ExecuteDataset(sSQLStmt)

                        If dtsParam.Tables.Count > 0 Then
                            If dtsParam.Tables(0).Rows.Count > 0 Then
                                .Rows(i).Item("TransactionTypeDesc") = dtsParam.Tables(0).Rows(0)("Description")
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeCFSubGroupInfoMainData = False
        End Try
    End Function

    ''' <summary>
    ''' Works out the variance for acquisitions (type 1) and then disposals (type 2) and stops at
    ''' the first failure. Gain/loss rows (type 3) never get a variance and keep code "0" and amount
    ''' "0".
    ''' </summary>
    Private Function gf_InitializeCFSubGroupInfoMainVar(ByRef dtblCashFlowSubGroupInfoMain As DataTable, ByRef dtblCashFlowSubgroupInfoAcq As DataTable, ByRef dtblCashFlowSubgroupInfoDisp As DataTable, ByRef sVarCOACode As String, ByRef sMsg As String, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer) As Boolean
        Try
            gf_InitializeCFSubGroupInfoMainVar = True

            If Not gf_InitializeCFSubGroupInfoMainVarDetail(dtblCashFlowSubGroupInfoMain, dtblCashFlowSubgroupInfoAcq, sVarCOACode, sMsg, dgvDetail, intRow, 1) Then
                gf_InitializeCFSubGroupInfoMainVar = False
                Exit Function
            End If

            If Not gf_InitializeCFSubGroupInfoMainVarDetail(dtblCashFlowSubGroupInfoMain, dtblCashFlowSubgroupInfoDisp, sVarCOACode, sMsg, dgvDetail, intRow, 2) Then
                gf_InitializeCFSubGroupInfoMainVar = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeCFSubGroupInfoMainVar = False
        End Try
    End Function

    ''' <summary>
    ''' Totals the local values of one detail table. A zero total, or an empty table, changes
    ''' nothing. A non-zero total needs a variance account; without one, an error is shown on the
    ''' grid cell and the reason goes to sMsg. With one, the header row of that type stores the
    ''' account and the negated total. For example, local values 5,000 and -4,800 total 200, so
    ''' VarAmt is -200 and the lines plus the variance net to zero.
    ''' </summary>
    Private Function gf_InitializeCFSubGroupInfoMainVarDetail(ByRef dtblCashFlowSubGroupInfoMain As DataTable, ByRef dtblTable As DataTable, ByRef sVarCOACode As String, ByRef sMsg As String, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, ByRef iType As String) As Boolean
        Try
            gf_InitializeCFSubGroupInfoMainVarDetail = True

            Dim dVarAmt As Double
            dVarAmt = 0

            With dtblTable
                If .Rows.Count > 0 Then
                    ' LocalValue is the table's Double column, so SUM returns a number. The filter
                    ' "1=1" includes every row, and the empty-table case was already excluded.
                    dVarAmt = .Compute("SUM(LocalValue)", "1=1")

                    If dVarAmt <> 0 Then
                        If sVarCOACode = "" Then
                            dgvDetail.Rows(intRow).Cells("VarCOACode").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            sMsg = "Please define variance account code"
                            gf_InitializeCFSubGroupInfoMainVarDetail = False
                            Exit Function
                        Else
                            Dim rDrResult() As DataRow
                            ' iType is a string parameter, so the 1 or 2 passed in arrives as "1"
                            ' or "2", giving the filter "TransactionType = '1'". That matches the
                            ' string stored in the header rows.
                            rDrResult = dtblCashFlowSubGroupInfoMain.Select("TransactionType = '" & iType & "'")

                            If rDrResult.Length > 0 Then
                                rDrResult(0).Item("VarCOACode") = sVarCOACode
                                rDrResult(0).Item("VarAmt") = dVarAmt * -1
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeCFSubGroupInfoMainVarDetail = False
        End Try
    End Function

    ''' <summary>
    ''' For each header row, searches for an existing record of the same entity, period and type and
    ''' stores its key, or leaves the key empty. Stops and returns False only when a lookup fails.
    ''' </summary>
    Private Function gf_AssignFinCFSubGroupInfoCode(ByRef dtblCashFlowSubGroupInfoMain As DataTable, ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_AssignFinCFSubGroupInfoCode = True

            Dim i As Integer
            Dim sFinCode As String

            With dtblCashFlowSubGroupInfoMain
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        sFinCode = ""

                        If gf_ValidatedCashFlowSubGroupInfoImport(sEntityCode, Trim(.Rows(i)("TransactionType")), cboPeriod, sFinCode) Then
                            .Rows(i)("Fin_CF_SubGroup_Info_Code") = sFinCode
                        Else
                            gf_AssignFinCFSubGroupInfoCode = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_AssignFinCFSubGroupInfoCode = False
        End Try
    End Function

    ''' <summary>
    ''' Searches existing sub-group records by group, entity, period code and transaction type, and
    ''' returns the first match's key through sFinCode. When nothing matches, sFinCode keeps the
    ''' caller's empty value and the result is still True. Only an exception returns False.
    ''' </summary>
    Private Function gf_ValidatedCashFlowSubGroupInfoImport(ByRef sEntityCode As String, ByRef sTransactionType As String, ByRef cboPeriod As FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Try
            gf_ValidatedCashFlowSubGroupInfoImport = True

            Dim dtsCFSubG As DataSet
            Dim sSQL As String

            dtsCFSubG = New DataSet
            sSQL = "SELECT * FROM Trx_CashFlow_SubGroupInfo_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' " & _
                   "AND EntityCode = '" & sEntityCode & "' AND " & _
                   "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND TransactionType = '" & sTransactionType & "'"

            dtsCFSubG = clsConnection.gf_ExecuteDataset(sSQL)

            With dtsCFSubG
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0)("Fin_CF_SubGroup_Info_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCashFlowSubGroupInfoImport = False
        End Try
    End Function

    ''' <summary>
    ''' Saves each header row with the per-type overload below, converting its text fields and
    ''' variance amount first. The loop stops at the first type that fails. Each call commits its
    ''' own transaction, so types saved before a failure remain in the database.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblCashFlowSubGroupInfoMain As DataTable, ByRef dtblCashFlowSubgroupInfoAcq As DataTable, ByRef dtblCashFlowSubgroupInfoDisp As DataTable, ByRef dtblCashFlowSubgroupEXDisp As DataTable, ByRef sEntityCode As String, ByRef sEntity As String, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_SaveRecord = True

            Dim i As Integer
            Dim sFinCode As String
            Dim sTransactionType As String
            Dim sTransactionTypeDesc As String
            Dim sVarCOACode As String
            Dim numVarAmt As Double

            With dtblCashFlowSubGroupInfoMain
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        sFinCode = Trim(clsExtended.IsDBStrNull(.Rows(i)("Fin_CF_SubGroup_Info_Code")))
                        sTransactionType = Trim(clsExtended.IsDBStrNull(.Rows(i)("TransactionType")))
                        sTransactionTypeDesc = Trim(clsExtended.IsDBStrNull(.Rows(i)("TransactionTypeDesc")))
                        sVarCOACode = Trim(clsExtended.IsDBStrNull(.Rows(i)("VarCOACode")))
                        numVarAmt = clsExtended.IsDBNumberNull(.Rows(i)("VarAmt"))

                        If Not gf_SaveRecord(sFinCode, sEntityCode, sEntity, sTransactionType, sTransactionTypeDesc, sVarCOACode, numVarAmt, cboPeriod, dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp, dtblCashFlowSubgroupEXDisp) Then
                            gf_SaveRecord = False
                            Exit For
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            'Call Error
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Saves one transaction type in its own database transaction. With no existing key, the header
    ''' is inserted and the new key comes back through an output parameter. With a key, the previous
    ''' values are read to build change remarks, the old detail rows are deleted, and the header is
    ''' updated. An audit entry is written inside the transaction, and the detail rows for the type
    ''' follow. Any failure rolls back everything in this call.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sEntityCode As String, ByRef sEntity As String, ByRef sTransactionType As String, _
                                    ByRef sTransactionTypeDesc As String, ByRef sVarCOACode As String, ByRef numVarAmt As Double, _
                                    ByRef cboPeriod As FMerge_LookUp, _
                                   ByRef dtblCashFlowSubgroupInfoAcq As DataTable, ByRef dtblCashFlowSubgroupInfoDisp As DataTable, _
                                   ByRef dtblCashFlowSubgroupEXDisp As DataTable) As Boolean
        Try
            Dim sSQLStoredProcedure As String

            Dim sAction As String = ""
            Dim sRemarks As String = ""
            Dim sPrevEntityCode As String = ""
            Dim sPrevEntity As String = ""
            Dim sPrevDesc As String = ""
            Dim sPrevPeriodCode As String = ""
            Dim sPrevPeriodDesc As String = ""
            Dim sFinyear As String
            Dim sPeriod As String

            ' declare sql prameter
            Dim sqlParameter_Group_Code As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParameter_Fin_Entity_Main_Code As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlParameter_TransactionType As New SqlClient.SqlParameter("@TransactionType", SqlDbType.Int)
            Dim sqlParameter_FinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim sqlParameter_VarCOACode As New SqlClient.SqlParameter("@VarCOACode", SqlDbType.Int)
            Dim sqlParameter_VarAmt As New SqlClient.SqlParameter("@VarAmt", SqlDbType.Decimal)
            Dim sqlParameter_LoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            'Output parameter
            Dim sqlParameter_CFSubGroupInfoReturnCode As New SqlClient.SqlParameter _
            ("@Fin_CF_SubGroup_Info_ReturnCode", SqlDbType.Int)

            'Begin SQL Transaction
            ' *********************************************************
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                sSQLStoredProcedure = "Finproc_Trx_CashFlow_SubGroupInfo_MainInsert"
                sqlParameter_CFSubGroupInfoReturnCode.Direction = ParameterDirection.Output
                sqlParameter_CFSubGroupInfoReturnCode.Value = ""
                ' The output parameter starts at 0. The insert procedure replaces this value with
                ' the new header key, which is then used for the detail rows.
                sqlParameter_CFSubGroupInfoReturnCode.Value = 0
                sAction = "Insert"

            Else
                Call pclsTrxCFSubGroupAcqDisp.gf_RetrieveRecord(sFinCode, sPrevEntityCode, sPrevEntity, sPrevDesc, sPrevPeriodCode, sPrevPeriodDesc)

                ' The remarks list each change on its own line, separated by CRLF. For example, a
                ' changed entity and a changed period produce two lines quoting the old and new
                ' names.
                If Not sPrevEntityCode = sEntityCode Then
                    sRemarks = "Entity has been change from """ & sPrevEntity & """ to """ & sEntity & """"
                End If

                If Not sPrevDesc = sTransactionTypeDesc Then
                    If Not sRemarks = "" Then sRemarks = sRemarks & vbCrLf
                    sRemarks = sRemarks & "Transaction type has been change from """ & sPrevDesc & """ to """ & sTransactionTypeDesc & """"
                End If

                If Not sPrevPeriodCode = cboPeriod.Text("Fin_Period_Code") Then
                    If Not sRemarks = "" Then sRemarks = sRemarks & vbCrLf
                    sRemarks = sRemarks & "Transaction period has been change from """ & sPrevPeriodDesc & """ to """ & cboPeriod.Text & """"
                End If

                sSQLStoredProcedure = "Finproc_Trx_CashFlow_SubGroupInfo_MainUpdate"
                ' The same variable now holds an input parameter carrying the existing key. Either
                ' way, the detail saves below read the header key from this parameter's Value.
                sqlParameter_CFSubGroupInfoReturnCode = New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_Code", SqlDbType.Int)
                sqlParameter_CFSubGroupInfoReturnCode.Value = sFinCode

                'Delete detail if main data exists
                If Not pclsTrxCFSubGroupAcqDisp.gf_DeleteRecord(sFinCode, False, "Trx_CF_SubGroupAcqDisp") Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sAction = "Update"
            End If

            sqlParameter_Group_Code.Value = clsData.GroupId

            sqlParameter_Fin_Entity_Main_Code.Value = sEntityCode
            sqlParameter_TransactionType.Value = sTransactionType
            sqlParameter_FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            sqlParameter_VarCOACode.Value = clsExtended.IsDBNumberNull(sVarCOACode)
            sqlParameter_VarAmt.Value = numVarAmt

            sqlParameter_LoginId.Value = clsData.LoginId

            sFinyear = ""
            sPeriod = ""

            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinyear, sPeriod)

            ' The audit entry is part of the transaction, so if it cannot be written, nothing from
            ' this call is kept.
            If clsexTENDED.gf_AuditTrialInsert("Trx_CF_SubGroupAcqDisp", sTransactionTypeDesc, "", "", "", "", "", "", sEntity, "", "", sFinyear, sPeriod, sRemarks, sAction, True, "") = False Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Execute Stored Procedure
            ' *********************************************************
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                         sSQLStoredProcedure, sqlParameter_Group_Code, _
                                                         sqlParameter_Fin_Entity_Main_Code, _
                                                         sqlParameter_TransactionType, _
                                                         sqlParameter_FinPeriodCode, _
                                                         sqlParameter_VarCOACode, _
                                                         sqlParameter_VarAmt, _
                                                         sqlParameter_LoginId, _
                                                         sqlParameter_CFSubGroupInfoReturnCode)

            If sTransactionType = "1" Or sTransactionType = "2" Then
                ' Type 1 saves the acquisition table and type 2 the disposal table. IIf evaluates
                ' both table arguments, which has no effect here because they are just references.
                If Not pf_SaveDetailCommon(sqlParameter_CFSubGroupInfoReturnCode.Value, IIf(sTransactionType = "1", dtblCashFlowSubgroupInfoAcq, dtblCashFlowSubgroupInfoDisp)) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            If sTransactionType = "3" Then
                ' Type 3 saves the gain/loss table through its own method because that table uses
                ' EXAmount and has no ManualRate column.
                If Not pf_SaveDetailDispEx(sqlParameter_CFSubGroupInfoReturnCode.Value, dtblCashFlowSubgroupEXDisp) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per table row under the header key sFinCode, reusing the same
    ''' parameter objects for each call. It runs inside the transaction opened by the per-type
    ''' gf_SaveRecord. On an error it reports it and returns False, so the caller rolls back every
    ''' row already inserted.
    ''' </summary>
    Private Function pf_SaveDetailCommon(ByRef sFinCode As String, ByRef dtblTable As DataTable) As Boolean
        Dim i As Integer
        Dim sqlParameter_Fin_Entity_Main_Code As New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_Code", SqlDbType.Int)
        Dim sqlParameter_Fin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        Dim sqlParameter_TBAmount As New SqlClient.SqlParameter("@TBAmount", SqlDbType.Decimal)
        Dim sqlParameter_Rate As New SqlClient.SqlParameter("@Rate", SqlDbType.Decimal)
        Dim sqlParameter_ManualRate As New SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
        Dim sqlParameter_LocalValue As New SqlClient.SqlParameter("@LocalValue", SqlDbType.Decimal)
        Dim sqlParameter_Description As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

        Dim sSQLStoredProcedure As String = "Finproc_Trx_CashFlow_SubgroupInfo_DetailInsert"

        Dim bManualRate As Boolean

        Try
            pf_SaveDetailCommon = True

            With dtblTable
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        sqlParameter_Fin_Entity_Main_Code.Value = sFinCode

                        sqlParameter_Fin_COA_Code.Value = .Rows(i)("Fin_COA_Code")

                        sqlParameter_TBAmount.Value = clsExtended.IsDBNumberNull(.Rows(i)("TBAmount"))
                        sqlParameter_Rate.Value = clsExtended.IsDBNumberNull(.Rows(i)("Rate"))

                        bManualRate = False
                        ' The flag is True only when the rate came from the sheet. "No" means the
                        ' entity's rate was used.
                        If .Rows(i)("ManualRate") = "No" Then
                            bManualRate = False
                        Else
                            bManualRate = True
                        End If

                        sqlParameter_ManualRate.Value = bManualRate
                        sqlParameter_LocalValue.Value = clsExtended.IsDBNumberNull(.Rows(i)("LocalValue"))
                        sqlParameter_Description.Value = clsExtended.IsDBStrNull(.Rows(i)("Description"))

                        ' Execute Stored Procedure
                        ' *********************************************************
                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                    sSQLStoredProcedure, sqlParameter_Fin_Entity_Main_Code, _
                                    sqlParameter_Fin_COA_Code, _
                                    sqlParameter_TBAmount, sqlParameter_Rate, sqlParameter_ManualRate, sqlParameter_LocalValue, sqlParameter_Description)

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetailCommon = False
        End Try
    End Function

    Private Function pf_SaveDetailDispEx(ByRef sFinCode As String, ByRef dtblTable As DataTable) As Boolean
        Dim i As Integer
        Dim sqlParameter_Fin_Entity_Main_Code As New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_Code", SqlDbType.Int)
        Dim sqlParameter_Fin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        Dim sqlParameter_TBAmount As New SqlClient.SqlParameter("@TBAmount", SqlDbType.Decimal)
        Dim sqlParameter_Rate As New SqlClient.SqlParameter("@Rate", SqlDbType.Decimal)
        Dim sqlParameter_ManualRate As New SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
        Dim sqlParameter_LocalValue As New SqlClient.SqlParameter("@LocalValue", SqlDbType.Decimal)
        Dim sqlParameter_Description As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

        Dim sSQLStoredProcedure As String = "Finproc_Trx_CashFlow_SubgroupInfo_DetailInsert"

        Try
            pf_SaveDetailDispEx = True

            With dtblTable
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        sqlParameter_Fin_Entity_Main_Code.Value = sFinCode

                        sqlParameter_Fin_COA_Code.Value = .Rows(i)("Fin_COA_Code")

                        sqlParameter_TBAmount.Value = clsExtended.IsDBNumberNull(.Rows(i)("EXAmount"))
                        sqlParameter_Rate.Value = clsExtended.IsDBNumberNull(.Rows(i)("Rate"))

                        sqlParameter_ManualRate.Value = False
                        sqlParameter_LocalValue.Value = clsExtended.IsDBNumberNull(.Rows(i)("LocalValue"))
                        sqlParameter_Description.Value = clsExtended.IsDBStrNull(.Rows(i)("Description"))

                        ' Execute Stored Procedure
                        ' *********************************************************
                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                    sSQLStoredProcedure, sqlParameter_Fin_Entity_Main_Code, _
                                    sqlParameter_Fin_COA_Code, _
                                    sqlParameter_TBAmount, sqlParameter_Rate, sqlParameter_ManualRate, sqlParameter_LocalValue, sqlParameter_Description)
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetailDispEx = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the user's group may save (blnIsSave True) or delete (False) on the
    ''' "CFDataEntryBatch" form. Any exception is reported and counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("CFDataEntryBatch", clsData.UserGroupId)

            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("CFDataEntryBatch", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Checks whether the user's group may run the batch process on the "CFDataEntryBatch" form. An
    ''' exception is reported and counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("CFDataEntryBatch", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False

        End Try
    End Function


End Class
