' Maintains the default Notes passwords of the current group: it loads a summary grid, validates
' the entry fields, inserts or updates or deletes through stored procedures, and reads single
' records back, with every query filtered by GroupId. A record is identified by its numeric key
' Fin_Notes_PasswordCode, which is passed around as the string sFinCode; an empty sFinCode means a
' new record on save and nothing to delete on delete. gf_SaveRecord does no checks of its own, so
' the format and uniqueness rules depend on gf_Validate having passed first. Save and delete both
' write an audit entry before calling their stored procedure, and a failed audit insert stops the
' write. gf_RetrieveCode supplies the stored code that those audit entries use.
Imports FMergeBusiness
Imports ValsaNo
Imports FMergeControl

Public Class clsM_Notes_DefaultPasswordSetup
    Inherits clsData

    Dim objError As New ErrorProvider()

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
    ''' Fills the summary grid with the group's rows. The query reads only the key, the code and the
    ''' description, so no password value reaches the grid. The return value is never assigned, so
    ''' the result is False even when loading succeeds.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef txtCode As DrateTix.FMerge_TextBox, _
                                     ByRef txtPassword As DrateTix.FMerge_TextBox, _
                                     ByRef txtRePassword As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim dataSet As DataSet
            Dim strQuery As String
            strQuery = "SELECT Fin_Notes_PasswordCode, Notes_PasswordCode, PasswordDescription " & _
                      "FROM M_Notes_DefaultPassword WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & GroupId & "'"

            dataSet = clsConnection.gf_ExecuteDataset(strQuery)

            With dgvSummary.dgvData
                .DataSource = dataSet.Tables(0)
                .Refresh()
                ' Columns are adjusted only after binding because they are generated from the
                ' bound table. The key column stays in the bound data but is hidden from the user.
                .Columns("Fin_Notes_PasswordCode").Visible = False
                .Columns("Notes_PasswordCode").HeaderText = "Code"
                .Columns("Notes_PasswordCode").Width = 170
                .Columns("PasswordDescription").HeaderText = "Password Description"

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise, storing the trimmed code, description
    ''' and password. It returns True only after the stored procedure call comes back. If an
    ''' exception occurs, the handler runs and the result stays at its default of False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef sCode As String, _
                                  ByRef sDesc As String, _
                                  ByRef sPassword As String, _
                                  ByRef sFormName As String) As Boolean

        Dim sqlPrmGroupId As SqlClient.SqlParameter
        Dim sqlPrmDefPasswordCode As SqlClient.SqlParameter
        Dim sqlPrmCode As SqlClient.SqlParameter
        Dim sqlPrmDescription As SqlClient.SqlParameter
        Dim sqlPrmExcelPassword As SqlClient.SqlParameter
        Dim sqlPrmFinDefPasKeyReturn As SqlClient.SqlParameter
        Dim strSaveMode As String = ""
        Dim strChangeDefCode As String = ""
        Dim strChangeDefCodeTo As String = ""
        Dim sqlPrmAry() As SqlClient.SqlParameter
        Dim strSPName As String

        Try

            sqlPrmGroupId = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            sqlPrmDefPasswordCode = New SqlClient.SqlParameter("@Fin_Notes_PasswordCode", SqlDbType.Int)
            sqlPrmCode = New SqlClient.SqlParameter("@Notes_PasswordCode", SqlDbType.NChar, 20)
            sqlPrmDescription = New SqlClient.SqlParameter("@PasswordDescription", SqlDbType.NVarChar, 100)
            sqlPrmExcelPassword = New SqlClient.SqlParameter("@ExcelPassword", SqlDbType.NChar, 20)
            sqlPrmFinDefPasKeyReturn = New SqlClient.SqlParameter("@Fin_Notes_PasswordCodeReturn", SqlDbType.Int)

            ' For a new record the key parameter is sent as 0, and the return parameter is marked
            ' as output so the insert procedure can hand back the key it generated.
            If sFinCode = "" Then
                strSPName = "Finproc_M_Notes_defaultPasswordInsert"

                sqlPrmFinDefPasKeyReturn.Direction = ParameterDirection.Output
                sqlPrmFinDefPasKeyReturn.Value = ""

                sqlPrmDefPasswordCode.Value = 0
                strSaveMode = "Insert"
            Else
                ' The code currently stored is compared with the trimmed new code so the audit
                ' entry can record a rename. For example, stored "ABC" and entered " XYZ " give:
                ' Code has been change from "ABC" to "XYZ". If the lookup fails and returns "",
                ' the message reads from "" instead.
                strChangeDefCodeTo = gf_RetrieveCode(sFinCode)
                If Not (strChangeDefCodeTo = Trim(sCode)) Then
                    strChangeDefCode = "Code has been change from """ & strChangeDefCodeTo & """ to """ & Trim(sCode) & """"
                End If
                
                strSPName = "Finproc_M_Notes_defaultPasswordUpdate"
                sqlPrmDefPasswordCode.Value = sFinCode
                strSaveMode = "Update"
            End If

            sqlPrmGroupId.Value = GroupId
            sqlPrmCode.Value = Trim(sCode)
            sqlPrmDescription.Value = Trim(sDesc)
            sqlPrmExcelPassword.Value = Trim(sPassword)

            'Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlPrmCode.Value, _
                                           "", "", "", "", "", _
                                           "", "", "", strChangeDefCode, _
                                           strSaveMode, False, "") = False Then

                Return False
            End If


            ' The procedures receive the parameters in this order. On update the sixth element is
            ' Nothing rather than the output parameter, because the update procedure returns no
            ' new key.
            sqlPrmAry = New SqlClient.SqlParameter() {sqlPrmDefPasswordCode, _
                                                     sqlPrmGroupId, _
                                                     sqlPrmCode, _
                                                     sqlPrmDescription, _
                                                     sqlPrmExcelPassword, _
                                                     IIf(sFinCode = "", sqlPrmFinDefPasKeyReturn, Nothing)}

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, sqlPrmAry)
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reads the stored code for one key within the current group and trims it. It returns "" when
    ''' no row matches and also when any exception occurs, so callers cannot tell a missing row from
    ''' a failed query.
    ''' </summary>
    Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
        Try
            Dim strQuery As String
            Dim dataSet As DataSet
            Dim sCode As String

            sCode = ""
            dataSet = New DataSet
            strQuery = "SELECT Notes_PasswordCode FROM M_Notes_defaultPassword WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_PasswordCode = '" & sFinCode.Replace("'", "''") & "'"
            dataSet = clsConnection.gf_ExecuteDataset(strQuery)
            With dataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCode = Trim(.Rows(0)("Notes_PasswordCode"))
                        End If
                    End With
                End If
            End With
            Return sCode
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes one record by key after writing an audit entry. An empty sFinCode returns True
    ''' without touching the database. An audit failure or an exception returns False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Dim sqlPrmDefPasswordCode As SqlClient.SqlParameter
        Dim strSPName As String
        Dim sqlPrmAry() As SqlClient.SqlParameter
        Dim sCode As String

        Try
            gf_DeleteRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            sCode = ""
            sqlPrmDefPasswordCode = New SqlClient.SqlParameter("@Fin_Notes_PasswordCode", SqlDbType.Int)
            strSPName = "Finproc_M_Notes_defaultPasswordDelete"

            sqlPrmDefPasswordCode.Value = sFinCode

            ' The code has to be read before the delete procedure runs, since the row will be gone
            ' afterwards and the audit entry could not name it.
            sCode = gf_RetrieveCode(sFinCode)

            'Audit Trial
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, _
                                           "", "", "", "", "", _
                                           "", "", "", "", _
                                           "Delete", False, "") = False Then
                Return False
            End If

            sqlPrmAry = New SqlClient.SqlParameter() {sqlPrmDefPasswordCode}
            
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, sqlPrmAry)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, so the ErrorProvider shows
    ''' at most one message at a time. The order is: code present, description present, no spaces in
    ''' the code, no leading or trailing space in the description, password present with no spaces,
    ''' retype present and equal, length at least five. The two database checks for duplicates come
    ''' last.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef txtPassword As DrateTix.FMerge_TextBox, _
                                ByRef txtRePassword As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String) As Boolean

        Dim dataSet As DataSet
        Dim strQuery As String
        Dim strPassword As String
        Dim strCode As String
        Dim strLastChar As String
        Try
            ' Clearing first removes markers from an earlier run, so a field that has since been
            ' fixed no longer shows an error.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, "Please fill in code")
                gf_Validate = False
                Exit Function
            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            strCode = txtCode.Text

            ' Any space inside the code is rejected. Because of this, the untrimmed txtCode.Text
            ' used in the duplicate query matches the trimmed value that save stores.
            If strCode.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If
            
            If txtDescription.Text.Trim <> "" Then
                ' The description is known to hold a non-space character here, so both Substring
                ' calls stay within range. For example, " Sales" fails the first check and "Sales
                ' " fails the second.
                strLastChar = txtDescription.Text.Substring(0, 1)
                If strLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                strLastChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If txtPassword.Text = "" Then
                ErrorProvider.SetError(txtPassword, clsError.resourcesError.GetString("UserPassword"))
                gf_Validate = False
                Exit Function
            End If

            strPassword = txtPassword.Text

            If strPassword.Contains(" ") Then
                ErrorProvider.SetError(txtPassword, clsError.resourcesError.GetString("PWWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            If txtRePassword.Text = "" Then
                ErrorProvider.SetError(txtRePassword, clsError.resourcesError.GetString("UserRepassword"))
                gf_Validate = False
                Exit Function
            End If

            If txtRePassword.Text <> txtPassword.Text Then
                ErrorProvider.SetError(txtRePassword, clsError.resourcesError.GetString("Confirmpassword"))
                gf_Validate = False
                Exit Function
            End If


            If txtPassword.Text.Contains(" ") Then
                ErrorProvider.SetError(txtPassword, "Password must not consists whitespace")
                gf_Validate = False
                Exit Function
            End If
            ' The retyped text is already known to equal the password and to contain no spaces, so
            ' this measures the password itself. "abcd" (length 4) is rejected, while "abcde"
            ' passes. The error is placed on the password box.
            If Trim(txtRePassword.Text).Length < 5 Then
                ErrorProvider.SetError(txtPassword, "Minimum Five characters")
                gf_Validate = False
                Exit Function
            End If

            ' check code
            strQuery = "SELECT * FROM M_Notes_DefaultPassword WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                        "AND Notes_PasswordCode = '" & txtCode.Text.Replace("'", "''") & "'"
            ' When editing, the record's own row is excluded. Without this, saving a record with
            ' its code unchanged would match itself and be reported as redundant.
            If sFinCode <> "" Then
                strQuery = strQuery & " AND Fin_Notes_PasswordCode <> '" & sFinCode.Replace("'", "''") & "'"
            End If

            dataSet = clsConnection.gf_ExecuteDataset(strQuery)
            With dataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("RedundantName"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
             
            'check description
            strQuery = "SELECT * FROM M_Notes_DefaultPassword WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                        "AND PasswordDescription = '" & txtDescription.Text.Replace("'", "''") & "'"
            If sFinCode <> "" Then
                strQuery = strQuery & " AND Fin_Notes_PasswordCode <> '" & sFinCode.Replace("'", "''") & "'"
            End If

            ' The first result is disposed before it is replaced by the description check's
            ' result.
            dataSet.Dispose()
            dataSet = clsConnection.gf_ExecuteDataset(strQuery)
            With dataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception counts as a failed validation, so a save cannot go ahead after an
            ' error in the duplicate queries.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns every column of the record that matches both the key and the current group, or
    ''' Nothing after the error handler runs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As DataSet
        Try
            Dim strQuery As String = "SELECT * FROM M_Notes_DefaultPassword WITH (NOLOCK) WHERE Fin_Notes_PasswordCode = '" & sFinCode.Replace("'", "''") & "' AND GroupCode = '" & GroupId & "'"

            Return clsConnection.gf_ExecuteDataset(strQuery)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A True blnIsSave asks for save permission and False asks for delete permission, both checked
    ''' for the "NTFSSetup" form against the current UserGroupId. An exception returns False, which
    ''' denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                Return gf_ValidateAllowSaveForm("NTFSSetup", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("NTFSSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
