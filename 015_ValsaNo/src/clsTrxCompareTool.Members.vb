' Reads level 4 accounts with their parent codes and writes them into mapping grid cells, picks
' the cell editor for clicked columns of the trial balance, mapping and expected-result grids, and
' shows or hides single level 4 grid rows by mapping state and net variance. It also points the
' category lookups at system parameter rows, checks a comparison before it is saved, and writes
' the whole comparison back. Every query is limited to the current GroupId. An empty code string
' marks a comparison that has not been stored yet: gf_ValidateRecord passes it, gf_Validate
' excludes no stored record for it, and gf_SaveRecord inserts it. gf_SaveRecord runs all its
' writes inside one transaction that it begins itself, and it does not call either validation
' method.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection

''' <summary>
''' The members of the comparing tool that its screens, clsTrxCompareJr, clsTrxCompareMap and
''' clsWCompareJournal call and that no other file of the class holds: account look-ups, grid cell
''' editors, the single level 4 row filter, the category lists, and validation and saving of the whole
''' comparison.
''' </summary>
Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

#Region "Chart of Accounts"

    ''' <summary>
    ''' Returns the level 4 account with its level 3, level 2 and level 1 codes, for one Fin_COA_Code of
    ''' the current group.
    ''' </summary>
    Public Function gf_RetrieveCOARecord(ByVal sFin_COA_Code As String) As DataSet
        Dim strSQL As String
        Try
            ' Inner joins are used throughout, so a level 4 account whose level 3, 2 or 1 parent
            ' is missing returns no row. The level two code comes from the level three table and
            ' the level one code from the level one table.
            strSQL = "SELECT A.Fin_COA_Code, A.COA_Code, A.Description, A.Fin_COA_LevelThree_Code, " & _
                     "       B.Fin_COA_LevelTwo_Code, D.COA_LevelOne_Code " & _
                     "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                     "     INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                     "WHERE A.GroupCode = @GroupCode AND A.Fin_COA_Code = @Fin_COA_Code"

            ' Both values are passed as parameters, not joined into the SQL text, so a code
            ' containing a quote cannot change the query.
            gf_RetrieveCOARecord = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                        New SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                                        New SqlParameter("@Fin_COA_Code", IsDBStrNull(sFin_COA_Code)))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' On error an empty DataSet with no tables is returned, which is why callers check
            ' Tables.Count before reading Tables(0).
            gf_RetrieveCOARecord = New DataSet
        End Try
    End Function

    ''' <summary>
    ''' After a code or description is picked in the mapping grid, fills its partner column and the hidden
    ''' level 3 and level 2 codes; an emptied cell clears them.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvMapping As FMerge_DataGridViewEntry, ByVal iCol As Integer, ByRef iRow As Integer)
        Dim dtsCoa As DataSet
        Dim intCol As Integer

        Try
            ' intCol becomes the partner of the edited column. If COA_Code was edited, the
            ' description column Level4 is filled; any other column, Level4 included, fills
            ' COA_Code.
            intCol = iCol
            If iCol = dgvMapping.Columns("COA_Code").Index Then
                intCol = dgvMapping.Columns("Level4").Index
            Else
                intCol = dgvMapping.Columns("COA_Code").Index
            End If

            ' The chosen account key is held in the edited cell's Tag, not its Value. A Tag that
            ' is blank or null takes the clearing branch.
            If IsDBStrNull(dgvMapping.Rows(iRow).Cells(iCol).Tag) > "" Then
                dtsCoa = gf_RetrieveCOARecord(dgvMapping.Rows(iRow).Cells(iCol).Tag)
                With dtsCoa
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' If no account matches, nothing is written and the row keeps its
                            ' earlier partner and hidden values.
                            If .Rows.Count > 0 Then
                                ' The partner cell gets the same Fin_COA_Code in its Tag, so
                                ' either cell of the pair can be read for the key.
                                dgvMapping.Item(intCol, iRow).Tag = .Rows(0)("Fin_COA_Code")
                                ' Example: picking a code in COA_Code writes the account's
                                ' Description into Level4, while picking in Level4 writes its
                                ' COA_Code back into COA_Code.
                                If iCol = dgvMapping.Columns("COA_Code").Index Then
                                    dgvMapping.Item(intCol, iRow).Value = .Rows(0)("Description")
                                Else
                                    dgvMapping.Item(intCol, iRow).Value = .Rows(0)("COA_Code")
                                End If
                                ' The hidden level 3 and level 2 codes are refreshed from the same
                                ' row. The level one code the query returns is not written
                                ' anywhere.
                                dgvMapping.Rows(iRow).Cells("Fin_COA_LevelThree_Code").Value = .Rows(0)("Fin_COA_LevelThree_Code")
                                dgvMapping.Rows(iRow).Cells("Fin_COA_LevelTwo_Code").Value = .Rows(0)("Fin_COA_LevelTwo_Code")
                            End If
                        End With
                    End If
                End With
            Else
                ' Only the partner cell and the hidden codes are cleared. The edited cell is left
                ' as the user emptied it.
                dgvMapping.Item(intCol, iRow).Tag = ""
                dgvMapping.Item(intCol, iRow).Value = ""
                dgvMapping.Rows(iRow).Cells("Fin_COA_LevelThree_Code").Value = ""
                dgvMapping.Rows(iRow).Cells("Fin_COA_LevelTwo_Code").Value = ""
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Grid editors"

    ''' <summary>
    ''' Trial balance grid: the Debit and Credit columns (2 and 3) are edited in a number box.
    ''' </summary>
    Public Sub gf_TBDatagridLookupColumn(ByRef dgvTB As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Try
            ' Columns are matched by position, not name, so reordering the grid's columns changes
            ' which ones get an editor. Other columns get none.
            Select Case intClickColumn
                Case 2, 3
                    ' The arguments differ from those of the expected-result editor in
                    ' gf_AccountDatagridLookupColumn, so the two number boxes are set up
                    ' differently.
                    dgvTB.AddNumberBox(False, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Mapping grid: the account code and description columns (2 and 3) open the level 4 account list,
    ''' the same list the TB mapping screens offer.
    ''' </summary>
    Public Sub gf_MappingDatagridLookupColumn(ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                Case 2, 3
                    ' The account lookup is delegated to the shared code class with the column
                    ' index passed through unchanged.
                    pclsCommonCode.gf_MappingDatagridLookupColumn(dgvMapping, intClickColumn, 0, Nothing)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Level 2, 3 and 4 grids: the expected result (column 3) is edited in a number box.
    ''' </summary>
    Public Sub gf_AccountDatagridLookupColumn(ByRef dgvAccount As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                Case 3
                    dgvAccount.AddNumberBox(True, 2, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Single Level 4"

    ''' <summary>
    ''' Shows the rows of the single level 4 grid whose kind is ticked: TB codes mapped to the selected
    ''' level 4 account, unmapped TB codes, and TB codes mapped to an account whose level 4 net variance
    ''' is not zero (with errors) or is zero (without errors).
    ''' </summary>
    Public Function gf_InitializeDGVSingleL4RowVisible(ByRef dgvSingleL4 As FMerge_DataGridViewEntry, ByRef cboFilterLevel4 As FMerge_LookUp, _
                                                       ByRef dtblMapping As DataTable, ByRef chkMapL4 As CheckBox, ByRef chkUnMap As CheckBox, _
                                                       ByRef chkMapWithError As CheckBox, ByRef dtblL4 As DataTable, ByRef chkMapWithoutError As CheckBox) As Boolean
        Dim sFilterCode As String
        Dim sRowCode As String
        Dim bVisible As Boolean
        Dim drs_L4() As DataRow

        Try
            ' This is the key of the account chosen in the filter lookup. When nothing is chosen
            ' it is blank, so no mapped row can match it at the chkMapL4 test.
            sFilterCode = IsDBStrNull(cboFilterLevel4.Text("Fin_COA_Code"))

            With dgvSingleL4
                For iCounter As Integer = 0 To .Rows.Count - 1
                    ' A row's mapping lives in the Tag of its COA_Code cell, and an empty Tag
                    ' means the TB code is unmapped.
                    sRowCode = IsDBStrNull(.Rows(iCounter).Cells("COA_Code").Tag)
                    ' Each row starts hidden and is shown if any ticked condition holds, so the
                    ' boxes combine as OR.
                    bVisible = False

                    If sRowCode = "" Then
                        ' Unmapped rows depend only on chkUnMap. The with-error and without-error
                        ' boxes never show them.
                        bVisible = chkUnMap.Checked
                    Else
                        If chkMapL4.Checked And sRowCode = sFilterCode Then bVisible = True

                        If chkMapWithError.Checked Or chkMapWithoutError.Checked Then
                            ' Single quotes are doubled for the DataTable.Select expression. For
                            ' example, a code O'B is matched as 'O''B'.
                            drs_L4 = dtblL4.Select("Fin_COA_Code = '" & sRowCode.Replace("'", "''") & "'")
                            ' A mapped code with no row in dtblL4 falls to the Else branch and
                            ' counts as without error. Example: NetVar 150.00 shows the row under
                            ' chkMapWithError, while NetVar 0 shows it under chkMapWithoutError.
                            If drs_L4.Length > 0 AndAlso IsDBNumberNull(drs_L4(0).Item("NetVar")) <> 0 Then
                                If chkMapWithError.Checked Then bVisible = True
                            Else
                                If chkMapWithoutError.Checked Then bVisible = True
                            End If
                        End If
                    End If

                    ' Every row's visibility is set on each call, so unticking a box hides rows
                    ' that an earlier call showed.
                    .Rows(iCounter).Visible = bVisible
                Next
            End With

            ' True is returned once all rows are set; False comes only from an exception.
            gf_InitializeDGVSingleL4RowVisible = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeDGVSingleL4RowVisible = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the data source of the main category list. No file links a level 4 account to a compare
    ''' category, so the list holds every main category, as gf_IntializeForm sets it.
    ''' </summary>
    Public Sub gs_InitializeMainCatData(ByRef cboFilterLevel4 As FMerge_LookUp, ByRef cboMainCat As FMerge_LookUp)
        Try
            With cboMainCat
                .ConnectionString = clsConnection.strConnection
                ' This lists the M_SystemParameter rows of type CompareMainCat, ordered by
                ' ParameterID, with Description as the returned value. It overwrites whatever
                ' query the lookup held before.
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CompareMainCat'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the data source of the sub category list where gf_IntializecboSubCat has not yet set it for
    ''' a main category; that narrower list is kept.
    ''' </summary>
    Public Sub gs_InitializeSubCatData(ByRef cboFilterLevel4 As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp)
        Try
            With cboSubCat
                ' The query is set only when none is set yet, so a query already placed on the
                ' lookup, such as one narrowed to a main category, is not replaced.
                If IsDBStrNull(.SetQuerry) = "" Then
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                    .WhereClause = "WHERE ParameterType = 'CompareSubCat' "
                    .OrderBy = "ORDER BY ParameterID"
                    .ReturnValue = "Description"
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Validate/Save"

    ''' <summary>
    ''' A new record (empty sFinCode) always passes; a saved one is checked against the year lock of the
    ''' period it is stored under.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim sFinPeriod As String
        Dim ds As DataSet
        Try
            ' The result starts as True, so a new record leaves at once without reading anything.
            gf_ValidateRecord = True
            If sFinCode = "" Then Exit Function
            ' If the stored comparison is no longer found, "0" is what gets passed to the year
            ' lock check as the period.
            sFinPeriod = "0"

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT Fin_Period_Code FROM Trx_Compare_Tool_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_Compare_Tool_Code = @Fin_Compare_Tool_Code", _
                    New SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                    New SqlParameter("@Fin_Compare_Tool_Code", sFinCode))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                sFinPeriod = CStr(ds.Tables(0).Rows(0).Item("Fin_Period_Code"))
            End If

            Dim sErrorMessage As String = ""
            ' The year lock is checked against the period the record is stored under, not the one
            ' now selected on screen. The message is still shown on the period lookup.
            If Not gf_ValidateYearLockRecord(sFinPeriod, bIsDelete, False, sErrorMessage) Then
                ErrorProvider.SetError(cboPeriod, sErrorMessage)
                gf_ValidateRecord = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any exception makes the record fail validation.
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks in order, stopping at the first failure: code, description, entity, period and version
    ''' given; code without spaces; code and description unique in the group; one comparison per entity,
    ''' version and period; no negative trial balance amount.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef txtCode As FMerge_TextBox, _
                                          ByRef txtDescription As FMerge_TextBox, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                          ByRef cboVersion As FMerge_LookUp, ByRef dgvTB As FMerge_DataGridViewEntry) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Dim intCount As Integer
        Try
            ' Errors from an earlier attempt are cleared, so only the first failure found this
            ' time is shown.
            ErrorProvider.Clear()

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLSetCode"))
                Return False
            End If
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If
            ' This test runs after the description check and before the entity check. It looks at
            ' the untrimmed text, so "ABC " fails here even though the trimmed value would be
            ' saved.
            If txtCode.Text.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboVersion.Text.Trim = "" Then
                ErrorProvider.SetError(cboVersion, clsError.resourcesError.GetString("DefineData"))
                Return False
            End If

            ' Another comparison of the group with the same code, description, or entity, version and period.
            sSQL = "SELECT Code, Description, EntityCode, Fin_CompareVer_Code, Fin_Period_Code FROM Trx_Compare_Tool_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = @GroupCode AND Fin_Compare_Tool_Code <> @Fin_Compare_Tool_Code AND " & _
                   "      (Code = @Code OR Description = @Description OR " & _
                   "       (EntityCode = @EntityCode AND Fin_CompareVer_Code = @Fin_CompareVer_Code AND Fin_Period_Code = @Fin_Period_Code))"
            ' A new record sends "0" as its key, so the <> condition excludes only a stored key of
            ' 0. Entity, version and period are compared by the lookups' key columns, not their
            ' display text.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                    New SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                    New SqlParameter("@Fin_Compare_Tool_Code", IIf(sFinCode = "", "0", sFinCode)), _
                    New SqlParameter("@Code", txtCode.Text.Trim), _
                    New SqlParameter("@Description", txtDescription.Text.Trim), _
                    New SqlParameter("@EntityCode", cboEntity.Text("Fin_Entity_Main_Code")), _
                    New SqlParameter("@Fin_CompareVer_Code", cboVersion.Text("Fin_CompareVer_Code")), _
                    New SqlParameter("@Fin_Period_Code", cboPeriod.Text("Fin_Period_Code")))
            If ds.Tables.Count > 0 Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Only the first returned row is examined because the loop returns at once. A
                    ' matching code is reported first, then a matching description, and only when
                    ' neither matches is the entity, version and period duplicate shown. Example:
                    ' a row with the same description but another code marks txtDescription.
                    If IsDBStrNull(dr("Code")) = txtCode.Text.Trim Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("RedundantName"))
                    ElseIf IsDBStrNull(dr("Description")) = txtDescription.Text.Trim Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("redundantDescription"))
                    Else
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("DupRecordDetect"))
                    End If
                    Return False
                Next
            End If

            ' Unlike the header checks, every row is checked before failing, and each negative
            ' cell gets its own error text. Example: Debit -5 on one row and Credit -2 on another
            ' give intCount 2, mark both cells and put FixErr on the grid.
            intCount = 0
            With dgvTB
                For intRow As Integer = 0 To .Rows.Count - 1
                    If IsDBNumberNull(.Rows(intRow).Cells("Debit").Value) < 0.0 Then
                        .Rows(intRow).Cells("Debit").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                        intCount = intCount + 1
                    End If
                    If IsDBNumberNull(.Rows(intRow).Cells("Credit").Value) < 0.0 Then
                        .Rows(intRow).Cells("Credit").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                        intCount = intCount + 1
                    End If
                Next
            End With
            If intCount <> 0 Then
                ErrorProvider.SetError(dgvTB, clsError.resourcesError.GetString("FixErr"))
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the whole comparison in one transaction: the main record (inserted the first time, then
    ''' updated), and, after its old rows are deleted, the trial balance, mapping and expected results of
    ''' its entity, version and period, the journal lines, the notes and the screen settings. A new
    ''' record's key is handed back in sFinCode.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, _
                                            ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboVersion As FMerge_LookUp, _
                                            ByRef dtblTB As DataTable, ByRef dtblMapping As DataTable, ByRef dtblJr As DataTable, _
                                            ByRef dtblL2 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL4 As DataTable, _
                                            ByRef cboMappingSort As FMerge_LookUp, ByRef chkMapHideMap As CheckBox, _
                                            ByRef chkL2VarZero As CheckBox, ByRef chkL2NetVar As CheckBox, ByRef chkL2ExpectedValue As CheckBox, _
                                            ByRef chkL3VarZero As CheckBox, ByRef chkL3NetVar As CheckBox, ByRef chkL3ExpectedValue As CheckBox, _
                                            ByRef chkL4VarZero As CheckBox, ByRef chkL4NetVar As CheckBox, ByRef chkL4ExpectedValue As CheckBox, _
                                            ByRef cboFilterLevel4 As FMerge_LookUp, ByRef chkUnMap As CheckBox, ByRef chkMapL4 As CheckBox, _
                                            ByRef chkMapWithError As CheckBox, ByRef chkMapWithoutError As CheckBox, ByRef sFormName As String, _
                                            ByRef chkL2Amt As CheckBox, ByRef chkL3Amt As CheckBox, ByRef chkL4Amt As CheckBox, _
                                            ByRef chkMainCatFilter As CheckBox, ByRef chkSubCatFilter As CheckBox, _
                                            ByRef chkL2HideTB As CheckBox, ByRef chkL3HideTB As CheckBox, ByRef chkL4HideTB As CheckBox, _
                                            ByRef dtblL2Note As DataTable, ByRef dtblL3Note As DataTable, ByRef dtblL4Note As DataTable) As Boolean
        Dim sEntityCode As String
        Dim sFin_CompareVer_Code As String
        Dim sFin_Period_Code As String
        Dim sCode As String
        Dim sAction As String
        Dim sReturnCode As String = ""
        Dim ds As DataSet
        Dim strYear As String = ""
        Dim strPeriod As String = ""

        Try
            ' The lookup keys are read once and reused for the main record, the delete and every
            ' detail save.
            sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            sFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")
            sFin_Period_Code = cboPeriod.Text("Fin_Period_Code")
            ' Work is done on a copy of the key. The caller's sFinCode changes only after the
            ' commit, so a failed first save leaves it empty and the next save inserts again.
            sCode = sFinCode

            ' From here on, every failure path rolls back, so the main record and all detail
            ' tables change together or not at all.
            gf_BeginTrans()

            If sCode = "" Then
                sAction = "Insert"
                ' The insert and SCOPE_IDENTITY run in one batch, so the returned
                ' Fin_Compare_Tool_Code is the identity just created by this insert.
                ds = gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                        "INSERT INTO Trx_Compare_Tool_Main (GroupCode, Code, Description, Fin_CompareVer_Code, EntityCode, Fin_Period_Code) " & _
                        "VALUES (@GroupCode, @Code, @Description, @Fin_CompareVer_Code, @EntityCode, @Fin_Period_Code); " & _
                        "SELECT CAST(SCOPE_IDENTITY() AS INT) AS Fin_Compare_Tool_Code", _
                        New SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                        New SqlParameter("@Code", txtCode.Text.Trim), _
                        New SqlParameter("@Description", txtDescription.Text.Trim), _
                        New SqlParameter("@Fin_CompareVer_Code", sFin_CompareVer_Code), _
                        New SqlParameter("@EntityCode", sEntityCode), _
                        New SqlParameter("@Fin_Period_Code", sFin_Period_Code))
                sCode = CStr(ds.Tables(0).Rows(0).Item("Fin_Compare_Tool_Code"))
            Else
                sAction = "Update"
                ' The update is keyed on both group and comparison code, so a code from another
                ' group matches no row.
                gf_ExecuteStoredProcedure(True, CommandType.Text, _
                        "UPDATE Trx_Compare_Tool_Main SET Code = @Code, Description = @Description, Fin_CompareVer_Code = @Fin_CompareVer_Code, " & _
                        "       EntityCode = @EntityCode, Fin_Period_Code = @Fin_Period_Code " & _
                        "WHERE GroupCode = @GroupCode AND Fin_Compare_Tool_Code = @Fin_Compare_Tool_Code", _
                        New SqlParameter("@GroupCode", IsDBStrNull(GroupId)), _
                        New SqlParameter("@Code", txtCode.Text.Trim), _
                        New SqlParameter("@Description", txtDescription.Text.Trim), _
                        New SqlParameter("@Fin_CompareVer_Code", sFin_CompareVer_Code), _
                        New SqlParameter("@EntityCode", sEntityCode), _
                        New SqlParameter("@Fin_Period_Code", sFin_Period_Code), _
                        New SqlParameter("@Fin_Compare_Tool_Code", sCode))
            End If

            ' Old trial balance, mapping and expected rows of the entity, version and period, and the
            ' comparison's own detail rows, go before the screen's rows are written back.
            If Not gf_DeleteRecord(sCode, cboEntity, cboPeriod, cboVersion, False, sFormName) Then
                ' Rolling back here also undoes a main record that was inserted earlier in this
                ' call.
                gf_RollbackTrans()
                Return False
            End If

            ' The period code is split into the year and period text that the audit row records.
            gs_RetrieveFinancialYearNPeriod(sFin_Period_Code, strYear, strPeriod)
            ' The audit row is written inside the same transaction with the action Insert or
            ' Update, so any later rollback removes it as well.
            If Not gf_AuditTrialInsert(sFormName, cboVersion.Text, "", "", txtCode.Text.Trim, "", "", "", cboEntity.Text, "", "", strYear, strPeriod, "", sAction, True, "") Then
                gf_RollbackTrans()
                Return False
            End If

            ' OrElse stops at the first saver that fails, so later tables are not written. The
            ' expected-results main record runs before the L2, L3 and L4 saves because it supplies
            ' the sReturnCode they store under. The mapping is saved by entity and version only,
            ' without the period. Journal lines, notes and screen settings are keyed by the
            ' comparison code.
            If Not gf_SaveTBRecord(dtblTB, sEntityCode, sFin_CompareVer_Code, sFin_Period_Code) _
               OrElse Not gf_SaveCOAMapRecord(dtblMapping, sEntityCode, sFin_CompareVer_Code) _
               OrElse Not pclsTrxCompareExpectedBatch.gf_SaveMainRecord(sEntityCode, sFin_CompareVer_Code, sFin_Period_Code, sReturnCode) _
               OrElse Not gf_SaveExpectedL2Record(sReturnCode, dtblL2) _
               OrElse Not gf_SaveExpectedL3Record(sReturnCode, dtblL3) _
               OrElse Not gf_SaveExpectedL4Record(sReturnCode, dtblL4) _
               OrElse Not pf_SaveDetail(sCode, dtblJr) _
               OrElse Not pf_SaveL2Note(sCode, dtblL2Note) _
               OrElse Not pf_SaveL3Note(sCode, dtblL3Note) _
               OrElse Not pf_SaveL4Note(sCode, dtblL4Note) _
               OrElse Not pf_SaveExtra(sCode, cboMappingSort, chkMapHideMap, chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, _
                                       chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, cboFilterLevel4, chkUnMap, chkMapL4, chkMapWithError, chkMapWithoutError, _
                                       chkL2Amt, chkL3Amt, chkL4Amt, chkMainCatFilter, chkSubCatFilter, chkL2HideTB, chkL3HideTB, chkL4HideTB) Then
                ' One failed saver undoes the main record, the deletes, the audit row and every
                ' earlier detail save.
                gf_RollbackTrans()
                Return False
            End If

            ' The new key is handed back only after the commit succeeds.
            gf_CommitTrans()
            sFinCode = sCode
            Return True
        Catch ex As Exception
            ' Any exception undoes whatever the transaction had written before the error is
            ' reported.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

End Class
