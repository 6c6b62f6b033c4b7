' Fills DataTables with chart-of-accounts, account-type and cash-flow category rows for export,
' prepares the exported Excel workbook's sheets, and checks whether the user's group may run the
' import/export form. gf_InitializeExportDataTable first has gf_BuildDatatable add the string
' columns for the requested table type, then has gf_GetCOACodeType set shared class fields (source
' column, table, alias and target column names) from intType, and then builds a query from those
' fields and copies each result row into the caller's table. Because the query text and row
' copying read those shared fields, gf_GetCOACodeType must run before the query is built.
' gf_ChangeWorksheetName works on the saved workbook afterwards through Excel interop.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
Imports Microsoft.Office.Interop


Partial Public Class clsAutomationCOA

    Inherits clsData

    ''' <summary>
    ''' Fills objDatatable in place and returns True, or returns False after reporting the
    ''' exception. Rows already added before a failure stay in the table. Pass a table without
    ''' columns: gf_BuildDatatable adds them, and a duplicate column name there is swallowed
    ''' silently.
    ''' </summary>
    Public Function gf_InitializeExportDataTable(ByRef objDatatable As DataTable _
                                                 , ByRef sDataTableType As String, ByRef intType As Integer) As Boolean
        Try
            Dim strSQL As String
            Dim ds As DataSet

            gf_InitializeExportDataTable = True
            strSQL = ""

            ds = New DataSet
            ' Build Datatable
            gf_BuildDatatable(objDatatable, sDataTableType)

            ' Sets strColumnName, strTableName, strCodeName, strDescName and the category target
            ' names that the branches below read. Code tables need intType 1 to 4, and the main
            ' and sub category tables need 5 and 6. Any other value leaves whatever an earlier
            ' call stored.
            gf_GetCOACodeType(intType)

            If sDataTableType = strDataTableTypeCode Then
                ' Level one has no parent, so its alias column is the full COA_Level_Code.
                If intType = 1 Then
                    strSQL = "SELECT Fin_COA_LevelOne_Code, COA_Level_Code, COA_Level_Code AS " & strCodeName & ", " & _
                    "       Description AS " & strDescName & _
                    " FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY CAST(COA_Level_Code AS NUMERIC(22,0))"
                End If

                If intType = 2 Then
                    ' The alias keeps only the part of the child code after its parent's code. For
                    ' example, parent "1" and child "105" give LEN("1") + 1 = 2, so SUBSTRING
                    ' starts at position 2 and returns "05". The length argument is the full code
                    ' length, so the substring always runs to the end.
                    strSQL = "SELECT Fin_COA_LevelTwo_Code, COA_LevelTwo_Code, " & _
                        "       SUBSTRING(COA_LevelTwo_Code, LEN(COA_Level_Code) + 1, LEN(COA_LevelTwo_Code)) AS " & strCodeName & ", " & _
                        "       A.Description AS " & strDescName & _
                        " FROM M_COA_LevelTwo A WITH (NOLOCK) INNER JOIN M_COA_LevelOne B WITH (NOLOCK) ON" & _
                        "      A.Fin_COA_LevelOne_Code = B.Fin_COA_LevelOne_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY CAST(COA_LevelTwo_Code AS NUMERIC(22,0))"
                End If

                If intType = 3 Then
                    strSQL = "SELECT Fin_COA_LevelThree_Code, COA_LevelThree_Code, " & _
                        "       SUBSTRING(COA_LevelThree_Code, LEN(COA_LevelTwo_Code) + 1, LEN(COA_LevelThree_Code)) AS " & strCodeName & ", " & _
                        "       A.Description AS " & strDescName & _
                        " FROM M_COA_LevelThree A WITH (NOLOCK) INNER JOIN M_COA_LevelTwo B WITH (NOLOCK) ON" & _
                        "      A.Fin_COA_LevelTwo_Code = B.Fin_COA_LevelTwo_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY CAST(COA_LevelThree_Code AS NUMERIC(22,0))"
                End If

                If intType = 4 Then
                    ' The ORDER BY casts to NUMERIC(22,0) so codes sort by value, for example "9"
                    ' before "10", where plain text order would put "10" first. Level four follows
                    ' the same suffix rule against its level-three parent.
                    strSQL = "SELECT Fin_COA_Code, COA_Code, " & _
                        "SUBSTRING(COA_Code, LEN(COA_LevelThree_Code) + 1, LEN(COA_Code)) AS " & strCodeName & ", " & _
                        "       A.Description AS " & strDescName & _
                        "  FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON" & _
                        "      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                End If

                Call ds.Dispose()
                ' When intType is not 1 to 4, strSQL is still the empty string set above when it
                ' is passed here.
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim objRow As DataRow
                                Dim j As Integer

                                ' Each row carries three values: the full code from the column
                                ' named by strColumnName, the parent-stripped suffix under the
                                ' strCodeName alias, and the description. The strExport* fields
                                ' must name columns that already exist in objDatatable, or the
                                ' assignment throws and the Catch returns False.
                                For j = 0 To .Rows.Count - 1
                                    objRow = objDatatable.NewRow
                                    objRow.Item(strExportCodeName) = .Rows(j).Item(strColumnName)
                                    objRow.Item(strExportLCodeName) = .Rows(j).Item(strCodeName)
                                    objRow.Item(strExportDescName) = .Rows(j).Item(strDescName)
                                    objDatatable.Rows.Add(objRow)
                                Next
                            End If
                        End With
                    End If
                End With

            ElseIf sDataTableType = strDataTableTypeSegment Then
                ' Account types are ordered by AccountTypeCode with no cast, so this sort is
                ' whatever the database's column type gives.
                strSQL = "SELECT Description FROM M_AccountType WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY AccountTypeCode"

                Call ds.Dispose()
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim objRow As DataRow
                                Dim j As Integer

                                For j = 0 To .Rows.Count - 1
                                    objRow = objDatatable.NewRow
                                    objRow.Item("Description") = .Rows(j).Item("Description")
                                    objDatatable.Rows.Add(objRow)
                                Next
                            End If
                        End With
                    End If
                End With

            ElseIf sDataTableType = strDataTableTypeMainCat Or sDataTableType = strDataTableTypeSubCat Then
                ' Table and code column come from gf_GetCOACodeType, so this branch depends on
                ' intType 5 for main categories or 6 for sub categories. Only main category codes
                ' are cast for numeric ordering; sub category codes sort as stored.
                strSQL = "SELECT " & strColumnName & ", Description FROM " & strTableName & " WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' "
                If sDataTableType = strDataTableTypeMainCat Then
                    strSQL = strSQL & "ORDER BY CAST(" & strColumnName & " AS NUMERIC(22,0))"
                Else
                    strSQL = strSQL & "ORDER BY " & strColumnName
                End If

                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim objRow As DataRow
                                Dim j As Integer

                                For j = 0 To .Rows.Count - 1
                                    objRow = objDatatable.NewRow
                                    ' Targets are CFMainCode/CFMainDesc or CFSubCode/CFSubDesc,
                                    ' matching the columns gf_BuildDatatable adds for the MainCat
                                    ' and SubCat types.
                                    objRow.Item(strExportCatCodeName) = .Rows(j).Item(strColumnName)
                                    objRow.Item(strExportCatDescName) = .Rows(j).Item("Description")
                                    objDatatable.Rows.Add(objRow)
                                Next
                            End If
                        End With
                    End If
                End With

            ElseIf sDataTableType = strDataTableTypeNewCat Then
                ' The inner join pairs each sub category with its main category, so a sub category
                ' whose main category row is absent is left out. Rows are grouped by main code
                ' numerically, then by sub code as stored.
                strSQL = "SELECT Fin_SubCategoryCode, MainCategoryCode, B.Description AS MainCategoryDesc, " & _
                "       SubCategoryCode, A.Description AS SubCategoryDesc" & _
                " FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON" & _
                "      A.Fin_MainCategoryCode = B.Fin_MainCategoryCode WHERE A.GroupCode = '" & GroupId & "'" & _
                " ORDER BY CAST(MainCategoryCode AS NUMERIC(22,0)), SubCategoryCode"


                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim objRow As DataRow
                                Dim j As Integer

                                For j = 0 To .Rows.Count - 1
                                    objRow = objDatatable.NewRow
                                    objRow.Item("CFMainCode") = .Rows(j).Item("MainCategoryCode")
                                    objRow.Item("CFMainDesc") = .Rows(j).Item("MainCategoryDesc")
                                    objRow.Item("CFSubCode") = .Rows(j).Item("SubCategoryCode")
                                    objRow.Item("CFSubDesc") = .Rows(j).Item("SubCategoryDesc")
                                    objDatatable.Rows.Add(objRow)
                                Next
                            End If
                        End With
                    End If
                End With


            ElseIf sDataTableType = strDataTableTypeExcel Then
                ' Produces one row per level-four account with its whole parent chain, account
                ' type and cash-flow categories. Every join is an inner join, so an account
                ' missing any linked row is dropped. The CASE turns Schedule_Nine into "Yes" only
                ' when it equals 1; NULL and every other value give "No".
                strSQL = "SELECT Fin_COA_Code, COA_Level_Code, D.Description AS L1Desc, COA_LevelTwo_Code, " & _
                    "       SUBSTRING(COA_LevelTwo_Code, LEN(COA_Level_Code) + 1, LEN(COA_LevelTwo_Code)) AS L2Code, " & _
                    "       C.Description AS L2Desc, COA_LevelThree_Code, " & _
                    "       SUBSTRING(COA_LevelThree_Code, LEN(COA_LevelTwo_Code) + 1, LEN(COA_LevelThree_Code)) AS L3Code, " & _
                    "       B.Description AS L3Desc, COA_Code, " & _
                    "       SUBSTRING(COA_Code, LEN(COA_LevelThree_Code) + 1, LEN(COA_Code)) AS L4Code," & _
                    " A.Description AS L4Desc" & _
                    ",        G.Description AS Segment, MainCategoryCode, F.Description AS MainCategoryDesc, " & _
                    "       SubCategoryCode, E.Description AS SubCategoryDesc, " & _
                    "       CASE WHEN Schedule_Nine = 1 THEN 'Yes' ELSE 'No' END AS Schedule_Nine" & _
                    " FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON" & _
                    "      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                    "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                    "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code  " & vbTab & _
                    " INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode" & _
                    "      INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON" & _
                    "      E.Fin_MainCategoryCode = F.Fin_MainCategoryCode" & _
                    "      INNER JOIN M_AccountType G WITH (NOLOCK) ON A.Fin_AccountTypeCode = G.Fin_AccountTypeCode" & _
                    " WHERE A.GroupCode = '" & GroupId & "' ORDER BY CAST(COA_Code AS NUMERIC(22,0))"

                Call ds.Dispose()
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim objRow As DataRow
                                Dim j As Integer

                                For j = 0 To .Rows.Count - 1
                                    objRow = objDatatable.NewRow
                                    ' Level one is copied as the full code, while levels two to
                                    ' four use the suffix aliases computed in the query.
                                    objRow.Item("L1Code") = .Rows(j).Item("COA_Level_Code")
                                    objRow.Item("L1Desc") = .Rows(j).Item("L1Desc")
                                    objRow.Item("L2Code") = .Rows(j).Item("L2Code")
                                    objRow.Item("L2Desc") = .Rows(j).Item("L2Desc")
                                    objRow.Item("L3Code") = .Rows(j).Item("L3Code")
                                    objRow.Item("L3Desc") = .Rows(j).Item("L3Desc")
                                    objRow.Item("L4Code") = .Rows(j).Item("L4Code")
                                    objRow.Item("L4Desc") = .Rows(j).Item("L4Desc")
                                    objRow.Item("Segment") = .Rows(j).Item("Segment")
                                    objRow.Item("CFMainCode") = .Rows(j).Item("MainCategoryCode")
                                    ' "CFMAinDesc" matches the spelling of the column added by
                                    ' gf_BuildDatatable for the Excel type.
                                    objRow.Item("CFMAinDesc") = .Rows(j).Item("MainCategoryDesc")
                                    objRow.Item("CFSubCode") = .Rows(j).Item("SubCategoryCode")
                                    objRow.Item("CFSubDesc") = .Rows(j).Item("SubCategoryDesc")
                                    objRow.Item("DiscloseItem") = .Rows(j).Item("Schedule_Nine")
                                    objDatatable.Rows.Add(objRow)
                                Next
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            ' The error handler is called with True here, and the function then returns False
            ' instead of rethrowing.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Renames the template's ten default sheets to the names the import expects and drops the
    ''' first row of every sheet except the first. The workbook must contain sheets named Sheet1 to
    ''' Sheet10. A missing sheet sends the method to the catch without saving, and the error is
    ''' passed on to the caller.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' The Excel instance is created outside Try so the Catch can close it too. This method
        ' either returns True or rethrows, so a caller never sees False from it.
        Dim excelApp As New Excel.Application
        Dim excelWb As Excel.Workbook

        Try
            ' The path is folder + "\" + name + ".xls". For example, "Exports" and "COA" open
            ' "Exports\COA.xls", so strExportPath should be given without a trailing separator.
            excelWb = excelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' Rename the worksheets
            Dim shtCOA As Excel.Worksheet
            Dim shtExistingCOA As Excel.Worksheet
            Dim shtL1Code As Excel.Worksheet
            Dim shtL2Code As Excel.Worksheet
            Dim shtL3Code As Excel.Worksheet
            Dim shtL4Code As Excel.Worksheet
            Dim shtSegment As Excel.Worksheet
            Dim shtCFCat As Excel.Worksheet
            Dim shtCFMC As Excel.Worksheet
            Dim shtCFSC As Excel.Worksheet

            ' Sheet1 keeps its first row. Each of Sheet2 to Sheet10 has row 1 deleted before being
            ' renamed, so their data moves up one row.
            shtCOA = excelWb.Sheets.Item("Sheet1")
            shtCOA.Name = "AddCOA"
            shtExistingCOA = excelWb.Sheets.Item("Sheet2")
            shtExistingCOA.Range("A1", "A1").EntireRow.Delete()
            shtExistingCOA.Name = "ExistingCOA"
            shtL1Code = excelWb.Sheets.Item("Sheet3")
            shtL1Code.Range("A1", "A1").EntireRow.Delete()
            shtL1Code.Name = "L1Code"
            shtL2Code = excelWb.Sheets.Item("Sheet4")
            shtL2Code.Range("A1", "A1").EntireRow.Delete()
            shtL2Code.Name = "L2Code"
            shtL3Code = excelWb.Sheets.Item("Sheet5")
            shtL3Code.Range("A1", "A1").EntireRow.Delete()
            shtL3Code.Name = "L3Code"
            shtL4Code = excelWb.Sheets.Item("Sheet6")
            shtL4Code.Range("A1", "A1").EntireRow.Delete()
            shtL4Code.Name = "L4Code"
            shtSegment = excelWb.Sheets.Item("Sheet7")
            shtSegment.Range("A1", "A1").EntireRow.Delete()
            shtSegment.Name = "Segment"
            shtCFCat = excelWb.Sheets.Item("Sheet8")
            shtCFCat.Range("A1", "A1").EntireRow.Delete()
            shtCFCat.Name = "CFCat"
            shtCFMC = excelWb.Sheets.Item("Sheet9")
            shtCFMC.Range("A1", "A1").EntireRow.Delete()
            shtCFMC.Name = "CFMC"
            shtCFSC = excelWb.Sheets.Item("Sheet10")
            shtCFSC.Range("A1", "A1").EntireRow.Delete()
            shtCFSC.Name = "CFSC"

            ' Turning alerts off stops Excel from showing a dialog during Save, which would block
            ' an unattended run.
            excelApp.DisplayAlerts = False
            excelWb.Save()
            gf_ChangeWorksheetName = True
            ' Excel is shut down on the success path as well, after the save has completed.
            clsExtended.gf_KillExcelProcess(excelApp, excelWb)

        Catch ex As Exception
            excelApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(excelApp, excelWb)
            ' A bare Throw rethrows the original exception with its stack, after the Excel process
            ' has been closed.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Adds only string columns whose names depend on sType. An unrecognised type adds nothing. The
    ''' Catch is empty, so a failure such as a duplicate column name stops partway without notice,
    ''' and earlier columns stay added.
    ''' </summary>
    Public Sub gf_BuildDatatable(ByRef tblObj As DataTable, ByRef sType As String)
        Try
            Dim objColumns As DataColumnCollection
            objColumns = tblObj.Columns

            If sType = strDataTableTypeCode Then
                ' Columns Code, LCode and Description hold the full code, the parent-stripped
                ' suffix and the text filled by gf_InitializeExportDataTable's code branch.
                objColumns.Add("Code", System.Type.GetType("System.String"))
                objColumns.Add("LCode", System.Type.GetType("System.String"))
                objColumns.Add("Description", System.Type.GetType("System.String"))

            ElseIf sType = strDataTableTypeError Then
                ' The error layout is built only here, for callers outside
                ' gf_InitializeExportDataTable, which has no branch that fills it.
                objColumns.Add("ColumnIndex", System.Type.GetType("System.String"))
                objColumns.Add("RowCode", System.Type.GetType("System.String"))
                objColumns.Add("ErrorMsg", System.Type.GetType("System.String"))

            ElseIf sType = strDataTableTypeExcel Then
                ' These names are the keys the Excel branch of gf_InitializeExportDataTable writes
                ' to, so renaming one here breaks that copy loop.
                objColumns.Add("L1Code", System.Type.GetType("System.String"))
                objColumns.Add("L1Desc", System.Type.GetType("System.String"))
                objColumns.Add("L2Code", System.Type.GetType("System.String"))
                objColumns.Add("L2Desc", System.Type.GetType("System.String"))
                objColumns.Add("L3Code", System.Type.GetType("System.String"))
                objColumns.Add("L3Desc", System.Type.GetType("System.String"))
                objColumns.Add("L4Code", System.Type.GetType("System.String"))
                objColumns.Add("L4Desc", System.Type.GetType("System.String"))
                objColumns.Add("Segment", System.Type.GetType("System.String"))
                objColumns.Add("CFMainCode", System.Type.GetType("System.String"))
                objColumns.Add("CFMAinDesc", System.Type.GetType("System.String"))
                objColumns.Add("CFSubCode", System.Type.GetType("System.String"))
                objColumns.Add("CFSubDesc", System.Type.GetType("System.String"))
                objColumns.Add("DiscloseItem", System.Type.GetType("System.String"))

            ElseIf sType = strDataTableTypeSegment Then
                objColumns.Add("Description", System.Type.GetType("System.String"))

            ElseIf sType = strDataTableTypeNewCat Then
                objColumns.Add("CFMainCode", System.Type.GetType("System.String"))
                objColumns.Add("CFMainDesc", System.Type.GetType("System.String"))
                objColumns.Add("CFSubCode", System.Type.GetType("System.String"))
                objColumns.Add("CFSubDesc", System.Type.GetType("System.String"))

            ElseIf sType = strDataTableTypeMainCat Then
                objColumns.Add("CFMainCode", System.Type.GetType("System.String"))
                objColumns.Add("CFMainDesc", System.Type.GetType("System.String"))

            ElseIf sType = strDataTableTypeSubCat Then
                objColumns.Add("CFSubCode", System.Type.GetType("System.String"))
                objColumns.Add("CFSubDesc", System.Type.GetType("System.String"))

            End If

            ' Clearing the local reference does not affect tblObj, which keeps the added columns.
            objColumns = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes shared class fields that later query building and row copying read. Each If is
    ''' independent, and a value outside 1 to 6 changes nothing. The Catch is empty, and callers in
    ''' this file ignore the Boolean result.
    ''' </summary>
    Private Function gf_GetCOACodeType(ByRef intType As Integer) As Boolean
        Try

            If intType = 1 Then
                ' The source column, table, query aliases and Excel column names set here all go
                ' together for level one. The other levels repeat this pattern with their own
                ' table and L2 to L4 names.
                strColumnName = "COA_Level_Code"
                strTableName = "M_COA_LevelOne"

                strCodeName = "L1Code"
                strDescName = "L1Desc"

                strExcelCodeName = strExcelCol1
                strExcelDescName = strExcelCol2
            End If

            If intType = 2 Then
                strColumnName = "COA_LevelTwo_Code"
                strTableName = "M_COA_LevelTwo"

                strCodeName = "L2Code"
                strDescName = "L2Desc"

                strExcelCodeName = strExcelCol3
                strExcelDescName = strExcelCol4
            End If

            If intType = 3 Then
                strColumnName = "COA_LevelThree_Code"
                strTableName = "M_COA_LevelThree"

                strCodeName = "L3Code"
                strDescName = "L3Desc"

                strExcelCodeName = strExcelCol5
                strExcelDescName = strExcelCol6
            End If

            If intType = 4 Then
                strColumnName = "COA_Code"
                strTableName = "M_COA_LevelFour"

                strCodeName = "L4Code"
                strDescName = "L4Desc"

                strExcelCodeName = strExcelCol7
                strExcelDescName = strExcelCol8
            End If

            If intType = 5 Then
                ' Category types set only the source column, the table and the export category
                ' columns. strCodeName and strDescName keep their earlier values.
                strColumnName = "MainCategoryCode"
                strTableName = "M_CashFlow_MainCategory"

                strExportCatCodeName = "CFMainCode"
                strExportCatDescName = "CFMainDesc"
            End If

            If intType = 6 Then
                strColumnName = "SubCategoryCode"
                strTableName = "M_CashFlow_SubCategory"

                strExportCatCodeName = "CFSubCode"
                strExportCatDescName = "CFSubDesc"
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns whether the current user's group may run the "ImportExportCOA" form. Any exception
    ''' is reported with False passed to the handler, and access is then refused by returning False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' The initial True is always overwritten by the permission check's result or by False
            ' in the Catch.
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = _
            clsData.gf_ValidateAllowProcessForm("ImportExportCOA", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
