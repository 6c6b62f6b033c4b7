' Manages budget plan master records in M_BudgetPlan for the current group: it fills the summary
' grid, fetches one plan, validates input, checks permissions, saves, and checks dependencies
' before deleting. Every query and procedure call is filtered by the group id. A plan is
' identified by its numeric Fin_BudgetPlan_Code, passed in as a string, and an empty string means
' a record that has not been saved yet. Save and delete first write an audit trail row and run the
' stored procedure only if that insert succeeds. gf_RetrieveCode supplies the stored Code that
' both of them use for the audit entry and the change remark.
Imports DralaNorBusiness.clsData
Imports DrateTix
Imports DralaNorReport
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsConnection
Imports DralaNorBusiness
Imports DralaNorBusiness.clsExtended
Public Class clsBudgetPlanSetup
    Inherits clsData
    ''' <summary>
    ''' The parameterless overrides fulfil clsData's members; the working logic is in the overloads
    ''' below, which take the form's controls and codes.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Binds the grid to the first table returned by Finproc_M_BudgetPlanSelect for this group,
    ''' then hides the type and key columns so only readable fields show. The column lookups are by
    ''' name, so a result without BudgetType, Fin_BudgetPlan_Code or Description throws, and the
    ''' exception goes to the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox) As Boolean
        Dim lSqlParameter As SqlClient.SqlParameter
        Dim strProcedure As String
        Dim lDataSet As DataSet
        Try
            lSqlParameter = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            strProcedure = "Finproc_M_BudgetPlanSelect"

            lSqlParameter.Value = GroupId
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedure, lSqlParameter)
            dgvSummary.dgvData.DataSource = lDataSet.Tables(0)
            dgvSummary.dgvData.Refresh()
            dgvSummary.dgvData.Columns("BudgetType").Visible = False
            dgvSummary.dgvData.Columns("Fin_BudgetPlan_Code").Visible = False
            dgvSummary.dgvData.Columns("Description").HeaderText = "Description"
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Deletes a plan in a fixed order: return at once on an empty key, look up its Code, write a
    ''' "Delete" audit row, then run Finproc_M_BudgetPlanDelete.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Dim lSqlParameter As SqlClient.SqlParameter
        Dim lSqlParameter1 As SqlClient.SqlParameter
        Dim strProcedure As String
        Dim sCode As String
        Dim strMessage As String
        Dim strTitle As String
        Dim intResult As Integer
        Dim sAction As String = "Delete"
        Dim lBoolean As Boolean = False
        Try
            If sFinCode = "" Then : Exit Function : End If
            sCode = ""
            lSqlParameter = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameter1 = New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            strProcedure = "Finproc_M_BudgetPlanDelete"

            lSqlParameter.Value = intGroupId
            lSqlParameter1.Value = sFinCode
            ' The Code must be read before the delete procedure runs, because gf_RetrieveCode
            ' reads the M_BudgetPlan row that the procedure removes.
            sCode = gf_RetrieveCode(sFinCode)
            ' If the audit insert fails, the delete procedure is never called and False is
            ' returned.
            If gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", sAction, lBoolean, "") = False Then
                Return False
                Exit Function
            End If

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, lSqlParameter1, lSqlParameter)
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns the Code of one plan in the current group, or "" when there is no table, no row, or
    ''' any error. For example, key "12" with Code "FY24" returns "FY24". Callers therefore always
    ''' get a string and never an exception.
    ''' </summary>
    Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
        Dim strSQL As String
        Dim lDataset As DataSet
        Try
            gf_RetrieveCode = ""
            lDataset = New DataSet
            strSQL = "SELECT Code FROM M_BudgetPlan WITH (NOLOCK) " & _
                    "WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first row is used. A DBNull Code fails to convert to String,
                        ' and the Catch then turns that into "".
                        If .Rows.Count > 0 Then : gf_RetrieveCode = .Rows(0)("Code") : End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveCode = ""
        End Try
    End Function
    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise, writing an audit row with the action
    ''' and any code-change remark before calling the procedure. BudgetType is always saved as
    ''' "Others", and LoginId comes from intLoginId.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDescription As String, ByRef sFormName As String) As Boolean
        Dim lSqlParameter As SqlClient.SqlParameter = Nothing
        Dim lSqlParameter1 As SqlClient.SqlParameter
        Dim lSqlParameter2 As SqlClient.SqlParameter
        Dim lSqlParameter3 As SqlClient.SqlParameter
        Dim lSqlParameter4 As SqlClient.SqlParameter
        Dim lSqlParameter5 As SqlClient.SqlParameter
        Dim lSqlParameter6 As SqlClient.SqlParameter
        Dim strProcedure As String
        Dim strMessage As String
        Dim strTitle As String
        Dim intResult As Integer
        Dim sAction As String = ""
        Dim sOldCode As String = ""
        Dim sRemark As String = ""
        Try

            lSqlParameter = New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            lSqlParameter1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameter2 = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lSqlParameter3 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            lSqlParameter6 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            lSqlParameter4 = New SqlClient.SqlParameter("@BudgetType", SqlDbType.NVarChar)
            lSqlParameter5 = New SqlClient.SqlParameter("@Fin_BudgetPlan_CodeReturn", SqlDbType.Int)

            If sFinCode = "" Then
                strProcedure = "Finproc_M_BudgetPlanInsert"
                ' On insert, the return parameter is set as an output so the procedure can hand
                ' back the new key, and the key input is sent as 0.
                lSqlParameter5.Direction = ParameterDirection.Output
                lSqlParameter5.Value = ""
                lSqlParameter.Value = 0
                sAction = "Insert"
            Else
                ' The stored Code is read before the update so the remark compares the old value
                ' with the new one. For example, "A1" becoming "A2" gives: Code has been change
                ' from "A1" to "A2".
                sOldCode = gf_RetrieveCode(sFinCode)
                If sOldCode <> sCode Then
                    sRemark = "Code has been change from """ & sOldCode & """ to """ & sCode & """"
                End If
                strProcedure = "Finproc_M_BudgetPlanUpdate"
                lSqlParameter.Value = sFinCode
                sAction = "Update"
            End If

            lSqlParameter1.Value = GroupId
            lSqlParameter2.Value = sCode
            lSqlParameter3.Value = sDescription
            lSqlParameter4.Value = "Others"
            lSqlParameter6.Value = intLoginId

            ' The audit uses the Code being saved, and a failed audit stops the save before the
            ' procedure runs.
            If gf_AuditTrialInsert(sFormName, "", "", "", lSqlParameter2.Value, "", "", "", "", "", "", "", "", sRemark, sAction, False, "") = False Then
                Return False
                Exit Function
            End If

            ' The output parameter is passed only on insert; on update, Nothing goes in its place.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, lSqlParameter, lSqlParameter1, lSqlParameter2, lSqlParameter3, lSqlParameter4, lSqlParameter6, IIf(sFinCode = "", lSqlParameter5, Nothing))
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns every column of the plan that matches both key and group. A missing plan gives an
    ''' empty table; an error is reported and returns Nothing, so callers must handle both.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As DataSet
        Dim strSql As String
        Dim lDataSet As DataSet
        Try
            strSql = "SELECT * " & _
                    "FROM M_BudgetPlan WITH (NOLOCK) " & _
                    "WHERE Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code AND GroupCode = @GroupCode"
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode), New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)))
            Return lDataSet
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Checks the inputs in order: required fields, spaces in the code, leading or trailing spaces
    ''' in the description, then uniqueness of the code within the group. Because of the ElseIf,
    ''' only one required-field error is shown at a time. Those failures do not exit, so later
    ''' checks still run and may replace the message on the same control.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Dim lDataset As DataSet
        Dim sCode As String
        Dim sString As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, "Please Fill in the Code.")
                gf_Validate = False
            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, "Please Fill in the Description.")
                gf_Validate = False
            End If
            sCode = txtCode.Text
            ' Any space in the code fails, even inside it, such as "A 1". A code made only of
            ' blanks also reaches this check and gets this message instead of the required one.
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If
            If txtDescription.Text.Trim <> "" Then
                ' Trim is non-empty here, so the text has at least one character and Substring is
                ' in range. For example, " Plan" fails as a leading space.
                sString = txtDescription.Text.Substring(0, 1)
                If sString = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The last character is checked the same way, so "Plan " fails with the
                ' trailing-space message.
                sString = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sString = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Looks for another plan in the group with the same code, excluding the row whose key
            ' is sFinCode, so an edited plan does not clash with itself.
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, "SELECT * FROM M_BudgetPlan WITH (NOLOCK) " & _
                        "WHERE GroupCode=@GroupCode AND Code=@Code AND Fin_BudgetPlan_Code<>@Fin_BudgetPlan_Code ", _
                        New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Code", txtCode.Text), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            If lDataset.Tables(0).Rows.Count > 0 Then
                ' The match is case-sensitive, so only the exact codes "Finalplan" and "Forecast"
                ' get the default-value wording.
                If txtCode.Text = "Finalplan" Or txtCode.Text = "Forecast" Then
                    ErrorProvider.SetError(txtCode, "Invalid code,Code have been used as default value," & vbCrLf & "please re-enter code")
                Else : ErrorProvider.SetError(txtCode, "Invalid, Code have been used, please re-enter code.")
                End If
                gf_Validate = False
                Exit Function
            End If
            ' gf_Validate may already be False from the required-field checks, and that value is
            ' returned here.
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Checks the "BudgetSetup" form's save permission when blnIsSave is True, and its delete
    ''' permission otherwise, for UserGroupId. Any error is reported and returns False.
    ''' </summary>
    Public Overloads Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then : Return gf_ValidateAllowSaveForm("BudgetSetup", UserGroupId)
            Else : Return gf_ValidateAllowDeleteForm("BudgetSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts how many of six dependent tables hold rows for the plan. Any hit shows the
    ''' "SubCatUsed" error and returns False. An empty key returns True without querying, and an
    ''' exception returns False, so a failed check blocks deletion.
    ''' </summary>
    Public Overloads Function gf_validateDeleteRecord(ByRef sFinCode As String) As Boolean
        Dim strSql As String = ""
        Dim lDataset As New DataSet
        Dim iCount As Integer = 0

        Try
            gf_validateDeleteRecord = True

            If sFinCode = "" Then Exit Function

            'Journal_Project
            strSql = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            gf_validateDeleteRecordDetail(lDataset, iCount)

            'JournalTemplate_Project
            strSql = "SELECT * FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            ' Each DataSet is disposed before the variable is reused for the next table.
            lDataset.Dispose()
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            gf_validateDeleteRecordDetail(lDataset, iCount)

            strSql = "SELECT * FROM Trx_COA_Summary_Budget WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            lDataset.Dispose()
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            gf_validateDeleteRecordDetail(lDataset, iCount)

            strSql = "SELECT * FROM Trx_TBImport_Default_Budget WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            lDataset.Dispose()
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            gf_validateDeleteRecordDetail(lDataset, iCount)

            strSql = "SELECT * FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            lDataset.Dispose()
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            gf_validateDeleteRecordDetail(lDataset, iCount)

            strSql = "SELECT * FROM M_DataExtractExport_TemptSetup_Consol WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_BudgetPlan_Code = @Fin_BudgetPlan_Code"
            lDataset.Dispose()
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlClient.SqlParameter("@GroupCode", CStr(GroupId)), New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", sFinCode))
            gf_validateDeleteRecordDetail(lDataset, iCount)

            ' iCount counts tables, not rows. For example, 5 journal rows and 1 COA summary row
            ' give 2, which is non-zero, so deletion is refused.
            If iCount <> 0 Then
                gclsError.gf_ErrorHandler("SubCatUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_validateDeleteRecord = False
            End If
        Catch ex As Exception
            gf_validateDeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Adds one to the shared counter when the first table has at least one row. Missing tables and
    ''' errors leave the counter unchanged.
    ''' </summary>
    Private Function gf_validateDeleteRecordDetail(ByRef lDataSet As DataSet, ByRef iCount As Integer) As Boolean
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = iCount + 1
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function
End Class
