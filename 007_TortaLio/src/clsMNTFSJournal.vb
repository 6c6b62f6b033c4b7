' Maintains NTFS journal rules, each made of a code, a description, one notes template and detail
' lines that pair a template cell with a level-four chart-of-accounts entry. The form-facing
' methods load the rule list and configure lookups, fill the detail grid either from a saved rule
' or from a stored procedure over a chosen column and row range, and resolve a chosen cell or
' account into its partner columns. In the detail grid a cell's Tag holds the database key and its
' Value holds the text shown, and validation, duplicate checks and saving read only the Tags.
' Saving runs in one transaction: the main row is inserted, or updated after the delete procedure
' runs for it; then an audit entry and then one detail insert per complete row are written, and
' any failure rolls all of it back. Other methods pick detail columns by the index given in the
' grid initializer, so that column order is fixed.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Holds no per-rule state apart from the level-four helper; every method reads and writes the form
''' controls passed to it, and the group, login and user-group identifiers come from clsData.
''' </summary>
Public Class clsMNTFSJournal
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc to fetch an account's code and description from its
    ''' Fin_COA_Code key; it is created once in the constructor and reused for every lookup.
    ''' </summary>
    Private pclsCOALevelFour As clsCOA_LevelFour

    Sub New()
        MyBase.New()
        ' The helper must exist before any account column is resolved; otherwise resolving columns
        ' 4 or 5 would throw, and the handler would empty the edited cell.
        pclsCOALevelFour = New clsCOA_LevelFour
    End Sub

#Region "Properties/Methods/Function"
    ''' <summary>
    ''' The parameterless overrides only satisfy clsData and are not called in this class; the
    ''' Boolean ones return their default False and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        ' Nothing to implemented, using the custom gf_DeleteRecord
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        ' Nothing to implemented, using the custom gf_IntializeForm
    End Function

    Public Overrides Function gf_RetrieveRecord() As Data.DataSet
        ' Nothing to implemented, using the custom gf_RetrieveRecord
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        ' Nothing to implemented, using the custom gf_SaveRecord
    End Function

    Public Overrides Function gf_Validate() As Boolean
        ' Nothing to implemented, using the custom gf_Validate
    End Function

    ''' <summary>
    ''' Fills the summary grid with every journal rule of the current group, joined to its template
    ''' so the template code and description appear beside each rule, ordered by rule code. Because
    ''' the join is inner, a rule whose template row is absent is not listed. It then points the
    ''' template lookup at the group's templates; the lookup displays Notes_Main_Description, while
    ''' the template key is read elsewhere through cboTemplate.Text("Fin_Notes_Code").
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboTemplate As FMerge_LookUp) As Boolean
        Dim strSQLQuerry As String
        Dim dsData As DataSet
        Try
            ' NOLOCK reads do not wait on locks held by other transactions, such as an open save,
            ' so the list can include rows that are not yet committed.
            strSQLQuerry = "SELECT Fin_Notes_MJournalCode, NTFS_M_JournalCode, NTFS_M_JournalDescription, A.Fin_Notes_Code, Notes_Main_Code, " & _
                             "       Notes_Main_Description " & _
                             "FROM M_NotesV2_Journal_Setup_Main A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                             "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                             "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                             "ORDER BY NTFS_M_JournalCode"
            ' Table 0 becomes the grid's data source directly, so the column names used for hiding
            ' and headers below must match this SELECT list, or the lookup by name throws and the
            ' handler reports it.
            dsData = clsConnection.gf_ExecuteDataset(strSQLQuerry)

            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' The surrogate keys stay in the bound data but are hidden from view.
                .Columns("Fin_Notes_MJournalCode").Visible = False
                .Columns("Fin_Notes_Code").Visible = False

                .Columns("NTFS_M_JournalCode").HeaderText = "Journal Rule Code"
                .Columns("NTFS_M_JournalDescription").HeaderText = "Journal Rule Description"
                .Columns("Notes_Main_Code").HeaderText = "NTFS Template Code"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
            End With

            ' No rows are loaded here; the lookup is only given its connection, query, group
            ' filter, order and the field it returns.
            With cboTemplate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description " & _
                             "FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing: rows and columns are cleared, then six columns are
    ''' inserted at fixed positions. gf_DatagridLookupColumnTB and gf_GetChartOfAccDesc address
    ''' columns by index (0 and 1 hidden keys, 2 and 3 the cell pair, 4 and 5 the account pair), so
    ''' changing these positions would wire lookups to the wrong columns. Each column's Tag names
    ''' the key field that its cells carry in their own Tag, and both members of a pair share one
    ''' Tag.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetail As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvDetail
                .Rows.Clear()
                .Columns.Clear()
                ' Columns 0 and 1 carry the sub-transaction and sub-category keys of the chosen
                ' cell; they are filled when a cell is resolved and read back when the details are
                ' saved.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_Notes_SubTranx_Code"
                .Columns(0).Name = "Fin_Notes_SubTranx_Code"
                .Columns(0).Tag = "Fin_Notes_SubTranx_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Fin_Notes_SubCategory_Code"
                .Columns(1).Name = "Fin_Notes_SubCategory_Code"
                .Columns(1).Tag = "Fin_Notes_SubCategory_Code"
                .Columns(1).Visible = False

                ' Width is header length times a factor: "Cell" has 4 characters times 8, giving
                ' 32; "Cell Description" below has 16 times 35, giving 560.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Cell"
                .Columns(2).Name = "Cell"
                .Columns(2).Tag = "Fin_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 8

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cell Description"
                .Columns(3).Name = "CellDescription"
                .Columns(3).Tag = "Fin_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 35

                ' Named "Code" though headed "Account Code"; matching, validation and saving find
                ' it by the name "Code", so the Name must not change. Width is 12 times 20, giving
                ' 240, and the Description column below gets 11 times 28, giving 308.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Account Code"
                .Columns(4).Name = "Code"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20

                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Description"
                .Columns(5).Name = "Description"
                .Columns(5).Tag = "Fin_COA_Code"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 28
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Prepares the five range lookups for the template key sFinNote: both column lookups get the
    ''' same column list, both row lookups the same row list, and the account-row lookup a narrower
    ''' row list. Nothing is fetched here; each lookup is only given its connection and query.
    ''' Single quotes in sFinNote are doubled before it is put into SQL text.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sFinNote As String, ByRef cboColumnFrom As FMerge_LookUp, _
                                     ByRef cboColumnTo As FMerge_LookUp, ByRef cboRowFrom As FMerge_LookUp, _
                                     ByRef cboRowTo As FMerge_LookUp, ByRef cboAccountRow As FMerge_LookUp) As Boolean
        Try
            ' The first argument picks the list: True gives the column list returning ColumnCode,
            ' False gives the row list returning RowCode.
            gf_IntializeForm(True, sFinNote, cboColumnFrom)
            gf_IntializeForm(True, sFinNote, cboColumnTo)
            gf_IntializeForm(False, sFinNote, cboRowFrom)
            gf_IntializeForm(False, sFinNote, cboRowTo)

            With cboAccountRow
                .ConnectionString = clsConnection.strConnection
                ' Rows are numbered inside the derived table over all of the template's
                ' sub-transactions, with the same order as the row lookups, and only then joined
                ' to M_NotesV2_Setup_Extra; this way a RowCode here names the same line as in the
                ' row lookups even though fewer lines survive the join. ROW_NUMBER starts at 1, so
                ' the first line is RowCode 7 and the second 8, and DISTINCT drops repeats the
                ' join could produce.
                .SetQuerry = "SELECT DISTINCT T.Fin_Notes_SubTranx_Code, RowCode, Code, Description " & _
                             "FROM  " & _
                             "     (SELECT B.Fin_Notes_SubTranx_Code, Fin_Notes_Code, " & _
                             "             ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6 AS RowCode, B.Code, B.Description " & _
                             "      FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                             "           A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                             "           INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                             "           INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code " & _
                             "      WHERE Fin_Notes_Code = '" & Replace(sFinNote, "'", "''") & "') T INNER JOIN M_NotesV2_Setup_Extra B WITH (NOLOCK) ON " & _
                             "       T.Fin_Notes_Code = B.Fin_Notes_Code And T.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code"
                ' The template filter is already inside the query text, so the WhereClause is left
                ' empty.
                .WhereClause = ""
                .OrderBy = "ORDER BY RowCode"
                .ReturnValue = "RowCode"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Shared helper for the four range lookups. The column list comes from a stored procedure
    ''' called with the template key, '0' and an empty string; the row list comes from a ranked
    ''' query over the template's sub-transactions, ordered by section, then main transaction, then
    ''' sub-transaction code.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef bIsColumn As Boolean, ByRef sFinNote As String, ByRef cboObj As FMerge_LookUp) As Boolean
        Try
            With cboObj
                .ConnectionString = clsConnection.strConnection
                If bIsColumn = True Then
                    .SetQuerry = "EXEC Movement_NotesV2_RetrieveSubCatWithColumnCode '" & Replace(sFinNote, "'", "''") & "', '0', ''"
                    .WhereClause = ""
                    .OrderBy = ""
                    .ReturnValue = "ColumnCode"
                Else
                    ' RowCode is ROW_NUMBER plus 6, so a template with three sub-transactions
                    ' shows 7, 8 and 9. The template filter and the ordering go into WhereClause
                    ' and OrderBy, and the ordering matches the ROW_NUMBER order, so the rows are
                    ' listed from 7 upward.
                    .SetQuerry = "SELECT B.Fin_Notes_SubTranx_Code, ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6 AS RowCode, B.Code, " & _
                                 "       B.Description " & _
                                 "FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                                 "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                                 "     INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                                 "     INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code "
                    .WhereClause = "WHERE Fin_Notes_Code = '" & Replace(sFinNote, "'", "''") & "'"
                    .OrderBy = "ORDER BY D.Code, C.Code, B.Code "
                    .ReturnValue = "RowCode"
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the detail grid from Movement_NotesV2_Journal_InitializeResult for the chosen
    ''' template, column range, row range and account row. Both validators run first, and the method
    ''' returns False at the first failure, before any database call. Grid rows already holding a
    ''' returned (Cell, Fin_COA_Code) pair are removed, and then every returned row is written in
    ''' order starting at the first blank row. Running it twice over the same range therefore
    ''' replaces the earlier lines instead of doubling them.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplate As FMerge_LookUp, _
                                     ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboColumnFrom As FMerge_LookUp, _
                                     ByRef cboColumnTo As FMerge_LookUp, ByRef cboRowFrom As FMerge_LookUp, _
                                     ByRef cboRowTo As FMerge_LookUp, ByRef cboAccountRow As FMerge_LookUp) As Boolean
        Dim iRowIndex As Integer = 0
        Try
            ' Starts as False so any early exit, including a failed validation, reports failure.
            gf_IntializeForm = False

            If gf_Validate(ErrorProvider, cboTemplate) = False Then Exit Function
            If gf_Validate(ErrorProvider, cboColumnFrom, cboColumnTo, cboRowFrom, cboRowTo, cboAccountRow) = False Then Exit Function

            Dim paramGroupCode As SqlParameter
            Dim paramFinNoteSetupCodeMain As SqlParameter
            Dim paramFromColCode As SqlParameter
            Dim paramToColCode As SqlParameter
            Dim paramFromRowCode As SqlParameter
            Dim paramToRowCode As SqlParameter
            Dim paramAccountCode As SqlParameter

            Dim dsNotesDetail As New DataSet
            Dim tblNotesDetail As New DataTable
            Dim strStoredProcedure As Object

            strStoredProcedure = "Movement_NotesV2_Journal_InitializeResult"

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramFinNoteSetupCodeMain = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            paramFromColCode = New SqlParameter("@FromColumnCode", SqlDbType.NVarChar, 20)
            paramToColCode = New SqlParameter("@ToColumnCode", SqlDbType.NVarChar, 20)
            paramFromRowCode = New SqlParameter("@FromRowCode", SqlDbType.NVarChar, 20)
            paramToRowCode = New SqlParameter("@ToRowCode", SqlDbType.NVarChar, 20)
            paramAccountCode = New SqlParameter("@AccountRowCode", SqlDbType.NVarChar, 20)

            paramGroupCode.Value = clsData.GroupId
            ' The template key is read through the lookup's Text with the field name
            ' Fin_Notes_Code, not from the description it displays.
            paramFinNoteSetupCodeMain.Value = cboTemplate.Text("Fin_Notes_Code")

            ' The range selections are passed as trimmed text, the same codes the range lookups
            ' show.
            paramFromColCode.Value = Trim(cboColumnFrom.Text)
            paramToColCode.Value = Trim(cboColumnTo.Text)
            paramFromRowCode.Value = Trim(cboRowFrom.Text)
            paramToRowCode.Value = Trim(cboRowTo.Text)
            paramAccountCode.Value = Trim(cboAccountRow.Text)

            dsNotesDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, _
                                                                      paramGroupCode, paramFinNoteSetupCodeMain, _
                                                                      paramFromColCode, paramToColCode, _
                                                                      paramFromRowCode, paramToRowCode, _
                                                                      paramAccountCode)

            ' The grid is changed only when the procedure returned rows; an empty result leaves it
            ' as it was and the method still returns True.
            If dsNotesDetail.Tables.Count > 0 Then
                If dsNotesDetail.Tables(0).Rows.Count > 0 Then
                    ' ToTable with True keeps one row per distinct (Cell, Fin_COA_Code) pair, so
                    ' each pair is matched against the grid once; result rows (A1, 10), (A1, 10),
                    ' (A1, 11) give the pairs (A1, 10) and (A1, 11).
                    tblNotesDetail = dsNotesDetail.Tables(0).DefaultView.ToTable(True, "Cell", "Fin_COA_Code")

                    With tblNotesDetail
                        If .Rows.Count > 0 Then
                            Dim iIndex As Integer
                            Dim j As Integer
                            For iIndex = 0 To .Rows.Count - 1
                                With dgvDetails
                                    If .Rows.Count > 0 Then
                                        ' Walks the grid bottom-up so RemoveAt does not shift rows
                                        ' still to be checked. Only rows holding both a Cell key
                                        ' and a Code key are compared. The cell is matched on its
                                        ' displayed Value, ignoring case, and the account on its
                                        ' Code Tag through IsDBNumberNull, so a grid row showing
                                        ' "a1" with account key 10 matches the pair (A1, 10) and
                                        ' is removed.
                                        For j = .Rows.Count - 1 To 0 Step -1
                                            If IsDBStrNull(.Rows(j).Cells("Cell").Tag) > "" And _
                                                     IsDBStrNull(.Rows(j).Cells("Code").Tag) > "" Then
                                                If tblNotesDetail.Rows(iIndex).Item("Cell").ToString.ToLower = _
                                                IsDBStrNull(.Rows(j).Cells("Cell").Value).ToLower And tblNotesDetail.Rows(iIndex).Item("Fin_COA_Code") = IsDBNumberNull(.Rows(j).Cells("Code").Tag) Then
                                                    .Rows.RemoveAt(j)
                                                End If
                                            End If
                                        Next
                                    End If
                                End With
                            Next
                        End If
                    End With

                    With dgvDetails
                        ' Chooses the row where writing starts. The last grid row is treated as
                        ' the entry row, so Count - 2 is the last data row. With a single grid
                        ' row, a row is added and writing starts at 0. Otherwise the last data row
                        ' is reused if both its Cell and Code keys are empty; if either is set, a
                        ' row is added and the new last data row is used. Example: 3 rows with row
                        ' 1 filled becomes 4 rows after the add, and writing starts at 2.
                        If .Rows.Count = 1 Then
                            dgvDetails.Rows.Add()
                            iRowIndex = 0
                        Else
                            iRowIndex = .Rows.Count - 2
                            If IsDBStrNull(.Rows(iRowIndex).Cells("Cell").Tag) > "" Then
                                dgvDetails.Rows.Add()
                                iRowIndex = .Rows.Count - 2
                            ElseIf IsDBStrNull(.Rows(iRowIndex).Cells("Code").Tag) > "" Then
                                dgvDetails.Rows.Add()
                                iRowIndex = .Rows.Count - 2
                            End If
                        End If

                    End With
                End If
            End If

            With dsNotesDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer
                            Dim dr As DataGridViewRow
                            ' Each result row fills the current grid row's six cells, with keys in
                            ' Tag and text in Value, and both members of a pair share one key. The
                            ' result must carry the columns Fin_Code, Cell, CellDescription,
                            ' Fin_COA_Code, COA_Code and Level4. A row is added between result
                            ' rows but not after the last, so no blank data row is left, and
                            ' iRowIndex moves to the added row at Count - 2.
                            For i = 0 To .Rows.Count - 1
                                dr = dgvDetails.Rows(iRowIndex)
                                dr.Cells("Fin_Notes_SubTranx_Code").Tag = .Rows(i).Item("Fin_Notes_SubTranx_Code")
                                dr.Cells("Fin_Notes_SubTranx_Code").Value = .Rows(i).Item("Fin_Notes_SubTranx_Code")

                                dr.Cells("Fin_Notes_SubCategory_Code").Tag = .Rows(i).Item("Fin_Notes_SubCategory_Code")
                                dr.Cells("Fin_Notes_SubCategory_Code").Value = .Rows(i).Item("Fin_Notes_SubCategory_Code")

                                dr.Cells("Cell").Tag = .Rows(i).Item("Fin_Code")
                                dr.Cells("Cell").Value = .Rows(i).Item("Cell")

                                dr.Cells("CellDescription").Tag = .Rows(i).Item("Fin_Code")
                                dr.Cells("CellDescription").Value = .Rows(i).Item("CellDescription")

                                dr.Cells("Code").Tag = .Rows(i).Item("Fin_COA_Code")
                                dr.Cells("Code").Value = .Rows(i).Item("COA_Code")

                                dr.Cells("Description").Tag = .Rows(i).Item("Fin_COA_Code")
                                dr.Cells("Description").Value = .Rows(i).Item("Level4")
                                If Not (i = .Rows.Count - 1) Then dgvDetails.Rows.Add()
                                iRowIndex = dgvDetails.Rows.Count - 2
                            Next
                        End If
                    End With
                End If
            End With

            ' Reached only when both validators passed and no exception occurred; any exception is
            ' reported and sets the result back to False.
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try

    End Function

    ''' <summary>
    ''' Requires a chosen template. The ErrorProvider is cleared first, so only this method's error
    ''' can remain visible; every gf_Validate overload that takes an ErrorProvider clears it the
    ''' same way.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplate As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            If cboTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the range selections in a fixed order and stops at the first problem, so the user
    ''' sees one error at a time: column from, column to, column order, row from, row to, row order,
    ''' then account row. The blank checks of each range come before its order check, so the order
    ''' check never compares an empty selection.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboColumnFrom As FMerge_LookUp, _
                                ByRef cboColumnTo As FMerge_LookUp, ByRef cboRowFrom As FMerge_LookUp, _
                                ByRef cboRowTo As FMerge_LookUp, ByRef cboAccountRow As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            If cboColumnFrom.Text.Trim = "" Then
                ErrorProvider.SetError(cboColumnFrom, clsError.resourcesError.GetString("NoFromColumn"))
                gf_Validate = False
                Exit Function
            End If

            If cboColumnTo.Text.Trim = "" Then
                ErrorProvider.SetError(cboColumnTo, clsError.resourcesError.GetString("NoToColumn"))
                gf_Validate = False
                Exit Function
            End If

            ' Column codes are compared as strings through IsDBStrNull, so a From of "C" with a To
            ' of "A" is refused; equal values pass, which allows a single-column range. The error
            ' is shown on the To lookup.
            If IsDBStrNull(cboColumnFrom.Text) > IsDBStrNull(cboColumnTo.Text) Then
                ErrorProvider.SetError(cboColumnTo, clsError.resourcesError.GetString("InvalidToColumn"))
                gf_Validate = False
                Exit Function
            End If

            If cboRowFrom.Text.Trim = "" Then
                ErrorProvider.SetError(cboRowFrom, clsError.resourcesError.GetString("NoFromRow"))
                gf_Validate = False
                Exit Function
            End If

            If cboRowTo.Text.Trim = "" Then
                ErrorProvider.SetError(cboRowTo, clsError.resourcesError.GetString("NoToRow"))
                gf_Validate = False
                Exit Function
            End If

            ' Row codes go through IsDBNumberNothing before the comparison, unlike the column
            ' codes; From equal to To passes, so a range of 7 to 7 is accepted.
            If IsDBNumberNothing(cboRowFrom.Text) > IsDBNumberNothing(cboRowTo.Text) Then
                ErrorProvider.SetError(cboRowTo, clsError.resourcesError.GetString("InvalidToRow"))
                gf_Validate = False
                Exit Function
            End If

            If cboAccountRow.Text.Trim = "" Then
                ErrorProvider.SetError(cboAccountRow, clsError.resourcesError.GetString("NoAccountCodeRow"))
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Validates a whole rule before it is saved and stops at the first failure, putting the error
    ''' on the control at fault. The order is: header fields; the template; the uniqueness of the
    ''' code, the description and the template among stored rules, leaving out the rule sFinCode
    ''' itself; then the detail grid. The database checks run only after all local header checks
    ''' pass. Grid errors select the second tab page so the grid is in view.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtNTAJournalRuleCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, _
                    ByRef cboTemplate As FMerge_LookUp, ByRef sFinCode As String, _
                    ByRef dgvDetails As FMerge_DataGridViewEntry, _
                    ByRef TabControlDetail As System.Windows.Forms.TabControl) As Boolean
        Dim iCountContinue As Integer
        Dim iCountInvalidRow As Integer
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If txtNTAJournalRuleCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtNTAJournalRuleCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            Else
                ' Any space in the code is refused, inside it too: "AB 1" fails and "AB1" passes.
                ' This check runs only once the description is known to be non-blank.
                If txtNTAJournalRuleCode.Text.Contains(" ") Then
                    ErrorProvider.SetError(txtNTAJournalRuleCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The description has non-blank text here, so Length - 1 is at least 0 and both
                ' Substring calls stay in range. A leading or trailing space is refused, not
                ' trimmed: "Cash " fails with the trailing-space message.
                If txtDescription.Text.Trim <> "" Then
                    If txtDescription.Text.Substring(0, 1) = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                    If txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1) = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            If gf_Validate(ErrorProvider, cboTemplate) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' These checks query the database; the last argument picks code (0) or description
            ' (1). Each one clears the ErrorProvider again, which drops nothing, because no error
            ' is showing once the earlier checks have passed.
            If gf_Validate(ErrorProvider, txtNTAJournalRuleCode, sFinCode, 0) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' A template can back only one journal rule in the group, so another stored rule
            ' already using it fails this check.
            If gf_Validate(ErrorProvider, cboTemplate, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            With dgvDetails
                ' The row count includes the entry row, so a count of 1 means no data rows and the
                ' rule would have no lines; a count of 0 reaches the Else branch with the same
                ' message.
                If .Rows.Count > 0 Then
                    If .Rows.Count <= 1 Then
                        ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("NoNTFSJournalRule"))
                        TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                        gf_Validate = False
                        Exit Function
                    Else
                        ' Check the DataGrid empty cell
                        ' --> Check the column Code & Where Clause
                        iCountInvalidRow = 0
                        ' Each data row must hold both a Cell key and a Code key, or neither. A
                        ' row with only one gets error text on the column that lacks its key, and
                        ' all rows are checked before failing, so every incomplete row is marked
                        ' at once. Rows with neither key are blank; they pass here and are skipped
                        ' when saving.
                        For iCountContinue = 0 To .Rows.Count - 2
                            If IsDBStrNull(.Rows(iCountContinue).Cells("Cell").Tag) > "" Then
                                If IsDBStrNull(.Rows(iCountContinue).Cells("Code").Tag) = "" Then
                                    .Rows(iCountContinue).Cells("Code").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                    iCountInvalidRow = iCountInvalidRow + 1
                                End If
                            End If

                            If IsDBStrNull(.Rows(iCountContinue).Cells("Code").Tag) > "" Then
                                If IsDBStrNull(.Rows(iCountContinue).Cells("Cell").Tag) = "" Then
                                    .Rows(iCountContinue).Cells("Cell").ErrorText = clsError.resourcesError.GetString("TrxJournalCell")
                                    iCountInvalidRow = iCountInvalidRow + 1
                                End If
                            End If
                        Next

                        If iCountInvalidRow > 0 Then
                            TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                            gf_Validate = False
                            Exit Function
                        End If

                        ' Check duplicate cell and code 
                        ' --> Compare the first cell with 2nd cell, then 2nd cell to 3rd cell
                        iCountInvalidRow = 0
                        ' Each data row is compared with every later data row, both keyed by tag.
                        ' Only the earlier row of a matching pair gets the error text. For
                        ' example, if rows 0 and 2 match, row 0 is flagged. Rows whose Cell tag
                        ' is empty are blank and are not compared.
                        For iCountContinue = 0 To .Rows.Count - 2
                            Try
                                Dim iCountCheckCont As Integer
                                ' Compares against later rows from the bottom up to the row just
                                ' after iCountContinue. Since every pair is compared, three equal
                                ' rows 0, 1 and 2 mark rows 0 and 1 and raise the count by 3.
                                For iCountCheckCont = .Rows.Count - 2 To iCountContinue + 1 Step -1
                                    If IsDBStrNull(.Rows(iCountContinue).Cells("Cell").Tag) > "" And _
                                       IsDBStrNull(.Rows(iCountContinue).Cells("Cell").Tag) = IsDBStrNull(.Rows(iCountCheckCont).Cells("Cell").Tag) And _
                                       IsDBStrNull(.Rows(iCountContinue).Cells("Code").Tag) = IsDBStrNull(.Rows(iCountCheckCont).Cells("Code").Tag) Then
                                        .Rows(iCountContinue).Cells("Cell").ErrorText = clsError.resourcesError.GetString("DuplicateCellNCOA")
                                        iCountInvalidRow = iCountInvalidRow + 1
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        Next

                        ' Every duplicate has been marked by now, so the check fails only after
                        ' the user can see all of them.
                        If iCountInvalidRow > 0 Then
                            TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                Else
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("NoNTFSJournalRule"))
                    TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                    gf_Validate = False
                    Exit Function
                End If
            End With

            ' Reached only when every check passed, so this returns True.
            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for stored rules in the current group whose code (iType 0) or description (any other
    ''' iType) equals the control's text exactly, without trimming. When sFinCode is set, the rule
    ''' with that key is left out, so saving an existing rule with its own code passes, while taking
    ''' another rule's code fails. If any row is found, the check fails with a message on the
    ''' control.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCodeOrDescription As FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Dim dsData As DataSet
        Dim strSQLQuerry As String
        Dim strValidate As String
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            strValidate = txtCodeOrDescription.Text
            ' Single quotes are doubled so the text stays one SQL literal; "Cost's" becomes
            ' "Cost''s".
            strValidate = strValidate.Replace("'", "''")

            If iType = 0 Then
                ' Code
                strSQLQuerry = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' " & _
                               "AND NTFS_M_JournalCode = '" & strValidate & "'"
            Else
                ' Description
                strSQLQuerry = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' " & _
                               "AND NTFS_M_JournalDescription = '" & strValidate & "'"
            End If

            ' sFinCode is empty for a new rule, so no rule is left out and any existing match
            ' fails the check.
            If sFinCode <> "" Then
                strSQLQuerry = strSQLQuerry & " AND Fin_Notes_MJournalCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsData = clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtCodeOrDescription, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtCodeOrDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Fails when another stored rule of the group already uses the chosen template; with sFinCode
    ''' set, the rule being edited is left out, so keeping its own template passes.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplate As FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim dsData As DataSet
        Dim strSQLQuerry As String
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            strSQLQuerry = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' " & _
                        "AND Fin_Notes_Code = '" & Replace(cboTemplate.Text("Fin_Notes_Code"), "'", "''") & "'"

            If sFinCode <> "" Then
                strSQLQuerry = strSQLQuerry & " AND Fin_Notes_MJournalCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsData = clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("InvalidNTFSTemplateUsed"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a saved rule may be deleted. An empty sFinCode returns True at once, since
    ''' nothing is stored yet. Otherwise any row in Trx_NotesV2_JournalDetail for this rule blocks
    ''' the delete; the message box is shown here and False is returned, so the caller only has to
    ''' stop. A failed query also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Dim dsData As DataSet
        Dim strSQLQuerry As String
        Dim strMsg As String
        Try

            gf_Validate = True

            If sFinCode = "" Then Exit Function

            dsData = New DataSet
            strSQLQuerry = "SELECT * FROM Trx_NotesV2_JournalDetail WITH (NOLOCK) WHERE Fin_Notes_MJournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strMsg = "System detected that there are transaction records exists for this selected NTFS Journal setup rule. " & vbNewLine & _
                                     "You are not allowed to delete this selected NTFS Journal setup rule."

                            gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_Validate = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Gives the clicked detail column its lookup source; iClickColumn is a grid column index as
    ''' set up by the detail initializer. Columns 2 and 3 list the template's cells through a stored
    ''' procedure, columns 4 and 5 list level-four accounts, and any other index does nothing. The
    ''' two members of a pair share one query and differ only in the result column that fills the
    ''' cell; the column's Tag goes to AddLookupData with it.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnTB(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef sFinNote As String)
        Dim strSQLQuerry As String
        Dim strReturnValue As String
        Dim strParam As String
        Try
            strParam = ""

            Select Case iClickColumn
                Case 2, 3
                    ' Both cell columns use the list from the stored procedure called with the
                    ' template key, '1' and an empty string; column 2 takes Cell and column 3
                    ' takes CellDescription.
                    strSQLQuerry = "EXEC Movement_NotesV2_RetrieveSubCatWithColumnCode '" & Replace(sFinNote, "'", "''") & "', '1', ''"
                    If iClickColumn = 2 Then
                        strReturnValue = "Cell"
                    Else
                        strReturnValue = "CellDescription"
                    End If
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, _
                                            clsConnection.strConnection, strSQLQuerry, _
                                            strParam, strReturnValue, "", "TortaLio", _
                                            "W_NTFS_TemplateSetup", True)

                Case 4, 5
                    ' The inner joins up to level one mean only accounts with a full chain of
                    ' parent levels are offered. The filter and order go separately in strParam:
                    ' accounts of the current group only, excluding the account gCurrentPL, sorted
                    ' by COA_Code as a number, so 9 comes before 10.
                    strSQLQuerry = "SELECT Fin_COA_Code, COA_Code As [Account], A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                     "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    strParam = "WHERE A.GroupCode='" & clsData.GroupId & "' AND " & _
                        "      Fin_COA_Code <> " & gCurrentPL & _
                        " ORDER BY CAST(COA_Code AS NUMERIC)"

                    If iClickColumn = 4 Then
                        strReturnValue = "Account"
                    Else
                        strReturnValue = "Description"
                    End If

                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, _
                                            clsConnection.strConnection, strSQLQuerry, _
                                            strParam, strReturnValue, "", "ObreRix", _
                                            "M_COA_LevelFour", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a detail cell at (iCol, iRow) changes, and fills its partner column and the
    ''' hidden keys from the key in the cell's Tag. Clearing a cell's text clears its Tag as well. A
    ''' cell with text but no Tag is left alone, so only values picked through a lookup are
    ''' resolved. If the query returns no row or fails, the error is shown and the edited cell's Tag
    ''' and Value are emptied, so the cell does not keep an unresolved value.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef iRow As Integer, ByRef cboTemplate As FMerge_LookUp)
        Dim dsTemp As DataSet
        Dim strSQLQuerry As String
        Try
            dsTemp = New DataSet

            With dgvDetails
                ' An emptied cell keeps no key, which is what validation and saving test; the
                ' partner column is left as it was.
                If IsDBStrNull(.Item(iCol, iRow).Value) = "" Then
                    .Item(iCol, iRow).Tag = ""
                Else
                    If IsDBStrNull(.Item(iCol, iRow).Tag) > "" Then
                        Select Case iCol
                            Case Is = 2, Is = 3 ' "Cell", "CellDescription"
                                ' The stored procedure is called with the template key, 2 and the
                                ' chosen cell's key. Its first row gives the sub-transaction and
                                ' sub-category keys for hidden columns 0 and 1, then the partner
                                ' text: a choice in column 2 fills the description in column 3 and
                                ' the reverse, both with the same Fin_Code key.
                                strSQLQuerry = "EXEC Movement_NotesV2_RetrieveSubCatWithColumnCode '" & Replace(cboTemplate.Text("Fin_Notes_Code"), "'", "''") & "', 2, " & _
                                               "            '" & Replace(CStr(.Item(iCol, iRow).Tag), "'", "''") & "'"

                                dsTemp = clsConnection.gf_ExecuteDataset(strSQLQuerry)

                                .Item(0, iRow).Tag = dsTemp.Tables(0).Rows(0).Item("Fin_Notes_SubTranx_Code").ToString
                                .Item(0, iRow).Value = dsTemp.Tables(0).Rows(0).Item("Fin_Notes_SubTranx_Code").ToString

                                .Item(1, iRow).Tag = dsTemp.Tables(0).Rows(0).Item("Fin_Notes_SubCategory_Code").ToString
                                .Item(1, iRow).Value = dsTemp.Tables(0).Rows(0).Item("Fin_Notes_SubCategory_Code").ToString

                                Select Case iCol
                                    Case Is = 2

                                        .Item(3, iRow).Tag = dsTemp.Tables(0).Rows(0).Item("Fin_Code").ToString
                                        .Item(3, iRow).Value = dsTemp.Tables(0).Rows(0).Item("CellDescription").ToString

                                    Case Is = 3
                                        .Item(2, iRow).Tag = dsTemp.Tables(0).Rows(0).Item("Fin_Code").ToString
                                        .Item(2, iRow).Value = dsTemp.Tables(0).Rows(0).Item("Cell").ToString
                                End Select

                            Case Is = 4, Is = 5
                                ' "Code", "Description"
                                dsTemp = pclsCOALevelFour.gf_RetrieveRecord(.Item(iCol, iRow).Tag, "All")

                                ' The account key from the Tag is passed with "All" to the
                                ' level-four helper, and the first row gives the partner: a code
                                ' picked in column 4 fills the description in column 5 and the
                                ' reverse, both keyed by Fin_COA_Code. Hidden columns 0 and 1 are
                                ' not touched for accounts.
                                Select Case iCol
                                    Case Is = 4

                                        .Item(5, iRow).Tag = dsTemp.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                        .Item(5, iRow).Value = dsTemp.Tables(0).Rows(0).Item("Description").ToString

                                    Case Is = 5
                                        .Item(4, iRow).Tag = dsTemp.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                        .Item(4, iRow).Value = dsTemp.Tables(0).Rows(0).Item("COA_Code").ToString
                                End Select
                        End Select
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Runs after the handler and empties only the edited cell, so a partner filled earlier
            ' keeps its value.
            dgvDetails.Item(iCol, iRow).Tag = ""
            dgvDetails.Item(iCol, iRow).Value = ""
        End Try
    End Sub

    ''' <summary>
    ''' Saves the rule and its detail lines as one transaction. An empty sFinCode inserts a new rule
    ''' and takes its key from the procedure's output parameter; otherwise the rule is updated under
    ''' its key after the delete procedure has run for it in the same transaction. The audit entry
    ''' is written before the main procedure and the detail lines last, and any False result or
    ''' exception rolls everything back. The fields are not checked here; the public gf_Validate
    ''' covers them.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                  ByRef txtDescription As FMerge_TextBox, ByRef cboTemplate As FMerge_LookUp, _
                                  ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Dim paramGroupCode As SqlParameter
        Dim paramFinNoteMainJournalCode As SqlParameter
        Dim paramFinNoteMainJournalDescription As SqlParameter
        Dim paramFinNoteSetupCodeMain As SqlParameter
        Dim paramLoginId As SqlParameter
        Dim paramFinNoteMainJournalCodeReturn As SqlParameter

        Dim strStoredProcedure As String

        Dim strReturnFinCodeMJournal As String
        Dim strAction As String
        Dim strOldNTJournal As String
        Dim strNewNTJournal As String

        Try
            gf_SaveRecord = True

            strAction = ""
            strNewNTJournal = ""
            strOldNTJournal = ""

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramFinNoteMainJournalCode = New SqlParameter("@NTFS_M_JournalCode", SqlDbType.NVarChar, 20)
            paramFinNoteMainJournalDescription = New SqlParameter("@NTFS_M_JournalDescription", SqlDbType.NVarChar, 100)
            paramFinNoteSetupCodeMain = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            paramFinNoteMainJournalCodeReturn = New SqlParameter("@Fin_Notes_MJournalCodeReturn", SqlDbType.Int)


            ' Start Transaction
            clsConnection.gf_BeginTrans()

            ' The transaction is open before either branch, because the update path runs the
            ' delete procedure inside it, and every exit after this point either rolls back or
            ' commits.
            If sFinCode = "" Then
                strStoredProcedure = "Finproc_M_NotesV2_Journal_Setup_MainInsert"
                ' The insert procedure returns the new rule's key through this output parameter,
                ' which starts at 0.
                paramFinNoteMainJournalCodeReturn.Direction = ParameterDirection.Output
                paramFinNoteMainJournalCodeReturn.Value = ""
                ' Save the Setup Template
                paramFinNoteMainJournalCodeReturn.Value = 0
                strAction = "Insert"
            Else
                ' Get old Template Code
                strOldNTJournal = gf_RetrieveRecord(sFinCode)
                ' The audit text is built only when the code changes; old "J01" and new "J02"
                ' give: Code has been change from "J01" to "J02". An unchanged code leaves it
                ' empty.
                If strOldNTJournal <> Trim(txtNTAJournalRuleCode.Text) Then
                    strNewNTJournal = "Code has been change from """ & strOldNTJournal & _
                                    """ to """ & Trim(txtNTAJournalRuleCode.Text) & """"
                End If


                strStoredProcedure = "Finproc_M_NotesV2_Journal_Setup_MainUpdate"
                ' The update procedure takes the key as the input @Fin_Notes_MJournalCode, so a
                ' new parameter replaces the output one created above, under the same variable and
                ' in the same argument position.
                paramFinNoteMainJournalCodeReturn = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
                paramFinNoteMainJournalCodeReturn.Value = sFinCode

                ' bDelete False makes gf_DeleteRecord join this transaction and write no audit of
                ' its own; bAll is False and the template argument is 0. If it fails, the
                ' transaction is rolled back before any update is written.
                If Not gf_DeleteRecord(sFinCode, 0, False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strAction = "Update"
            End If

            paramGroupCode.Value = clsData.GroupId
            paramFinNoteMainJournalCode.Value = Trim(txtNTAJournalRuleCode.Text)
            paramFinNoteMainJournalDescription.Value = Trim(txtDescription.Text)
            paramFinNoteSetupCodeMain.Value = cboTemplate.Text("Fin_Notes_Code")
            paramLoginId.Value = clsData.intLoginId

            ' The audit entry is written inside the transaction and before the main procedure, so
            ' a failure in any later step undoes it too; it carries the new code and, for a code
            ' change, the text built above.
            If gf_AuditTrialInsert(sFormName, "", "", "", paramFinNoteMainJournalCode.Value, "", _
                                   "", "", "", "", "", "", "", strNewNTJournal, strAction, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' Runs the insert or update chosen above with the same parameter list; after an
            ' insert, the output parameter holds the new key.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                   paramGroupCode, paramFinNoteMainJournalCode, paramFinNoteMainJournalDescription, _
                                                   paramFinNoteSetupCodeMain, paramLoginId, paramFinNoteMainJournalCodeReturn)

            If sFinCode = "" Then
                ' A new rule takes its key from the output parameter just filled, and an update
                ' reuses the original key, so the detail lines attach to the main row that was
                ' saved.
                strReturnFinCodeMJournal = paramFinNoteMainJournalCodeReturn.Value
            Else
                strReturnFinCodeMJournal = sFinCode
            End If

            ' Details go last, since they need the main row's key; a failed detail insert also
            ' rolls back the main row and the audit entry.
            If gf_SaveRecord(strReturnFinCodeMJournal, dgvDetail) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail line through Finproc_M_NotesV2_Journal_Setup_DetailInsert for each grid
    ''' row that holds both a Cell key and a Code key; blank rows and the entry row are skipped. The
    ''' four parameter objects are created once and get new values before each call. It opens and
    ''' ends no transaction itself and runs in the caller's; after reporting any exception it
    ''' returns False so the caller can roll back.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim paramFinNoteMainJournalCode As SqlParameter
        Dim paramChartOfAcc As SqlParameter
        Dim paramFinNoteSubCat As SqlParameter
        Dim paramFinNoteSubTrx As SqlParameter

        Dim strStoredProcedure As String

        Dim iCount As Integer

        Try
            gf_SaveRecord = True

            strStoredProcedure = "Finproc_M_NotesV2_Journal_Setup_DetailInsert"

            paramFinNoteMainJournalCode = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
            paramChartOfAcc = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paramFinNoteSubCat = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFinNoteSubTrx = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)

            paramFinNoteMainJournalCode.Value = sFinCode

            With dgvDetails
                For iCount = 0 To .Rows.Count - 1
                    ' Keys are read from the Tags as strings and passed to Int parameters. The
                    ' sub-category and sub-transaction keys are those written into hidden columns
                    ' 0 and 1 when the cell was resolved; a row with account key 340 inserts the
                    ' rule key, 340 and those two keys.
                    If IsDBStrNull(.Rows(iCount).Cells("Cell").Tag) > "" And _
                       IsDBStrNull(.Rows(iCount).Cells("Code").Tag) > "" Then

                        paramChartOfAcc.Value = IsDBStrNull(.Rows(iCount).Cells("Code").Tag)
                        paramFinNoteSubCat.Value = IsDBStrNull(.Rows(iCount).Cells("Fin_Notes_SubCategory_Code").Tag)
                        paramFinNoteSubTrx.Value = IsDBStrNull(.Rows(iCount).Cells("Fin_Notes_SubTranx_Code").Tag)
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                paramFinNoteMainJournalCode, paramChartOfAcc, paramFinNoteSubCat, _
                                                paramFinNoteSubTrx)
                    End If

                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved rule into the form. It reads the main row by key, then reinitializes the
    ''' summary grid, the template lookup and the detail grid (which empties the detail grid), and
    ''' only then copies the code, description and template into the controls. The detail lines come
    ''' from a stored procedure and are written into the grid in the order returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                      ByRef txtNTAJournalRuleCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, _
                                      ByRef cboTemplate As FMerge_LookUp, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim dsData As DataSet

        Dim paramFinNoteMainJournalCode As SqlParameter

        Dim strSQLQuerry As String
        Dim strStoredProcedure As String

        Try
            dsData = New DataSet

            strSQLQuerry = "SELECT * FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) WHERE Fin_Notes_MJournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strSQLQuerry)

            ' Initialize the Maintencance Tree Form
            gf_IntializeForm(dgvSummary, cboTemplate)
            gf_IntializeForm(dgvDetails)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtNTAJournalRuleCode.Text = Trim(IsDBStrNull(.Item("NTFS_M_JournalCode")))
                                txtDescription.Text = Trim(IsDBStrNull(.Item("NTFS_M_JournalDescription")))
                                ' The template is selected by key through ReturnID on
                                ' Fin_Notes_Code, since the lookup shows descriptions. If no main
                                ' row matches, the text boxes and template keep their earlier
                                ' contents, while both grids have already been reset.
                                cboTemplate.ReturnID(IsDBStrNull(.Item("Fin_Notes_Code")), "Fin_Notes_Code")
                            End With
                        End If
                    End With
                End If
            End With

            strStoredProcedure = "Finproc_M_NotesV2_Journal_Setup_Detail_Retrieve"
            paramFinNoteMainJournalCode = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
            paramFinNoteMainJournalCode.Value = sFinCode

            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, _
                                                   paramFinNoteMainJournalCode)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call before filling, so grid row iCount
                            ' matches result row iCount; each pair of columns shares one key, the
                            ' same layout the result initializer writes.
                            dgvDetails.Rows.Add(.Rows.Count)

                            Dim iCount As Integer
                            Dim drRow As DataGridViewRow
                            For iCount = 0 To .Rows.Count - 1
                                drRow = dgvDetails.Rows(iCount)
                                drRow.Cells("Fin_Notes_SubTranx_Code").Tag = .Rows(iCount).Item("Fin_Notes_SubTranx_Code")
                                drRow.Cells("Fin_Notes_SubTranx_Code").Value = .Rows(iCount).Item("Fin_Notes_SubTranx_Code")

                                drRow.Cells("Fin_Notes_SubCategory_Code").Tag = .Rows(iCount).Item("Fin_Notes_SubCategory_Code")
                                drRow.Cells("Fin_Notes_SubCategory_Code").Value = .Rows(iCount).Item("Fin_Notes_SubCategory_Code")

                                drRow.Cells("Cell").Tag = .Rows(iCount).Item("Fin_Code")
                                drRow.Cells("Cell").Value = .Rows(iCount).Item("Cell")

                                drRow.Cells("CellDescription").Tag = .Rows(iCount).Item("Fin_Code")
                                drRow.Cells("CellDescription").Value = .Rows(iCount).Item("CellDescription")

                                drRow.Cells("Code").Tag = .Rows(iCount).Item("Fin_COA_Code")
                                drRow.Cells("Code").Value = .Rows(iCount).Item("COA_Code")

                                drRow.Cells("Description").Tag = .Rows(iCount).Item("Fin_COA_Code")
                                drRow.Cells("Description").Value = .Rows(iCount).Item("Level4")

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the rule's current code, or an empty string when the row is missing. A failed read
    ''' is passed on to the caller. It is used only for the audit text.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim dsData As DataSet
        Dim strSQLQuerry As String
        gf_RetrieveRecord = ""

        dsData = New DataSet
        ' The group is part of the filter along with the key, so a key belonging to another group
        ' returns an empty string.
        strSQLQuerry = "SELECT NTFS_M_JournalCode FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                        "Fin_Notes_MJournalCode = '" & Replace(sFinCode, "'", "''") & "'"
        dsData = clsConnection.gf_ExecuteDataset(strSQLQuerry)
        With dsData
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        gf_RetrieveRecord = Trim(.Rows(0).Item("NTFS_M_JournalCode"))
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' Runs Finproc_M_NotesV2_Journal_Setup_Delete for rule sFinCode with template sFinNote and the
    ''' bAll flag. With bDelete True it is a user delete: it opens its own transaction, writes a
    ''' Delete audit entry naming the rule's current code, and commits or rolls back itself. With
    ''' bDelete False it runs inside the caller's transaction, writes no audit and leaves rollback
    ''' to the caller. An empty sFinCode exits at once with the default result False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim paramGroupCode As SqlParameter
        Dim paramSubTranxCode As SqlParameter
        Dim paramAll As SqlParameter

        Dim strStoredProcedure As String
        Dim strOldJournalCode As String
        Try
            If sFinCode = "" Then Exit Function

            strOldJournalCode = ""

            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If

            strStoredProcedure = "Finproc_M_NotesV2_Journal_Setup_Delete"

            ' The variable names differ from the parameters they hold: paramGroupCode carries
            ' @Fin_Notes_MJournalCode and paramSubTranxCode carries @Fin_Notes_Code.
            paramGroupCode = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
            paramSubTranxCode = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramAll = New SqlParameter("@bAll", SqlDbType.Bit)

            paramGroupCode.Value = sFinCode
            paramSubTranxCode.Value = sFinNote
            paramAll.Value = bAll

            If bDelete Then
                ' Read before the procedure runs, so the audit entry names the rule's code; an
                ' unknown key gives an empty code.
                strOldJournalCode = gf_RetrieveRecord(sFinCode)

                If gf_AuditTrialInsert(sFormName, "", "", "", strOldJournalCode, "", _
                                   "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                   paramGroupCode, paramSubTranxCode, paramAll)


            ' Commits only a transaction this call opened; otherwise the calling gf_SaveRecord
            ' commits once the rule and its details are written.
            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If
            gf_DeleteRecord = True
        Catch ex As Exception
            ' Rolls back only a transaction this method opened; with bDelete False the caller sees
            ' False and rolls back its own.
            If bDelete = True Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the current user group's right on the form key "NTFSSetup": the save right when
    ''' blnIsSave is True, otherwise the delete right. Any exception is reported and denies the
    ''' action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try

    End Function

#End Region


End Class
