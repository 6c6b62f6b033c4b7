' Converts trial balance Excel workbooks into formatted output workbooks, one per company in a
' grid, and folds profit-and-loss balances into a single line on the account held in
' gRetainedEarning. gf_IntializeForm builds the grid and the batch lookup. gf_RetrieveRecord and
' gf_SaveRecordDefault load and store a batch's folders, prefix and per-company file names, and
' gf_AISelect fills file names by matching company names to files in the import folder. After
' gf_Validate passes, the caller runs gf_ConvertTB for each ticked row, which reads the TB sheet,
' validates its cells, maps codes through the COA mapping, checks that debits equal credits,
' collapses P&L rows with gf_DataPLAccToRE and writes the result with gf_ExportOutput. Failures
' show in each row's Status cell, and cell-level errors go back to an error worksheet inside the
' source workbook.
Imports FMergeControl
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

''' <summary>
''' The base class's abstract members are filled with empty overrides; the real entry points are the
''' overloads and public functions below, which take the form's controls by reference and read and
''' write the screen directly.
''' </summary>
Public Class clsTrxTBFormatPL2RE
    Inherits FMergeBusiness.clsData


    'Implement the clsTrxAdvanceTBConveter procedure
    Private pclsTrxAdvanceTBConveter As New clsTrxAdvanceTBConveter

    ''' <summary>
    ''' Supplies the Excel helpers that gf_ConvertTB relies on: building the error table, finding
    ''' the last row, deleting and re-exporting the error worksheet, and reading a sheet into a
    ''' DataSet through gf_ExcelConnection.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Builds the output dataset layout (gf_CreateTableColumn) and writes the output workbook
    ''' (gf_ExecuteExcel) for gf_ExportOutput.
    ''' </summary>
    Private pclsTrxFormatTB As New clsTrxFormatTB

    ''' <summary>
    ''' Set from the inherited TransactionYearType at the start of gf_IntializeForm.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Name of the worksheet that gf_ConvertTB deletes from the source workbook before each run and
    ''' recreates with row-level errors. The same name is quoted in the failure status text so the
    ''' user knows which sheet to open.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    'Declare global excel parameter for Export
    Private xlApp As Excel.Application
    Private xlWorkBook As Excel.Workbook
    Private xlWorkSheet As Excel.Worksheet
#Region "Base Codes"

#Region "Implements"
    ''' <summary>
    ''' These overrides exist only to satisfy the base class. The Boolean ones return False by
    ''' Visual Basic's default, and the parameterless retrieve returns Nothing; all real work is in
    ''' the overloads with parameters.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function

#End Region

    ''' <summary>
    ''' Binds the group's companies to the grid and hides their key columns. It then inserts
    ''' FileName, Progress, Status and Select at indexes 8 to 11, and the rest of the class looks
    ''' these columns up by name. It also points the batch lookup at the batch names saved for this
    ''' group and form. Any exception goes to the shared error handler, and the function returns
    ''' False by default.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            '=================datagrid=======================================================================================================
            pgTransactionYearType = TransactionYearType
            'Retrieve the record and bind
            Dim paramGroupId As New SqlParameter("@Group_Code", SqlDbType.Int)
            ' @IEntityType is always sent as 0, so which entities come back depends on how the
            ' procedure treats that value.
            Dim paramType As New SqlParameter("@IEntityType", SqlDbType.Int)
            Dim spName As String = "Finproc_M_Entity_MainSelect"

            paramGroupId.Value = GroupId
            paramType.Value = 0

            ' The grid later addresses Fin_Entity_Main_Code, Group_Code, TrxDate, Description and
            ' the other hidden columns by name, so this result must contain all of them or the
            ' column lookups throw into the catch.
            Dim ds As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, paramGroupId, paramType)
            Dim dtEntity As New DataTable

            ' The result is copied through a DataView sorted by Description and then GroupName, so
            ' companies appear alphabetically. With no result table, dtEntity stays without
            ' columns and the first column lookup below fails.
            With ds
                If .Tables.Count > 0 Then
                    dtEntity = .Tables(0).Clone
                    Dim dtDisplayCOA As New DataView(.Tables(0))
                    dtDisplayCOA.Sort = "Description, GroupName"
                    dtEntity = dtDisplayCOA.ToTable("")
                End If
            End With

            ' Clearing first removes columns added by an earlier call, so the inserts at indexes 8
            ' to 11 do not pile up when the form is initialised again.
            dgDetailEntry.Columns.Clear()

            With dgDetailEntry
                .DataSource = dtEntity
                .Refresh()
                .Columns.Item("Fin_Entity_Main_Code").Visible = False
                .Columns.Item("Group_Code").Visible = False
                .Columns.Item("TrxDate").Visible = False
                .Columns.Item("Imediate_Holding_Company_Code").Visible = False
                .Columns.Item("GroupName").Visible = False
                .Columns.Item("EntityType").Visible = False
                .Columns.Item("IsGroup").Visible = False

                .Columns.Item("Description").HeaderText = "Company"
                ' The width comes from the header of the column at index 1, not necessarily the
                ' Description header: the header length times 10, so a seven-letter header gives
                ' 70.
                .Columns.Item("Description").Width = Len(.Columns(1).HeaderText) * 10
                .Columns.Item("Description").ReadOnly = True

                ' Inserting at index 8 requires the bound table to supply at least eight columns.
                ' Each added column's width is its header length times a factor, for example "File
                ' Name" gives 9 × 25 = 225.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 25

                ' ProgressColumn cells hold the integer that gf_ConvertTB increments stage by
                ' stage. "Progress" gives a width of 8 × 15 = 120.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 15
                .Columns(9).ReadOnly = True

                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).Width = Len(.Columns.Item(10).HeaderText) * 20
                .Columns(10).ReadOnly = True

                ' Every processing method keys on this check box. A cell never ticked holds
                ' Nothing, and both CBool(Nothing) and Nothing = True evaluate to not selected.
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 7
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False

            End With

            'cboBatch Name
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' Lists each distinct BatchName once; the WhereClause below limits the list to the
                ' current group and form.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_AdvanceTBConverter_Default WITH (NOLOCK)"
                ' GroupId and the form name are embedded as quoted literals with single quotes
                ' doubled, so a form name containing O'Brien is sent as O''Brien inside the SQL.
                .WhereClause = "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND formName = '" & Replace(sFormName, "'", "''") & "'"
                .ReturnValue = "Description"
            End With

            dgDetailEntry.RowHeadersVisible = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the screen before a save, conversion or export, with sType choosing the checks.
    ''' "Save" adds the batch-name checks, and "Export" skips the import folder, prefix and
    ''' file-name checks; the export folder is checked in every case. The function returns False at
    ''' the first failure, after setting an ErrorProvider message or a cell ErrorText. Exceptions
    ''' are reported and also return False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                    ByRef txtExportLocation As DrateTix.FMerge_TextBox, ByRef txtPrefix As DrateTix.FMerge_TextBox, _
                                    ByRef btnBrowseExport As Button, ByRef btnBrowseImport As Button, ByRef sType As String) As Boolean
        Dim iRowIndex As Integer

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            ' The batch name is the key under which gf_SaveRecordDefault stores defaults, so an
            ' empty name is refused. The 250-character limit matches the size of the @BatchName
            ' parameter used when saving.
            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                If cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max250Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The two-argument overload is reused for the export folder even though its parameter
            ' is named for import. It clears the ErrorProvider again, so only the newest error is
            ' visible.
            If gf_Validate(ErrorProvider, txtExportLocation) = False Then
                gf_Validate = False
                Exit Function
            End If

            If sType <> "Export" Then
                If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                    gf_Validate = False
                    Exit Function
                End If

                If txtPrefix.Text = "" Then
                    ErrorProvider.SetError(txtPrefix, clsError.resourcesError.GetString("InvalidPrefix"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Status, progress and colour are reset for every row before selection is checked, so
            ' even a failed validation wipes the previous run's results from the grid.
            With dgvDetails
                For iRowIndex = 0 To .Rows.Count - 1
                    .Rows(iRowIndex).Cells("Status").Value = ""
                    .Rows(iRowIndex).Cells("Progress").Value = 0
                    .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.White
                Next

                ' The loop stops at the first ticked row, so the result is False only when nothing
                ' is ticked. That error is attached to row 0; an empty grid therefore throws on
                ' .Rows(0) and ends in the catch with False.
                For iRowIndex = 0 To .Rows.Count - 1
                    If CBool(.Rows(iRowIndex).Cells("Select").Value) = False Then
                        gf_Validate = False
                    Else
                        gf_Validate = True
                        Exit For
                    End If
                Next

                If gf_Validate = False Then
                    .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                    gf_Validate = False
                    Exit Function
                Else
                    .Rows(0).Cells("Select").ErrorText = ""
                End If

                ' Every ticked row needs a file name. An unset cell holds Nothing, and Nothing =
                ' "" is True in Visual Basic, so untouched cells are caught here as well.
                If sType <> "Export" Then
                    If .Rows.Count > 0 Then
                        For iRowIndex = 0 To .Rows.Count - 1
                            If CBool(.Rows(iRowIndex).Cells("Select").Value) = True Then
                                If .Rows(iRowIndex).Cells("FileName").Value = "" Then
                                    .Rows(iRowIndex).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                    gf_Validate = False
                                    Exit Function
                                Else
                                    .Rows(iRowIndex).Cells("FileName").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Requires a non-blank path that clsExtended.CheckFolderExists accepts; it serves both the
    ''' import and the export folder. Focus moves to the text box only in the blank case.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim() = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If
            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the stored defaults of the batch named in cboBatch for this group and form, inside
    ''' one transaction. Existing rows are deleted first; then, unless bDelete is True, one row per
    ''' ticked company is inserted with the folders, the prefix and that row's file name. Passing
    ''' bDelete = True therefore just deletes the batch. An audit-trail failure rolls back and
    ''' returns False, and any exception rolls back, is reported and returns False.
    ''' </summary>
    Public Function gf_SaveRecordDefault(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtExportLocation As DrateTix.FMerge_TextBox, _
                                ByRef txtPrefix As DrateTix.FMerge_TextBox, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Try
            'declare sqlparameter
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramFin_Period_Code As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim paramDirectory As New SqlParameter("@ImportDirectory", SqlDbType.NVarChar, 350)
            Dim paramExportDirectory As New SqlParameter("@ExportDirectory", SqlDbType.NVarChar, 350)
            Dim paramStartRow As New SqlParameter("@StartRow", SqlDbType.Int)
            Dim paramAccountCode As New SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            Dim paramAccountDesc As New SqlParameter("@AccDefaultDescription", SqlDbType.NVarChar, 50)
            Dim paramDebit As New SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            Dim paramCredit As New SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            Dim paramPrefix As New SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            Dim paramFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 350)
            Dim paramIsIgnoreMissingWorksheet As New SqlParameter("@IsIgnoreMissingWorksheet", SqlDbType.Bit)
            Dim paramRoundDiffCode As New SqlParameter("@RoundingDiffCode", SqlDbType.NVarChar)
            Dim paramMinThreshold As New SqlParameter("@MinThres", SqlDbType.Decimal)
            Dim paramMaxThreshold As New SqlParameter("@MaxThres", SqlDbType.Decimal)
            Dim paramFormName As New SqlParameter("@formName", SqlDbType.NVarChar, 100)


            Dim spName As String
            ' The delete runs even when saving, so re-saving a batch drops companies that are no
            ' longer ticked instead of leaving their old rows behind.
            spName = "Finproc_Trx_AdvanceTBConverter_DefaultDelete"

            clsConnection.gf_BeginTrans()

            paramGroupCode.Value = GroupId
            paramBatchName.Value = cboBatch.Text
            paramFormName.Value = sFormName
            'Audit trial
            If pclsTrxAdvanceTBConveter.gf_RetrieveDeleteRecord(cboBatch.Text, sFormName) = 1 Then
                ' A delete audit entry is written only when gf_RetrieveDeleteRecord returns 1 for
                ' this batch and form, so saving a brand-new batch logs no delete.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, spName, paramGroupCode, paramBatchName, paramFormName)

            ' One insert audit entry is written per batch, before the per-company inserts.
            If bDelete = False Then
                'Audit trial
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                spName = "Finproc_Trx_AdvanceTBConverter_DefaultInsert"
                'Fixed parameter
                paramFin_Period_Code.Value = 0 'cnt use period code
                paramDirectory.Value = txtImportLocation.Text
                paramExportDirectory.Value = txtExportLocation.Text
                paramStartRow.Value = 0
                paramAccountCode.Value = ""
                paramAccountDesc.Value = ""
                paramDebit.Value = ""
                paramCredit.Value = ""
                paramIsIgnoreMissingWorksheet.Value = False
                paramPrefix.Value = txtPrefix.Text
                paramMinThreshold.Value = 0
                paramMaxThreshold.Value = 0
                paramRoundDiffCode.Value = ""

                ' The same parameter objects serve every ticked row, with only the company code
                ' and file name changing. Rows whose Select value is Nothing or False are skipped.
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRowNo As Integer = 0 To .Rows.Count - 1
                            If .Rows(iRowNo).Cells("Select").Value = True Then
                                paramEntityCode.Value = .Rows(iRowNo).Cells("Fin_Entity_Main_Code").Value
                                paramFileName.Value = .Rows(iRowNo).Cells("FileName").Value


                                ' Each call inserts one company row of the batch inside the open
                                ' transaction.
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, spName, paramGroupCode, paramBatchName, paramEntityCode, paramFin_Period_Code, paramDirectory, _
                                                          paramExportDirectory, paramStartRow, paramAccountCode, paramAccountDesc, paramDebit, paramCredit, _
                                                          paramPrefix, paramFileName, paramIsIgnoreMissingWorksheet, paramRoundDiffCode, paramMinThreshold, _
                                                          paramMaxThreshold, paramFormName)
                            End If
                        Next
                    End If
                End With
            End If

            ' The commit comes after all inserts, so a failure on any row also rolls back the
            ' delete, and the batch's earlier defaults survive.
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the saved defaults of the batch in cboBatch onto the screen. With bIsValidatedData
    ''' True, it only reports whether the batch has stored rows. Otherwise it fills the folder and
    ''' prefix boxes from the first stored row, ticks each company with a stored row, copies that
    ''' row's file name and hides unticked rows. bBatchValidate ends True when the batch exists and
    ''' False when it does not. Outside the validate mode the return value is never set, so it is
    ''' False, and exceptions are dropped without a message.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef chkAll As CheckBox, _
                                      ByRef txtExportLocation As DrateTix.FMerge_TextBox, ByRef txtPrefix As DrateTix.FMerge_TextBox, _
                                      ByRef sformName As String, ByRef bBatchValidate As Boolean, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim paramGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim paramFormName As New SqlParameter("@formName", SqlDbType.NVarChar, 100)

            Dim spName As String
            spName = "Finproc_Trx_AdvanceTBConverter_DefaultSelect"

            'retrieve data from Trx_AdvanceTBConverter_Default
            paramGroupCode.Value = GroupId
            paramBatchName.Value = cboBatch.Text
            paramFormName.Value = sformName
            ' Each stored row repeats the batch-level fields (name, folders, prefix) alongside its
            ' company code and file name, so row 0 is enough to fill the header boxes.
            Dim dsAdvanceTBDefault As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, paramGroupCode, paramBatchName, paramFormName)
            Dim dtblAdvanceTBDefault As DataTable
            Dim drSelected() As DataRow

            ' In this mode no control is changed; only the row count matters.
            If bIsValidatedData = True Then
                If dsAdvanceTBDefault.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecord = True
                Else
                    gf_RetrieveRecord = False
                End If
                Exit Function
            End If


            If dsAdvanceTBDefault.Tables(0).Rows.Count > 0 Then
                dtblAdvanceTBDefault = dsAdvanceTBDefault.Tables(0)
                ' chkShowAll is optional; when one is passed it is unticked together with chkAll
                ' before rows are hidden.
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

            With dgvDetail
                If .Rows.Count > 0 Then
                    ' When the batch has no stored rows, the grid keeps its current file names and
                    ' ticks, and no row is hidden below.
                    If dsAdvanceTBDefault.Tables(0).Rows.Count > 0 Then 'If no record then didnt load the screen
                        cboBatch.Text = dsAdvanceTBDefault.Tables(0).Rows(0)("BatchName").ToString
                        txtImportLocation.Text = dsAdvanceTBDefault.Tables(0).Rows(0)("ImportDirectory").ToString
                        txtExportLocation.Text = dsAdvanceTBDefault.Tables(0).Rows(0)("ExportDirectory").ToString
                        txtPrefix.Text = dsAdvanceTBDefault.Tables(0).Rows(0)("Prefix").ToString

                        For iCtr As Integer = 0 To .Rows.Count - 1
                            ' The filter is numeric, for example EntityCode=15, built from the
                            ' grid row's company code. Only the first matching stored row supplies
                            ' the file name.
                            drSelected = dsAdvanceTBDefault.Tables(0).Select("EntityCode=" & .Rows(iCtr).Cells("Fin_Entity_Main_Code").Value & "")
                            If drSelected.Length > 0 Then
                                .Rows(iCtr).Cells("FileName").Value = drSelected(0).Item("FileName").ToString
                                .Rows(iCtr).Cells("Select").Value = True
                            Else
                                .Rows(iCtr).Cells("FileName").Value = ""
                                .Rows(iCtr).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If

                ' Hiding runs after ticking, so the grid ends up showing only the companies saved
                ' in the batch.
                If dsAdvanceTBDefault.Tables(0).Rows.Count > 0 Then
                    For iRowNo As Integer = 0 To dgvDetail.RowCount - 1
                        If dgvDetail.Rows(iRowNo).Cells("Select").Value = False Then
                            dgvDetail.Rows(iRowNo).Visible = False
                        Else
                            dgvDetail.Rows(iRowNo).Visible = True
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Converts the workbook of grid row intRow and reports each stage in that row's Status and
    ''' Progress cells, calling Application.DoEvents so the grid repaints between stages. It returns
    ''' False if the row is not ticked, at the first failing check (yellow status), or on an
    ''' exception (the message becomes the status). It returns True once the output is written
    ''' (green status, progress 100). The progress steps add 10, 10, 10, 20, 30, 2, 2 and 4, for 88
    ''' before the final jump to 100.
    ''' </summary>
    Public Function gf_ConvertTB(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strDirectory As String, ByRef sExportDirectory As String, _
                                                    ByRef sPrefix As String, ByRef intRow As Integer, ByRef sFormName As String) As Boolean
        Try
            'Check whether user tick the checkbox
            With dgvDetail
                If CBool(.Rows(intRow).Cells("Select").Value) = False Then
                    Return False
                End If
            End With

            ' From here the result stays True unless a later step returns False.
            gf_ConvertTB = True

            'declare
            Dim txtImportFilePath As New DrateTix.FMerge_TextBox
            Dim dsTrialBalance As New DataSet
            Dim dtblTB As New DataTable
            Dim dtblEr As New DataTable
            Dim sImportFile As String
            Dim sEntityCode As String
            Dim sEntity As String
            Dim iLastRow As Integer
            Dim iTBRowCnt As Integer
            Dim xlApp As Excel.Application
            Dim xlWorkBook As Excel.Workbook
            Dim xlWorkSheet As Excel.Worksheet
            Dim bSheetExists As Boolean

            With dgvDetail
                'Show the User is processing to which file
                .Rows(intRow).Cells("Status").Value = "Initialize data.."
                Application.DoEvents()

                ' The grid's file name is joined to strDirectory with a backslash; the text box
                ' object only carries the path string.
                sImportFile = .Rows(intRow).Cells("FileName").Value
                txtImportFilePath.Text = strDirectory & "\" & sImportFile
                sEntityCode = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                sEntity = .Rows(intRow).Cells("Description").Value

                'build TB excel data
                pclsAutomationCOA.gf_BuildDatatable(dtblTB, "Error")

                'Building the Datatable for Importing action
                gf_BuildImportDataTable(dtblEr)

                ' From here dtblTB is the error list, whose ColumnIndex, RowCode and ErrorMsg
                ' columns are filled by ps_ImportTBExcelValidation. dtblEr, built by
                ' gf_BuildImportDataTable, collects the accepted trial balance rows that every
                ' later step works on.
                .Rows(intRow).Cells("Status").Value = "Accessing Excel File.."
                .Rows(intRow).Cells("Progress").Value += 10
                Application.DoEvents()

                iLastRow = 0
                ' ".xls" is appended only when the path contains ".xls" nowhere, ignoring case. So
                ' "Alpha" becomes "Alpha.xls", while "Alpha.xlsx" already contains ".xls" and is
                ' left unchanged.
                iLastRow = txtImportFilePath.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
                If iLastRow = -1 Then
                    txtImportFilePath.Text &= ".xls"
                End If

                Dim sKilledExcel As String
                sKilledExcel = ""
                ' When clsExtended reports the file as open, the text it places in sKilledExcel
                ' becomes the status and this row stops before Excel is started.
                If clsExtended.gf_ValidateExcelFileIsOpen(txtImportFilePath.Text, sKilledExcel) = False Then
                    .Rows(intRow).Cells("Status").Value = sKilledExcel
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                bSheetExists = False
                ' IgnoreRemoteRequests stops this Excel instance from answering DDE requests from
                ' other programs while the workbook is open.
                xlApp = New Excel.ApplicationClass
                xlApp.IgnoreRemoteRequests = True
                xlWorkBook = xlApp.Workbooks.Open(txtImportFilePath.Text)

                ' Sheet names are compared in lowercase, so TB, Tb and tb all count. The loop
                ' exits with xlWorkSheet on the match, which is the sheet later passed to
                ' gf_FindLastRow.
                For Each xlWorkSheet In xlWorkBook.Worksheets
                    If xlWorkSheet.Name.ToLower = "tb" Then
                        bSheetExists = True
                        Exit For
                    End If
                Next

                If bSheetExists = False Then
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                    ' Every exit after the workbook is opened shuts Excel down through
                    ' gf_KillExcelProcess with both the application and the workbook.
                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                    Return False
                End If


                'Trial Balance conversion validation
                If gf_TBValidation(sEntityCode) = False Then
                    ' Reached when gf_TBValidation finds an imported account of this company
                    ' mapped to an empty Fin_COA_Code; the row stops before any sheet data is
                    ' read.
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAMapAccMissErr")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                    Return False
                End If

                ' The last used row of the TB sheet is taken while the workbook is open, and it is
                ' then passed to gf_ExcelConnection as the limit of the read.
                iLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, "TB")

                'Delete the error list sheet in TB excel file
                pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorkSheet, txtImportFilePath.Text, strErrorWsNme)

                ' The old error worksheet has just been removed, and Excel is shut down here so
                ' that no Excel instance from this method is still running when the sheet is read
                ' again as data.
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

                .Rows(intRow).Cells("Status").Value = "Retrieve TB Excel file Data"
                .Rows(intRow).Cells("Progress").Value += 10
                Application.DoEvents()

                ' Reads "TB$" with iLastRow and "D" as limits. If the read reports failure, the
                ' column-name check is skipped, and the dataset is then judged by the row count
                ' below.
                If pclsAutomationCOA.gf_ExcelConnection(txtImportFilePath.Text, "TB$", dsTrialBalance, iLastRow, "D") Then
                    'Verify the Excel FullAccCode column name 
                    If gf_ValidateExcelTBColumnName(dsTrialBalance) = False Then
                        .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If

                .Rows(intRow).Cells("Status").Value = "Validate TB excel file data"
                Application.DoEvents()

                ' Only the count is kept; a dataset without tables counts as zero rows and stops
                ' with the NoData message.
                iTBRowCnt = 0
                With dsTrialBalance
                    If .Tables.Count > 0 Then
                        Dim dtblTBData As DataTable = dsTrialBalance.Tables(0)
                        iTBRowCnt = dtblTBData.Rows.Count
                        dtblTBData = Nothing
                    End If
                End With

                ' An empty sheet, or a read that produced no rows, ends the row here.
                If iTBRowCnt = 0 Then
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                .Rows(intRow).Cells("Status").Value = "Processing Excel File.."
                .Rows(intRow).Cells("Progress").Value += 10
                Application.DoEvents()

                ' First pass: cell contents only. Logged errors are written into the source file's
                ' error worksheet, and the row stops in the check that follows if any were logged.
                If pf_ImportTBExcelValidation(dsTrialBalance, dtblTB) = False Then
                    'Export the error worksheet to Tb excel file 
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(txtImportFilePath.Text, dtblTB, "TB", strErrorWsNme, True)
                End If

                .Rows(intRow).Cells("Progress").Value += 20
                Application.DoEvents()

                'if got error stop processing and teminate the tb excel file
                If dtblTB.Rows.Count > 0 Then
                    .Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
                'Clear ers Table
                dtblTB.Rows.Clear()

                ' Second pass: matches each code and description against the COA mapping. The
                ' error table was cleared just before this, so only mapping errors are exported
                ' here; matched rows fill dtblEr.
                If gf_ValidatedTBExcel(dsTrialBalance, dtblTB, dtblEr, sEntityCode, sEntity) = False Then
                    'Export the error worksheet to Tb excel file 
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(txtImportFilePath.Text, dtblTB, "TB", strErrorWsNme, True)
                End If

                .Rows(intRow).Cells("Progress").Value += 30
                Application.DoEvents()

                'if got error stop processing and teminate the tb excel file
                If dtblTB.Rows.Count > 0 Then
                    .Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                .Rows(intRow).Cells("Progress").Value += 2
                Application.DoEvents()

                'if validation is success
                'clear the gdtblTB for the 1st & 2nd import both can use without error
                dtblTB.Rows.Clear()
                ' The balance check looks only at the matched rows in dtblEr; the cleared error
                ' table is not used by it.
                If gf_ValidatedImportTBBalance(dtblEr) = False Then
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBConvNotBal") & " "
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                .Rows(intRow).Cells("Progress").Value += 2
                Application.DoEvents()

                .Rows(intRow).Cells("Status").Value = "Final preparation TB excel file"
                Application.DoEvents()
                ' Collapses the P&L rows into one line on the retained-earnings account. Spaces
                ' are stripped from codes only after this step.
                If gf_DataPLAccToRE(dtblEr, sEntityCode) = False Then
                    .Rows(intRow).Cells("Status").Value = "Converting failed. Error assign PL Item to Acc Profit"
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
                'trancate the code with space for code
                gf_TrancateCodeSpace(dtblEr)

                .Rows(intRow).Cells("Progress").Value += 4
                Application.DoEvents()

                'Export to carry forward excel file
                .Rows(intRow).Cells("Status").Value = "Convert TB excel file"
                Application.DoEvents()
                ' The audit entry records the source path, export folder and company before
                ' anything is written. If it fails, the row stops with its status still reading
                ' "Convert TB excel file".
                If clsExtended.gf_AuditTrialInsert(sFormName, "", strDirectory & "\" & sImportFile, sExportDirectory, "", "", "", "", .Rows(intRow).Cells("Description").Value, "", _
                                                "", "", "", "", "Process", False, "") = False Then
                    Return False
                End If

                Dim strMsg As String = ""
                ' strMsg is filled only when the workbook writer throws. A formatting failure
                ' leaves it empty, so the generic message is shown instead.
                If gf_ExportOutput(dtblEr, sExportDirectory, sImportFile, sPrefix, dgvDetail, intRow, strMsg) = False Then
                    .Rows(intRow).Cells("Status").Value = IIf(strMsg <> "", strMsg, "Convert TB excel file failed. Error on export excel file")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If


                ' Completion sets progress to 100 over the 88 accumulated in stages and colours
                ' the status green.
                .Rows(intRow).Cells("Status").Value = "Completed"
                .Rows(intRow).Cells("Progress").Value = 100
                .Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            End With
        Catch ex As Exception
            ' Any unexpected exception ends this row, with the exception text as its status.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Defines the table that gf_ValidatedTBExcel fills and that gf_DataPLAccToRE,
    ''' gf_TrancateCodeSpace and gf_ExportOutput read. Debit and Credit are Double so that Compute
    ''' SUM and Math.Round work on them; codes are kept as strings. Calling it on a table that
    ''' already has these columns throws a duplicate-column error.
    ''' </summary>
    Public Sub gf_BuildImportDataTable(ByRef dtblTB As DataTable)
        With dtblTB
            .Columns.Add("AccSource", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("COA_LevelOne_Code", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("Debit", GetType(Double))
            .Columns.Add("Credit", GetType(Double))
        End With
    End Sub

    ''' <summary>
    ''' Returns False when the imported TB records of this group and company include an account
    ''' whose COA mapping has Fin_COA_Code 0 or NULL, and True when none do. gf_ConvertTB treats
    ''' False as unmapped accounts and stops the row. A query exception also yields False.
    ''' </summary>
    Private Function gf_TBValidation(ByRef sEntityCode As String) As Boolean
        Try
            'For gf_TBValidation = True means cannot convert
            'For gf_TBValidation = False means could convert.
            Dim dsTB As DataSet
            Dim sSQLString As String
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar, 50)
            gf_TBValidation = True

            sSQLString = "SELECT A.AccSource, A.Description FROM Trx_COAImport_TB A WITH (NOLOCK)" & _
                        " INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                        "     A.AccSource = B.AccSource AND A.EntityCode = B.EntityCode" & _
                        " WHERE A.GroupCode= @GroupCode AND B.GroupCode=@GroupCode AND " & _
                        "      A.EntityCode= @EntityCode AND B.EntityCode=@EntityCode AND " & _
                        "      (B.Fin_COA_Code=0 OR B.Fin_COA_Code IS NULL)"
            ' GroupId is sent as text to match the NVarChar parameters, and a Nothing company code
            ' is sent as an empty string.
            paramGroupCode.Value = CStr(GroupId)
            paramEntityCode.Value = If(sEntityCode, "")

            dsTB = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLString, paramGroupCode, paramEntityCode)

            With dsTB
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_TBValidation = False
                        End If
                    End With
                End If
            End With

            Return gf_TBValidation
        Catch ex As Exception
            gf_TBValidation = False
        End Try

    End Function
    ''' <summary>
    ''' Requires the first four columns, in order, to be headed Code, Description, Debit and Credit,
    ''' ignoring case. Each matching column is renamed to that exact spelling so the later lookups
    ''' by name agree. All four are checked even after a mismatch. A sheet with fewer than four
    ''' columns throws on the index, and the catch returns False.
    ''' </summary>
    Public Function gf_ValidateExcelTBColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelTBColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    'Format column to check
                    With .Tables(0)
                        'Check whether the column is exists or not...
                        If Not .Columns(0).Caption.ToString.ToLower = "code" Then
                            gf_ValidateExcelTBColumnName = False
                        Else
                            .Columns(0).ColumnName = "Code"
                        End If
                        If Not .Columns(1).Caption.ToString.ToLower = "description" Then
                            gf_ValidateExcelTBColumnName = False
                        Else
                            .Columns(1).ColumnName = "Description"
                        End If
                        If Not .Columns(2).Caption.ToString.ToLower = "debit" Then
                            gf_ValidateExcelTBColumnName = False
                        Else
                            .Columns(2).ColumnName = "Debit"
                        End If
                        If Not .Columns(3).Caption.ToString.ToLower = "credit" Then
                            gf_ValidateExcelTBColumnName = False
                        Else
                            .Columns(3).ColumnName = "Credit"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelTBColumnName = False
        End Try

    End Function
    ''' <summary>
    ''' Checks every sheet row and logs each problem through ps_ImportTBExcelValidation with its
    ''' Excel column letter (A to D) and a 1-based data row number. It returns False when anything
    ''' was logged or on an exception. Code must be present and at most 20 characters. Only when it
    ''' is are Description (present, at most 100 characters), Debit and Credit checked. Amounts may
    ''' be blank, but non-blank ones must be numeric and below 10,000,000,000,000.
    ''' </summary>
    Public Function pf_ImportTBExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        Try
            pf_ImportTBExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    'Format column to check
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Check whether the column is exists or not...
                            For Hrow As Integer = 0 To .Rows.Count - 1
                                Dim blnNoError As Boolean
                                blnNoError = True
                                'Code
                                If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Code")).Length = 0 Then
                                    ' Row numbers count data rows from 1, so the first row under
                                    ' the header is reported as row 1.
                                    ps_ImportTBExcelValidation(tblErrorLog, "A", Hrow + 1, 0, "Code")
                                    pf_ImportTBExcelValidation = False
                                    blnNoError = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Code")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Code")).Length > 20 Then
                                        ps_ImportTBExcelValidation(tblErrorLog, "A", Hrow + 1, 1, "20")
                                        pf_ImportTBExcelValidation = False
                                        blnNoError = False
                                    End If
                                End If
                                'Description
                                If blnNoError = True Then
                                    ' Reached only when Code passed both checks; a bad code
                                    ' suppresses every other check on that row.
                                    If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Description")).Length = 0 Then
                                        ps_ImportTBExcelValidation(tblErrorLog, "B", Hrow + 1, 0, "Description")
                                        pf_ImportTBExcelValidation = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Description")) <> "" Then
                                        If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Description")).Length > 100 Then
                                            ps_ImportTBExcelValidation(tblErrorLog, "B", Hrow + 1, 1, "100")
                                            pf_ImportTBExcelValidation = False
                                        End If
                                    End If
                                    'Debit
                                    If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Debit")) <> "" Then
                                        ' A non-numeric Debit clears blnNoError. That skips the
                                        ' Debit size check and also the Credit size check on the
                                        ' same row, while the Credit numeric check still runs.
                                        If Not IsNumeric(.Rows(Hrow).Item("Debit")) Then
                                            ps_ImportTBExcelValidation(tblErrorLog, "C", Hrow + 1, 2, "")
                                            pf_ImportTBExcelValidation = False
                                            blnNoError = False
                                        End If
                                        If blnNoError = True Then
                                            'Limit values for transaction Amount
                                            If CDbl(clsExtended.IsDBStrNull(.Rows(Hrow).Item("Debit"))) >= 10000000000000.0 Then
                                                ' The limit is 10^13. 9,999,999,999,999.99 passes,
                                                ' while 10,000,000,000,000 is logged as type 3.
                                                ps_ImportTBExcelValidation(tblErrorLog, "C", Hrow + 1, 3, "")
                                                pf_ImportTBExcelValidation = False
                                            End If
                                        End If
                                    End If
                                    'Credit
                                    If clsExtended.IsDBStrNull(.Rows(Hrow).Item("Credit")) <> "" Then
                                        If Not IsNumeric(.Rows(Hrow).Item("Credit")) Then
                                            ps_ImportTBExcelValidation(tblErrorLog, "D", Hrow + 1, 2, "")
                                            pf_ImportTBExcelValidation = False
                                            blnNoError = False
                                        End If
                                        If blnNoError = True Then
                                            'limit values for transaction amount
                                            If CDbl(clsExtended.IsDBStrNull(.Rows(Hrow).Item("Credit"))) >= 10000000000000.0 Then
                                                ps_ImportTBExcelValidation(tblErrorLog, "D", Hrow + 1, 3, "")
                                                pf_ImportTBExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportTBExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one error row holding the column letter, the row number and a message chosen by
    ''' iErrorType. For example, type 0 with "Code" gives "Code is missing", and type 1 with "20"
    ''' gives "Maximum number of characters is 20". Values outside 0 to 4 leave the message empty.
    ''' The table must already have ColumnIndex, RowCode and ErrorMsg columns. Exceptions are
    ''' swallowed, which can leave a partly filled row.
    ''' </summary>
    Private Sub ps_ImportTBExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, _
                                      ByRef iErrorType As String, ByRef sErrorMsgPassIn As String)
        'Purpose : Insert Error info into table.
        Dim tblFileData As DataTable
        Dim iNewRow As Integer
        Dim StrError As String
        Try
            tblFileData = tblErrorLog
            tblFileData.Rows.Add()
            ' The row just added is addressed as the last index of the table.
            iNewRow = tblErrorLog.Rows.Count - 1

            tblFileData.Rows(iNewRow)("ColumnIndex") = sColumnIndex
            tblFileData.Rows(iNewRow)("RowCode") = sRowCode

            StrError = ""

            ' Callers pass numbers into these String parameters; Visual Basic converts the string
            ' back to a number when comparing it with the integer cases.
            Select Case iErrorType
                Case 0
                    '0 - If empty then error
                    StrError = sErrorMsgPassIn & " is missing"
                Case 1
                    '1 - Maximum length error message 
                    StrError = "Maximum number of characters is " & sErrorMsgPassIn
                Case 2
                    '2 - Numeric validate error message  "Only numbers are only allowed"
                    StrError = "This field must be numeric"
                Case 3
                    '3 - value too large
                    StrError = "Invalid Value,Please enter value less than 13 digits"
                Case 4
                    '4 - code or description not found in COA mapping
                    StrError = "Code or description does not exist in COA Mapping, or code and description does not match"
            End Select

            tblFileData.Rows(iNewRow)("ErrorMsg") = StrError
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads all COA mappings for this group and company once, joined through the four COA levels,
    ''' into a local table. It then looks up each sheet row by trimmed code and description. Matched
    ''' rows go to tblTable with the mapped codes, the level-four description and amounts rounded to
    ''' two places. Unmatched rows log a type 4 error in tblErrorLog against column A. gf_ConvertTB
    ''' passes its error list as tblErrorLog and dtblEr as tblTable. Returns False when any row
    ''' failed, or on an exception, which is reported without interrupting the user.
    ''' </summary>
    Public Function gf_ValidatedTBExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef tblTable As DataTable, ByRef sEntityCode As String, ByRef sEntity As String) As Boolean
        'purpose check is there account code correct, description same and code from TB excel is exit in COA map SQL table
        Try
            gf_ValidatedTBExcel = True
            Dim tblValidationCOAMap As DataTable
            Dim sSQLSelect As String = ""
            Dim newRow As DataRow
            Dim sCode As String
            Dim sDescription As String
            Dim sFinCOACode As String
            Dim sCOALevelOneCode As String
            Dim sCOACode As String
            Dim sLevel4 As String
            Dim dsCOAMap As New DataSet
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar, 50)

            ' The local copy stores every field as String, so the lookup in gf_ValidatedCOAMap
            ' compares text.
            tblValidationCOAMap = New DataTable

            With tblValidationCOAMap
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("AccSourceDesc", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_LevelOne_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            With lExcelDataset
                If .Tables.Count > 0 Then
                    'Format column to check
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Check the import TB mapping is exists or not 
                            sSQLSelect = "SELECT A.AccSource, B.Description AS AccSourceDesc, A.Fin_COA_Code, COA_LevelOne_Code, " & _
                                         "       COA_Code, C.Description" & _
                                         " FROM Trx_COAMap A WITH (NOLOCK)" & _
                                         " INNER JOIN Trx_COAImport_TB B WITH (NOLOCK) ON " & _
                                         "     A.EntityCode = B.EntityCode AND A.AccSource = B.AccSource" & _
                                         "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_COA_Code = C.Fin_COA_Code" & _
                                         "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON C.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code" & _
                                         "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code" & _
                                         "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code" & _
                                         " WHERE A.GroupCode = @GroupCode AND A.EntityCode = @EntityCode"
                            paramGroupCode.Value = CStr(GroupId)
                            paramEntityCode.Value = If(sEntityCode, "")

                            dsCOAMap = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLSelect, paramGroupCode, paramEntityCode)

                            If dsCOAMap.Tables.Count > 0 Then
                                With dsCOAMap.Tables(0)
                                    If .Rows.Count > 0 Then
                                        For iCtr As Integer = 0 To .Rows.Count - 1
                                            newRow = tblValidationCOAMap.NewRow
                                            newRow("AccSource") = .Rows(iCtr)("AccSource")
                                            newRow("AccSourceDesc") = .Rows(iCtr)("AccSourceDesc")
                                            newRow("Fin_COA_Code") = .Rows(iCtr)("Fin_COA_Code")
                                            newRow("COA_LevelOne_Code") = .Rows(iCtr)("COA_LevelOne_Code")
                                            newRow("COA_Code") = .Rows(iCtr)("COA_Code")
                                            newRow("Description") = .Rows(iCtr)("Description")
                                            tblValidationCOAMap.Rows.Add(newRow)
                                        Next
                                    End If
                                End With
                            End If

                            ' pf_ImportTBExcelValidation has already stopped the conversion on any
                            ' empty Code or Description, so Trim receives real values here.
                            For iImpRow As Integer = 0 To .Rows.Count - 1
                                Dim blnNoErr As Boolean = True
                                sCode = ""
                                sDescription = ""
                                sFinCOACode = ""
                                sCOALevelOneCode = ""
                                sCOACode = ""
                                sLevel4 = ""

                                'Code
                                sCode = Trim(.Rows(iImpRow)("Code"))
                                sDescription = Trim(.Rows(iImpRow)("Description"))
                                If gf_ValidatedCOAMap(tblValidationCOAMap, sCode, sDescription, sFinCOACode, sCOALevelOneCode, sCOACode, sLevel4) = False Then
                                    ps_ImportTBExcelValidation(tblErrorLog, "A", (iImpRow + 1), 4, "")
                                    gf_ValidatedTBExcel = False
                                    blnNoErr = False
                                End If

                                If blnNoErr = True Then
                                    'AccSource
                                    newRow = tblTable.NewRow
                                    newRow("AccSource") = sCode
                                    newRow("Description") = sDescription
                                    newRow("COA_LevelOne_Code") = sCOALevelOneCode
                                    newRow("Fin_COA_Code") = sFinCOACode
                                    newRow("COA_Code") = sCOACode
                                    newRow("Level4") = sLevel4
                                    ' The amount from clsExtended.IsDBNumberNull is rounded to two
                                    ' places, so 1234.567 is stored as 1234.57.
                                    newRow("Debit") = Math.Round(clsExtended.IsDBNumberNull(.Rows(iImpRow)("Debit")), 2)
                                    newRow("Credit") = Math.Round(clsExtended.IsDBNumberNull(.Rows(iImpRow)("Credit")), 2)
                                    tblTable.Rows.Add(newRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedTBExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the first mapping row whose AccSource and AccSourceDesc both equal the given code and
    ''' description. It returns that row's Fin_COA_Code, level-one code, COA code and level-four
    ''' description through the ByRef arguments. For an empty table, no match or an exception, it
    ''' returns False and leaves those arguments unchanged.
    ''' </summary>
    Private Function gf_ValidatedCOAMap(ByRef dtblCOAMap As DataTable, ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String, _
                                       ByRef sCOALevelOneCode As String, ByRef sCOACode As String, ByRef sLevel4 As String) As Boolean
        Try
            gf_ValidatedCOAMap = False
            Dim txCode As String
            Dim txDesc As String
            Dim dr() As DataRow
            txCode = sCode
            ' Quotes are doubled for the DataTable.Select literal, so a description of Director's
            ' Fee is searched as 'Director''s Fee'.
            txCode = txCode.Replace("'", "''")
            txDesc = sDesc
            txDesc = txDesc.Replace("'", "''")

            If dtblCOAMap.Rows.Count > 0 Then
                dr = dtblCOAMap.Select("AccSource = '" & txCode & "' AND " & _
                                     "AccSourceDesc = '" & txDesc & "'")

                If dr.Length > 0 Then
                    sFinCode = dr(0)("Fin_COA_Code")
                    sCOALevelOneCode = dr(0)("COA_LevelOne_Code")
                    sCOACode = dr(0)("COA_Code")
                    sLevel4 = dr(0)("Description")
                    gf_ValidatedCOAMap = True
                End If
            End If

        Catch ex As Exception
            gf_ValidatedCOAMap = False
        End Try
    End Function

    ''' <summary>
    ''' Sums Debit and Credit with DataTable.Compute and compares the totals rounded to two places.
    ''' So 100.004 against 100.001 counts as balanced (both 100.00), while 100.01 against 100.00
    ''' does not. An empty table makes Compute return DBNull; the conversion to Double then throws,
    ''' and the catch reports it and returns False.
    ''' </summary>
    Private Function gf_ValidatedImportTBBalance(ByRef dtblTB As DataTable) As Boolean
        'purpose check Trial Balance total credit and debit same or else show error. 
        Try
            gf_ValidatedImportTBBalance = True
            Dim dDebit As Double
            Dim dCredit As Double

            'get total credit and debit for Group
            dDebit = dtblTB.Compute("SUM(Debit)", "")
            dCredit = dtblTB.Compute("SUM(Credit)", "")

            If Math.Round(dDebit, 2) <> Math.Round(dCredit, 2) Then
                gf_ValidatedImportTBBalance = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportTBBalance = False
        End Try
    End Function


    ''' <summary>
    ''' Removes rows whose level-one code is above 59 or equal to 52, and level-51 rows other than
    ''' the gRetainedEarning account, adding each one's Debit minus Credit to a running total. A
    ''' non-zero total is put back as one new row carrying the mapping of the gRetainedEarning
    ''' account: a positive total as a debit, a negative one as a credit. Example: removed rows with
    ''' debits of 500 and credits of 320 net to 180, added as Debit 180, Credit 0; a total of -75
    ''' becomes Debit 0, Credit 75.
    ''' </summary>
    Private Function gf_DataPLAccToRE(ByRef dtblTB As DataTable, ByRef sEntityCode As String) As Boolean
        Try
            gf_DataPLAccToRE = True
            Dim dNetAmt As Double = 0.0#, bChecker As Boolean = False, drNew As DataRow
            Dim dsCOAMap As DataSet, sAccSource As String, sDesc As String, sFinCode As String
            Dim sSQL As String = "", sCOALevelOneCode As String, sCOACode As String, sLevel4 As String

            With dtblTB
                If .Rows.Count > 0 Then
                    ' The loop runs backwards because Delete on a row added with Rows.Add removes
                    ' it from the collection at once, which would shift later indexes in a forward
                    ' loop.
                    For iRowCnt As Integer = .Rows.Count - 1 To 0 Step -1
                        bChecker = False
                        ' Level-one codes are stored as strings, and Visual Basic converts them to
                        ' numbers for these comparisons. A non-numeric code throws, and the catch
                        ' returns False.
                        If (.Rows(iRowCnt)("COA_LevelOne_Code") > 59 Or .Rows(iRowCnt)("COA_LevelOne_Code") = 52) Then
                            dNetAmt = dNetAmt + (clsExtended.IsDBNumberNull(.Rows(iRowCnt)("Debit")) - clsExtended.IsDBNumberNull(.Rows(iRowCnt)("Credit"))) 'calculate the total PL Amount
                            bChecker = True
                        End If
                        If .Rows(iRowCnt)("COA_LevelOne_Code") = 51 Then
                            If .Rows(iRowCnt)("Fin_COA_Code") <> gRetainedEarning Then
                                dNetAmt = dNetAmt + (clsExtended.IsDBNumberNull(.Rows(iRowCnt)("Debit")) - clsExtended.IsDBNumberNull(.Rows(iRowCnt)("Credit"))) 'calculate the total PL Amount
                                bChecker = True
                            End If
                        End If

                        If bChecker = True Then
                            .Rows(iRowCnt).Delete()
                        End If
                    Next
                End If
            End With

            ' A total of exactly zero adds nothing. The gRetainedEarning account's own row is
            ' never removed above, so a non-zero total adds a second row for the same account.
            If dNetAmt <> 0.0# Then
                sSQL = ""
                dsCOAMap = New DataSet
                sAccSource = "" : sDesc = "" : sFinCode = "" : sCOALevelOneCode = "" : sCOACode = "" : sLevel4 = ""

                Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
                Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar, 50)
                Dim paramRetainedEarning As New SqlParameter("@RetainedEarning", SqlDbType.NVarChar, 50)

                ' Only the first mapping row for the retained-earnings account, the one with the
                ' lowest AccSource, is used. With no mapping, the new row gets empty codes and
                ' description but still carries the amount.
                sSQL = "SELECT A.AccSource, B.Description, A.Fin_COA_Code, COA_LevelOne_Code, COA_Code, C.Description AS Level4" & _
                       " FROM Trx_COAMap A WITH (NOLOCK)" & _
                       " INNER JOIN Trx_COAImport_TB B WITH (NOLOCK) ON " & _
                       "     A.EntityCode = B.EntityCode And A.AccSource = B.AccSource" & _
                       "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_COA_Code = C.Fin_COA_Code" & _
                       "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON C.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code" & _
                       "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code" & _
                       "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code" & _
                       " WHERE A.GroupCode = @GroupCode AND A.EntityCode = @EntityCode AND " & _
                       "       A.Fin_COA_Code = @RetainedEarning ORDER BY A.AccSource"
                paramGroupCode.Value = CStr(GroupId)
                paramEntityCode.Value = If(sEntityCode, "")
                paramRetainedEarning.Value = If(gRetainedEarning, "")
                dsCOAMap = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, paramGroupCode, paramEntityCode, paramRetainedEarning)

                With dsCOAMap
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sAccSource = .Rows(0)("AccSource")
                                sDesc = .Rows(0)("Description")
                                sFinCode = .Rows(0)("Fin_COA_Code")
                                sCOALevelOneCode = .Rows(0)("COA_LevelOne_Code")
                                sCOACode = .Rows(0)("COA_Code")
                                sLevel4 = .Rows(0)("Level4")
                            End If
                        End With
                    End If
                End With

                drNew = dtblTB.NewRow
                drNew("AccSource") = sAccSource
                drNew("Description") = sDesc
                drNew("COA_LevelOne_Code") = sCOALevelOneCode
                drNew("Fin_COA_Code") = sFinCode
                drNew("COA_Code") = sCOACode
                drNew("Level4") = sLevel4

                If dNetAmt >= 0.0# Then
                    drNew("Debit") = dNetAmt
                    drNew("Credit") = 0
                Else
                    drNew("Debit") = 0
                    drNew("Credit") = dNetAmt * -1.0#
                End If

                dtblTB.Rows.Add(drNew)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_DataPLAccToRE = False
        End Try
    End Function
    ''' <summary>
    ''' Removes every space from each AccSource, so "4100 10" becomes "410010". It runs after the
    ''' COA lookup, which used the spaced code, so only the exported COA column changes.
    ''' gf_ConvertTB does not check the result.
    ''' </summary>
    Private Function gf_TrancateCodeSpace(ByRef dtblTB As DataTable) As Boolean
        Try
            gf_TrancateCodeSpace = True
            Dim sAccCode As String
            With dtblTB
                If .Rows.Count > 0 Then
                    For iRowCnt As Integer = 0 To .Rows.Count - 1
                        sAccCode = clsExtended.IsDBStrNull(.Rows(iRowCnt)("AccSource"))
                        'If space between the code remove it
                        sAccCode = sAccCode.Replace(" ", "")

                        .Rows(iRowCnt)("AccSource") = sAccCode
                    Next
                End If
            End With
        Catch ex As Exception
            gf_TrancateCodeSpace = False
        End Try
    End Function


    ''' <summary>
    ''' Writes the converted rows through pclsTrxFormatTB.gf_ExecuteExcel, then reopens that
    ''' workbook in Excel to format its TB sheet and save it. The dataset built by
    ''' gf_CreateTableColumn must contain Debit and Credit columns, and its first two columns are
    ''' renamed COA and Level4. A failure while writing sets sMsg to the open-file message; a
    ''' failure while formatting only returns False.
    ''' </summary>
    Private Function gf_ExportOutput(ByRef dtblTB As DataTable, ByRef strExportLocation As String, ByRef sFileName As String, ByRef sPrefix As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRowNo As Integer, ByRef sMsg As String) As Boolean
        Try
            gf_ExportOutput = True

            Dim dsConvert As New DataSet
            Dim newRow As DataRow

            ' The first table of dsConvert is the one filled and written; its first two columns
            ' get the names used when rows are added below.
            pclsTrxFormatTB.gf_CreateTableColumn(dsConvert)
            'Table 1
            With dsConvert
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        .Columns(0).ColumnName = "COA"
                        .Columns(1).ColumnName = "Level4"
                    End With

                End If
            End With

            'Insert the tblFormatbcy to dsConvert.table(0)- 'BCY"
            With dtblTB
                If .Rows.Count > 0 Then
                    For irowcnt As Integer = 0 To .Rows.Count - 1
                        newRow = dsConvert.Tables(0).NewRow
                        ' The output Level4 column is filled from the row's Description, which is
                        ' the name read from the TB file, not from the mapped Level4 field.
                        newRow("COA") = clsExtended.IsDBStrNull(.Rows(irowcnt)("AccSource"))
                        newRow("Level4") = clsExtended.IsDBStrNull(.Rows(irowcnt)("Description"))
                        newRow("Debit") = clsExtended.IsDBNumberNull(.Rows(irowcnt)("Debit"))
                        newRow("Credit") = clsExtended.IsDBNumberNull(.Rows(irowcnt)("Credit"))
                        'Decimal Place Rounding
                        newRow("Debit") = Math.Round(newRow("Debit"), 2)
                        newRow("Credit") = Math.Round(newRow("Credit"), 2)
                        '==================================================
                        dsConvert.Tables(0).Rows.Add(newRow)
                    Next
                End If

            End With

            'Export Length COA ExportExcel function 
            Try
                ' Any exception from the writer is taken to mean the target file is open, and
                ' formatting is not attempted.
                pclsTrxFormatTB.gf_ExecuteExcel(dsConvert, strExportLocation, sFileName, "", sPrefix, "")
            Catch ex As Exception
                sMsg = clsError.resourcesError.GetString("ExcelFileOpened")
                gf_ExportOutput = False
                Exit Function
            End Try

            Dim xlApp As Excel.Application = Nothing
            Dim xlWorkBook As Excel.Workbook = Nothing
            Try
                xlApp = New Excel.ApplicationClass
                Dim xlWorkSheet As Excel.Worksheet = New Excel.WorksheetClass
                Dim sFilePath As String = ""
                Dim iLastRow As Integer = 0
                ' ".xls" is appended only when the name contains it nowhere, the same rule as in
                ' gf_ConvertTB.
                iLastRow = sFileName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
                If iLastRow = -1 Then
                    sFileName &= ".xls"
                End If
                ' The reopened path is the folder, a backslash, the prefix, an underscore and a
                ' space, then the file name. Folder Out, prefix RE and Alpha.xls give Out\RE_
                ' Alpha.xls.
                sFilePath = strExportLocation & "\" & sPrefix & "_ " & sFileName
                xlWorkBook = xlApp.Workbooks.Open(sFilePath)

                ' The written workbook must contain a sheet named TB; otherwise this throws into
                ' the inner catch.
                xlWorkSheet = xlWorkBook.Sheets("TB")
                ' Column A gets the Text format "@". Column B is set to a width of 50 and then
                ' autofitted to its contents.
                xlWorkSheet.Columns(1).NumberFormat = "@"
                xlWorkSheet.Columns(2).ColumnWidth = 50
                xlWorkSheet.Columns(2).autofit()

                ' Rows 1 to 10000 of columns C and D first get "0.00" and then
                ' FinmergeDecimalFormat; the second assignment is the one that stays.
                xlWorkSheet.Range("C1", "C10000").NumberFormat = "0.00"
                xlWorkSheet.Range("D1", "D10000").NumberFormat = "0.00"

                xlWorkSheet.Range("C1", "C10000").NumberFormat = FinmergeDecimalFormat
                xlWorkSheet.Range("D1", "D10000").NumberFormat = FinmergeDecimalFormat

                ' Alerts are turned off so that SaveAs over the existing file does not prompt.
                xlApp.DisplayAlerts = False
                ' A workbook path containing "http" is saved in place with Save; any other path is
                ' written back to sFilePath with SaveAs.
                Dim strPath As String = xlWorkBook.Path

                'If file Come from lnk then update cannot
                If strPath.Contains("http") = False Then
                    xlWorkBook.SaveAs(sFilePath, True)
                Else
                    xlWorkBook.Save()
                End If

                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            Catch ex As Exception
                Try
                    gf_ExportOutput = False
                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                Catch ex2 As Exception
                    gf_ExportOutput = False
                End Try
            End Try

        Catch ex As Exception
            gf_ExportOutput = False
        End Try
    End Function
    ''' <summary>
    ''' Fills the FileName column by matching each company's short description against Excel file
    ''' names in the import folder. With no ticked row, every company is tried and matched rows are
    ''' ticked. With a ticked row, only ticked rows are tried, and a miss clears their file name. A
    ''' match needs the lowercased description, after
    ''' clsExtended.gs_ReplaceFileNameNotAllowSpecialChar, to appear in the lowercased file name
    ''' bounded by spaces or the ends of the name. Exceptions are dropped silently.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef ChkAll As CheckBox)
        Dim objDirInfo As System.IO.DirectoryInfo
        Dim dtExcelFile As DataTable
        Dim iRowCount As Integer
        Dim iSelRowCnt As Integer

        Try

            ErrorProvider.Clear()

            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                Exit Sub
            End If

            ' ChkAll is ticked while matching runs, and it is unticked at the end only when at
            ' least one file matched.
            ChkAll.Checked = True

            'declare local parameter
            Dim ds As DataSet
            Dim strSql As String
            Dim strGroupEntitiesTBCode As String
            Dim strGroupEntitiesTBDesc As String
            Dim fileList() As System.IO.FileInfo
            Dim fileObj As System.IO.FileInfo
            Dim strFileName As String
            Dim strExtName As String
            Dim strFileNameNoExt As String
            Dim rowSet As DataRow
            Dim dr() As DataRow
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)

            ds = New DataSet
            strSql = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK)" & _
                     " WHERE Group_Code = @GroupCode ORDER BY EntityFrontCode "
            paramGroupCode.Value = CStr(GroupId)
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, paramGroupCode)
            If ds.Tables.Count > 0 Then
                ' The method stops when the group has no companies.
                If ds.Tables(0).Rows.Count = 0 Then
                    Exit Sub
                End If
            End If

            strExtName = ""
            objDirInfo = New System.IO.DirectoryInfo(txtImportLocation.Text)

            'prepare datatable to store the file name 
            dtExcelFile = New DataTable

            With dtExcelFile
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With

            Try
                'Get data from excel file path
                fileList = objDirInfo.GetFiles("*.xls")
                ' On Windows, GetFiles("*.xls") also returns .xlsx files, because a three-letter
                ' extension in a pattern matches longer ones. The Extension test keeps them out,
                ' so the .xlsx pass below does not add them twice.
                For Each fileObj In fileList
                    If String.Equals(fileObj.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        strFileName = fileObj.Name
                        strExtName = fileObj.Extension
                        strFileNameNoExt = fileObj.Name
                        ' Replace removes the extension text wherever it occurs in the name, and
                        ' the result is lowercased to match the lowercased descriptions.
                        strFileNameNoExt = strFileNameNoExt.Replace(strExtName, "")
                        strFileNameNoExt = strFileNameNoExt.ToLower

                        rowSet = dtExcelFile.NewRow
                        rowSet.Item("FileName") = strFileName
                        rowSet.Item("ExtName") = strExtName
                        rowSet.Item("FileNameNoExt") = strFileNameNoExt
                        ' Padding with spaces makes the LIKE filters match the description only as
                        ' whole words. "Alpha Trading TB.xls" becomes " alpha trading tb ", which
                        ' the description alpha trading matches, while "alphabet.xls" does not
                        ' match alpha.
                        rowSet.Item("FileNameNoExtWithSpace") = " " & strFileNameNoExt & " "
                        rowSet.Item("FullName") = fileObj.FullName
                        rowSet.Item("Location") = txtImportLocation.Text
                        dtExcelFile.Rows.Add(rowSet)
                    End If
                Next

                'Get data from excel file path
                fileList = objDirInfo.GetFiles("*.xlsx")
                For Each fileObj In fileList
                    strFileName = fileObj.Name
                    strExtName = fileObj.Extension
                    strFileNameNoExt = fileObj.Name
                    strFileNameNoExt = strFileNameNoExt.Replace(strExtName, "")
                    strFileNameNoExt = strFileNameNoExt.ToLower

                    rowSet = dtExcelFile.NewRow
                    rowSet.Item("FileName") = strFileName
                    rowSet.Item("ExtName") = strExtName
                    rowSet.Item("FileNameNoExt") = strFileNameNoExt
                    rowSet.Item("FileNameNoExtWithSpace") = " " & strFileNameNoExt & " "
                    rowSet.Item("FullName") = fileObj.FullName
                    rowSet.Item("Location") = txtImportLocation.Text
                    dtExcelFile.Rows.Add(rowSet)
                Next

            Catch ex As Exception

            End Try

            If dtExcelFile.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            strGroupEntitiesTBCode = ""
            strGroupEntitiesTBDesc = ""

            ' iSelRowCnt only records whether any row is ticked; the loop stops at the first
            ' ticked row, so the value is 0 or 1.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRowIndex As Integer = 0 To .Rows.Count - 1
                        If .Rows(iRowIndex).Cells("Select").Value = True Then
                            iSelRowCnt = iSelRowCnt + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            iRowCount = 0
            ' In this branch, rows without a match keep whatever file name and tick they already
            ' had.
            If iSelRowCnt = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iRowIndex As Integer = 0 To .Rows.Count - 1
                            strGroupEntitiesTBCode = .Rows(iRowIndex).Cells("Fin_Entity_Main_Code").Value
                            strGroupEntitiesTBDesc = ""
                            ' Fetches the company's Short_Description from the query above by its
                            ' code; a company missing from that query is skipped.
                            dr = ds.Tables(0).Select("Fin_Entity_Main_Code = '" & strGroupEntitiesTBCode & "'")

                            If dr.Length > 0 Then
                                'Check it is match with the file name
                                'Full Match
                                strGroupEntitiesTBDesc = dr(0).Item("Short_Description")
                                clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strGroupEntitiesTBDesc)
                                strGroupEntitiesTBDesc = strGroupEntitiesTBDesc.ToLower.Replace("'", "''")

                                ' When several file names contain the description, only the first
                                ' returned by Select is used.
                                dr = dtExcelFile.Select("FileNameNoExtWithSpace LIKE '% " & strGroupEntitiesTBDesc & " %'" & _
                                                        " OR FileNameNoExtWithSpace = ' " & strGroupEntitiesTBDesc & " '" & _
                                                        " OR FileNameNoExtWithSpace LIKE '% " & strGroupEntitiesTBDesc & " '")

                                If dr.Length > 0 Then
                                    .Rows(iRowIndex).Cells("FileName").Value = dr(0).Item("FileName")
                                    .Rows(iRowIndex).Cells("Select").Value = True
                                    iRowCount = iRowCount + 1
                                End If
                            End If
                        Next
                    End If
                End With
            Else
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iRowIndex As Integer = 0 To .Rows.Count - 1

                            'Check this rows is selected or not
                            If .Rows(iRowIndex).Cells("Select").Value = True Then
                                strGroupEntitiesTBCode = .Rows(iRowIndex).Cells("Fin_Entity_Main_Code").Value
                                strGroupEntitiesTBDesc = ""
                                dr = ds.Tables(0).Select("Fin_Entity_Main_Code = '" & strGroupEntitiesTBCode & "'")

                                If dr.Length > 0 Then
                                    'Check it is match with the file name
                                    'Full Match
                                    strGroupEntitiesTBDesc = dr(0).Item("Short_Description")

                                    clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strGroupEntitiesTBDesc)
                                    strGroupEntitiesTBDesc = strGroupEntitiesTBDesc.ToLower.Replace("'", "''")

                                    dr = dtExcelFile.Select("FileNameNoExtWithSpace LIKE '% " & strGroupEntitiesTBDesc & " %'" & _
                                                            " OR FileNameNoExtWithSpace = ' " & strGroupEntitiesTBDesc & " '" & _
                                                            " OR FileNameNoExtWithSpace LIKE '% " & strGroupEntitiesTBDesc & " '")



                                    If dr.Length > 0 Then
                                        .Rows(iRowIndex).Cells("FileName").Value = dr(0).Item("FileName")
                                        iRowCount = iRowCount + 1
                                    Else
                                        .Rows(iRowIndex).Cells("FileName").Value = ""
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If

            ' When no file matched at all, the NoFileNameMatch message is shown and ChkAll stays
            ' ticked.
            If iRowCount = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

            Else
                ChkAll.Checked = False
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
