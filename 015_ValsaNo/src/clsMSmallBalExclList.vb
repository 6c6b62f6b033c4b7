' Business logic for a form that maintains small-balance exclusion lists. Each list has a code and
' description header plus two sets of chart-of-account rows, user-defined and default, shown
' beside a read-only system grid. Initialization and retrieval build two-column lookup grids and
' fill them from queries scoped by clsData.GroupId, keeping each account key in the cells' Tag.
' Validation checks the header text, header uniqueness and each grid's account keys before saving.
' Saving runs in one transaction: it clears the old detail rows, writes an audit entry, inserts or
' updates the header, then inserts every non-blank grid row.
Imports RalviRel
Imports FMergeBusiness
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The parameterless overrides below do no work of their own; the form-facing work is in the
''' overloads that take form controls and a header key string.
''' </summary>
Public Class clsMSmallBalExclList
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc to load one level-four account row by its key.
    ''' </summary>
    Private pclsCOA_LevelFour As New clsCOA_LevelFour
    Public pTransactionYearType As String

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

#Region "Main Form"

#Region "Custom Function"

#Region "Set Initialize Form"
    ''' <summary>
    ''' Determine the grid initial properties
    ''' </summary>
    ''' <param name="dgvSummary">
    ''' <para>[in] - Summary datagrid</para> 
    ''' </param>
    ''' <param name="dgvUserDefine">
    ''' <para>[in] - User defined exclusion datagrid</para> 
    ''' </param>
    ''' <param name="dgvDefault">
    ''' <para>[in] - Default exclusion datagrid</para> 
    ''' </param>
    ''' <param name="dgvSystem">
    ''' <para>[in] - System exclusion datagrid</para> 
    ''' </param>
    ''' <returns>
    ''' <para>True - Success</para>
    ''' <para>False - Fail</para>
    ''' </returns>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgvUserDefine As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvSystem As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Builds the grids in a fixed order: columns first, then the default and system rows, then
        ' the summary list of all headers in the current group, sorted by Code.
        Try
            Dim dsTemp As New DataSet
            Dim strSqlStatement As String

            ' Must run before the next call, because the row fillers write cells by the column
            ' names COA_Code and AccDesc, and those columns only exist once this call rebuilds
            ' each grid.
            gf_Initializeform(dgvUserDefine, dgvDefault, dgvSystem)
            ' Fills the default grid with the preset default accounts and the system grid with its
            ' fixed account set.
            gf_Initializeform(dgvDefault, dgvSystem)

            strSqlStatement = "SELECT Fin_SmallBalExclList_Code, Code, Description" & _
                              " FROM M_SmallBalExclList_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                              " ORDER BY Code"
            ' The summary grid is bound directly to the returned table, not filled row by row like
            ' the entry grids.
            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)

            With dgvSummary.dgvData
                .DataSource = dsTemp.Tables(0)
                .Refresh()
                ' The header key column stays in the bound table but is hidden, so only Code and
                ' Description are visible to the user.
                .Columns("Fin_SmallBalExclList_Code").Visible = False
                .Columns("Code").Width = 140
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the columns of all three entry grids. Only the system grid is passed True, so only
    ''' its columns become read-only and beige; the user and default grids stay editable.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvUserDefine As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSystem As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_Initializeform(dgvUserDefine, False)
            gf_Initializeform(dgvDefault, False)
            gf_Initializeform(dgvSystem, True)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Clears the grid's rows and columns, then inserts exactly two lookup columns, COA_Code and
    ''' AccDesc. Because everything is cleared first, this can run again on a grid that is already
    ''' built, as gf_RetrieveRecord does.
    ''' </summary>
    Private Function gf_Initializeform(ByRef dgvCommon As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef blnIsSystem As Boolean) As Boolean
        Try
            With dgvCommon
                .Rows.Clear()
                .Columns.Clear()

                'COA Code
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "COA Code"
                ' Both columns carry the Tag "Fin_COA_Code"; gf_DetailDatagridLookupColumnDetail
                ' passes the clicked column's Tag to AddLookupData as its first argument.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).Width = 150
                ' A system grid gets read-only columns with a beige background so they look
                ' different from the editable user and default grids.
                If blnIsSystem = True Then
                    .Columns(0).ReadOnly = True
                End If
                If blnIsSystem = True Then
                    .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                End If

                'COA Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "COA Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccDesc"
                .Columns(1).Width = 470
                If blnIsSystem = True Then
                    .Columns(1).ReadOnly = True
                End If
                If blnIsSystem = True Then
                    .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the default grid through gf_InitializeDGVDefaultData, then fills the system grid with
    ''' the group's level-four accounts whose COA_Level_Code is 56 or 98, in COA_Code order.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSystem As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsTemp As New DataSet
            Dim strSqlStatement As String
            Dim drGrid As DataGridViewRow
            Dim intCount As Integer

            gf_InitializeDGVDefaultData(dgvDefault)

            strSqlStatement = "SELECT Fin_COA_Code, COA_Code, A.Description" & _
                              " FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                              " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                              "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                              "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                              " WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                              " AND COA_Level_Code IN (56, 98)" & _
                              " ORDER BY COA_Code"

            ' The empty DataSet created above is disposed before the variable is replaced with the
            ' query result.
            dsTemp.Dispose()
            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)

            With dsTemp
                ' If the query returns no table or no rows, the system grid is left as it was; it
                ' is only cleared when there are rows to replace it with.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvSystem.Rows.Clear()
                            ' Adds one blank row per result row in one call, then fills rows 0 to
                            ' n-1 in order. For example, 3 accounts give Rows.Add(3), and the loop
                            ' fills rows 0, 1 and 2.
                            dgvSystem.Rows.Add(.Rows.Count)

                            For intCount = 0 To .Rows.Count - 1
                                drGrid = dgvSystem.Rows(intCount)
                                With .Rows(intCount)
                                    ' Both cells of a row get the same Fin_COA_Code in Tag;
                                    ' validation and save read the key from the COA_Code cell's
                                    ' Tag, not from its displayed value.
                                    drGrid.Cells("COA_Code").Value = .Item("COA_Code")
                                    drGrid.Cells("COA_Code").Tag = .Item("Fin_COA_Code")
                                    drGrid.Cells("AccDesc").Value = .Item("Description")
                                    drGrid.Cells("AccDesc").Tag = .Item("Fin_COA_Code")
                                End With
                            Next intCount

                            ' Leaves the freshly filled grid with no selected cell.
                            dgvSystem.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the default grid with the group's level-four accounts whose cash-flow MainCategoryCode
    ''' is '1' or whose COA_Level_Code is in the listed set. Because these are inner joins, accounts
    ''' with no matching cash-flow subcategory and main category are left out.
    ''' </summary>
    Public Function gf_InitializeDGVDefaultData(ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsTemp As New DataSet
            Dim strSqlStatement As String
            Dim drGrid As DataGridViewRow
            Dim intCount As Integer

            strSqlStatement = "SELECT Fin_COA_Code, COA_Code, A.Description" & _
                              " FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                              " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                              "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                              "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                              "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                              "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode" & _
                              " WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                              " AND (MainCategoryCode = '1'" & _
                              " OR COA_Level_Code IN (50, 52, 53, 55, 59))" & _
                              " ORDER BY COA_Code"

            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' As with the system grid, an empty result leaves the default grid's
                            ' existing rows in place.
                            dgvDefault.Rows.Clear()
                            dgvDefault.Rows.Add(.Rows.Count)

                            For intCount = 0 To .Rows.Count - 1
                                drGrid = dgvDefault.Rows(intCount)
                                With .Rows(intCount)
                                    drGrid.Cells("COA_Code").Value = .Item("COA_Code")
                                    drGrid.Cells("COA_Code").Tag = .Item("Fin_COA_Code")
                                    drGrid.Cells("AccDesc").Value = .Item("Description")
                                    drGrid.Cells("AccDesc").Tag = .Item("Fin_COA_Code")
                                End With
                            Next intCount

                            dgvDefault.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Detail Datagrid Lookup"
    ''' <summary>
    ''' Only double-clicks on column 0 (code) or column 1 (description) open a lookup; any other
    ''' column index is ignored.
    ''' </summary>
    Public Sub gf_DetailDatagridLookupColumn(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                             ByRef intClickColumn As Integer, _
                                             ByRef iType As Integer)
        Try
            Select Case intClickColumn
                Case 0, 1           'COA Code, COA Description - Double Click
                    gf_DetailDatagridLookupColumnDetail(dgCommon, intClickColumn, iType)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the lookup query for the clicked column. The SELECT list and the WHERE clause are
    ''' passed separately to AddLookupData, and COA_Code is aliased as Code so it can serve as the
    ''' display column.
    ''' </summary>
    Private Sub gf_DetailDatagridLookupColumnDetail(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef intClickColumn As Integer, _
                                                    ByRef iType As Integer)
        Try
            Dim strSqlStatement As String = ""
            Dim strDisplayName As String
            Dim strWhere As String = ""

            Select Case intClickColumn
                Case 0, 1   'COA Code, COA Description - Double Click
                    strSqlStatement = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description" & _
                                      " FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                                      " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                      "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                      "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                      "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                                      "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                                      "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode"
                    ' iType 0 offers only accounts outside the default set and also outside levels
                    ' 56 and 98, which the system grid holds. Any other iType offers exactly the
                    ' default set, the same condition gf_InitializeDGVDefaultData uses. These two
                    ' filters match the conditions gf_ValidatedCOA applies for types 0 and 1.
                    If iType = 0 Then
                        strWhere = "WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                                   " AND MainCategoryCode <> '1' AND " & _
                                   "      COA_Level_Code NOT IN (50, 52, 53, 55, 59, 56, 98)" & _
                                   " ORDER BY COA_Code"
                    Else
                        strWhere = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND " & _
                                   "      (MainCategoryCode = '1'" & _
                                   " OR COA_Level_Code IN (50, 52, 53, 55, 59))" & _
                                   " ORDER BY COA_Code"
                    End If

                    ' Column 0 looks the account up by its Code; column 1 looks it up by its
                    ' Description.
                    If intClickColumn = 0 Or intClickColumn = 2 Then
                        strDisplayName = "Code"
                    Else
                        strDisplayName = "Description"
                    End If

                    ' The key column name comes from the clicked column's Tag, which
                    ' gf_Initializeform set to "Fin_COA_Code" for both columns.
                    dgCommon.AddLookupData(CStr(dgCommon.Columns(intClickColumn).Tag), clsConnection.strConnection, strSqlStatement, strWhere, strDisplayName, "", "ObreRix", "M_COA_LevelFour", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' After a lookup puts an account key into the selected cell's Tag, this fills the other cell
    ''' in the same row. iCol 0 writes the description into column 1 (iCount = 1). iCol 1 writes the
    ''' code into column 0 (iCount = 0). Both cases also copy Fin_COA_Code into that cell's Tag.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                       ByVal iCol As Integer)
        Try
            Dim dsTemp As New DataSet
            Dim iCount As Integer

            ' In a VB string comparison, any non-empty string is greater than "", so this goes
            ' ahead only when the selected cell holds a non-blank key.
            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                dsTemp = pclsCOA_LevelFour.gf_RetrieveRecord(dgvDetails.SelectedCells(0).Tag, "All")

                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' If the key matches no account, the partner cell is left unchanged.
                            If .Rows.Count > 0 Then
                                Select Case iCol
                                    Case 0
                                        iCount = iCol + 1
                                        dgvDetails.Item(iCount, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_COA_Code")
                                        dgvDetails.Item(iCount, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("Description")
                                    Case 1
                                        iCount = iCol - 1
                                        dgvDetails.Item(iCount, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_COA_Code")
                                        dgvDetails.Item(iCount, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("COA_Code")
                                End Select
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "Grid Value Fill In"

#End Region

#Region "Validated"

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure. Each failure sets the ErrorProvider
    ''' on the relevant control and, for grid errors, switches to that grid's tab. Order: code and
    ''' description not blank; code free of spaces; description without leading or trailing spaces;
    ''' code and description unique; user grid rows; default grid rows; at least one account
    ''' overall.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef dgvUserDefine As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblUserDefine As Windows.Forms.Label, _
                                ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblDefaultList As Windows.Forms.Label, _
                                ByRef tabExclList As Windows.Forms.TabControl) As Boolean

        Try
            Dim dtGrid As DataTable
            Dim intCount As Integer
            Dim intCount1 As Integer
            Dim intCount2 As Integer
            Dim intCount3 As Integer
            Dim strDescFirstChar As String
            Dim strDescLastChar As String
            Dim row1() As DataRow
            Dim newrow1 As DataRow
            Dim row2() As DataRow
            Dim newrow2 As DataRow

            ' Clears errors left from an earlier attempt so only the current failure is shown.
            ErrorProvider.Clear()

            '------------------------------------------------------------------
            'Check Code
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, gclsError.resourcesError.GetString("InvalidCode"))
                Return False
            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("InvalidDescription"))
                Return False
            Else
                'Check whether has space in middle of word
                strDescFirstChar = txtCode.Text
                ' Checks the untrimmed text, so a space anywhere fails, whether leading, trailing
                ' or inside. For example, "AB 1" and " AB1" are both rejected.
                If strDescFirstChar.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, gclsError.resourcesError.GetString("CodeWithSpace"))
                    Return False
                End If

                If txtDescription.Text.Trim <> "" Then
                    ' Checks only the first and last characters of the untrimmed text. For
                    ' example, " Cash" fails the front check and "Cash " fails the back check. An
                    ' all-space description was already rejected as blank above.
                    strDescLastChar = txtDescription.Text.Substring(0, 1)
                    If strDescLastChar = " " Then
                        ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("SpaceInFrontDesc"))
                        Return False
                    End If

                    strDescLastChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If strDescLastChar = " " Then
                        ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("SpaceAtBackDesc"))
                        Return False
                    End If
                End If
            End If

            ' Type 0 checks the code and type 1 checks the description against other headers in
            ' the group. sFinCode excludes the record being edited, so saving it with unchanged
            ' text is not a clash.
            If gf_Validate(ErrorProvider, 0, txtCode, sFinCode) = False Then
                Return False
            ElseIf gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) = False Then
                Return False
            End If
            '------------------------------------------------------------------
            'Check DataGridView (User Defined)
            dtGrid = New DataTable
            dtGrid.Columns.Add("Fin_COA_Code", GetType(String))
            intCount3 = 0
            intCount2 = 0
            dtGrid.Rows.Clear()
            intCount1 = 0

            With dgvUserDefine
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        ' Clears the row's earlier error marker so a row that has been fixed stops
                        ' showing it. Rows with a blank key are skipped entirely: they are not
                        ' counted, flagged or saved.
                        .Rows(intCount).Cells("COA_Code").ErrorText = ""

                        'Check Blank
                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells("COA_Code").Tag) = "" Then
                        Else
                            ' Looks up the key among the rows already seen. For example, keys 10,
                            ' 12, 10 leave the third row flagged DuplicateCOA, with intCount3 = 2
                            ' and intCount1 = 1.
                            row1 = dtGrid.Select("Fin_COA_Code='" & .Rows(intCount).Cells("COA_Code").Tag & "'")

                            'Check Duplicate
                            If row1.Length = 0 Then
                                ' A first occurrence is counted as distinct even if the category
                                ' check below then fails.
                                intCount3 += 1
                                newrow1 = dtGrid.NewRow
                                newrow1("Fin_COA_Code") = .Rows(intCount).Cells("COA_Code").Tag
                                dtGrid.Rows.Add(newrow1)

                                'Check Only Allow Balance Sheet to be entered (Not Expenses and Income)
                                If gf_ValidatedCOA(0, .Rows(intCount).Cells("COA_Code").Tag) = False Then
                                    .Rows(intCount).Cells("COA_Code").ErrorText = gclsError.resourcesError.GetString("SmallBalUserAccErr")
                                    intCount1 += 1
                                End If
                            Else
                                .Rows(intCount).Cells("COA_Code").ErrorText = gclsError.resourcesError.GetString("DuplicateCOA")
                                intCount1 += 1
                            End If
                        End If
                    Next
                End If
            End With

            ' The whole grid is scanned before reporting, so every bad row keeps its own
            ' ErrorText, while the label gets the general FixErr message. SelectTab looks the tab
            ' page up by its name.
            If intCount1 > 0 Then
                ErrorProvider.SetError(lblUserDefine, gclsError.resourcesError.GetString("FixErr"))
                tabExclList.SelectTab("TabUserDefine")
                Return False
            End If
            '------------------------------------------------------------------
            'Check DataGridView (Default List)
            dtGrid.Rows.Clear()
            intCount1 = 0

            With dgvDefault
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        .Rows(intCount).Cells("COA_Code").ErrorText = ""

                        'Check Blank
                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells("COA_Code").Tag) = "" Then
                        Else
                            row2 = dtGrid.Select("Fin_COA_Code='" & .Rows(intCount).Cells("COA_Code").Tag & "'")

                            'Check Duplicate
                            If row2.Length = 0 Then
                                intCount2 += 1
                                newrow2 = dtGrid.NewRow
                                newrow2("Fin_COA_Code") = .Rows(intCount).Cells("COA_Code").Tag
                                dtGrid.Rows.Add(newrow2)

                                'Check Only Allow Balance Sheet to be entered (Not Expenses and Income)
                                If gf_ValidatedCOA(1, .Rows(intCount).Cells("COA_Code").Tag) = False Then
                                    .Rows(intCount).Cells("COA_Code").ErrorText = gclsError.resourcesError.GetString("SmallBalDefaultAccErr")
                                    intCount1 += 1
                                End If
                            Else
                                .Rows(intCount).Cells("COA_Code").ErrorText = gclsError.resourcesError.GetString("DuplicateCOA")
                                intCount1 += 1
                            End If
                        End If
                    Next
                End If
            End With

            If intCount1 > 0 Then
                ErrorProvider.SetError(lblDefaultList, gclsError.resourcesError.GetString("FixErr"))
                tabExclList.SelectTab("TabDefaultList")
                Return False
            End If

            '------------------------------------------------------------------
            'Check Count Must Not Same With Zero
            intCount1 = 0
            ' Total distinct accounts across both grids. For example, 2 user accounts and 0
            ' default accounts give 2 and pass; two grids holding only blank rows give 0 and fail
            ' with DefineData.
            intCount1 = intCount3 + intCount2

            If intCount1 = 0 Then
                ErrorProvider.SetError(lblDefaultList, gclsError.resourcesError.GetString("DefineData"))
                tabExclList.SelectTab("TabDefaultList")
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when another header in the same group already has the same trimmed code (type
    ''' 0) or the same description (type 1). Single quotes in the text are doubled before it is
    ''' placed in the SQL literal.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                 ByRef iType As Integer, _
                                 ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean
        Try
            Dim dsTemp As New DataSet
            Dim strSqlStatement As String
            Dim strDesc As String
            Dim strErrorCode As String
            ' Clears the ErrorProvider on every call, so only a failure from this check stays
            ' visible.
            ErrorProvider.Clear()
            gf_Validate = True

            strDesc = txtValidatedObj.Text.Trim
            'Escape single quote for SQL
            strDesc = strDesc.Replace("'", "''")

            strSqlStatement = "SELECT * FROM M_SmallBalExclList_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "

            If iType = 0 Then
                strSqlStatement = strSqlStatement & "Code = '" & strDesc & "'"
            Else
                strSqlStatement = strSqlStatement & "Description = '" & strDesc & "'"
            End If

            ' An empty sFinCode means a new record, so every existing header in the group counts
            ' as a possible clash.
            If sFinCode <> "" Then
                strSqlStatement = strSqlStatement & " AND Fin_SmallBalExclList_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row is a clash. The resource key for the message depends on
                        ' whether the code or the description was checked.
                        If .Rows.Count > 0 Then
                            strErrorCode = ""

                            If iType = 0 Then
                                strErrorCode = "RedundantName"
                            Else
                                strErrorCode = "redundantDescription"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, gclsError.resourcesError.GetString(strErrorCode))

                            Return False
                        End If
                    End With
                End If
            End With
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the account exists in the current group and meets the condition for iType.
    ''' It returns False when the query finds no such row or when an exception occurs; exceptions
    ''' are not reported here.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef iType As Integer, _
                                     ByRef sFinCode As String) As Boolean
        Try
            Dim strSqlStatement As String
            Dim strType As String = ""
            Dim dsTemp As New DataSet

            gf_ValidatedCOA = True

            strSqlStatement = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                              " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                              "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                              "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                              "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                              "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode" & _
                              " WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                              " AND Fin_COA_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ' For example, an account whose MainCategoryCode is '1' fails type 0 and passes type
            ' 1. An account at level 56 with a different main category fails both types, because
            ' 56 is excluded by type 0 and absent from the type 1 list.
            If iType = 0 Then
                strSqlStatement = strSqlStatement & " AND MainCategoryCode <> '1'" & _
                                                    " AND COA_Level_Code NOT IN (50, 52, 53, 55, 59, 56, 98)"
            Else
                strSqlStatement = strSqlStatement & " AND (MainCategoryCode = '1'" & _
                                                    " OR COA_Level_Code IN (50, 52, 53, 55, 59))"
            End If

            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gf_ValidatedCOA = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Pre-delete check: an empty key returns False with no message. Otherwise it asks the stored
    ''' procedure how many references the list has, and any count above zero shows the
    ''' "LevelThreeFour" message and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            Dim iCountValidated As Integer

            ' The return value starts as True, so a key with zero references passes.
            gf_Validate = True

            If sFinCode = "" Then
                Return False
            End If

            iCountValidated = 0

            If gf_Validate(sFinCode, iCountValidated) = False Then
                Return False
            End If
            If iCountValidated > 0 Then
                '-- Delete validate fail because had referenced --
                'Can't Delete. Record has been used by other form.
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef iCountValidated As Integer) As Boolean
        Try
            Dim dstemp As New DataSet
            Dim sstoreprocedure As String

            Dim parFin_SmallBalExclList_Code As New SqlClient.SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            Dim parGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parCount As New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            gf_Validate = True

            sstoreprocedure = "Finproc_M_SmallBalExclList_MainDeleteValidated"
            parFin_SmallBalExclList_Code.Value = sFinCode
            parGroupCode.Value = GroupId
            ' Only @iCountValidated is an output; the other two parameters are inputs.
            parCount.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sstoreprocedure, parFin_SmallBalExclList_Code, parGroupCode, parCount)
            iCountValidated = parCount.Value
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region

#Region "Save"
    ''' <summary>
    ''' Save small balance exclusion data into database
    ''' </summary>
    ''' <param name="sFinCode">
    ''' <para>[in] - Current opened exclusion reference code</para> 
    ''' </param>
    ''' <param name="txtCode">
    ''' <para>[in] - Code</para> 
    ''' </param>
    ''' <param name="txtDescription">
    ''' <para>[in] - Description</para> 
    ''' </param>
    ''' <param name="dgvUserDefine">
    ''' <para>[in] - User defined exclusion datagrid</para> 
    ''' </param>
    ''' <param name="dgvDefault">
    ''' <para>[in] - Default exclusion datagrid</para> 
    ''' </param>
    ''' <param name="sFormName">
    ''' <para>[in] - Form name</para> 
    ''' </param>
    ''' <returns>
    ''' <para>True - Data saved</para>
    ''' <para>False - Error occured</para>
    ''' </returns>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef dgvUserDefine As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        ' Header and detail rows are written in one transaction, and each failure path rolls it
        ' back before returning False. Callers are expected to have run gf_Validate first, since
        ' duplicate keys are not checked again here.
        Try
            Dim sAction As String = ""
            Dim sAlertText As String = ""
            Dim sTransCode As String = ""
            Dim sstoreprocedure As String
            Dim parGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim parDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim parLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim parFin_SmallBalExclList_ReturnCode As New SqlClient.SqlParameter("@Fin_SmallBalExclList_ReturnCode", SqlDbType.Int)

            ' Started before any write, so the detail delete, audit entry, header write and detail
            ' inserts all commit or roll back together.
            clsConnection.gf_BeginTrans()

            ' An empty sFinCode means insert: the stored procedure returns the new header key
            ' through the output parameter. Otherwise the existing header is updated.
            If sFinCode = "" Then
                sstoreprocedure = "Finproc_M_SmallBalExclList_MainInsert"
                parFin_SmallBalExclList_ReturnCode.Direction = ParameterDirection.Output
                parFin_SmallBalExclList_ReturnCode.Value = ""
                parFin_SmallBalExclList_ReturnCode.Value = 0
                sAction = "Insert"
            Else
                ' With bAll False, gf_DeleteRecord removes only the old detail rows, inside this
                ' transaction and without its own audit entry. The header stays, and the grids'
                ' current rows then replace the old ones instead of being added to them.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' Reads the stored code before the update runs. For example, stored "SB01" and new
                ' "SB02" give the audit text: Code has been change from "SB01" to "SB02".
                sTransCode = gf_RetrieveExistingCode(sFinCode)
                If sTransCode <> txtCode.Text Then
                    sAlertText = "Code has been change from """ & sTransCode & """ to """ & txtCode.Text & """"
                End If

                sstoreprocedure = "Finproc_M_SmallBalExclList_MainUpdate"
                ' On update the same variable now holds an input parameter carrying the existing
                ' key. The detail inserts below read this object's Value, so they get the existing
                ' key on update and the generated key on insert.
                parFin_SmallBalExclList_ReturnCode = New SqlClient.SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
                parFin_SmallBalExclList_ReturnCode.Value = sFinCode
                sAction = "Update"
            End If

            parGroupCode.Value = clsData.GroupId
            parCode.Value = txtCode.Text
            parDescription.Value = txtDescription.Text
            parLoginId.Value = clsData.LoginId

            ' The audit entry is written before the header itself; if it fails, the transaction is
            ' rolled back and nothing is saved.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", parCode.Value, "", "", "", _
                                      "", "", "", "", "", sAlertText, sAction, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sstoreprocedure, parGroupCode, parCode, parDescription, parLoginId, parFin_SmallBalExclList_ReturnCode)

            ' User rows are inserted first, then default rows. If either helper fails, everything
            ' is rolled back, including the header and the audit entry.
            If pf_SaveSmallBalExclUser(parFin_SmallBalExclList_ReturnCode.Value, dgvUserDefine) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            If pf_SaveSmallBalExclDefault(parFin_SmallBalExclList_ReturnCode.Value, dgvDefault) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Any exception rolls back the whole save before it is reported.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one row for each user-grid row that has a non-blank key, reusing the same two
    ''' parameter objects with new values on each pass. It returns True unless an exception occurs;
    ''' an exception returns False without reporting, so the caller rolls back.
    ''' </summary>
    Private Function pf_SaveSmallBalExclUser(ByRef sFinCode As String, _
                                             ByRef dgvUserDefine As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sstoreprocedure As String
            Dim parFin_SmallBalExclList_Code As New SqlClient.SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            Dim parFin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            pf_SaveSmallBalExclUser = True
            sstoreprocedure = "Finproc_M_SmallBalExclList_UserlInsert"

            With dgvUserDefine
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells("COA_Code").Tag) <> "" Then
                            parFin_SmallBalExclList_Code.Value = sFinCode
                            parFin_COA_Code.Value = .Rows(intCount).Cells("COA_Code").Tag

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sstoreprocedure, parFin_SmallBalExclList_Code, parFin_COA_Code)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the user-grid helper, but inserts into the default list through its own stored
    ''' procedure.
    ''' </summary>
    Private Function pf_SaveSmallBalExclDefault(ByRef sFinCode As String, _
                                                ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sstoreprocedure As String
            Dim parFin_SmallBalExclList_Code As New SqlClient.SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            Dim parFin_COA_Code As New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            pf_SaveSmallBalExclDefault = True
            sstoreprocedure = "Finproc_M_SmallBalExclList_DefaultInsert"

            With dgvDefault
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(intCount).Cells("COA_Code").Tag) <> "" Then
                            parFin_SmallBalExclList_Code.Value = sFinCode
                            parFin_COA_Code.Value = .Rows(intCount).Cells("COA_Code").Tag

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sstoreprocedure, parFin_SmallBalExclList_Code, parFin_COA_Code)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Retrieve Existing Code"
    ''' <summary>
    ''' Returns the stored Code for a header key in the current group. It returns "" when no row
    ''' matches or when the query fails.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            Dim strSqlStatement As String
            Dim dsTemp As New DataSet
            gf_RetrieveExistingCode = ""

            strSqlStatement = "SELECT Code FROM M_SmallBalExclList_Main WITH (NOLOCK)" & _
                              " WHERE GroupCode = '" & clsData.GroupId & "'" & _
                              " AND Fin_SmallBalExclList_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#Region "Delete"

    ''' <summary>
    ''' With bAll False, only the detail rows are deleted, inside the caller's transaction and
    ''' without an audit entry; gf_SaveRecord uses this mode. With bAll True, this method opens its
    ''' own transaction, deletes the details, writes a Delete audit entry, deletes the header and
    ''' commits. An empty key exits at once and returns False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Dim sAlertText As String = ""
        Dim parFin_SmallBalExclList_Code As New SqlClient.SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
        Dim sstoreprocedure As String
        Try
            If sFinCode = "" Then Exit Function

            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            ' The same parameter object is passed to both the detail delete and the header delete.
            parFin_SmallBalExclList_Code.Value = sFinCode

            sstoreprocedure = "Finproc_M_SmallBalExclList_DetailDelete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sstoreprocedure, parFin_SmallBalExclList_Code)

            If bAll = True Then
                ' The code is read after the details are deleted but before the header is, because
                ' gf_RetrieveExistingCode queries the header row; once the header is deleted it
                ' would return "".
                sAlertText = gf_RetrieveExistingCode(sFinCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sAlertText, "", "", "", _
                                          "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sstoreprocedure = "Finproc_M_SmallBalExclList_MainnDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sstoreprocedure, parFin_SmallBalExclList_Code)
            End If

            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If
            Return True
        Catch ex As Exception
            ' Rolls back only a transaction this call opened. With bAll False, the caller sees
            ' False and does its own rollback.
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Retrieve"
    ''' <summary>
    ''' Retrieve Small Balance Exclusion Data
    ''' </summary>
    ''' <param name="sFinCode">
    ''' <para>[in] - Code to be retrieve</para> 
    ''' </param>
    ''' <param name="txtCode">
    ''' <para>[in] - Code</para> 
    ''' </param>
    ''' <param name="txtDescription">
    ''' <para>[in] - Description</para> 
    ''' </param>
    ''' <param name="dgvUserDefine">
    ''' <para>[in] - User defined exclusion datagrid</para> 
    ''' </param>
    ''' <param name="dgvDefault">
    ''' <para>[in] - Default exclusion datagrid</para> 
    ''' </param>
    ''' <param name="dgvSystem">
    ''' <para>[in] - System exclusion datagrid</para> 
    ''' </param>
    ''' <returns>
    ''' <para>True - Success</para>
    ''' <para>False - Fail</para>
    ''' </returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef dgvUserDefine As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvDefault As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSystem As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Loads the header into the text boxes; if no header row matches, the boxes keep their
        ' previous text. It then rebuilds the grid columns and refills the user and default grids
        ' with the saved detail rows.
        Try
            Dim dsTemp As New DataSet
            Dim strSqlStatement As String

            strSqlStatement = "SELECT * FROM M_SmallBalExclList_Main WITH (NOLOCK)" & _
                              " WHERE Fin_SmallBalExclList_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(strSqlStatement)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' IsDBStrNull turns a database null into text so it can be
                                ' assigned to the text box.
                                txtCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                            End With
                        End If
                    End With
                End If
            End With

            '------------------------------------------------------------------
            'Initialize Datagrid
            gf_Initializeform(dgvUserDefine, dgvDefault, dgvSystem)
            ' Only the system grid's rows from this call remain; the default grid it fills is
            ' cleared just below and refilled with the saved rows.
            gf_Initializeform(dgvDefault, dgvSystem)

            '-----------------------------------------------------------------------
            'Enter Exclusion Header Information (User Defined)
            dgvUserDefine.Rows.Clear()
            ' Sorting on the numeric cast puts "9" before "10", where plain text order would put
            ' "10" first.
            strSqlStatement = "SELECT A.Fin_COA_Code, B.COA_Code, B.Description AS COADesc" & _
                              " FROM M_SmallBalExclList_User A WITH (NOLOCK)" & _
                              " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_Code = B.Fin_COA_Code" & _
                              " WHERE Fin_SmallBalExclList_Code = '" & Replace(sFinCode, "'", "''") & "'" & _
                              " ORDER BY CAST(B.COA_Code AS NUMERIC(22,0))"

            dsTemp.Dispose()
            dsTemp = clsConnection.gf_NewExecuteDataset(strSqlStatement)
            ' The grid was cleared just before this, and the helper adds rows without clearing.
            gs_RetrieveRecord_SmallBalExclDGV(dsTemp, dgvUserDefine)

            '------------------------------------------------------------------
            'Enter Exclusion Header Information (Default List)
            dgvDefault.Rows.Clear()
            strSqlStatement = "SELECT A.Fin_COA_Code, B.COA_Code, B.Description AS COADesc" & _
                              " FROM M_SmallBalExclList_Default A WITH (NOLOCK)" & _
                              " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_Code = B.Fin_COA_Code" & _
                              " WHERE Fin_SmallBalExclList_Code = '" & Replace(sFinCode, "'", "''") & "'" & _
                              " ORDER BY CAST(B.COA_Code AS NUMERIC(22,0))"

            dsTemp.Dispose()
            dsTemp = clsConnection.gf_NewExecuteDataset(strSqlStatement)
            gs_RetrieveRecord_SmallBalExclDGV(dsTemp, dgvDefault)

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one row per result row and fills both cells from the columns COA_Code, Fin_COA_Code and
    ''' COADesc. It expects the grid to be empty, since rows are filled by index from 0. An empty
    ''' result adds nothing, and exceptions are not reported.
    ''' </summary>
    Private Sub gs_RetrieveRecord_SmallBalExclDGV(ByRef lDataSet As DataSet, _
                                                  ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim drGrid As DataGridViewRow
            Dim intCount As Integer

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objDataGrid.Rows.Add(.Rows.Count)

                            For intCount = 0 To .Rows.Count - 1
                                drGrid = objDataGrid.Rows(intCount)
                                With .Rows(intCount)
                                    drGrid.Cells("COA_Code").Value = .Item("COA_Code")
                                    drGrid.Cells("COA_Code").Tag = .Item("Fin_COA_Code")
                                    drGrid.Cells("AccDesc").Value = .Item("COADesc")
                                    drGrid.Cells("AccDesc").Tag = .Item("Fin_COA_Code")
                                End With
                            Next intCount

                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Validate User Permission"
    ''' <summary>
    ''' blnIsSave True checks the save permission and False checks the delete permission, both for
    ''' the form key "SmallBalElimination" and the current user group.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("SmallBalElimination", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("SmallBalElimination", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

#End Region

#End Region

#Region "Batch Process Form"
#Region "Validate User Permission"
    ''' <summary>
    ''' Checks the process permission for the batch form, using the same form key and user group as
    ''' the save and delete checks.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("SmallBalElimination", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region
#End Region

End Class
