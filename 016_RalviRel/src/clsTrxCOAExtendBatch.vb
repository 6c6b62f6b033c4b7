Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient

''' <summary>
''' Data class built on clsData. Its queries filter by clsData.GroupId, except the detail inserts
''' and the import, which use the GroupCode stored in each grid row.
''' </summary>
Public Class clsTrxCOAExtendBatch
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Shared helper for the import path. It prepares the four import DataTables, answers every
    ''' existence and duplicate check in gf_ValidatedOriCOAWithExtend and gf_ValidateSubCategory,
    ''' and performs the four saves. One instance serves every row that gf_ImportExtendCOA
    ''' processes.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA

    ''' <summary>
    ''' The base-class overrides have empty bodies, so they return the type's default value. The
    ''' working versions are the overloads below, which take the form's controls as arguments.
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
    ''' Configures the six lookups the form opens with. Each gets the shared connection string, a
    ''' base query, a WHERE clause limited to the current group, a sort, and Description as the
    ''' column it returns. Only the batch lookup has text validating turned off, which fits
    ''' gf_SaveRecord accepting a batch name that is not yet stored.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboBatch As FMerge_LookUp, ByRef cboL4AccountCode As FMerge_LookUp, _
                              ByRef cboLevel2AccountCode As FMerge_LookUp, ByRef cboLevel3AccountCode As FMerge_LookUp, _
                              ByRef cboTypeOfAccount As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try
            ' The batch lookup sets no OrderBy; its sort is appended to the WhereClause string
            ' instead, so the two must stay together if either one is edited.
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_COAExtend_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With

            With cboL4AccountCode
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                ' COA_Code is cast to NUMERIC(22,0) so that codes sort by value: "9" comes before
                ' "10", whereas a text sort would put "10" first. The cast requires every
                ' level-four code in the group to be a digit string of at most 22 digits,
                ' otherwise the query raises an error.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With

            With cboLevel2AccountCode
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_LevelTwo_Code, COA_LevelTwo_Code, Description FROM M_COA_LevelTwo WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                ' Level-two codes are cast in the same way for numeric ordering.
                .OrderBy = "ORDER BY CAST(COA_LevelTwo_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With

            With cboLevel3AccountCode
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_LevelThree_Code, COA_LevelThree_Code, Description FROM M_COA_LevelThree WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                ' Level-three codes also sort numerically through the cast.
                .OrderBy = "ORDER BY CAST(COA_LevelThree_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With

            With cboTypeOfAccount
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_AccountTypeCode, AccountTypeCode, Description FROM M_AccountType WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                ' Account type and sub category codes are sorted as plain text, with no cast.
                .OrderBy = "ORDER BY AccountTypeCode"
                .ReturnValue = "Description"
            End With

            With cboSubCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_SubCategoryCode,SubCategoryCode,Description FROM M_CashFlow_SubCategory WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY SubCategoryCode"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Any exception raised while setting the lookups is passed to the shared error handler
            ' and not rethrown to the form.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs after a level-four code is chosen. It reads that account's whole hierarchy and shows
    ''' its level two, level three, account type and sub category. The result is also handed back
    ''' through dsCOA (ByRef), and gf_ImportExtendCOA later validates it row by row. The inner joins
    ''' return no row when any linked record is missing, and in that case the four lookups stay
    ''' blank.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboL4AccountCode As FMerge_LookUp, ByRef dsCOA As DataSet, ByRef cboLevel2AccountCode As FMerge_LookUp, _
                              ByRef cboLevel3AccountCode As FMerge_LookUp, ByRef cboTypeOfAccount As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try
            ' The dependent lookups are cleared first, so that a query returning no row does not
            ' leave values from a previous choice on screen.
            cboLevel2AccountCode.Text = ""
            cboLevel3AccountCode.Text = ""
            cboTypeOfAccount.Text = ""
            cboSubCategory.Text = ""

            Dim sSQL As String
            ' The selected item's Fin_COA_Code is read from the lookup and its quotes are doubled,
            ' so the value stays inside the SQL literal. The aliases Level1, Level2, Level3,
            ' Level4, AccountType, MainCategory and SubCategory are the column names that
            ' gf_ValidatedOriCOAWithExtend reads later, so renaming any of them breaks the import.
            sSQL = "SELECT COA_LevelOne_Code, COA_Level_Code, D.Description AS Level1, C.Fin_COA_LevelTwo_Code, COA_LevelTwo_Code, " & _
                   "       C.Description AS Level2, B.Fin_COA_LevelThree_Code, COA_LevelThree_Code, B.Description AS Level3, " & _
                   "       COA_Code, A.Description AS Level4, E.Fin_AccountTypeCode, AccountTypeCode, E.Description AS AccountType, " & _
                   "       G.Fin_MainCategoryCode, MainCategoryCode, G.Description As MainCategory, " & _
                   "       F.Fin_SubCategoryCode, SubCategoryCode, F.Description AS SubCategory, Schedule_Nine, Remarks " & _
                   "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                   "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                   "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                   "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                   "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                   "     INNER JOIN M_AccountType E WITH (NOLOCK) ON A.Fin_AccountTypeCode = E.Fin_AccountTypeCode " & _
                   "     INNER JOIN M_CashFlow_SubCategory F WITH (NOLOCK) ON A.Fin_SubCategoryCode = F.Fin_SubCategoryCode " & _
                   "     INNER JOIN M_CashFlow_MainCategory G WITH (NOLOCK) ON F.Fin_MainCategoryCode = G.Fin_MainCategoryCode " & _
                   "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_COA_Code = '" & Replace(cboL4AccountCode.Text("Fin_COA_Code"), "'", "''") & "'"
            dsCOA = clsConnection.gf_NewExecuteDataset(sSQL)
            With dsCOA
                ' Both the table count and the row count are checked, so an empty result leaves
                ' the lookups cleared instead of raising an error.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read. Each dependent lookup is positioned by
                            ' its id column through ReturnID, not by description text.
                            cboLevel2AccountCode.ReturnID(CStr(.Rows(0)("Fin_COA_LevelTwo_Code")), "Fin_COA_LevelTwo_Code")
                            cboLevel3AccountCode.ReturnID(CStr(.Rows(0)("Fin_COA_LevelThree_Code")), "Fin_COA_LevelThree_Code")
                            cboTypeOfAccount.ReturnID(CStr(.Rows(0)("Fin_AccountTypeCode")), "Fin_AccountTypeCode")
                            cboSubCategory.ReturnID(CStr(.Rows(0)("Fin_SubCategoryCode")), "Fin_SubCategoryCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Validates the form before an action. "Save" requires a batch name of 1 to 255 characters.
    ''' Every mode requires at least one ticked grid row. "Process" also requires all five account
    ''' lookups to have text. Any other sType value runs only the ticked-row check. The first
    ''' failure sets an ErrorProvider mark on its control and ends the method with False.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, _
                         ByRef cboBatch As FMerge_LookUp, ByRef cboL4AccountCode As FMerge_LookUp, _
                         ByRef cboLevel2AccountCode As FMerge_LookUp, ByRef cboLevel3AccountCode As FMerge_LookUp, _
                         ByRef cboTypeOfAccount As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, _
                         Optional ByVal sType As String = "Save") As Boolean
        Try
            gf_Validate = True
            ' Marks left from the previous run are removed, so only the current failure is shown.
            ErrorProvider.Clear()

            If sType = "Save" Then
                ' A name made only of spaces counts as empty because it is trimmed here.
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

            'Checking any of the records have been selected to proceed.
            Dim iCount As Integer, i As Integer
            ' The loop stops at the first ticked row, so iCount only ever holds 0 or 1 and works
            ' as a flag.
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The cell value is used directly as the condition, so an unticked cell or
                        ' a cell holding Nothing counts as not selected.
                        If .Rows(i).Cells("Select").Value Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next i
                End If
            End With

            If iCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' The checks run in the order level four, level two, level three, account type, sub
            ' category, and only the first empty lookup is reported.
            If sType = "Process" Then
                If cboL4AccountCode.Text.Trim = "" Then
                    ErrorProvider.SetError(cboL4AccountCode, clsError.resourcesError.GetString("InvalidLevel4AccCodeDesc"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboLevel2AccountCode.Text.Trim = "" Then
                    ErrorProvider.SetError(cboLevel2AccountCode, clsError.resourcesError.GetString("InvalidLevel2AccCodeDesc"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboLevel3AccountCode.Text.Trim = "" Then
                    ErrorProvider.SetError(cboLevel3AccountCode, clsError.resourcesError.GetString("InvalidcboLevel3AccountCode"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboTypeOfAccount.Text.Trim = "" Then
                    ErrorProvider.SetError(cboTypeOfAccount, clsError.resourcesError.GetString("InvalidcboTypeOfAccount"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboSubCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidcboSubCategory"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            Return gf_Validate
        Catch ex As Exception
            ' An exception is reported to the shared handler with its second argument False, and
            ' the validation counts as failed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a batch inside one transaction. It logs a Delete audit when the name already
    ''' exists, runs the delete procedure, and then, if any grid row is ticked, logs an Insert
    ''' audit, inserts one header and one detail row per ticked group. Any audit failure or
    ''' exception rolls everything back, so the previously stored batch survives a failed save.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef sFormName As String) As Boolean
        Try
            Dim prmGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmXCOAExtend As New System.Data.SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmReturnValue As New System.Data.SqlClient.SqlParameter("@Fin_COAExtend_Batch_ReturnCode", SqlDbType.Int)
            Dim sSQL As String = "Finproc_Trx_COAExtend_Batch_Delete"

            ' The transaction starts before the audit entries, so the audit rows, the delete and
            ' the inserts are committed or rolled back together.
            clsConnection.gf_BeginTrans()

            prmGroupCode.Value = clsData.GroupId
            prmXCOAExtend.Value = strBatchName
            ' The existence check only decides whether a Delete audit entry is written. The delete
            ' procedure below runs for new names as well.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs before the ticked-row check below. If no row is ticked, the method
            ' commits with only this delete done and returns True, which leaves the batch without
            ' stored rows.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {prmGroupCode, prmXCOAExtend})

            Dim iCount As Integer, i As Integer
            iCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' This is the same ticked-row test as in gf_Validate; it stops at the
                        ' first match.
                        If .Rows(i).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next i
                End If
            End With

            If iCount <> 0 Then

                'Insert 1st level header
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                'Add "Select" to retrieve where the record selected by the user.
                sSQL = "Finproc_Trx_COAExtend_Batch_MainInsert"

                ' The direction is set to Output so the main-insert procedure writes the new
                ' header key into prmReturnValue.Value, which is copied to the detail parameter
                ' right after the call.
                prmReturnValue.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {prmGroupCode, prmXCOAExtend, prmReturnValue})

                Dim prmDetailReturnValue As New System.Data.SqlClient.SqlParameter("@Fin_Compare_COA_Batch_Code", SqlDbType.Int)
                sSQL = "Finproc_Trx_COAExtend_Batch_DetailInsert"
                ' Every detail insert below gets this same header key.
                prmDetailReturnValue.Value = prmReturnValue.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                ' prmGroupCode is reused. After the header insert, its value is
                                ' overwritten with each ticked row's own GroupCode, so the detail
                                ' rows record the selected groups rather than the current group.
                                prmGroupCode.Value = .Rows(i).Cells("GroupCode").Value
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {prmDetailReturnValue, prmGroupCode})
                            End If
                        Next i
                    End If
                End With
            End If

            ' The commit comes only after every ticked row has been inserted.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' Any exception rolls back the whole save, including the delete, before it is
            ' reported.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when a batch with this name already exists for the current group, and 0 otherwise.
    ''' An exception also returns 0, so a failed query is treated the same as a missing name.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsCOAExtend As New DataSet
            Dim sSQL, sSearch As String
            Dim iReturnCode, iNoOfBatch As Integer

            iReturnCode = 0
            ' Quotes are doubled for the SQL literal, for example Year'24 becomes Year''24.
            sSearch = sBatchName.Replace("'", "''")

            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_COAExtend_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND BatchName = '" & sSearch & "'"
            dsCOAExtend = clsConnection.gf_ExecuteDataset(sSQL)


            If dsCOAExtend.Tables.Count > 0 Then
                With dsCOAExtend
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) yields one row, so any count above zero maps to 1: a count
                            ' of 3 still returns 1.
                            iNoOfBatch = .Rows(0)("NoOfBatch")
                            If iNoOfBatch > 0 Then
                                iReturnCode = 1
                            Else
                                iReturnCode = 0
                            End If
                        End If
                    End With
                End With
            End If
            Return iReturnCode
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the stored detail of the batch named in cboBatch. With bIsValidatedData it only
    ''' reports whether that batch has rows and does not touch the grid. Otherwise it resets the
    ''' check boxes, sets bBatchValidate (ByRef) to True when rows are found and False when none
    ''' are, ticks each grid row whose GroupCode is stored, unticks the rest, and then hides the
    ''' unticked rows.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef chkAll As CheckBox, _
                                      ByRef sFormName As String, Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsRetrieveBatch As DataSet
            Dim dtTemp As DataTable
            Dim prmGroupCode As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim prmBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            Dim sSQL As String = "Finproc_Trx_COAExtend_Batch_Select"

            prmGroupCode.Value = clsData.GroupId
            ' The lookup text is passed untrimmed, so a name with leading or trailing spaces only
            ' matches a batch stored with exactly those spaces.
            prmBatchName.Value = cboBatch.Text

            dsRetrieveBatch = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQL, New SqlParameter() {prmGroupCode, prmBatchName})

            'CheckAll will be unchecked and all records will be shown when new batch code is retrieved
            If bIsValidatedData = True Then
                With dsRetrieveBatch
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
            Else
                With dsRetrieveBatch
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtTemp = dsRetrieveBatch.Tables(0)
                            ' chkShowAll is optional, so it is reset only when the caller supplies
                            ' one.
                            If chkShowAll IsNot Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            ' This amounts to setting the flag to False when the batch has no
                            ' stored rows.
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
            End If
            Dim drGetSelected() As DataRow
            Dim i As Integer 'This integer setting is using for the loop process.

            With dgvDetail
                'Return value into Datagridview for the batch matched record that has been saved by the user before.
                'After that, start the checked process.
                If .Rows.Count > 0 Then
                    If dsRetrieveBatch.Tables(0).Rows.Count > 0 Then
                        ' The typed text is replaced with the BatchName stored on the first
                        ' returned row.
                        cboBatch.Text = dsRetrieveBatch.Tables(0).Rows(0).Item("BatchName")
                        For i = 0 To .Rows.Count - 1
                            ' The filter compares GroupCode unquoted, so a cell holding 12 gives
                            ' the expression "GroupCode=12". A match ticks the row and no match
                            ' unticks it, so each visible row ends up reflecting the stored batch.
                            drGetSelected = dsRetrieveBatch.Tables(0).Select("GroupCode=" & .Rows(i).Cells("GroupCode").Value & "")
                            If drGetSelected.Length > 0 Then
                                .Rows(i).Cells("Select").Value = True
                            Else
                                .Rows(i).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            'Checked Process for not saved yet record.
            'Record that not showing inside dataset will not shows until Datagridview Refresh button is being click by the user.
            With dsRetrieveBatch
                ' Rows are hidden only when the batch returned rows. An empty batch leaves every
                ' grid row visible with its ticks unchanged.
                If .Tables(0).Rows.Count > 0 Then
                    For i = 0 To dgvDetail.RowCount - 1
                        If dgvDetail.Rows(i).Cells("Select").Value = False Then
                            dgvDetail.Rows(i).Visible = False
                        Else
                            dgvDetail.Rows(i).Visible = True
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Imports the level-four account held in dsCOA into the group of grid row intRow. Unticked
    ''' rows are skipped with False. The method first validates, which fills four DataTables with
    ''' the records the group lacks. It then writes an audit entry and saves sub category, level
    ''' two, level three and level four inside one transaction. It returns True only after the
    ''' commit.
    ''' </summary>
    Public Function gf_ImportExtendCOA(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef dsCOA As DataSet, ByRef cboL4AccountCode As FMerge_LookUp, ByRef intRow As Integer, _
                                   ByRef sFormName As String) As Boolean
        Try
            Dim dtblLevelFour, dtblLevelThree, dtblLevelTwo, dtblSubCategory As DataTable
            Dim sGroupCode, sGroupName As String

            ' CBool turns the cell value into a flag; an unticked row returns before any of its
            ' cells are changed.
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                Return False
            Else
                ' The result is set to True now; every failure path below returns False
                ' explicitly.
                gf_ImportExtendCOA = True
            End If

            dtblLevelTwo = New DataTable
            dtblLevelThree = New DataTable
            dtblLevelFour = New DataTable
            dtblSubCategory = New DataTable

            sGroupCode = dgvDetail.Rows(intRow).Cells("GroupCode").Value
            sGroupName = dgvDetail.Rows(intRow).Cells("GroupName").Value
            ' The four empty tables are prepared by the helper. The columns that
            ' gf_ValidatedOriCOAWithExtend writes, such as L2Desc, L3Desc, SubCategoryDesc and
            ' Schedule_Nine, must exist in them.
            pclsAutomationCOA.gf_BuildImportDataTable(dtblLevelTwo, dtblLevelThree, dtblLevelFour, dtblSubCategory)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress grows by adding to whatever the cell already holds. From 0, the steps reach
            ' 10, 20, 30 and 45 before validation, 80 after it, 84 before saving, and 94 after
            ' level three, and the value is set to 100 on completion.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve Charts of Account Data"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            ' DoEvents processes pending window messages, so the grid repaints the new status and
            ' progress while this long run holds the UI thread.
            Application.DoEvents()

            ''Validated the existing record
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate Charts of Account"
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Progress").Value += 15
            Application.DoEvents()
            ' Validation runs before the transaction opens. On failure it has already written its
            ' own message and colour into the Status cell, so nothing more is set here.
            If Not gf_ValidatedOriCOAWithExtend(dsCOA, dgvDetail, intRow, dtblLevelTwo, dtblLevelThree, dtblLevelFour, dtblSubCategory, sGroupCode) Then
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 35
            Application.DoEvents()

            ''Start inserting the record
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert COA"
            Application.DoEvents()
            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save COA Extend data to Group File - " & sGroupName
            Application.DoEvents()

            ' One transaction covers the audit entry and all four saves, so a failed level leaves
            ' none of the levels saved for this group.
            clsConnection.gf_BeginTrans()

            'Save Subcategory code first.
            If clsExtended.gf_AuditTrialInsert(sFormName, sGroupCode, sGroupName, "", cboL4AccountCode.Text("COA_Code"), cboL4AccountCode.Text, "", "", "", "", "", "", "", "", "Process", True, "") = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' Parents are saved before the levels that refer to them: sub category, then level
            ' two, level three and level four. New child rows were built with an empty parent Fin_
            ' code whenever the parent itself was new, and they carry the parent's code and
            ' description alongside it. Each save is also handed the table of the level that
            ' refers to it.
            If Not pclsAutomationCOA.gf_SaveSubCategory(dtblSubCategory, dtblLevelFour, sGroupCode) Then
                ' Every save failure follows the same path: progress back to 0, rollback, a fixed
                ' failure message and a yellow Status cell.
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 5
            Application.DoEvents()

            If Not pclsAutomationCOA.gf_SaveLevelTwo(dtblLevelTwo, dtblLevelThree, sGroupCode) Then
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 5
            Application.DoEvents()

            If Not pclsAutomationCOA.gf_SaveLevelThree(dtblLevelThree, dtblLevelFour, sGroupCode) Then
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 5
            Application.DoEvents()

            If Not pclsAutomationCOA.gf_SaveLevelFour(dtblLevelFour, sGroupCode) Then
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' Commit happens only after all four saves have succeeded.
            clsConnection.gf_CommitTrans()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            ' Green marks a completed row, yellow marks a failure, and Bisque marks a level-four
            ' account that already exists in the group.
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' The exception text is shown in the row's Status cell and False is returned.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks every row of dsCOA against group sGroupCode and, for each accepted row, adds the
    ''' records the group lacks to the matching DataTable. bValidated gates the later checks within
    ''' one row. Once any row fails, the overall result stays False but the loop goes on to the next
    ''' row. The Status cell keeps the last message written.
    ''' </summary>
    Private Function gf_ValidatedOriCOAWithExtend(ByRef dsCOA As DataSet, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, _
                                   ByRef dtblLevelTwo As DataTable, ByRef dtblLevelThree As DataTable, ByRef dtblLevelFour As DataTable, _
                                   ByRef dtblSubCategory As DataTable, ByRef sGroupCode As String) As Boolean
        Try
            Dim i As Integer 'Loop statement
            Dim sErrMsg As String
            Dim bValidated, bSchedule9 As Boolean
            Dim sFinAccountTypeCode, sFinCOALevelOneCode, sFinCOALevelTwoCode As String
            Dim sFinCOALevelThreeCode, sFinCOALevelFourCode As String
            Dim sCode, sInsertChk As String
            Dim drRowToCheck() As DataRow
            Dim drNewRow As DataRow
            Dim sCFSubCode, sCFSubDesc, sCFFinSubCateCode As String

            'Validsted flag to check either the records need to procceed or not. bValidate = TRUE , will continue every steps. 
            gf_ValidatedOriCOAWithExtend = True
            sErrMsg = ""

            'Step 1: Validated Level 1, 2 and 3 code and desc.
            With dsCOA
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Every per-row value is reset at the start of the row, so codes
                                ' found for an earlier row cannot carry over into this one.
                                bValidated = True
                                sFinCOALevelFourCode = ""
                                sFinCOALevelTwoCode = ""
                                sFinCOALevelThreeCode = ""
                                sFinAccountTypeCode = ""
                                sFinCOALevelOneCode = ""
                                sCFFinSubCateCode = ""
                                sInsertChk = ""
                                bSchedule9 = False

                                ' Level one is never inserted; it must already exist in the target
                                ' group. The check reads the COA_Level_Code column and fills
                                ' sFinCOALevelOneCode, which becomes the parent of any new
                                ' level-two row.
                                If Not pclsAutomationCOA.gf_ValidatedCOALevel(Trim(.Rows(i)("COA_Level_Code")), Trim(.Rows(i)("Level1")), 1, sFinCOALevelOneCode, sGroupCode) Then
                                    sErrMsg = "This level one code or description doesn’t exists in system."
                                    dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    gf_ValidatedOriCOAWithExtend = False
                                    bValidated = False
                                End If

                                If bValidated Then
                                    ' The result is not tested; the call is made only for its
                                    ' output code. That code stays empty unless the helper fills
                                    ' it, and an empty value later marks level two for insertion.
                                    pclsAutomationCOA.gf_ValidatedCOALevel(Trim(.Rows(i)("COA_LevelTwo_Code")), Trim(.Rows(i)("Level2")), 2, sFinCOALevelTwoCode, sGroupCode)
                                End If

                                'Validated in "M_COA_LevelTwo" table
                                'If L2Code Exists, but the description are different then into error log file and the record will not proceed the operation.
                                'If L2 Code and L2 description also exists in the system and exactly in the same record(Inner Join) then we just skipped it for the insertion
                                'L2Code and L2 Description, none of the information exists in the system then we just need to insert the record
                                If bValidated Then
                                    ' A code that exists with a different description is rejected,
                                    ' and so is a description that exists under a different code.
                                    ' So a level passes only if both its code and description
                                    ' match stored values, or if neither is stored.
                                    If pclsAutomationCOA.gf_ValidatedCOALevelDuplicate(Trim(.Rows(i)("COA_LevelTwo_Code")), Trim(.Rows(i)("Level2")), 2, sGroupCode) Then
                                        sErrMsg = "This level 2 code exists in system but the descriptions are different."
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated Then
                                    If pclsAutomationCOA.gf_ValidatedCOALevelDescDuplicate(Trim(.Rows(i)("COA_LevelTwo_Code")), Trim(.Rows(i)("Level2")), 2, sGroupCode) Then
                                        sErrMsg = "This level 2 description exists in system but the code are different."
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated Then
                                    ' Level three follows the same pattern as level two: the
                                    ' output code comes first, then both conflict checks.
                                    pclsAutomationCOA.gf_ValidatedCOALevel(Trim(.Rows(i)("COA_LevelThree_Code")), Trim(.Rows(i)("Level3")), 3, sFinCOALevelThreeCode, sGroupCode)
                                End If

                                If bValidated Then
                                    If pclsAutomationCOA.gf_ValidatedCOALevelDuplicate(Trim(.Rows(i)("COA_LevelThree_Code")), Trim(.Rows(i)("Level3")), 3, sGroupCode) Then
                                        sErrMsg = "This level 3 code exists in system but the descriptions are different."
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated Then
                                    If pclsAutomationCOA.gf_ValidatedCOALevelDescDuplicate(Trim(.Rows(i)("COA_LevelThree_Code")), Trim(.Rows(i)("Level3")), 3, sGroupCode) Then
                                        sErrMsg = "This level 3 description exists in system but the code are different."
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                'Validated in "M_COA_LevelFour" table
                                'Updated the system and not allowed user to insert Level 4 account code that exists in the system.

                                If bValidated Then
                                    ' Unlike levels two and three, a True result here is the
                                    ' rejection: the account must not exist yet in the target
                                    ' group. Progress is set to 100 and the colour is Bisque,
                                    ' which keeps this "already present" outcome apart from real
                                    ' errors.
                                    If pclsAutomationCOA.gf_ValidatedCOALevel(Trim(.Rows(i)("COA_Code")), Trim(.Rows(i)("Level4")), 4, sFinCOALevelFourCode, sGroupCode) Then
                                        sErrMsg = "You are not allowed to insert this record because system detected that this Level 4 account exists in system"
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.Bisque
                                        dgvDetail.Rows(intRow).Cells("Progress").Value = 100
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated Then
                                    If pclsAutomationCOA.gf_ValidatedCOALevelDuplicate(Trim(.Rows(i)("COA_Code")), Trim(.Rows(i)("Level4")), 4, sGroupCode) Then
                                        sErrMsg = "This level 4 code exists in system but the descriptions are different."
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated Then
                                    If pclsAutomationCOA.gf_ValidatedCOALevelDescDuplicate(Trim(.Rows(i)("COA_Code")), Trim(.Rows(i)("Level4")), 4, sGroupCode) Then
                                        sErrMsg = "This level 4 description exists in system but the code are different."
                                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        gf_ValidatedOriCOAWithExtend = False
                                        bValidated = False
                                    End If
                                End If

                                If bValidated Then
                                    ' The first call, with mode 0, looks up the account type by
                                    ' description and fills sFinAccountTypeCode. When it fails, a
                                    ' second call with mode 1 receives sErrMsg ByRef. The row is
                                    ' rejected only if that call also returns False, and then the
                                    ' message it wrote is shown.
                                    If Not pclsAutomationCOA.gf_ValidatedSegment(Trim(.Rows(i)("COA_Level_Code")), 0, Trim(.Rows(i)("AccountType")), sFinAccountTypeCode, sGroupCode) Then
                                        If Not pclsAutomationCOA.gf_ValidatedSegment(Trim(.Rows(i)("COA_Level_Code")), 1, "", sErrMsg, sGroupCode) Then
                                            dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            gf_ValidatedOriCOAWithExtend = False
                                            bValidated = False
                                        End If
                                    End If
                                End If

                                'Step 6: Cash Flow Main Category Validated
                                If bValidated Then
                                    ' This is the same two-call pattern for the cash flow main
                                    ' category. The first call fills sInsertChk, which later
                                    ' becomes the Fin_MainCategoryCode of any new sub category
                                    ' row. The fallback uses mode 2.
                                    If Not pclsAutomationCOA.gf_ValidatedCFMainCat(Trim(.Rows(i)("COA_Level_Code")), 0, Trim(.Rows(i)("MainCategoryCode")), Trim(.Rows(i)("MainCategory")), sInsertChk, sGroupCode) Then
                                        If Not pclsAutomationCOA.gf_ValidatedCFMainCat(Trim(.Rows(i)("COA_Level_Code")), 2, "", "", sErrMsg, sGroupCode) Then
                                            dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            gf_ValidatedOriCOAWithExtend = False
                                            bValidated = False
                                        End If
                                    End If
                                End If

                                'Step 8: Validated Cash Flow Sub Category
                                If Not gf_ValidateSubCategory(Trim(.Rows(i)("SubCategoryCode")), Trim(.Rows(i)("SubCategory")), sCFFinSubCateCode, Trim(.Rows(i)("MainCategoryCode")), Trim(.Rows(i)("MainCategory")), dgvDetail, intRow, sGroupCode) Then
                                    gf_ValidatedOriCOAWithExtend = False
                                    bValidated = False
                                End If

                                ' The flag is read for every row but is used only on new
                                ' level-four rows.
                                bSchedule9 = CBool(.Rows(i)("Schedule_Nine"))

                                ' Only rows that passed every check add records. An empty Fin_
                                ' code means the level is not yet in the group and must be
                                ' inserted.
                                If bValidated Then
                                    ' the following are used for adding records into data tables
                                    If sFinCOALevelTwoCode = "" Then
                                        'READ DETAIL INTO DATA TABLE FOR LEVEL TWO INSERTAION
                                        sCode = Trim(.Rows(i)("Level2"))
                                        sCode = sCode.Replace("'", "''")
                                        ' The lookup keeps one row per code and description pair,
                                        ' even when several dsCOA rows share a level. Quotes in
                                        ' the description are doubled for the filter expression,
                                        ' for example Owner's Fund becomes Owner''s Fund.
                                        drRowToCheck = dtblLevelTwo.Select("COA_LevelTwo_Code = '" & Trim(.Rows(i)("COA_LevelTwo_Code")) & "' AND Description = '" & sCode & "'")
                                        If drRowToCheck.Length = 0 Then
                                            drNewRow = dtblLevelTwo.NewRow()
                                            ' The new row's own Fin_ code is left empty. Its
                                            ' parent comes from the level-one check.
                                            drNewRow("Fin_COA_LevelTwo_Code") = ""
                                            drNewRow("COA_LevelTwo_Code") = Trim(.Rows(i)("COA_LevelTwo_Code"))
                                            drNewRow("Description") = Trim(.Rows(i)("Level2"))
                                            drNewRow("Fin_COA_LevelOne_Code") = sFinCOALevelOneCode
                                            dtblLevelTwo.Rows.Add(drNewRow)
                                        End If
                                    End If

                                    If sFinCOALevelThreeCode = "" Then
                                        'READ DETAIL INTO DATA TABLE FOR LEVEL Three INSERTAION
                                        sCode = Trim(.Rows(i)("Level3"))
                                        sCode = sCode.Replace("'", "''")
                                        ' The parent Fin_COA_LevelTwo_Code is empty when level two
                                        ' is new as well. COA_LevelTwo_Code and L2Desc are stored
                                        ' too, so the parent can still be identified by code and
                                        ' description.
                                        drRowToCheck = dtblLevelThree.Select("COA_LevelThree_Code = '" & Trim(.Rows(i)("COA_LevelThree_Code")) & "' AND Description = '" & sCode & "'")
                                        If drRowToCheck.Length = 0 Then
                                            drNewRow = dtblLevelThree.NewRow()
                                            drNewRow("Fin_COA_LevelThree_Code") = ""
                                            drNewRow("COA_LevelThree_Code") = Trim(.Rows(i)("COA_LevelThree_Code"))
                                            drNewRow("Description") = Trim(.Rows(i)("Level3"))
                                            drNewRow("Fin_COA_LevelTwo_Code") = sFinCOALevelTwoCode
                                            drNewRow("COA_LevelTwo_Code") = Trim(.Rows(i)("COA_LevelTwo_Code"))
                                            drNewRow("L2Desc") = Trim(.Rows(i)("Level2"))
                                            dtblLevelThree.Rows.Add(drNewRow)
                                        End If
                                    End If

                                    If sFinCOALevelFourCode = "" Then
                                        'READ DETAIL INTO DATA TABLE FOR LEVEL FOUR INSERTAION
                                        sCode = Trim(.Rows(i)("Level4"))
                                        sCode = sCode.Replace("'", "''")
                                        drRowToCheck = dtblLevelFour.Select("COA_Code = '" & Trim(.Rows(i)("COA_Code")) & "' AND Description = '" & sCode & "'")
                                        If drRowToCheck.Length = 0 Then
                                            drNewRow = dtblLevelFour.NewRow()
                                            ' A new level-four row carries everything about its
                                            ' parents: the level-three code and description, the
                                            ' sub category Fin_ code, code and description, the
                                            ' Schedule_Nine flag and the account type code.
                                            drNewRow("COA_Code") = Trim(.Rows(i)("COA_Code"))
                                            drNewRow("Description") = Trim(.Rows(i)("Level4"))
                                            drNewRow("Fin_COA_LevelThree_Code") = sFinCOALevelThreeCode
                                            drNewRow("COA_LevelThree_Code") = Trim(.Rows(i)("COA_LevelThree_Code"))
                                            drNewRow("L3Desc") = Trim(.Rows(i)("Level3"))
                                            drNewRow("Fin_SubCategoryCode") = sCFFinSubCateCode
                                            drNewRow("SubCategoryCode") = Trim(.Rows(i)("SubCategoryCode"))
                                            drNewRow("SubCategoryDesc") = Trim(.Rows(i)("SubCategory"))
                                            drNewRow("Schedule_Nine") = bSchedule9
                                            drNewRow("Fin_AccountTypeCode") = sFinAccountTypeCode

                                            dtblLevelFour.Rows.Add(drNewRow)
                                        End If
                                    End If

                                    If sCFFinSubCateCode = "" Then
                                        'READ DETAIL INTO DATA TABLE FOR Cash Flow Sub Category INSERTAION  
                                        sCFSubCode = Trim(.Rows(i)("SubCategoryCode"))
                                        ' Here both code and description are escaped for the
                                        ' filter, whereas the level tables above escape only the
                                        ' description.
                                        sCFSubCode = sCFSubCode.Replace("'", "''")
                                        sCFSubDesc = Trim(.Rows(i)("SubCategory"))
                                        sCFSubDesc = sCFSubDesc.Replace("'", "''")
                                        drRowToCheck = dtblSubCategory.Select("SubCategoryCode = '" & sCFSubCode & "' AND Description = '" & sCFSubDesc & "'")

                                        If drRowToCheck.Length = 0 Then
                                            drNewRow = dtblSubCategory.NewRow()
                                            drNewRow("Fin_SubCategoryCode") = ""
                                            drNewRow("SubCategoryCode") = Trim(.Rows(i)("SubCategoryCode"))
                                            drNewRow("Description") = Trim(.Rows(i)("SubCategory"))
                                            ' The main-category value comes from sInsertChk,
                                            ' filled by the first main-category check above.
                                            drNewRow("Fin_MainCategoryCode") = sInsertChk
                                            dtblSubCategory.Rows.Add(drNewRow)
                                        End If
                                    End If
                                End If
                            Next i
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception is reported with its second argument False and fails the whole
            ' validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedOriCOAWithExtend = False
        End Try

    End Function

    ''' <summary>
    ''' Checks a cash flow sub category against group sGroupCode and returns its Fin_ code through
    ''' sFinSubCategoryCode, which stays empty when the sub category is new. It rejects a code
    ''' stored with another description and a description stored under another code. Only for an
    ''' existing sub category does it also require membership in the given main category. Failures
    ''' write a message into the row's Status cell.
    ''' </summary>
    Public Function gf_ValidateSubCategory(ByRef sSubCode As String, ByRef sSubDesc As String, ByRef sFinSubCategoryCode As String, _
                                           ByRef sMainCode As String, ByRef sMainDesc As String, _
                                           ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, ByRef sGroupCode As String) As Boolean
        Try
            Dim sErrMsg As String
            Dim bValidate As Boolean
            gf_ValidateSubCategory = True
            bValidate = True

            ' The result is not tested; only the output code matters. Its emptiness later decides
            ' whether a new sub category row is added.
            pclsAutomationCOA.gf_ValidatedCFSubCat(sSubCode, sSubDesc, sFinSubCategoryCode, sGroupCode)

            'Step 2: Cash Flow Sub Category
            'Validated if Sub Category Code & Description are not the same then it will not procced

            If bValidate Then
                ' bValidate is still True at this point, so the code-conflict check always runs.
                If pclsAutomationCOA.gf_ValidatedCFSubCatDuplicated(sSubCode, sSubDesc, sGroupCode) Then
                    sErrMsg = "This cash flow sub category code exists in system but the descriptions are different."
                    dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ValidateSubCategory = False
                    bValidate = False
                End If
            End If
            If bValidate Then
                If pclsAutomationCOA.gf_ValidatedCFSubCatDescDuplicated(sSubCode, sSubDesc, sGroupCode) Then
                    sErrMsg = "This cash flow sub category description exists in system but the code are different."
                    dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_ValidateSubCategory = False
                    bValidate = False
                End If
            End If

            ' A new sub category has no stored link to check. It takes its main category from the
            ' row added in gf_ValidatedOriCOAWithExtend.
            If sFinSubCategoryCode <> "" Then
                ''gf_ValidatedCFMCSCData will ensure the CF Main Category, CF Sub Category and CF Main & Sub Combination is exist in the DB
                If bValidate = True Then
                    If pclsAutomationCOA.gf_ValidatedCFMCSCData(sMainCode, sMainDesc, sFinSubCategoryCode, sGroupCode) = False Then
                        sErrMsg = "This cash flow sub category does not belong to the selected cash flow main category"
                        dgvDetail.Rows(intRow).Cells("Status").Value = sErrMsg
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        gf_ValidateSubCategory = False
                        bValidate = False
                    End If
                End If
            End If

        Catch ex As Exception
            ' An exception is reported with its second argument False and counts as a failed
            ' check.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSubCategory = False
        End Try

    End Function

End Class
