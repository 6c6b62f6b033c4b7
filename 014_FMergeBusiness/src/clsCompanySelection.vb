' Backs a group-file selection screen. One pass decides whether the login may see every group and
' fills a grid with groups and a Select button. When a group is picked, the code blocks groups
' currently named as a backup, delete or profile-update target, checks the login's access row, and
' loads the group's profile into shared globals and clsData properties. Every query goes through
' clsConnection.gf_ExecuteDataset, with SQL built by concatenation and each single quote in a
' value doubled. The grid overload reads the Show All box, which the other screen-setup overload
' may force on, so the box's state when the grid is built decides which list appears. Exceptions
' in the filled-in methods are reported through gclsError and give False.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Security
Imports System.Windows.Forms

Public Class clsCompanySelection
    Inherits clsData
#Region "Structure"
#End Region
#Region "Private/Public Member"

#End Region

#Region "Overridable Function/Sub"
    ''' <summary>
    ''' These four overrides have no body, so each returns its type's default: False, or Nothing for
    ''' gf_RetrieveRecord.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function


    ''' <summary>
    ''' Returns True only when one of the three checks below finds something. When all three find
    ''' nothing, it shows "NoErrorFound" and returns False. An exception is reported and also returns
    ''' False.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
        Try
            gf_Validate = True

            ' iErrorCount starts at 0, and each later check runs only while it is still 0. The
            ' first hit therefore stops the remaining queries, and the count never goes above 1.
            Dim iErrorCount As Integer
            Dim dsTemp As DataSet
            Dim sSQL As String

            dsTemp = New DataSet

            'Check M_Systemsetting
            sSQL = "SELECT Fin_NumFormat FROM M_SystemSetting WITH (NOLOCK)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row of M_SystemSetting is read; a Fin_NumFormat there
                            ' that comes back from clsExtended.IsDBStrNull as anything but ""
                            ' counts as a hit.
                            If (clsExtended.IsDBStrNull(.Rows(0).Item("Fin_NumFormat")) <> "") Then
                                iErrorCount = iErrorCount + 1
                            End If
                        End If
                    End With
                End If
            End With

            'Backup
            If iErrorCount = 0 Then
                ' The CTE yields one row for each of the three group-code columns that is neither
                ' NULL nor 0. Any row counts as a hit: for example, a backup code of 7 with the
                ' other two at 0 gives one row.
                sSQL = ";WITH tblTemp(GroupCode) AS " & _
                        "    ( " & _
                        "        SELECT Fin_BackUp_GroupCode FROM M_SystemSetting WITH (NOLOCK) WHERE ISNULL(Fin_BackUp_GroupCode, 0) <> 0 " & _
                        "        UNION ALL " & _
                        "        SELECT Fin_Delete_GroupCode FROM M_SystemSetting WITH (NOLOCK) WHERE ISNULL(Fin_Delete_GroupCode, 0) <> 0 " & _
                        "        UNION ALL " & _
                        "        SELECT Fin_UpdateGrpProfile_GroupCode FROM M_SystemSetting WITH (NOLOCK) " & _
                        "        WHERE ISNULL(Fin_UpdateGrpProfile_GroupCode, 0) <> 0 " & _
                        "    ) SELECT * FROM tblTemp"
                dsTemp.Dispose()
                dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iErrorCount = iErrorCount + 1
                            End If
                        End With
                    End If
                End With
            End If

            'Check Empty
            If iErrorCount = 0 Then
                ' A hit here is any group profile whose code appears in no M_UserGroup_Access row
                ' at all.
                sSQL = "SELECT DISTINCT GroupCode, GroupName FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode NOT IN (SELECT DISTINCT GroupCode FROM M_UserGroup_Access WITH (NOLOCK))"
                dsTemp.Dispose()
                dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iErrorCount = iErrorCount + 1
                            End If
                        End With
                    End If
                End With
            End If

            If iErrorCount = 0 Then
                Call gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                gf_Validate = False
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

#End Region

#Region "Public Function/ Sub"
    ''' <summary>
    ''' A login with Fin_UserGroupCode 1 or 2 gets Show All forced on and locked, and the
    ''' clear-import-setting button enabled. Every other login leaves sUserGroupId as "". With no
    ''' ORDER BY, the query does not fix which code is taken when the login has both.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sLoginId As String, ByRef chkShowAll As CheckBox, ByRef btnClearImpSetting As Button, ByRef sUserGroupId As String) As Boolean
        Try
            Dim dsTemp As DataSet
            Dim sSQL As String

            dsTemp = New DataSet

            ' Defaults are set before the query runs. A login outside groups 1 and 2, an empty
            ' result or a query that throws therefore all leave Show All editable, the clear
            ' button disabled and sUserGroupId blank.
            chkShowAll.Enabled = True
            btnClearImpSetting.Enabled = False
            sUserGroupId = ""

            ' The IN (1,2) filter means that any returned row on its own marks the privileged
            ' case. DISTINCT keeps the result to at most two rows.
            sSQL = "SELECT DISTINCT Fin_UserGroupCode FROM M_UserGroup_Access WITH (NOLOCK) WHERE LoginId = '" + Replace(sLoginId, "'", "''") + "' AND Fin_UserGroupCode IN (1,2)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sUserGroupId = CStr(.Rows(0).Item("Fin_UserGroupCode"))
                            chkShowAll.Enabled = False
                            chkShowAll.Checked = True
                            btnClearImpSetting.Enabled = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the group grid on each call: it clears the columns, binds the chosen query, sets
    ''' headers and widths, and appends a Select button column last. The access-limited query
    ''' filters on the global gLoginId.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCoSelection As DataGridView, ByRef sLoginId As String, ByRef chkShowAll As CheckBox, ByRef sUserGroupId As String) As Boolean
        Try
            Dim dsTemp As DataSet
            Dim sSQL As String
            Dim objButtonColumn As DataGridViewButtonColumn
            Dim sSQL2 As String

            sSQL2 = ""

            ' Clearing first stops a second call from keeping the earlier Select column alongside
            ' the newly generated data columns and adding another.
            dgvCoSelection.Columns.Clear()

            sSQL = "SELECT DISTINCT A.GroupCode, GroupName " & _
                   "FROM M_GroupProfile A WITH (NOLOCK) " & _
                   "INNER JOIN M_UserGroup_Access B WITH (NOLOCK) ON " & _
                   "     A.GroupCode=B.GroupCode " & _
                   "WHERE B.LoginId='" & Replace(gLoginId, "'", "''") & "' " & _
                   "ORDER BY GroupName"
            ' Unchecked: only groups this login has access to. Checked: every group that has at
            ' least one access row; access is checked again when a group is chosen. Logins in
            ' group 1 or 2 always get the second list, because Show All is forced on for them.
            If Not (chkShowAll.Checked) Then
                sSQL2 = sSQL
            Else
                sSQL2 = "SELECT DISTINCT GroupCode, GroupName FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode IN (SELECT DISTINCT GroupCode FROM M_UserGroup_Access WITH (NOLOCK)) ORDER BY GroupName"
            End If

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL2)
            ' Tables(0) is bound directly, so a result with no table throws and ends in the Catch.
            ' The GroupCode and GroupName columns used below exist only because the grid generates
            ' its columns from this bound table.
            dgvCoSelection.DataSource = dsTemp.Tables(0)
            dgvCoSelection.Refresh()

            objButtonColumn = New DataGridViewButtonColumn

            With objButtonColumn
                .HeaderText = "Select"
                .Text = "Select"
                .UseColumnTextForButtonValue = True
                ' UseColumnTextForButtonValue makes every button show "Select", whatever the bound
                ' GroupName holds.
                .DataPropertyName = "GroupName"
            End With

            With dgvCoSelection
                .Columns("GroupCode").HeaderText = "Group File ID"
                .Columns("GroupName").HeaderText = "Group File Name"
                .Columns("GroupCode").Width = 100
                .Columns("GroupName").Width = 380

                ' Because it is added after binding, the button column sits to the right of the
                ' two data columns.
                .Columns.Add(objButtonColumn)
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Makes sCompanyId the current group. It reads the group's M_GroupProfile row into globals,
    ''' reads this login's user-group code for that group (also returned through GroupId), and
    ''' records the group against the activation key in M_SystemNetwork. It then reloads the local
    ''' save-form data through clsData and stores gServer_Standalone as ServerStandalone.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sCompanyId As String, ByRef GroupId As Integer, ByRef gServer_Standalone As Integer) As Boolean
        Try
            Dim sSQL As String
            Dim dsTemp As DataSet
            Dim drCompany As DataRow
            Dim drGroup As DataRow
            Dim sUpdateQuery As String
            Dim sLoginKey As String

            sSQL = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode= '" & Replace(sCompanyId, "'", "''") & "' "
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            'Get Information when Company was select
            If dsTemp.Tables(0).Rows.Count > 0 Then
                drCompany = dsTemp.Tables(0).Rows(0)
                gCompanyCode = sCompanyId
                ' CInt throws on a non-numeric code, which skips everything after it, including
                ' the M_SystemNetwork update.
                clsData.GroupId = CInt(sCompanyId)
                gCompanyName = CStr(drCompany.Item("GroupName"))

                'For LocationAssets and CustomerAssets
                BusinessSegment = CBool(drCompany.Item("IndustrySegment"))
                LocationAssets = CBool(drCompany.Item("CountryLocationSegment"))
                LocationCustomer = CBool(drCompany.Item("CountryCustomerSegment"))

                CurrentPLPreAcq = clsExtended.IsDBStrNull(drCompany.Item("CurrentPLPreAcq"))
                globalModule.gRetainedEarning = CStr(drCompany.Item("RetainEarning"))
                globalModule.gCurrentPL = CStr(drCompany.Item("CurrentPL"))
                globalModule.gExDiff = CStr(drCompany.Item("ExDifference"))
                globalModule.gDispRealised = CStr(drCompany.Item("DisposalRealised"))
                gInvAssociate = CStr(drCompany.Item("AssociateDebit"))
                gSharePLAssociate = CStr(drCompany.Item("AssociateCredit"))
                gMiscAcc = CStr(drCompany.Item("MiscAcc"))
                gTaxOfAssociate = CStr(drCompany.Item("TaxOfAssociates"))

                ' A value of -1 (VB's numeric True) selects the type. Trans_Year is tested first,
                ' so when both fields read -1 the type is "Year"; when only the quarter field does
                ' it is "Quarter"; when neither does it is "Period".
                If clsExtended.IsDBNumberNull(drCompany.Item("Trans_Year")) = -1 Then
                    gTransactionYearType = "Year"
                ElseIf clsExtended.IsDBNumberNull(drCompany.Item("Trans_Quarter")) = -1 Then
                    gTransactionYearType = "Quarter"
                Else
                    gTransactionYearType = "Period"
                End If
                TransactionYearType = gTransactionYearType

                ' The cash-flow type follows the same Year, then Quarter, then Period order,
                ' comparing the columns directly with True.
                If drCompany.Item("CashFlow_Year") = True Then
                    gTransactionCashFlowYearType = "Year"
                ElseIf drCompany.Item("CashFlow_Quater") = True Then
                    gTransactionCashFlowYearType = "Quarter"
                Else
                    gTransactionCashFlowYearType = "Period"
                End If
                CashFlowTransactionYearType = gTransactionCashFlowYearType
            End If

            dsTemp.Dispose()

            ' When no access row exists for this login and group, gGroupId, UserGroupId and the
            ' ByRef GroupId keep their prior values, and the network update below still runs.
            sSQL = "SELECT Fin_UserGroupCode FROM M_UserGroup_Access WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' and LoginId='" & Replace(gLoginId, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            If dsTemp.Tables(0).Rows.Count > 0 Then
                drGroup = dsTemp.Tables(0).Rows(0)
                gGroupId = CStr(drGroup.Item("Fin_UserGroupCode"))
                UserGroupId = CInt(gGroupId)
                GroupId = CInt(gGroupId)
                clsData.GroupId = CInt(gCompanyCode)
            End If

            sLoginKey = gActivationKey
            sLoginKey = sLoginKey.Replace("'", "''")
            ' Points the M_SystemNetwork row keyed by the current activation key at the chosen
            ' group. The key's quotes are doubled in the same way as the other literals.
            sUpdateQuery = "UPDATE M_SystemNetwork SET GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' WHERE LogInKey='" & sLoginKey & "'"
            clsConnection.gf_ExecuteDataset(sUpdateQuery)

            Call clsData.gf_LoadLocalSaveFormDS()
            ServerStandalone = gServer_Standalone

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when an access row links the login to the group, and also when the query yields
    ''' no table at all. With no matching row, it shows the "GroupFilePrivilege" message and returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateAccess(ByRef sLoginId As String, ByRef sCompanyID As String) As Boolean

        Try
            Dim dsTemp As DataSet
            Dim sSQL As String
            gf_ValidateAccess = True
            dsTemp = New DataSet

            sSQL = "SELECT * FROM M_UserGroup_Access WITH (NOLOCK) WHERE LoginId = '" & Replace(sLoginId, "'", "''") & "' AND GroupCode = '" & Replace(sCompanyID, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("GroupFilePrivilege", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rejects a group currently named in M_SystemSetting as the backup, delete or profile-update
    ''' target, checked in that order. The first match shows its message and returns False without
    ''' running the remaining queries. For example, a Fin_BackUp_GroupCode of 12 with sCompanyID
    ''' "12" stops at the first check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCompanyID As String) As Boolean
        Try
            gf_Validate = True

            Dim dsTemp As DataSet
            Dim sSQL As String
            ' Each marker defaults to "0", and ISNULL turns a NULL column into 0 as well. A
            ' missing setting row or an unset column can therefore match only a sCompanyID of "0".
            Dim sBackup As String = "0"
            Dim sDelete As String = "0"
            Dim sUpdate As String = "0"
            dsTemp = New DataSet

            'Check Backup
            sSQL = "SELECT ISNULL(Fin_BackUp_GroupCode,0) FROM M_SystemSetting WITH (NOLOCK)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sBackup = CStr(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With

            ' The comparison is between strings, so the column's CStr form must spell the id
            ' exactly as sCompanyID does.
            If sBackup = sCompanyID Then
                gclsError.gf_ErrorHandler("BackUpDetectedErr", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Return False
            End If

            'Check Delete
            sSQL = "SELECT ISNULL(Fin_Delete_GroupCode,0) FROM M_SystemSetting WITH (NOLOCK)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDelete = CStr(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With

            If sDelete = sCompanyID Then
                gclsError.gf_ErrorHandler("DeleteDetectedErr", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Return False
            End If

            'Check Update Group Profile
            sSQL = "SELECT ISNULL(Fin_UpdateGrpProfile_GroupCode,0) FROM M_SystemSetting WITH (NOLOCK)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sUpdate = CStr(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With

            If sUpdate = sCompanyID Then
                gclsError.gf_ErrorHandler("UpGrpProfileDetectedErr", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

End Class
