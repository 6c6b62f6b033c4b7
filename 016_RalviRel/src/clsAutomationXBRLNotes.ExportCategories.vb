' Fills two caller-owned tables from the database and reshapes an exported twelve-sheet workbook.
' gf_InitializeExportDataTableCat runs two queries, both filtered by GroupId, the chosen XBRL set
' and the source list. It appends each result row to dtblColException or dtblTaxonomyCat.
' gf_ChangeWorksheetName opens strExportPath\strFileName.xls and renames Sheet1 to Sheet12. It
' adds titles to the listing sheets, turns gridlines on, saves, and closes Excel through
' gf_KillExcelProcess. Both tables must already have the columns the copy loops write, and the
' workbook must still have its default sheet names.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports Excel = Microsoft.Office.Interop.Excel
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection

Partial Public Class clsAutomationXBRLNotes
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Rows are appended to whatever the two tables already hold, since neither table is cleared.
    ''' Any failure is reported through gclsError and yields False.
    ''' </summary>
    Public Function gf_InitializeExportDataTableCat(ByRef cboXBRLSet As FMerge_LookUp, ByRef sObreRixSource As String _
                                                , ByRef dtblColException As DataTable, ByRef dtblTaxonomyCat As DataTable) As Boolean
        Dim I As Integer
        Dim dsList As DataSet
        Dim strXBRLSetCode, strSQL As String
        Try
            ' Starts as True, so queries that return no rows leave both tables unchanged and still
            ' return True.
            gf_InitializeExportDataTableCat = True

            strSQL = ""
            dsList = New DataSet

            ' Doubles each single quote so the set code can sit inside a quoted SQL literal; for
            ' example A'B becomes A''B. sObreRixSource is placed inside IN (...) as it stands, so
            ' the caller must pass it already formatted as a SQL value list.
            strXBRLSetCode = Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''")

            '-------------------------------------------------------------------------------'
            'Taxonomy's Notes - Exceptions
            strSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description, IsGroup) AS " & _
                    "  ( " & _
                    "     SELECT A.Fin_Entity_Main_Code, B.Description, CAST('TRUE' AS BIT) " & _
                    "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                    "          A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                    "     WHERE Group_Code = '" & GroupId & "' " & _
                    "     UNION ALL " & _
                    "     SELECT Fin_Entity_Main_Code, Description, CAST('FALSE' AS BIT) FROM M_Entity_Main WITH (NOLOCK) " & _
                    "     WHERE Group_Code = '" & GroupId & "' " & _
                    "  ) " & _
                    "SELECT C.Description AS ObreRixSource, A.Code, A.Description, B.IsGroup, J.Description AS Entity, I.Code AS XBRLSetCode, " & _
                    "       I.Description AS XBRLSet, H.Code AS XBRLMainCatCode, H.Description AS XBRLMainCat, G.Code AS XBRLSubCatCode, " & _
                    "       G.Description AS XBRLSubCat " & _
                    "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Linkage_ExceptionCol B WITH (NOLOCK) ON " & _
                    "     A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode " & _
                    "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ObreRixSource = C.ParameterID	 " & _
                    "    INNER JOIN M_XBRL_SubCat G WITH (NOLOCK) ON B.Fin_XBRL_SubCat_Code = G.Fin_XBRL_SubCat_Code " & _
                    "     INNER JOIN M_XBRL_MainCat_Main H WITH (NOLOCK) ON G.Fin_XBRL_MainCat_Code = H.Fin_XBRL_MainCat_Code " & _
                    "     INNER JOIN M_XBRL_Set I WITH (NOLOCK) ON H.Fin_XBRL_Set_Code = I.Fin_XBRL_Set_Code " & _
                    "     INNER JOIN tblTemp J WITH (NOLOCK) ON B.IsGroup = J.IsGroup AND B.EntityCode = J.Fin_Entity_Main_Code " & _
                    "WHERE A.GroupCode = '" & GroupId & "' AND C.ParameterType = 'XBRLType' AND " & _
                    "      C.ParameterID IN (" & sObreRixSource & ") AND I.Fin_XBRL_Set_Code = '" & strXBRLSetCode & "' " & _
                    "ORDER BY C.ParameterID, A.Code, B.IsGroup DESC, J.Description, I.Code, H.Code, G.Code"

            ' The CTE lists every entity of the group twice: once with IsGroup true and the
            ' description from M_Entity_Details, and once with IsGroup false and the description
            ' from M_Entity_Main. Joining on both B.IsGroup and EntityCode picks which description
            ' becomes Entity. With IsGroup DESC in the ORDER BY, the group rows for a code come
            ' before its entity rows.
            dsList = gf_ExecuteDataset(strSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For I = 0 To .Rows.Count - 1
                                ' Copies eleven named fields, so dtblColException must have all
                                ' eleven columns. A missing column throws inside the loop, and the
                                ' Catch then returns False with the earlier rows already added.
                                Dim dataRowEx As DataRow = dtblColException.NewRow()
                                dataRowEx("ObreRixSource") = .Rows(I)("ObreRixSource"): dataRowEx("Code") = .Rows(I)("Code")
                                dataRowEx("Description") = .Rows(I)("Description"): dataRowEx("IsGroup") = .Rows(I)("IsGroup")
                                dataRowEx("Entity") = .Rows(I)("Entity"): dataRowEx("XBRLSetCode") = .Rows(I)("XBRLSetCode")
                                dataRowEx("XBRLSet") = .Rows(I)("XBRLSet"): dataRowEx("XBRLMainCatCode") = .Rows(I)("XBRLMainCatCode")
                                dataRowEx("XBRLMainCat") = .Rows(I)("XBRLMainCat"): dataRowEx("XBRLSubCatCode") = .Rows(I)("XBRLSubCatCode")
                                dataRowEx("XBRLSubCat") = .Rows(I)("XBRLSubCat")
                                dtblColException.Rows.Add(dataRowEx)
                            Next
                        End If
                    End With
                End If
            End With
            '-------------------------------------------------------------------------------'

            '-------------------------------------------------------------------------------'
            'Taxonomy Category
            strSQL = "SELECT A.Code AS XBRLSetCode, A.Description AS XBRLSet, B.Code AS XBRLMainCatCode, B.Description AS XBRLMainCat, " & _
                     "       D.Code AS XBRLSubCatCode, D.Description AS XBRLSubCat, ElementLabel FROM M_XBRL_Set A WITH (NOLOCK)" & _
                     " INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code " & _
                     "     INNER JOIN M_XBRL_MainCat_Detail C WITH (NOLOCK) ON B.Fin_XBRL_MainCat_Code = C.Fin_XBRL_MainCat_Code " & _
                     "     INNER JOIN M_XBRL_SubCat D WITH (NOLOCK) ON B.Fin_XBRL_MainCat_Code = D.Fin_XBRL_MainCat_Code" & _
                     " WHERE A.GroupCode = '" & GroupId & "' AND A.Fin_XBRL_Set_Code = '" & strXBRLSetCode & "' AND " & _
                     "      ObreRixSource IN (" & sObreRixSource & ")" & _
                     "ORDER BY A.Code, B.Code, D.Code"

            ' C and D both join on B's main category code, so each sub category is repeated once
            ' for every detail row of its main category. For example, two detail rows and three
            ' sub categories give six rows. dsList is replaced here, and the exception result
            ' above is no longer referenced.
            dsList = gf_ExecuteDataset(strSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For I = 0 To .Rows.Count - 1
                                ' dtblTaxonomyCat must have the seven columns written below,
                                ' including ElementLabel.
                                Dim dataRowTax As DataRow = dtblTaxonomyCat.NewRow()
                                dataRowTax("XBRLSetCode") = .Rows(I)("XBRLSetCode")
                                dataRowTax("XBRLSet") = .Rows(I)("XBRLSet"): dataRowTax("XBRLMainCatCode") = .Rows(I)("XBRLMainCatCode")
                                dataRowTax("XBRLMainCat") = .Rows(I)("XBRLMainCat"): dataRowTax("XBRLSubCatCode") = .Rows(I)("XBRLSubCatCode")
                                dataRowTax("XBRLSubCat") = .Rows(I)("XBRLSubCat"): dataRowTax("ElementLabel") = .Rows(I)("ElementLabel")
                                dtblTaxonomyCat.Rows.Add(dataRowTax)
                            Next
                        End If
                    End With
                End If
            End With
            '-------------------------------------------------------------------------------'

        Catch ex As Exception
            ' Rows added to either table before the failure stay in place.
            gclsError.gf_ErrorHandler(ex, False)
            Return (False)

        End Try

    End Function

    ''' <summary>
    ''' Works on the twelve default-named sheets and gives them fixed names. An error closes Excel
    ''' and is rethrown to the caller.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim xlsApp As New Excel.Application
        Dim xlsBooks As Excel.Workbook
        Dim wsPage1, wsPage2, wsPage3, wsPage4, wsPage5, wsPage6, wsPage7, wsPage8, wsPage9, wsPage10, _
        wsPage11, wsPage12 As Excel.Worksheet

        Try
            ' Appends ".xls", so strFileName must come without an extension.
            xlsBooks = xlsApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            'Taxonomy's Notes
            wsPage1 = xlsBooks.Sheets("Sheet1")
            ' Sheet1 keeps its first row, unlike every other sheet in this workbook.
            With wsPage1
                .Name = strAddXBRLTaxonomyNotesLinkageWSName
                .Tab.ColorIndex = 6
            End With

            'Exceptions
            wsPage2 = xlsBooks.Sheets("Sheet2")
            With wsPage2
                ' Removing row 1 before renaming moves the exported data up by one row.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLExceptionCatWSName
                .Tab.ColorIndex = 6
            End With

            'Exceptions - Elements
            wsPage3 = xlsBooks.Sheets("Sheet3")
            With wsPage3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAddXBRLExceptionElementWSName
                .Tab.ColorIndex = 6
            End With

            'Taxonomy's Notes - Others
            wsPage4 = xlsBooks.Sheets("Sheet4")
            With wsPage4
                ' On the listing sheets, this delete combines with the two inserts below to give a
                ' bold title in row 1 and a blank row 2. The remaining data ends one row lower
                ' than exported, so exported row 2 lands in row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "FinSource"
                .Range("A1").EntireRow.Insert()
                ' Stops the title from wrapping, so it stays on one line even though it is wider
                ' than column A.
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "ObreRix Source Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Sheets are looked up by name, so a workbook whose sheets were renamed, or which has
            ' fewer than twelve sheets, throws here or on a later lookup.
            wsPage5 = xlsBooks.Sheets("Sheet5")
            With wsPage5
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTempt"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage6 = xlsBooks.Sheets("Sheet6")
            With wsPage6
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NSubCat"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template - Sub Category Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage7 = xlsBooks.Sheets("Sheet7")
            With wsPage7
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NSubTranx"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template - Sub Transaction Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage8 = xlsBooks.Sheets("Sheet8")
            With wsPage8
                .Range("A1", "A1").EntireRow.Delete()
                ' The "T" names hold the taxonomy category and item listings, and the "N" names
                ' above hold the template listings.
                .Name = "TCate"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL Taxonomy Category Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage9 = xlsBooks.Sheets("Sheet9")
            With wsPage9
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "TItem"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL Taxonomy Item Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage10 = xlsBooks.Sheets("Sheet10")
            With wsPage10
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "Nature"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Nature Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage11 = xlsBooks.Sheets("Sheet11")
            With wsPage11
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "ValueType"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Value Type Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            wsPage12 = xlsBooks.Sheets("Sheet12")
            With wsPage12
                .Range("A1", "A1").EntireRow.Delete()
                ' Sheet12 is the last sheet handled, so a workbook with exactly eleven sheets
                ' fails only at this lookup, after the first eleven have been edited.
                .Name = "GroupEntity"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Group/Entity Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            Dim ws As Excel.Worksheet
            ' Gridlines are a window setting, so each sheet is activated before ActiveWindow is
            ' changed.
            For Each ws In xlsBooks.Worksheets
                ws.Activate()
                xlsApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting the first sheet leaves it active when the workbook is saved and reopened.
            wsPage1.Select()

            ' Turned off before Save so that no Excel prompt can block the automated save.
            xlsApp.DisplayAlerts = False
            xlsBooks.Save()

            ' Runs only after a successful save; the Catch path makes the same call.
            gf_KillExcelProcess(xlsApp, xlsBooks)

        Catch ex As Exception
            xlsApp.DisplayAlerts = False

            ' If Open itself failed, xlsBooks has never been assigned and is passed here as
            ' Nothing.
            gf_KillExcelProcess(xlsApp, xlsBooks)
            ' Nothing is saved on this path, so sheet edits made before the error are not written
            ' to the file.
            Throw
        End Try

    End Function


End Class
