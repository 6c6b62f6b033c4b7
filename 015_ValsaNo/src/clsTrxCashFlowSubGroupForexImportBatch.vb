Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Imports RalviRel
Imports FMergeBusiness
''' <summary>
''' Inherits the shared data base class, so the five parameterless overrides below must exist, while
''' the real work is done by overloads that receive the form's controls and tables as arguments.
''' </summary>
Public Class clsTrxCashFlowSubGroupForexImportBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Transaction year type copied from the shared setup by the period overload of
    ''' gf_IntializeForm; it stays empty until that call has run on this instance.
    ''' </summary>
    Public pgCashFlowTransactionYearType As String

    ''' <summary>
    ''' Helper instances created with this object. This one supplies the layout of the shared error
    ''' table and writes the error worksheet when a validation pass fails.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' The three worksheet names the import looks for are read from this instance, so the import
    ''' expects exactly the sheet names published there.
    ''' </summary>
    Private pclsTrxCashFlowSubGroupForexExport As New clsTrxCashFlowSubGroupForexExport
    Private pclsTrxCashFlowSubGroupForexEntry As New clsTrxCashFlowSubGroupForexEntry
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationCFTemplate As New clsAutomationCFTemplate
    ''' <summary>
    ''' Name of the worksheet that receives validation errors; the same name is passed to
    ''' gf_DeleteErrorWs before the sheets are read, to gf_ExportErrorWorkSheet after a failed pass,
    ''' and is quoted in the row's failure status.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' Required by the base class and left empty, so this form returns False; batch deletion
    ''' happens inside the public gf_SaveRecord overload instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Empty override returning False; the two overloads below take the controls they prepare.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing in every case; stored batches are loaded by the overload that fills the
    ''' grid.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Empty override returning False; the batch save and the import save are overloads that
    ''' receive their data as arguments.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Empty override returning False; validation is done by the overload that takes the form
    ''' controls and a mode string.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Prepares the period part of the form: the label shows the configured transaction year type
    ''' and the period lookup is filled through the shared helper with an empty filter argument.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        Try
            ' The setup value is kept in the public field as well as shown, so code that holds
            ' this object can read it after the form is prepared.
            pgCashFlowTransactionYearType = FMergeBusiness.clsData.CashFlowTransactionYearType
            lblPeriod.Text = pgCashFlowTransactionYearType 'to retrieve the transaction year general setup (financial year or calendar year)
            FMergeBusiness.clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
        Catch ex As Exception
            ' Errors go to the shared handler with its second argument True; the result is not
            ' assigned on either path, so callers receive False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures the batch lookup rather than loading it: connection, query, filter and return
    ''' column are handed to the control, which runs the query itself when it needs the list.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' retrieve batch cash flow subgroup transaction
            With cboBatch
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Batch names come from the default-batch main table; the alias Description is the
                ' column later named as the return value, so the two must stay in step.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_CashFlow_SubgroupForex_Default_Main WITH (NOLOCK)"
                ' The filter embeds the current group id in quotes and also carries the ORDER BY,
                ' so only the signed-in group's batches appear, sorted by name.
                .WhereClause = "WHERE GroupCode = " & "'" & FMergeBusiness.clsData.GroupId & "'" & " ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the companies of the current group for the given entity type into the summary grid,
    ''' then adds the four working columns that batch and import code look up by name: FileName,
    ''' Progress, Status and Select.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef IEntityType As Integer) As Boolean
        Try
            Dim DataSet As DataSet
            Dim prmGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim prmEntityType As New SqlParameter("@IEntityType", SqlDbType.Int)
            Dim dtbl As DataTable
            ' The procedure's first table must carry every column named below; a missing name
            ' makes the column lookup throw and the catch ends the setup with the grid only partly
            ' prepared.
            Dim SQLstatement As String = "Finproc_M_Entity_MainSelect"

            ' The list is filtered by the signed-in group and by the entity type passed in by the
            ' caller.
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmEntityType.Value = IEntityType
            DataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                    SQLstatement, _
                                                                                    prmGroupCode, _
                                                                                    prmEntityType)
            dtbl = New DataTable
            ' When a table comes back, a sorted copy is built through a DataView ordered by
            ' Description and then GroupName; when none comes back dtbl stays an empty table.
            With DataSet
                If .Tables.Count > 0 Then
                    dtbl = .Tables(0).Clone()
                    Dim FilteredDataView As New DataView(.Tables(0))
                    FilteredDataView.Sort = "Description, GroupName"
                    ' ToTable writes the rows in view order into a new table, so companies appear
                    ' sorted by name and then group without changing the procedure's own table.
                    dtbl = FilteredDataView.ToTable("")
                End If
            End With

            ' Initialize Datagrid View
            dgvSummary.Columns.Clear()

            With dgvSummary
                .Columns.Clear()
                ' The grid is bound to the raw table and then rebound to the sorted copy; the
                ' sorted copy is what stays bound when the columns are adjusted.
                .DataSource = DataSet.Tables(0)
                .Refresh()
                .DataSource = dtbl
                .Refresh()
                ' Key and grouping columns stay in the data but are hidden; Fin_Entity_Main_Code
                ' is still read by the batch save, the batch load and the import to identify each
                ' company.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                ' Description is shown as the company and locked; the import passes this text to
                ' the audit trail and the header save as the entity name.
                .Columns("Description").HeaderText = "Company"
                .Columns("Description").ReadOnly = True
                ' Insert at index 8 needs at least eight bound columns, which the eight names used
                ' above provide; when the procedure returns exactly those, the new columns follow
                ' them in the order File Name, Progress, Status, Select.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                ' Progress is read only to the user; the import raises it in steps during each
                ' row's run and sets it to 100 on success.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn())
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).ReadOnly = True
                ' Status is read only to the user; the import writes step messages, failure
                ' reasons and a background colour into it.
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).ReadOnly = True
                ' Select stays editable so the user ticks companies; gf_Validate, the batch save
                ' and the import act on ticked rows.
                .Columns.Insert(11, New DataGridViewCheckBoxColumn())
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
    ''' Checks the form before a batch save, an import or an export, chosen by sType. It stops at
    ''' the first failed check, marks the offending control through ErrorProvider and returns False;
    ''' True means every check for that mode passed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                Optional ByVal sType As String = "Save") As Boolean
        Try
            Dim IRow As Integer
            Dim ISelect As Integer = 0
            ' Call ErrorProvider Clear
            gf_Validate = True
            ' Marks from an earlier run are removed first, so controls that are now valid do not
            ' keep an old error icon.
            ErrorProvider.Clear()

            ' Batch name checks apply to saves only: the name must be non-blank after trimming and
            ' at most 255 characters, matching the NVarChar(255) size of @BatchName in
            ' gf_SaveRecord. The length test uses the untrimmed text, so trailing spaces count
            ' towards the limit.
            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Check Period empty or not
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' The year lock is checked for imports only, so saving or exporting a batch for a
            ' locked year passes this validation.
            If sType = "Import" Then
                ' Year Locked Validation
                If clsData.gf_ValidateYearLock(ErrorProvider, _
                                     cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The location must be non-blank and name an existing folder; gf_SaveRecord stores
            ' this text, trimmed, as the batch's default directory.
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                ' Focus is moved to the box for a blank location but not for a folder that does
                ' not exist.
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            Else
                If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                    ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' The scan stops at the first ticked row, so ISelect ends as 0 or 1 and serves as a
            ' found flag; an empty grid leaves it 0 and fails the check.
            ISelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For IRow = 0 To .Rows.Count - 1
                        If CBool(.Rows(IRow).Cells("Select").Value) = True Then
                            ISelect = ISelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If ISelect = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If
            ' Exports do not need file names; for saves and imports each ticked row must have one.
            ' The loop ends at the first ticked row without a name, so rows after it keep any
            ' error text they had, while ticked rows passed earlier have theirs cleared.
            If sType <> "Export" Then
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For IRow = 0 To .Rows.Count - 1
                            If CBool(.Rows(IRow).Cells("Select").Value) = True Then
                                ' An untouched cell holds Nothing, which VB's late-bound
                                ' comparison treats as equal to an empty string, so such a row
                                ' fails here as well.
                                If .Rows(IRow).Cells("FileName").Value = "" Then
                                    .Rows(IRow).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                    gf_Validate = False
                                    Exit Function
                                Else
                                    .Rows(IRow).Cells("FileName").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            ' Unexpected errors are reported without closing the form and count as a failed
            ' validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row is ticked or already has a file name, and False for an empty
    ''' grid, when no row qualifies, or on any error.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim IRow As Integer
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For IRow = 0 To .Rows.Count - 1
                        With .Rows(IRow)
                            ' VB's Or evaluates both operands, so the FileName cell is read
                            ' through IsDBStrNull on every row visited, even when Select is
                            ' already ticked.
                            If CBool(.Cells("Select").Value = True Or Not (clsExtended.IsDBStrNull(.Cells("FileName").Value) = "")) Then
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
    ''' Saves a named batch by replacing it: any stored batch with the same name for the group is
    ''' deleted, then a main row with the folder and one detail row per ticked company are inserted,
    ''' all in one transaction. With no ticked rows only the delete runs, which removes the batch.
    ''' Returns True after the commit and False after a rollback.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String) As Boolean
        Try
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmReturnCode As New SqlParameter("@FinCFSubGroup_ForexImportBatch_ReturnCode", SqlDbType.Int)
            ' strStoredProcedure starts as the delete procedure and is reassigned to the main
            ' insert and then the detail insert procedure further down.
            Dim strStoredProcedure As String = "Finproc_Trx_CashFlow_SubgroupForex_Default_Delete"
            ' The transaction opened here is closed by the commit at the end or by a rollback on
            ' each failure path, including the catch.
            clsConnection.gf_BeginTrans()

            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmBatchName.Value = strBatchName

            ' A Delete audit entry is written only when the batch already exists;
            ' gf_RetrieveDeleteRecord also returns 0 when its query throws, in which case the
            ' audit is skipped and the delete below still runs.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If Not (clsExtended.gf_AuditTrialInsert(sFormName, _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                         strBatchName, _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "Delete", _
                                                        True, _
                                                        "")) Then

                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If
            ' The delete runs in every case with group and batch name, so a new name finds nothing
            ' to remove and an existing batch is cleared before its replacement is inserted.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                   CommandType.StoredProcedure, _
                                                                   strStoredProcedure, _
                                                                   prmGroupCode, _
                                                                   prmBatchName)
            ' Same found-flag scan as in gf_Validate: icount becomes 1 at the first ticked row and
            ' stays 0 otherwise, deciding whether anything is inserted.
            Dim icount As Integer = 0
            Dim iRow As Integer
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("Select").Value = True Then
                            icount = icount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If Not (icount = 0) Then
                ' The Insert audit entry is written before the rows; if it fails, the delete above
                ' is rolled back too, so the previously stored batch remains.
                If Not (clsExtended.gf_AuditTrialInsert(sFormName, _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                            strBatchName, _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "Insert", _
                                                           True, _
                                                           "")) Then

                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strStoredProcedure = "Finproc_Trx_CashFlow_SubgroupForex_Default_MainInsert"
                prmDefaultDirectory.Value = Trim(txtLocation.Text)
                prmLoginId.Value = FMergeBusiness.clsData.LoginId
                ' The main insert hands back the new batch key through this output parameter; it
                ' is read right after the call to link every detail row.
                prmReturnCode.Direction = ParameterDirection.Output
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                       CommandType.StoredProcedure, _
                                                                       strStoredProcedure, _
                                                                       prmGroupCode, _
                                                                       prmBatchName, _
                                                                       prmDefaultDirectory, _
                                                                       prmLoginId, _
                                                                       prmReturnCode)

                Dim prmFinCFSubGroupForexImportBatchCode As New SqlParameter("@Fin_CF_SubGroup_ForexImportBatchCode", SqlDbType.Int)
                Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim prmFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                strStoredProcedure = "Finproc_Trx_CashFlow_SubgroupForex_Default_DetailInsert"
                ' The key is copied once before the loop; prmEntityCode and prmFileName are reused
                ' and receive new values on each ticked row.
                prmFinCFSubGroupForexImportBatchCode.Value = prmReturnCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            If .Rows(iRow).Cells("Select").Value = True Then
                                prmEntityCode.Value = .Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                                ' Each ticked row stores its hidden entity key and file name;
                                ' unticked rows are not stored, so reloading the batch leaves them
                                ' unticked and hidden.
                                prmFileName.Value = clsExtended.IsDBStrNull(.Rows(iRow).Cells("FileName").Value)
                                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                       CommandType.StoredProcedure, _
                                                                       strStoredProcedure, _
                                                                       prmFinCFSubGroupForexImportBatchCode, _
                                                                       prmEntityCode, _
                                                                       prmFileName)
                            End If
                        Next
                    End If
                End With
            End If
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Any exception rolls back the delete and the inserts together and is reported through
            ' the shared handler.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tells whether a batch with this name exists for the current group: 1 when the count is above
    ''' zero, 0 when it is zero, when no table or row comes back, or when the query throws.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim DataSet As New DataSet
            Dim SQLStatement As String
            Dim IReturn As Integer = 0
            Dim intCount As Integer
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar)
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmBatchName.Value = sBatchName
            ' A parameterised count query; with NOLOCK the count can include rows another session
            ' has not yet committed.
            SQLStatement = "SELECT COUNT(*) as NoOfBatch FROM Trx_CashFlow_SubgroupForex_Default_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND BatchName = @BatchName"
            DataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                                                    SQLStatement, _
                                                                                    prmGroupCode, _
                                                                                    prmBatchName)

            With DataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A COUNT(*) query yields one row whenever it succeeds; the value is
                            ' read late-bound into an Integer, e.g. a count of 2 gives 1 as the
                            ' result.
                            intCount = .Rows(0)("NoOfBatch")
                            If intCount > 0 Then
                                IReturn = 1
                            Else
                                IReturn = 0
                            End If
                        End If
                    End With
                End If
            End With
            Return IReturn
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads a stored batch into the grid or, with bIsValidatedData, only reports whether the batch
    ''' has rows. In load mode it ticks each company stored in the batch and fills its file name,
    ''' unticks and clears the others, sets the folder and hides unticked rows. bBatchValidate tells
    ''' the caller whether the batch was found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                         ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                         ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                         ByRef chkAll As CheckBox, _
                                         ByRef sFormName As String, _
                                         Optional ByRef bBatchValidate As Boolean = False, _
                                         Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, _
                                         Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim iRow As Integer
            Dim iCount As Integer

            Dim prmGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim DataSet As DataSet
            Dim dt As DataTable
            Dim dr As DataRow()

            ' The select procedure's rows carry EntityCode, FileName, BatchName and
            ' DefaultDirectory, the columns read below, filtered by group and by the text in the
            ' batch lookup.
            Dim strStoredProcedure As String = "Finproc_Trx_CashFlow_SubgroupForex_Default_Select"
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmBatchName.Value = cboBatch.Text

            DataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                    strStoredProcedure, _
                                                                                    prmGroupCode, _
                                                                                    prmBatchName)

            ' Check mode returns True only when the first table has at least one row, and touches
            ' neither the grid nor the other controls.
            If bIsValidatedData = True Then
                With DataSet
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
            Else
                With DataSet
                    If .Tables.Count > 0 Then
                        ' A found batch clears chkShowAll, when one is passed, and chkAll, and
                        ' raises bBatchValidate; a batch that is not found only lowers the flag.
                        If .Tables(0).Rows.Count > 0 Then 'means exist, can be validate and entity mapping do show or hide
                            dt = DataSet.Tables(0)
                            If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            If bBatchValidate = True Then bBatchValidate = False
                        End If
                    Else
                        If bBatchValidate = True Then bBatchValidate = False
                    End If
                End With
            End If

            ' The grid mapping runs only when both the grid and the result have rows; with an
            ' empty result the grid keeps its current ticks and file names.
            With dgvDetail
                If .Rows.Count > 0 Then
                    If DataSet.Tables(0).Rows.Count > 0 Then
                        txtLocation.Text = clsExtended.IsDBStrNull(DataSet.Tables(0).Rows(0)("DefaultDirectory"))
                        For iRow = 0 To .Rows.Count - 1
                            ' Each grid row is matched by its hidden entity key, e.g. a key of 12
                            ' gives the filter EntityCode=12; only the first matching row is used.
                            dr = DataSet.Tables(0).Select("EntityCode=" & .Rows(iRow).Cells("Fin_Entity_Main_Code").Value & "")
                            If dr.Length > 0 Then
                                .Rows(iRow).Cells("FileName").Value = clsExtended.IsDBStrNull(dr(0)("FileName"))
                                .Rows(iRow).Cells("Select").Value = True
                                ' On every match the lookup text is replaced with the stored batch
                                ' name, so the box shows the name as it was saved.
                                cboBatch.Text = dr(0)("BatchName")
                            Else
                                .Rows(iRow).Cells("FileName").Value = ""
                                .Rows(iRow).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' After a successful load, unticked companies are hidden and ticked ones shown, so the
            ' grid lists just the batch members; when the batch is not found visibility is left as
            ' it was.
            If DataSet.Tables(0).Rows.Count > 0 Then
                For iCount = 0 To dgvDetail.RowCount - 1
                    'Check Data Filling -- True = Visible True, False = Visible False
                    If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                        dgvDetail.Rows(iCount).Visible = False
                    Else
                        dgvDetail.Rows(iCount).Visible = True
                    End If
                Next
            End If
        Catch ex As Exception
            ' Errors are reported and give False; outside check mode the result is not assigned on
            ' success either, so the outcome is carried by bBatchValidate and the grid.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Imports the workbook of one grid row. It returns False when the row is not ticked, the file
    ''' is open elsewhere, a sheet or header is wrong, all sheets are empty, a validation pass
    ''' fails, the period already has a transaction and overwrite is not ticked, or saving fails,
    ''' with the reason in the row's Status cell or a message box. True means the data was saved and
    ''' Status shows Completed.
    ''' </summary>
    Public Function gf_ImportCFSubGroupInfoTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                 ByRef strDirectory As String, _
                                                 ByRef intRow As Integer, _
                                                 ByRef chkAllowReimport As CheckBox, _
                                                 ByRef sFormName As String) As Boolean
        ' The tables and Excel objects are declared before the Try so the catch can reach them;
        ' the Excel objects start as Nothing so the catch can tell whether an instance still needs
        ' closing.
        Dim tblErrorDetail As DataTable
        Dim tblForexInfo As DataTable
        Dim tblForexCFSubGroupDetail As DataTable
        Dim tblForexCFSubGroupMIAcqDispOther As DataTable
        Dim tblForexCFSubGroupMIAcqDispEX As DataTable
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim ExcelObj As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim oWBk As Microsoft.Office.Interop.Excel.Workbook = Nothing

        Try
            Dim txtFileName As New DrateTix.FMerge_TextBox
            Dim dtsForex As New DataSet
            Dim dtsOtherNCIAcqDisp As New DataSet
            Dim dtsExNCIAcqDisp As New DataSet
            Dim strErrorMsg As String
            Dim strEntityCode As String
            Dim strEntity As String

            Dim intVal As Integer = 0
            Dim sSubCatFound As Boolean = False
            Dim sNCIAcqOtherFound As Boolean = False
            Dim sNCIAcqEXFound As Boolean = False

            Dim iLastCostRow As Integer
            Dim iLastNAARow As Integer
            Dim iLastSummaryRow As Integer

            Dim bErrorSubcategoryForex As Boolean
            Dim bErrorCFSubGroupNCIAcqDispEX As Boolean
            Dim bErrorCFSubGroupNCIAcqDispOther As Boolean

            ' Unticked rows are skipped before anything else; the function then returns its
            ' default False without touching the Status cell.
            If dgvDetail.Rows(intRow).Cells("Select").Value <> True Then
                Exit Function
            End If
            ' From here the result is True and each failure path returns False explicitly.
            gf_ImportCFSubGroupInfoTrans = True
            strErrorMsg = ""
            tblErrorDetail = New DataTable
            tblForexInfo = New DataTable
            tblForexCFSubGroupDetail = New DataTable
            tblForexCFSubGroupMIAcqDispOther = New DataTable
            tblForexCFSubGroupMIAcqDispEX = New DataTable

            'connect excel, load worksheet 
            txtFileName.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value ' import file path
            ' Alongside the path built above (directory, a backslash and the row's FileName, e.g.
            ' folder Imp and file Sub.xlsx give Imp\Sub.xlsx), the hidden entity key and the
            ' company name are read from the row; the key drives every rate and header lookup and
            ' the name goes to the audit entries.
            strEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            strEntity = dgvDetail.Rows(intRow).Cells("Description").Value

            ' The shared error table takes its columns from the stock-import helper;
            ' ps_ImportCFSubgroupInfoExcelValidation writes OriWorkSheetName, ColumnIndex, RowCode
            ' and ErrorMsg, so those names must be among them.
            pclsTrxAdvIntercoStockImportBatch.gf_BuildErrorDatatable(tblErrorDetail)

            ' The four staging tables get the columns that the lookup pass fills and the detail
            ' save routines read.
            gf_BuildImportDataTable(tblForexInfo, _
                                    tblForexCFSubGroupDetail, _
                                    tblForexCFSubGroupMIAcqDispOther, _
                                    tblForexCFSubGroupMIAcqDispEX)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress is added to rather than set; if the cell starts at 0 the steps reach 10,
            ' 20, then 50 after the first pass, 78 after the second and 88 before success sets it
            ' to 100.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            intVal = 0
            ' ".xls" is appended only when the path does not contain it. A name ending in ".xlsx"
            ' already contains ".xls" and is left as it is. Case is ignored, so ".XLS" is kept too.
            intVal = txtFileName.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            'file open in user end need to close before import
            If intVal = -1 Then txtFileName.Text = txtFileName.Text & ".xls"
            ' The open-file check runs before Excel is started; on failure strErrorMsg is shown in
            ' a message box and the Status cell is left unchanged.
            If clsExtended.gf_ValidateExcelFileIsOpen(txtFileName.Text, strErrorMsg) = False Then
                gclsError.gf_ErrorHandler(strErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Return False
            End If

            sSubCatFound = False
            sNCIAcqOtherFound = False
            sNCIAcqEXFound = False

            ' A separate Excel instance is created; with IgnoreRemoteRequests set it ignores DDE
            ' requests from other programs while the workbook is open.
            ExcelObj = New Microsoft.Office.Interop.Excel.ApplicationClass
            ExcelObj.IgnoreRemoteRequests = True
            oWBk = ExcelObj.Workbooks.Open(txtFileName.Text)
            ' Every worksheet is visited and the three required names are compared without regard
            ' to case; extra sheets are ignored. After the loop ws refers to the last worksheet
            ' visited.
            For Each ws In oWBk.Worksheets
                If ws.Name.ToLower = pclsTrxCashFlowSubGroupForexExport.strSFSubGroupForexWsName.ToLower Then
                    sSubCatFound = True
                End If

                If ws.Name.ToLower = pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispOtherWsName.ToLower Then
                    sNCIAcqOtherFound = True
                End If

                If ws.Name.ToLower = pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispEXWsName.ToLower Then
                    sNCIAcqEXFound = True
                End If
            Next

            ' Each absent sheet closes Excel through gf_KillExcelProcess before returning; the
            ' three checks give the same status text, so the user is not told which sheet was
            ' absent.
            If sSubCatFound = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                clsExtended.gf_KillExcelProcess(ExcelObj, oWBk)
                Return False
            End If

            If sNCIAcqOtherFound = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                clsExtended.gf_KillExcelProcess(ExcelObj, oWBk)
                Return False
            End If

            If sNCIAcqEXFound = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                clsExtended.gf_KillExcelProcess(ExcelObj, oWBk)
                Return False
            End If

            ' Last used row of each sheet, later passed as the read bound: iLastCostRow for the
            ' forex sheet, iLastNAARow for the NCI/Acq/Disp other sheet and iLastSummaryRow for
            ' the EX sheet.
            iLastCostRow = pclsAutomationCOA.gf_FindLastRow(ExcelObj, oWBk, ws, pclsTrxCashFlowSubGroupForexExport.strSFSubGroupForexWsName)
            iLastNAARow = pclsAutomationCOA.gf_FindLastRow(ExcelObj, oWBk, ws, pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispOtherWsName)
            iLastSummaryRow = pclsAutomationCOA.gf_FindLastRow(ExcelObj, oWBk, ws, pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispEXWsName)
            'recreate a new or add on errorWorksheet 
            pclsAutomationCOA.gf_DeleteErrorWs(ExcelObj, oWBk, ws, txtFileName.Text, strErrorWsNme)
            'close excel connection
            clsExtended.gf_KillExcelProcess(ExcelObj, oWBk)
            ' ExcelObj is cleared so the catch does not try to close this instance again; from
            ' here the file is read by path only.
            ExcelObj = Nothing

            'Begin actual import processing. Insert into database
            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import CF Sub-group Forex & CF Sub-Group NCI/Acq/Disp transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            ' DoEvents lets the form repaint the new status and progress between the long steps.
            ' Each sheet is then read by name with a "$" suffix, the form OLE DB uses for a
            ' worksheet table, up to its last row and last column C or G; when a read returns
            ' False its header check is skipped and that sheet later counts as empty.
            Application.DoEvents()

            'import CF Subgroup forex
            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, _
                                                    pclsTrxCashFlowSubGroupForexExport.strSFSubGroupForexWsName & "$", _
                                                    dtsForex, _
                                                    iLastCostRow, _
                                                    "C") Then
                'check column Name
                If gf_ValidateExcelSubGroupForexColumnName(dtsForex) = False Then
                    ' A wrong header set rejects the whole file with the same status as an absent
                    ' sheet; Excel is already closed here, so nothing else has to be released.
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If


            'import CF Subgroup NCI/Acq/Disp info which located ex
            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, _
                                                     pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispEXWsName & "$", _
                                                     dtsExNCIAcqDisp, _
                                                     iLastSummaryRow, _
                                                     "C") Then
                ' The EX sheet is read before the Other sheet; both use the same header-failure
                ' handling as the forex sheet.
                If gf_ValidateExcelSubGroupMIAcqDispEXColumnName(dtsExNCIAcqDisp) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            'import CF Subgroup NCI/Acq/Disp info which located others
            If pclsAutomationCOA.gf_ExcelConnection(txtFileName.Text, _
                                                     pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispOtherWsName & "$", _
                                                     dtsOtherNCIAcqDisp, _
                                                     iLastNAARow, _
                                                     "G") Then
                ' The Other sheet is the one read to column G, matching its seven header checks.
                If gf_ValidateExcelSubGroupMIAcqDispOtherColumnName(dtsOtherNCIAcqDisp) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            ' point above done update 20% 
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import CF Sub-group Forex & CF Sub-Group NCI/Acq/Disp transaction"
            Application.DoEvents()

            '*************Start checking Template in WsName, Column Name and row Details *******************
            Dim iCostingExcelCount As Integer = 0
            Dim iNAAExcelCount As Integer = 0
            Dim iSummaryAExcelCount As Integer = 0

            'forex sheet
            With dtsForex
                ' Each count stays 0 when the read produced no table, so a sheet that failed to
                ' load is treated like an empty one.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iCostingExcelCount = .Rows.Count
                    End With
                End If
            End With

            'NCI/Acq/Disp others sheet
            With dtsOtherNCIAcqDisp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iNAAExcelCount = .Rows.Count
                    End With
                End If
            End With

            'NCI/Acq/Disp EX sheet
            With dtsExNCIAcqDisp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iSummaryAExcelCount = .Rows.Count
                    End With
                End If
            End With

            ' The file is rejected only when all three sheets are empty; one sheet with rows is
            ' enough to continue, and empty sheets simply contribute no rows.
            If iCostingExcelCount = 0 And iNAAExcelCount = 0 And iSummaryAExcelCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The flags are preset to True and then replaced by each validator's result; True
            ' means that sheet passed.
            bErrorSubcategoryForex = True
            bErrorCFSubGroupNCIAcqDispOther = True
            bErrorCFSubGroupNCIAcqDispEX = True

            ' First pass, structure only: required code and description cells, numeric amounts
            ' and, on the two NCI/Acq/Disp sheets, whole numbers. All three sheets are checked
            ' before deciding, so one error worksheet lists the problems of every sheet.
            bErrorSubcategoryForex = pf_ImportSubGroupForexExcelValidation(dtsForex, _
                                                                           tblErrorDetail, _
                                                                           pclsTrxCashFlowSubGroupForexExport.strSFSubGroupForexWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            bErrorCFSubGroupNCIAcqDispEX = pf_ImportSubGroupMIAcqDispEXExcelValidation(dtsExNCIAcqDisp, _
                                                                                      tblErrorDetail, _
                                                                                      pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispEXWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            bErrorCFSubGroupNCIAcqDispOther = pf_ImportSubGroupMIAcqDispOtherExcelValidation(dtsOtherNCIAcqDisp, _
                                                                                             tblErrorDetail, _
                                                                                             pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispOtherWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            ' Any structural error ends the import before the lookup pass, whose Trim calls on the
            ' raw code cells rely on those cells being filled; errors collected from all three
            ' sheets are written to the error worksheet.
            If bErrorSubcategoryForex = False Or bErrorCFSubGroupNCIAcqDispOther = False _
                Or bErrorCFSubGroupNCIAcqDispEX = False Then

                'create error workbook
                pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(txtFileName.Text, _
                                                                          tblErrorDetail, _
                                                                          strErrorWsNme)
                'exit after failed validating column name to avoid important error worksheet
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to " & """" & strErrorWsNme & """" & " worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                Return False
            End If
            'reset Errorworksheet
            tblErrorDetail.Rows.Clear()

            '*************Start Validating excel import info *******************
            bErrorSubcategoryForex = True
            ' The error table was emptied just above so the lookup pass starts a fresh list, and
            ' the flags are preset as before the first pass.
            bErrorCFSubGroupNCIAcqDispOther = True
            bErrorCFSubGroupNCIAcqDispEX = True

            Dim tblNCIAcqDispOtherMainCat As DataTable
            Dim tblNCIAcqDispOtherSubCat As DataTable
            Dim tblNCIAcqDispExtra As DataTable
            Dim tblNCIAcqDispSubCat As DataTable
            Dim tblNCIAcqDispFirstSubCat As DataTable
            Dim tblNCIAcqDispOther As DataTable


            'init table to save Local Currency data from CF template main data
            tblNCIAcqDispOtherMainCat = New DataTable
            tblNCIAcqDispOtherSubCat = New DataTable
            tblNCIAcqDispExtra = New DataTable
            tblNCIAcqDispSubCat = New DataTable
            tblNCIAcqDispFirstSubCat = New DataTable
            tblNCIAcqDispOther = New DataTable


            ' The template helper fills six reference tables in one call; the main and sub
            ' category tables are the two passed on, to the Other sheet's lookups.
            pclsAutomationCFTemplate.gf_RetrieveRecords(tblNCIAcqDispOtherMainCat, _
                                                        tblNCIAcqDispOtherSubCat, _
                                                        tblNCIAcqDispExtra, _
                                                        tblNCIAcqDispSubCat, _
                                                        tblNCIAcqDispFirstSubCat, _
                                                        tblNCIAcqDispOther)

            ' Second pass: each sheet is matched against the database and each valid row is copied
            ' into its staging table with amount, rate and rounded local value; invalid rows add
            ' errors and are left out.
            bErrorSubcategoryForex = gf_ValidatedImportCFSubGroupForexExcel(dtsForex, _
                                                                            tblErrorDetail, _
                                                                            strEntityCode, _
                                                                            cboPeriod, _
                                                                            tblForexCFSubGroupDetail, _
                                                                            pclsTrxCashFlowSubGroupForexExport.strSFSubGroupForexWsName)
            ' total point each step with replicate above point 20%
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            Application.DoEvents()

            ' The EX sheet's rate is fetched with the argument "BS", while the forex and Other
            ' sheets use "PL".
            bErrorCFSubGroupNCIAcqDispEX = gf_ValidatedImportCFSubGroupNCIAcqDispEXExcel(dtsExNCIAcqDisp, _
                                                                                    tblErrorDetail, _
                                                                                    strEntityCode, _
                                                                                    cboPeriod, _
                                                                                    tblForexCFSubGroupMIAcqDispEX, _
                                                                                    pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispEXWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            Application.DoEvents()

            bErrorCFSubGroupNCIAcqDispOther = gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel(dtsOtherNCIAcqDisp, _
                                                                                        tblErrorDetail, _
                                                                                        strEntityCode, _
                                                                                        cboPeriod, _
                                                                                        tblForexCFSubGroupMIAcqDispOther, _
                                                                                        pclsTrxCashFlowSubGroupForexExport.strSubGroupNCIAcqDispOtherWsName, _
                                                                                        tblNCIAcqDispOtherMainCat, _
                                                                                        tblNCIAcqDispOtherSubCat)
            dgvDetail.Rows(intRow).Cells("Progress").Value += 12
            Application.DoEvents()

            'If got error, then export error log 
            If bErrorSubcategoryForex = False Or _
                bErrorCFSubGroupNCIAcqDispOther = False Or _
                bErrorCFSubGroupNCIAcqDispEX = False Then

                'create error workbook
                pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(txtFileName.Text, _
                                                                          tblErrorDetail, _
                                                                          strErrorWsNme)

                'exit after failed validating column name  to avoid incorrect important error worksheet
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to " & """" & strErrorWsNme & """" & " worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            ' The error table is cleared after a clean lookup pass and is not written again in
            ' this run.
            tblErrorDetail.Rows.Clear()
            '*************End Validating excel import info *******************

            '                     MAPPING BACK END DATA (CF SUB-GROUP FOREX/CF SUB-GROUP NCI/ACQ/DISP)
            '*************Begin to Map Fin_SubcashflowCode*******************
            'cash flow Sub-group import table (use for validate if transaction had either already existed and flag allow reimport to indicate
            ' overwrite existing transaction should display "Overwrite existing records (Note: Local amount = 0 after you click this checkbox)")

            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert CF Sub-group Info Forex & CF Sub-Group NCI/Acq/Disp transaction"
            Application.DoEvents()

            ' Creates the header row the save needs, with an empty code, when any staging table
            ' has rows; it returns False only if adding that row throws.
            If gf_InitializeCFSubGroupForexMainData(tblForexInfo, _
                                                    tblForexCFSubGroupDetail, _
                                                    tblForexCFSubGroupMIAcqDispOther, _
                                                    tblForexCFSubGroupMIAcqDispEX) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error initialize cash flow sub-group forex main data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4
            Application.DoEvents()

            ' Replaces the header's empty code with the code of a stored header for this entity
            ' and period when one exists; it fails only when that lookup query throws.
            If gf_AssignFinCFSubGroupForexCode(tblForexInfo, _
                                               strEntityCode, _
                                               cboPeriod) = False Then

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error to retrieve back end data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()
            '*************End to Map Fin_SubcashflowCode*******************

            'check whether to insert it or ignore it, check header only
            '******************Start Validate header and allow import data or not ******************
            If chkAllowReimport.Checked = False Then
                ' Without overwrite, an existing header for the entity and period blocks the
                ' import: the filter finds header rows whose code is no longer the empty string
                ' set by gf_InitializeCFSubGroupForexMainData, i.e. rows matched to stored data.
                Dim drvRecord() As DataRow
                'for CF Sub-group forex validation
                drvRecord = tblForexInfo.Select("Fin_CashFlow_SubGroup_Forex_Code <> ''")
                If drvRecord.Length > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & Chr(13) & Chr(10) & _
                                                                   "Please tick ""Overwrite existing records"" to replace existing record " & Chr(13) & Chr(10) & _
                                                                   "(Please take note that one entity is only allowed for one " & Chr(13) & Chr(10) & _
                                                                   "set of transactions per period)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            '******************End Validate header and allow import data or not ******************

            '******************Start Save data ******************
            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import CF Sub-group Forex & CF Sub-Group NCI/Acq/Disp transaction data transaction"
            Application.DoEvents()

            ''Strings capturing: Audit trail creation  
            Dim strFinYear As String = ""
            Dim strFinPeriod As String = ""

            ' The financial year and period are split out of the period key for the Import audit
            ' entry below.
            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinYear, strFinPeriod)

            ' The Import audit entry records the file path, company name, year and period, and is
            ' written before the save opens its transaction; if the entry fails, nothing is saved.
            If Not (clsExtended.gf_AuditTrialInsert(sFormName, _
                                                    txtFileName.Text, _
                                                    "", "", "", "", "", "", strEntity, "", "", strFinYear, strFinPeriod, "", "Import", False, "")) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False

            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import CF Sub-group forex & CF Sub-Group NCI/Acq/Dis transaction"
            Application.DoEvents()

            ' Saving is passed to the DataTable overload, which opens a transaction per header row
            ' and writes the header and all three detail sets.
            If gf_SaveRecord(tblForexInfo, _
                             tblForexCFSubGroupDetail, _
                             tblForexCFSubGroupMIAcqDispOther, _
                             tblForexCFSubGroupMIAcqDispEX, _
                             strEntityCode, strEntity, cboPeriod) = False Then

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            '*************** Update final status *********************
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is assigned 100 on success whatever the step total reached.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100

            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            '*************** End Update final status *********************

        Catch ex As Exception
            ' Any unexpected error shows its message in Status; Excel is closed here only when the
            ' failure happened before the instance was released above.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            If Not ExcelObj Is Nothing Then clsExtended.gf_KillExcelProcess(ExcelObj, oWBk)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Defines the staging columns. Amount and Rate are strings holding converted numbers and
    ''' LocalValue is a Double; the names must match those written by the lookup-pass routines and
    ''' read by the detail save routines. Adding the same column name twice to a table throws, so
    ''' each call needs fresh tables.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCashFlowSubGroupForexMain As DataTable, _
                                        ByRef dtblCashFlowSubgroupForexDetail As DataTable, _
                                        ByRef dtblCashFlowSubGroupMIAcqDispOther As DataTable, _
                                        ByRef dtblCashFlowSubGroupMIAcqDispEX As DataTable)

        ' The header table carries just the code of a stored header, or an empty string for a new
        ' one.
        With dtblCashFlowSubGroupForexMain
            .Columns.Add("Fin_CashFlow_SubGroup_Forex_Code", GetType(String))
        End With

        With dtblCashFlowSubgroupForexDetail
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Amount", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("LocalValue", GetType(Double))
        End With

        With dtblCashFlowSubGroupMIAcqDispOther
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Fin_CashFlow_Extra_Code", GetType(String))
            .Columns.Add("Amount", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("LocalValue", GetType(Double))
        End With

        With dtblCashFlowSubGroupMIAcqDispEX
            .Columns.Add("Fin_CashFlow_Extra_Code", GetType(String))
            .Columns.Add("Amount", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("LocalValue", GetType(Double))
        End With
    End Sub

    ''' <summary>
    ''' Checks the forex sheet's headers A to C by caption, ignoring case, and renames each matching
    ''' column to the internal name the validators read. Every header is tested even after a
    ''' mismatch, so any mismatch gives False while matching columns are still renamed. With no
    ''' table the result stays True; fewer than three columns makes the index throw and gives False.
    ''' </summary>
    Private Function gf_ValidateExcelSubGroupForexColumnName(ByRef lExcelDataset As System.Data.DataSet) As Boolean
        Try
            gf_ValidateExcelSubGroupForexColumnName = True
            ' check Cash flow Sub-Category (Forex), column A-C
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If Not (.Columns(0).Caption.ToString.ToLower = "cash flow sub category code") Then
                            gf_ValidateExcelSubGroupForexColumnName = False 'SubCategoryCode
                        Else
                            .Columns(0).ColumnName = "SubCategoryCode"
                        End If

                        If Not (.Columns(1).Caption.ToString.ToLower = "cash flow sub category") Then
                            gf_ValidateExcelSubGroupForexColumnName = False 'SubCategory
                        Else
                            .Columns(1).ColumnName = "SubCategory"
                        End If

                        If Not (.Columns(2).Caption.ToString.ToLower = "sub-group forex diff") Then
                            gf_ValidateExcelSubGroupForexColumnName = False 'Amt
                        Else
                            .Columns(2).ColumnName = "Amt"
                        End If
                    End With
                End If
            End With
            Exit Function
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same scheme for the three EX sheet headers; CashFlow_Extra_Code, CashFlow_Extra and Amt are
    ''' the names the structural and lookup passes read for that sheet.
    ''' </summary>
    Private Function gf_ValidateExcelSubGroupMIAcqDispEXColumnName(ByRef lExcelDataset As System.Data.DataSet) As Boolean
        Try
            gf_ValidateExcelSubGroupMIAcqDispEXColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If Not (.Columns(0).Caption.ToString.ToLower = "nci/acq/disp item code") Then
                            gf_ValidateExcelSubGroupMIAcqDispEXColumnName = False 'CashFlow_Extra_Code
                        Else
                            .Columns(0).ColumnName = "CashFlow_Extra_Code"
                        End If

                        If Not (.Columns(1).Caption.ToString.ToLower = "nci/acq/disp item") Then
                            gf_ValidateExcelSubGroupMIAcqDispEXColumnName = False 'CashFlow_Extra
                        Else
                            .Columns(1).ColumnName = "CashFlow_Extra"
                        End If


                        If Not (.Columns(2).Caption.ToString.ToLower = "sub-group nci/acq/disp amount") Then
                            gf_ValidateExcelSubGroupMIAcqDispEXColumnName = False 'Amt
                        Else
                            .Columns(2).ColumnName = "Amt"
                        End If
                    End With
                End If
            End With
            Exit Function
        Catch ex As Exception
            gf_ValidateExcelSubGroupMIAcqDispEXColumnName = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same scheme for the seven Other sheet headers A to G: main category, sub category and item,
    ''' each as a code and a text, then the amount; the renamed names are those the Other sheet
    ''' validators read.
    ''' </summary>
    Private Function gf_ValidateExcelSubGroupMIAcqDispOtherColumnName(ByRef lExcelDataset As System.Data.DataSet) As Boolean
        Try
            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If Not (.Columns(0).Caption.ToString.ToLower = "cash flow main category code") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'MainCategoryCode
                        Else
                            .Columns(0).ColumnName = "MainCategoryCode"
                        End If

                        If Not (.Columns(1).Caption.ToString.ToLower = "cash flow main category") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'MainCategory
                        Else
                            .Columns(1).ColumnName = "MainCategory"
                        End If

                        If Not (.Columns(2).Caption.ToString.ToLower = "cash flow sub category code") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'SubCategoryCode
                        Else
                            .Columns(2).ColumnName = "SubCategoryCode"
                        End If

                        If Not (.Columns(3).Caption.ToString.ToLower = "cash flow sub category") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'SubCategory
                        Else
                            .Columns(3).ColumnName = "SubCategory"
                        End If

                        If Not (.Columns(4).Caption.ToString.ToLower = "nci/acq/disp item code") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'CashFlow_Extra_Code
                        Else
                            .Columns(4).ColumnName = "CashFlow_Extra_Code"
                        End If

                        If Not (.Columns(5).Caption.ToString.ToLower = "nci/acq/disp item") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'CashFlow_Extra
                        Else
                            .Columns(5).ColumnName = "CashFlow_Extra"
                        End If

                        If Not (.Columns(6).Caption.ToString.ToLower = "sub-group nci/acq/disp amount") Then
                            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False 'Amt
                        Else
                            .Columns(6).ColumnName = "Amt"
                        End If
                    End With
                End If
            End With
            Exit Function
        Catch ex As Exception
            gf_ValidateExcelSubGroupMIAcqDispOtherColumnName = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Structural pass for the forex sheet. For each row it logs a missing-cell error for an empty
    ''' code in A or text in B and, only when both are present, a numeric error for a filled amount
    ''' in C that is not numeric. A blank amount passes. The result is False when any error was
    ''' logged or the loop throws.
    ''' </summary>
    Private Function pf_ImportSubGroupForexExcelValidation(ByRef lExcelDataset As System.Data.DataSet, _
                                                           ByRef tblErrorLog As DataTable, _
                                                           ByRef sOrWorksheetName As String) As Boolean
        Dim iRow As Integer
        Dim bValid As Boolean
        Try
            pf_ImportSubGroupForexExcelValidation = True

            With lExcelDataset
                'SUBCATEGORY
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValid = True

                                ' Check Sub Category Code - Mandatory
                                If (clsExtended.IsDBStrNull(.Rows(iRow).Item("SubCategoryCode")).Length = 0) Then
                                    ' The row number logged is iRow + 1, the 1-based position of
                                    ' the data row in the read table, so the first data row is
                                    ' reported as 1.
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "A", _
                                                                           iRow + 1, _
                                                                           0, _
                                                                           "Cash flow Sub Category Code", _
                                                                           sOrWorksheetName)
                                    pf_ImportSubGroupForexExcelValidation = False
                                    bValid = False
                                End If

                                ' Check Sub Category - Mandatory
                                If (clsExtended.IsDBStrNull(.Rows(iRow).Item("SubCategory")).Length = 0) Then
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "B", _
                                                                           iRow + 1, _
                                                                           0, _
                                                                           "Cash flow Sub Category", _
                                                                           sOrWorksheetName)
                                    pf_ImportSubGroupForexExcelValidation = False
                                    bValid = False
                                End If

                                If bValid = True Then
                                    ' Check Amount - numeric
                                    If Not (clsExtended.IsDBStrNull(.Rows(iRow).Item("Amt")) = "") Then
                                        ' Amounts are tested with IsNumeric, e.g. "125.5" passes
                                        ' and "12a" is logged with error type 3; decimals are
                                        ' accepted on this sheet, unlike the two NCI/Acq/Disp
                                        ' sheets.
                                        If IsNumeric(.Rows(iRow).Item("Amt")) = False Then
                                            ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                                   "C", _
                                                                                   iRow + 1, _
                                                                                   3, _
                                                                                   "", _
                                                                            sOrWorksheetName)
                                            pf_ImportSubGroupForexExcelValidation = False

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If

            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Structural pass for the EX sheet: the item code in A and item text in B are required, and a
    ''' filled amount in C must be numeric and whole. Errors are logged per cell, and the result is
    ''' False when any were logged or the loop throws.
    ''' </summary>
    Private Function pf_ImportSubGroupMIAcqDispEXExcelValidation(ByRef lExcelDataset As System.Data.DataSet, _
                                                           ByRef tblErrorLog As DataTable, _
                                                           ByRef sOrWorksheetName As String) As Boolean
        Dim iRow As Integer
        Dim bValid As Boolean
        Try
            pf_ImportSubGroupMIAcqDispEXExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValid = True
                                ' Check Item Code - Mandatory
                                If (clsExtended.IsDBStrNull(.Rows(iRow).Item("CashFlow_Extra_Code")).Length = 0) Then
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "A", _
                                                                           iRow + 1, _
                                                                           0, _
                                                                           "NCI/Acq/Disp Item Code", _
                                                                           sOrWorksheetName)
                                    pf_ImportSubGroupMIAcqDispEXExcelValidation = False
                                    bValid = False
                                End If

                                ' Check Item - Mandatory
                                If (clsExtended.IsDBStrNull(.Rows(iRow).Item("CashFlow_Extra")).Length = 0) Then
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "B", _
                                                                           iRow + 1, _
                                                                           0, _
                                                                           "NCI/Acq/Disp Item", _
                                                                           sOrWorksheetName)
                                    pf_ImportSubGroupMIAcqDispEXExcelValidation = False
                                    bValid = False
                                End If

                                If bValid = True Then
                                    ' Check Amount - numeric whole number
                                    If Not (clsExtended.IsDBStrNull(.Rows(iRow).Item("Amt")) = "") Then
                                        If IsNumeric(.Rows(iRow).Item("Amt")) = False Then
                                            ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                                   "C", _
                                                                                   iRow + 1, _
                                                                                   3, _
                                                                                   "", _
                                                                                 sOrWorksheetName)
                                            pf_ImportSubGroupMIAcqDispEXExcelValidation = False
                                        Else
                                            ' The whole-number test splits the trimmed text on a
                                            ' dot: "1500" gives one part and passes, while
                                            ' "1500.00" or "12.5" give two parts and log error
                                            ' type 9, even when the fraction is zero.
                                            Dim sArray2() As String = Trim(clsExtended.IsDBStrNull(.Rows(iRow).Item("Amt"))).Split("."c)
                                            If sArray2.Length > 1 Then
                                                ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                                        "C", _
                                                                                        iRow + 1, _
                                                                                         9, _
                                                                                         "", _
                                                                                         sOrWorksheetName)
                                                pf_ImportSubGroupMIAcqDispEXExcelValidation = False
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
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Structural pass for the Other sheet. The main category code and text in A and B are checked
    ''' first; only when both are filled are the sub category (C, D), item (E, F) and amount (G)
    ''' checked, each on its own, so one row can log several errors. The amount must be numeric and
    ''' whole, as on the EX sheet.
    ''' </summary>
    Private Function pf_ImportSubGroupMIAcqDispOtherExcelValidation(ByRef lExcelDataset As System.Data.DataSet, _
                                                           ByRef tblErrorLog As DataTable, _
                                                           ByRef sOrWorksheetName As String) As Boolean
        Dim iRow As Integer
        Dim bValid As Boolean

        Try
            pf_ImportSubGroupMIAcqDispOtherExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValid = True
                                ' Check Main Category - Mandatory
                                If (clsExtended.IsDBStrNull(.Rows(iRow).Item("MainCategoryCode")).Length = 0) Then
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "A", _
                                                                           iRow + 1, _
                                                                           0, _
                                                                           "Cash flow Main Category Code", _
                                                                           sOrWorksheetName)
                                    pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                    bValid = False
                                End If

                                ' Check Main Category - Mandatory
                                If (clsExtended.IsDBStrNull(.Rows(iRow).Item("MainCategory")).Length = 0) Then
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "B", _
                                                                           iRow + 1, _
                                                                           0, _
                                                                           "Cash flow Main Category", _
                                                                           sOrWorksheetName)
                                    pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                    bValid = False
                                End If

                                If bValid = True Then
                                    ' Check Sub Category - Mandatory
                                    If (clsExtended.IsDBStrNull(.Rows(iRow).Item("SubCategoryCode")).Length = 0) Then
                                        ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                               "C", _
                                                                               iRow + 1, _
                                                                               0, _
                                                                               "Cash flow Sub Category Code", _
                                                                               sOrWorksheetName)
                                        pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                    End If

                                    ' Check Sub Category - Mandatory
                                    If (clsExtended.IsDBStrNull(.Rows(iRow).Item("SubCategory")).Length = 0) Then
                                        ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                               "D", _
                                                                               iRow + 1, _
                                                                               0, _
                                                                               "Cash flow Sub Category", _
                                                                               sOrWorksheetName)
                                        pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                    End If

                                    ' Check Item Code - Mandatory
                                    If (clsExtended.IsDBStrNull(.Rows(iRow).Item("CashFlow_Extra_Code")).Length = 0) Then
                                        ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                               "E", _
                                                                               iRow + 1, _
                                                                               0, _
                                                                               "NCI/Acq/Disp Item Code", _
                                                                               sOrWorksheetName)
                                        pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                    End If

                                    ' Check Item - Mandatory
                                    If (clsExtended.IsDBStrNull(.Rows(iRow).Item("CashFlow_Extra")).Length = 0) Then
                                        ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                               "F", _
                                                                               iRow + 1, _
                                                                               0, _
                                                                               "NCI/Acq/Disp Item", _
                                                                               sOrWorksheetName)
                                        pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                    End If


                                    ' Check Amount - numeric whole number
                                    If Not (clsExtended.IsDBStrNull(.Rows(iRow).Item("Amt")) = "") Then
                                        If IsNumeric(.Rows(iRow).Item("Amt")) = False Then
                                            ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                                   "G", _
                                                                                   iRow + 1, _
                                                                                   3, _
                                                                                   "", _
                                                                                 sOrWorksheetName)
                                            pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
                                        Else
                                            Dim sArray2() As String = Trim(clsExtended.IsDBStrNull(.Rows(iRow).Item("Amt"))).Split("."c)
                                            If sArray2.Length > 1 Then
                                                ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                                        "G", _
                                                                                        iRow + 1, _
                                                                                         9, _
                                                                                         "", _
                                                                                         sOrWorksheetName)
                                                pf_ImportSubGroupMIAcqDispOtherExcelValidation = False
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
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one error row with sheet name, column letter, row number and a message chosen by
    ''' iErrorType: 0 appends " is missing" to the passed field name, 8 reads a resource string of
    ''' that name, 11 uses the passed text as it stands, and the other types use fixed texts. A type
    ''' outside 0 to 11 leaves the message empty. Errors while adding are swallowed, so logging does
    ''' not stop a validation loop.
    ''' </summary>
    Private Function ps_ImportCFSubgroupInfoExcelValidation(ByRef tblErrorLog As DataTable, _
                                                            ByRef sColumnIndex As String, _
                                                            ByRef sRowCode As String, _
                                                            ByRef iErrorType As String, _
                                                            ByRef sErrorMsgPassIn As String, _
                                                            ByRef sOriWorksheetName As String) As Boolean
        Try

            Dim sErrorMsg As String
            Dim iErrorRowIndex As Integer

            With tblErrorLog
                .Rows.Add()
                ' The row just added is the last one, so its index is the count minus one.
                iErrorRowIndex = tblErrorLog.Rows.Count - 1
                .Rows(iErrorRowIndex)("OriWorkSheetName") = sOriWorksheetName
                .Rows(iErrorRowIndex)("ColumnIndex") = sColumnIndex
                .Rows(iErrorRowIndex)("RowCode") = sRowCode
                sErrorMsg = ""

                ' iErrorType is declared as a String but matched against integers; VB converts it
                ' for each Case, so a caller passing 3 ends up in Case Is = 3.
                Select Case iErrorType
                    Case Is = 0
                        sErrorMsg = sErrorMsgPassIn & " is missing"
                    Case Is = 1
                        sErrorMsg = "Exchange rate must not equal to zero"
                    Case Is = 2
                        sErrorMsg = "You are just allow to define positive amount on this field"
                    Case Is = 3
                        sErrorMsg = "This field must be numeric"
                    Case Is = 4
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system." & Chr(13) & Chr(10) & _
                                    "You are just allowed to select cash flow subcategory which it main category code IN (2,3,5)  only"
                    Case Is = 5
                        sErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn
                    Case Is = 6
                        sErrorMsg = "Text is not allowed, please enter amount"
                    Case Is = 7
                        sErrorMsg = "Negative amount is not allowed, please enter positve number"
                    Case Is = 8
                        sErrorMsg = clsError.resourcesError.GetString(sErrorMsgPassIn)
                    Case Is = 9
                        sErrorMsg = "Decimal number is not allowed, please enter whole number"
                    Case Is = 10
                        sErrorMsg = "Exchange reserve cash flow subcategory type is not allowed on this field"
                    Case Is = 11
                        sErrorMsg = sErrorMsgPassIn
                End Select

                .Rows(iErrorRowIndex)("ErrorMsg") = sErrorMsg
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Lookup pass for the forex sheet. Each row's sub category code and text must match a stored
    ''' sub category; otherwise error type 4 is logged on both A and B. The rate is fetched for the
    ''' entity and period, and each valid row becomes a staging row with the sub category key,
    ''' amount, rate and local value rounded to whole units.
    ''' </summary>
    Private Function gf_ValidatedImportCFSubGroupForexExcel(ByRef lExcelDataset As System.Data.DataSet, _
                                                       ByRef tblErrorLog As DataTable, _
                                                       ByRef sEntityCode As String, _
                                                       ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                       ByRef tblTable As DataTable, _
                                                       ByRef sOrWorksheetName As String) As Boolean

        Dim iRow As Integer
        Dim bValid As Boolean
        Try
            gf_ValidatedImportCFSubGroupForexExcel = True

            With lExcelDataset
                'Sub-type transaction
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValid = True
                                Dim sFinSubCategoryCode As String = ""
                                Dim sForexValue As String = ""
                                Dim sForexRate As String = ""
                                Dim sLocalForexValue As String = ""
                                ' Trim is applied to the raw cells, which the structural pass has
                                ' already required to be filled.
                                If gf_ValidatedSubCategory(Trim(.Rows(iRow).Item("SubCategoryCode")), _
                                                           Trim(.Rows(iRow).Item("SubCategory")), _
                                                           sFinSubCategoryCode) = False Then

                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "A", _
                                                                           iRow + 1, _
                                                                           4, _
                                                                           "cash flow sub category", _
                                                                           sOrWorksheetName)
                                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                           "B", _
                                                                           iRow + 1, _
                                                                           4, _
                                                                           "cash flow sub category", _
                                                                           sOrWorksheetName)
                                    gf_ValidatedImportCFSubGroupForexExcel = False
                                    bValid = False
                                End If

                                sForexValue = clsExtended.IsDBNumberNull((.Rows(iRow).Item("Amt")))

                                'retrieve rate from system in this version
                                Dim txtExchangeRate As New DrateTix.FMerge_NumberBox
                                ' The rate helper writes into a temporary number box whose text is
                                ' converted and the box disposed; the same entity, period and "PL"
                                ' argument are used for every row of the sheet.
                                Call clsExtended.gf_RetrieveCurrency(sEntityCode, _
                                                                     txtExchangeRate, _
                                                                     cboPeriod, _
                                                                     "PL")
                                sForexRate = clsExtended.IsDBNumberNull(txtExchangeRate.Text)
                                txtExchangeRate.Dispose()

                                ' Example: amount 1500 at rate 4.2 gives 6300; amount 10.5 at rate
                                ' 1 gives 10, because Math.Round without a MidpointRounding
                                ' argument rounds a half to the even neighbour. The result is kept
                                ' as text and converted again when stored in the Double LocalValue
                                ' column.
                                If bValid = True Then sLocalForexValue = Math.Round((clsExtended.IsDBNumberNull(sForexValue) * clsExtended.IsDBNumberNull(sForexRate)), 0)

                                If bValid = True Then
                                    Dim drowData As DataRow
                                    drowData = tblTable.NewRow()
                                    drowData("Fin_SubCategoryCode") = sFinSubCategoryCode
                                    drowData("Amount") = sForexValue
                                    drowData("Rate") = sForexRate
                                    drowData("LocalValue") = sLocalForexValue
                                    tblTable.Rows.Add(drowData)
                                End If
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
    ''' Validate sub category that do look up
    ''' </summary>
    ''' <param name="sCode">sub category code</param>
    ''' <param name="sDesc">sub category description</param>
    ''' <param name="sFinCode">sub category finance code, to determine financicla sub category code</param>
    ''' <returns>Boolean (True/ False)</returns>
    Private Function gf_ValidatedSubCategory(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        ' Starts as False; it becomes True only when the query returns a row, and then sFinCode
        ' receives that row's Fin_SubCategoryCode. No row, no table or an exception leaves
        ' sFinCode unchanged.
        gf_ValidatedSubCategory = False
        Dim strSQL As String = ""
        Dim dataset As New DataSet
        Dim strCode As String
        Dim strDescription As String
        Try
            strCode = sCode
            strDescription = sDesc

            ' The match needs group, sub category code and exact description together, and is
            ' limited to sub categories whose main category code is in a fixed list of three
            ' values; if several rows match, the first is used.
            strSQL = "SELECT Fin_SubCategoryCode " & _
                        "FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                        "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                        "WHERE A.GroupCode = @GroupCode AND MainCategoryCode IN (2,3,5) AND " & _
                        "      SubCategoryCode = @SubCategoryCode AND A.Description = @Description"

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmSubCategoryCode As New SqlParameter("@SubCategoryCode", SqlDbType.NVarChar)
            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar)
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmSubCategoryCode.Value = strCode
            prmDescription.Value = strDescription

            dataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                                                    strSQL, _
                                                                                    prmGroupCode, _
                                                                                    prmSubCategoryCode, _
                                                                                    prmDescription)

            With dataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0)("Fin_SubCategoryCode")
                            gf_ValidatedSubCategory = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Lookup pass for the EX sheet. Each item code and text are checked by gf_ValidateNCIAcqDisp
    ''' with an empty main category, which selects the fixed allowed item list; each valid row
    ''' becomes a staging row with the item key, amount, rate and rounded local value.
    ''' </summary>
    Private Function gf_ValidatedImportCFSubGroupNCIAcqDispEXExcel(ByRef lExcelDataset As System.Data.DataSet, _
                                                       ByRef tblErrorLog As DataTable, _
                                                       ByRef sEntityCode As String, _
                                                       ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                       ByRef tblTable As DataTable, _
                                                       ByRef sOrWorksheetName As String) As Boolean

        Dim iRow As Integer
        Dim bValid As Boolean

        Try
            gf_ValidatedImportCFSubGroupNCIAcqDispEXExcel = True
            With lExcelDataset
                'Sub-type transaction
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValid = True

                                Dim sFinCashFlowExtraCode As String = ""
                                Dim sLocalValue As String = ""
                                Dim sExchangeRate As String = ""
                                Dim sAmount As String = ""
                                ' Columns A and B are passed so the helper logs its errors against
                                ' the cells the user filled; it writes the messages itself, so
                                ' this routine only records the failure.
                                If gf_ValidateNCIAcqDisp(Trim(.Rows(iRow).Item("CashFlow_Extra_Code")), _
                                                         Trim(.Rows(iRow).Item("CashFlow_Extra")), _
                                                         tblErrorLog, _
                                                         iRow, _
                                                         "A", _
                                                         "B", _
                                                         sOrWorksheetName, _
                                                         "", _
                                                         sFinCashFlowExtraCode) = False Then

                                    gf_ValidatedImportCFSubGroupNCIAcqDispEXExcel = False
                                    bValid = False
                                End If

                                sAmount = clsExtended.IsDBNumberNull((.Rows(iRow).Item("Amt")))

                                'retrieve rate from system in this version

                                Dim txtExchangeRate As New DrateTix.FMerge_NumberBox
                                Call clsExtended.gf_RetrieveCurrency(sEntityCode, _
                                                                     txtExchangeRate, _
                                                                     cboPeriod, _
                                                                     "BS")
                                sExchangeRate = clsExtended.IsDBNumberNull(txtExchangeRate.Text)
                                txtExchangeRate.Dispose()


                                ' Local value is rounded to whole units as on the forex sheet,
                                ' e.g. amount 2000 at rate 0.35 gives 700.
                                If bValid = True Then sLocalValue = Math.Round(clsExtended.IsDBNumberNull(sAmount) * clsExtended.IsDBNumberNull(sExchangeRate), 0)

                                If bValid = True Then
                                    Dim drowData As DataRow
                                    drowData = tblTable.NewRow()
                                    drowData("Fin_CashFlow_Extra_Code") = sFinCashFlowExtraCode
                                    drowData("Amount") = sAmount
                                    drowData("Rate") = sExchangeRate
                                    drowData("LocalValue") = sLocalValue
                                    tblTable.Rows.Add(drowData)
                                End If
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
    ''' Lookup pass for the Other sheet, run as a chain per row: main category, then sub category
    ''' within that main category, then a refusal of sub categories that gf_ValidatedIsEXSubCategory
    ''' detects, then the item within the main category. Each step runs only when the earlier ones
    ''' passed, and each valid row becomes a staging row with both keys, amount, rate and rounded
    ''' local value.
    ''' </summary>
    Private Function gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel(ByRef lExcelDataset As System.Data.DataSet, _
                                                   ByRef tblErrorLog As DataTable, _
                                                   ByRef sEntityCode As String, _
                                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                   ByRef tblTable As DataTable, _
                                                   ByRef sOrWorksheetName As String, _
                                                   ByRef dtblCFMainCat As DataTable, _
                                                   ByRef dtblCFSubCat As DataTable) As Boolean

        Dim iRow As Integer
        Dim bValid As Boolean
        Dim bExsubcat As Boolean

        Try
            gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValid = True
                                bExsubcat = False
                                Dim sFinCashFlowExtraCode As String = ""
                                Dim sLocalValue As String = ""
                                Dim sExchangeRate As String = ""
                                Dim sFinSubCategoryCode As String = ""
                                Dim sAmount As String = ""
                                Dim sFinMainCategoryCode As String = ""

                                ' The template helper receives the preloaded main category table
                                ' and both column letters, logs its own errors and returns the
                                ' stored main category key in sFinMainCategoryCode, which the next
                                ' steps need.
                                If pclsAutomationCFTemplate.gf_ValidateCFMainCat(Trim(.Rows(iRow).Item("MainCategoryCode")), _
                                                                                 Trim(.Rows(iRow).Item("MainCategory")), _
                                                                                 tblErrorLog, _
                                                                                 iRow, _
                                                                                 "A", _
                                                                                 "B", _
                                                                                 sOrWorksheetName, _
                                                                                 sFinMainCategoryCode, _
                                                                                 dtblCFMainCat) = False Then

                                    gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel = False
                                    bValid = False
                                End If

                                If bValid = True Then
                                    ' The sub category must belong to the main category found
                                    ' above and is resolved against the preloaded sub category
                                    ' table.
                                    If pclsAutomationCFTemplate.gf_ValidateCFSubCat(Trim(.Rows(iRow).Item("SubCategoryCode")), _
                                                                                    Trim(.Rows(iRow).Item("SubCategory")), _
                                                                                    sFinSubCategoryCode, _
                                                                                    tblErrorLog, _
                                                                                    iRow, _
                                                                                    "C", _
                                                                                    "D", _
                                                                                    sOrWorksheetName, _
                                                                                    sFinMainCategoryCode, _
                                                                                    dtblCFSubCat) = False Then

                                        gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel = False
                                        bValid = False
                                    End If
                                End If

                                If bValid = True Then
                                    ' A sub category accepted by the template lookup is still
                                    ' refused when gf_ValidatedIsEXSubCategory reports True; the
                                    ' error is logged on column C only, with the fixed type 10
                                    ' message.
                                    bExsubcat = gf_ValidatedIsEXSubCategory(sFinSubCategoryCode)
                                    If bExsubcat = True Then
                                        'this row subcategory type is not allow
                                        ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                                "C", _
                                                                iRow + 1, _
                                                                10, _
                                                                "NCI/Acq/Disp Item", _
                                                                sOrWorksheetName)
                                        gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel = False
                                        bValid = False
                                    End If
                                End If

                                If bValid = True Then
                                    ' Here the item check receives the main category key, so the
                                    ' allowed items come from that category's list rather than the
                                    ' fixed EX list.
                                    If gf_ValidateNCIAcqDisp(Trim(.Rows(iRow).Item("CashFlow_Extra_Code")), _
                                                             Trim(.Rows(iRow).Item("CashFlow_Extra")), _
                                                             tblErrorLog, _
                                                             iRow, _
                                                             "E", _
                                                             "F", _
                                                             sOrWorksheetName, _
                                                             sFinMainCategoryCode, _
                                                             sFinCashFlowExtraCode) = False Then

                                        gf_ValidatedImportCFSubGroupNCIAcqDispOtherExcel = False
                                        bValid = False
                                    End If
                                End If

                                ' Amount and rate are fetched even for rows already found invalid;
                                ' only valid rows receive a staging row.
                                sAmount = clsExtended.IsDBNumberNull((.Rows(iRow).Item("Amt")))
                                Dim txtExchangeRate As New DrateTix.FMerge_NumberBox
                                Call clsExtended.gf_RetrieveCurrency(sEntityCode, _
                                                                     txtExchangeRate, _
                                                                     cboPeriod, _
                                                                     "PL")
                                sExchangeRate = clsExtended.IsDBNumberNull(txtExchangeRate.Text)
                                txtExchangeRate.Dispose()

                                If bValid = True Then sLocalValue = Math.Round(clsExtended.IsDBNumberNull(sAmount) * clsExtended.IsDBNumberNull(sExchangeRate), 0)

                                If bValid = True Then
                                    Dim drowData As DataRow
                                    drowData = tblTable.NewRow()
                                    drowData("Fin_SubCategoryCode") = sFinSubCategoryCode
                                    drowData("Fin_CashFlow_Extra_Code") = sFinCashFlowExtraCode
                                    drowData("Amount") = sAmount
                                    drowData("Rate") = sExchangeRate
                                    drowData("LocalValue") = sLocalValue
                                    tblTable.Rows.Add(drowData)
                                End If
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
    ''' Validate CF NCI/Acq/Disp/EX and CF NCI/Acq/Disp/MI, that do look up
    ''' </summary>
    ''' <param name="sCode">NCI/Acq/Disp item code</param>
    ''' <param name="sDesc">NCI/Acq/Disp item description</param>
    ''' <param name="sFinMainCategoryCode">Main category code</param>
    ''' <returns>Boolean (True/ False)</returns>
    Private Function gf_ValidateNCIAcqDisp(ByRef sCode As String, _
                                           ByRef sDesc As String, _
                                           ByRef tblErrorLog As DataTable, _
                                           ByRef iRow As Integer, _
                                           ByRef strColumnCodeIndex As String, _
                                           ByRef strColumnDescIndex As String, _
                                           ByRef sOrWorksheetName As String, _
                                           ByRef sFinMainCategoryCode As String, _
                                           ByRef sFinCashFlowExtraCode As String) As Boolean

        ' Wraps gf_ValidatedNCIAcqDisp: on failure it logs the returned text with error type 11,
        ' which passes it through unchanged, and returns False; on success sReturnMsg holds the
        ' stored item key rather than a message and is copied to sFinCashFlowExtraCode.
        Try
            gf_ValidateNCIAcqDisp = True
            Dim strReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            If gf_ValidatedNCIAcqDisp(sCode, _
                                      sDesc, _
                                      strReturnMsg, _
                                      iErrorType, _
                                      sFinMainCategoryCode) = False Then

                ' For a wrong code (1), an item outside the allowed list (3) or a main category
                ' with no allowed items (4) the error is placed on the code column only; for other
                ' failures, such as a code and text mismatch (2), it is repeated on the text
                ' column.
                If iErrorType = 1 Or iErrorType = 3 Or iErrorType = 4 Then
                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                            strColumnCodeIndex, _
                                                            iRow + 1, _
                                                            11, _
                                                            strReturnMsg, _
                                                            sOrWorksheetName)
                Else
                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                            strColumnCodeIndex, _
                                                            iRow + 1, _
                                                            11, _
                                                            strReturnMsg, _
                                                            sOrWorksheetName)
                    ps_ImportCFSubgroupInfoExcelValidation(tblErrorLog, _
                                                           strColumnDescIndex, _
                                                           iRow + 1, _
                                                           11, _
                                                           strReturnMsg, _
                                                           sOrWorksheetName)
                End If
                Return False
            Else
                sFinCashFlowExtraCode = strReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    '''  Validate CF NCI/Acq/Disp/EX and CF NCI/Acq/Disp/MI, that do look up
    ''' </summary>
    ''' <param name="sCode">NCI/Acq/Disp item code</param>
    ''' <param name="sDesc">NCI/Acq/Disp item description</param>
    ''' <param name="sReturnMsg">return message to user with iErrorType</param>
    ''' <param name="iErrorType">error index</param>
    ''' <param name="sFinMainCategoryCode">Main category code</param>
    Private Function gf_ValidatedNCIAcqDisp(ByRef sCode As String, _
                                           ByRef sDesc As String, _
                                           ByRef sReturnMsg As String, _
                                           ByRef iErrorType As Integer, _
                                           ByRef sFinMainCategoryCode As String) As Boolean

        ' Checks an item code and text in three steps: the code must exist, code and text must
        ' match one stored item whose key is kept, and that key must be in the allowed set. The
        ' set is the group's items for the given main category minus an excluded code list or,
        ' with an empty main category, a fixed code list. Failures set sReturnMsg and iErrorType;
        ' full success leaves the item key in sReturnMsg.
        Try
            gf_ValidatedNCIAcqDisp = False
            Dim strSQL As String = ""
            Dim strSQLDetail As String = ""
            Dim strRecordCode As String = ""
            Dim strExclude As String = ""
            Dim dataset As New DataSet
            Dim strCode As String
            Dim iCount As Integer = 0
            Dim strDescription As String
            Dim prmCode As New SqlParameter("@CashFlow_Extra_Code", SqlDbType.NVarChar)
            Dim prmCodeDetail As New SqlParameter("@CashFlow_Extra_Code", SqlDbType.NVarChar)
            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar)
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinMainCategoryCode As New SqlParameter("@Fin_MainCategoryCode", SqlDbType.NVarChar)

            strCode = sCode
            strDescription = sDesc

            strSQL = "SELECT * FROM M_CashFlow_Extra WITH (NOLOCK)"

            strSQLDetail = strSQL & " WHERE CashFlow_Extra_Code = @CashFlow_Extra_Code"
            prmCode.Value = strCode
            ' Step one looks up the code alone; no row jumps to UserExit with error type 1 and
            ' skips the other steps.
            dataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLDetail, prmCode)

            With dataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "NCI/Acq/Disp item Code is incorrect"
                            iErrorType = 1
                            gf_ValidatedNCIAcqDisp = False
                            GoTo UserExit
                        End If
                    End With
                End If
            End With

            ' Step two needs code and text together. A match puts the key into strRecordCode and
            ' sReturnMsg; without one the mismatch message and type 2 are set and the result stays
            ' False, but step three still runs with an empty key, so its own message and type may
            ' replace them.
            strSQLDetail = strSQL & " WHERE CashFlow_Extra_Code = @CashFlow_Extra_Code AND Description = @Description"
            prmCodeDetail.Value = strCode
            prmDescription.Value = strDescription
            dataset.Dispose()
            dataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLDetail, prmCodeDetail, prmDescription)

            With dataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNCIAcqDisp = True
                            strRecordCode = .Rows(0)("Fin_CashFlow_Extra_Code")
                            sReturnMsg = .Rows(0)("Fin_CashFlow_Extra_Code")
                        Else
                            sReturnMsg = "CF Main Category Code and Description do not match"
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

            ' Step three in category mode: allowed items are those of the signed-in group joined
            ' to the given main category, minus a fixed exclusion list; no allowed items at all
            ' gives error type 4, otherwise gf_ValidatedNCIAcqDispDetail checks the kept key
            ' against them.
            If Not sFinMainCategoryCode = "" Then
                strSQL = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code FROM M_CashFlow_Extra A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                                       "     A.MainCategoryCode = B.MainCategoryCode " & _
                                       "WHERE GroupCode = @GroupCode AND CashFlow_Extra_Code NOT IN (18, 19, 20, 34, 38, 35, 36, 22, 28, 11, 1) AND " & _
                                       "      B.Fin_MainCategoryCode = @Fin_MainCategoryCode"
                prmGroupCode.Value = FMergeBusiness.clsData.GroupId
                prmFinMainCategoryCode.Value = sFinMainCategoryCode

                dataset.Dispose()
                dataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, prmGroupCode, prmFinMainCategoryCode)

                With dataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' The result stays True from step two unless the detail check
                                ' fails; a mismatch in step two has already left it False.
                                If gf_ValidatedNCIAcqDispDetail(dataset, sReturnMsg, iErrorType, strRecordCode) = False Then gf_ValidatedNCIAcqDisp = False
                            Else
                                gf_ValidatedNCIAcqDisp = False
                                sReturnMsg = "Cash flow main category that you selected doesn’t allowed you to define NCI/Acq/Disp item"
                                iErrorType = 4
                            End If
                        End With
                    End If
                End With
            Else
                ' Step three in fixed mode: the allowed items are a fixed code list with no group
                ' filter, read through gf_ExecuteDataset because the statement takes no
                ' parameters.
                strSQL = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code FROM M_CashFlow_Extra A WITH (NOLOCK) WHERE CashFlow_Extra_Code IN (18, 19, 20, 34, 38, 30, 35, 36)"
                dataset.Dispose()
                dataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

                If gf_ValidatedNCIAcqDispDetail(dataset, sReturnMsg, iErrorType, strRecordCode) = False Then gf_ValidatedNCIAcqDisp = False
            End If

' UserExit is reached by the jump from step one and by falling through after step three.
UserExit:
        Catch ex As Exception
            gf_ValidatedNCIAcqDisp = False
            Exit Function
        End Try
    End Function

    Private Function gf_ValidatedNCIAcqDispDetail(ByRef lDataSet As DataSet, _
                                                  ByRef sReturnMsg As String, _
                                                  ByRef iErrorType As Integer, _
                                                  ByRef sFinCashFlowExtraCode As String) As Boolean

        ' Checks that sFinCashFlowExtraCode is one of the allowed rows. On failure it builds the
        ' list of allowed item codes for the message, sets error type 3 and returns False; an
        ' empty table returns False without setting a message.
        Try
            gf_ValidatedNCIAcqDispDetail = False
            Dim iCount As Integer = 0
            Dim sCode As String = ""
            Dim datarow As DataRow()
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The key is quoted in the filter, e.g. key 7 gives
                            ' Fin_CashFlow_Extra_Code = '7'.
                            datarow = .Select("Fin_CashFlow_Extra_Code = '" & sFinCashFlowExtraCode & "'")
                            If datarow.Length = 0 Then
                                For iCount = 0 To .Rows.Count - 1
                                    ' Each allowed code is quoted and followed by " or ", and the
                                    ' last four characters are cut: codes X and Y first build "X"
                                    ' or "Y" with a trailing " or " and end as "X" or "Y".
                                    sCode = sCode & """" & .Rows(iCount).Item("CashFlow_Extra_Code") & """" & " or "
                                Next

                                If Not sCode = "" Then sCode = sCode.Substring(0, sCode.Length - 4)
                                gf_ValidatedNCIAcqDispDetail = False
                                sReturnMsg = "You are just allowed to define NCI/Acq/Disp item code " & sCode & " on this field only"
                                iErrorType = 3
                            Else
                                gf_ValidatedNCIAcqDispDetail = True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNCIAcqDispDetail = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the sub category key is among the group's sub categories linked, through
    ''' the four chart-of-accounts levels, to a fixed level-one code. It starts True and becomes
    ''' False when the query returns an empty table or throws; a result without any table leaves it
    ''' True.
    ''' </summary>
    Private Function gf_ValidatedIsEXSubCategory(ByRef sFinCode As String) As Boolean
        Try
            gf_ValidatedIsEXSubCategory = True
            Dim strSQL As String = ""
            Dim dataset As New DataSet
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinSubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar)


            strSQL = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                        "      Fin_SubCategoryCode IN (SELECT Fin_SubCategoryCode " & _
                                                       "FROM M_COA_LevelFour O WITH (NOLOCK) INNER JOIN M_COA_LevelThree P WITH (NOLOCK) ON " & _
                                                       "     O.Fin_COA_LevelThree_Code = P.Fin_COA_LevelThree_Code " & _
                                                       "     INNER JOIN M_COA_LevelTwo Q WITH (NOLOCK) ON P.Fin_COA_LevelTwo_Code = Q.Fin_COA_LevelTwo_Code " & _
                                                       "     INNER JOIN M_COA_LevelOne R WITH (NOLOCK) ON Q.Fin_COA_LevelOne_Code = R.Fin_COA_LevelOne_Code " & _
                                                       "WHERE O.GroupCode = @GroupCode AND COA_LevelOne_Code = '55') AND " & _
                        "      Fin_SubCategoryCode = @Fin_SubCategoryCode"
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmFinSubCategoryCode.Value = sFinCode

            dataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, prmGroupCode, prmFinSubCategoryCode)

            With dataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gf_ValidatedIsEXSubCategory = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedIsEXSubCategory = False
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Adds at most one header row per call, with an empty code, when any of the three staging
    ''' tables has rows; it returns False only if adding the row throws.
    ''' </summary>
    Private Function gf_InitializeCFSubGroupForexMainData(ByRef dtblCashFlowSubGroupForexMain As DataTable, _
                                                     ByRef dtblCashFlowSubgroupForexDetail As DataTable, _
                                                     ByRef dtblCashFlowSubGroupMIAcqDispOther As DataTable, _
                                                     ByRef dtblCashFlowSubGroupMIAcqDispEX As DataTable) As Boolean
        Try
            Dim strFinCode As String = ""
            Dim dtsCashFlowSubGroupForexMain As New DataSet

            Dim drowData As DataRow

            gf_InitializeCFSubGroupForexMainData = True
            If dtblCashFlowSubgroupForexDetail.Rows.Count > 0 Or dtblCashFlowSubGroupMIAcqDispOther.Rows.Count > 0 Or _
               dtblCashFlowSubGroupMIAcqDispEX.Rows.Count > 0 Then

                drowData = dtblCashFlowSubGroupForexMain.NewRow()
                drowData.Item("Fin_CashFlow_SubGroup_Forex_Code") = ""
                dtblCashFlowSubGroupForexMain.Rows.Add(drowData)

            End If

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each header row, looks up a stored header for the entity and period and writes its code
    ''' into the row; a row with no stored match keeps its empty code. It stops with False at the
    ''' first lookup that throws.
    ''' </summary>
    Private Function gf_AssignFinCFSubGroupForexCode(ByRef dtblCashFlowSubGroupForexMain As DataTable, _
                                                    ByRef sEntityCode As String, _
                                                    ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim iRow As Integer
            Dim sCFSubGroupForexCode As String
            gf_AssignFinCFSubGroupForexCode = True

            With dtblCashFlowSubGroupForexMain
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        sCFSubGroupForexCode = ""
                        If gf_ValidatedCashFlowSubGroupForexImport(sEntityCode, _
                                                              cboPeriod, _
                                                              sCFSubGroupForexCode) = True Then 'validate if sub-type existed in backend

                            .Rows(iRow).Item("Fin_CashFlow_SubGroup_Forex_Code") = sCFSubGroupForexCode
                        Else
                            gf_AssignFinCFSubGroupForexCode = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads stored headers for group, entity and period. sFinCode is set from the first row when
    ''' one exists and is otherwise left as passed; the result is False only on an exception, so an
    ''' empty result still counts as success.
    ''' </summary>
    Private Function gf_ValidatedCashFlowSubGroupForexImport(ByRef sEntityCode As String, _
                                                             ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                             ByRef sFinCode As String) As Boolean

        Dim strSQL As String = ""
        Dim dataset As New DataSet

        Try
            ''''''''''''''''VALIDATE IMPORT CASH FLOW SUBGROUP FOREX HEADER''''''''''''''''''''''
            gf_ValidatedCashFlowSubGroupForexImport = True

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            Dim prmPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.NVarChar)

            strSQL = "SELECT * FROM Trx_CashFlow_SubGroup_Forex_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND EntityCode = @EntityCode AND " & _
                           "      Fin_Period_Code = @Fin_Period_Code"
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmEntityCode.Value = sEntityCode
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            dataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, prmGroupCode, prmEntityCode, prmPeriod)

            With dataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then sFinCode = .Rows(0).Item("Fin_CashFlow_SubGroup_Forex_Code") 'true
                    End With
                End If
            End With
            Exit Function

        Catch ex As Exception
            gf_ValidatedCashFlowSubGroupForexImport = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Saves each header row through the per-header overload; each call has its own transaction, so
    ''' a header saved earlier stays saved if a later one fails. An empty header table saves nothing
    ''' and returns True.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblCashFlowSubGroupForexMain As DataTable, _
                                   ByRef dtblCashFlowSubgroupForexDetail As DataTable, _
                                   ByRef dtblCashFlowSubGroupMIAcqDispOther As DataTable, _
                                   ByRef dtblCashFlowSubGroupMIAcqDispEX As DataTable, _
                                   ByRef sEntityCode As String, _
                                   ByRef sEntity As String, _
                                   ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim iRecordFound As Integer
            Dim strFinCode As String
            gf_SaveRecord = True

            With dtblCashFlowSubGroupForexMain
                For iRecordFound = 0 To dtblCashFlowSubGroupForexMain.Rows.Count - 1
                    ' The code is trimmed and read through IsDBStrNull, so an empty code selects
                    ' the insert path in the overload below.
                    strFinCode = Trim(clsExtended.IsDBStrNull(.Rows(iRecordFound).Item("Fin_CashFlow_SubGroup_Forex_Code")))

                    If gf_SaveRecord(strFinCode, _
                                    sEntityCode, sEntity, _
                                    cboPeriod, _
                                    dtblCashFlowSubgroupForexDetail, _
                                    dtblCashFlowSubGroupMIAcqDispOther, _
                                    dtblCashFlowSubGroupMIAcqDispEX) = False Then

                        gf_SaveRecord = False
                        Exit Function
                    End If
                Next
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one header and its three detail sets in one transaction. An empty sFinCode inserts a
    ''' new header and takes its key from the output parameter; otherwise old header values are read
    ''' for the audit text, the entry rows of that header are deleted and the header is updated.
    ''' Detail rows from all three tables are then inserted under the header key, and any failure
    ''' rolls back everything.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                   ByRef sEntityCode As String, _
                                   ByRef sEntity As String, _
                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                   ByRef dtblCashFlowSubgroupForexDetail As DataTable, _
                                   ByRef dtblCashFlowSubGroupMIAcqDispOther As DataTable, _
                                   ByRef dtblCashFlowSubGroupMIAcqDispEX As DataTable) As Boolean

        Try
            '//variable for processing update
            Dim strAuditTrailDescription As String = ""
            Dim strChangedEntity As String = ""
            Dim strOldEntity As String = ""
            Dim strChangedPeriod As String = ""
            Dim strOldPeriod As String = ""

            Dim prmSQLParameter As SqlParameter
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            Dim PrmPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmReturnCode As New SqlParameter("@Fin_CashFlowSubGrpForex_ReturnCode", SqlDbType.Int)
            Dim strModeName As String = ""
            Dim strStoredProcedure As String
            Dim sYear As String = ""
            Dim sPeriod As String = ""

            ' The transaction begun here is ended on every path: by the commit, by a rollback
            ' before each early exit, or in the catch.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MainInsert"
                prmReturnCode.Direction = ParameterDirection.Output
                ' Only the last assignment counts, so the output parameter is sent as 0 before the
                ' insert fills it.
                prmReturnCode.Value = ""
                prmReturnCode.Value = 0 'Initialize the output parameter value.
                strModeName = "Insert"
            Else
                ' Reads four values of the stored header; of each entity and period pair, one
                ' value is compared with the new one and the other is shown in the audit text.
                pclsTrxCashFlowSubGroupForexEntry.gf_RetrieveRecord(sFinCode, strOldEntity, strChangedEntity, strChangedPeriod, strOldPeriod)
                'store changed entity

                If Not (strOldEntity = sEntity) Then
                    ' Each change gets its own line, e.g. when entity and period both changed the
                    ' audit text has two lines joined by a carriage return and line feed.
                    strAuditTrailDescription = "Entity has been change from " & """" & strChangedEntity & """" & " to " & """" & sEntity & """"
                End If

                ' The period is compared by key, Text("Fin_Period_Code"), but shown in the message
                ' by the plain Text of the lookup.
                If Not (strChangedPeriod = cboPeriod.Text("Fin_Period_Code")) Then
                    If Not (strAuditTrailDescription = "") Then strAuditTrailDescription = strAuditTrailDescription & Chr(13) & Chr(10)
                    strAuditTrailDescription = strAuditTrailDescription & "Transaction period has been change from " & """" & strOldPeriod & """" & " to " & """" & cboPeriod.Text & """"
                End If

                strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MainUpdate"
                ' In update mode prmReturnCode is replaced by an input parameter carrying the
                ' existing key, so after the call its Value is still that key and the detail
                ' inserts link to the same header.
                prmReturnCode = New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", SqlDbType.Int)
                prmReturnCode.Value = sFinCode

                ''''''''''''''Start Delete Trx_CashFlow_SubGroup_Forex_Entry table''''''''''''''''
                If Not pclsTrxCashFlowSubGroupForexEntry.gf_DeleteRecord(sFinCode, False, "Trx_CashFlow_SubGroup_Forex_Entry") Then
                    ' When removing the entry-table rows of this header fails, the transaction is
                    ' rolled back and the function exits with its default False.
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                strModeName = "Update"
            End If

            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmEntityCode.Value = sEntityCode
            PrmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmLoginId.Value = FMergeBusiness.clsData.LoginId

            ' Year and period for the audit entry are split out of the period key, as in the
            ' import routine; the entry is written inside this transaction, before the header
            ' procedure runs.
            Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)


            'Audit trail creation  
            If Not (clsExtended.gf_AuditTrialInsert("Trx_CashFlow_SubGroup_Forex_Entry", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    sEntity, _
                                                    "", _
                                                    "", _
                                                    sYear, _
                                                    sPeriod, _
                                                    strAuditTrailDescription, _
                                                    strModeName, _
                                                    True, _
                                                    "")) Then

                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            '//Execute the Store Procedure
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                    prmGroupCode, prmEntityCode, PrmPeriod, prmLoginId, _
                                                    prmReturnCode)
            'save cash flow Sub-group forex detail data
            If pf_SaveDetailSubGroupForexDetail(prmReturnCode.Value, dtblCashFlowSubgroupForexDetail) = False Then
                ' prmReturnCode.Value holds the new key after an insert or the existing key after
                ' an update and is converted to each detail routine's String parameter; the three
                ' detail sets are saved in a fixed order, and the first failure rolls back the
                ' header as well.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'save cash flow Sub-group forex NCI/Acq/Disp (Other) detail data
            If pf_SaveDetailSubGroupForexMIAcqDispOther(prmReturnCode.Value, dtblCashFlowSubGroupMIAcqDispOther) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'save cash flow Sub-group forex NCI/Acq/Disp (ex) detail data
            If pf_SaveDetailSubGroupForexMIAcqDispEx(prmReturnCode.Value, dtblCashFlowSubGroupMIAcqDispEX) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one forex detail row per staging row under the header key, reusing the same
    ''' parameter objects with new values on each row. An empty table inserts nothing and returns
    ''' True; an error is reported and returns False so the caller rolls back.
    ''' </summary>
    Private Function pf_SaveDetailSubGroupForexDetail(ByRef sFinCode As String, ByRef dtblTable As DataTable) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim iRow As Integer
            Dim prmFinCFSubGroupForexCode As New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", SqlDbType.Int)
            Dim prmSubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim prmForexValue As New SqlParameter("@Amount", SqlDbType.Decimal)
            Dim prmForexRate As New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            Dim prmLocalValue As New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            pf_SaveDetailSubGroupForexDetail = True
            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_DetailInsert"
            With dtblTable
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        prmFinCFSubGroupForexCode.Value = sFinCode
                        prmSubCategoryCode.Value = .Rows(iRow).Item("Fin_SubCategoryCode")
                        ' Amount and rate were staged as text and local value as a Double; all
                        ' three pass through IsDBNumberNull into Decimal parameters.
                        prmForexValue.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("Amount"))
                        prmForexRate.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("Rate"))
                        prmLocalValue.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("LocalValue"))
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                prmFinCFSubGroupForexCode, _
                                                                prmSubCategoryCode, _
                                                                prmForexValue, _
                                                                prmForexRate, _
                                                                prmLocalValue)
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same scheme for the Other sheet rows, which carry both a sub category key and an item key.
    ''' </summary>
    Private Function pf_SaveDetailSubGroupForexMIAcqDispOther(ByRef sFinCode As String, ByRef dtblTable As DataTable) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim iRow As Integer
            Dim prmFinCFSubGroupForexCode As New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", SqlDbType.Int)
            Dim prmSubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim prmFinCFExtraCode As New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            Dim prmForexValue As New SqlParameter("@Amount", SqlDbType.Decimal)
            Dim prmForexRate As New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            Dim prmLocalValue As New SqlParameter("@LocalAmount", SqlDbType.Decimal)

            pf_SaveDetailSubGroupForexMIAcqDispOther = True
            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MIAcqDispOther_Insert"
            With dtblTable
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        prmFinCFSubGroupForexCode.Value = sFinCode
                        prmSubCategoryCode.Value = .Rows(iRow).Item("Fin_SubCategoryCode")
                        prmFinCFExtraCode.Value = .Rows(iRow).Item("Fin_CashFlow_Extra_Code")
                        prmForexValue.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("Amount"))
                        prmForexRate.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("Rate"))
                        prmLocalValue.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("LocalValue"))
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                               prmFinCFSubGroupForexCode, _
                                                               prmSubCategoryCode, _
                                                               prmFinCFExtraCode, _
                                                               prmForexValue, _
                                                               prmForexRate, _
                                                               prmLocalValue)
                    Next
                End If
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same scheme for the EX sheet rows, which carry an item key and no sub category.
    ''' </summary>
    Private Function pf_SaveDetailSubGroupForexMIAcqDispEx(ByRef sFinCode As String, ByRef dtblTable As DataTable) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim iRow As Integer
            Dim prmFinCFSubGroupForexCode As New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", SqlDbType.Int)
            Dim prmFinCFExtraCode As New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            Dim prmForexValue As New SqlParameter("@Amount", SqlDbType.Decimal)
            Dim prmForexRate As New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            Dim prmLocalValue As New SqlParameter("@LocalAmount", SqlDbType.Decimal)

            pf_SaveDetailSubGroupForexMIAcqDispEx = True
            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MIAcqDispEX_Insert"

            With dtblTable
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        prmFinCFSubGroupForexCode.Value = sFinCode
                        prmFinCFExtraCode.Value = .Rows(iRow).Item("Fin_CashFlow_Extra_Code")
                        prmForexValue.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("Amount"))
                        prmForexRate.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("Rate"))
                        prmLocalValue.Value = clsExtended.IsDBNumberNull(.Rows(iRow).Item("LocalValue"))
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                               prmFinCFSubGroupForexCode, _
                                                               prmFinCFExtraCode, _
                                                               prmForexValue, _
                                                               prmForexRate, _
                                                               prmLocalValue)
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's right on the form key "CFDataEntryBatch": save rights when blnIsSave
    ''' is True, delete rights otherwise. The early True is replaced by the check's own result; an
    ''' exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                Return FMergeBusiness.clsData.gf_ValidateAllowSaveForm("CFDataEntryBatch", FMergeBusiness.clsData.UserGroupId)
            Else
                Return FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("CFDataEntryBatch", FMergeBusiness.clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's right to run the batch process on the same form key; an exception is
    ''' reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            Return FMergeBusiness.clsData.gf_ValidateAllowProcessForm("CFDataEntryBatch", FMergeBusiness.clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
