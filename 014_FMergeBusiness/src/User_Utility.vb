' Back two grid screens that share the clsData base. clsUserLoginTool lists the rows of
' M_SystemNetwork joined to user and group-profile names, and deletes one such row by its login
' id, group code and key. clsUserUtility lists users not tied only to access groups 1 and 2, then
' adds a group picker and a Select checkbox to each row. At load it records in arrUser each row's
' access group for the current company file, and save compares the grid against that record to
' insert, update or delete M_UserGroup_Access rows. Each clsUserUtility screen runs the
' grid-taking gf_IntializeForm first, then gf_Validate, then gf_SaveRecord.
Imports FMergeControl
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Lists M_SystemNetwork rows in a grid and removes a chosen one; the grid's hidden key columns
''' carry exactly the values that gf_DeleteRecord matches on.
''' </summary>
Public Class clsUserLoginTool
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' The parameterless clsData overrides here have empty bodies, so the Boolean ones return False
    ''' and gf_RetrieveRecord returns Nothing; this screen's work is done by the overloads that take
    ''' a grid or key values.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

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
    ''' Rebuilds the grid's columns from scratch and then fills one row per result row; any
    ''' exception goes to the shared error handler instead of reaching the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iRowIndex As Integer
            Dim dsList As New DataSet
            Dim sSQLSTR As String
            Dim dtList As DataTable
            Dim dcAction As New DataGridViewButtonColumn

            With dcAction
                .HeaderText = "Kick Out"
                .Text = "Kick Out"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgReportList
                .Rows.Clear()
                ' An exception from clearing the columns is swallowed so the rebuild below still
                ' runs.
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' LoginId and LogInKey are hidden but kept, because the delete call needs them
                ' together with GroupCode to pick out one M_SystemNetwork row.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Login ID"
                .Columns(0).Name = "LoginId"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "LogInKey"
                .Columns(1).Name = "LogInKey"
                .Columns(1).ReadOnly = True
                .Columns(1).Visible = False

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "User Login ID"
                .Columns(2).Name = "UserLogin"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "User Name"
                .Columns(3).Name = "UserName"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Group File ID"
                .Columns(4).Name = "GroupCode"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Group File Name"
                .Columns(5).Name = "CompanyName"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, dcAction)
                .Columns(6).Name = "KickOut"
                ' The Kick Out button column is shown only when UserGroupId is 2; for any other
                ' value it still exists but is hidden.
                If UserGroupId = 2 Then
                    .Columns(6).Visible = True
                Else
                    .Columns(6).Visible = False
                End If

                .Columns(2).Width = 120
                .Columns(3).Width = 160
                .Columns(4).Width = 110
                .Columns(5).Width = 160
                .Columns(6).Width = 80

            End With
            ' Left joins keep M_SystemNetwork rows that have no matching user or group profile.
            ' Their missing names come back as '-', and a null GroupCode also comes back as '-',
            ' which gf_DeleteRecord maps back to 0.
            sSQLSTR = "SELECT ISNULL(A.LoginId,0) AS LoginId, ISNULL(LogInKey,'') AS LogInKey, " & _
                      "ISNULL(B.UserLogin,'-') AS UserLogin, " & _
                      "       ISNULL(B.UserName,'-') AS UserName, " & _
                      "ISNULL(CAST(A.GroupCode AS NVARCHAR(50)),'-') AS GroupCode, " & _
                      "       ISNULL(C.GroupName,'-') AS CompanyName " & _
                      "FROM M_SystemNetwork A WITH (NOLOCK) LEFT JOIN M_User B WITH (NOLOCK) " & _
                      "ON ISNULL(A.LoginId, 0) = B.LoginId " & _
                      "     LEFT JOIN M_GroupProfile C WITH (NOLOCK) " & _
                      "ON ISNULL(A.GroupCode, 0) = C.GroupCode "

            ' With no tables or no rows returned, the grid keeps only the columns built above.
            dsList = gf_ExecuteDataset(sSQLSTR)
            With dsList
                If .Tables.Count > 0 Then
                    dtList = .Tables(0)
                    If dtList.Rows.Count > 0 Then
                        dgReportList.Rows.Clear()
                        ' All rows are added at once, and the loop then fills each one by the same
                        ' index it has in the result table, so grid row i always shows result row
                        ' i.
                        dgReportList.Rows.Add(dtList.Rows.Count)

                        For iRowIndex = 0 To dtList.Rows.Count - 1
                            dgReportList.Rows(iRowIndex).Cells("LoginId").Value = IsDBStrNull(dtList.Rows(iRowIndex).Item("LoginId"))
                            dgReportList.Rows(iRowIndex).Cells("LogInKey").Value = IsDBStrNull(dtList.Rows(iRowIndex).Item("LogInKey"))
                            dgReportList.Rows(iRowIndex).Cells("UserLogin").Value = IsDBStrNull(dtList.Rows(iRowIndex).Item("UserLogin"))
                            dgReportList.Rows(iRowIndex).Cells("UserName").Value = IsDBStrNull(dtList.Rows(iRowIndex).Item("UserName"))
                            dgReportList.Rows(iRowIndex).Cells("GroupCode").Value = IsDBStrNull(dtList.Rows(iRowIndex).Item("GroupCode"))
                            dgReportList.Rows(iRowIndex).Cells("CompanyName").Value = IsDBStrNull(dtList.Rows(iRowIndex).Item("CompanyName"))
                        Next
                    End If
                    dtList = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the M_SystemNetwork row whose LoginId, GroupCode and LogInKey match the given
    ''' values, comparing each through ISNULL so rows with null columns can still be matched. The
    ''' values are copied to locals before editing, so the ByRef arguments are left unchanged.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sLoginID As String, ByRef sGroupCode As String, ByRef sLogInKey As String) As Boolean

        Dim sSQLSTR As String
        Dim ssGroupCode As String
        Dim sLogIn As String

        Try

            ssGroupCode = sGroupCode
            sLogIn = sLogInKey

            ' The grid shows '-' for a null GroupCode. Turning it back into '0' lets
            ' ISNULL(GroupCode,0) match that row; for example '-' becomes '0', which equals a null
            ' group.
            If ssGroupCode = "-" Then
                ssGroupCode = "0"
            End If


            ' Doubling single quotes keeps each value inside its SQL string literal, so a key like
            ' a'b is sent as 'a''b'.
            sLogIn = sLogIn.Replace("'", "''")
            ssGroupCode = Replace(ssGroupCode, "'", "''")

            sSQLSTR = "DELETE FROM M_SystemNetwork " & _
                       "WHERE ISNULL(LoginId,0) = '" & Replace(sLoginID, "'", "''") & "' " & _
                       "AND ISNULL(GroupCode,0) = '" & ssGroupCode & "' " & _
                       "AND       ISNULL(LogInKey,'') = '" & sLogIn & "'"

            ' The DELETE is run through the dataset helper and its result is ignored; True means
            ' only that no exception was raised, even if no row matched.
            gf_ExecuteDataset(sSQLSTR)
            gf_DeleteRecord = True

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class

''' <summary>
''' Edits which access group each listed user holds in the current company file (gCompanyCode).
''' arrUser must be filled by gf_IntializeForm on the same grid before gf_SaveRecord reads it.
''' </summary>
Public Class clsUserUtility
    Inherits clsData

    ''' <summary>
    ''' Holds one entry per grid row, in row order: the Fin_UserGroupCode found at load for the
    ''' current company file, or 0 when the user had none. Entries are only ever appended, so the
    ''' row-index pairing holds for one load per instance.
    ''' </summary>
    Private arrUser As New ArrayList

    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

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
    ''' Binds the user list, then appends an unbound group combo column and an unbound Select
    ''' column. It then looks up each row's current access group for gCompanyCode to preset both
    ''' cells and fill arrUser.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgUserUtility As DrateTix.FMerge_DataGridView) As Boolean
        Try

            Dim dcGroupCode As DataGridViewComboBoxColumn
            Dim dcSelectCode As DataGridViewCheckBoxColumn

            Dim dsUserUtility As DataSet
            Dim sSQLSTR As String
            Dim iRowIndex As Integer

            dgUserUtility.ReadOnly = False

            ' The first part returns users with at least one access row whose group is neither 1
            ' nor 2. The UNION adds users with no access rows at all, and UNION also drops
            ' duplicates between the two parts.
            sSQLSTR = _
                "SELECT DISTINCT M_User.LoginId, UserLogin, UserName FROM M_User WITH (NOLOCK) " & _
                "INNER JOIN M_UserGroup_Access WITH (NOLOCK) ON " & _
                "     M_User.LoginId = M_UserGroup_Access.LoginId " & _
                "WHERE M_UserGroup_Access.Fin_UserGroupCode <> 1 " & _
                "AND M_UserGroup_Access.Fin_UserGroupCode <> 2 " & _
                "UNION SELECT LoginId, UserLogin, UserName FROM M_User WITH (NOLOCK) " & _
                "WHERE LoginId NOT IN (SELECT LoginId FROM M_UserGroup_Access WITH (NOLOCK)) " & _
                "ORDER BY M_User.LoginId,M_User.UserLogin"

            dsUserUtility = gf_ExecuteDataset(sSQLSTR)
            With dgUserUtility
                ' Column names used below come from the query's column names, so renaming a column
                ' in the SQL breaks these lookups.
                .DataSource = dsUserUtility.Tables(0)
                .Refresh()
                .Columns("LoginId").Visible = False
                .Columns("UserLogin").ReadOnly = True
                .Columns("UserLogin").HeaderText = "User ID"
                .Columns("UserName").ReadOnly = True
                .Columns("UserName").HeaderText = "User Name"
            End With
            dsUserUtility.Dispose()

            ' The combo offers every group except 1 and 2, ordered by code.
            dsUserUtility = gf_ExecuteDataset("SELECT Fin_UserGroupCode, GroupName FROM M_UserGroup_Main WITH (NOLOCK) Where Fin_UserGroupCode<>'1' And Fin_UserGroupCode<>'2' ORDER BY Fin_UserGroupCode")

            dcGroupCode = New DataGridViewComboBoxColumn
            With dcGroupCode
                .HeaderText = "User Group"
                .Name = "Group"
                ' As with Kick Out on the other screen, only UserGroupId 2 may edit the group and
                ' Select cells; everyone else sees them read-only on a beige background.
                If UserGroupId = 2 Then
                    .ReadOnly = False
                Else
                    .ReadOnly = True
                    .DefaultCellStyle.BackColor = Color.Beige
                End If
                .DataSource = dsUserUtility.Tables(0)
                ' The combo shows GroupName but stores Fin_UserGroupCode, so the Group cell value
                ' is the numeric code that the load step writes and validation and save read.
                .DisplayMember = dsUserUtility.Tables(0).Columns(1).ToString
                .ValueMember = dsUserUtility.Tables(0).Columns(0).ToString
            End With

            dgUserUtility.Columns.Add(dcGroupCode)

            dcSelectCode = New DataGridViewCheckBoxColumn
            With dcSelectCode
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                If UserGroupId = 2 Then
                    .ReadOnly = False
                Else
                    .ReadOnly = True
                    .DefaultCellStyle.BackColor = Color.Beige
                End If
                .FalseValue = False
                .TrueValue = True
                .ValueType = GetType(Boolean)
            End With
            dgUserUtility.Columns.Add(dcSelectCode)
            dgUserUtility.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            With dgUserUtility
                If .Rows.Count > 0 Then

                    For iRowIndex = 0 To .Rows.Count - 1
                        dsUserUtility.Dispose()
                        ' Runs one query per grid row, scoped to the current company file, and
                        ' uses only the first row returned.
                        sSQLSTR = "SELECT M_UserGroup_Access.Fin_UserGroupCode " & _
                          "FROM M_User WITH (NOLOCK) INNER JOIN M_UserGroup_Access WITH (NOLOCK) ON " & _
                          "M_User.LoginId=M_UserGroup_Access.LoginId " & _
                          "WHERE M_UserGroup_Access.GroupCode='" & gCompanyCode & "' AND " & _
                          "M_User.LoginId='" & IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value) & "'"

                        dsUserUtility = gf_ExecuteDataset(sSQLSTR)


                        If dsUserUtility.Tables(0).Rows.Count > 0 Then

                            ' A user who already has access here starts out with the group preset
                            ' and Select checked. So unchecking that row and saving deletes the
                            ' access row, while saving it unchanged does nothing.
                            .Rows(iRowIndex).Cells("Group").Value = dsUserUtility.Tables(0).Rows(0).Item("Fin_UserGroupCode")


                            'set select user group
                            .Rows(iRowIndex).Cells("Select").Value = True
                            arrUser.Add(dsUserUtility.Tables(0).Rows(0).Item("Fin_UserGroupCode"))
                        Else
                            'set select user group
                            arrUser.Add(0)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Passes only if at least one row is checked and every checked row has a nonzero group. The
    ''' first failure shows a message and stops the check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgUserUtility As DrateTix.FMerge_DataGridView) As Boolean

        'Check For Checked value

        Dim iSelectedCount As Integer
        Dim iRowIndex As Integer

        Try
            gf_Validate = True

            ' iSelectedCount acts as a flag: any checked row sets it to 1.
            For iRowIndex = 0 To dgUserUtility.RowCount - 1
                If dgUserUtility.Rows(iRowIndex).Cells("Select").Value = True Then
                    iSelectedCount = 1
                End If
            Next

            If iSelectedCount <= 0 Then
                gf_Validate = False
                gclsError.gf_ErrorHandler("NoSelect", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Exit Function
            Else
                With dgUserUtility
                    If .Rows.Count > 0 Then
                        For iRowIndex = 0 To .Rows.Count - 1
                            If .Rows(iRowIndex).Cells("Select").Value = True Then
                                If IsDBNumberNull(.Rows(iRowIndex).Cells("Group").Value) = 0 Then
                                    gf_Validate = False
                                    ' The row number shown is 1-based, so grid index 0 is reported
                                    ' as Row '1'.
                                    MsgBox("Invalid Group, at Row '" & iRowIndex + 1 & "'")
                                    Exit Function
                                End If
                            End If
                        Next

                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Applies each row's Select and Group values to M_UserGroup_Access by comparing them with
    ''' arrUser, the group recorded at load. For example, a row loaded as group 5 and saved as group
    ''' 3 updates that one access row from 5 to 3. An error stops the loop partway, so earlier rows
    ''' stay written.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgUserUtility As DrateTix.FMerge_DataGridView, ByRef sFormName As String) As Boolean

        Try
            Dim iRowIndex As Integer
            Dim dsUserUtilityUpdate, dsUserAccess, dsGroupCode As DataSet

            Dim dtGroupCode As DataTable
            Dim iGroupRowIndex As Integer
            Dim iLoginId As Integer

            gf_SaveRecord = True

            dsUserUtilityUpdate = New DataSet
            dsGroupCode = New DataSet

            'Write the data into audit trail table
            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", "", "", "", "Update", False, "") Then
                ' A failed audit-trail write stops the save before any access row is changed.
                gf_SaveRecord = False
                Exit Function
            End If

            'Check whether the grid is blank or not
            With dgUserUtility
                If .Rows.Count > 0 Then
                    For iRowIndex = 0 To .Rows.Count - 1
                        If .Rows(iRowIndex).Cells("Select").Value = True Then
                            ' A nonzero arrUser entry means the user already had an access row
                            ' here at load, so the change is an update; 0 means a new access row
                            ' may be needed.
                            If arrUser(iRowIndex) <> 0 Then
                                ' If the group is unchanged from load, nothing is written for this
                                ' row.
                                If arrUser(iRowIndex) <> IsDBNumberNull(.Rows(iRowIndex).Cells("Group").Value) Then
                                    ' Choosing group 2 does more than update: it deletes all of
                                    ' the user's access rows in every company file, then inserts a
                                    ' group 2 row for each GroupCode in M_GroupProfile.
                                    If IsDBNumberNull(.Rows(iRowIndex).Cells("Group").Value) = 2 Then
                                        dsUserUtilityUpdate = gf_ExecuteDataset("DELETE FROM M_UserGroup_Access WHERE LoginId='" & IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value) & "'")

                                        ' The login id is read once into iLoginId so each insert
                                        ' in the loop below uses the same value.
                                        iLoginId = CInt(IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value))

                                        dsGroupCode = gf_ExecuteDataset("SELECT GroupCode FROM M_GroupProfile WITH (NOLOCK)")
                                        dtGroupCode = dsGroupCode.Tables(0)
                                        If dtGroupCode.Rows.Count > 0 Then
                                            For iGroupRowIndex = 0 To dtGroupCode.Rows.Count - 1
                                                dsUserUtilityUpdate.Dispose()

                                                dsUserUtilityUpdate = gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2','" & dtGroupCode.Rows(iGroupRowIndex).Item("GroupCode") & "','" & iLoginId & "')")
                                            Next
                                        End If
                                        dtGroupCode = Nothing

                                    Else
                                        ' Any other new group replaces the old one only in the row
                                        ' for the current company file, matched on the old code
                                        ' from arrUser.
                                        dsUserUtilityUpdate = gf_ExecuteDataset("Update M_UserGroup_Access SET Fin_UserGroupCode ='" & IsDBNumberNull(.Rows(iRowIndex).Cells("Group").Value) & "' WHERE " & _
                                                                                        "GroupCode = '" & gCompanyCode & "' AND " & _
                                                                                        "LoginId= '" & IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value) & "' AND " & _
                                                                                        "Fin_UserGroupCode='" & arrUser(iRowIndex) & "' ")
                                    End If
                                End If
                            Else
                                ' Before inserting, this checks for an existing row with the same
                                ' company, login and group, so saving twice does not create a
                                ' duplicate.
                                dsUserAccess = gf_ExecuteDataset("SELECT * FROM M_User WITH (NOLOCK) INNER JOIN M_UserGroup_Access WITH (NOLOCK) ON M_User.LoginId=M_UserGroup_Access.LoginId " & _
                                                                            " WHERE M_UserGroup_Access.GroupCode='" & gCompanyCode & "' AND " & _
                                                                            " M_User.LoginId='" & IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value) & "' AND M_UserGroup_Access.Fin_UserGroupCode='" & IsDBNumberNull(.Rows(iRowIndex).Cells("Group").Value) & "' ")

                                If dsUserAccess.Tables(0).Rows.Count = 0 Then
                                    dsUserUtilityUpdate = gf_ExecuteDataset("Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('" & IsDBNumberNull(.Rows(iRowIndex).Cells("Group").Value) & "',  '" & gCompanyCode & "',  '" & IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value) & "' ) ")
                                End If
                            End If
                        Else
                            ' An unchecked row removes the access row for the group captured
                            ' at load time, for the current company file only.
                            dsUserUtilityUpdate = gf_ExecuteDataset("DELETE FROM M_UserGroup_Access WHERE Fin_UserGroupCode='" & arrUser(iRowIndex) & "'" & _
                                                                        "AND GroupCode='" & gCompanyCode & "' AND LoginId='" & IsDBNumberNull(.Rows(iRowIndex).Cells("LoginId").Value) & "' ")
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception reports failure through the shared error handler; changes already
            ' written by earlier rows are not undone.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
