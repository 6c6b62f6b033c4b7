' Validates the design worksheet of an NTFS notes template import and, when it passes, turns it
' into lookup tables that the caller keeps. The first table of the worksheet dataset is read as a
' grid. Row 4 holds sub category descriptions across the columns, and column 0 holds sub
' transaction descriptions from row 6 down. The cells between them hold value kinds, and the last
' five columns hold per-row options. Work runs in four stages: header checks, database lookups,
' note cell checks and row option checks, and each later stage runs only if every earlier check
' passed. Each problem is appended to the caller's error log without stopping the scan, and the
' function returns whether none was found.
Imports FMergeBusiness
Partial Public Class clsMAutomationNTFSTemplateSetup : Inherits clsData

#Region "gf Functions"

    ''' <summary>
    ''' Returns True only when no check logs an error. Any exception goes to the shared error
    ''' handler and yields False. iColumnCheckIndex is the last column read and iRowCheckIndex the
    ''' last data row, both inclusive. dtblSubCategory, dtblSubTranx, dtblRowOption and
    ''' dtblNotesCell must already define the columns assigned below, because NewRow only creates
    ''' the columns a table has. The eight worksheet datasets at the end are only read during note
    ''' cell validation, chosen by the value kind in each cell.
    ''' </summary>
    Private Function gf_ValidatedImportDesignExcel(ByRef lExcelDataset As DataSet, ByRef iColumnCheckIndex As Integer, _
                                                      ByRef iRowCheckIndex As Integer, ByRef tblErrorLog As DataTable, _
                                                      ByRef sOriWsName As String, ByRef dtblSubCategory As DataTable, _
                                                      ByRef dtblSubTranx As DataTable, ByRef dtblRowOption As DataTable, _
                                                      ByRef dtblNotesCell As DataTable, ByRef lAccountLinkExcelDataSet As DataSet, _
                                                      ByRef lDynForexExcelDataset As DataSet, ByRef lColForexExcelDataset As DataSet, _
                                                      ByRef lDynTotalExcelDataSet As DataSet, ByRef lRowTotalExcelDataset As DataSet, _
                                                      ByRef lColTotalExcelDataset As DataSet, ByRef lUIExcelDataSet As DataSet, _
                                                      ByRef lMinMaxExcelDataset As DataSet) As Boolean
        Try
            ' blnIsSuccess is the return value and bln_ValidationChecking gates the later stages.
            ' Every error clears both, but no loop exits on them. Within a stage the scan goes on
            ' after the first error and collects every problem, and only the next stage is
            ' skipped.
            Dim blnIsSuccess As Boolean = True
            Dim ls_sql, strColNo, strRowNo As String
            ' lds is reused for all three query results in turn, so each result must be copied out
            ' before the next query replaces it.
            Dim lds As New DataSet
            Dim dtblSubCat As New DataTable
            Dim dtblSubTran As New DataTable
            Dim bln_ValidationChecking As Boolean = True
            ' Both code lists start with a literal 0 so the IN clauses built later are never
            ' empty. If codes 12 and 15 are found, strColNo becomes "0,12,15". With none found it
            ' stays "0".
            strColNo = "0"
            strRowNo = "0"

            ' These working tables hold each resolved code once and are used only to spot a
            ' description used twice in the header row or the first column. They are local and are
            ' not returned.
            dtblSubCat.TableName = "SubCategory"
            dtblSubCat.Columns.Add("Fin_Notes_SubCategory_Code", GetType(String))
            dtblSubTran.TableName = "SubTranx"
            dtblSubTran.Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))

            ' A dataset with no tables, or a sheet with no rows, skips the header checks
            ' completely. Both code lists then stay at "0" and the database stage still runs with
            ' them.
            If lExcelDataset.Tables.Count > 0 Then
                With lExcelDataset.Tables(0)
                    If .Rows.Count > 0 Then
                        Dim ls_Desc As String

                        'Sub Category
                        For columnCount As Integer = 1 To iColumnCheckIndex - 5
                            'Description
                            Dim bln_DescChecking As Boolean = True
                            ' Columns 1 through iColumnCheckIndex - 5 are sub category columns,
                            ' and the five after them are row option columns handled in the last
                            ' stage. With iColumnCheckIndex = 10, columns 1 to 5 are checked here
                            ' and 6 to 10 later.
                            Dim ls_SubCatCode As String = ""
                            Dim ls_ColName As String = ""

                            ' Row 4 of each sub category column holds its description, compared
                            ' after trimming surrounding spaces.
                            ls_Desc = Trim(IsDBStrNull(.Rows(4)(columnCount)))

                            ' The code comes back through the second argument. An empty code is
                            ' treated as a description with no matching sub category.
                            gf_ValidatedNTFSSubCat(ls_Desc, ls_SubCatCode)

                            ' The worksheet column name, not the numeric index, is what the error
                            ' log records for this column.
                            ls_ColName = .Columns(columnCount).ColumnName

                            ' An unrecognized description is logged against header row 4 of its
                            ' column. It never reaches the code list, so the duplicate check below
                            ' is skipped for it.
                            If ls_SubCatCode = "" Then
                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, 4, sOriWsName, 12, "NTFS sub category")
                                blnIsSuccess = False
                                bln_DescChecking = False
                                bln_ValidationChecking = False
                            End If

                            If ls_SubCatCode <> "" Then
                                'Check if already listed
                                Dim dRws As DataRow() = dtblSubCat.Select("Fin_Notes_SubCategory_Code = '" & ls_SubCatCode & "'")
                                If dRws.Length = 0 Then
                                    Dim drwSub As DataRow
                                    drwSub = dtblSubCat.NewRow
                                    drwSub("Fin_Notes_SubCategory_Code") = ls_SubCatCode
                                    dtblSubCat.Rows.Add(drwSub)
                                Else
                                    ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, 4, sOriWsName, 5, "NTFS sub category")
                                    blnIsSuccess = False
                                    bln_DescChecking = False
                                    bln_ValidationChecking = False
                                End If
                            End If
                        Next

                        'Sub Transaction
                        For iRowNo As Integer = 6 To iRowCheckIndex
                            'Description
                            Dim bln_DescChecking As Boolean = True
                            ' Rows 6 through iRowCheckIndex are data rows. Their column 0
                            ' descriptions go through the same resolve, log and duplicate steps as
                            ' the header columns.
                            Dim ls_SubTranxCode As String = ""
                            Dim ls_RowName As String = ""

                            ls_Desc = Trim(IsDBStrNull(.Rows(iRowNo)(0)))

                            gf_ValidatedNTFSSubTranx(ls_Desc, ls_SubTranxCode)

                            ' Every sub transaction error is reported under column 0's name with
                            ' the worksheet row index, so the log points at the row label cell.
                            ls_RowName = .Columns(0).ColumnName

                            ' A description that resolves to no code is logged against its own row
                            ' and left out of the code list.
                            If ls_SubTranxCode = "" Then
                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_RowName, iRowNo, sOriWsName, 12, "NTFS sub transaction")
                                blnIsSuccess = False
                                bln_DescChecking = False
                                bln_ValidationChecking = False
                            End If

                            If ls_SubTranxCode <> "" Then
                                'Check if already listed
                                Dim dRws As DataRow() = dtblSubTran.Select("Fin_Notes_SubTranx_Code = '" & ls_SubTranxCode & "'")
                                If dRws.Length = 0 Then
                                    Dim drwSub As DataRow
                                    drwSub = dtblSubTran.NewRow
                                    drwSub("Fin_Notes_SubTranx_Code") = ls_SubTranxCode
                                    dtblSubTran.Rows.Add(drwSub)
                                Else
                                    ps_ImportNTFSExcelValidation(tblErrorLog, ls_RowName, iRowNo, sOriWsName, 5, "NTFS sub transaction")
                                    blnIsSuccess = False
                                    bln_DescChecking = False
                                    bln_ValidationChecking = False
                                End If
                            End If
                        Next
                    End If
                End With
            End If

            'Build code lists - Sub Category & Sub Transaction
            If bln_ValidationChecking = True Then
                'Sub Category
                With dtblSubCat
                    ' The code lists are built only when every header and row description resolved
                    ' without duplicates. A rejected grid therefore never reaches the queries
                    ' below.
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            ' Codes are appended comma-separated in the order first met. The ORDER
                            ' BY of each query, not this order, decides the order in which rows
                            ' are copied.
                            strColNo = strColNo & "," & .Rows(i)("Fin_Notes_SubCategory_Code")
                        Next
                    End If
                End With

                'End of Sub Category

                'Sub Tranx
                With dtblSubTran
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            strRowNo = strRowNo & "," & .Rows(i)("Fin_Notes_SubTranx_Code")
                        Next
                    End If
                End With
                'End of Sub Tranx

                '-----Checking Sub Category-----
                ls_sql = "SELECT Fin_Notes_SubCategory_Code, A.Code, A.Description, " & _
                         "C.Fin_Notes_CategoryType_Code " & _
                         "FROM M_Notes_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
                         "     A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code " & _
                         "     INNER JOIN M_Notes_CategoryType C WITH (NOLOCK) ON B.Fin_Notes_CategoryType_Code = C.Fin_Notes_CategoryType_Code " & _
                         "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_SubCategory_Code IN (" & strColNo & ") " & _
                         "ORDER BY C.Code, B.Code, A.Code"

                ' Reads each listed sub category for the current group (clsData.GroupId) together
                ' with the category type reached through its main category. Rows are sorted by
                ' category type code, then main category code, then sub category code.
                lds = clsConnection.gf_ExecuteDataset(ls_sql)

                ' Codes listed from the sheet that match nothing for this group add no row here,
                ' and no error is logged for them.
                If lds.Tables.Count > 0 Then
                    With lds.Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                Dim drNewSubCat As DataRow
                                ' Only the four columns the caller's table needs are copied. The
                                ' join columns used for sorting are not carried over.
                                drNewSubCat = dtblSubCategory.NewRow
                                drNewSubCat("Fin_Notes_SubCategory_Code") = .Rows(i)("Fin_Notes_SubCategory_Code")
                                drNewSubCat("Code") = .Rows(i)("Code")
                                drNewSubCat("Description") = .Rows(i)("Description")
                                drNewSubCat("Fin_Notes_CategoryType_Code") = .Rows(i)("Fin_Notes_CategoryType_Code")

                                dtblSubCategory.Rows.Add(drNewSubCat)
                            Next
                        End If
                    End With
                End If

                ls_sql = "SELECT Fin_Notes_SubTranx_Code, A.Code, A.Description, " & _
                         "C.Fin_Notes_Section_Code " & _
                         "FROM M_Notes_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
                         "     A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code " & _
                         "     INNER JOIN M_Notes_Section C WITH (NOLOCK) ON B.Fin_Notes_Section_Code = C.Fin_Notes_Section_Code " & _
                         "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_SubTranx_Code IN (" & strRowNo & ") " & _
                         "ORDER BY C.Code, B.Code, A.Code"

                ' The same lookup for sub transactions reaches the section through the main
                ' transaction. Rows are ordered by section, main transaction, then sub transaction
                ' code.
                lds = clsConnection.gf_ExecuteDataset(ls_sql)

                If lds.Tables.Count > 0 Then
                    With lds.Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                ' Each sub transaction found gets one row in dtblSubTranx and one
                                ' row option entry. The row option stage later fills that entry by
                                ' matching Fin_Notes_SubTranx_Code, so the entry has to exist
                                ' before that stage runs.
                                Dim drNewSubTranx As DataRow = dtblSubTranx.NewRow

                                drNewSubTranx("Fin_Notes_SubTranx_Code") = .Rows(i)("Fin_Notes_SubTranx_Code")
                                drNewSubTranx("Code") = .Rows(i)("Code")
                                drNewSubTranx("Description") = .Rows(i)("Description")
                                drNewSubTranx("Fin_Notes_Section_Code") = .Rows(i)("Fin_Notes_Section_Code")

                                dtblSubTranx.Rows.Add(drNewSubTranx)

                                'SubTransaction TableStyle
                                Dim drRowOption As DataRow = dtblRowOption.NewRow

                                drRowOption("Fin_Notes_SubTranx_Code") = .Rows(i)("Fin_Notes_SubTranx_Code")
                                ' Blank strings, not DBNull, mark options as unset. A row whose
                                ' option cells are all empty keeps these blanks.
                                drRowOption("FontStyle") = ""
                                drRowOption("RowStyle") = ""
                                drRowOption("RateOption") = ""
                                drRowOption("VisibleTag") = ""
                                drRowOption("ApplicableToMainTranx") = ""
                                dtblRowOption.Rows.Add(drRowOption)
                            Next
                        End If
                    End With
                End If

                ' The cross join pairs every listed sub category with every listed sub
                ' transaction, giving one row per grid cell. For example, 3 sub categories and 4
                ' sub transactions give 12 rows, ordered by sub category code and then sub
                ' transaction code.
                ls_sql = "SELECT Fin_Notes_SubCategory_Code, SubCatCode, SubCat, Fin_Notes_MainCategory_Code, Fin_Notes_CategoryType_Code, " & _
                         "       Fin_Notes_SubTranx_Code, SubTranxCode, SubTranx, Fin_Notes_MainTranx_Code, Fin_Notes_Section_Code " & _
                         "FROM " & _
                            "    (SELECT Fin_Notes_SubCategory_Code, A.Code AS SubCatCode, A.Description AS SubCat, B.Fin_Notes_MainCategory_Code, " & _
                                    "            B.Fin_Notes_CategoryType_Code " & _
                             "     FROM M_Notes_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
                                  "          A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code " & _
                             "     WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_SubCategory_Code IN (" & strColNo & ")) K " & _
                             "    CROSS JOIN " & _
                             "    (SELECT Fin_Notes_SubTranx_Code, A.Code AS SubTranxCode, A.Description AS SubTranx, B.Fin_Notes_MainTranx_Code, " & _
                                     "            Fin_Notes_Section_Code " & _
                             "     FROM M_Notes_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
                                   "          A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code " & _
                             "     WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_SubTranx_Code IN (" & strRowNo & ")) L " & _
                         "ORDER BY SubCatCode, SubTranxCode"
                lds = clsConnection.gf_NewExecuteDataset(ls_sql)

                'Empty NotesCell record
                If lds.Tables.Count > 0 Then
                    With lds.Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1

                                ' A pair already present in dtblNotesCell, from rows the caller
                                ' passed in, is not added again. Only missing pairs get a new row.
                                Dim drsCell() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & .Rows(i)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                                                "Fin_Notes_SubTranx_Code='" & .Rows(i)("Fin_Notes_SubTranx_Code") & "'")

                                If drsCell.Length = 0 Then
                                    Dim drNewCell As DataRow = dtblNotesCell.NewRow

                                    drNewCell("Fin_Notes_SubCategory_Code") = .Rows(i)("Fin_Notes_SubCategory_Code")
                                    drNewCell("SubCatCode") = .Rows(i)("SubCatCode")
                                    drNewCell("SubCat") = .Rows(i)("SubCat")
                                    drNewCell("Fin_Notes_MainCategory_Code") = .Rows(i)("Fin_Notes_MainCategory_Code")
                                    drNewCell("Fin_Notes_CategoryType_Code") = .Rows(i)("Fin_Notes_CategoryType_Code")
                                    drNewCell("Fin_Notes_SubTranx_Code") = .Rows(i)("Fin_Notes_SubTranx_Code")
                                    drNewCell("SubTranxCode") = .Rows(i)("SubTranxCode")
                                    drNewCell("SubTranx") = .Rows(i)("SubTranx")
                                    drNewCell("Fin_Notes_MainTranx_Code") = .Rows(i)("Fin_Notes_MainTranx_Code")
                                    drNewCell("Fin_Notes_Section_Code") = .Rows(i)("Fin_Notes_Section_Code")
                                    ' Row_Values and Row_ValuesDesc start blank. They are filled
                                    ' once a cell's value is recognized, and an empty grid cell
                                    ' leaves them blank.
                                    drNewCell("Row_Values") = ""
                                    drNewCell("Row_ValuesDesc") = ""
                                    dtblNotesCell.Rows.Add(drNewCell)
                                End If
                            Next
                        End If
                    End With
                End If
            End If

            ' The note cell stage runs only when every description resolved. Its lookups depend on
            ' dtblNotesCell having been filled by the cross join above.
            If bln_ValidationChecking = True Then
                'Start NotesCell validation
                If lExcelDataset.Tables.Count > 0 Then
                    With lExcelDataset.Tables(0)
                        If .Rows.Count > 0 Then
                            ' Visits every data row against every sub category column. Blank cells
                            ' are skipped, and the five row option columns are left to the last
                            ' stage.
                            For iRowNo As Integer = 6 To iRowCheckIndex
                                For ColumnCount As Integer = 1 To iColumnCheckIndex - 5
                                    Dim bln_DescChecking As Boolean = True
                                    Dim ls_ColName As String = ""
                                    Dim ls_NotesCellDesc As String = ""

                                    'Description
                                    ls_NotesCellDesc = Trim(IsDBStrNull(.Rows(iRowNo)(ColumnCount)))
                                    ls_ColName = ""
                                    ls_ColName = .Columns(ColumnCount).ColumnName

                                    If ls_NotesCellDesc <> "" Then
                                        Dim ls_NotesCellVal As String = ""
                                        ' Mode 0 resolves the cell text into ls_NotesCellVal and
                                        ' returns False when the text is not recognized. Mode 1
                                        ' then fills the text that is written to the error log for
                                        ' that cell.
                                        If gf_ValidatedNTFSRowValue(0, ls_NotesCellDesc, ls_NotesCellVal) = False Then
                                            Dim ls_CompareVal As String = ""
                                            gf_ValidatedNTFSRowValue(1, "", ls_CompareVal)
                                            ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, ls_CompareVal)
                                            blnIsSuccess = False
                                            bln_DescChecking = False
                                            bln_ValidationChecking = False
                                        End If

                                        If bln_DescChecking = True Then
                                            ' Only a recognized, non-empty value goes on. Its sub
                                            ' category and sub transaction descriptions are read
                                            ' again from row 4 and column 0 so the cell can be
                                            ' matched by description rather than by code.
                                            If ls_NotesCellVal <> "" Then
                                                Dim strSearch As String
                                                Dim dsSub As New DataSet
                                                Dim drsSub() As DataRow
                                                Dim strWsName As String = ""

                                                Dim sbuilderSubCatDesc As String
                                                Dim sbuilderSubTranxCode As String
                                                'ValuesType Validation
                                                Dim strMsg As String = ""

                                                strMsg = ""
                                                sbuilderSubCatDesc = Trim(IsDBStrNull(.Rows(4)(ColumnCount)))
                                                sbuilderSubTranxCode = Trim(IsDBStrNull(.Rows(iRowNo)(0)))

                                                ' Single quotes are doubled because the descriptions
                                                ' sit inside quoted literals of a DataTable.Select
                                                ' filter. A description such as Owner's equity would
                                                ' otherwise end the literal early and make the
                                                ' filter invalid.
                                                sbuilderSubCatDesc = sbuilderSubCatDesc.Replace("'", "''")
                                                sbuilderSubTranxCode = sbuilderSubTranxCode.Replace("'", "''")

                                                ' The same filter is run against dtblNotesCell and
                                                ' against the worksheet dataset chosen by the value
                                                ' kind. Each of those first tables must have SubCat
                                                ' and SubTranx columns, because Select on a missing
                                                ' column throws and the Catch then returns False.
                                                strSearch = "SubCat = '" & sbuilderSubCatDesc & "' " & _
                                                            "AND SubTranx = '" & sbuilderSubTranxCode & "'"

                                                drsSub = dtblNotesCell.Select(strSearch)

                                                If drsSub.Length > 0 Then
                                                    ' Only the first matching pair is updated. The value
                                                    ' and its original text are stored before the setup
                                                    ' check below, whatever that check finds.
                                                    drsSub(0)("Row_Values") = ls_NotesCellVal
                                                    drsSub(0)("Row_ValuesDesc") = ls_NotesCellDesc
                                                End If

                                                dsSub = New DataSet
                                                'Check Setup exist or not
                                                Select Case ls_NotesCellVal
                                                    Case "Account", "Forex1", "Forex2", "Formula1", "Formula2", "Formula3", "Values1", "Values2", "Values3", "Values4"
                                                        ' Each kind maps to one worksheet dataset and its
                                                        ' name field. Values1 and Values3 share the user
                                                        ' input sheet, and Values2 and Values4 share the min
                                                        ' and max sheet.
                                                        Select Case ls_NotesCellVal
                                                            Case "Account"
                                                                dsSub = lAccountLinkExcelDataSet
                                                                strWsName = strAccountWsName
                                                            Case "Forex1"
                                                                dsSub = lDynForexExcelDataset
                                                                strWsName = strDynForexWsName
                                                            Case "Forex2"
                                                                dsSub = lColForexExcelDataset
                                                                strWsName = strColForexWsName
                                                            Case "Formula1"
                                                                dsSub = lDynTotalExcelDataSet
                                                                strWsName = strDynFormulaName
                                                            Case "Formula2"
                                                                dsSub = lRowTotalExcelDataset
                                                                strWsName = strRowFormulaName
                                                            Case "Formula3"
                                                                dsSub = lColTotalExcelDataset
                                                                strWsName = strColFormulaName
                                                            Case "Values1", "Values3"
                                                                dsSub = lUIExcelDataSet
                                                                strWsName = strUserInputWsName
                                                            Case "Values2", "Values4"
                                                                dsSub = lMinMaxExcelDataset
                                                                strWsName = strUserInput_Min_MaxWsName
                                                        End Select

                                                        ' The message names the worksheet chosen above so
                                                        ' the log shows where the missing setting was
                                                        ' expected.
                                                        strMsg = "System cannot detect any setting for this cell in " & strWsName & " worksheet."

                                                        ' A chosen dataset with no tables logs nothing. If
                                                        ' its first table is empty, or has no row for this
                                                        ' sub category and sub transaction pair, the cell is
                                                        ' logged with the message above.
                                                        If dsSub.Tables.Count > 0 Then
                                                            If dsSub.Tables(0).Rows.Count > 0 Then
                                                                drsSub = dsSub.Tables(0).Select(strSearch)

                                                                If drsSub.Length = 0 Then
                                                                    ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, strMsg)
                                                                    blnIsSuccess = False
                                                                    bln_DescChecking = False
                                                                    bln_ValidationChecking = False
                                                                End If
                                                            Else
                                                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, strMsg)
                                                                blnIsSuccess = False
                                                                bln_DescChecking = False
                                                                bln_ValidationChecking = False
                                                            End If
                                                        End If
                                                End Select
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End With
                End If
                'End NotesCell validation
            End If

            ' The row option stage runs only if every note cell passed. It reads the same
            ' worksheet table as the earlier stages.
            If bln_ValidationChecking = True Then
                'Start RowOption validation
                Dim lds_RowOp As DataSet = lExcelDataset

                ' lds_RowOp refers to the same DataSet object as lExcelDataset, so this stage
                ' reads the grid that was validated above.
                If lds_RowOp.Tables.Count > 0 Then
                    With lds_RowOp.Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowNo As Integer = 6 To iRowCheckIndex
                                ' Covers the last five columns. With iColumnCheckIndex = 10:
                                ' column 6 is font style, 7 border, 8 rate, 9 row visibility and
                                ' 10 applicability to the main transaction, and each is handled by
                                ' one branch below.
                                For ColumnCount As Integer = iColumnCheckIndex - 4 To iColumnCheckIndex
                                    Dim bln_DescChecking As Boolean = True
                                    Dim ls_RowOptionDesc As String
                                    Dim ls_ColName As String = ""

                                    '     0 - applicable to main tranx
                                    'Font Style - 1
                                    'Border - 2
                                    'Rate - 3
                                    'Row Visible - 4

                                    'Description
                                    ls_RowOptionDesc = Trim(IsDBStrNull(.Rows(iRowNo)(ColumnCount)))

                                    ls_ColName = ""
                                    ls_ColName = .Columns(ColumnCount).ColumnName

                                    ' Blank option cells are skipped, so that option keeps the
                                    ' blank written when its row option entry was created.
                                    If ls_RowOptionDesc <> "" Then
                                        Dim ls_RowOptionCode As String = ""
                                        Dim ls_CondSubTranx As String = "0"
                                        ' The row is matched to its sub transaction by the column
                                        ' 0 description, because the sheet holds descriptions, not
                                        ' codes. Quotes are doubled for the Select filter as in
                                        ' the note cell stage.
                                        ls_CondSubTranx = "Description = '" & Trim(IsDBStrNull(.Rows(iRowNo)(0))).Replace("'", "''") & "'"

                                        'FontStyle Validation
                                        If ColumnCount = iColumnCheckIndex - 4 Then
                                            Dim ls_FontStyle As String

                                            ' As with the note cells, mode 0 resolves the text
                                            ' into ls_RowOptionCode, and mode 1 supplies the
                                            ' message logged when resolving fails.
                                            If gf_ValidatedNTFSFontStyle(0, ls_RowOptionDesc, ls_RowOptionCode) = False Then
                                                ls_FontStyle = ""
                                                gf_ValidatedNTFSFontStyle(1, "", ls_FontStyle)
                                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, ls_FontStyle)
                                                blnIsSuccess = False
                                                bln_DescChecking = False
                                                bln_ValidationChecking = False
                                            End If

                                            If bln_DescChecking = True Then
                                                If ls_RowOptionCode <> "" Then
                                                    ' The code is found through dtblSubTranx, and then
                                                    ' the row option entry created for it during the
                                                    ' database stage. If no description matches, the
                                                    ' search falls back to "0".
                                                    Dim drsSub() As DataRow = dtblSubTranx.Select(ls_CondSubTranx)
                                                    Dim strsearch As String
                                                    Dim ls_SubTranxCode As String = "0"

                                                    If drsSub.Length > 0 Then
                                                        ls_SubTranxCode = drsSub(0)("Fin_Notes_SubTranx_Code")
                                                    End If

                                                    strsearch = "Fin_Notes_SubTranx_Code = '" & ls_SubTranxCode & "'"
                                                    Dim drsRowStyle() As DataRow = dtblRowOption.Select(strsearch)

                                                    If drsRowStyle.Length > 0 Then
                                                        ' Only the first row option entry found for that
                                                        ' code is updated.
                                                        drsRowStyle(0)("FontStyle") = ls_RowOptionCode
                                                    End If
                                                End If
                                            End If
                                        End If

                                        'Border Validation
                                        If ColumnCount = iColumnCheckIndex - 3 Then

                                            Dim ls_Border As String
                                            ' Border follows the same resolve, log and update
                                            ' steps as font style and writes the resolved code to
                                            ' RowStyle. ls_RowOptionCode is shared by the
                                            ' branches, but only one branch runs per column.
                                            If gf_ValidatedNTFSBorder(0, ls_RowOptionDesc, ls_RowOptionCode) = False Then
                                                ls_Border = ""
                                                gf_ValidatedNTFSBorder(1, "", ls_Border)
                                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, ls_Border)
                                                blnIsSuccess = False
                                                bln_DescChecking = False
                                                bln_ValidationChecking = False
                                            End If

                                            If bln_DescChecking = True Then
                                                If ls_RowOptionCode <> "" Then
                                                    Dim drsSub() As DataRow = dtblSubTranx.Select(ls_CondSubTranx)
                                                    Dim strsearch As String
                                                    Dim ls_SubTranxCode As String = "0"

                                                    If drsSub.Length > 0 Then
                                                        ls_SubTranxCode = drsSub(0)("Fin_Notes_SubTranx_Code")
                                                    End If


                                                    strsearch = "Fin_Notes_SubTranx_Code = '" & ls_SubTranxCode & "'"
                                                    Dim drsRowStyle() As DataRow = dtblRowOption.Select(strsearch)

                                                    If drsRowStyle.Length > 0 Then
                                                        drsRowStyle(0)("RowStyle") = ls_RowOptionCode
                                                    End If
                                                End If
                                            End If
                                        End If

                                        'Rate Validation
                                        If ColumnCount = iColumnCheckIndex - 2 Then

                                            Dim ls_Rate As String
                                            ' Rate follows the same steps and writes the resolved
                                            ' code to RateOption.
                                            If gf_ValidatedNTFSRate(0, ls_RowOptionDesc, ls_RowOptionCode) = False Then
                                                ls_Rate = ""
                                                gf_ValidatedNTFSRate(1, "", ls_Rate)
                                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, ls_Rate)
                                                blnIsSuccess = False
                                                bln_DescChecking = False
                                                bln_ValidationChecking = False
                                            End If

                                            If bln_DescChecking = True Then
                                                If ls_RowOptionCode <> "" Then
                                                    Dim drsSub() As DataRow = dtblSubTranx.Select(ls_CondSubTranx)
                                                    Dim strsearch As String
                                                    Dim ls_SubTranxCode As String = "0"

                                                    If drsSub.Length > 0 Then
                                                        ls_SubTranxCode = drsSub(0)("Fin_Notes_SubTranx_Code")
                                                    End If


                                                    strsearch = "Fin_Notes_SubTranx_Code = '" & ls_SubTranxCode & "'"
                                                    Dim drsRowStyle() As DataRow = dtblRowOption.Select(strsearch)

                                                    If drsRowStyle.Length > 0 Then
                                                        drsRowStyle(0)("RateOption") = ls_RowOptionCode
                                                    End If
                                                End If
                                            End If
                                        End If

                                        'Row Visible Validation
                                        If ColumnCount = iColumnCheckIndex - 1 Then

                                            Dim ls_RowVisible As String
                                            ' Row visibility follows the same steps and writes the
                                            ' resolved code to VisibleTag.
                                            If gf_ValidatedNTFSRowVisible(0, ls_RowOptionDesc, ls_RowOptionCode) = False Then
                                                ls_RowVisible = ""
                                                gf_ValidatedNTFSRowVisible(1, "", ls_RowVisible)
                                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 13, ls_RowVisible)
                                                blnIsSuccess = False
                                                bln_DescChecking = False
                                                bln_ValidationChecking = False
                                            End If

                                            If bln_DescChecking = True Then
                                                If ls_RowOptionCode <> "" Then
                                                    Dim drsSub() As DataRow = dtblSubTranx.Select(ls_CondSubTranx)
                                                    Dim strsearch As String
                                                    Dim ls_SubTranxCode As String = "0"

                                                    If drsSub.Length > 0 Then
                                                        ls_SubTranxCode = drsSub(0)("Fin_Notes_SubTranx_Code")
                                                    End If


                                                    strsearch = "Fin_Notes_SubTranx_Code = '" & ls_SubTranxCode & "'"
                                                    Dim drsRowStyle() As DataRow = dtblRowOption.Select(strsearch)

                                                    If drsRowStyle.Length > 0 Then
                                                        drsRowStyle(0)("VisibleTag") = ls_RowOptionCode
                                                    End If
                                                End If
                                            End If
                                        End If

                                        'Applicable to Main Transaction Validation
                                        If ColumnCount = iColumnCheckIndex Then
                                            ' Applicability has no lookup. Any non-blank value
                                            ' other than y or Y is logged, so a value that reaches
                                            ' the update below is always y and is stored as "Yes".
                                            If ls_RowOptionDesc.ToLower <> "y" Then
                                                ps_ImportNTFSExcelValidation(tblErrorLog, ls_ColName, iRowNo, sOriWsName, 3, "Applicable to Main Transaction")
                                                blnIsSuccess = False
                                                bln_DescChecking = False
                                                bln_ValidationChecking = False
                                            End If

                                            If bln_DescChecking = True Then
                                                ' Unlike the other options, this update does not
                                                ' wait for a resolved code, because the cell text
                                                ' alone decides the stored value.
                                                Dim drsSub() As DataRow = dtblSubTranx.Select(ls_CondSubTranx)
                                                Dim strsearch As String
                                                Dim ls_SubTranxCode As String = "0"

                                                If drsSub.Length > 0 Then
                                                    ls_SubTranxCode = drsSub(0)("Fin_Notes_SubTranx_Code")
                                                End If

                                                strsearch = "Fin_Notes_SubTranx_Code = '" & ls_SubTranxCode & "'"

                                                Dim drsRowStyle() As DataRow = dtblRowOption.Select(strsearch)

                                                'ApplicableToMainTranx
                                                If drsRowStyle.Length > 0 Then
                                                    drsRowStyle(0)("ApplicableToMainTranx") = IIf(ls_RowOptionDesc.ToLower = "y", "Yes", "No")
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End With
                End If
            End If

            ' True only if no stage logged anything. A failed stage also skips every later stage,
            ' so the log holds only the errors of the stages that ran.
            Return blnIsSuccess
        Catch ex As Exception
            ' Any exception, such as a failed query or a Select on a missing column, is passed to
            ' the shared error handler and reported as a failed validation. Rows already added to
            ' the caller's tables stay there.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

End Class
