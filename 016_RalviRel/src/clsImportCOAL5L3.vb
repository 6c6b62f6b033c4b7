' Backs an import screen that loads level-5 chart-of-account rows from the COA$ sheet of an Excel
' file into a grid. It matches each row's level-3 code and description against M_COA_LevelThree,
' then saves the matched rows for the chosen entity through stored procedures.
' gf_IntializeFromatExcelForm must run first, because it builds the six grid columns that gf_Load,
' gf_Validate and gf_SaveRecordFromatExcel address by index or name. gf_Load puts the matched
' level-3 key in the Tag of cell 2, and that Tag is what saving checks to decide whether a row is
' inserted. The Status text written by loading and saving is what validation reads before the next
' save.
Imports FMergeBusiness

Public Class clsImportCOAL5L3
    Inherits clsData

    ''' <summary>
    ''' The base-class overrides have empty bodies, so each returns its type's default value (False
    ''' or Nothing); the form's work goes through the overload and the public methods below.
    ''' </summary>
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
    ''' This Function is used validate user entry          
    ''' </summary>    
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                Optional ByRef Load As Integer = 0) As Boolean

        ' Load selects the check: 0 runs before saving, 1 checks only the import path, and 2 runs
        ' before deleting an entity's stored rows; any other value clears the provider and returns
        ' True.
        Try
            gf_Validate = True

            ' Clearing first removes marks from an earlier call, so only this call's failures stay
            ' flagged.
            ErrorProvider.Clear()

            If Load = 0 Then

                If cboEntity.Text = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If

            With dgExcel

                ' With no grid rows the provider flags the grid and the result becomes False, but
                ' the function does not exit here; the later checks do not apply to mode 0, so
                ' False is returned.
                If .Rows.Count > 0 Then
                        Dim intCount As Integer

                        For intCount = 0 To .Rows.Count - 1
                            ' Rows whose Status was never set, or that a save marked Completed,
                            ' pass. The first row carrying Missing Level 3 or Incorrect Level 3
                            ' from gf_Load triggers one OK/Cancel prompt for the whole grid and
                            ' the loop stops, so OK keeps True and Cancel returns False. Example:
                            ' statuses "", "Completed", "Missing Level 3", "Incorrect Level 3"
                            ' prompt once, at the third row.
                            If .Rows(intCount).Cells("Status").Value <> "" And .Rows(intCount).Cells("Status").Value <> "Completed" Then
                                Dim strResult As DialogResult = gclsError.gf_ErrorHandler("Missing Level 3 or Incorrect Level 3," & vbCrLf & "Are you sure to save?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)
                                If strResult = DialogResult.OK Then
                                    gf_Validate = True
                                Else
                                    gf_Validate = False
                                End If
                                Exit For
                            End If
                        Next

                    Else
                        ErrorProvider.SetError(dgExcel, "No data to save.")
                        gf_Validate = False
                    End If

                End With
            End If

            '---For delete 
            If Load = 1 Then

                ' Mode 1 ignores the entity and the grid and fails only on an empty path.
                If txtImportLocation.Text = "" Then
                    ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("SelectFile"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            If Load = 2 Then
              
                If cboEntity.Text = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                Else

                    '*******************************************************
                    'Checking records if its already exist
                    '*******************************************************
                    Dim dsChecking As DataSet
                    Dim strSql As String
                    ' The check passes only if rows for this group and entity exist in
                    ' Trx_COAImport_L5L3, so a delete with nothing stored is refused with a
                    ' message; single quotes in the entity code are doubled.
                    strSql = "SELECT * FROM Trx_COAImport_L5L3 WHERE GroupCode='" & GroupId & "' AND EntityCode='" & _
                              Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"

                    dsChecking = clsConnection.gf_ExecuteDataset(strSql)

                    With dsChecking.Tables(0)
                        If .Rows.Count = 0 Then
                            ErrorProvider.SetError(cboEntity, "No data to delete.")
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                    '*******************************************************
                End If

            End If
   
        Catch ex As Exception
            ' Any exception, including a failed query, is reported and turns the result into
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Resets the grid to the six read-only columns of the import layout and points the entity
    ''' lookup at the current group's entities; it must run before gf_Load, which appends rows
    ''' without clearing the grid.
    ''' </summary>
    Public Function gf_IntializeFromatExcelForm(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Try
            'FOR EXCEL FORMAT
            With dgExcel

                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "L5 Code"
                .Columns(0).Name = "L5Code"
                ' Each width is the header length times a fixed factor, for example "L5 Code" is 7
                ' characters times 45, giving 315, and "Status" is 6 times 15, giving 90.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 45
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "L5 Description"
                .Columns(1).Name = "L5Description"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 42
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "L3 Code"
                .Columns(2).Name = "L3Code"
                ' The column Tag names the key field; the per-row key value itself is stored in
                ' the cell Tag by gf_Load.
                .Columns(2).Tag = "Fin_COA_LevelThree_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 35
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "L3 Description"
                .Columns(3).Name = "L3Description"
                .Columns(3).Tag = "Fin_COA_LevelThree_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 23
                .Columns(3).ReadOnly = True

                ' Progress and Status are found by name during validation and saving, while
                ' gf_Load writes Status by index 5 and L-columns by indexes 0 to 3, so this column
                ' order must stay fixed.
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(4).HeaderText = "Progress"
                .Columns(4).Name = "Progress"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "Status"
                .Columns(5).Name = "Status"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 15
                .Columns(5).ReadOnly = True

            End With

            'FOR Entity for Deleting
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' The lookup lists only entities of the current group, sorted by description, and
                ' returns the Description; the other methods read its Fin_Entity_Main_Code through
                ' cboEntity.Text(...).
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads the COA$ sheet of the file at txtLocation and appends one grid row per sheet row with
    ''' a non-empty first column; sheet columns 0 to 3 are taken as L5 code, L5 description, L3 code
    ''' and L3 description.
    ''' </summary>
    Public Function gf_Load(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                             ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            Dim dsTempImport As New DataSet

            ' A False result shows the InvalidIncorrectFile message and leaves the grid as it was.
            If clsExtended.ExcelConnection(txtLocation.Text, dsTempImport, "COA$", True) = True Then

                With dsTempImport.Tables(0)
                    If .Rows.Count > 0 Then

                        For intCount As Integer = 0 To .Rows.Count - 1

                            Dim strSql As String
                            Dim dsResult As DataSet

                            ' Sheet rows with an empty L5 code are skipped and add no grid row.
                            If clsExtended.IsDBStrNull(.Rows(intCount).Item(0).ToString.Replace("'", "''")) <> "" Then

                                dgExcel.Rows.Add()

                                ' The database lookup runs only when both L3 code and L3
                                ' description are filled; if either is empty the row is marked
                                ' Missing Level 3 in yellow without a query.
                                If clsExtended.IsDBStrNull(.Rows(intCount).Item(2).ToString.Replace("'", "''")) <> "" And clsExtended.IsDBStrNull(.Rows(intCount).Item(3).ToString.Replace("'", "''")) <> "" Then

                                    'Checker
                                    'Checking if level 3 existing or not
                                    strSql = "SELECT  Fin_COA_LevelThree_Code FROM M_COA_LevelThree  WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND COA_LevelThree_Code='" & clsExtended.IsDBStrNull(.Rows(intCount).Item(2).ToString.Replace("'", "''")) & _
                                             "' AND Description='" & clsExtended.IsDBStrNull(.Rows(intCount).Item(3).ToString.Replace("'", "''")) & "'"

                                    dsResult = clsConnection.gf_ExecuteDataset(strSql)

                                    ' A match needs the same group, code and description; the
                                    ' first match's Fin_COA_LevelThree_Code becomes the Tag of
                                    ' cells 2 and 3, which marks the row as savable.
                                    If dsResult.Tables(0).Rows.Count > 0 Then

                                        'Valid Level 3 Importing
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(0).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(0).ToString)
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(1).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(1).ToString)
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(2).ToString)
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Tag = dsResult.Tables(0).Rows(0).Item("Fin_COA_LevelThree_Code")
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(3).ToString)
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(3).Tag = dsResult.Tables(0).Rows(0).Item("Fin_COA_LevelThree_Code")

                                    Else
                                        'Invalid Level 3 Importing
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(0).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(0).ToString)
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(1).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(1).ToString)
                                        ' Unmatched rows get an empty Tag and empty L3 cells, so
                                        ' saving skips them and validation prompts because of
                                        ' their Status. Example: a sheet row "A100", "Cash",
                                        ' "L3-01", "Petty" with no such code and description pair
                                        ' in M_COA_LevelThree turns red as Incorrect Level 3.
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Tag = ""
                                        dgExcel.Rows(dgExcel.RowCount - 1).Cells(5).Value = "Incorrect Level 3"
                                        dgExcel.Rows(dgExcel.RowCount - 1).DefaultCellStyle.BackColor = Color.Red

                                    End If
                                Else
                                    'Invalid Level 3 Importing
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(0).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(0).ToString)
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(1).Value = clsExtended.IsDBStrNull(.Rows(intCount).Item(1).ToString)
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(2).Tag = ""
                                    dgExcel.Rows(dgExcel.RowCount - 1).Cells(5).Value = "Missing Level 3"
                                    dgExcel.Rows(dgExcel.RowCount - 1).DefaultCellStyle.BackColor = Color.Yellow

                                End If

                            End If
                        Next
                    End If
                End With
                dgExcel.Refresh()
            Else
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If


        Catch ex As Exception
            ' Errors while reading or querying are reported; rows already appended before the
            ' failure stay in the grid.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes the grid for the chosen entity: one call to the delete procedure for the group and
    ''' entity, then one insert call per savable row, updating each row's Progress and Status as it
    ''' goes.
    ''' </summary>
    Public Function gf_SaveRecordFromatExcel(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, _
                                                   ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_SaveRecordFromatExcel = True

            'Delete All Record
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmSubGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmL5Code As New SqlClient.SqlParameter("@L5Code", SqlDbType.NVarChar, 100)
            Dim prmL5Desc As New SqlClient.SqlParameter("@L5Desc", SqlDbType.NVarChar, 100)
            Dim prmL3Code As New SqlClient.SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            Dim strProcedure As String = "Finproc_Trx_COAImport_L5L3Delete"

            prmGroupCode.Value = GroupId
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmLoginId.Value = LoginId

            ' The delete is called once, before any insert, with only the group and entity
            ' parameters; sub-group and login are filled above but used only by the inserts.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedure, prmGroupCode, prmEntityCode)

            'Insert All Record
            strProcedure = "Finproc_Trx_COAImport_L5L3Insert"

            With dgExcel
                If .Rows.Count > 0 Then
                    ' The same parameter objects serve every row; only L5 code, L5 description and
                    ' level-3 key change per row, while group, sub-group 0, entity and login stay
                    ' as set above.
                    For intCount As Integer = 0 To .Rows.Count - 1

                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells(0).Value) <> "" Then
                            ' Only rows that gf_Load matched carry a level-3 key in the Tag of
                            ' cell 2; rows marked Missing or Incorrect are skipped and keep their
                            ' Status.
                            If clsExtended.IsDBStrNull(.Rows(intCount).Cells(2).Tag) <> "" Then
                                dgExcel.Rows(intCount).Cells("Status").Value = "Processing..."
                                dgExcel.Rows(intCount).Cells("Progress").Value = 0
                                dgExcel.Rows(intCount).Cells("Status").Style.BackColor = Color.White
                                ' DoEvents lets the grid repaint between steps, so the user sees
                                ' 0, 50 and 100 percent and the Status change per row while the
                                ' loop runs on the UI thread.
                                Application.DoEvents()

                                prmL5Code.Value = .Rows(intCount).Cells(0).Value
                                prmL5Desc.Value = .Rows(intCount).Cells(1).Value
                                prmL3Code.Value = .Rows(intCount).Cells(2).Tag

                                dgExcel.Rows(intCount).Cells("Status").Value = "Processing..."
                                dgExcel.Rows(intCount).Cells("Progress").Value = 50
                                dgExcel.Rows(intCount).Cells("Status").Style.BackColor = Color.White
                                Application.DoEvents()

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedure, prmGroupCode, prmSubGroupCode, prmEntityCode, _
                                                                                                           prmL5Code, prmL5Desc, prmL3Code, prmLoginId)

                                ' Completed is the status gf_Validate accepts without prompting on
                                ' a later save.
                                dgExcel.Rows(intCount).Cells("Status").Value = "Completed"
                                dgExcel.Rows(intCount).Cells("Progress").Value = 100
                                dgExcel.Rows(intCount).Cells("Status").Style.BackColor = Color.White
                                Application.DoEvents()
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' On an exception the result is False with no message; rows before the failing one
            ' already show Completed, and later rows keep their earlier Status.
            gf_SaveRecordFromatExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Calls the same delete procedure used at the start of saving, for the current group and the
    ''' entity in the lookup; gf_Validate with Load 2 checks beforehand that stored rows exist.
    ''' </summary>
    Public Function gf_DeleteL5L3(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim strProcedure As String = "Finproc_Trx_COAImport_L5L3Delete"

            prmGroupCode.Value = GroupId
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedure, prmGroupCode, prmEntityCode)

            ' The result is set only after the call returns, so an exception leaves the default
            ' False and is not reported.
            gf_DeleteL5L3 = True
        Catch ex As Exception

        End Try
    End Function
End Class
