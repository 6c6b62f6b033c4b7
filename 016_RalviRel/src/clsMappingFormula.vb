' Loads, edits, validates and saves chart-of-account mapping formulas for one group and entity,
' where each formula pairs a from account, a to account and a level-one account type in a
' nine-column grid. The initializer binds query results and swaps six of the columns for lookup
' columns. Each visible code cell keeps the description as its Tag, and each description cell
' keeps the code as its Tag. The lookup, copy-back, validation and insert methods all read these
' fixed cell positions and Tags, so that column layout is the state they share. The template
' methods copy saved formulas to default rows keyed by an export path, and reload those defaults
' into the grid when a group and entity have no formulas; a separate method lists level-five to
' level-three imports read-only.
Imports System.Data.SqlClient
Imports FMergeBusiness

''' <summary>
''' Holds no fields: each method receives the grid, controls and codes it works on as arguments, so
''' nothing carries over between calls.
''' </summary>
Public Class clsMappingFormula

    ''' <summary>
    ''' Rebuilds the mapping grid from M_COAFormula joined to both account mapping rows and the
    ''' level-one type, returning True, or False after reporting an error. A formula appears only if
    ''' its from account, to account and level-one code all find a joined row.
    ''' </summary>
    Public Function gf_ChartofAccountFormulaInitialize(ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry, ByRef sGroupCode As String, ByRef sEntityCode As String) As Boolean
        '***********************************************************************************
        'Description:   Initialize UI in form.
        '************************************************************************************
        Dim dsDataSet As DataSet
        Dim sSQL As String
        Dim iCounter As Integer

        Try
            dsDataSet = New DataSet
            ' The query's column order fixes the grid indices used everywhere: 0 FromAccCode, 1
            ' and 2 the from description twice, 3 ToAccCode, 4 and 5 the to description twice, 6
            ' the level-one key, 7 its description, 8 the formula key. Each description is
            ' selected twice so that columns 1, 2, 4 and 5 exist to be replaced.
            sSQL = "SELECT M_COAFormula.FromAccCode, Trx_COAMapping_1.Description AS FromDesc1, Trx_COAMapping_1.Description AS FromDesc2, " & _
                  "       M_COAFormula.ToAccCode, Trx_COAMapping.Description AS ToDesc1, Trx_COAMapping.Description AS ToDesc2, " & _
                  "       M_COAFormula.Fin_COA_LevelOne_Code, M_COA_LevelOne.Description, Fin_COAFormulaCode" & _
                  " FROM M_COAFormula WITH (NOLOCK) INNER JOIN Trx_COAMapping AS Trx_COAMapping_1 WITH (NOLOCK) ON " & _
                  "     M_COAFormula.FromAccCode = Trx_COAMapping_1.AccSource AND " & _
                  "     M_COAFormula.GroupCode = Trx_COAMapping_1.GroupCode AND M_COAFormula.EntityCode = Trx_COAMapping_1.EntityCode " & _
                  "     INNER JOIN Trx_COAMapping WITH (NOLOCK) ON " & _
                  "     M_COAFormula.ToAccCode = Trx_COAMapping.AccSource AND " & _
                  "     M_COAFormula.GroupCode = Trx_COAMapping.GroupCode AND M_COAFormula.EntityCode = Trx_COAMapping.EntityCode " & _
                  "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                  "     M_COAFormula.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code" & _
                  " WHERE M_COAFormula.GroupCode = '" & gf_SqlText(sGroupCode) & "' AND M_COAFormula.EntityCode = '" & gf_SqlText(sEntityCode) & "'"
            dsDataSet = clsConnection.gf_ExecuteDataset(sSQL)

            'Initialize UI'
            With dgvMapFormula
                ' Clearing first drops the lookup columns left by an earlier call, so binding
                ' yields the nine query columns again before the indices below are used.
                .Columns.Clear()
                .DataSource = dsDataSet.Tables(0)

                'Refresh the grid
                .Refresh()

                'From Account Code'
                .Columns.RemoveAt(1)
                ' Each bound column is removed and a lookup column is inserted at the same index,
                ' so no other column shifts. The column Tag is later passed to AddLookupData and
                ' names the lookup query field that pairs with this column: Descr for a code
                ' column, AccSource for a description column.
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).Tag = "Descr"

                'From Account Description'
                .Columns.RemoveAt(2)
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(2).Tag = "AccSource"

                'To Account Code'
                .Columns.RemoveAt(4)
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(4).Tag = "Descr"

                'To Account Description'
                .Columns.RemoveAt(5)
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(5).Tag = "AccSource"

                'Account Type(Level 1)'
                .Columns.RemoveAt(7)
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' The Tag names the key field of the level-one lookup query, the same key this
                ' method stores in every cell Tag of column 7.
                .Columns.Item(7).Tag = "Fin_COA_LevelOne_Code"

                'Fin_COAFormulaCode'
                .Columns.RemoveAt(8)
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' Column 8 also becomes a lookup column but is hidden below, and no lookup query
                ' exists for it; it only carries each row's formula key.
                .Columns.Item(8).Tag = "Fin_COAFormulaCode"

                With dsDataSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' The lookup columns are unbound, so values are copied by hand,
                                ' and grid row i is taken as table row i because the grid was just
                                ' bound to this table. Example: FromAccCode 4000 with description
                                ' Sales gives cell 1 value 4000 with Tag Sales, and cell 2 value
                                ' Sales with Tag 4000.
                                For iCounter = 0 To .Rows.Count - 1
                                    '* From Account Code'
                                    dgvMapFormula.Rows(iCounter).Cells(1).Value = .Rows(iCounter).Item(0)
                                    dgvMapFormula.Rows(iCounter).Cells(1).Tag = .Rows(iCounter).Item(2)
                                    '*From Account Description'
                                    dgvMapFormula.Rows(iCounter).Cells(2).Tag = .Rows(iCounter).Item(0)
                                    dgvMapFormula.Rows(iCounter).Cells(2).Value = .Rows(iCounter).Item(2)
                                    '*To Account Code'
                                    dgvMapFormula.Rows(iCounter).Cells(4).Tag = .Rows(iCounter).Item(5)
                                    dgvMapFormula.Rows(iCounter).Cells(4).Value = .Rows(iCounter).Item(3)
                                    '*To Account Description'
                                    dgvMapFormula.Rows(iCounter).Cells(5).Tag = .Rows(iCounter).Item(3)
                                    dgvMapFormula.Rows(iCounter).Cells(5).Value = .Rows(iCounter).Item(5)
                                    '*Account Type(Level 1)'
                                    dgvMapFormula.Rows(iCounter).Cells(7).Tag = .Rows(iCounter).Item(6)
                                    dgvMapFormula.Rows(iCounter).Cells(7).Value = .Rows(iCounter).Item(7)

                                    '*Fin_COAFormulaCode'
                                    dgvMapFormula.Rows(iCounter).Cells(8).Tag = .Rows(iCounter).Item(8)
                                    dgvMapFormula.Rows(iCounter).Cells(8).Value = .Rows(iCounter).Item(8)

                                Next
                            End If
                        End With
                    End If
                End With

                ' Headers and widths are set only for visible columns. Columns 0, 3 and 6 repeat
                ' data held in the lookup cells, and 8 holds the key, so all four are hidden.
                .Columns(1).HeaderText = "Code"
                .Columns(2).HeaderText = "From Account Description"
                .Columns(4).HeaderText = "Code"
                .Columns(5).HeaderText = "To Account Description"
                .Columns(7).HeaderText = "Account Type(Level 1)"
                .Columns(1).Width = 50
                .Columns(2).Width = 160
                .Columns(4).Width = 50
                .Columns(5).Width = 160
                .Columns(7).Width = 180
                .Columns(0).Visible = False
                .Columns(3).Visible = False
                .Columns(6).Visible = False
                .Columns(8).Visible = False
            End With
            Return True

        Catch ex As Exception
            ' Any exception is reported through gclsError and False is returned, possibly with the
            ' grid partly rebuilt.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Lists the imported level-five to level-three assignments for a group and entity in a
    ''' four-column read-only grid, without lookup columns.
    ''' </summary>
    Public Function gf_L5L3FormulaInitialize(ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry, ByRef sGroupCode As String, ByRef sEntityCode As String) As Boolean
        Dim dsDataSet As DataSet
        Dim sSQL As String

        Try
            dsDataSet = New DataSet

            ' The group code filters both tables, while the entity code filters only the import
            ' table.
            sSQL = "SELECT L5Code,L5Desc,COA_LevelThree_Code,Description FROM Trx_COAImport_L5L3 " & _
                  "WITH (NOLOCK) " & _
                  "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON Trx_COAImport_L5L3.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                  "WHERE Trx_COAImport_L5L3.GroupCode='" & gf_SqlText(sGroupCode) & "' " & _
                  "AND M_COA_LevelThree.GroupCode='" & gf_SqlText(sGroupCode) & "' " & _
                  "AND Trx_COAImport_L5L3.EntityCode='" & gf_SqlText(sEntityCode) & "' "
            dsDataSet = clsConnection.gf_ExecuteDataset(sSQL)

            'Initialize UI'
            With dgvMapFormula
                .Columns.Clear()
                ' Binding generates the four query columns in select order, and the headers below
                ' address them by that index.
                .DataSource = dsDataSet.Tables(0)

                'Refresh the grid
                .Refresh()

                .Columns(0).HeaderText = "Level 5 Code"
                .Columns(1).HeaderText = "Level 5 Description"
                .Columns(2).HeaderText = "Level 3 Code"
                .Columns(3).HeaderText = "Level 3 Description"
                .Columns(0).Width = 50
                .Columns(1).Width = 100
                .Columns(2).Width = 50
                .Columns(3).Width = 200
                ' ReadOnly stops edits to this listing.
                .ReadOnly = True
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Attaches drop-down data to the clicked column of the mapping grid, using the grid column
    ''' indices set up by gf_ChartofAccountFormulaInitialize.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef sGroupCode As String, ByRef sEntityCode As String)
        '***********************************************************************************
        'Description:   Show datagrid view combo box list of its selectiion. For instance,account code
        'Parameters:    dgDetailEntry as datagridview , Column No, Group Code, Entity Code
        'Return:        None
        '************************************************************************************
        Try
            Dim strTable As String
            Dim strWhere As String
            Dim strSecondDisplayColumn As String

            strTable = ""
            strWhere = ""
            strSecondDisplayColumn = ""

            ' Subtracting one maps grid columns to cases: column 1 gives case 0, 2 gives 1, 4
            ' gives 3, 5 gives 4, 7 gives 6. Any other column, such as hidden column 8, matches no
            ' case, and the call below still runs with empty query text.
            Select Case iClickColumn - 1
                Case 0 ' From account Code
                    ' Code columns list Code, Description and Descr. The Descr alias is the field
                    ' named by the code column's Tag.
                    strTable = "SELECT AccSource As Code, Description , Description as Descr FROM Trx_COAMapping WITH (NOLOCK) "
                    strWhere = "WHERE GroupCode='" & gf_SqlText(sGroupCode) & "' AND EntityCode='" & gf_SqlText(sEntityCode) & "' " & _
                                "ORDER BY AccSource"
                    strSecondDisplayColumn = "Code"
                Case 1 ' From account description
                    ' Description columns list AccSource first, the field named by the description
                    ' column's Tag. It matches the code this grid keeps in description-cell Tags.
                    strTable = "SELECT AccSource, AccSource As Code, Description FROM Trx_COAMapping WITH (NOLOCK) "
                    strWhere = "WHERE GroupCode='" & gf_SqlText(sGroupCode) & "' AND EntityCode='" & gf_SqlText(sEntityCode) & "' " & _
                                "ORDER BY AccSource"
                    strSecondDisplayColumn = "Description"
                Case 3 ' To account code
                    strTable = "SELECT  AccSource As Code, Description, Description as Descr FROM Trx_COAMapping WITH (NOLOCK) "
                    strWhere = "WHERE GroupCode='" & gf_SqlText(sGroupCode) & "' AND EntityCode='" & gf_SqlText(sEntityCode) & "' " & _
                                "ORDER BY AccSource"
                    strSecondDisplayColumn = "Code"
                Case 4 'To account description
                    strTable = "SELECT AccSource, AccSource As Code, Description FROM Trx_COAMapping WITH (NOLOCK) "
                    strWhere = "WHERE GroupCode='" & gf_SqlText(sGroupCode) & "' AND EntityCode='" & gf_SqlText(sEntityCode) & "' " & _
                                "ORDER BY AccSource"
                    strSecondDisplayColumn = "Description"
                Case 6 'Account Type(Level 1)'
                    ' Level-one types are filtered by group only. Fin_COA_LevelOne_Code matches
                    ' the column Tag, and the alias COA Code is bracketed because it contains a
                    ' space.
                    strTable = "SELECT Fin_COA_LevelOne_Code, COA_LevelOne_Code AS [COA Code],Description FROM M_COA_LevelOne WITH (NOLOCK) "
                    strWhere = " WHERE GroupCode='" & gf_SqlText(sGroupCode) & "' ORDER BY COA_LevelOne_Code"
                    strSecondDisplayColumn = "Description"

            End Select

            ' Passes the column Tag set by the initializer as the first argument, along with the
            ' connection, query pieces and second display column.
            dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(iClickColumn).Tag), _
                                         clsConnection.strConnection, _
                                         strTable, _
                                         strWhere, _
                                         strSecondDisplayColumn, _
                                         "", _
                                         "", _
                                         "", _
                                         True)
        Catch ex As Exception
            ' Errors are reported and not rethrown, so the caller gets no signal.
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' After a pick in the grid, copies the selected cell's Tag into the partner cell so code and
    ''' description stay paired; nothing changes when that Tag is empty.
    ''' </summary>
    Public Sub gf_GetCode_MappingFormula(ByVal dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByVal iCurRow As Integer, ByVal iCol As Integer)
        Try
            ' Only the first selected cell is used. Writes go to its RowIndex, but cases 1 and 4
            ' read the source value from iCurRow, so callers must pass the row holding that
            ' selection.
            If clsExtended.IsDBStrNull(dgvDetail.SelectedCells(0).Tag) > "" Then

                With dgvDetail

                    Select Case iCol
                        Case 1
                            ' Picking a code puts the description from cell 1's Tag into cell 2
                            ' and gives cell 2 the code as its Tag. Example: cell 1 value 4000
                            ' with Tag Sales yields cell 2 value Sales, Tag 4000, the same pairing
                            ' the initializer writes.
                            .Item(2, .SelectedCells(0).RowIndex).Value = .SelectedCells(0).Tag
                            .Item(2, .SelectedCells(0).RowIndex).Tag = .Rows(iCurRow).Cells(1).Value

                        Case 2
                            ' Picking a description fills only cell 1's value from the Tag, and
                            ' cell 1's own Tag stays as it was.
                            .Item(1, .SelectedCells(0).RowIndex).Value = .SelectedCells(0).Tag

                        Case 4
                            ' Same as case 1 for the to account; cell 5 receives the description,
                            ' and its Tag receives the code read later by validation and the
                            ' insert.
                            .Item(5, .SelectedCells(0).RowIndex).Value = .SelectedCells(0).Tag
                            .Item(5, .SelectedCells(0).RowIndex).Tag = .Rows(iCurRow).Cells(4).Value

                        Case 5
                            .Item(4, .SelectedCells(0).RowIndex).Value = .SelectedCells(0).Tag

                    End Select
                End With

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when saving may go ahead. Problems are shown as a message box or as cell error
    ''' text rather than raised.
    ''' </summary>
    Public Function gf_Validate(ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry, ByRef chkLevelThreeMapping As CheckBox) As Boolean
        '***********************************************************************************
        'Description:   Perform data validation before saving
        '
        'Parameters:    N/A
        'Return:        Boolean value; True (validation ok) or False (validation failure)
        '************************************************************************************
        Dim iCounter, iCount As Integer
        Try
            Dim lResult As DialogResult

            ' Starts at True; every later check can only lower it to False, so any failure found
            ' stays.
            gf_Validate = True
            ' One row or none counts as blank, and the user is asked: OK lets an empty mapping be
            ' saved, while Cancel returns False.
            If dgvMapFormula.Rows.Count - 1 <= 0 Then
                lResult = gclsError.gf_ErrorHandler("MapFormulaBlank", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If lResult = Windows.Forms.DialogResult.OK Then
                    gf_Validate = True
                Else
                    gf_Validate = False
                End If
            End If

            ' The from-to order check runs only when the level-three option is unchecked.
            If chkLevelThreeMapping.Checked = False Then
                With dgvMapFormula
                    If .Rows.Count > 0 Then
                        ' Error text from an earlier run is cleared on every row, so only current
                        ' failures are marked.
                        For iCounter = 0 To .Rows.Count - 1
                            'Nullify error text
                            dgvMapFormula.Rows(iCounter).Cells(5).ErrorText = ""
                        Next
                        For iCount = 0 To .Rows.Count - 1

                            ' Rows missing the from code Tag, to code Tag or level-one Tag are
                            ' skipped here, and the insert skips them too, so they are never
                            ' flagged.
                            If clsExtended.IsDBStrNull(.Rows(iCount).Cells(2).Tag) <> "" And clsExtended.IsDBStrNull(.Rows(iCount).Cells(5).Tag) <> "" And clsExtended.IsDBStrNull(.Rows(iCount).Cells(7).Tag) <> "" Then
                                ' Compares the codes held in the two description-cell Tags, and a
                                ' from code above the to code marks the to description cell. When
                                ' both Tags hold text, the comparison goes character by character,
                                ' so from 900 and to 1000 fails because 9 sorts after 1.
                                If clsExtended.IsDBStrNull(.Rows(iCount).Cells(2).Tag) > clsExtended.IsDBStrNull(.Rows(iCount).Cells(5).Tag) Then
                                    dgvMapFormula.Rows(iCount).Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidToFormula")
                                    gf_Validate = False
                                End If
                            End If

                        Next
                    End If
                End With

            End If
        Catch ex As Exception
            ' Any exception reports the error and returns False, whatever the checks had found.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces every formula of the group and entity with the grid's complete rows. Returns True
    ''' after commit, or False after rollback.
    ''' </summary>
    Public Function gf_ChartOfAccountFormulaInsert(ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry, ByRef sGroupCode As String, ByRef sEntityCode As String) As Boolean
        Try
            Dim sStoredProcedure As String
            Dim prmFin_COAFormulaCode As SqlParameter
            Dim prmFromAccCode As SqlParameter
            Dim prmToAccCode As SqlParameter
            Dim prmFin_AccountTypeCode As SqlParameter
            Dim prmFin_COA_LevelOne_Code As SqlParameter
            Dim prmFin_COAFormulaCodeReturn As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter

            Dim iCounter As Integer
            Dim sSQL As String

            gf_ChartOfAccountFormulaInsert = True
            ' The stored procedure is called once per saved row, and the parameter objects are
            ' built once and refilled for each call.
            sStoredProcedure = "Finproc_M_COAFormulaInsert"

            ' DoEvents lets the form process pending window messages before the save work starts.
            Application.DoEvents()
            prmFin_COAFormulaCode = New SqlParameter("@Fin_COAFormulaCode", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmFromAccCode = New SqlParameter("@FromAccCode", SqlDbType.NVarChar, 100)
            prmToAccCode = New SqlParameter("@ToAccCode", SqlDbType.NVarChar, 100)
            prmFin_AccountTypeCode = New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            prmFin_COA_LevelOne_Code = New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            prmFin_COAFormulaCodeReturn = New SqlParameter("@Fin_COAFormulaCodeReturn", SqlDbType.Int)

            'Delete records before inserting
            sSQL = "DELETE FROM M_COAFormula WHERE GroupCode='" & gf_SqlText(sGroupCode) & "' AND ISNULL(EntityCode,0)=ISNULL('" & gf_SqlText(sEntityCode) & "',0)"

            ' The delete and all inserts are issued after gf_BeginTrans. Any exception goes to
            ' gf_RollbackTrans in the Catch, and only a pass with no exception reaches
            ' gf_CommitTrans.
            clsConnection.gf_BeginTrans()
            clsConnection.gf_ExecuteDataset(sSQL)
            Application.DoEvents()

            ' The formula key, subgroup and account type go out as 0 on every row, and the keys in
            ' column 8 are not sent.
            prmFin_COAFormulaCode.Value = 0
            prmGroupCode.Value = sGroupCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmFin_AccountTypeCode.Value = 0


            With dgvMapFormula

                For iCounter = 0 To .RowCount - 1

                    ' Same completeness test as gf_Validate: the from code Tag, to code Tag and
                    ' level-one key Tag must all be non-empty, or the row is left out of the saved
                    ' set without notice.
                    If clsExtended.IsDBStrNull(dgvMapFormula.Rows(iCounter).Cells(2).Tag) <> "" And clsExtended.IsDBStrNull(dgvMapFormula.Rows(iCounter).Cells(5).Tag) <> "" And clsExtended.IsDBStrNull(dgvMapFormula.Rows(iCounter).Cells(7).Tag) <> "" Then
                        ' The from and to codes come from the description cells' Tags, and the
                        ' type comes from cell 7's Tag, which holds the level-one key.
                        prmFromAccCode.Value = dgvMapFormula.Rows(iCounter).Cells(2).Tag
                        prmToAccCode.Value = dgvMapFormula.Rows(iCounter).Cells(5).Tag
                        prmFin_COA_LevelOne_Code.Value = dgvMapFormula.Rows(iCounter).Cells(7).Tag

                        ' The output value of this parameter is not read after the call.
                        prmFin_COAFormulaCodeReturn.Direction = ParameterDirection.Output

                        'Write into DB'

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, New SqlParameter() {prmFin_COAFormulaCode, prmGroupCode, prmSubGroupCode, prmEntityCode, prmFromAccCode, prmToAccCode, prmFin_AccountTypeCode, prmFin_COA_LevelOne_Code, prmFin_COAFormulaCodeReturn})

                    End If

                Next
            End With
            ' Reached only when the delete and every row's insert ran without an exception.
            clsConnection.gf_CommitTrans()
        Catch ex As Exception
            ' Any exception from the delete or an insert ends here: the transaction is rolled
            ' back, the error reported and False returned.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Deletes a single formula by its key, outside any transaction, and returns True unless an
    ''' exception is reported.
    ''' </summary>
    Public Function gf_DeleteRow(ByRef sFin_COAFormulaCode As String) As Boolean

        Try
            Dim sSQL As String = ""

            gf_DeleteRow = True


            ' The key is passed through IsDBNumberNothing and then quoted as text in the WHERE
            ' clause.
            sSQL = "DELETE FROM M_COAFormula " & _
                   "WHERE Fin_COAFormulaCode = '" & clsExtended.IsDBNumberNothing(sFin_COAFormulaCode) & "'"

            clsConnection.gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Deletes every formula for the group and entity, then rebuilds the grid from the database,
    ''' which then has no formulas for that pair.
    ''' </summary>
    Public Function gf_DeleteAllRow(ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry, ByRef sGroupCode As Integer, ByRef sEntityCode As Integer) As Boolean
        Try
            gf_DeleteAllRow = True
            Dim sSQL As String = "DELETE FROM M_COAFormula " & _
                   "WHERE GroupCode = '" & sGroupCode & "' AND EntityCode = '" & sEntityCode & "'"
            clsConnection.gf_ExecuteDataset(sSQL)
            'Clear current rows
            Me.gf_ChartofAccountFormulaInitialize(dgvMapFormula, sGroupCode, sEntityCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#Region "Template"
    ''' <summary>
    ''' Copies the current formulas, with codes and descriptions resolved, into template defaults
    ''' for the file path in txtImport. With no formulas nothing is written and True is returned.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef txtImport As TextBox, ByRef sGroupCode As String, ByRef sEntityCode As String) As Boolean
        '***********************************************************************************
        'Description:   Check the existence of group record used to determine 'Save/Update'
        '               operation. VIA sub-routine 2.
        'Parameters:    import path, File Type code, Group & Entity Code
        'Return:        Boolean value; True (save/update ok) or False (save/update failure)
        '************************************************************************************
        Dim dsDataset As DataSet
        Dim sFileName As String
        Dim sSQL As String
        Try
            gf_SaveRecord = True

            dsDataset = New DataSet
            ' Unlike the initializer's query, this one selects the readable COA_LevelOne_Code in
            ' place of the level-one key. It returns FromDesc, ToDesc and Description, which the
            ' private overload reads by name.
            sSQL = "SELECT M_COAFormula.FromAccCode, Trx_COAMapping_1.Description AS FromDesc, M_COAFormula.ToAccCode, " & _
                   "       Trx_COAMapping.Description AS ToDesc, COA_LevelOne_Code, M_COA_LevelOne.Description" & _
                   " FROM M_COAFormula WITH (NOLOCK) INNER JOIN Trx_COAMapping AS Trx_COAMapping_1 WITH (NOLOCK) ON " & _
                   "     M_COAFormula.FromAccCode = Trx_COAMapping_1.AccSource AND " & _
                   "     M_COAFormula.GroupCode = Trx_COAMapping_1.GroupCode AND M_COAFormula.EntityCode = Trx_COAMapping_1.EntityCode " & _
                   "     INNER JOIN Trx_COAMapping WITH (NOLOCK) ON " & _
                   "     M_COAFormula.ToAccCode = Trx_COAMapping.AccSource AND " & _
                   "     M_COAFormula.GroupCode = Trx_COAMapping.GroupCode AND M_COAFormula.EntityCode = Trx_COAMapping.EntityCode " & _
                   "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                   "     M_COAFormula.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code" & _
                   " WHERE M_COAFormula.GroupCode = '" & gf_SqlText(sGroupCode) & "' AND M_COAFormula.EntityCode = '" & gf_SqlText(sEntityCode) & "'"
            dsDataset = clsConnection.gf_ExecuteDataset(sSQL)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFileName = ""
                            ' The file name is the last path part up to its first dot, while the
                            ' full path text stays as the directory value.
                            Call gf_IntializeForm(txtImport, sFileName)
                            ' Passing five arguments selects the private overload below, which
                            ' does the delete and the inserts.
                            If gf_SaveRecord(txtImport, sGroupCode, sEntityCode, sFileName, dsDataset) = False Then
                                gf_SaveRecord = False
                                Exit Function
                            End If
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
    ''' Replaces the defaults for this group, entity, file name and path with the rows in lDataset,
    ''' between one gf_BeginTrans and gf_CommitTrans.
    ''' </summary>
    Private Function gf_SaveRecord(ByRef txtImport As TextBox, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef sFileName As String, ByRef lDataset As DataSet) As Boolean
        '***********************************************************************************
        'Description:   Save M_COAFormula
        '
        'Parameters:    N/A
        'Return:        Boolean value; True (save/update ok) or False (save/update failure)
        '************************************************************************************
        Dim sStoredProcedure As String
        Dim prmGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmFileName As SqlParameter
        Dim prmDefaultDirectory As SqlParameter
        Dim prmFromAccCode As SqlParameter
        Dim prmFromDesc As SqlParameter
        Dim prmToAccCode As SqlParameter
        Dim prmToDesc As SqlParameter
        Dim prmFin_COA_LevelOne_Code As SqlParameter
        Dim prmDescription As SqlParameter

        Try
            gf_SaveRecord = True

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 250)
            prmDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 350)
            prmFromAccCode = New SqlParameter("@FromAccCode", SqlDbType.NVarChar, 100)
            prmFromDesc = New SqlParameter("@FromDesc", SqlDbType.NVarChar, 100)
            prmToAccCode = New SqlParameter("@ToAccCode", SqlDbType.NVarChar, 100)
            prmToDesc = New SqlParameter("@ToDesc", SqlDbType.NVarChar, 100)
            ' Named @COA_LevelOne_Code, this parameter carries the readable level-one code rather
            ' than the key; loading maps it back to the key by code and description.
            prmFin_COA_LevelOne_Code = New SqlParameter("@COA_LevelOne_Code", SqlDbType.NVarChar, 100)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)

            'Delete record'
            sStoredProcedure = "Finproc_M_COAFormula_DefaultDelete"

            prmGroupCode.Value = sGroupCode
            prmEntityCode.Value = sEntityCode
            prmFileName.Value = sFileName
            prmDefaultDirectory.Value = txtImport.Text

            clsConnection.gf_BeginTrans()
            ' The delete procedure receives the same four key values that every insert below
            ' sends.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, New SqlParameter() {prmGroupCode, prmEntityCode, prmFileName, prmDefaultDirectory})

            'Save record'
            sStoredProcedure = "Finproc_M_COAFormula_DefaultInsert"
            With lDataset.Tables(0)
                ' One insert per formula row, reusing the same parameter objects, so each pass
                ' overwrites the values of the previous one.
                For iCount As Integer = 0 To .Rows.Count - 1

                    With .Rows(iCount)
                        ' Each column is read by name and passed through IsDBStrNull before it
                        ' becomes a parameter value.
                        prmFromAccCode.Value = clsExtended.IsDBStrNull(.Item("FromAccCode"))
                        prmFromDesc.Value = clsExtended.IsDBStrNull(.Item("FromDesc"))
                        prmToAccCode.Value = clsExtended.IsDBStrNull(.Item("ToAccCode"))
                        prmToDesc.Value = clsExtended.IsDBStrNull(.Item("ToDesc"))
                        prmFin_COA_LevelOne_Code.Value = clsExtended.IsDBStrNull(.Item("COA_LevelOne_Code"))
                        prmDescription.Value = clsExtended.IsDBStrNull(.Item("Description"))

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, _
                                                                New SqlParameter() {prmGroupCode, prmEntityCode, prmFileName, prmDefaultDirectory, _
                                                                                    prmFromAccCode, prmFromDesc, prmToAccCode, prmToDesc, _
                                                                                    prmFin_COA_LevelOne_Code, prmDescription})
                    End With

                Next
            End With

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any failure rolls back and returns False to the public gf_SaveRecord, which passes
            ' False on.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Derives the template name from the path in txtImport. Example: D:\exp\Book1.xls splits on
    ''' backslash to Book1.xls, then on dot to Book1, and Map.v2.xls gives Map. Callers ignore the
    ''' Boolean result and read sFilename.
    ''' </summary>
    Private Function gf_IntializeForm(ByRef txtImport As TextBox, ByRef sFilename As String) As Boolean
        '***********************************************************************************
        'Description:       Get only the file name
        '                   
        'Parameters:        txtImport: Textbox of import
        '                   sFileName: File name
        'Return:            True or false
        '************************************************************************************
        Try
            Dim sPath() As String
            Dim sName() As String

            Dim sImportPath As String
            sImportPath = txtImport.Text

            sPath = Split(Trim(sImportPath), "\")
            sName = Split(Trim(sPath(sPath.Length - 1)), ".")
            sFilename = sName(0)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' When the group and entity have no saved formulas, fills the grid with the template defaults
    ''' stored for the path in txtImport; otherwise the grid is left as it is. The grid must already
    ''' be bound to a DataTable by gf_ChartofAccountFormulaInitialize, since rows are added through
    ''' its DataSource and cells 1 to 8 are written by index.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef txtImport As TextBox, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry) As Boolean
        '***********************************************************************************
        'Description:       Get all the coes in tables M_COAFormula_Default
        '                   
        'Parameters:        txtImport: Textbox of import
        '                   sGroupCode: Group code
        '                   sEntityCode: Entity code
        'Return:            True or false
        '************************************************************************************
        Dim dsDataSet As DataSet
        Dim sSQL As String
        Dim sFileName As String
        Try
            gf_RetrieveRecord = True

            ' The selected rows are only counted here; none of their columns are read.
            sSQL = "SELECT * FROM M_COAFormula WITH (NOLOCK) WHERE GroupCode = '" & gf_SqlText(sGroupCode) & "' AND EntityCode = '" & gf_SqlText(sEntityCode) & "'"
            dsDataSet = clsConnection.gf_ExecuteDataset(sSQL)

            If dsDataSet.Tables.Count > 0 Then
                ' Defaults load only when no formula exists, so saved formulas and template rows
                ' are never mixed.
                If dsDataSet.Tables(0).Rows.Count = 0 Then
                    sFileName = ""
                    Call gf_IntializeForm(txtImport, sFileName)

                    ' dtReadFile starts as an empty table and is replaced only when defaults are
                    ' found, so no match leaves zero rows to copy.
                    Dim dtReadFile As New DataTable
                    Call gf_RetrieveRecord(txtImport, sFileName, sGroupCode, sEntityCode, dtReadFile)

                    If Not dtReadFile Is Nothing Then
                        With dtReadFile

                            If .Rows.Count > 0 Then
                                Dim iCounter As Integer
                                For iCounter = 0 To .Rows.Count - 1
                                    ' Adding a row to the bound table adds a grid row. With no
                                    ' formulas loaded the grid starts empty, so grid row iCounter
                                    ' is the row just added.
                                    dgvMapFormula.DataSource.Rows.Add()

                                    Dim iFromAccCode As Integer
                                    ' The from account is filled only if a Trx_COAMapping row with
                                    ' the same code and description exists for this group and
                                    ' entity, and its key is only tested for being above 0. An
                                    ' unmatched account leaves both cells empty, so validation and
                                    ' saving skip the row.
                                    iFromAccCode = clsExtended.IsDBNumberNothing(gf_RetrieveRecord("COAMapping", CStr(Trim(CStr(.Rows(iCounter).Item("FromAccCode")))), CStr(Trim(CStr(.Rows(iCounter).Item("FromDesc")))), sGroupCode, sEntityCode))
                                    If iFromAccCode > 0 Then
                                        ' Same pairing as the initializer: the code cell shows the
                                        ' code with the description as Tag, and the description
                                        ' cell does the reverse.
                                        dgvMapFormula.Rows(iCounter).Cells(1).Value = CStr(Trim(CStr(.Rows(iCounter).Item("FromAccCode"))))
                                        dgvMapFormula.Rows(iCounter).Cells(1).Tag = CStr(Trim(CStr(.Rows(iCounter).Item("FromDesc"))))
                                        dgvMapFormula.Rows(iCounter).Cells(2).Tag = CStr(Trim(CStr(.Rows(iCounter).Item("FromAccCode"))))
                                        dgvMapFormula.Rows(iCounter).Cells(2).Value = CStr(Trim(CStr(.Rows(iCounter).Item("FromDesc"))))
                                    End If

                                    Dim iToAccCode As Integer
                                    ' The to account is resolved on its own, so one side can load
                                    ' while the other stays empty.
                                    iToAccCode = clsExtended.IsDBNumberNothing(gf_RetrieveRecord("COAMapping", CStr(Trim(CStr(.Rows(iCounter).Item("ToAccCode")))), CStr(Trim(CStr(.Rows(iCounter).Item("ToDesc")))), sGroupCode, sEntityCode))
                                    If iToAccCode > 0 Then
                                        dgvMapFormula.Rows(iCounter).Cells(4).Tag = CStr(Trim(CStr(.Rows(iCounter).Item("ToDesc"))))
                                        dgvMapFormula.Rows(iCounter).Cells(4).Value = CStr(Trim(CStr(.Rows(iCounter).Item("ToAccCode"))))
                                        dgvMapFormula.Rows(iCounter).Cells(5).Tag = CStr(Trim(CStr(.Rows(iCounter).Item("ToAccCode"))))
                                        dgvMapFormula.Rows(iCounter).Cells(5).Value = CStr(Trim(CStr(.Rows(iCounter).Item("ToDesc"))))
                                    End If

                                    Dim lvl1 As Integer
                                    ' For the type, the lookup returns the level-one key, which
                                    ' becomes cell 7's Tag just as the initializer stores it.
                                    lvl1 = clsExtended.IsDBNumberNothing(gf_RetrieveRecord("Level1", CStr(Trim(CStr(.Rows(iCounter).Item("COA_LevelOne_Code")))), CStr(Trim(CStr(.Rows(iCounter).Item("Description")))), sGroupCode, sEntityCode)) ' Level one code
                                    If lvl1 > 0 Then
                                        dgvMapFormula.Rows(iCounter).Cells(7).Tag = lvl1
                                        dgvMapFormula.Rows(iCounter).Cells(7).Value = CStr(Trim(CStr(.Rows(iCounter).Item("Description"))))
                                    End If

                                    ' Template rows have no formula key, so column 8 holds 0.
                                    dgvMapFormula.Rows(iCounter).Cells(8).Tag = 0
                                    dgvMapFormula.Rows(iCounter).Cells(8).Value = 0

                                Next

                            End If
                        End With
                    End If
                End If
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads the M_COAFormula_Default rows that match group, entity, file name and full path text
    ''' into dtReadFile. With no match dtReadFile is left as it was passed in.
    ''' </summary>
    Private Function gf_RetrieveRecord(ByRef txtImport As TextBox, ByRef sFileName As String, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef dtReadFile As DataTable) As Boolean
        '***********************************************************************************
        'Description:       Get all the coes in tables M_COAFormula_Default
        '                   
        'Parameters:        txtImport: Textbox of import
        '                   sFileName: File name
        '                   sGroupCode: Group code
        '                   sEntityCode: Entity code
        'Return:            True or false
        '************************************************************************************
        Dim dsDataSet As DataSet
        Dim sSQL As String
        Try
            gf_RetrieveRecord = True

            dsDataSet = New DataSet
            sSQL = "SELECT * FROM M_COAFormula_Default WITH (NOLOCK) WHERE GroupCode = '" & gf_SqlText(sGroupCode) & "' AND EntityCode = '" & gf_SqlText(sEntityCode) & "' AND " & _
                   "      FileName = '" & gf_SqlText(sFileName) & "' AND DefaultDirectory = '" & gf_SqlText(txtImport.Text) & "'"
            dsDataSet = clsConnection.gf_ExecuteDataset(sSQL)

            With dsDataSet
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtReadFile = .Tables(0)
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Errors are reported and True is still returned; the caller ignores the result and
            ' checks dtReadFile instead.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Resolves a code and description to a key: for sType COAMapping the Trx_COAMapping
    ''' Fin_COA_Map, for any other sType the M_COA_LevelOne key. Returns 0 when no row matches or an
    ''' error occurs.
    ''' </summary>
    Private Function gf_RetrieveRecord(ByRef sType As String, ByRef sCode As String, ByRef sDescription As String, ByRef sGroupCode As String, ByRef sEntityCode As String) As Integer
        '***********************************************************************************
        'Description:       Get codes
        '                   
        'Parameters:        
        'Return:            Code found, or 0
        '************************************************************************************
        Dim dsDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = ""
            If sType = "COAMapping" Then
                ' Code and description are placed in the text as quoted values, while group and
                ' entity go in as parameters. Both must match exactly, so an account whose
                ' description changed returns 0.
                sSQL = "SELECT * FROM Trx_COAMapping WITH (NOLOCK) WHERE AccSource = '" & gf_SqlText(sCode) & "' AND Description = '" & gf_SqlText(sDescription) & "'" & _
                       " AND GroupCode = @GroupCode AND EntityCode = @EntityCode"
            Else
                ' Level-one types are matched within the group only; @EntityCode is still
                ' supplied, but this text does not use it.
                sSQL = "SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE COA_LevelOne_Code = '" & gf_SqlText(sCode) & "' AND Description = '" & gf_SqlText(sDescription) & "'" & _
                       " AND GroupCode = @GroupCode"
            End If

            ' Runs as CommandType.Text with both parameters in either branch.
            dsDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlParameter("@GroupCode", sGroupCode), New SqlParameter("@EntityCode", sEntityCode))

            With dsDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If sType = "COAMapping" Then
                                ' When several rows match, the first row returned decides the key.
                                gf_RetrieveRecord = CInt(.Rows(0).Item("Fin_COA_Map"))
                            Else
                                gf_RetrieveRecord = CInt(.Rows(0).Item("Fin_COA_LevelOne_Code"))
                            End If
                        Else
                            gf_RetrieveRecord = 0
                        End If
                    End With
                Else
                    gf_RetrieveRecord = 0
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = 0
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Stores the current formulas as defaults for the exported file. Example: location D:\out and
    ''' name Q1 give D:\out\Q1.xls, saved with file name Q1 and that full path. gf_RetrieveRecord
    ''' finds these defaults only when its text box holds the same path.
    ''' </summary>
    Public Function gf_CopyFile(ByRef txtExportLocation As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef sGroupCode As String, ByRef sEntityCode As String) As Boolean
        '***********************************************************************************
        'Description:   This sub-routine relates to "Export Template" function in Template 
        '               menu option. It saves the current mapping formula as the default
        '               of the exported template file
        '
        'Parameters:    txtExportLocation as DrateTix.FMerge_Textbox (Text Type)
        '               txtFileName as DrateTix.FMerge_Textbox (Text Type)
        'Return:        Boolean value; True (save ok) or False (save failure)
        '************************************************************************************
        Try
            gf_CopyFile = True
            Dim sPath As String
            Dim txtImport As TextBox
            sPath = txtExportLocation.Text & "\" & txtFileName.Text & ".xls"
            ' A new TextBox carries the path because gf_SaveRecord takes the path from a TextBox's
            ' Text.
            txtImport = New TextBox
            txtImport.Text = sPath

            If gf_SaveRecord(txtImport, sGroupCode, sEntityCode) = False Then
                gf_CopyFile = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Doubles single quotes so a value fits inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil. The class applies it to the group, entity, code, description and path text it
    ''' writes into queries, but gf_DeleteRow and gf_DeleteAllRow do not use it.
    ''' </summary>
    Private Function gf_SqlText(ByVal sValue As String) As String
        'Double the quotes of a value written into a SQL string literal
        Return Replace(sValue, "'", "''")
    End Function

End Class
