' Validation helpers for importing a notes template setup. The import-sheet check
' `gf_ValidatedImportDesignColTotalExcel` works only on DataTables the caller passes in. It walks
' formula references between sub-transaction codes and logs each offending sheet row to
' `tblErrorLog` through `ps_ImportNTFSExcelValidation`. The other functions query group-scoped
' master tables with SQL built as text, filtered by `clsData.GroupId` with apostrophes doubled,
' and hand results back through ByRef outputs. Lookups swallow exceptions and return False, so a
' failed query reads as not found. The two duplicate checks report the exception through
' `gclsError` and return True, so a failed query reads as a duplicate.
Option Explicit On

Imports FMergeBusiness.clsData
Imports RalviRel.clsTools
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits FMergeBusiness.clsData


    ''' <summary>
    ''' For every Formula3 cell, gathers the set of codes reachable from that cell's own
    ''' sub-transaction through Formula2/Formula3 references inside the same sub-category column,
    ''' plus the sub-category code when it has Formula1 or Values2/Values4 entries. Any `tblTable`
    ''' row for the cell's own combination whose source row code falls in that set is then looked up
    ''' in the import sheet (`lColTotalExcelDataset.Tables(0)`), and each matching sheet row is
    ''' logged as an error.
    ''' </summary>
    Private Function gf_ValidatedImportDesignColTotalExcel(ByRef dtblNotesCell As DataTable, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef tblTable As DataTable, ByRef dtblExtra As DataTable, _
                                                             ByRef dtblSubCategory As DataTable, ByRef dtblSubTranx As DataTable, ByRef lColTotalExcelDataset As DataSet) As Boolean
        Try
            ' Starts as True and is only ever set to False, by a logged sheet row or an exception.
            ' A single hit anywhere therefore fails the whole import, while checking still
            ' continues for the remaining cells.
            gf_ValidatedImportDesignColTotalExcel = True


            'get combination not exists validation from cell
            If dtblNotesCell.Rows.Count > 0 Then

                ' Only Formula3 cells are checked. The view's sort fixes the order in which cells
                ' are processed and errors logged, but the cell's own codes are then read from the
                ' `Fin_Notes_SubCategory_Code` and `Fin_Notes_SubTranx_Code` columns.
                Dim dvCell As DataView = New DataView(dtblNotesCell, "Row_Values = 'Formula3'", "SubCatCode, SubTranxCode", DataViewRowState.CurrentRows)
                Dim dtCell As DataTable = dvCell.ToTable

                ' Working set of reached codes with their level. Level 1 is the cell's own
                ' sub-transaction, levels 2 to 12 are codes found by following formula references,
                ' and level 13 holds sub-category codes added from Formula1 and Values2/Values4
                ' entries.
                Dim dtblValidate As DataTable = New DataTable
                With dtblValidate
                    .Columns.Add("Fin_Code", GetType(String))
                    .Columns.Add("RowIndex", GetType(Integer))
                End With

                With dtCell
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1

                            ' Cleared for each cell, so one cell's reached codes never leak into
                            ' the next cell's check.
                            dtblValidate.Rows.Clear()

                            Dim drNew As DataRow = dtblValidate.NewRow
                            drNew("Fin_Code") = .Rows(i)("Fin_Notes_SubTranx_Code")
                            drNew("RowIndex") = 1
                            dtblValidate.Rows.Add(drNew)

                            ' Level walk, traced: if the cell's sub-transaction is A, and
                            ' `tblTable` rows in the same sub-category column name A as their row
                            ' code with sub-transactions B and C, then level 2 is {B, C}. Rows
                            ' naming B or C then give level 3, and so on.
                            Dim iRowIndex As Integer = 2

                            If tblTable.Rows.Count > 0 Then
                                ' The walk stops at the first empty level or after level 12 is
                                ' filled. Without this cap, a cycle such as A→B→A would produce a
                                ' non-empty level forever.
                                Do While iRowIndex <= 12 'sub other 12 row

                                    ' Codes collected at the previous level are the parents
                                    ' searched for in this pass.
                                    Dim drSelect1() As DataRow = dtblValidate.Select("RowIndex='" & iRowIndex - 1 & "'")
                                    If drSelect1.Length > 0 Then
                                        For j1 As Integer = 0 To drSelect1.Length - 1
                                            ' A row counts as a reference when it sits in the
                                            ' cell's sub-category column, names the parent code as
                                            ' its row code and carries a Formula2 or Formula3
                                            ' extra type.
                                            Dim sCriteria As String = "Fin_Other_ColumnCode='" & .Rows(i)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                                         "Fin_Other_RowCode = '" & drSelect1(j1)("Fin_Code") & "' AND " & _
                                                                         "ExtraType IN ('Formula2', 'Formula3')"
                                            Dim drSelectTable As DataRow() = tblTable.Select(sCriteria)

                                            Dim dtTemp As New DataTable
                                            With dtTemp
                                                .Columns.Add("Fin_Code", GetType(String))
                                            End With
                                            For j2 As Integer = 0 To drSelectTable.Length - 1
                                                Dim drNewTemp As DataRow = dtTemp.NewRow
                                                drNewTemp("Fin_Code") = drSelectTable(j2)("Fin_Notes_SubTranx_Code")
                                                dtTemp.Rows.Add(drNewTemp)
                                            Next

                                            ' Removes repeats within one parent only. The same
                                            ' code reached from two parents is still added twice
                                            ' at this level, and those repeats are removed later
                                            ' by the distinct taken over the whole set.
                                            Dim dtDisTemp As DataTable = dtTemp.DefaultView.ToTable(True, "Fin_Code")
                                            With dtDisTemp
                                                If .Rows.Count > 0 Then
                                                    For j2 As Integer = 0 To dtDisTemp.Rows.Count - 1
                                                        Dim drTempNew As DataRow = dtblValidate.NewRow
                                                        drTempNew("Fin_Code") = dtDisTemp.Rows(j2)("Fin_Code")
                                                        drTempNew("RowIndex") = iRowIndex
                                                        dtblValidate.Rows.Add(drTempNew)
                                                    Next
                                                End If
                                            End With

                                        Next
                                        'Row Index checking
                                        Dim drSelect2() As DataRow = dtblValidate.Select("RowIndex='" & iRowIndex & "'")
                                        ' An empty level means no further references exist, so the
                                        ' walk ends; otherwise the next level is searched from the
                                        ' codes just added.
                                        If drSelect2.Length > 0 Then
                                            iRowIndex = iRowIndex + 1
                                        Else
                                            iRowIndex = 13 'exit loop
                                        End If
                                    Else
                                        iRowIndex = 13 'exit loop
                                    End If

                                Loop
                            End If

                            'detect grandtotal row from subtranx which has been assigned formula 1
                            If tblTable.Rows.Count > 0 Then
                                ' Formula1 rows in the cell's sub-category contribute the
                                ' sub-category code itself. The distinct therefore leaves at most
                                ' one value, stored at level 13 so it never becomes a parent in
                                ' the walk above.
                                Dim drSelect() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & .Rows(i)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                                        "ExtraType = 'Formula1'")

                                Dim dtTemp As New DataTable
                                With dtTemp
                                    .Columns.Add("Fin_Code", GetType(String))
                                End With
                                For j As Integer = 0 To drSelect.Length - 1
                                    Dim drNew2 As DataRow = dtTemp.NewRow
                                    drNew2("Fin_Code") = drSelect(j)("Fin_Notes_SubCategory_Code")
                                    dtTemp.Rows.Add(drNew2)
                                Next

                                Dim dtDisTemp As DataTable = dtTemp.DefaultView.ToTable(True, "Fin_Code")
                                With dtDisTemp
                                    If .Rows.Count > 0 Then
                                        For j As Integer = 0 To dtDisTemp.Rows.Count - 1
                                            Dim drTempNew As DataRow = dtblValidate.NewRow
                                            drTempNew("Fin_Code") = dtDisTemp.Rows(j)("Fin_Code")
                                            drTempNew("RowIndex") = 13
                                            dtblValidate.Rows.Add(drTempNew)
                                        Next
                                    End If
                                End With
                            End If

                            If dtblExtra.Rows.Count > 0 Then
                                ' Values2 and Values4 entries from `dtblExtra` add the same
                                ' sub-category code at level 13. A repeat of the code added from
                                ' Formula1 is removed by the distinct below.
                                Dim drSelectValues() As DataRow = dtblExtra.Select("Fin_Notes_SubCategory_Code='" & .Rows(i)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                              "ExtraType IN ('Values2', 'Values4')")
                                Dim dtTempValues As New DataTable
                                With dtTempValues
                                    .Columns.Add("Fin_Code", GetType(String))
                                End With
                                For j As Integer = 0 To drSelectValues.Length - 1
                                    Dim drNew2 As DataRow = dtTempValues.NewRow
                                    drNew2("Fin_Code") = drSelectValues(j)("Fin_Notes_SubCategory_Code")
                                    dtTempValues.Rows.Add(drNew2)
                                Next

                                Dim dtDisTempValues As DataTable = dtTempValues.DefaultView.ToTable(True, "Fin_Code")
                                With dtDisTempValues
                                    If .Rows.Count > 0 Then
                                        For j As Integer = 0 To dtDisTempValues.Rows.Count - 1
                                            Dim drTempNew As DataRow = dtblValidate.NewRow
                                            drTempNew("Fin_Code") = dtDisTempValues.Rows(j)("Fin_Code")
                                            drTempNew("RowIndex") = 13
                                            dtblValidate.Rows.Add(drTempNew)
                                        Next
                                    End If
                                End With
                            End If

                            ' One distinct list of every reached code, whatever its level; level
                            ' numbers play no further part.
                            Dim dtDis As DataTable = dtblValidate.DefaultView.ToTable(True, "Fin_Code")
                            If tblTable.Rows.Count > 0 Then
                                If dtDis.Rows.Count > 0 Then
                                    ' These are the `tblTable` rows for the cell's own
                                    ' sub-category and sub-transaction. Their `Fin_Other_RowCode`
                                    ' is the source being tested against the reached set.
                                    Dim drDis() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code = '" & .Rows(i)("Fin_Notes_SubCategory_Code") & "' AND Fin_Notes_SubTranx_Code = '" & .Rows(i)("Fin_Notes_SubTranx_Code") & "'")

                                    If drDis.Length > 0 Then
                                        'loop for each notes combination from cell
                                        For k As Integer = 0 To drDis.Length - 1
                                            'loop for each notes combination from dtblExtra
                                            For j As Integer = 0 To dtDis.Rows.Count - 1
                                                'get SubCatCode nad SubTranxCode
                                                If drDis(k)("Fin_Other_RowCode") = dtDis.Rows(j)("Fin_Code") Then
                                                    ' Internal codes are turned into the user-facing
                                                    ' `Code` values that the sheet holds. If a lookup
                                                    ' finds nothing, the value stays empty, and only
                                                    ' sheet rows whose trimmed value is also empty can
                                                    ' then match.
                                                    Dim sSubCatCode As String = ""
                                                    Dim sSubTranxCode As String = ""
                                                    Dim sSourceSubTranxCode As String = ""
                                                    Dim drSubCat() As DataRow = dtblSubCategory.Select("Fin_Notes_SubCategory_Code = '" & .Rows(i)("Fin_Notes_SubCategory_Code") & "'")
                                                    If drSubCat.Length > 0 Then
                                                        sSubCatCode = drSubCat(0)("Code")
                                                    End If

                                                    Dim drSubTranx() As DataRow = dtblSubTranx.Select("Fin_Notes_SubTranx_Code = '" & .Rows(i)("Fin_Notes_SubTranx_Code") & "'")
                                                    If drSubTranx.Length > 0 Then
                                                        sSubTranxCode = drSubTranx(0)("Code")
                                                    End If

                                                    Dim drSourceSubTranx() As DataRow = dtblSubTranx.Select("Fin_Notes_SubTranx_Code = '" & drDis(k)("Fin_Other_RowCode") & "'")
                                                    If drSourceSubTranx.Length > 0 Then
                                                        sSourceSubTranxCode = drSourceSubTranx(0)("Code")
                                                    End If

                                                    ' Sheet values are trimmed before comparing, but the
                                                    ' looked-up codes are not, so a code stored with
                                                    ' surrounding spaces never matches.
                                                    If lColTotalExcelDataset.Tables.Count > 0 Then
                                                        If lColTotalExcelDataset.Tables(0).Rows.Count > 0 Then
                                                            For iRowTotalCol As Integer = 0 To lColTotalExcelDataset.Tables(0).Rows.Count - 1
                                                                If (Trim(lColTotalExcelDataset.Tables(0).Rows(iRowTotalCol).Item("SubCatCode")) = sSubCatCode And _
                                                                Trim(lColTotalExcelDataset.Tables(0).Rows(iRowTotalCol).Item("SubTranxCode")) = sSubTranxCode And _
                                                                Trim(lColTotalExcelDataset.Tables(0).Rows(iRowTotalCol).Item("SourceSubTranxCode")) = sSourceSubTranxCode) Then
                                                                    ' The row number is the one-based position in
                                                                    ' `Tables(0)`. The sheet name, the number 20 and the
                                                                    ' text are passed through unchanged.
                                                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRowTotalCol + 1, sOriWsName, 20, "ntfs transaction Sub (source)")
                                                                    gf_ValidatedImportDesignColTotalExcel = False
                                                                    ' `Continue For` applies to the innermost loop over
                                                                    ' sheet rows. Scanning goes on, so every matching
                                                                    ' sheet row is logged rather than only the first.
                                                                    Continue For
                                                                End If
                                                            Next
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        Next
                                    End If
                                End If
                            End If

                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            ' Any exception, such as a missing column or a malformed Select filter, is reported
            ' and the whole import is treated as invalid.
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDesignColTotalExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the existing template whose code and description both match within the current group.
    ''' On success it writes its `Fin_Notes_Code` to `sFin_Notes_Code` and returns True.
    ''' </summary>
    Private Function gf_ValidatedTemplate(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_Code As String) As Boolean
        Try
            gf_ValidatedTemplate = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sCodeReplace As String = sCode
            ' Doubling apostrophes keeps a quote in the code or description inside the SQL
            ' literal. `GroupId` is inserted as it stands.
            sCodeReplace = sCodeReplace.Replace("'", "''")
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_Code " & _
                    "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Notes_Main_Code = '" & sCodeReplace & "' " & _
                    "AND       Notes_Main_Description = '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used if several match. When nothing matches,
                            ' `sFin_Notes_Code` keeps whatever value the caller passed in.
                            sFin_Notes_Code = .Rows(0).Item("Fin_Notes_Code")
                            gf_ValidatedTemplate = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Unlike the duplicate checks below, the exception is not reported. A failed query
            ' simply reads as no matching template.
            gf_ValidatedTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' True when the code is already used in this group with a different description. A database
    ''' error is reported and returns True, so the code is not accepted.
    ''' </summary>
    Private Function gf_ValidatedTemplateDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            ' Stays False when the query returns no table or no rows.
            gf_ValidatedTemplateDuplicated = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sCodeReplace As String = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            ' A row with the same code and the same description does not count. Re-importing a
            ' template that already exists under its own code and description therefore passes
            ' this check.
            sSQL = "SELECT * " & _
                   "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Notes_Main_Code = '" & sCodeReplace & "' " & _
                   "AND       Notes_Main_Description <> '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' One conflicting row is enough; the rows themselves are not used.
                            gf_ValidatedTemplateDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedTemplateDuplicated = True
        End Try
    End Function

    ''' <summary>
    ''' The mirror check: True when the description is already used in this group under another
    ''' code. A database error is reported and returns True here as well.
    ''' </summary>
    Private Function gf_ValidatedTemplateDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            ' Stays False when no other code in the group carries this description.
            gf_ValidatedTemplateDescDuplicated = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sCodeReplace As String = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            ' The same query with the code and description conditions swapped. Between them, the
            ' two checks reject a code or a description that is already paired with something
            ' else.
            sSQL = "SELECT * " & _
                    "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Notes_Main_Code <> '" & sCodeReplace & "' " & _
                    "AND       Notes_Main_Description = '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedTemplateDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedTemplateDescDuplicated = True
        End Try
    End Function

    ''' <summary>
    ''' Lookup by description only. If several sub-categories in the group share the description,
    ''' the first row returned supplies the code. The output is left untouched, and False returned,
    ''' when nothing matches or the query fails.
    ''' </summary>
    Public Function gf_ValidatedNTFSSubCat(ByRef sDesc As String, ByRef sFin_Notes_SubCategory_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubCat = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_SubCategory_Code " & _
                   "FROM M_Notes_SubCategory WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Description = '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_SubCategory_Code = .Rows(0).Item("Fin_Notes_SubCategory_Code")
                            gf_ValidatedNTFSSubCat = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Stricter overload: both the user code and the description must match the same sub-category
    ''' row in the group before its internal code is returned.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_SubCategory_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubCat = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sCodeReplace As String = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_SubCategory_Code " & _
                   "FROM M_Notes_SubCategory WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Code = '" & sCodeReplace & "' AND Description = '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_SubCategory_Code = .Rows(0).Item("Fin_Notes_SubCategory_Code")
                            gf_ValidatedNTFSSubCat = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Sub-transaction counterpart of the description-only sub-category lookup, with the same
    ''' first-row choice and the same handling of not found and failure.
    ''' </summary>
    Public Function gf_ValidatedNTFSSubTranx(ByRef sDesc As String, ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubTranx = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_SubTranx_Code " & _
                   "FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Description = '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_SubTranx_Code = .Rows(0).Item("Fin_Notes_SubTranx_Code")
                            gf_ValidatedNTFSSubTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSSubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Code and description must both match one sub-transaction row in the group; otherwise False
    ''' is returned and the output is left unchanged.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubTranx = False

            Dim sSQL As String = ""
            Dim ds As DataSet = New DataSet
            Dim sCodeReplace As String = sCode
            sCodeReplace = sCodeReplace.Replace("'", "''")
            Dim sDescReplace As String = sDesc
            sDescReplace = sDescReplace.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_SubTranx_Code " & _
                   "FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Code = '" & sCodeReplace & "' AND Description = '" & sDescReplace & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_SubTranx_Code = .Rows(0).Item("Fin_Notes_SubTranx_Code")
                            gf_ValidatedNTFSSubTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSSubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Works in two modes over the allowed row values, which are the `M_SystemParameter` rows of
    ''' type Notes_Row_Values2. With `iType` 0 it looks up the `ParameterID` for `sDesc`. With any
    ''' other `iType` it writes an error message listing every allowed description into
    ''' `sParameterID`.
    ''' </summary>
    Private Function gf_ValidatedNTFSRowValue(ByRef iType As Integer, ByRef sDesc As String, ByRef sParameterID As String) As Boolean
        Try
            gf_ValidatedNTFSRowValue = False

            Dim sSQL As String = ""
            Dim sSQL2 As String = ""
            Dim ds As DataSet = New DataSet

            sSQL = "SELECT ParameterID, Description " & _
                   "FROM M_SystemParameter WITH (NOLOCK) " & _
                   "WHERE ParameterType = 'Notes_Row_Values2'"

            ' Only lookup mode filters by description, so only there is `sDesc` escaped. Message
            ' mode reads every allowed row.
            If iType = 0 Then
                Dim sDescReplace As String = sDesc
                sDescReplace = sDescReplace.Replace("'", "''")
                sSQL2 = sSQL & " AND Description = '" & sDescReplace & "'"
            Else
                sSQL2 = sSQL
            End If

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL2)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' In lookup mode the first matching row gives the `ParameterID` and
                            ' True is returned. When no row matches, False is returned and
                            ' `sParameterID` is left unchanged.
                            If iType = 0 Then
                                gf_ValidatedNTFSRowValue = True
                                sParameterID = .Rows(0).Item("ParameterID")
                            Else
                                ' Message mode always returns False; the message is its only
                                ' output. Traced with descriptions X and Y, the result is "You are
                                ' just allowed to define ''X'' or ''Y'' or  leave blank on this
                                ' field". The doubled apostrophes are literal characters, and the
                                ' trailing " or " joins onto the final phrase.
                                sParameterID = "You are just allowed to define "
                                For i As Integer = 0 To .Rows.Count - 1
                                    sParameterID = sParameterID & "''" & .Rows(i).Item("Description") & "''" & " or "

                                    If i = .Rows.Count - 1 Then
                                        sParameterID = sParameterID & " leave blank on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception returns False and leaves `sParameterID` as far as it had been built.
            gf_ValidatedNTFSRowValue = False
        End Try
    End Function

End Class
