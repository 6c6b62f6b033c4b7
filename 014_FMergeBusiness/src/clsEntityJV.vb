' Rebuilds a DataGridView's columns from scratch and seeds its rows from M_Entity_Main for the
' current company, leaving the per-row values blank.
Imports DrateTix.FMerge_DataGridViewEntry

Partial Public Class clsEntity

    ''' <summary>
    ''' Lays out the joint-venture format grid, one row per entity of the group with its file name
    ''' and rounding-difference account, for gf_RetrieveRecordJV to fill from the saved format.
    ''' </summary>
    Private Function gf_IntializeJVForm(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                        ByRef cboDescription As DrateTix.FMerge_LookUp, ByVal iFirstRow As Integer) As Boolean
        Try
            gf_IntializeJVForm = True
            With dgvDetail
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("Fin_Entity_Main_Code", "Fin_Entity_Main_Code")
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns.Add("Description", "Entity")
                .Columns("Description").ReadOnly = True
                .Columns.Add("Percentage", "Percentage")
                .Columns("Percentage").ReadOnly = True
                .Columns.Add("FileName", "File Name")
                ' Inserting at Columns.Count appends the lookup column last, which is why the next
                ' lines address it as Count - 1.
                .Columns.Insert(.Columns.Count, New LookupColumn)
                .Columns(.Columns.Count - 1).Name = "RoundDiffCode"
                .Columns(.Columns.Count - 1).HeaderText = "Rounding Difference Account"
                .Columns(.Columns.Count - 1).Tag = "Fin_COA_Code"
            End With

            ' Entities are selected by the current company code, passed as a parameter, and
            ' ordered by description; a group with no entities leaves a grid with columns only and
            ' still returns True.
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode ORDER BY Description", _
                New SqlClient.SqlParameter("@GroupCode", CStr(gCompanyCode)))
            For Each row As DataRow In ds.Tables(0).Rows
                ' Values follow the column order; percentage, file name and rounding account start
                ' empty.
                dgvDetail.Rows.Add(row("Fin_Entity_Main_Code"), row("Description"), "", "", "")
            Next
        Catch ex As Exception
            ' On any failure the message is shown and False is returned, and the grid may be left
            ' partly built.
            gf_IntializeJVForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
