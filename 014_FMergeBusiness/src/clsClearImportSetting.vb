' Clears restore/import settings and group-file locks. One gf_IntializeForm overload enables the
' clear button only when M_SystemSetting.Fin_NumFormat holds a value. The other fills two grids:
' group profiles that no user group accesses, and lock entries taken from M_SystemSetting, each
' with a "Select" checkbox column. gf_ClearSetting then reads those grids by column name, deletes
' ticked profiles through a stored procedure, resets ticked locks to 0, passes tables with
' restore-like names to clsImport, and empties Fin_NumFormat. The grids must be filled by the
' second overload first, because gf_ClearSetting relies on their GroupCode, iType and Select
' columns.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Public Class clsClearImportSetting
    Inherits clsData
    ''' <summary>
    ''' clsImport instance, used only by gf_ClearSetting to process the list of restore tables.
    ''' </summary>
    Private pclsImport As New clsImport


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
    ''' The result is reported through blnLockRestoreSetting and the button's Enabled state; the
    ''' function's own return value is never assigned, so it returns False. The flag is set to False
    ''' before the query, so after a query error it stays False and the button keeps its previous
    ''' state.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef blnLockRestoreSetting As Boolean, ByRef btnClearImpSetting As Button) As Boolean
        Dim ds As DataSet
        Dim strSql As String
        Try
            ds = New DataSet
            blnLockRestoreSetting = False
            strSql = "SELECT Fin_NumFormat FROM M_SystemSetting WITH (NOLOCK)"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The flag becomes True only when a first row exists and its
                            ' Fin_NumFormat, as returned by IsDBStrNull, is not empty.
                            ' gf_ClearSetting empties this column, which disables the button on
                            ' the next load.
                            If clsExtended.IsDBStrNull(.Rows(0)("Fin_NumFormat")) <> "" Then
                                blnLockRestoreSetting = True
                            End If
                        End If
                    End With
                End If
            End With
            btnClearImpSetting.Enabled = blnLockRestoreSetting
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns True once both grids are bound and styled. Any error, such as a missing column name,
    ''' goes to gf_ErrorHandler and the function returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCoSelection As System.Windows.Forms.DataGridView, ByRef dgvCoSelectionB As System.Windows.Forms.DataGridView) As Boolean
        Dim ds As DataSet
        Dim strSql As String = ""
        Try
            With dgvCoSelection
                'setting column
                ds = New DataSet
                clsComFuc.ClearDgvBinding(dgvCoSelection)
                ' Lists only profiles whose GroupCode does not appear in M_UserGroup_Access; these
                ' are the rows gf_ClearSetting may delete.
                strSql = "SELECT DISTINCT GroupCode, GroupName FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode NOT IN (SELECT DISTINCT GroupCode FROM M_UserGroup_Access WITH (NOLOCK)) ORDER BY GroupName"
                ds = clsConnection.gf_ExecuteDataset(strSql)
                dgvCoSelection.DataSource = ds.Tables(0)
                dgvCoSelection.Refresh()
                With dgvCoSelection
                    .Columns.Item("GroupCode").HeaderText = "Group File ID"
                    .Columns.Item("GroupName").HeaderText = "Group File Name"
                    .Columns.Item("GroupCode").Width = 100
                    .Columns.Item("GroupCode").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    .Columns.Item("GroupName").Width = 380
                    .Columns.Item("GroupName").ReadOnly = True
                    ' Unbound checkbox column placed after the two bound columns and named
                    ' "Select" so gf_ClearSetting can find it by name. Its width is the header
                    ' length times 10, so 6 * 10 = 60.
                    .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                    .Columns.Item(2).HeaderText = "Select"
                    .Columns.Item(2).Width = Len(.Columns(2).HeaderText) * 10
                    .Columns.Item(2).Name = "Select"
                    .Columns.Item(2).ReadOnly = False
                End With
            End With

            With dgvCoSelectionB
                ds = New DataSet
                clsComFuc.ClearDgvBinding(dgvCoSelectionB)
                ' Each of the three lock columns with a non-zero code becomes one row, tagged by
                ' iType: 1 backup, 2 delete, 3 update profile. UNION ALL keeps repeats, so a group
                ' locked under two types shows twice. The LEFT JOIN keeps locks whose group has no
                ' profile, with an empty name.
                strSql = ";WITH tblTemp(GroupCode, iType) AS " & _
                            "    ( " & _
                            "        SELECT Fin_BackUp_GroupCode, 1 FROM M_SystemSetting WITH (NOLOCK) WHERE ISNULL(Fin_BackUp_GroupCode, 0) <> 0 " & _
                            "        UNION ALL " & _
                            "        SELECT Fin_Delete_GroupCode, 2 FROM M_SystemSetting WITH (NOLOCK) WHERE ISNULL(Fin_Delete_GroupCode, 0) <> 0 " & _
                            "        UNION ALL " & _
                            "        SELECT Fin_UpdateGrpProfile_GroupCode, 3 FROM M_SystemSetting WITH (NOLOCK) " & _
                            "        WHERE ISNULL(Fin_UpdateGrpProfile_GroupCode, 0) <> 0 " & _
                            "    ) " & _
                            "SELECT A.GroupCode, ISNULL(GroupName,'') AS GroupName, iType, " & _
                            "CASE WHEN iType = 1 THEN 'Backup Group File Lock' ELSE " & _
                            "       CASE WHEN iType = 2 THEN 'Delete Group File Lock' ELSE 'Update Group File Lock' END " & _
                            "END AS LockType " & _
                            "FROM tblTemp A LEFT JOIN M_GroupProfile B WITH (NOLOCK) ON A.GroupCode = B.GroupCode " & _
                            "ORDER BY ISNULL(GroupName,'')"
                ds.Dispose()
                ds = clsConnection.gf_ExecuteDataset(strSql)
                dgvCoSelectionB.DataSource = ds.Tables(0)
                dgvCoSelectionB.Refresh()
                With dgvCoSelectionB
                    'hidden column
                    .Columns.Item("iType").Visible = False
                    .Columns.Item("GroupCode").HeaderText = "Group File ID"
                    .Columns.Item("GroupName").HeaderText = "Group File Name"
                    .Columns.Item("LockType").HeaderText = "Lock Type"
                    .Columns.Item("GroupCode").Width = 100
                    .Columns.Item("GroupCode").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    .Columns.Item("GroupName").Width = 230
                    .Columns.Item("GroupName").ReadOnly = True
                    .Columns.Item("LockType").Width = 150
                    .Columns.Item("LockType").ReadOnly = True
                    ' Index 4 follows the four bound columns: GroupCode, GroupName, iType and
                    ' LockType.
                    .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                    .Columns.Item(4).HeaderText = "Select"
                    .Columns.Item(4).Width = Len(.Columns(4).HeaderText) * 10
                    .Columns.Item(4).Name = "Select"
                    .Columns.Item(4).ReadOnly = False
                End With
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns True unless an exception occurs; then it rolls back and returns False, and profile
    ''' deletions from earlier rows stay committed.
    ''' </summary>
    Public Function gf_ClearSetting(ByRef dgvCoSelection As FMerge_DataGridViewEntry, ByRef dgvCoSelectionB As FMerge_DataGridViewEntry) As Boolean
        Dim i As Integer
        Dim ds As DataSet
        Dim strSP As String
        Dim sqlParam As SqlParameter
        Dim strSql As String
        Try
            gf_ClearSetting = True
            strSP = "Finproc_M_GroupProfileDelete"
            strSql = ""
            'first grid. jst to remove from profile
            ds = New DataSet
            ' One parameter object is reused for every deletion; only its Value changes for each
            ' ticked row.
            sqlParam = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 100)
            With dgvCoSelection
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' An untouched checkbox cell has no value, and comparing that with True
                        ' under late binding gives False, so only ticked rows are processed.
                        If .Rows(i).Cells("Select").Value = True Then
                            'delete this item
                            clsConnection.gf_BeginTrans()
                            sqlParam.Value = .Rows(i).Cells("GroupCode").Value
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, New SqlParameter() {sqlParam})
                            clsConnection.gf_CommitTrans()
                        End If
                    Next
                End If
            End With
            With dgvCoSelectionB
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            'update false value
                            If .Rows(i).Cells("iType").Value = "1" Then
                                strSql = "UPDATE M_SystemSetting SET Fin_BackUp_GroupCode = 0"
                            End If
                            If .Rows(i).Cells("iType").Value = "2" Then
                                strSql = "UPDATE M_SystemSetting SET Fin_Delete_GroupCode = 0"
                            End If
                            If .Rows(i).Cells("iType").Value = "3" Then
                                strSql = "UPDATE M_SystemSetting SET Fin_UpdateGrpProfile_GroupCode = 0"
                            End If
                            clsConnection.gf_ExecuteDataset(strSql)

                        End If
                    Next
                End If
            End With
            ' Collects the sys.tables rows whose names contain "restore" or "Rsetore" and passes
            ' the whole result set to gf_DropData.
            strSql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name Like '%restore%' OR Name Like '%Rsetore%'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            pclsImport.gf_DropData(ds)
            ' The first gf_IntializeForm overload reads Fin_NumFormat, so after this update the
            ' clear button loads disabled.
            strSql = "UPDATE M_SystemSetting SET Fin_NumFormat = ''"
            clsConnection.gf_ExecuteDataset(strSql)
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gf_ClearSetting = False
        End Try
    End Function
End Class
