' Backs a user-maintenance screen: it fills the user grid and group list, loads one user, checks
' input, saves or deletes users through stored procedures and keeps each user's company access
' rows in M_UserGroup_Access. What a caller sees depends on the shared values clsData.UserGroupId,
' gCompanyCode and gLoginId. A save writes the audit trail first, then runs the insert or update
' procedure, then passes the user id to SaveM_UserGroup_Access. gf_SaveRecord does not call
' gf_Validate itself. Failures go to gclsError.gf_ErrorHandler and come back as False or Nothing.
' With Option Strict Off, strings such as user ids can be compared straight to numbers like 1 and
' 2.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DrateTix
Imports System.Data.SqlClient

''' <summary>
''' Inherits clsData and uses its shared members UserGroupId, gf_DeleteInfo and the form-rights
''' checks. The working entry points are the Overloads that take the form's controls.
''' </summary>
Public Class clsUser
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    ''' <summary>
    ''' Always returns Nothing; the overload that takes a user id is the one that queries.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        'Return Value
        Return Nothing

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns True once the grid and combo are bound. If an exception is raised, the handler
    ''' reports it and the function ends without reaching Return True.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef cboUserGroup As ComboBox) As Boolean
        Dim oDS As DataSet
        Dim strSQL As String

        'Error handling
        Try
            oDS = New DataSet
            strSQL = ""

            'Retrieve Group Code
            If clsData.UserGroupId = 1 Then
                strSQL = "SELECT DISTINCT M_User.* " & _
                     "FROM M_User WITH (NOLOCK) INNER JOIN M_UserGroup_Access B WITH (NOLOCK) ON M_User.LoginId = B.LoginId " & _
                     "WHERE B.GroupCode='" & gCompanyCode & "'"
            ElseIf clsData.UserGroupId = 2 Then
                strSQL = "SELECT DISTINCT M_User.* " & _
                     "FROM M_User WITH (NOLOCK) INNER JOIN M_UserGroup_Access B WITH (NOLOCK) ON M_User.LoginId = B.LoginId " & _
                     "WHERE M_User.LoginId<>'1' AND B.GroupCode='" & gCompanyCode & "'"
            Else
                strSQL = "SELECT DISTINCT M_User.* " & _
                     "FROM M_User WITH (NOLOCK) INNER JOIN M_UserGroup_Access B WITH (NOLOCK) ON M_User.LoginId = B.LoginId " & _
                     "WHERE M_User.LoginId='" & gLoginId & "' AND B.GroupCode='" & gCompanyCode & "'"
            End If
            ' The column tweaks below need UserLogin, UserName, LoginId and UserPassword in
            ' M_User.*. If one of them is missing, Columns(...) yields Nothing and the exception
            ' goes to the handler.
            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary
                .dgvData.DataSource = oDS.Tables(0)
                .dgvData.Refresh()
                .dgvData.Columns("UserLogin").HeaderText = "User ID"
                .dgvData.Columns("UserName").HeaderText = "User Name"
                .dgvData.Columns("LoginId").Visible = False
                .dgvData.Columns("UserPassword").Visible = False
            End With

            'Retrieve User Group
            If clsData.UserGroupId = 1 Then
                strSQL = "SELECT Fin_UserGroupCode,GroupName FROM M_UserGroup_Main WITH (NOLOCK) ORDER BY GroupName"
            Else
                strSQL = "SELECT Fin_UserGroupCode,GroupName FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode<>'1' ORDER BY GroupName"
            End If
            oDS.Dispose()
            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            cboUserGroup.DropDownStyle = ComboBoxStyle.DropDownList
            cboUserGroup.DataSource = oDS.Tables(0)
            ' Binding is by column position: column 1 (GroupName) is shown, and column 0
            ' (Fin_UserGroupCode) becomes SelectedValue. SaveM_UserGroup_Access compares
            ' SelectedValue with 2.
            cboUserGroup.DisplayMember = oDS.Tables(0).Columns(1).ToString
            cboUserGroup.ValueMember = oDS.Tables(0).Columns(0).ToString

            'Enable txtUserId for allowing user input
            txtUserId.Enabled = True
            Return True

        Catch ex As Exception
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns login, name, password and group code for one user within the current company. The id
    ''' is tested against both joined tables, so a user with no access row for gCompanyCode gives an
    ''' empty table. Returns Nothing after an error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef MUserId As String, ByRef cboUserGroup As ComboBox) As DataSet
        'Error Handler
        Try

            'Retrieve Data
            Dim strSQL As String
            strSQL = "SELECT M_User.UserLogin,M_User.UserName,M_User.UserPassword, M_UserGroup_Access.Fin_UserGroupCode " & _
                     "FROM M_User WITH (NOLOCK) INNER JOIN M_UserGroup_Access WITH (NOLOCK) ON M_User.LoginId= M_UserGroup_Access.LoginId " & _
                     "WHERE M_User.LoginId = '" & MUserId & "' And M_UserGroup_Access.LoginId = '" & MUserId & "' " & _
                     "And M_UserGroup_Access.GroupCode = '" & gCompanyCode & "' "
            Return clsConnection.gf_ExecuteDataset(strSQL)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Stops at the first failing check, marks that control on ErrorProvider and returns False.
    ''' bIsDelete switches from the save checks to the delete checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef txtUserName As DrateTix.FMerge_TextBox, ByRef txtPassword As DrateTix.FMerge_TextBox, ByRef txtRepassword As DrateTix.FMerge_TextBox, ByRef cboUserGroup As ComboBox, ByRef sUserId As String, Optional ByRef bIsDelete As Boolean = False) As Boolean
        Dim sPassword As String
        Dim sFirstLetter As String
        Dim LastLetter As String
        Dim ErrorMessage As String

        'Error handling
        Try
            'Initialise value
            gf_Validate = True
            ' Clears markers from an earlier run so only the current failure shows.
            ErrorProvider.Clear()

            'User Id cannot be empty
            If txtUserId.Text = "" Then
                ErrorProvider.SetError(txtUserId, clsError.resourcesError.GetString("UserId"))
                gf_Validate = False
                Exit Function
            End If

            If bIsDelete = False Then
                'Check for the existance of Record 
                'If record already exist then prevent insert
                If gf_Validate(ErrorProvider, txtUserId, sUserId) = False Then
                    gf_Validate = False
                    Exit Function
                End If

                'Check UserID contains Space : Not allow
                If txtUserId.Text.Trim() <> "" Then
                    If txtUserId.Text.Contains(" ") = True Then
                        ErrorProvider.SetError(txtUserId, clsError.resourcesError.GetString("UserIDSpace"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                'Check User Name comntains space as first word or last word : Not allow
                If txtUserName.Text.Trim() <> "" Then
                    ' The Trim test above ensures at least one non-space character, so
                    ' Substring(0, 1) and Length - 1 stay in range. For example, "  Ann" fails
                    ' here, and "Ann " fails at the last-letter check.
                    sFirstLetter = txtUserName.Text.Substring(0, 1)
                    If sFirstLetter = " " Then
                        ErrorMessage = "User name contains ""space"" in front of the description. Please remove the space in front of the description"
                        ErrorProvider.SetError(txtUserName, ErrorMessage)
                        gf_Validate = False
                        Exit Function
                    End If
                    LastLetter = txtUserName.Text.Substring(txtUserName.Text.Length - 1, 1)
                    If LastLetter = " " Then
                        ErrorMessage = "User name contains ""space"" at the end of the description. Please remove the space at the end of the description"
                        ErrorProvider.SetError(txtUserName, ErrorMessage)
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' Password cannot be empty
                If txtPassword.Text = "" Then
                    ErrorProvider.SetError(txtPassword, clsError.resourcesError.GetString("UserPassword"))
                    gf_Validate = False
                    Exit Function
                End If

                'Check User Password contains Space : Not allow
                sPassword = txtPassword.Text
                If sPassword.Contains(" ") Then
                    ErrorProvider.SetError(txtPassword, clsError.resourcesError.GetString("PWWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtPassword.Text.Trim() <> "" Then
                    If txtPassword.Text.Contains(" ") = True Then
                        ErrorProvider.SetError(txtPassword, clsError.resourcesError.GetString("UserPasswordSpace"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                'ReUser Password cannot be empty
                If txtRepassword.Text = "" Then
                    ErrorProvider.SetError(txtRepassword, clsError.resourcesError.GetString("UserRepassword"))
                    gf_Validate = False
                    Exit Function
                End If

                'User Password & ReUser Password not the same
                If txtRepassword.Text <> txtPassword.Text Then
                    ErrorProvider.SetError(txtRepassword, clsError.resourcesError.GetString("Confirmpassword"))
                    gf_Validate = False
                    Exit Function
                End If

                'User Group must be selected
                If cboUserGroup.Text.Trim = "" Then
                    ErrorProvider.SetError(cboUserGroup, clsError.resourcesError.GetString("UserGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            Else
                'Check Delete 
                'Check: if Admin & FinUser is to be deleted then NO
                If sUserId = 1 Or sUserId = 2 Then
                    gclsError.gf_ErrorHandler("DefaultUserDel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    gf_Validate = False
                    Exit Function
                End If

                Dim oDS As New DataSet
                ' COUNT(*) always returns one row. A count above 1 means the user has several
                ' access rows, for example rows in two companies, and the delete is refused.
                oDS = clsConnection.gf_ExecuteDataset("SELECT COUNT(*) AS Count FROM M_UserGroup_Access WITH (NOLOCK) WHERE LoginId='" & sUserId & "'")
                If oDS.Tables(0).Rows.Count > 0 Then
                    If oDS.Tables(0).Rows(0).Item("Count") > 1 Then
                        MessageBox.Show("Not allow to delete because this user is assigned to other company.", Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.OK)
                        Return False
                    End If
                End If
            End If

            'Return Value
            Return gf_Validate

        Catch ex As Exception
            'Error Handler
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Looks for another M_User row with the same UserLogin. Single quotes in the text are doubled
    ''' before being embedded. Returns True when no row matches and False on a match or an
    ''' exception.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObject As DrateTix.FMerge_TextBox, ByRef sUserId As String) As Boolean
        'Error Handler
        Try
            'Initialise Value
            gf_Validate = True
            ErrorProvider.Clear()

            Dim oDS As DataSet
            Dim oDT As DataTable
            Dim strSQL As String

            'Check for an existing user with the same User Login
            strSQL = "SELECT * FROM M_User WITH (NOLOCK) WHERE UserLogin = '" & txtObject.Text.Replace("'", "''") & "' "
            'Modified 14/07/09: Use LoginId instead of Id
            If sUserId <> "" Then
                ' When editing, the user's own row is excluded. For example, re-saving LoginId 5
                ' as "jdoe" fails only if a different user already has "jdoe". A new record passes
                ' "" and skips this filter.
                strSQL = strSQL & " AND LoginId <> '" & sUserId & "'"
            End If
            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            'Check whether valid record exist
            With oDS
                'Check DataSet Validity
                If .Tables.Count > 0 Then
                    'Check DataTable Validity
                    oDT = .Tables(0)
                    'Check whether record exist
                    If oDT.Rows.Count > 0 Then
                        'Record Exist. Prepare Error Message. Need to prevent insert
                        ErrorProvider.SetError(txtObject, clsError.resourcesError.GetString("RedundantUserId"))
                        Return False
                    End If
                    oDT = Nothing
                End If
            End With

        Catch ex As Exception
            'Error Handler
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Decides between insert and update by whether MUserId exists in M_User. It fills the
    ''' parameters, writes the audit row, runs the procedure, then updates group access. It returns
    ''' True on success and False after any reported failure.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef MUserId As String, ByRef txtUserId As DrateTix.FMerge_TextBox, ByRef txtUserName As DrateTix.FMerge_TextBox, ByRef txtPassword As DrateTix.FMerge_TextBox, ByRef txtRepassword As DrateTix.FMerge_TextBox, ByRef cboUserGroup As ComboBox, ByRef PreviousGroupId As Integer, ByRef sFormName As String) As Boolean
        'Error Handler
        Try
            Dim oParamUserId As SqlParameter
            Dim oParamUserLogin As SqlParameter
            Dim oParamUserName As SqlParameter
            Dim oParamUserPassword As SqlParameter
            Dim oParamLoginIdRtn As SqlParameter
            Dim oAL As New ArrayList
            Dim oDS As DataSet
            Dim i As Integer
            Dim strStoredProcedure As String
            Dim sLoginID As String
            Dim sOldUserName As String
            Dim strRemarks As String
            Dim strAuditAction As String

            sOldUserName = ""
            sLoginID = ""
            strRemarks = ""
            strAuditAction = ""

            ' Initialise Datasource & command object
            oParamUserId = New SqlParameter("@LoginId", SqlDbType.Int)
            oParamUserLogin = New SqlParameter("@UserLogin", SqlDbType.NVarChar, 20)
            oParamUserName = New SqlParameter("@UserName", SqlDbType.NVarChar, 100)
            oParamUserPassword = New SqlParameter("@UserPassword", SqlDbType.NVarChar, 20)
            oParamLoginIdRtn = New SqlParameter("@LoginIdRtn", SqlDbType.Int)

            ' MUserId is ByRef, so the caller's blank id becomes "0". The later MUserId = 0 tests
            ' then pick the insert path.
            If MUserId = "" Then
                MUserId = 0
            End If
            'Check Record Count 
            oDS = clsConnection.gf_ExecuteDataset("SELECT * FROM M_User WITH (NOLOCK) WHERE LoginId ='" & MUserId & "'")

            ' The private retrieve fills sLoginID with the stored UserLogin and sOldUserName with
            ' the stored name. Remarks are added only when the name changed, e.g. "Ann" to "Anne".
            If oDS.Tables(0).Rows.Count > 0 Then
                If gf_RetrieveRecord(MUserId, sLoginID, sOldUserName) = False Then
                    Return False
                End If
                If sOldUserName <> txtUserName.Text Then
                    strRemarks = "User name been change from """ & sOldUserName & """ to """ & txtUserName.Text & """"
                End If


                'Update Record
                strStoredProcedure = "Finproc_M_UserUpdate"
                ' On update, both the input and the return parameter carry the existing id, so
                ' SaveM_UserGroup_Access receives that same id through oParamLoginIdRtn.Value.
                oParamLoginIdRtn.Value = MUserId
                oParamUserId.Value = MUserId
                strAuditAction = "Update"
            Else
                'Insert Record 
                oDS.Dispose()
                ' Every login is loaded and compared in lower case, so "Admin" and "admin" clash
                ' whatever the database collation. After the message, the function exits returning
                ' False.
                oDS = clsConnection.gf_ExecuteDataset("SELECT * FROM M_User WITH (NOLOCK)")
                With oDS.Tables(0)
                    If .Rows.Count > 0 Then
                        For i = 0 To oDS.Tables(0).Rows.Count - 1
                            oAL.Add(.Rows(i).Item("UserLogin"))
                        Next i
                    End If
                End With
                For i = 0 To oAL.Count - 1
                    If txtUserId.Text.ToLower = oAL(i).ToString.ToLower Then
                        gclsError.gf_ErrorHandler("InvalidUserLogin", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        Exit Function
                    End If
                Next


                'Stored Procedure   
                strStoredProcedure = "Finproc_M_UserInsert"
                ' On insert, @LoginId is left without a value. @LoginIdRtn is an output parameter,
                ' so the new id can be read after the procedure runs.
                oParamLoginIdRtn.Direction = ParameterDirection.Output
                strAuditAction = "Insert"
            End If

            oParamUserLogin.Value = txtUserId.Text
            oParamUserName.Value = txtUserName.Text
            oParamUserPassword.Value = txtPassword.Text

            'Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, oParamUserLogin.Value, "", "", "", _
                oParamUserName.Value, "", "", "", "", "", "", "", strRemarks, strAuditAction, False, "") = False Then
                Return False
            End If

            'Execute stored procedure
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, _
                oParamUserId, _
                oParamUserLogin, _
                oParamUserName, _
                oParamUserPassword, _
                IIf(MUserId = 0, oParamLoginIdRtn, Nothing))

            'If user = Admin 
            If MUserId <> "2" Then
                'Save M_UserGroup_Access
                Me.SaveM_UserGroup_Access(cboUserGroup, MUserId, oParamLoginIdRtn.Value, PreviousGroupId)
            End If
            Return True

        Catch ex As Exception
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' On insert, group code 2 gets one access row for every company in M_GroupProfile, and any
    ''' other group gets one row for gCompanyCode. On edit, rows change only when the selected group
    ''' differs from PreviousGroupId.
    ''' </summary>
    Private Sub SaveM_UserGroup_Access(ByRef cboUserGroup As ComboBox, ByRef MUserId As String, ByRef RtnLoginId As Integer, ByRef PreviousGroupId As Integer)
        'Error Handler
        Try
            'Define variables
            Dim oDS1 As DataSet
            Dim oDS2 As DataSet
            Dim i As Integer
            Dim c As Integer

            'Initialize Value
            oDS1 = New DataSet
            oDS2 = New DataSet

            'If insert new record
            If MUserId = 0 Then
                ' SelectedValue comes from Fin_UserGroupCode and is compared numerically through
                ' late binding.
                If cboUserGroup.SelectedValue = 2 Then
                    oDS2 = clsConnection.gf_ExecuteDataset("SELECT GroupCode FROM M_GroupProfile WITH (NOLOCK)")
                    With oDS2.Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' One insert per company; for example, three GroupCode rows give
                                ' three access rows, each with code '2'.
                                oDS1 = clsConnection.gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2','" & .Rows(i).Item("GroupCode") & "','" & RtnLoginId & "')")
                            Next
                        End If
                    End With
                Else
                    oDS1 = clsConnection.gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('" & cboUserGroup.SelectedValue & "', " & "'" & gCompanyCode & "','" & RtnLoginId & "')")
                End If
            Else
                'If Edit & User Group not changed = Do Nothing
                If PreviousGroupId <> cboUserGroup.SelectedValue Then
                    'If Edit & Login ID = New Login ID 
                    If MUserId = gLoginId Then
                        gclsError.gf_ErrorHandler("EditUserGroup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Exit Sub
                    ElseIf cboUserGroup.SelectedValue <> 2 Then
                        ' Only the first access row's code is read. If it is 2, the user has rows
                        ' in every company, so all of them are replaced by one row for
                        ' gCompanyCode. Otherwise only the current company's row is updated.
                        oDS2 = clsConnection.gf_ExecuteDataset("SELECT Fin_UserGroupCode FROM M_UserGroup_Access WITH (NOLOCK) WHERE LoginId='" & MUserId & "'")
                        With oDS2.Tables(0)
                            If .Rows.Count > 0 Then
                                'If Previous User Group = Admin & Changed to other Studies Group
                                If .Rows(0).Item("Fin_UserGroupCode") = 2 Then
                                    'Delete old record
                                    oDS1 = clsConnection.gf_ExecuteDataset("DELETE FROM M_UserGroup_Access WHERE LoginId='" & MUserId & "'")
                                    oDS1.Dispose()
                                    'Insert to new usergroup
                                    oDS1 = clsConnection.gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('" & cboUserGroup.SelectedValue & "', " & " '" & gCompanyCode & "', " & " '" & MUserId & "' ) ")
                                    'If admin changed to company = Update
                                Else
                                    oDS1 = clsConnection.gf_ExecuteDataset("Update M_UserGroup_Access SET Fin_UserGroupCode='" & cboUserGroup.SelectedValue & "' " & _
                                    "WHERE GroupCode='" & gCompanyCode & "' " & _
                                    "AND LoginId='" & MUserId & "' ")
                                End If
                            End If
                        End With
                    Else
                        'If changed to Admin  
                        oDS1 = clsConnection.gf_ExecuteDataset("DELETE FROM M_UserGroup_Access WHERE LoginId='" & MUserId & "'")
                        oDS2 = clsConnection.gf_ExecuteDataset("SELECT GroupCode FROM M_GroupProfile WITH (NOLOCK)")
                        With oDS2.Tables(0)
                            If .Rows.Count > 0 Then
                                For c = 0 To .Rows.Count - 1
                                    oDS1.Dispose()
                                    oDS1 = clsConnection.gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2','" & .Rows(c).Item("GroupCode") & "','" & MUserId & "')")
                                Next
                            End If
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            'Error Handler
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies UserLogin and UserName for the LoginId into the ByRef arguments. If no row matches,
    ''' the arguments keep their previous values and the function still returns True. It returns
    ''' False only after an exception.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sLoginID As String, ByRef sUserLogin As String, ByRef sUserName As String) As Boolean
        'Error Handler
        Try
            'Retrieve Data
            Dim oDS As DataSet
            Dim oDT As DataTable
            Dim strSQL As String

            'Initialitze Value
            gf_RetrieveRecord = True
            oDS = New DataSet

            'To Retrieve data from table based on LoginID
            strSQL = "SELECT UserLogin, UserName FROM M_User WITH (NOLOCK) WHERE LoginId = '" & sLoginID & "'"
            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            With oDS
                'Check DataSet Validity
                If .Tables.Count > 0 Then
                    'Check DataTable Validity
                    oDT = .Tables(0)
                    'Check whether record exist
                    If oDT.Rows.Count > 0 Then
                        'Record Exist. Retrieving record.
                        sUserLogin = oDT.Rows(0).Item("UserLogin")
                        sUserName = oDT.Rows(0).Item("UserName")
                    End If
                    oDT = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Refuses a blank id, the reserved ids 1 and 2, and the current login. After the user
    ''' confirms, it writes the audit row, runs the delete procedure and then removes the user's
    ''' access rows.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sMUserId As String, ByRef sFormName As String) As Boolean
        Dim oParamLoginID As SqlParameter
        Dim strStoredProcedure As String
        Dim oDS As DataSet
        Dim sUserLogin As String
        Dim sUserName As String

        gf_DeleteRecord = True

        ' Initialise Datasource & command object
        oParamLoginID = New SqlParameter("@LoginId", SqlDbType.Int)

        If sMUserId = "" Then
            gclsError.gf_ErrorHandler("ErrorDelete", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
            Return False
        ElseIf sMUserId = 1 Or sMUserId = 2 Then
            gclsError.gf_ErrorHandler("UserGroupDelete", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
            Return False
        End If

        Try
            ' The logged-in user cannot delete their own account; this shows the same message as
            ' the protected users.
            If sMUserId <> gLoginId Then
                ' Only a Yes answer from the confirmation continues; any other answer returns
                ' False without changing data.
                If clsData.gf_DeleteInfo(clsData.Modified.Dirty, False) = DialogResult.Yes Then

                    'Audit Trail
                    sUserLogin = ""
                    sUserName = ""
                    If gf_RetrieveRecord(sMUserId, sUserLogin, sUserName) = False Then
                        gf_DeleteRecord = False
                        Exit Function
                    End If
                    If clsExtended.gf_AuditTrialInsert(sFormName, sUserLogin, "", "", "", _
                        sUserName, "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                    ' Define Stored Procedure
                    strStoredProcedure = "Finproc_M_UserDelete"

                    ' Transfer values to sp
                    oParamLoginID.Value = sMUserId

                    'Execute stored procedure
                    clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, oParamLoginID)

                    'Execute deletion on M_UserGroup_Access table
                    oDS = clsConnection.gf_ExecuteDataset("DELETE FROM M_UserGroup_Access WHERE LoginId='" & sMUserId & "'")

                Else
                    Return False
                End If
            Else
                gclsError.gf_ErrorHandler("UserGroupDelete", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Return False
            End If

            'Return Value
            gf_DeleteRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Checks the rights for the "AddUser" form under the current group: save rights when blnIsSave
    ''' is True, delete rights otherwise. Returns False after an exception.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        'Error Handling
        Try
            ' Initialize Value
            gf_ValidateUserSecurities = True

            ' Check Save Rights
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("AddUser", clsData.UserGroupId)
            ElseIf blnIsSave = False Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("AddUser", clsData.UserGroupId)
            End If

        Catch ex As Exception
            'Error Handler
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
