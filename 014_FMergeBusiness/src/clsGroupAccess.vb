' Edits one user group's rights per function in memory and writes them back as a whole. The group
' list comes from M_UserGroup_Main. Loading a group rebuilds dtblGroupAccess from its saved
' M_New_GroupAccess rows. Each menu shown in the grid reads its functions' rights from that table
' and adds an all-false row for any function not yet saved. Saving deletes every stored row of the
' chosen group and inserts each row of dtblGroupAccess, so the table must already hold the group's
' full set. gf_IntializeDataTable or gf_IntializeDataTableData has to run before
' gf_RetrieveRecord, because the field starts with no columns and the filter and positional adds
' there need them.
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' Screen logic for what each user group may do (M_New_GroupAccess): one row per function
''' (UserPrivilege_DetailCode) with its view, save, process and delete rights. dtblGroupAccess
''' holds the rights of the group on screen while they are edited; gf_SaveRecord writes them back.
''' </summary>
Public Class clsGroupAccess
    Inherits clsData

    ''' <summary>
    ''' Loading, menu display and saving all share this table. gf_IntializeDataTable replaces the
    ''' object, so a reference taken earlier keeps pointing at the old table.
    ''' </summary>
    Public dtblGroupAccess As New DataTable

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Lists the user groups the login may set rights for, in the summary and in cboGroup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboGroup As ComboBox) As Boolean
        Try
            ' Set first so that a run reaching the end reports True; only the Catch turns it to
            ' False.
            gf_IntializeForm = True
            Dim strSQL As String
            ' As in the user group screen: login 1 sees every group but 1, everyone else neither 1 nor 2.
            If gLoginId = 1 Then
                strSQL = "SELECT Fin_UserGroupCode, GroupName, Description FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode<>'1' ORDER BY Fin_UserGroupCode"
            Else
                strSQL = "SELECT Fin_UserGroupCode, GroupName, Description FROM M_UserGroup_Main WITH (NOLOCK) WHERE Fin_UserGroupCode NOT IN ('1', '2') ORDER BY Fin_UserGroupCode"
            End If
            ' Both queries are built from constants only, so no user value enters the SQL text.
            Dim ds As DataSet = gf_ExecuteDataset(strSQL)

            dgvSummary.dgvData.DataSource = ds.Tables(0)
            dgvSummary.dgvData.Columns("GroupName").HeaderText = "User Group Name"
            ' The column names hidden or renamed here must match those in the SELECT; a missing
            ' name throws and the form reports False.
            dgvSummary.dgvData.Columns("Fin_UserGroupCode").Visible = False

            ' A copy gives the combo its own table. Two controls bound to the same table on one
            ' form share a position, so picking a group in the combo would also move the summary
            ' grid.
            cboGroup.DataSource = ds.Tables(0).Copy()
            cboGroup.DisplayMember = "GroupName"
            cboGroup.ValueMember = "Fin_UserGroupCode"
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Shows, for the function selected in dgSubMenu, its description and the functions it
    ''' depends on (those of the same menu whose rights it grants).
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgSubMenu As DataGridView, ByRef dgDependency As DataGridView, ByRef lblRemark As Label, ByRef lblDependency As Label) As Boolean
        Try
            gf_IntializeForm = True
            ' With no selected cell, SelectedCells(0) throws, and the Catch turns that into False
            ' without reporting it.
            Dim row As DataGridViewRow = dgSubMenu.Rows(dgSubMenu.SelectedCells(0).RowIndex)
            lblRemark.Text = IsDBStrNull(row.Cells("Description").Value)
            dgDependency.Rows.Clear()
            ' Visibility is computed after the clear, from the grid's current row count; the grid
            ' follows the label.
            lblDependency.Visible = dgDependency.Rows.Count > 0
            dgDependency.Visible = lblDependency.Visible
        Catch ex As Exception
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Empties dtblGroupAccess, with the columns of M_New_GroupAccess.
    ''' </summary>
    Public Function gf_IntializeDataTable() As Boolean
        ' A new table discards every loaded or added row. The positional Rows.Add calls in
        ' gf_IntializeDataTableData and gf_RetrieveRecord rely on this column order: group,
        ' function, then view, save, process, delete.
        dtblGroupAccess = New DataTable("M_New_GroupAccess")
        With dtblGroupAccess.Columns
            .Add("Fin_UserGroupCode", GetType(String))
            .Add("UserPrivilege_DetailCode", GetType(String))
            .Add("GA_View", GetType(Boolean))
            .Add("GA_Save", GetType(Boolean))
            .Add("GA_Process", GetType(Boolean))
            .Add("GA_Delete", GetType(Boolean))
        End With
        Return True
    End Function

    ''' <summary>
    ''' Loads the saved rights of the user group sGroupID into dtblGroupAccess.
    ''' </summary>
    Public Function gf_IntializeDataTableData(ByVal sGroupID As Object) As Boolean
        Try
            ' Resetting first means a group with no saved rows leaves the table empty but with its
            ' columns, rather than keeping the previous group's rights.
            gf_IntializeDataTable()
            Dim sParamGroup As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            sParamGroup.Value = IsDBStrNull(sGroupID)
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT Fin_UserGroupCode, UserPrivilege_DetailCode, GA_View, GA_Save, GA_Process, GA_Delete " & _
                "FROM M_New_GroupAccess WITH (NOLOCK) WHERE Fin_UserGroupCode = @GroupCode", sParamGroup)
            ' Values go in by position, matching the column order of gf_IntializeDataTable;
            ' pf_Flag turns a NULL right into False.
            For Each row As DataRow In ds.Tables(0).Rows
                dtblGroupAccess.Rows.Add(IsDBStrNull(row("Fin_UserGroupCode")), IsDBStrNull(row("UserPrivilege_DetailCode")), _
                                         pf_Flag(row("GA_View")), pf_Flag(row("GA_Save")), pf_Flag(row("GA_Process")), pf_Flag(row("GA_Delete")))
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A NULL right counts as not granted. AndAlso stops CBool from ever seeing DBNull, which it
    ''' cannot convert. A stored 1 gives True and 0 gives False.
    ''' </summary>
    Private Shared Function pf_Flag(ByVal oValue As Object) As Boolean
        Return Not IsDBNull(oValue) AndAlso CBool(oValue)
    End Function

    ''' <summary>
    ''' Lists the functions of menu sMenu with the rights dtblGroupAccess holds for them.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sGroupID As String, ByRef dgSubMenu As DataGridView, ByRef sMenu As String) As Boolean
        Try
            gf_RetrieveRecord = True
            With dgSubMenu
                ' The grid is rebuilt on every call, so switching menus drops the previous menu's
                ' rows and columns.
                .Columns.Clear()
                .AllowUserToAddRows = False
                .Columns.Add("UserPrivilege_DetailCode", "Code")
                .Columns("UserPrivilege_DetailCode").Visible = False
                .Columns.Add("Description", "Function")
                .Columns("Description").ReadOnly = True
                For Each sName As String In New String() {"GA_View", "GA_Process", "GA_Save", "GA_Delete"}
                    ' Substring(3) strips the GA_ prefix, so GA_Process is headed Process. The
                    ' Rows.Add below fills these columns by position in this order: view, process,
                    ' save, delete.
                    .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = sName, .HeaderText = sName.Substring(3)})
                Next
            End With
            ' With no menu chosen, the grid keeps its columns with no rows and the call still
            ' reports True.
            If sMenu = "" Then Return True

            Dim sParamMenu As New SqlParameter("@SubCode", SqlDbType.NVarChar, 100)
            sParamMenu.Value = sMenu
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT UserPrivilege_DetailCode, Description FROM Sys_UserPrivilege_Detail WITH (NOLOCK) " & _
                "WHERE Fin_UserPrivilege_Sub_Code IN (SELECT Fin_UserPrivilege_Sub_Code FROM Sys_UserPrivilege_Sub WITH (NOLOCK) " & _
                "                                     WHERE UserPrivilege_SubCode = @SubCode) ORDER BY SortSeq", sParamMenu)
            For Each row As DataRow In ds.Tables(0).Rows
                Dim sCode As String = IsDBStrNull(row("UserPrivilege_DetailCode"))
                ' Quotes are doubled for the DataTable filter syntax, so code A'B becomes 'A''B'.
                ' The filter does not test the group column and relies on the table holding one
                ' group.
                Dim rights() As DataRow = dtblGroupAccess.Select("UserPrivilege_DetailCode='" & Replace(sCode, "'", "''") & "'")
                If rights.Length = 0 Then
                    ' A function without saved rights gets an all-false row in dtblGroupAccess.
                    ' Showing the same menu again then finds that row, and gf_SaveRecord writes it
                    ' as a row with no rights.
                    rights = New DataRow() {dtblGroupAccess.Rows.Add(sGroupID, sCode, False, False, False, False)}
                End If
                ' If the table holds several rows for one function, only the first is shown.
                dgSubMenu.Rows.Add(sCode, IsDBStrNull(row("Description")), rights(0)("GA_View"), rights(0)("GA_Process"), rights(0)("GA_Save"), rights(0)("GA_Delete"))
            Next
        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' True when the user's group may save group access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities() As Boolean
        Try
            ' Any failure in the check counts as no permission.
            Return gf_ValidateAllowSaveForm("GrpAccess", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the saved rights of the group chosen in cboGroup by dtblGroupAccess, with an
    ''' audit entry, in one transaction.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef cboGroup As ComboBox, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim sGroupID As String = IsDBStrNull(cboGroup.SelectedValue)
            ' With no group selected, the method returns False before any transaction is opened or
            ' audit written.
            If sGroupID = "" Then Return False
            gf_BeginTrans()
            ' The audit entry is written inside the transaction before any change, so a failed
            ' audit leaves the stored rights untouched.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", cboGroup.Text, "", "", "", "", "", "", "", "", "Update", True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If
            ' Delete then insert replaces the group's set wholesale: a function whose row is not
            ' in dtblGroupAccess loses its rights.
            gf_ExecuteStoredProcedure(True, CommandType.Text, "DELETE FROM M_New_GroupAccess WHERE Fin_UserGroupCode = @GroupCode", _
                                      New SqlParameter("@GroupCode", sGroupID))
            For Each row As DataRow In dtblGroupAccess.Rows
                ' Each row is stored under the combo's group code, not under the group code held
                ' in the row itself.
                gf_ExecuteStoredProcedure(True, CommandType.Text, _
                    "INSERT INTO M_New_GroupAccess (Fin_UserGroupCode, UserPrivilege_DetailCode, GA_View, GA_Save, GA_Process, GA_Delete) " & _
                    "VALUES (@GroupCode, @DetailCode, @View, @Save, @Process, @Delete)", _
                    New SqlParameter("@GroupCode", sGroupID), New SqlParameter("@DetailCode", IsDBStrNull(row("UserPrivilege_DetailCode"))), _
                    New SqlParameter("@View", pf_Flag(row("GA_View"))), New SqlParameter("@Save", pf_Flag(row("GA_Save"))), _
                    New SqlParameter("@Process", pf_Flag(row("GA_Process"))), New SqlParameter("@Delete", pf_Flag(row("GA_Delete"))))
            Next
            gf_CommitTrans()
        Catch ex As Exception
            gf_SaveRecord = False
            ' Any exception after the transaction starts rolls it back, so the delete is never
            ' kept without its inserts.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
