' Keeps the company's cash-flow sub-category master records. It loads them into a summary grid and
' a batch-delete grid, checks form input, saves through insert or update stored procedures, and
' deletes records one at a time or row by row from a grid. A Save check runs the field rules
' first, then the Show in Cashflow rule for edited records, then duplicate-code and
' duplicate-description queries. Any other check type runs the in-use test gf_DeleteChecking,
' which both delete paths also rely on. Save and delete write an audit-trail entry before calling
' their stored procedure. The grid delete runs the in-use test and the delete inside a transaction
' opened on clsConnection, and it reads the Progress, Status and Fin_SubCategoryCode columns that
' the grid gf_IntializeForm adds or binds.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The overloads below do the real work. They take form controls by reference so they can read
''' input and attach errors directly to those controls.
''' </summary>
Public Class clsSubCategory
    Inherits clsData
    ''' <summary>
    ''' Used only by gf_DeleteChecking for the NTFS usage test. It is built once per instance so
    ''' every delete check reuses the same helper.
    ''' </summary>
    Private pclsTransactionHeader As clsTransactionHeader

    Public Sub New()
        ' Created here so gf_DeleteChecking can call it without first checking for Nothing.
        pclsTransactionHeader = New clsTransactionHeader
    End Sub

#Region "Method"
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
    ''' Main validation entry. sType "Save" runs the field and database checks; any other value,
    ''' compared case-sensitively, runs the delete-usage check. An empty sFinSubCategoryCode means a
    ''' new record and a filled one means an edit. The first failing rule sets its message on the
    ''' ErrorProvider for that control and returns False, so the user sees only one error at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef sType As String, _
                ByRef chkShow As CheckBox, Optional ByRef sFinSubCategoryCode As String = "") As Boolean
        Try
            Dim sValue As String
            ' Clears errors from an earlier attempt, so only this run's first failure stays
            ' visible.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Only the exact text "Save" takes this branch; for example "save" falls through to
            ' the delete check.
            If sType = "Save" Then
                'Validate SubCategoryCode
                If txtSubCategoryCode.Text.Trim = "" Then
                    ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("InvalidSubCatCode"))
                    gf_Validate = False
                    Exit Try
                End If

                'Validate SubCategory Description 
                If txtDescription.Text.Trim = "" Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Try
                End If

                'Validate Main Category 
                If cboMainCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidMainCatDesc"))
                    gf_Validate = False
                    Exit Try
                End If

                'Validation :code contain space
                Dim sCode As String = txtSubCategoryCode.Text
                If sCode.Contains(" ") = True Then
                    ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Try
                End If

                'Validation : Space at the begining of Description
                If txtDescription.Text.Trim <> "" Then
                    sValue = txtDescription.Text.Substring(0, 1)
                    If sValue = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Try
                    End If

                    'Validation : Space at the end of Description
                    sValue = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sValue = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Try
                    End If
                End If

                ' Checking for unticked Show in Cashflow
                If sFinSubCategoryCode <> "" Then

                    If Not gf_Validate(ErrorProvider, cboMainCategory, chkShow, sFinSubCategoryCode) Then
                        gf_Validate = False
                        Exit Try
                    End If

                End If


                'Validate SubCategory Code existence
                If Not gf_Validate(ErrorProvider, 0, txtSubCategoryCode, sFinSubCategoryCode) Then
                    gf_Validate = False
                    Exit Try
                End If

                'Validate SubCategory Description existence
                If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinSubCategoryCode) Then
                    gf_Validate = False
                    Exit Try
                End If
            Else
                ' Checking to prevent the deletion of Sub-Category that are already used  by other modules   
                If Not gf_DeleteChecking(sFinSubCategoryCode) Then
                    gclsError.gf_ErrorHandler("SubCatUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_Validate = False
                    Exit Try
                End If
            End If


            ' Reached only when no rule jumped out with Exit Try.
            gf_Validate = True

        Catch ex As Exception
            ' Any exception is reported through gclsError, and the validation then counts as
            ' failed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Duplicate check against M_CashFlow_SubCategory for the current company. The trimmed control
    ''' text is compared with SubCategoryCode when iType is 0, and with Description otherwise. The
    ''' helper returns False, with a resource message on the control, when at least one other row
    ''' matches.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
    ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
    ByRef sFinCode As String) As Boolean
        Try
            Dim dsData As DataSet
            Dim cCommand As String
            Dim dtData As DataTable
            Dim sFieldName As String
            Dim sDescription As String

            ' Clearing here loses nothing, because the caller reaches this helper only after every
            ' earlier rule passed without setting an error.
            ErrorProvider.Clear()
            gf_Validate = True

            dsData = New DataSet

            ' Trimming first means "  X  " is treated as a clash with a stored "X".
            sDescription = txtValidatedObj.Text.Trim
            ' Doubles single quotes so the value stays inside the SQL literal; for example A'B
            ' becomes 'A''B'.
            sDescription = sDescription.Replace("'", "''")
            cCommand = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND "

            If iType = 0 Then
                cCommand = cCommand & "SubCategoryCode = '" & sDescription & "'"
            Else
                cCommand = cCommand & "Description = '" & sDescription & "'"
            End If
            'for edit mode
            If sFinCode <> "" Then
                cCommand = cCommand & " AND Fin_SubCategoryCode<> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dsData = clsConnection.gf_ExecuteDataset(cCommand)


            With dsData
                ' No table or an empty table means the value is unique. Any returned row picks the
                ' resource key RedundantName for a code or redundantDescription for a description.
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        sFieldName = ""
                        If iType = 0 Then
                            sFieldName = "RedundantName"
                        Else
                            sFieldName = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sFieldName))
                        gf_Validate = False
                        Exit Try
                    End If
                    dtData = Nothing
                End If
            End With

            dsData = Nothing
            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Blocks unticking Show in Cashflow while transactions use the sub-category. The test applies
    ''' only when the box is unticked and the lookup's MainCategoryCode value lies between 2 and 5
    ''' inclusive; otherwise the helper returns True without querying. Trx_CashFlow_Main is checked
    ''' first and Trx_CashFlow_TemplateMain only if the first has no rows.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                ByRef chkShow As CheckBox, ByRef sFinSubCategoryCode As String) As Boolean
        Try
            gf_Validate = True

            ' Checking for unticked Show in Cashflow
            Dim sStmt As String = ""
            Dim ldataSet As DataSet = New DataSet

            If Not chkShow.Checked Then
                ' Compares the MainCategoryCode value taken from the lookup against the range, so
                ' a value of 3 triggers the queries while 1 or 6 skips them.
                If cboMainCategory.Text("MainCategoryCode") >= 2 And cboMainCategory.Text("MainCategoryCode") <= 5 Then
                    sStmt = "SELECT * FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & Replace(sFinSubCategoryCode, "'", "''") & "'"
                    ldataSet = clsConnection.gf_ExecuteDataset(sStmt)

                    ' Any row in the first table is enough to stop the check and leave the error
                    ' on chkShow.
                    If Not gf_Validate(ErrorProvider, chkShow, ldataSet) Then
                        gf_Validate = False
                        Exit Try
                    End If

                    sStmt = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & Replace(sFinSubCategoryCode, "'", "''") & "'"
                    ldataSet = clsConnection.gf_ExecuteDataset(sStmt)

                    If Not gf_Validate(ErrorProvider, chkShow, ldataSet) Then
                        gf_Validate = False
                        Exit Try
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Fails when the first table of the dataset has at least one row, placing the
    ''' TransHeaderUntick message on chkShow. A dataset with no tables passes.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef chkShow As CheckBox, ByRef ldataSet As DataSet) As Boolean
        Try
            gf_Validate = True
            With ldataSet
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        ErrorProvider.SetError(chkShow, clsError.resourcesError.GetString("TransHeaderUntick"))
                        gf_Validate = False
                        Exit Try
                    End If
                    dtTable = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Permission check for the CashFlowSetup form under the current UserGroupId. True for
    ''' blnIsSave asks for save rights, False asks for delete rights, and the helper's answer is
    ''' returned as it is.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                Return gf_ValidateAllowSaveForm("CashFlowSetup", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("CashFlowSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the summary grid with every sub-category of the company, joined to its main category
    ''' and ordered by SubCategoryCode. It then binds the lookup to the company's main categories.
    ''' The column names used below must match the SELECT aliases, such as MainDesc; otherwise
    ''' Columns.Item throws and the error handler is called.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dsSummary As DataSet
            Dim sStmt As String

            sStmt = "SELECT M_CashFlow_SubCategory.Fin_SubCategoryCode,M_CashFlow_SubCategory.GroupCode, " & _
                    "       M_CashFlow_SubCategory.SubCategoryCode, M_CashFlow_SubCategory.Description, ShowOnCashFlow, " & _
                    "       M_CashFlow_SubCategory.Fin_MainCategoryCode, M_CashFlow_MainCategory.Description AS MainDesc" & _
                    " FROM M_CashFlow_SubCategory WITH (NOLOCK) INNER JOIN " & _
                    "M_CashFlow_MainCategory WITH (NOLOCK) ON " & _
                    "     M_CashFlow_MainCategory.Fin_MainCategoryCode = M_CashFlow_SubCategory.Fin_MainCategoryCode " & _
                    "WHERE M_CashFlow_SubCategory.GroupCode = '" & gCompanyCode & "' AND " & _
                    "      M_CashFlow_MainCategory.GroupCode = '" & gCompanyCode & "' " & _
                    "ORDER BY SubCategoryCode"
            dsSummary = clsConnection.gf_ExecuteDataset(sStmt)

            With dgvSummary.dgvData
                ' Binds the first table directly. A query error would surface here as an exception
                ' caught below.
                .DataSource = dsSummary.Tables(0)
                .Refresh()

                'Hide primary key cols, FK code cols
                .Columns.Item("Fin_SubCategoryCode").Visible = False
                .Columns.Item("GroupCode").Visible = False
                .Columns.Item("Fin_MainCategoryCode").Visible = False

                'Rename columns
                .Columns.Item("SubCategoryCode").HeaderText = "Sub Category Code"
                .Columns.Item("Description").HeaderText = "Sub Category"
                .Columns.Item("ShowOnCashFlow").HeaderText = "Show / Hide"
                .Columns.Item("MainDesc").HeaderText = "Main Category"

                .Columns.Item("SubCategoryCode").Width = 100
                .Columns.Item("Description").Width = 200
                .Columns.Item("ShowOnCashFlow").Width = 70
                .Columns.Item("MainDesc").Width = 200

            End With

            'fill up lookup combooboxes
            With cboMainCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,GroupCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK) "
                ' CAST to INT sorts main category codes numerically, so "10" comes after "9"
                ' instead of after "1".
                .WhereClause = "Where GroupCode='" & gCompanyCode & "' Order By CAST(MainCategoryCode as INT)"
                ' The lookup's Text is the Description. gf_Validate checks that text is not blank,
                ' and gf_SaveRecord reads Fin_MainCategoryCode from the same selection.
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the editable fields of one sub-category, limited to the current company. On error it
    ''' reports the exception and returns Nothing, so callers must check the result before reading
    ''' Tables.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String) As DataSet
        Try
            Dim sStmt As String

            sStmt = _
            " SELECT SubCategoryCode,Description, ShowOnCashFlow" & _
            " FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
            " WHERE Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'" & _
            " AND GroupCode = '" & gCompanyCode & "'"

            gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(sStmt)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef sFinSubCategoryCode As String, _
                                ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                ByRef chkShow As CheckBox, _
                                ByRef sFormName As String) As Boolean
        Try
            Dim sSaveType As String = ""
            Dim sProcedureName As String
            Dim sParam_FinSubCategoryCode As SqlClient.SqlParameter
            Dim sParam_GroupCode As SqlClient.SqlParameter
            Dim sParam_SubCategoryCode As SqlClient.SqlParameter
            Dim sParam_Description As SqlClient.SqlParameter
            Dim sParam_MainCategoryCode As SqlClient.SqlParameter
            Dim sParam_ShowOnCashFlow As SqlClient.SqlParameter
            Dim sParam_LoginId As SqlClient.SqlParameter
            Dim sParam_Fin_SubCategoryCodeReturn As SqlClient.SqlParameter
            Dim sComments As String = ""
            Dim sOldValue As String = ""
            Dim sEmptyStr As String = ""

            'Insert
            sParam_FinSubCategoryCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sParam_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sParam_SubCategoryCode = New SqlClient.SqlParameter("@SubCategoryCode", SqlDbType.NVarChar, 20)
            sParam_Description = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            sParam_MainCategoryCode = New SqlClient.SqlParameter("@Fin_MainCategoryCode", SqlDbType.Int)
            sParam_ShowOnCashFlow = New SqlClient.SqlParameter("@ShowOnCashFlow", SqlDbType.Bit)
            sParam_LoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            sParam_Fin_SubCategoryCodeReturn = New SqlClient.SqlParameter("@Fin_SubCategoryCodeReturn", SqlDbType.Int)

            ' Insert path: the key goes in as 0 and the new key is declared as an output
            ' parameter.
            If sFinSubCategoryCode = "" Then
                sProcedureName = "Finproc_M_CashFlow_SubCategoryInsert"
                sParam_Fin_SubCategoryCodeReturn.Direction = ParameterDirection.Output
                sParam_Fin_SubCategoryCodeReturn.Value = ""
                sParam_FinSubCategoryCode.Value = 0
                sSaveType = "Insert"
            Else
                ' Reads the stored code before the update overwrites it. For example, a change
                ' from SC01 to SC02 records the comment Code has been change from "SC01" to
                ' "SC02"; an unchanged code leaves the comment empty.
                sOldValue = gf_RetrieveExistingCode(sFinSubCategoryCode)
                If Not (sOldValue = txtMainCategoryCode.Text) Then
                    sComments = "Code has been change from " & """" & sOldValue & """" & " to " & """" & txtMainCategoryCode.Text & """"
                End If
                sProcedureName = "Finproc_M_CashFlow_SubCategoryUpdate"
                sParam_FinSubCategoryCode.Value = sFinSubCategoryCode
                sSaveType = "Update"
            End If

            sParam_GroupCode.Value = gCompanyCode
            sParam_SubCategoryCode.Value = txtMainCategoryCode.Text
            sParam_Description.Value = txtDescription.Text
            ' Sends the main category key of the lookup's current selection rather than its
            ' displayed description.
            sParam_MainCategoryCode.Value = cboMainCategory.Text("Fin_MainCategoryCode")
            sParam_ShowOnCashFlow.Value = chkShow.Checked
            sParam_LoginId.Value = gLoginId

            ' The audit entry is written before the procedure runs; if it fails, the save stops
            ' and returns False before any change is made.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                                       sParam_SubCategoryCode.Value, "", "", "", "", sEmptyStr, _
                                                       "", "", "", sComments, sSaveType, False, "") Then
                Return False
            End If

            'Execute the stored procedure
            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, _
                                                         sParam_FinSubCategoryCode, _
                                                         sParam_GroupCode, _
                                                         sParam_SubCategoryCode, _
                                                         sParam_Description, _
                                                         sParam_MainCategoryCode, _
                                                         sParam_ShowOnCashFlow, _
                                                         sParam_LoginId, _
                                                         IIf(sFinSubCategoryCode = "", sParam_Fin_SubCategoryCodeReturn, Nothing))
            gf_SaveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored SubCategoryCode for a key, filtered by GroupId. It returns an empty
    ''' string when no row matches or any exception occurs, so callers treat "" as unknown rather
    ''' than as an error.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            Dim dsCode As DataSet = New DataSet
            Dim sStmt As String

            gf_RetrieveExistingCode = ""

            sStmt = "SELECT SubCategoryCode FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND Fin_SubCategoryCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsCode = clsConnection.gf_ExecuteDataset(sStmt)

            With dsCode
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable
                    dtTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        ' A database null here makes the String conversion throw, which the Catch
                        ' turns into "".
                        gf_RetrieveExistingCode = dtTable.Rows(0).Item("SubCategoryCode")
                    End If
                    dtTable = Nothing
                End If
            End With

            dsCode = Nothing
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes one sub-category by key after writing a Delete audit entry. An empty key leaves by
    ''' Exit Try and returns the default False without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim sCode As String = ""
            Dim sParam_FinSubCategoryCode As SqlClient.SqlParameter
            Dim sProcedureName As String

            If sFinSubCategoryCode = "" Then
                Exit Try
            End If

            sParam_FinSubCategoryCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sProcedureName = "Finproc_M_CashFlow_SubCategoryDelete"

            'Calling stored procedure of a selected record
            sParam_FinSubCategoryCode.Value = sFinSubCategoryCode

            ' The code is read before the delete, while the row still exists, so the audit entry
            ' can record it.
            sCode = gf_RetrieveExistingCode(sFinSubCategoryCode)

            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", _
                                        "", "", "", "", "", _
                                        "Delete", False, "") Then
                Return False
            End If

            ' Any exception from the procedure skips the True assignment, so the caller sees
            ' False.
            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sParam_FinSubCategoryCode)
            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' In-use test run before any delete. It counts rows that use the key in each dependent table,
    ''' one query at a time, and stops at the first non-zero count; the NTFS helper is consulted in
    ''' the middle. It returns True only when every check finds nothing. There is no Try here, so a
    ''' query exception rises to the caller's handler.
    ''' </summary>
    Private Function gf_DeleteChecking(ByRef sFinSubCategoryCode As String) As Boolean
        Dim sStmt As String
        Dim dsCheck As DataSet = New DataSet
        Dim sCodeSql As String = Replace(sFinSubCategoryCode, "'", "''")
        gf_DeleteChecking = True

        'Checking Transaction Module
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        'Checking Transaction Module  
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        ' Releases the previous result before the variable is reused for the next query.
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)

        If Not gf_DeleteChecking Then
            Exit Function
        End If

        'Checking A/C Module  

        sStmt = "SELECT Count(*) as Rows FROM M_CashFlow_TransactionHeaderDetail WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt) 'getting data

        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)

        If Not gf_DeleteChecking Then
            Exit Function
        End If


        'Checking COA LevelFour

        sStmt = "SELECT Count(*) as Rows FROM M_COA_LevelFour WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)

        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        'Checking NTFS
        If Not pclsTransactionHeader.gf_CheckDeleteNTFS(1, sFinSubCategoryCode) Then
            gf_DeleteChecking = False
            Exit Function
        End If

        'Checking MV Group
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_Extra_Import_Mv_Group WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        'Checking MV Entity
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_Extra_Import_Mv_Entity WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If
        'Checking Manual Forex Group
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_Extra_Import_ManualForex_Group WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        'Checking Manual Forex Entity
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_Extra_Import_ManualForex_Entity WITH (NOLOCK) WHERE Fin_SubCategoryCode='" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        'Checking Working Main
        sStmt = "SELECT Count(*) as Rows FROM Trx_CashFlow_Working_Main WITH (NOLOCK) WHERE Fin_SubCategoryCode = '" & sCodeSql & "'"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        ' Combines the last seven tables into one round trip: each SELECT COUNT gives one row, and
        ' SUM totals them. UNION ALL keeps equal counts from collapsing, so counts of 2 and 2 add
        ' up to 4 instead of 2. For example, counts 0, 2, 0, 0, 1, 0, 0 give 3 and block the
        ' delete.
        sStmt = ";WITH tblT(Rows) AS " & _
                "    ( " & _
                "        SELECT COUNT(*) FROM Trx_CashFlow_SubGroup_Forex_Detail WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM Trx_CashFlow_SubGroup_Forex_MIAcqDispOther WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM M_DCF_Category_Detail WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM M_InterCoDiv_CFMovDivRec WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM M_InterCoDiv_CFMovDivPay WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM Trx_CF_ReconWorking_Mov WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM Trx_CF_ReconWorking_Compute WITH (NOLOCK) " & _
                "        WHERE Fin_SubCategoryCode = '" & sCodeSql & "' " & _
                "    ) SELECT SUM(Rows) AS Rows FROM tblT"
        dsCheck.Dispose()
        dsCheck = clsConnection.gf_ExecuteDataset(sStmt)
        gf_DeleteChecking = gf_DeleteCheckingDetail(dsCheck)
        If Not gf_DeleteChecking Then
            Exit Function
        End If

        ' Reached only after every count was zero and the NTFS check passed.
        gf_DeleteChecking = True
    End Function

    ''' <summary>
    ''' Reads the Rows column of the first row of the first table and returns False when it is above
    ''' zero. A result with no table or no row counts as unused, while any exception, such as a
    ''' database null in Rows, returns False and so blocks the delete.
    ''' </summary>
    Private Function gf_DeleteCheckingDetail(ByRef lDataset As DataSet) As Boolean
        Try
            gf_DeleteCheckingDetail = True
            With lDataset
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        If dtTable.Rows(0)("Rows") > 0 Then
                            gf_DeleteCheckingDetail = False
                        End If
                    End If
                    dtTable = Nothing
                End If
            End With
        Catch ex As Exception
            gf_DeleteCheckingDetail = False
        End Try
    End Function
#End Region

#Region "Grid"

    ''' <summary>
    ''' Builds the batch-delete grid. It binds the company's sub-categories with their main category
    ''' code and description, makes the bound columns read-only, and inserts the Progress, Status
    ''' and Select columns that gf_DeleteRecord and the row selection depend on. Column widths come
    ''' from header length times a factor.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim dsDetails As DataSet
        Dim sStmt As String

        Try

            sStmt = ""
            dsDetails = New DataSet
            sStmt = ("SELECT Fin_SubCategoryCode, SubCategoryCode, A.Description AS SubCategoryDesc, " &
                    "MainCategoryCode, " &
                    "       B.Description AS MainCategoryDesc " &
                    "FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN " &
                    "M_CashFlow_MainCategory B WITH (NOLOCK) ON " &
                    "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " &
                    "WHERE A.GroupCode = '" & gCompanyCode & "' " &
                    "ORDER BY SubCategoryCode")

            dsDetails = clsConnection.gf_ExecuteDataset(sStmt)

            ' Clears old columns first, so calling this again does not stack a second set of
            ' Progress, Status and Select columns.
            dgvDetails.Columns.Clear()
            ' When there is no dataset or no table, the grid is left with no columns at all, and a
            ' later grid delete cannot find its columns by name.
            If Not dsDetails Is Nothing Then
                If dsDetails.Tables.Count > 0 Then
                    With dgvDetails

                        'Assign Datasource
                        .DataSource = dsDetails.Tables(0)
                        .Refresh()


                        'Hide primary key cols

                        .Columns("Fin_SubCategoryCode").Visible = False

                        .Columns("SubCategoryCode").HeaderText = "Sub Category Code"
                        ' "Sub Category Code" has 17 characters, so the width is 17 × 12 = 204.
                        .Columns("SubCategoryCode").Width = Len(.Columns("SubCategoryCode").HeaderText) * 12
                        .Columns("SubCategoryCode").ReadOnly = True

                        .Columns("SubCategoryDesc").HeaderText = "Sub Category Description"
                        'Set width
                        .Columns("SubCategoryDesc").Width = Len(.Columns("SubCategoryDesc").HeaderText) * 22
                        .Columns("SubCategoryDesc").ReadOnly = True


                        .Columns("MainCategoryCode").HeaderText = "Main Category Code"
                        .Columns("MainCategoryDesc").HeaderText = "Main Category Description"
                        .Columns("MainCategoryCode").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        'Set width
                        .Columns("MainCategoryCode").Width = Len(.Columns("MainCategoryCode").HeaderText) * 38
                        .Columns("MainCategoryDesc").Width = Len(.Columns("MainCategoryDesc").HeaderText) * 12
                        .Columns("MainCategoryCode").ReadOnly = True
                        .Columns("MainCategoryDesc").ReadOnly = True


                        'Add a Progress Non Editable Column
                        .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn())
                        .Columns.Item(5).HeaderText = "Progress"
                        .Columns.Item(5).Name = "Progress"
                        .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 10
                        .Columns.Item(5).ReadOnly = True

                        'Add a Status Non Editable Column 
                        .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                        .Columns.Item(6).HeaderText = "Status"
                        .Columns.Item(6).Name = "Status"
                        .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 16
                        .Columns.Item(6).ReadOnly = True

                        'Add a Select column
                        .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                        .Columns.Item(7).HeaderText = "Select"
                        .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 8
                        .Columns.Item(7).Name = "Select"
                        .Columns.Item(7).ReadOnly = False

                    End With
                Else
                    dgvDetails.Columns.Clear()
                    dgvDetails.Refresh()
                End If
            Else
                dgvDetails.Columns.Clear()
                dgvDetails.Refresh()

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Deletes the sub-category in one grid row inside its own transaction and shows progress in
    ''' that row. A row still in use gets the SubCatUsed text on a yellow background and returns
    ''' False after a rollback. A failed delete also rolls back; success commits and marks the row
    ''' Completed in green at 100. Because each row has its own transaction, a caller looping over
    ''' rows can continue after a failure.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iRowIndex As Integer) As Boolean
        Dim sFinSubCategoryCode As String
        Dim sCurrentProgress As String

        Try
            clsConnection.gf_BeginTrans()
            'Increase Progress bar
            With dgvDetails.Rows(iRowIndex).Cells("Progress")
                ' Adds 25 to whatever Progress holds; the row jumps to 100 only when the delete
                ' completes.
                .Value += 25
            End With

            dgvDetails.Rows(iRowIndex).Cells("Status").Value = "Delete Cash Flow Sub Category"
            ' Lets the grid repaint the new progress and status before the database work blocks
            ' the UI.
            Application.DoEvents()

            sCurrentProgress = "Batch"
            ' Reads the key from the hidden column bound by the grid gf_IntializeForm.
            sFinSubCategoryCode = dgvDetails.Rows(iRowIndex).Cells("Fin_SubCategoryCode").Value
            If Not gf_DeleteChecking(sFinSubCategoryCode) Then
                If sCurrentProgress = "Batch" Then
                    dgvDetails.Rows(iRowIndex).Cells("Status").Value = clsError.resourcesError.GetString("SubCatUsed")
                Else
                    dgvDetails.Rows(iRowIndex).Cells("Status").Value = sCurrentProgress
                End If
                dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                'Rollback the row and continue
                clsConnection.gf_RollbackTrans()
                Application.DoEvents()

                Return False
            End If
            ' The inner delete catches its own exceptions and returns False, including when its
            ' audit entry fails, so both cases end in the rollback here.
            If Not gf_DeleteRecord(sFinSubCategoryCode, "M_SubCategory") Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' Commits only after the in-use test and the delete both succeeded.
            clsConnection.gf_CommitTrans()
            'Set progress to complete
            With dgvDetails.Rows(iRowIndex)
                .Cells("Status").Value = "Completed"
                .Cells("Status").Style.BackColor = Color.LimeGreen
                .Cells("Progress").Value = 100
                Application.DoEvents()
            End With
            Return True

        Catch ex As Exception
            ' Catches failures in the steps of this method itself, such as a missing column name,
            ' and rolls back before reporting.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

End Class
