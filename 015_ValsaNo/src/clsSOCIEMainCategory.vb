' Manages SOCIE main category records for the current group: it fills a summary grid and a type
' lookup, loads one record into form controls, validates input, and saves or deletes through
' stored procedures after writing an audit-trail entry. The public gf_Validate runs a chain of
' checks in a fixed order: blank fields, whitespace, duplicate code, duplicate description,
' category-type limit and the type-change lock. It stops at the first failure and marks the
' offending control. Throughout, an empty sFinMainCategoryCode means a new record: it selects the
' insert procedure, drops the self-exclusion filters and makes delete a no-op. Every query goes
' through gf_ExecuteQuery, which opens a fresh connection per call and binds parameters built by
' gf_NewParam.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Windows.Forms

Public Class clsSOCIEMainCategory
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Fills the summary grid with every main category of the current group, shown with its type
    ''' description, and configures the type lookup. Errors are passed to the shared handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef cboType As FMerge_LookUp) As Boolean

        Dim dsLookUp As DataSet
        Dim strSQL As String

        Try
            'Display Data
            strSQL = "SELECT Fin_SOCIE_MainCategoryCode, Code, A.Description, B.Description AS CatType " & _
                     "FROM M_SOCIE_MainCategory A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                     "     Fin_SOCIE_CategoryType = ParameterID " & _
                     "WHERE GroupCode = @GroupCode AND ParameterType = 'SOCIE_Cat_Type' " & _
                     "ORDER BY Code"
            ' The inner join keeps only categories whose type matches a SOCIE_Cat_Type system
            ' parameter, so a category without such a parameter row does not appear in the grid.
            dsLookUp = gf_ExecuteQuery(strSQL, gf_NewParam("@GroupCode", SqlDbType.Int, GroupId))

            With dgvSummary.dgvData
                ' The grid must be bound before its columns can be addressed by name. The key
                ' column is hidden rather than left out of the query, so it stays in each bound
                ' row.
                .DataSource = dsLookUp.Tables(0)
                .Refresh()
                .Columns("Fin_SOCIE_MainCategoryCode").Visible = False

                .Columns("Code").HeaderText = "Main Category Code"
                .Columns("Code").Width = 130
                .Columns("Description").HeaderText = "Main Category"
                .Columns("Description").Width = 250
                .Columns("CatType").HeaderText = "Type"
                .Columns("CatType").Width = 180
            End With

            ' The lookup gets query pieces and its own connection string instead of data. It lists
            ' every SOCIE_Cat_Type parameter regardless of group and names Description as its
            ' return column.
            With cboType
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'SOCIE_Cat_Type'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Public validation entry point. Each failure sets one error on its control and returns False
    ''' at once, so at most one error is shown per attempt. The duplicate and type checks are
    ''' delegated to the private overloads, selected by their argument lists.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                              ByRef txtMainCategoryCode As FMerge_TextBox, _
                              ByRef txtDescription As FMerge_TextBox, _
                              ByRef cboType As FMerge_LookUp, _
                              ByRef sFinMainCategoryCode As String) As Boolean

        Dim strSQL As String
        Dim iType As Integer
        Dim ds As System.Data.DataSet
        Dim strCheck As String
        Dim strOldType, strCode, strDescLengthCheck As String

        Try
            ' Clears icons left from a previous attempt. The private helpers clear again, but they
            ' only run after the earlier checks have passed, so no error set here is lost.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtMainCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtMainCategoryCode, resourcesError.GetString("InvalidMainCatCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, resourcesError.GetString("InvSOCIECatType"))
                gf_Validate = False
                Exit Function
            End If

            ' The code is tested untrimmed, so any space fails, whether inside or at either end:
            ' "AB C" and " ABC" are both rejected.
            strCode = txtMainCategoryCode.Text
            If strCode.Contains(" ") Then
                ErrorProvider.SetError(txtMainCategoryCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' Blank descriptions have already returned above, so this branch always runs. "
            ' Capital" fails the leading-space test and "Capital " fails the trailing-space test.
            If txtDescription.Text.Trim <> "" Then
                strDescLengthCheck = txtDescription.Text.Substring(0, 1)
                If strDescLengthCheck = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                strDescLengthCheck = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strDescLengthCheck = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Check the existing of Code field
            If Not gf_Validate(ErrorProvider, 0, txtMainCategoryCode, sFinMainCategoryCode) Then
                ' Reached when the duplicate helper in mode 0 found another row in the group with
                ' the same trimmed code. Mode 1 below repeats this for the description.
                gf_Validate = False
                Exit Function
            End If

            'Check the existing of Description field
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinMainCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If

            'CheckINg Cat Type 
            ds = New DataSet()
            ' Here iType counts subcategory rows that point at this main category; it is not the
            ' helper's mode. For new records it stays 0, so the type-change lock is skipped.
            iType = 0

            ' The selected type id is read through the lookup with the key ParameterID. The same
            ' string is compared against the literal "269" in the type helper and against the
            ' stored type below.
            strCheck = cboType.Text("ParameterID")

            If Not gf_Validate(ErrorProvider, strCheck, sFinMainCategoryCode, cboType) Then
                gf_Validate = False
                Exit Function
            End If

            ' Editing only: a main category that any M_SOCIE_SubCategory_Main row references may
            ' not change its type. Example: a record with 3 linked rows, stored type "5" and
            ' chosen type "7" fails with SOCIECatTypeReference; with no linked rows, any type
            ' change passes.
            If sFinMainCategoryCode <> "" Then

                strSQL = "SELECT COUNT(*) FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                        "AND Fin_SOCIE_MainCategoryCode = @FinCode"

                ds = gf_ExecuteQuery(strSQL, _
                                     gf_NewParam("@GroupCode", SqlDbType.Int, GroupId), _
                                     gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinMainCategoryCode))
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                'Get Record(s) Total Record(s)
                                iType = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                If iType > 0 Then

                    'If this kind of Main Category Type being used in other screen, main cat cannot be update
                    strOldType = ""
                    strSQL = "SELECT Fin_SOCIE_CategoryType FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE Fin_SOCIE_MainCategoryCode = @FinCode"

                    ds = gf_ExecuteQuery(strSQL, gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinMainCategoryCode))
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' If the record is not found, strOldType stays "", so any
                                    ' non-empty chosen type fails the comparison.
                                    strOldType = .Rows(0).Item("Fin_SOCIE_CategoryType")
                                End If
                            End With
                        End If
                    End With

                    If Not strOldType = strCheck Then
                        ErrorProvider.SetError(cboType, resourcesError.GetString("SOCIECatTypeReference"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception goes to the handler and the result is False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Duplicate check within the current group. Mode 0 compares the trimmed text with Code; any
    ''' other mode compares it with Description. When editing, the record's own key is excluded, so
    ''' an unchanged value does not collide with itself.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef iType As Integer, _
                                ByRef txtValidatedObj As FMerge_TextBox, _
                                ByRef sFinCode As String) As Boolean
        Dim ds As DataSet
        Dim dr As DataTable
        Dim strSQL, strCheck, strErrorMessage As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True
            ds = New DataSet()

            strCheck = txtValidatedObj.Text.Trim()

            strSQL = "SELECT * FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode=@GroupCode AND "

            If iType = 0 Then
                strSQL = strSQL & "Code = @Check"
            Else
                strSQL = strSQL & "Description = @Check"
            End If

            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_SOCIE_MainCategoryCode<> @FinCode"
            End If

            ' @FinCode is always bound, even when the exclusion clause was not added. For a new
            ' record it carries the empty string, which the query text then never references.
            ds = gf_ExecuteQuery(strSQL, _
                                 gf_NewParam("@GroupCode", SqlDbType.Int, GroupId), _
                                 gf_NewParam("@Check", SqlDbType.NVarChar, strCheck), _
                                 gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinCode))
            With ds
                If .Tables.Count > 0 Then
                    dr = .Tables(0)
                    If dr.Rows.Count > 0 Then
                        ' Code already exists
                        strErrorMessage = ""
                        ' The resource key depends on the mode: RedundantName for the code,
                        ' redundantDescription otherwise.
                        If iType = 0 Then
                            strErrorMessage = "RedundantName"
                        Else
                            strErrorMessage = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(strErrorMessage))
                        gf_Validate = False
                        Exit Function
                    End If
                    dr = Nothing
                End If
            End With
            ds = Nothing

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Type-limit check. Only when the chosen type id is the literal "269" does it count other main
    ''' categories in the group with that type, excluding the edited record. A single existing row
    ''' fails with SOCIERECatMax, so the group can hold at most one such category. Any other type id
    ''' passes without a query.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sType As String, ByRef sFinCode As String, ByRef cboType As FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim strSQL As String
        Dim iRecordTotalCount As Integer

        Try
            gf_Validate = True
            ErrorProvider.Clear()
            ds = New DataSet()
            iRecordTotalCount = 0

            'Retrieve Total Number Of Record(s)
            If sType = "269" Then
                strSQL = "SELECT COUNT(*) FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_SOCIE_CategoryType = @Type"

                If sFinCode <> "" Then
                    strSQL = strSQL & " AND Fin_SOCIE_MainCategoryCode<> @FinCode"
                End If

                ds = gf_ExecuteQuery(strSQL, _
                                     gf_NewParam("@GroupCode", SqlDbType.Int, GroupId), _
                                     gf_NewParam("@Type", SqlDbType.NVarChar, sType), _
                                     gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinCode))
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                'Get Record(s) Total Record(s)
                                iRecordTotalCount = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                If sType = "269" Then
                    ' Example: editing the only record of that type gives a count of 0 and passes;
                    ' adding a new one while one already exists gives 1 and fails.
                    If iRecordTotalCount > 0 Then
                        gf_Validate = False
                        ErrorProvider.SetError(cboType, resourcesError.GetString("SOCIERECatMax"))
                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Pre-delete check. It returns False for an empty key, for a record flagged as default, and
    ''' for a main category that any subcategory row in the group references. The last two report
    ''' through a message box from the shared handler rather than the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinMainCategoryCode As String, ByRef chkIsDefault As CheckBox) As Boolean

        Dim strSQL As String
        Dim ds As System.Data.DataSet

        Try
            gf_Validate = True

            'Return if not edit mode
            If sFinMainCategoryCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            If chkIsDefault.Checked = True Then
                gclsError.gf_ErrorHandler("SOCIEDefaultValRecord", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_Validate = False
                Exit Function
            End If

            ds = New DataSet()

            strSQL = "SELECT * FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                        "AND Fin_SOCIE_MainCategoryCode = @FinCode"

            ds = gf_ExecuteQuery(strSQL, _
                                 gf_NewParam("@GroupCode", SqlDbType.Int, GroupId), _
                                 gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinMainCategoryCode))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Save: inserts when the key is empty and updates otherwise. The audit entry is written first;
    ''' if it fails, the stored procedure is never called. On update, the old code is fetched before
    ''' the write so that a code change can be described in the audit text.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinMainCategoryCode As String, ByRef txtMainCategoryCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef cboType As FMerge_LookUp, ByRef chkIsDefault As CheckBox, ByRef sFormName As String) As Boolean

        Dim strStatus, strStoredProcdure, strOldCode, strNewCode As String
        Dim paramFinCode As SqlParameter
        Dim paramGroup As SqlParameter
        Dim paramCode As SqlParameter
        Dim paramDesc As SqlParameter
        Dim paramType As SqlParameter
        Dim paramDefault As SqlParameter
        Dim paramLoginID As SqlParameter
        Dim paramFinCodeReturn As SqlParameter

        Try
            strStatus = ""
            strNewCode = ""
            strOldCode = ""

            ' The key is held as a string in this class but sent as Int, so sFinMainCategoryCode
            ' must contain a number when updating.
            paramFinCode = New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            paramGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paramDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paramType = New SqlParameter("@Fin_SOCIE_CategoryType", SqlDbType.NVarChar, 20)
            paramDefault = New SqlParameter("@IsDefault", SqlDbType.Bit)
            paramLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            paramFinCodeReturn = New SqlParameter("@Fin_SOCIE_MainCategoryCodeReturn", SqlDbType.Int)

            'Add Entity : 
            If sFinMainCategoryCode = "" Then

                strStoredProcdure = "Finproc_M_SOCIE_MainCategoryInsert"
                ' The return parameter is output-only and is passed to the procedure only on
                ' insert, through the IIf below. This method does not read its value afterwards.
                paramFinCodeReturn.Direction = ParameterDirection.Output
                paramFinCodeReturn.Value = ""
                paramFinCode.Value = 0
                strStatus = "Insert"

            Else
                'Update Entity Status
                strOldCode = gf_RetrieveExistingCode(sFinMainCategoryCode)
                If strOldCode <> txtMainCategoryCode.Text Then
                    ' Example: stored code "MC01" edited to "MC02" gives Code has been change from
                    ' "MC01" to "MC02", with Chr(34) supplying the double quotes. An unchanged
                    ' code leaves the text empty.
                    strNewCode = "Code has been change from " & Chr(34) & strOldCode & Chr(34) & " to " & Chr(34) & txtMainCategoryCode.Text & Chr(34)
                End If

                strStoredProcdure = "Finproc_M_SOCIE_MainCategoryUpdate"
                paramFinCode.Value = sFinMainCategoryCode
                strStatus = "Update"
            End If

            'Set Parameter
            paramGroup.Value = GroupId
            paramCode.Value = txtMainCategoryCode.Text
            paramDesc.Value = txtDescription.Text
            ' Uses the same ParameterID read as validation, so the saved type is the one that was
            ' checked.
            paramType.Value = cboType.Text("ParameterID")
            paramDefault.Value = chkIsDefault.Checked
            paramLoginID.Value = LoginId

            If Not gf_AuditTrialInsert(sFormName, "", "", "", paramCode.Value, "", "", "", "", "", "", "", "", strNewCode, strStatus, False, "") Then
                gf_SaveRecord = False
                Exit Function
            Else
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcdure, paramFinCode, _
                               paramGroup, _
                               paramCode, _
                               paramDesc, _
                               paramType, _
                               paramDefault, _
                               paramLoginID, _
                               IIf(sFinMainCategoryCode = "", paramFinCodeReturn, Nothing) _
                                         )
                ' True is set only after the procedure call returns. An exception goes to the
                ' handler and skips this assignment.
                gf_SaveRecord = True
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the stored Code for the key within the current group. It returns "" when no row
    ''' matches or any error occurs; errors are swallowed, so callers just see an empty old code.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim dr As DataTable
        Dim strSql As String

        Try
            gf_RetrieveExistingCode = ""
            ds = New DataSet()

            strSQL = "SELECT Code FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_SOCIE_MainCategoryCode = @FinCode"
            ds = gf_ExecuteQuery(strSQL, _
                                 gf_NewParam("@GroupCode", SqlDbType.Int, GroupId), _
                                 gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinCode))
            With ds
                If .Tables.Count > 0 Then
                    dr = .Tables(0)
                    If dr.Rows.Count > 0 Then
                        gf_RetrieveExistingCode = dr.Rows(0).Item("Code")
                    End If
                    dr = Nothing
                End If
            End With
            ds = Nothing

        Catch ex As Exception
            gf_RetrieveExistingCode = ""
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Delete: an empty key returns True and does nothing. The reference and default checks live in
    ''' the two-argument gf_Validate, not here. The audit entry must succeed before the delete
    ''' procedure runs.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinMainCategoryCode As String, ByRef sFormName As String) As Boolean

        Dim strStoredProcdure, strOldCode As String
        Dim paramFinCode As SqlParameter

        Try
            strOldCode = ""
            gf_DeleteRecord = True

            If sFinMainCategoryCode = "" Then
                Exit Function
            End If

            paramFinCode = New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            strStoredProcdure = "Finproc_M_SOCIE_MainCategoryDelete"
            paramFinCode.Value = sFinMainCategoryCode
            ' The code is read before the delete procedure runs, so it is still available for the
            ' audit entry.
            strOldCode = gf_RetrieveExistingCode(sFinMainCategoryCode)

            If Not gf_AuditTrialInsert(sFormName, "", "", "", strOldCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            Else
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcdure, paramFinCode)
            End If

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function

    ''' <summary>
    ''' Loads one record into the controls. When no row matches, the controls are left as they were
    ''' and the result is still True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinMainCategoryCode As String, ByRef txtMainCategoryCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef cboType As FMerge_LookUp, ByRef chkIsDefault As CheckBox) As Boolean

        Dim ds As DataSet
        Dim dr As DataTable
        Dim strSQL As String

        Try
            gf_RetrieveRecord = True
            ds = New DataSet()

            strSQL = "SELECT Code, Description, Fin_SOCIE_CategoryType, IsDefault FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_SOCIE_MainCategoryCode = @FinCode"
            ds = gf_ExecuteQuery(strSQL, _
                                 gf_NewParam("@GroupCode", SqlDbType.Int, GroupId), _
                                 gf_NewParam("@FinCode", SqlDbType.NVarChar, sFinMainCategoryCode))
            With ds
                If .Tables.Count > 0 Then
                    dr = .Tables(0)
                    If dr.Rows.Count > 0 Then
                        With dr.Rows(0)
                            ' The text fields go through IsDBStrNull, while IsDefault below is
                            ' assigned directly from the row.
                            txtMainCategoryCode.Text = IsDBStrNull(.Item("Code"))
                            txtDescription.Text = IsDBStrNull(.Item("Description"))
                            ' The stored type id is handed to the lookup together with the column
                            ' name ParameterID, rather than written as text.
                            cboType.ReturnID(IsDBStrNull(.Item("Fin_SOCIE_CategoryType")), "ParameterID")
                            chkIsDefault.Checked = .Item("IsDefault")
                        End With
                    End If
                    dr = Nothing
                End If
            End With
            ds = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Runs one parameterised query on a new connection and fills a DataSet. The connection,
    ''' command and adapter are disposed at the end of each call. Fill opens and closes the
    ''' connection itself. Exceptions are not caught here; they reach the calling method's handler.
    ''' </summary>
    Private Function gf_ExecuteQuery(ByVal strSQL As String, ByVal ParamArray arrParams() As SqlParameter) As DataSet
        Dim ds As New DataSet()
        Using conn As New SqlConnection(FMergeBusiness.clsConnection.strConnection)
            Using cmd As New SqlCommand(strSQL, conn)
                cmd.Parameters.AddRange(arrParams)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' No size is given, so for NVarChar the parameter size is inferred from the value.
    ''' </summary>
    Private Function gf_NewParam(ByVal strName As String, ByVal sqlType As SqlDbType, ByVal objValue As Object) As SqlParameter
        Dim param As New SqlParameter(strName, sqlType)
        param.Value = objValue
        Return param
    End Function

    ''' <summary>
    ''' Checks the SOCIESetup form permission for the user's group: save rights when blnIsSave is
    ''' True, delete rights otherwise. An exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SOCIESetup", UserGroupId)

            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SOCIESetup", UserGroupId)

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function

        End Try

    End Function

End Class
