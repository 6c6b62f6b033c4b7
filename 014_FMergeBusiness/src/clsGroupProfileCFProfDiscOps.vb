' Keeps the current group's list of level-four accounts in a two-column grid. The grid is loaded
' from the saved list, edited through lookups, checked, and saved back. Both cells of a row show
' the account code and the description, and each cell's Tag holds the account's Fin_COA_Code.
' Validation and saving read only column 0's Tag, so each edit has to leave that Tag set. Every
' query and insert uses gCompanyCode as the group key.
Imports System.Data.SqlClient
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry

''' <summary>
''' Screen logic for the group's accounts that carry the profit of discontinued operations in the
''' cash flow (M_GroupProfile_CFProfDiscOps): one row per level-four account, picked by its code
''' (column 0) or its description (column 1).
''' </summary>
Public Class clsGroupProfileCFProfDiscOps
    Inherits clsData

    ''' <summary>
    ''' These parameterless overrides have empty bodies, so in VB the Boolean ones return False, and
    ''' gf_RetrieveRecord returns Nothing; the overloads below do the work.
    ''' </summary>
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
    ''' Shows the group name and lists the accounts saved for the group.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtGroupName As DrateTix.FMerge_TextBox, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_IntializeForm = True
            ' The group name is looked up by gCompanyCode and the box is disabled, so it is shown
            ' but cannot be edited here.
            txtGroupName.Text = New clsGroupProfile().gf_RetrieveRecord(CStr(gCompanyCode))
            txtGroupName.Enabled = False

            With dgvDetails
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New LookupColumn)
                .Columns(0).HeaderText = "Accounts Code"
                ' Both columns carry the same Tag, which gf_DatagridLookupColumn passes to
                ' AddLookupData as the column's lookup key.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 9
                .Columns.Insert(1, New LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "Description"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
            End With

            Dim sParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            sParamGroupCode.Value = CStr(gCompanyCode)
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Fin_COA_Code, B.COA_Code, B.Description FROM M_GroupProfile_CFProfDiscOps A WITH (NOLOCK) " & _
                "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                "WHERE A.GroupCode = @GroupCode ORDER BY B.COA_Code", sParamGroupCode)
            ' With no result table, the grid stays empty after the clear above.
            If ds.Tables.Count > 0 Then
                For Each row As DataRow In ds.Tables(0).Rows
                    Dim i As Integer = dgvDetails.Rows.Add()
                    dgvDetails.Item(0, i).Value = IsDBStrNull(row("COA_Code"))
                    ' Both cells of the row get the same Fin_COA_Code Tag, so either column
                    ' identifies the account.
                    dgvDetails.Item(0, i).Tag = IsDBStrNull(row("Fin_COA_Code"))
                    dgvDetails.Item(1, i).Value = IsDBStrNull(row("Description"))
                    dgvDetails.Item(1, i).Tag = IsDBStrNull(row("Fin_COA_Code"))
                Next
            End If
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points the clicked account column at the group's level-four accounts.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                Case 0, 1
                    ' Columns 0 and 1 both list the group's level-four accounts, showing COA_Code
                    ' for column 0 and Description for column 1; any other column gets no lookup.
                    dgvDetails.AddLookupData(dgvDetails.Columns(intClickColumn).Tag, strConnection, _
                                             "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK)", _
                                             "WHERE GroupCode = '" & gCompanyCode & "'", _
                                             If(intClickColumn = 0, "COA_Code", "Description"), "", "ObreRix", "M_COA_LevelFour", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the other column of the row from the account just chosen.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iColIndex As Integer)
        Try
            With dgvDetails
                ' Runs only when the first selected cell has a non-empty Tag.
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    ' Only the first row of the first result table is read; if no row comes back,
                    ' the indexing throws and control goes to the Catch.
                    Dim ds As DataSet = New clsCOA_LevelFour().gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")
                    Dim iRow As Integer = .SelectedCells(0).RowIndex
                    ' iColIndex names the edited column, and the other cell is filled with both
                    ' its display value and its Tag. This keeps column 0's Tag matching the chosen
                    ' account when the user picks by description.
                    Select Case iColIndex
                        Case 0
                            .Item(1, iRow).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString
                            .Item(1, iRow).Value = ds.Tables(0).Rows(0)("Description").ToString
                        Case 1
                            .Item(0, iRow).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString
                            .Item(0, iRow).Value = ds.Tables(0).Rows(0)("COA_Code").ToString
                    End Select
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Every row given must name an account, and no account may be listed twice.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            Dim seen As New List(Of String)
            For Each row As DataGridViewRow In dgvDetails.Rows
                ' The grid's blank new row is skipped, so a grid with no rows passes validation.
                If row.IsNewRow Then Continue For
                Dim sFinCOACode As String = IsDBStrNull(row.Cells(0).Tag)
                If sFinCOACode = "" Then
                    row.Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                    Return False
                End If
                ' Duplicates are compared by Fin_COA_Code text. For example, with rows tagged
                ' "12", "15", "12", the third row's column 0 cell gets the error and checking
                ' stops there.
                If seen.Contains(sFinCOACode) Then
                    row.Cells(0).ErrorText = resourcesError.GetString("DuplicateRecord")
                    Return False
                End If
                seen.Add(sFinCOACode)
            Next
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the group's accounts by those of the grid, with an audit entry, in one transaction.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            ' The audit entry is written inside the same transaction, so a failed audit insert
            ' rolls back before anything is deleted.
            gf_BeginTrans()
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", "", "", "", "Update", True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If
            Dim sParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            sParamGroupCode.Value = CStr(gCompanyCode)
            ' Every saved row for the group is deleted and the grid rows are reinserted, so a row
            ' removed from the grid disappears on save. Because this happens within one
            ' transaction, a failure restores the previous list.
            gf_ExecuteStoredProcedure(True, CommandType.Text, "DELETE FROM M_GroupProfile_CFProfDiscOps WHERE GroupCode = @GroupCode", sParamGroupCode)
            Dim lparaGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lparaFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            For Each row As DataGridViewRow In dgvDetails.Rows
                ' Rows without a column 0 Tag are skipped here without error; gf_Validate is what
                ' reports them.
                If row.IsNewRow OrElse IsDBStrNull(row.Cells(0).Tag) = "" Then Continue For
                lparaGroupCode.Value = gCompanyCode
                ' The same two parameter objects serve every row, and only their values change per
                ' insert.
                lparaFin_COA_Code.Value = row.Cells(0).Tag
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_GroupProfile_CFProfDiscOps_Insert", lparaGroupCode, lparaFin_COA_Code)
            Next
            gf_CommitTrans()
        Catch ex As Exception
            gf_SaveRecord = False
            ' Any exception during the delete or inserts rolls back the whole transaction, so the
            ' group keeps its earlier accounts.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
