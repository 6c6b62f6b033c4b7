' Deletes a cash flow statement and builds the lookup queries and derived values that its entry
' grids and combo boxes use. gf_DeleteRecord clears five sets of detail rows through stored
' procedures. When asked for a full delete, it also reads the header for an audit entry and
' removes the main row, all inside one transaction. The grid lookup methods pick a query by the
' clicked column and pass it to AddLookupData, or show a number box instead. The description
' helpers then fill the sibling code or description cell. gf_SubCat and gf_TransHeader chain combo
' filters to values already selected, and all queries are scoped by gCompanyCode where they filter
' by group.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports System.Data.SqlClient

Partial Public Class clsCashFlowStatement
    Inherits clsData

    ''' <summary>
    ''' Returns True on success. With bAll False, only the five detail sets are deleted, and no
    ''' transaction is begun, committed or rolled back here. With bAll True, the header row is also
    ''' deleted and an audit entry is written, all inside one transaction.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim pr_param As SqlParameter
        Dim pr_GroupCode, pr_BranchCode, pr_CreateDate, pr_CreateBy, pr_EditDate, pr_EditBy As String
        Dim pr_TransactionCode, pr_JournalCode, pr_BSCode, pr_BSDescription, pr_cmd As String
        Dim pr_ds As SqlParameter()
        Try
            pr_GroupCode = ""
            pr_BranchCode = ""
            pr_CreateDate = ""
            pr_CreateBy = ""
            pr_EditDate = ""
            pr_EditBy = ""
            pr_TransactionCode = ""
            pr_JournalCode = ""
            pr_BSCode = ""
            pr_BSDescription = ""
            ' If the FinCode No is empty, it will not be deleted.
            If sFinCode = "" Then
                ' Leaving here returns the Boolean default False, so an empty code is reported the
                ' same way as a failure.
                Exit Function
            End If

            If bAll Then
                Call clsConnection.gf_BeginTrans()
            End If

            ' One Int-typed parameter carries sFinCode to every procedure below, so the code text
            ' must convert to an integer when the command runs; if it does not, control goes to
            ' the Catch.
            pr_param = New SqlClient.SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            pr_cmd = "Finproc_Trx_CashFlow_Details_IncomeExpenditureDelete"
            pr_param.Value = sFinCode
            pr_ds = New SqlParameter() {pr_param}
            ' The detail procedures run first and the main row is deleted last, so the main row
            ' outlives its details until the very end.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, pr_cmd, pr_ds)

            pr_cmd = "Finproc_Trx_CashFlow_Details_IncreaseDecreaseDelete"
            pr_param.Value = sFinCode
            pr_ds = New SqlParameter() {pr_param}
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, pr_cmd, pr_ds)

            pr_cmd = "Finproc_Trx_CashFlow_Details_MovementDelete"
            pr_param.Value = sFinCode
            pr_ds = New SqlParameter() {pr_param}
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, pr_cmd, pr_ds)

            pr_cmd = "Finproc_Trx_CashFlow_Details_TransferDelete"
            pr_param.Value = sFinCode
            pr_ds = New SqlParameter() {pr_param}
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, pr_cmd, pr_ds)

            pr_cmd = "Finproc_Trx_CashFlow_Details_MIAcqDispDelete"
            pr_param.Value = sFinCode
            pr_ds = New SqlParameter() {pr_param}
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, pr_cmd, pr_ds)

            If bAll Then
                ' The header must be read before the main delete removes it. The ByRef arguments
                ' come back holding the group, journal, description and creator/editor values that
                ' the audit entry needs.
                Call gf_RetrieveRecord(sFinCode, pr_GroupCode, pr_BranchCode, pr_CreateDate, pr_CreateBy, pr_EditDate, pr_EditBy, pr_TransactionCode, pr_JournalCode, pr_BSCode, pr_BSDescription)

                Dim pr_strYear, pr_strPeriod As String
                pr_strYear = ""
                pr_strPeriod = ""
                ' Fills the year and period for the retrieved group code. The audit row is stamped
                ' with these values rather than today's date.
                Call clsExtended.gs_RetrieveFinancialYearNPeriod(pr_GroupCode, pr_strYear, pr_strPeriod)
                ' A failed audit insert rolls back the detail deletes as well, so nothing is
                ' removed without an audit record.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", pr_JournalCode, pr_BSDescription, pr_CreateBy, pr_EditBy, pr_strYear, pr_strPeriod, "", "Delete", True, "") Then
                    Call clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                '   Delete Main
                pr_cmd = "Finproc_Trx_CashFlow_MainInsertDelete"
                ' The same parameter still holds sFinCode from the detail calls.
                pr_ds = New SqlParameter() {pr_param}
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, pr_cmd, pr_ds)
            End If

            '   The deletion of all Details and Parts is final
            If bAll Then
                ' Committed only after both the audit insert and the main delete have succeeded.
                Call clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True

        Catch ex As Exception
            ' A rollback happens only when this method opened the transaction. With bAll False,
            ' any transaction the caller holds is left alone.
            If bAll Then
                Call clsConnection.gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Column 0 lists cash flow headers, and column 1 lists transaction headers for the current
    ''' company, header sHeader and the subcategory chosen in cboSubCat. Every other column gets a
    ''' plain number box. With sHeader left at its default "", column 1 matches only rows where
    ''' Fin_HeaderCode=''.
    ''' </summary>
    Public Sub gf_MovementDatagridLookupColumn(ByRef cboSubCat As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer, Optional ByRef sHeader As String = "")
        Dim strSelect, strWhere, strDisplayMember As String
        Try
            strWhere = ""
            Select Case intClickColumn
                Case 0
                    strSelect = "SELECT Fin_HeaderCode, HeaderCode AS Code, Description FROM M_CashFlow_Header WITH (NOLOCK)"
                    ' Unlike column 1, this list has no company filter and only leaves out header
                    ' code 2.
                    strWhere = "WHERE Fin_HeaderCode <> 2"
                    strDisplayMember = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(intClickColumn).Tag, clsConnection.strConnection, strSelect, strWhere, strDisplayMember, "", "", "", True)

                Case 1
                    '   Retrieving Data
                    strSelect = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode AS Code, Description FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) " & _
                                "INNER JOIN      M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                                "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode"
                    ' Each embedded value has its quotes doubled so it stays one SQL literal; for
                    ' example O'Neil becomes O''Neil. The ORDER BY rides inside the where text
                    ' because AddLookupData takes no separate ordering argument.
                    strWhere = "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_HeaderCode='" & Replace(sHeader, "'", "''") & "' AND " & _
                                "      Show='True' AND Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' ORDER BY TransactionHeaderCode"
                    strDisplayMember = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(intClickColumn).Tag, clsConnection.strConnection, strSelect, strWhere, strDisplayMember, "", "ObreRix", "M_TransactionHeader", True)

                Case Else
                    ' Any column other than 0 or 1 becomes a number entry cell.
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 0 and 1 show the same list of level-four accounts whose level-one type is BS, so a
    ''' row can be chosen either by its code or by its description.
    ''' </summary>
    Public Sub gf_TrasferDatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim strSelect, strWhere, strDisplayMember As String
        Try
            Select Case iClickColumn
                Case 0, 1
                    strSelect = "SELECT A.Fin_COA_Code, COA_Code AS Code, A.Description " & _
                    "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                    "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                    "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                    "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    ' The level-four group code limits accounts to the current company.
                    strWhere = "WHERE A.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND D.Type='BS' ORDER BY COA_Code"

                    ' Column 0 shows the account code and column 1 shows the description.
                    ' gf_GetChartOfAccDesc later fills in whichever of the two was not picked.
                    If iClickColumn = 0 Then
                        strDisplayMember = "Code"
                    Else
                        strDisplayMember = "Description"

                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, strSelect, strWhere, strDisplayMember, "", "ObreRix", "M_COA_LevelFour", True)

                Case Else
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Offers profit-and-loss accounts for columns 0 and 1, and a number box for every other
    ''' column.
    ''' </summary>
    Public Sub gf_IncomeExpenditureDatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer)
        Dim strSelect, strWhere, strDisplayMember As String
        Try
            strSelect = ""
            strWhere = ""
            strDisplayMember = ""
            Select Case ClickColumn
                Case 0, 1
                    strSelect = "SELECT A.Fin_COA_Code, COA_Code AS Code, A.Description " & _
                    "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                    "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                    "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                    "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                    "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON " & _
                    "     E.Fin_MainCategoryCode = F.Fin_MainCategoryCode"
                    ' Keeps PL accounts of the current company, leaves out level-one code 52, and
                    ' allows only main categories 6, 7 and 9.
                    strWhere = "WHERE A.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND D.Type='PL' AND " & _
                                "      COA_LevelOne_Code <> '52' AND MainCategoryCode IN ('6', '7', '9') ORDER BY COA_Code"

                    If ClickColumn = 0 Then
                        strDisplayMember = "Code"
                    Else
                        strDisplayMember = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, strSelect, strWhere, strDisplayMember, "", "ObreRix", "M_COA_LevelFour", True)

                Case Else
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 0 and 1 list extra cash flow items for the main category chosen in cboMainCat, and
    ''' column 2 gets a number box. Any higher column matches no case, so nothing is added for it.
    ''' </summary>
    Public Sub gf_MIAcqDispDatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboMainCat As FMerge_LookUp, ByRef intClickColumn As Integer, ByRef blnIsWizard As Boolean)
        Dim strSelect, strWhere, strDisplayMember As String

        Try
            strWhere = ""
            Select Case intClickColumn
                Case 0, 1
                    strSelect = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code AS Code, Description FROM M_CashFlow_Extra WITH (NOLOCK)"
                    strWhere = "WHERE MainCategoryCode = '" & Replace(cboMainCat.Text("MainCategoryCode"), "'", "''") & "'"
                    ' In wizard mode, item codes 1 and 11 are removed from the list.
                    If blnIsWizard = True Then strWhere = strWhere + " AND CashFlow_Extra_Code NOT IN (1, 11)"

                    If intClickColumn = 0 Then
                        strDisplayMember = "Code"
                    Else
                        strDisplayMember = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(intClickColumn).Tag, clsConnection.strConnection, strSelect, strWhere, strDisplayMember, "", "", "", True)

                Case 2
                    dgDetailEntry.AddNumberBox(True, 0, 0)

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sums column 2 over rows whose column 0 and column 1 are both non-empty. For example, rows
    ''' (A, Cash, 100), (B, "", 50) and ("", Bank, 30) give a total of 100.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtTotal As FMerge_NumberBox)
        Dim iLoopCounter As Integer

        Try
            txtTotal.Text = 0
            For iLoopCounter = 0 To dgvDetails.Rows.Count - 1
                ' A string is greater than "" whenever it is non-empty, so this tests that column
                ' 0 has a value.
                If CStr(dgvDetails.Rows(iLoopCounter).Cells(0).Value) > "" Then
                    ' Not binds looser than =, so this reads Not (value = ""), meaning column 1 is
                    ' non-empty.
                    If Not clsExtended.IsDBStrNull(dgvDetails.Rows(iLoopCounter).Cells(1).Value) = "" Then
                        txtTotal.Text = CDbl(txtTotal.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoopCounter).Cells(2).Value)
                    End If
                End If
            Next
            ' Formatting happens once after the loop, so during the loop the text holds a plain
            ' number that CDbl can parse again.
            txtTotal.Text = clsExtended.FormatNumber(txtTotal.Text, False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The reconciliation box is set to exactly the value in the original box; no arithmetic is
    ''' done.
    ''' </summary>
    Public Sub gf_ComputeReconciliationObj(ByRef txtOriObj As FMerge_NumberBox, ByRef txtObjReconcilation As FMerge_NumberBox)
        txtObjReconcilation.Text = txtOriObj.Text
    End Sub

    ''' <summary>
    ''' After a lookup, the selected cell's Tag holds the chosen Fin_COA_Code. Picking in column 0
    ''' fills column 1 with the description, and picking in column 1 fills column 0 with the code.
    ''' Both cells get the same Tag, so either cell identifies the account.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As FMerge_DataGridViewEntry, ByVal iCol As Integer)
        Dim ds As DataSet

        Try
            ' An empty Tag means nothing has been picked yet, so no query is run.
            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                ' Only the first row of the result is read.
                ds = clsCOA_LevelFour.gf_RetrieveRecord(dgvDetails.SelectedCells(0).Tag, "All")

                Select Case iCol
                    Case 0
                        dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                        dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("Description").ToString
                    Case 1
                        dgvDetails.Item(0, dgvDetails.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                        dgvDetails.Item(0, dgvDetails.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("COA_Code").ToString
                End Select

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Works like gf_GetChartOfAccDesc, but for extra cash flow items. It checks for a missing
    ''' dataset, missing table or missing row first, so an unmatched code leaves the cells
    ''' unchanged.
    ''' </summary>
    Public Sub gf_GetMiAcqDispDesc(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef intColumn As Integer)
        Dim objDataSet As DataSet
        Dim objDataTable As DataTable
        Dim objDataRow As DataRow
        Try

            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                ' Returns Nothing when the query fails, which the check below handles.
                objDataSet = pf_GetMIAcqDisp(dgvDetails.SelectedCells(0).Tag)
                If Not objDataSet Is Nothing Then
                    With objDataSet
                        If .Tables.Count > 0 Then
                            objDataTable = .Tables(0)
                            If objDataTable.Rows.Count > 0 Then
                                objDataRow = objDataTable.Rows(0)
                                Select Case intColumn
                                    Case 0
                                        dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Tag = objDataRow.Item("Fin_CashFlow_Extra_Code").ToString
                                        dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Value = objDataRow.Item("Description").ToString
                                    Case 1
                                        dgvDetails.Item(0, dgvDetails.SelectedCells(0).RowIndex).Tag = objDataRow.Item("Fin_CashFlow_Extra_Code").ToString
                                        dgvDetails.Item(0, dgvDetails.SelectedCells(0).RowIndex).Value = objDataRow.Item("CashFlow_Extra_Code").ToString
                                End Select
                                objDataRow = Nothing
                            End If
                            objDataTable = Nothing
                        End If
                    End With
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' The single-row query behind gf_GetMiAcqDispDesc; it returns Nothing after reporting any
    ''' error.
    ''' </summary>
    Private Function pf_GetMIAcqDisp(ByRef sFinCode As String) As DataSet
        Dim prstrSQL As String

        Try
            prstrSQL = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description FROM M_CashFlow_Extra WITH (NOLOCK) WHERE Fin_CashFlow_Extra_Code = '" & Replace(sFinCode, "'", "''") & "'"
            pf_GetMIAcqDisp = clsConnection.gf_ExecuteDataset(prstrSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_GetMIAcqDisp = Nothing

        End Try

    End Function

    ''' <summary>
    ''' The where text captures the main category selected at the time of the call, so this must run
    ''' again whenever cboMainCat changes. Only subcategories flagged ShowOnCashFlow are offered.
    ''' </summary>
    Public Sub gf_SubCat(ByRef cboMainCat As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp)
        With cboSubCat
            '   Retrieving Data
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_SubCategoryCode,SubCategoryCode,Description FROM M_CashFlow_SubCategory WITH (NOLOCK)"
            .WhereClause = "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_MainCategoryCode='" & Replace(cboMainCat.Text("Fin_MainCategoryCode"), "'", "''") & "' AND ShowOnCashFlow = 'True'"
            .ReturnValue = "Description"
            .OrderBy = "ORDER BY SubCategoryCode"
        End With
    End Sub

    ''' <summary>
    ''' Uses the same join as column 1 of the movement grid, filtered by the chosen header and
    ''' subcategory. Unlike that grid lookup, it applies no Show filter and no ordering.
    ''' </summary>
    Public Sub gf_TransHeader(ByRef cboCashFlowHeader As FMerge_LookUp, ByRef cboTransactionDesc As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp)
        With cboTransactionDesc
            '   Retrieving Data
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode,Description FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) " & _
                         "INNER JOIN M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                         "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode"
            .WhereClause = "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                            "      Fin_HeaderCode='" & Replace(cboCashFlowHeader.Text("Fin_HeaderCode"), "'", "''") & "' AND " & _
                            "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "'"
            .ReturnValue = "Description"
        End With
    End Sub

End Class
