' Manages user group records: it checks the group name and description typed into text boxes,
' lists groups in a grid, and reads, saves and deletes rows of M_UserGroup_Main. The public
' gf_Validate runs checks for blank text, leading and trailing spaces and protected group IDs,
' then calls the private overload, which queries for duplicates. gf_SaveRecord looks the ID up to
' choose between the update and insert stored procedures and writes an audit entry before calling
' either. gf_DeleteRecord refuses protected, referenced or current groups, asks for confirmation,
' audits the deletion, then runs three stored procedures in a fixed order.
Imports DrateTix
Imports System.Data.SqlClient
Public Class clsUserGroup
    Inherits clsData

    ''' <summary>
    ''' The parameterless overrides have no statements, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing; the overloads that take the form's controls do the actual
    ''' work.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overloads Overrides Function gf_IntializeForm() As Boolean
    End Function
    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    Public Overloads Overrides Function gf_SaveRecord() As Boolean
    End Function
    Public Overloads Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Validate key in data
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <param name="ErrorProvider">ErrorProvider</param>
    ''' <param name="sGroupID">GroupID</param>
    ''' <param name="txtGroupName">GroupName TextBox</param>
    ''' <param name="txtDescription">Description TextBox</param>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sGroupID As String, _
                                ByRef txtGroupName As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox) As Boolean
        Dim strTemp As String
        Try
            ' Starts as True so that finishing the Try block without an early Return reports
            ' success; each failed check returns False at once.
            gf_Validate = True

            ' Clears old error icons so that only the control that fails this pass is marked.
            ErrorProvider.Clear()


            'check for empty Group Name 
            If CType(txtGroupName, TextBox).Text = "" Then
                ' The exact comparison with "" means a name made only of spaces passes here, is
                ' skipped by the Trim guard below, and goes to the duplicate query as typed.
                ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("GroupName"))
                Return False
            End If

            'check for empty Description 
            If CType(txtDescription, TextBox).Text = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            ' The Trim guard ensures at least one non-space character, so Substring(0, 1) and
            ' Length - 1 are valid indexes; " Admin" fails on its first character.
            If Not CType(txtGroupName, TextBox).Text.Trim = "" Then
                strTemp = CType(txtGroupName, TextBox).Text.Substring(0, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                ' Length - 1 selects the last character: "Admin " has length 6, index 5 is a
                ' space, so SpaceAtBackDesc is shown.
                strTemp = CType(txtGroupName, TextBox).Text.Substring(CType(txtGroupName, TextBox).Text.Length - 1, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' The description follows the same space rules and uses the same resource messages as
            ' the group name.
            If Not CType(txtDescription, TextBox).Text.Trim = "" Then
                strTemp = CType(txtDescription, TextBox).Text.Substring(0, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                strTemp = CType(txtDescription, TextBox).Text.Substring(CType(txtDescription, TextBox).Text.Length - 1, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If


            ' An empty sGroupID means a new group and skips this check; IDs "1" to "5" may not be
            ' edited. The comparison is on strings, so "01" would not match.
            If sGroupID <> "" Then
                If sGroupID = "1" Or sGroupID = "2" Or sGroupID = "3" _
                    Or sGroupID = "4" Or sGroupID = "5" Then
                    gclsError.gf_ErrorHandler("SysAdmin_AdminChange", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    Return False
                End If
            End If

            'validate user account name
            If Not Me.gf_Validate(ErrorProvider, sGroupID, 1, txtGroupName) Then
                ' Type 1 makes the private overload look for another group with the same name.
                ' That overload clears the ErrorProvider again, which loses nothing because every
                ' earlier failure has already returned.
                Return False
            End If

            'validate description
            If Not Me.gf_Validate(ErrorProvider, sGroupID, 2, txtDescription) Then
                ' Type 2 runs the same duplicate search against the Description column.
                Return False
            End If
        Catch ex As Exception
            ' Any exception is reported and treated as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate key in data
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <param name="ErrorProvider">ErrorProvider</param>
    ''' <param name="sGroupID">GroupID</param>
    ''' <param name="txtObject">Object object</param>
    ''' <param name="iType">Type</param>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sGroupID As String, _
                                 ByRef iType As Integer, ByRef txtObject As FMerge_TextBox) As Boolean
        Dim ds As DataSet
        Dim strSelect, sText, sMsg As String
        Try
            gf_Validate = True

            'clear the error first
            ErrorProvider.Clear()

            ' This empty DataSet is replaced by the one gf_ExecuteDataset returns.
            ds = New DataSet


            ' Replace the single quote in the string with 2 single quote.
            sText = CType(txtObject, TextBox).Text
            ' Doubling single quotes keeps the typed text inside the quoted SQL literal; O'Neil
            ' becomes O''Neil and matches a stored O'Neil.
            sText = sText.Replace("'", "''")


            'validate the Group Name
            strSelect = "SELECT * FROM M_UserGroup_Main WITH (NOLOCK) WHERE "
            ' iType 1 compares GroupName; any other value compares Description.
            If iType = 1 Then
                strSelect = strSelect & "GroupName = '" & sText & "'"
            Else
                strSelect = strSelect & "Description = '" & sText & "'"
            End If
            ' When an existing group is edited, its own row is excluded by code, so saving
            ' unchanged text is not counted as a duplicate; a new group ("") is compared against
            ' all rows.
            If sGroupID <> "" Then
                strSelect = strSelect & " AND Fin_UserGroupCode <> '" & Replace(sGroupID, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSelect)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' Any matching row means the value is already taken; the resource key for
                        ' the message depends on iType.
                        If .Rows.Count > 0 Then
                            If iType = 1 Then
                                sMsg = "DuplicateGroupName"
                            Else
                                sMsg = "DuplicateDesc"
                            End If
                            ErrorProvider.SetError(txtObject, clsError.resourcesError.GetString(sMsg))
                            gf_Validate = False
                            ' Leaves with the False set on the line above.
                            Exit Function
                        End If

                    End With
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' A failed query counts as invalid input rather than passing the value.
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' The method initializes the form
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgCompany As DataGridView) As Boolean

        Dim ds As DataSet
        Dim strSQL As String
        Try
            ' Login ID 1 sees every group except code 1; everyone else has codes 1 and 2 hidden.
            ' The UserGroupId = 2 branch and the Else branch build the same query.
            If gLoginId = 1 Then
                strSQL = "SELECT * FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode<>'1' ORDER BY Fin_UserGroupCode"

            ElseIf UserGroupId = 2 Then
                strSQL = "SELECT * FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode NOT IN ('1', '2') ORDER BY Fin_UserGroupCode"
            Else
                strSQL = "SELECT * FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode NOT IN ('1', '2') ORDER BY Fin_UserGroupCode"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            ' Binds the first table. The grid must then contain GroupName, Description and
            ' Fin_UserGroupCode columns; a missing column makes Columns(...) return Nothing and
            ' the handler below is reached.
            dgvSummary.dgvData.DataSource = ds.Tables(0)
            dgvSummary.dgvData.Refresh()
            dgvSummary.dgvData.Columns("GroupName").HeaderText = "User Group Name"
            dgvSummary.dgvData.Columns("Description").HeaderText = "Description"
            dgvSummary.dgvData.Columns("Fin_UserGroupCode").Visible = False
            Return True
        Catch ex As Exception
            ' Return True is skipped here, so the function returns False after the error is
            ' reported.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The method retrieves User Group data by passing in ID.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sGroupID As String) As DataSet
        Dim ds As DataSet
        Try
            ds = New DataSet
            Dim strSelect As String
            ' Only GroupName and Description are selected. Callers get Nothing only when an
            ' exception occurs.
            strSelect = "SELECT GroupName,Description FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode ='" & Replace(sGroupID, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSelect)
            Return ds
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' The method add/modify User Group data by passing in ID and Group Name and Description.
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <param name="sGroupID">GroupID</param>
    ''' <param name="dgCompany">Datagrid</param>
    ''' <param name="txtGroupName">GroupName TextBox</param>
    ''' <param name="txtDescription">Description TextBox</param>
    ''' <param name="sFormName">Form Name</param>
    Public Overloads Function gf_SaveRecord(ByRef sGroupID As String, ByRef dgCompany As DataGridView, _
                                  ByRef txtGroupName As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim sStoredProcedure, sTemp As String
        Dim ds As DataSet
        Dim CodeOutparam, GroupNameParam, DescriptionParam, FinUserGroupCodeParam As SqlParameter
        Dim AuditMsg, AuditActivity As String

        Try
            'Initialization
            AuditActivity = ""
            AuditMsg = ""
            sTemp = ""


            ' The name is limited to 20 characters and the description to 100, as NVarChar.
            GroupNameParam = New SqlParameter("@GroupName", SqlDbType.NVarChar, 20)
            DescriptionParam = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            ' @AccCodeRtn is an input parameter by default and is switched to Output only on the
            ' insert path.
            CodeOutparam = New SqlParameter("@AccCodeRtn", SqlDbType.Int)

            FinUserGroupCodeParam = New SqlParameter("@Fin_UserGroupCode", SqlDbType.Int)

            ' sGroupID is ByRef, so replacing "" with "0" also changes the caller's variable; if
            ' no row has that code, the insert path is taken.
            If sGroupID = "" Then sGroupID = "0"

            ds = clsConnection.gf_ExecuteDataset("SELECT * FROM M_UserGroup_Main WITH (NOLOCK) Where Fin_UserGroupCode ='" & Replace(sGroupID, "'", "''") & "'")

            ' An existing row selects the update path. A rename is recorded, for example: Group
            ' name has been change from "Clerks" to "Clerk".
            If ds.Tables(0).Rows.Count > 0 Then
                sTemp = gf_RetrieveGroupName(sGroupID)

                If Not sTemp = CType(txtGroupName, TextBox).Text Then
                    'add the change into the audit
                    AuditMsg = "Group name has been change from """ & sTemp & """ to """ & CType(txtGroupName, TextBox).Text & """"
                End If

                sStoredProcedure = "Finproc_M_UserGroup_MainUpdate"
                ' On update both code parameters carry the existing ID; the IIf below passes
                ' Nothing in place of CodeOutparam unless the ID is "0".
                CodeOutparam.Value = sGroupID
                FinUserGroupCodeParam.Value = sGroupID

                AuditActivity = "Update"

            Else
                sStoredProcedure = "Finproc_M_UserGroup_MainInsert"
                CodeOutparam.Direction = ParameterDirection.Output
                ' Setting "0" makes the IIf below pass the output parameter. On this path
                ' @Fin_UserGroupCode is passed without a value, and the caller's sGroupID becomes
                ' "0".
                sGroupID = "0"

                AuditActivity = "Insert"
            End If

            GroupNameParam.Value = CType(txtGroupName, TextBox).Text
            DescriptionParam.Value = CType(txtDescription, TextBox).Text

            ' The audit entry is written before the stored procedure runs; if the audit call
            ' returns False, no save is attempted.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", GroupNameParam.Value, "", "", "", "", "", "", _
                                   "", AuditMsg, AuditActivity, False, "") = False Then
                Return False
            End If

            ' The value written to CodeOutparam on insert is not read back here, so the caller
            ' still holds "0" rather than the new code.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, _
                                                    FinUserGroupCodeParam, GroupNameParam, DescriptionParam, _
                                                    IIf(sGroupID = "0", CodeOutparam, Nothing))
            Return True

        Catch ex As Exception
            ' Reaching the handler leaves the function returning False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The method retrieve Group Name by passing in Group Id.
    ''' </summary>
    Private Function gf_RetrieveGroupName(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim strSelect As String
        Try

            ' "" is the result when no table or row is returned.
            gf_RetrieveGroupName = ""

            ds = New DataSet

            strSelect = "SELECT GroupName FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSelect)

            'check the count of the table
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A DBNull GroupName makes CStr throw, and the Catch below turns that
                            ' into "".
                            Return CStr(.Rows(0).Item("GroupName"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The method Delete User Group data by passing in ID.
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <param name="sGroupID">GroupID</param>
    ''' <param name="sFormName">Form Name</param>
    Public Overloads Function gf_DeleteRecord(ByRef sGroupID As String, ByRef sFormName As String) As Boolean
        Dim strDelete, sStoredProcedure As String
        Dim ds As DataSet
        Dim FinUserGroupCodeParam, DeleteCodeParam As SqlParameter
        Dim statusParam, MenuCodeParam, GroupCodeParam As SqlParameter
        Dim GroupNameText As String

        Try

            ' An empty ID returns False without showing any message.
            If sGroupID = "" Then Exit Function

            ' Group IDs "1" to "5" are never deleted, matching the edit restriction in
            ' gf_Validate.
            If sGroupID = "1" Or sGroupID = "2" Or sGroupID = "3" _
                   Or sGroupID = "4" Or sGroupID = "5" Then
                gclsError.gf_ErrorHandler("NoDelDefaultUserGrp", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Exit Function
            End If

            ds = New DataSet

            FinUserGroupCodeParam = New SqlParameter("@Fin_UserGroupCode", SqlDbType.Int)
            ' Two parameter objects share the @Fin_UserGroupCode name. DeleteCodeParam is used for
            ' the first procedure, and FinUserGroupCodeParam is reused for the other two.
            DeleteCodeParam = New SqlParameter("@Fin_UserGroupCode", SqlDbType.Int)
            statusParam = New SqlParameter("@status", SqlDbType.Int)
            MenuCodeParam = New SqlParameter("@MenuCode", SqlDbType.NVarChar, 100)
            GroupCodeParam = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)


            ' A group still referenced by any row in M_UserGroup_Access is refused.
            strDelete = "SELECT * FROM M_UserGroup_Access WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sGroupID, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strDelete)

            'check if the table count
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("UserGroupDelete", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' The group currently held in gGroupId cannot be deleted.
            If sGroupID = gGroupId Then
                gclsError.gf_ErrorHandler("UserGroupDelete", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Exit Function
            End If

            ' Only Yes continues; No and Cancel fall through and return False.
            If gclsError.gf_ErrorHandler("DeleteUserGroup", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, False) = Windows.Forms.DialogResult.Yes Then
                GroupNameText = ""
                ' The name is read before the row is deleted, so the audit entry can still record
                ' it.
                GroupNameText = gf_RetrieveGroupName(sGroupID)
                ' As in gf_SaveRecord, a failed audit insert stops the deletion before any
                ' procedure runs.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", GroupNameText, "", "", "", "", "", "", "", "", "Delete", False, "") = False Then Exit Function

                ' The three procedures run in this order: GroupAccessDeleteSec, MainDelete, then
                ' New_GroupAccessDelete. An exception in one of them skips the ones after it.
                sStoredProcedure = "Finproc_M_GroupAccessDeleteSec"
                DeleteCodeParam.Value = sGroupID
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, DeleteCodeParam)

                sStoredProcedure = "Finproc_M_UserGroup_MainDelete"
                FinUserGroupCodeParam.Value = sGroupID
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, FinUserGroupCodeParam)

                sStoredProcedure = "Finproc_M_New_GroupAccessDelete"
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, FinUserGroupCodeParam)
                Return True
            End If
        Catch ex As Exception
            ' An exception leaves the function returning False after it is reported.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' The method validate user securities of saving and delete the form
    ''' </summary>
    '''<returns>Boolean</returns>
    ''' <param name="blnIsSave">bool save value</param>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            ' This initial True is always replaced by one of the two returns below.
            gf_ValidateUserSecurities = True

            ' A save request checks the allow-save permission and any other request checks
            ' allow-delete; both use the "UserGroup" form key and the current UserGroupId.
            If blnIsSave = True Then
                Return clsData.gf_ValidateAllowSaveForm("UserGroup", UserGroupId)
            Else
                Return clsData.gf_ValidateAllowDeleteForm("UserGroup", UserGroupId)
            End If
        Catch ex As Exception
            ' A failed permission lookup is treated as not allowed.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
