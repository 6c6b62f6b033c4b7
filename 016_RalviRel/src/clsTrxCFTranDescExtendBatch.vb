' Keeps named batches of group rows for extending a cash flow transaction description into group
' files, and runs that import for each selected group. Form setup binds lookups to the batch
' names, transaction headers and headers. Picking a transaction header fills the header lookup and
' the sub category grid, and loads a dataset of that header joined with its categories. Saving a
' batch works inside one transaction: it deletes the old batch of the same name, inserts a main
' row to get a new code, then inserts one detail row for each ticked grid row. Importing checks
' each dataset row into in-memory tables, then saves sub categories and headers inside a
' transaction, and reports progress in the grid row's Status and Progress cells.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports DrateTix

Public Class clsTrxCFTranDescExtendBatch
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Helper for the import: it builds the empty import tables, resolves and checks transaction
    ''' codes, main categories and interco settings, and saves the transaction headers.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    ''' <summary>
    ''' Used here only to check sub category code and description during import. It also fills the
    ''' group's sub category code.
    ''' </summary>
    Private pclsTrxCOAExtendBatch As New clsTrxCOAExtendBatch
    ''' <summary>
    ''' Used here only to save the sub category table collected during import, before the
    ''' transaction headers are saved.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA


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

#Region "FORM CONTROL"
    ''' <summary>
    ''' Binds the three lookups to their queries and resets the sub category grid. It only sets up
    ''' queries, so any data shows when the lookups run them.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As FMerge_LookUp, ByRef cboTransactionDesc As FMerge_LookUp, ByRef cboHeader As FMerge_LookUp, ByRef dgvSubCategory As FMerge_DataGridViewEntry) As Boolean
        Try
            With cboBatch
                .ConnectionString = strConnection 'set the connection string to access
                ' Only batches of the current GroupId are listed, sorted by name. GroupId is
                ' joined straight into the SQL text.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_CashFlow_TranDescExtend_Batch_Main WITH (NOLOCK)" 'set the query slq
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName" 'set the where clause
                .ReturnValue = "Description" 'set the array return value
                .AllowTextValidating = False
            End With

            With cboTransactionDesc
                .ConnectionString = strConnection
                ' The Fin_TransactionHeaderCode and TransactionHeaderCode columns must stay in
                ' this select, because later code reads both through the lookup's Text indexer
                ' when a header is loaded and when an import is audited.
                .SetQuerry = "SELECT Fin_TransactionHeaderCode, TransactionHeaderCode, Description FROM M_CashFlow_TransactionHeader WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "'"
                .OrderBy = "ORDER BY TransactionHeaderCode"
                .ReturnValue = "Description"
            End With

            With cboHeader
                .ConnectionString = strConnection
                ' No where clause, so headers are not limited by group. Fin_HeaderCode must stay
                ' selected because ReturnID picks a header by that column when a transaction
                ' header is chosen.
                .SetQuerry = "SELECT Fin_HeaderCode,HeaderCode,Description FROM M_CashFlow_Header WITH (NOLOCK)"
                .WhereClause = ""
                .ReturnValue = "Description"
            End With

            ' Rebuilds the grid through the single-grid overload, so the column layout is defined
            ' in one place.
            Call gf_IntializeForm(dgvSubCategory)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)

        End Try
    End Function

    ''' <summary>
    ''' Clears all rows and columns and adds back one read-only lookup column. Every fill calls this
    ''' first, so rows from a previously chosen header never remain.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSubCategory As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvSubCategory
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).Name = "SubCategory"
                .Columns(0).HeaderText = "Sub Category"
                ' The column Tag names the key field, and each cell's Tag later holds that key's
                ' value for the row, while the cell shows the description.
                .Columns(0).Tag = "Fin_SubCategoryCode"
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                ' The column fills the grid width less the row header and a 20-pixel margin. For
                ' example, a grid 500 wide with row headers 41 wide gives a column of 439.
                .Columns(0).Width = .Width - .RowHeadersWidth - 20
                .Columns(0).ReadOnly = True
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs when a transaction header is chosen. It sets the header lookup, lists that header's sub
    ''' categories in the grid, and returns through dsCFTranDesc the dataset that the import later
    ''' validates row by row.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboTransactionDesc As FMerge_LookUp, ByRef dsCFTranDesc As DataSet, ByRef cboHeader As FMerge_LookUp, ByRef dgvSubCategory As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim intRowCnt As Integer
            Dim dsData As DataSet
            ' The key of the chosen item is read through the lookup's Text indexer. All three
            ' queries below filter on it.
            Dim sFinCFTranDesc As String = cboTransactionDesc.Text("Fin_TransactionHeaderCode")
            Dim strQuery As String
            Dim oRow As DataGridViewRow
            Dim oRw As DataRow

            dsData = New DataSet
            ' Header and grid are cleared first. If a query finds nothing, both stay empty instead
            ' of showing the previous header's data.
            cboHeader.Text = ""
            Call gf_IntializeForm(dgvSubCategory)

            ' Retrieve CashFlow Header with selected Transaction Header
            strQuery = "SELECT * FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                "' AND Fin_TransactionHeaderCode = '" & Replace(sFinCFTranDesc, "'", "''") & "'"
            ' The header row is read from the transaction header table, so the header lookup
            ' follows the chosen transaction header.
            dsData = gf_ExecuteDataset(strQuery)

            Dim dtbl As DataTable
            With dsData
                If .Tables.Count > 0 Then
                    dtbl = .Tables(0)
                    If dtbl.Rows.Count > 0 Then
                        ' Only the first returned row is used. ReturnID selects the lookup item
                        ' whose Fin_HeaderCode equals that row's value.
                        cboHeader.ReturnID(dtbl.Rows(0)("Fin_HeaderCode"), "Fin_HeaderCode")
                    End If
                    dtbl = Nothing
                End If

            End With

            ' Retrieve SubCategory associated to the selected transaction header
            ' when no data is imported
            strQuery = "SELECT A.Fin_SubCategoryCode, SubCategoryCode, B.Description FROM M_CashFlow_TransactionHeaderDetail A WITH (NOLOCK) " & _
                "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                "WHERE Fin_TransactionHeaderCode = '" & Replace(sFinCFTranDesc, "'", "''") & "'"
            dsData = gf_ExecuteDataset(strQuery)
            With dsData
                If .Tables.Count > 0 Then
                    dtbl = .Tables(0)
                    If dtbl.Rows.Count > 0 Then
                        With dgvSubCategory
                            ' Adds as many blank rows as there are data rows in one call, then the
                            ' loop fills grid row i from data row i. This relies on the grid
                            ' having just been cleared, so new rows start at index 0.
                            .Rows.Add(dtbl.Rows.Count)
                            For intRowCnt = 0 To dtbl.Rows.Count - 1
                                oRow = .Rows(intRowCnt)
                                oRw = dtbl.Rows(intRowCnt)
                                oRow.Cells("SubCategory").Value = oRw.Item("Description")
                                ' The visible cell holds the description, and the cell Tag keeps
                                ' the Fin_SubCategoryCode, as the column Tag declares.
                                oRow.Cells("SubCategory").Tag = oRw.Item("Fin_SubCategoryCode")
                                oRw = Nothing
                            Next intRowCnt
                            dgvSubCategory.ClearSelection()
                        End With
                    End If
                    dtbl = Nothing
                End If
            End With

            ' Builds one row per pair of transaction header and detail sub category. The LEFT
            ' JOINs keep a header with no sub categories as a single row, and ISNULL turns its
            ' empty category columns into ''. IntercoCFSetting is swapped for its description from
            ' the system parameters of type IntercoCF, or '' when none matches.
            strQuery = "" &
                "SELECT C.Fin_HeaderCode, C.Description AS Header, A.Fin_TransactionHeaderCode, TransactionHeaderCode AS Code, " & _
                "       A.Description AS Description, ISNULL(E.MainCategoryCode,'') AS MainCategoryCode, " & _
                "       ISNULL(E.Description,'') AS MainCategoryDesc, ISNULL(D.SubCategoryCode,'') AS SubCategoryCode, " & _
                "       ISNULL(D.Description,'') AS SubCategoryDesc, " & _
                "       ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                "               WHERE ParameterID = IntercoCFSetting AND ParameterType = 'IntercoCF'), '') AS IntercoCFSetting" & _
                " FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON " & _
                "     C.Fin_HeaderCode = A.Fin_HeaderCode " & _
                "     LEFT JOIN M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                "     ISNULL(B.Fin_TransactionHeaderCode, 0) = A.Fin_TransactionHeaderCode " & _
                "     LEFT JOIN M_CashFlow_SubCategory D WITH (NOLOCK) ON D.Fin_SubCategoryCode = ISNULL(B.Fin_SubCategoryCode,0) " & _
                "     LEFT JOIN M_CashFlow_MainCategory E WITH (NOLOCK) ON E.Fin_MainCategoryCode = ISNULL(D.Fin_MainCategoryCode,0)" & _
                " WHERE A.GroupCode = '" & clsData.GroupId & _
                "' AND A.Fin_TransactionHeaderCode = '" & Replace(sFinCFTranDesc, "'", "''") & "'"
            ' This query runs through gf_NewExecuteDataset rather than gf_ExecuteDataset. The
            ' result goes back to the caller through the ByRef parameter.
            dsCFTranDesc = gf_NewExecuteDataset(strQuery)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' sType picks the checks. "Save" checks the batch name, "Process" checks the transaction
    ''' description and header, and every call needs at least one ticked row. With any other sType
    ''' only the ticked-row check runs.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboTransactionDesc As FMerge_LookUp, ByRef cboHeader As FMerge_LookUp, Optional ByVal sType As String = "Save") As Boolean
        Try
            Dim bError As Boolean = True
            Dim intSelectedCnt As Integer
            Dim intCnt As Integer

            ' Clears earlier messages, so only the first failing control gets a message. Each
            ' failure returns at once.
            ErrorProvider.Clear()
            ' If data is not to be process then no validation to the control
            If sType = "Save" Then
                ' A blank or all-space name fails. The length test counts the untrimmed text, and
                ' its 255 limit matches the NVarChar(255) batch name parameter used when saving.
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    Return False
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    Return False

                End If
            End If

            ' The loop stops at the first ticked row, so the count is only ever 0 or 1. Only
            ' whether a row is ticked matters.
            intSelectedCnt = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        ' The Select cell value is used directly as the condition, so the column
                        ' must hold a Boolean value.
                        If .Rows(intCnt).Cells("Select").Value Then
                            intSelectedCnt = intSelectedCnt + 1
                            Exit For
                        End If
                    Next intCnt
                End If
            End With

            If intSelectedCnt = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            If sType = "Process" Then
                If cboTransactionDesc.Text.Trim = "" Then
                    ErrorProvider.SetError(cboTransactionDesc, resourcesError.GetString("InvalidCFTransactionDesc"))
                    Return False
                ElseIf cboHeader.Text.Trim = "" Then
                    ErrorProvider.SetError(cboHeader, resourcesError.GetString("InvalidTransHeaderDesc"))
                    Return False
                End If
            End If

            ' Reached only when every check for this sType passed, so it returns True.
            Return bError
        Catch ex As Exception
            ' The error is passed to the handler with False, and the method returns False, so an
            ' exception counts as a failed validation.
            Call gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

#Region "DATABASE"

    ''' <summary>
    ''' Replaces the batch named strBatchName with the grid's ticked rows. Delete, main insert and
    ''' detail inserts share one transaction, so a failure at any step rolls all of them back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef sFormName As String) As Boolean
        Try

            Dim param0 As SqlParameter
            Dim param1 As SqlParameter
            Dim param2 As SqlParameter
            Dim strStoreProc As String

            Dim intCnt As Integer
            Dim intSelectedCnt As Integer

            ' param0 is reused. It first carries the current GroupId for the batch procedures, and
            ' is later overwritten with each ticked row's GroupCode for the detail inserts.
            param0 = New SqlParameter("@GroupCode", SqlDbType.Int)
            param1 = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            param2 = New SqlParameter("@Fin_CFTranDescExtend_Batch_ReturnCode", SqlDbType.Int)
            strStoreProc = "Finproc_Trx_CashFlow_TranDescExtend_Batch_Delete"

            Call gf_BeginTrans()

            ' GroupBatch Header
            param0.Value = GroupId
            param1.Value = strBatchName

            ' An audit entry for the delete is written only when a batch with this name already
            ' exists for the group. If the audit insert fails, the transaction is rolled back
            ' before anything is deleted.
            If gf_RetrieveDeleteRecord(strBatchName) = RecordState.HasRecord Then
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True) Then
                    Call gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete procedure runs on every save, so saving an existing name replaces its
            ' detail rows instead of adding to them.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProc, param0, param1)
            ' Checks whether any row is ticked. When none is, the old batch is still deleted,
            ' nothing is inserted, and the transaction commits.
            intSelectedCnt = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        If .Rows(intCnt).Cells("Select").Value = True Then
                            intSelectedCnt = intSelectedCnt + 1
                            Exit For
                        End If
                    Next intCnt
                End If
            End With

            If intSelectedCnt <> 0 Then
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True) Then
                    Call gf_RollbackTrans()
                    Return False
                End If

                ' Insert Header Information and return the code
                strStoreProc = "Finproc_Trx_CashFlow_TranDescExtend_Batch_MainInsert"
                ' As an output parameter, param2 receives the new batch code from the main insert.
                ' That code is copied to the detail parameter just below.
                param2.Direction = ParameterDirection.Output
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProc, param0, param1, param2)

                ' Insert Detail Information
                Dim Fin_Code As SqlParameter
                Fin_Code = New SqlParameter("@Fin_CFTranDescExtend_Batch_Code", SqlDbType.Int)
                strStoreProc = "Finproc_Trx_CashFlow_TranDescExtend_Batch_DetailInsert"
                ' Every detail row is linked to the main row just inserted by this shared code.
                Fin_Code.Value = param2.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intCnt = 0 To .Rows.Count - 1
                            ' One detail insert runs per ticked row, pairing the batch code with
                            ' that row's GroupCode cell.
                            If .Rows(intCnt).Cells("Select").Value = True Then
                                param0.Value = .Rows(intCnt).Cells("GroupCode").Value
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProc, Fin_Code, param0)

                            End If
                        Next intCnt
                    End If
                End With
            End If

            Call gf_CommitTrans()

            Return True
        Catch ex As Exception
            ' An exception rolls back the whole transaction, including the delete, so the earlier
            ' batch of that name stays as it was.
            Call gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the current group has at least one batch with this name, otherwise 0. If no
    ''' table or row comes back, control reaches the end of the function and returns the Integer
    ''' default of 0. Exceptions also give 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsData As New DataSet
            Dim dtblData As DataTable
            Dim strSQL As String
            Dim sName As String
            Dim iCount As Integer = 0

            ' Quotes are doubled so a name such as A'B stays inside the SQL string literal.
            sName = sBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_CashFlow_TranDescExtend_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                "' AND BatchName = '" & sName & "'"
            dsData = gf_ExecuteDataset(strSQL)

            If dsData.Tables.Count > 0 Then
                With dsData
                    dtblData = .Tables(0)
                    If dtblData.Rows.Count > 0 Then
                        iCount = dtblData.Rows(0).Item("NoOfBatch")
                        If iCount > 0 Then
                            Return 1
                        Else
                            Return 0
                        End If
                    End If
                    dtblData = Nothing
                End With
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch. It ticks and shows the grid rows whose GroupCode belongs
    ''' to the batch and hides the rest. With bIsValidatedData it only reports whether the batch has
    ''' rows and leaves the form untouched.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef chkAll As CheckBox, ByRef sFormName As String, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Try
            Dim dsData As DataSet
            Dim dtblData As DataTable
            Dim param0 As SqlParameter
            Dim param1 As SqlParameter
            Dim strStoreProc As String
            Dim araRowSel() As DataRow
            Dim i As Integer

            param0 = New SqlParameter("@Group_Code", SqlDbType.Int)
            param1 = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            strStoreProc = "Finproc_Trx_CashFlow_TranDescExtend_Batch_Select"

            param0.Value = GroupId
            param1.Value = cboBatch.Text

            ' The select procedure returns one row per group in the batch. Each row carries
            ' GroupCode and BatchName, and both are read below.
            dsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoreProc, param0, param1)

            ' Check-only mode returns before any control is changed. It returns True only when the
            ' first table has rows.
            If bIsValidatedData Then
                With dsData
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

            ' When the batch is found, Show All and Check All are unticked and bBatchValidate is
            ' set to True for the caller. When no rows come back, the flag is set to False.
            With dsData
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtblData = dsData.Tables(0)

                        If Not chkShowAll Is Nothing Then
                            chkShowAll.Checked = False
                        End If

                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        If bBatchValidate Then
                            bBatchValidate = False
                        End If
                    End If
                Else
                    If bBatchValidate Then
                        bBatchValidate = False
                    End If
                End If
            End With

            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsData.Tables(0).Rows.Count > 0 Then
                        ' The batch lookup text is set to the name as stored in the result.
                        cboBatch.Text = dsData.Tables(0).Rows(0).Item("BatchName")

                        For i = 0 To .Rows.Count - 1
                            ' The filter is built without quotes, for example "GroupCode=12", so
                            ' the GroupCode cell must hold a number. Any exception here falls into
                            ' the Catch, which ends the method.
                            araRowSel = dsData.Tables(0).Select("GroupCode=" & .Rows(i).Cells("GroupCode").Value & "")
                            If araRowSel.Length > 0 Then
                                .Rows(i).Cells("Select").Value = True
                            Else
                                .Rows(i).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' Rows are hidden only when the batch returned rows, so an unknown name leaves the
            ' grid's visibility as it was.
            If dsData.Tables(0).Rows.Count > 0 Then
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

#Region "AUTOMATION"
    ''' <summary>
    ''' Imports the loaded transaction description into the group of one grid row. It returns False
    ''' at once for an unticked row. It validates dsCFTranDesc into two new tables, then saves them
    ''' inside a transaction. Progress is reported in the row's Status and Progress cells.
    ''' </summary>
    Public Function gf_ImportCFTranDescExtend(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef dsCFTranDesc As DataSet, ByRef cboTransactionDesc As FMerge_LookUp, ByRef intRow As Integer, ByRef sFormName As String) As Boolean
        Try
            Dim dtblCFTranDesc As DataTable
            Dim dtblSubCategory As DataTable
            Dim sGroupCode As String
            Dim sGroupName As String
            Dim sFinTranHeaderCode As String
            Dim sFinTranHeaderDesc As String

            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If

            ' Set as the result early. It stays True unless a later step returns False.
            gf_ImportCFTranDescExtend = True
            dtblCFTranDesc = New DataTable
            dtblSubCategory = New DataTable

            sGroupCode = dgvDetail.Rows(intRow).Cells("GroupCode").Value
            sGroupName = dgvDetail.Rows(intRow).Cells("GroupName").Value

            ' Creates the empty schemas of the transaction table and sub category table that
            ' validation fills.
            Call pclsAutomationCFTranDesc.gf_BuildImportDataTable(dtblCFTranDesc, dtblSubCategory)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress adds up from its current value: 10+10+10+15 reach 45 before validation,
            ' 35+2+2 reach 84 before saving, 10 more gives 94 after sub categories, and success
            ' sets it to 100. A row that starts at 0 follows these exact numbers.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            ' Retreival For all exists transaction description and header in GROUP
            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Cash Flow Transaction Data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            ' DoEvents lets the grid repaint between steps, so the Status text and Progress value
            ' show while the import runs.
            Application.DoEvents()


            ' Validation of CF transaction in Original File
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate Cash Flow Transaction"
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Progress").Value += 15
            Application.DoEvents()
            ' On failure, the validator has already put the reason in the Status cell, so nothing
            ' more is written here.
            If Not gf_ValidatedOriCashFlowTranWithExtend(dsCFTranDesc, dgvDetail, intRow, dtblCFTranDesc, dtblSubCategory, sGroupCode) Then
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 35
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert COA"
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save Cash Flow Transaction Extend data to Group File - " & sGroupName
            Application.DoEvents()

            Call gf_BeginTrans()

            ' The audit records the visible TransactionHeaderCode and description of the chosen
            ' item, not its Fin_ key.
            sFinTranHeaderCode = cboTransactionDesc.Text("TransactionHeaderCode")
            sFinTranHeaderDesc = cboTransactionDesc.Text()

            If Not gf_AuditTrialInsert(sFormName, sGroupCode, sGroupName, "", sFinTranHeaderCode, sFinTranHeaderDesc, "", "", "", "", "", "", "", "", "Process", True) Then

                ' Sets the lookup text back to the description read before the audit call, on both
                ' the failure and the success paths.
                cboTransactionDesc.Text = sFinTranHeaderDesc
                Return False
            End If

            cboTransactionDesc.Text = sFinTranHeaderDesc

            ' Sub categories collected during validation are saved before the transaction headers,
            ' in the same transaction.
            If Not pclsAutomationCOA.gf_SaveSubCategory(dtblSubCategory, dtblCFTranDesc, sGroupCode) Then
                ' A failed save resets Progress to 0, rolls back, and marks the Status cell with a
                ' message and a yellow background.
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Call gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            If Not pclsAutomationCFTranDesc.gf_SaveCFTranHeader(dtblCFTranDesc, sGroupCode) Then
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Call gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' Committed only after both saves succeed. The row is then shown as completed, with
            ' Progress at 100 and a green Status.
            Call gf_CommitTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed/Updated"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' The exception message goes into the Status cell and the method returns False.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks every row of the loaded dataset. It checks the row against the group and adds the rows
    ''' that pass to dtblCFTranDesc and new sub categories to dtblSubCategory. A failing row sets
    ''' the result to False and writes its message to the grid row's Status cell, but later rows are
    ''' still processed, so the cell ends up with the last message written.
    ''' </summary>
    Private Function gf_ValidatedOriCashFlowTranWithExtend(ByRef dsCFTranDesc As DataSet, _
                                                           ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                                           ByRef intRow As Integer, _
                                                           ByRef dtblCFTranDesc As DataTable, _
                                                           ByRef dtblSubCategory As DataTable, _
                                                           ByRef sGroupCode As String) As Boolean
        Try
            Dim sErrDesc As String = ""
            Dim intRowCnt As Integer

            ' Starts as True. Any failing row below sets it to False.
            gf_ValidatedOriCashFlowTranWithExtend = True

            With dsCFTranDesc
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRowCnt = 0 To .Rows.Count - 1

                                ' These locals are declared with initial values inside the loop,
                                ' so each dataset row starts with cleared codes and blnAllowAdd
                                ' set to True.
                                Dim ArrSelDtRow() As DataRow
                                Dim dtRow As DataRow
                                Dim blnAllowAdd As Boolean = True
                                Dim bCFExcelHasContentCat As Boolean = False

                                Dim strGroupHeaderCode As String = ""
                                Dim strGroupTranHeaderCode As String = ""
                                Dim strSubCatCode As String = ""
                                Dim strGroupMainCatCode As String = ""
                                Dim strGroupSubCatCode As String = ""
                                Dim strIntercoCFSetting As String = ""

                                ' Check for Group Header Transaction Header
                                ' Header Code
                                strGroupHeaderCode = .Rows(intRowCnt).Item("Fin_HeaderCode")

                                ' 1. Check Header exist in Group
                                ' 2. Check Header Code and Description match for both in Group
                                Call pclsAutomationCFTranDesc.gf_ValidatedCF(Trim(.Rows(intRowCnt).Item("Code")), Trim(.Rows(intRowCnt).Item("Description")), 2, strGroupTranHeaderCode, sGroupCode)
                                If blnAllowAdd = True Then
                                    ' An empty strGroupTranHeaderCode means gf_ValidatedCF found
                                    ' no matching code in the group. Only then are code and
                                    ' description conflicts checked.
                                    If strGroupTranHeaderCode = "" Then
                                        ' Check for Header Code Not Existing in GROUP but just the Description Duplicates
                                        ' 1. Check Code not match but the description does
                                        If pclsAutomationCFTranDesc.gf_ValidatedCFDuplicate(Trim(.Rows(intRowCnt).Item("Code")), Trim(.Rows(intRowCnt).Item("Description")), sGroupCode) Then
                                            sErrDesc = "This cash flow transaction code exists in system but the descriptions are different."
                                            dgvDetail.Rows(intRow).Cells("Status").Value = sErrDesc
                                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            gf_ValidatedOriCashFlowTranWithExtend = False
                                            blnAllowAdd = False
                                        End If
                                    End If
                                End If
                                ' Check for Group Transaction Header
                                ' Description
                                If blnAllowAdd = True Then
                                    ' Also runs only when the group has no match. It checks the
                                    ' opposite conflict, where the same description is stored
                                    ' under another code.
                                    If strGroupTranHeaderCode = "" Then
                                        ' 2. code match but the description is not
                                        If pclsAutomationCFTranDesc.gf_ValidatedCFTransDescDuplicate(Trim(.Rows(intRowCnt).Item("Code")), Trim(.Rows(intRowCnt).Item("Description")), sGroupCode) Then
                                            sErrDesc = "This cash flow transaction description exists in system but the code are different."
                                            dgvDetail.Rows(intRow).Cells("Status").Value = sErrDesc
                                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            gf_ValidatedOriCashFlowTranWithExtend = False
                                            blnAllowAdd = False
                                        End If
                                    End If
                                End If

                                ' Category checks run when any one of the four category fields is
                                ' non-empty. A header with no sub category arrives here with all
                                ' four as '' from the ISNULL in the load query.
                                If Not IsDBStrNull(.Rows(intRowCnt).Item("MainCategoryCode")).Length = 0 Or _
                                    Not IsDBStrNull(.Rows(intRowCnt).Item("MainCategoryDesc")).Length = 0 Or _
                                    Not IsDBStrNull(.Rows(intRowCnt).Item("SubCategoryCode")).Length = 0 Or _
                                    Not IsDBStrNull(.Rows(intRowCnt).Item("SubCategoryDesc")).Length = 0 Then

                                    bCFExcelHasContentCat = True
                                End If

                                ' Only main cat code and desc, sub cat code and desc contains its content, then perform validation
                                ' otherwise we dnt need to check as these 4 fields not changeable in the form, thus no validation needed
                                If bCFExcelHasContentCat Then
                                    ' On success, the sub function fills the group's main and sub
                                    ' category keys, which are used when the row is added and when
                                    ' its sub category is queued.
                                    If blnAllowAdd = True Then
                                        ' Go to sub function to perform Main Category and Sub Category code and description. Retrieval if exists in group.
                                        If Not gf_ValidatedImportCFExcelMainCatSubCat(dsCFTranDesc, intRowCnt, strGroupMainCatCode, strGroupSubCatCode, dgvDetail, intRow, sGroupCode) Then
                                            blnAllowAdd = False
                                            gf_ValidatedOriCashFlowTranWithExtend = False
                                        End If
                                    End If
                                End If

                                ' Check for Interco CF Excelsetting
                                If blnAllowAdd = True Then
                                    ' An empty interco setting is stored as "0".
                                    If IsDBStrNull(.Rows(intRowCnt).Item("IntercoCFSetting")).Length = 0 Then
                                        strIntercoCFSetting = "0"
                                    Else
                                        ' 1. Check whether Interco CF Setting family exists in group
                                        If Not pclsAutomationCFTranDesc.gf_ValidatedIntercoCFSetting(Trim(.Rows(intRowCnt).Item("IntercoCFSetting")), 0, strIntercoCFSetting) Then
                                            ' 2. Check the description whether exists in system but the ID are different
                                            If Not pclsAutomationCFTranDesc.gf_ValidatedIntercoCFSetting(Trim(.Rows(intRowCnt).Item("IntercoCFSetting")), 1, sErrDesc) Then
                                                ' When both lookups fail, the second call has filled
                                                ' sErrDesc with the message shown here.
                                                dgvDetail.Rows(intRow).Cells("Status").Value = sErrDesc
                                                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                gf_ValidatedOriCashFlowTranWithExtend = False
                                                blnAllowAdd = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Rows that passed every check are added unless the same code,
                                ' description, sub category code and sub category description were
                                ' already added from an earlier row. A repeat is reported as a
                                ' redundant sub category.
                                If blnAllowAdd = True Then
                                    ' 3. Check main cat, sub cat redundant in excel
                                    Dim strCheckCode As String

                                    ' Single quotes are doubled so each value stays inside its
                                    ' quoted literal in the DataTable.Select filter.
                                    strCheckCode = Trim(.Rows(intRowCnt).Item("Code"))
                                    strCheckCode = strCheckCode.Replace("'", "''")

                                    Dim strCheckDesc As String

                                    strCheckDesc = Trim(.Rows(intRowCnt).Item("Description"))
                                    strCheckDesc = strCheckDesc.Replace("'", "''")

                                    Dim strCheckSubCatCode As String

                                    strCheckSubCatCode = Trim(IsDBStrNull(.Rows(intRowCnt).Item("SubCategoryCode")))
                                    strCheckSubCatCode = strCheckSubCatCode.Replace("'", "''")

                                    Dim strCheckSubCatDesc As String

                                    strCheckSubCatDesc = Trim(IsDBStrNull(.Rows(intRowCnt).Item("SubCategoryDesc")))
                                    strCheckSubCatDesc = strCheckSubCatDesc.Replace("'", "''")

                                    ArrSelDtRow = dtblCFTranDesc.Select("TransactionHeaderCode = '" & strCheckCode & "' AND Description = '" & strCheckDesc & "' AND SubCategoryCode = '" & strCheckSubCatCode & "' AND SubCategoryDesc = '" & strCheckSubCatDesc & "'")
                                    If ArrSelDtRow.Length = 0 Then

                                        dtRow = dtblCFTranDesc.NewRow
                                        ' The Fin_ key columns hold the group's own keys, found
                                        ' during validation, or an empty string when the group has
                                        ' no match.
                                        dtRow.Item("Fin_TransactionHeaderCode") = strGroupTranHeaderCode
                                        dtRow.Item("Fin_HeaderCode") = strGroupHeaderCode
                                        dtRow.Item("TransactionHeaderCode") = Trim(.Rows(intRowCnt).Item("Code"))
                                        dtRow.Item("Description") = Trim(.Rows(intRowCnt).Item("Description"))
                                        dtRow.Item("Fin_SubCategoryCode") = strGroupSubCatCode
                                        dtRow.Item("SubCategoryCode") = Trim(IsDBStrNull(.Rows(intRowCnt).Item("MainCategoryCode")))
                                        dtRow.Item("SubCategoryDesc") = Trim(IsDBStrNull(.Rows(intRowCnt).Item("MainCategoryDesc")))
                                        dtRow.Item("IntercoCFSetting") = strIntercoCFSetting
                                        dtblCFTranDesc.Rows.Add(dtRow)

                                    Else
                                        sErrDesc = resourcesError.GetString("InvalidRedundantSubCat")
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrDesc
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCashFlowTranWithExtend = False
                                        blnAllowAdd = False
                                    End If

                                    ' Runs whenever the row had category content, after the
                                    ' redundancy check, to queue any sub category the group does
                                    ' not have.
                                    If bCFExcelHasContentCat Then
                                        Call gs_ValidatedImportCFExcelSaveSubCat(strGroupSubCatCode, dsCFTranDesc, intRowCnt, dtblSubCategory, strGroupMainCatCode)
                                    End If
                                End If
                            Next intRowCnt
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the main category, its allowed range and the sub category of one dataset row against
    ''' the group. All three checks run even after one fails, so the Status cell shows the last
    ''' failure. The group keys go back through sFinMainCategoryCode and sFinSubCategoryCode.
    ''' </summary>
    Private Function gf_ValidatedImportCFExcelMainCatSubCat(ByRef dsCFTranDesc As DataSet, _
                                                            ByRef iRowIndex As Integer, _
                                                            ByRef sFinMainCategoryCode As String, _
                                                            ByRef sFinSubCategoryCode As String, _
                                                            ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                                            ByRef iDGVRow As Integer, _
                                                            ByRef sGroupCode As String) As Boolean

        Try
            Dim strError As String
            gf_ValidatedImportCFExcelMainCatSubCat = True

            With dsCFTranDesc.Tables(0)

                ' When the code and description resolve in the group, the call fills
                ' sFinMainCategoryCode.
                If Not pclsAutomationCFTranDesc.gf_ValidatedCFMainCatCode(Trim(.Rows(iRowIndex).Item("MainCategoryCode")), Trim(.Rows(iRowIndex).Item("MainCategoryDesc")), sFinMainCategoryCode, sGroupCode) Then
                    strError = "This cash flow main category code or description doesn’t exists in system."
                    dgvDetail.Rows(iDGVRow).Cells("Status").Value = strError
                    dgvDetail.Rows(iDGVRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ValidatedImportCFExcelMainCatSubCat = False
                End If

                ' The range check runs only when the main category was resolved.
                If sFinMainCategoryCode <> "" Then
                    'Cash Flow Main Category Code 2 or 3 or 4 or 5 are allowed in this field only
                    If Not pclsAutomationCFTranDesc.gf_ValidatedCFMainCat2345(Trim(.Rows(iRowIndex).Item("MainCategoryCode")), Trim(.Rows(iRowIndex).Item("MainCategoryDesc")), sGroupCode) Then
                        strError = "Cash Flow Main Category Code 2 or 3 or 4 or 5 are allowed in this field only"
                        dgvDetail.Rows(iDGVRow).Cells("Status").Value = strError
                        dgvDetail.Rows(iDGVRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        gf_ValidatedImportCFExcelMainCatSubCat = False
                    End If
                End If

                ' The sub category check is delegated to the COA batch class. It gets the grid and
                ' row so it can write its own Status message, and it fills sFinSubCategoryCode.
                If pclsTrxCOAExtendBatch.gf_ValidateSubCategory(Trim(.Rows(iRowIndex).Item("SubCategoryCode")), Trim(.Rows(iRowIndex).Item("SubCategoryDesc")), sFinSubCategoryCode, Trim(.Rows(iRowIndex).Item("MainCategoryCode")), Trim(.Rows(iRowIndex).Item("MainCategoryDesc")), dgvDetail, iDGVRow, sGroupCode) = False Then
                    gf_ValidatedImportCFExcelMainCatSubCat = False
                End If
            End With

        Catch ex As Exception
            ' An exception returns False without writing any Status message.
            gf_ValidatedImportCFExcelMainCatSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Queues one new sub category for saving when validation found no group key for it. The queued
    ''' row gets an empty key and the main category key found during validation.
    ''' </summary>
    Private Sub gs_ValidatedImportCFExcelSaveSubCat(ByRef sFinSubCategoryCode As String, _
                                                    ByRef dsCFTranDesc As DataSet, _
                                                    ByRef iRowIndex As Integer, _
                                                    ByRef dtblSubCategory As DataTable, _
                                                    ByRef sFinMainCategoryCode As String)

        Dim strSubCatCode As String
        Dim strSubCatDesc As String

        ' A non-empty key means the group already has this sub category, so nothing is queued.
        If sFinSubCategoryCode = "" Then
            With dsCFTranDesc.Tables(0)
                strSubCatCode = Trim(IsDBStrNull(.Rows(iRowIndex).Item("SubCategoryCode")))
                strSubCatCode = strSubCatCode.Replace("'", "''")
                strSubCatDesc = Trim(IsDBStrNull(.Rows(iRowIndex).Item("SubCategoryDesc")))
                strSubCatDesc = strSubCatDesc.Replace("'", "''")

                ' Matching on code and description means a sub category repeated across dataset
                ' rows is queued only once.
                Dim arrSelectRows() As DataRow = dtblSubCategory.Select("SubCategoryCode = '" & strSubCatCode & "' AND Description = '" & strSubCatDesc & "'")
                If arrSelectRows.Length = 0 Then
                    Dim sRow As DataRow
                    sRow = dtblSubCategory.NewRow
                    ' The empty key marks the row as new. The stored code and description are the
                    ' trimmed values without doubled quotes, which were only needed for the Select
                    ' filter.
                    sRow.Item("Fin_SubCategoryCode") = ""
                    sRow.Item("SubCategoryCode") = Trim(IsDBStrNull(.Rows(iRowIndex).Item("SubCategoryCode")))
                    sRow.Item("Description") = Trim(IsDBStrNull(.Rows(iRowIndex).Item("SubCategoryDesc")))
                    sRow.Item("Fin_MainCategoryCode") = sFinMainCategoryCode
                    dtblSubCategory.Rows.Add(sRow)
                End If
            End With
        End If

    End Sub
#End Region

End Class
