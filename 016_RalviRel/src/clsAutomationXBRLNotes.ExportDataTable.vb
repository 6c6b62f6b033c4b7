' Builds the in-memory tables behind an XBRL notes linkage export, one table per sheet.
' gf_ClearDatatable empties twelve shared class-level DataTables and gives each a fresh set of
' String columns. gf_InitializeExportDataTable then fills those tables from SQL queries filtered
' by the current group id and by the XBRL set code read from a lookup control. Part of the filling
' is handed to gf_InitializeExportDataTableCat and to
' pclsAutomationXBRLCOA.gf_InitializeExportDataTableCommon, which receive the tables as arguments.
' Filling only appends rows and writes columns by name, so the clear step must run first;
' otherwise writes fail on missing columns, or rows from an earlier run remain.
Imports FMergeBusiness

Partial Public Class clsAutomationXBRLNotes
    Inherits clsData

#Region "Declaration"

    'Export template

#End Region

#Region "Function"

#Region "Export"

    ''' <summary>
    ''' Resets every export table to an empty, known schema before it is filled. Each table loses
    ''' its rows and then its columns. Running it again therefore rebuilds the schema from nothing.
    ''' Without the column clear, Columns.Add would hit an existing name and raise a
    ''' DuplicateNameException. Every column is typed as String, whatever the type of the source
    ''' column.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        ' Receives any exception raised while resetting. The sub neither reports nor rethrows it,
        ' so a caller cannot tell whether the reset succeeded.
        Dim epException As Exception
        '############################################################################################################
        'PURPOSE    : This function will initialize export datatable
        'INPUT      : NIL
        'OUTPUT     : NIL
        'RETURN     : NIL
        'ASSUMPTION : NIL
        '############################################################################################################
        Try

            ' Rows are cleared before columns for each table. The same pair of calls repeats for
            ' all twelve tables below.
            dtExportMain.Rows.Clear()                 'Main
            dtExportMain.Columns.Clear()

            dtExportColException.Rows.Clear()         'Column Exception
            dtExportColException.Columns.Clear()

            dtExportRowException.Rows.Clear()         'Row Exception
            dtExportRowException.Columns.Clear()

            dtExportObreRixSource.Rows.Clear()         'Fin Integration Source
            dtExportObreRixSource.Columns.Clear()

            dtExportNotes.Rows.Clear()         'Notes
            dtExportNotes.Columns.Clear()

            dtExportNotesSubCat.Rows.Clear()         'Notes (Sub Category)
            dtExportNotesSubCat.Columns.Clear()

            dtExportNotesSubTranx.Rows.Clear()         'Notes (Sub Tranx)
            dtExportNotesSubTranx.Columns.Clear()

            dtExportTaxonomyCat.Rows.Clear()         'Taxonomy (Category)
            dtExportTaxonomyCat.Columns.Clear()

            dtExportTaxonomyItem.Rows.Clear()         'Taxonomy (Item)
            dtExportTaxonomyItem.Columns.Clear()

            dtExportNature.Rows.Clear()              'Nature
            dtExportNature.Columns.Clear()

            dtExportValueType.Rows.Clear()              'Value Type
            dtExportValueType.Columns.Clear()

            dtExportEntity.Rows.Clear()              'Entity
            dtExportEntity.Columns.Clear()

            ' These column names must match the aliases of the first query in
            ' gf_InitializeExportDataTable, which copies values by name. Renaming either side
            ' makes the copy fail with a missing-column ArgumentException.
            With dtExportMain
                .Columns.Add("Code", Type.GetType("System.String"))                                 'COA Code
                .Columns.Add("Description", Type.GetType("System.String"))                          'COA Description
                .Columns.Add("ObreRixSource", Type.GetType("System.String"))                   'COA ObreRix Source
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))                      'Notes (Main) Code
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))               'Notes (Main) Description
                .Columns.Add("NTFSMainCatCode", Type.GetType("System.String"))                      'Category Code
                .Columns.Add("NTFSMainCat", Type.GetType("System.String"))                          'Category
                .Columns.Add("NTFSSubCatCode", Type.GetType("System.String"))                       'Sub Category Code
                .Columns.Add("NTFSSubCat", Type.GetType("System.String"))                           'Sub Category Description
                ' Receives 'Y' when the linkage has no XBRL sub category (a null or zero code) and
                ' an empty string otherwise.
                .Columns.Add("DisableXBRLCat", Type.GetType("System.String"))                       'Disable XBRL Category
                .Columns.Add("XBRLMainCatCode", Type.GetType("System.String"))                      'Category Code
                .Columns.Add("XBRLMainCat", Type.GetType("System.String"))                          'Category
                .Columns.Add("XBRLSubCatCode", Type.GetType("System.String"))                       'Sub Category Code
                .Columns.Add("XBRLSubCat", Type.GetType("System.String"))                           'Sub Category
                .Columns.Add("NTFSMainTranxCode", Type.GetType("System.String"))                    'Tranx Code
                .Columns.Add("NTFSMainTranx", Type.GetType("System.String"))                        'Tranx description
                .Columns.Add("FromNTFSSubTranxCode", Type.GetType("System.String"))                 'From Sub Tranx Code
                .Columns.Add("FromNTFSSubTranx", Type.GetType("System.String"))                     'From Sub Tranx Description
                .Columns.Add("ToNTFSSubTranxCode", Type.GetType("System.String"))                   'To Sub Tranx Code
                .Columns.Add("ToNTFSSubTranx", Type.GetType("System.String"))                       'To Sub Tranx Description
                .Columns.Add("XBRLSectionCode", Type.GetType("System.String"))                      'Section Code
                .Columns.Add("XBRLSection", Type.GetType("System.String"))                          'Section Description
                .Columns.Add("XBRLItemCode", Type.GetType("System.String"))                         'Item Code
                .Columns.Add("XBRLItem", Type.GetType("System.String"))                             'Item Description
                .Columns.Add("Nature", Type.GetType("System.String"))                               'Nature
                .Columns.Add("ValueType", Type.GetType("System.String"))                            'Value Type
            End With

            ' Column-exception sheet. It is filled by gf_InitializeExportDataTableCat, which
            ' receives this table together with dtExportTaxonomyCat.
            With dtExportColException
                .Columns.Add("ObreRixSource", Type.GetType("System.String"))                   'Financial Integration Source    
                .Columns.Add("Code", Type.GetType("System.String"))          'Account Code
                .Columns.Add("Description", Type.GetType("System.String"))                          'Account Description
                .Columns.Add("IsGroup", Type.GetType("System.String"))                              'Is Group
                .Columns.Add("Entity", Type.GetType("System.String"))                               'Entity
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))                          'Set Code
                .Columns.Add("XBRLSet", Type.GetType("System.String"))                              'Set Description
                .Columns.Add("XBRLMainCatCode", Type.GetType("System.String"))                      'Main Category Code
                .Columns.Add("XBRLMainCat", Type.GetType("System.String"))                          'Main Category Description
                .Columns.Add("XBRLSubCatCode", Type.GetType("System.String"))                       'Sub Category Code
                .Columns.Add("XBRLSubCat", Type.GetType("System.String"))                           'Sub Category Description
            End With

            ' Row-exception sheet. It is filled by
            ' pclsAutomationXBRLCOA.gf_InitializeExportDataTableCommon along with the source,
            ' taxonomy item, nature, value type and entity tables.
            With dtExportRowException
                .Columns.Add("ObreRixSource", Type.GetType("System.String"))                   'Financial Integration Source
                .Columns.Add("Code", Type.GetType("System.String"))          'Account Code
                .Columns.Add("Description", Type.GetType("System.String"))               'Account Description
                .Columns.Add("IsGroup", Type.GetType("System.String"))                              'Is Group
                .Columns.Add("Entity", Type.GetType("System.String"))                               'Entity
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))                          'Set Code
                .Columns.Add("XBRLSet", Type.GetType("System.String"))                              'Set Description
                .Columns.Add("XBRLSectionCode", Type.GetType("System.String"))                      'Section Code
                .Columns.Add("XBRLSection", Type.GetType("System.String"))                          'Section Description
                .Columns.Add("XBRLItemCode", Type.GetType("System.String"))                         'Item Code        
                .Columns.Add("XBRLItem", Type.GetType("System.String"))                             'Item Description
                .Columns.Add("ElementLabel", Type.GetType("System.String"))                         'Element Label
            End With

            ' Source list with a ParameterID and Description pair, the same shape as the nature
            ' and value type lists below.
            With dtExportObreRixSource
                .Columns.Add("ParameterID", Type.GetType("System.String"))          'Parameter ID
                .Columns.Add("Description", Type.GetType("System.String"))          'Description
            End With

            ' List of notes for the group, filled directly in step 11 of
            ' gf_InitializeExportDataTable.
            With dtExportNotes
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))                      'Notes (Main) Code
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))               'Notes (Main) Description
            End With

            ' One row per note and sub category, with the category type and main category above
            ' it, filled in step 12.
            With dtExportNotesSubCat
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))                      'Notes (Main) Code
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))               'Notes (Main) Description
                .Columns.Add("CategoryCode", Type.GetType("System.String"))                         'Category Code
                .Columns.Add("Category", Type.GetType("System.String"))                             'Category
                .Columns.Add("MainCatCode", Type.GetType("System.String"))                          'Main Category Code
                .Columns.Add("MainCat", Type.GetType("System.String"))                              'Main Category
                .Columns.Add("SubCatCode", Type.GetType("System.String"))                           'Sub Category Code
                .Columns.Add("SubCat", Type.GetType("System.String"))                               'Sub Category
            End With

            ' One row per note and sub transaction, with the section and main transaction above
            ' it, filled in step 13.
            With dtExportNotesSubTranx
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))                      'Notes (Main) Code
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))               'Notes (Main) Description
                .Columns.Add("SectionCode", Type.GetType("System.String"))                          'Section Code
                .Columns.Add("Section", Type.GetType("System.String"))                              'Section
                .Columns.Add("MainTranxCode", Type.GetType("System.String"))                        'Main Tranx Code
                .Columns.Add("MainTranx", Type.GetType("System.String"))                            'Main Tranx
                .Columns.Add("SubTranxCode", Type.GetType("System.String"))                         'Sub Tranx Code
                .Columns.Add("SubTranx", Type.GetType("System.String"))                             'Sub Tranx
            End With

            ' Taxonomy categories for the chosen set, filled by gf_InitializeExportDataTableCat
            ' next to the column exceptions.
            With dtExportTaxonomyCat
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))                          'Set Code
                .Columns.Add("XBRLSet", Type.GetType("System.String"))                              'Set
                .Columns.Add("XBRLMainCatCode", Type.GetType("System.String"))                      'Main Category Code
                .Columns.Add("XBRLMainCat", Type.GetType("System.String"))                          'Main Category
                .Columns.Add("XBRLSubCatCode", Type.GetType("System.String"))                       'Sub Category Code
                .Columns.Add("XBRLSubCat", Type.GetType("System.String"))                           'Sub Category
                .Columns.Add("ElementLabel", Type.GetType("System.String"))                         'Element Label
            End With

            ' Taxonomy items for the chosen set. Unlike the category table, it also carries
            ' ElementID.
            With dtExportTaxonomyItem
                .Columns.Add("XBRLSetCode", Type.GetType("System.String"))                          'Set Code
                .Columns.Add("XBRLSet", Type.GetType("System.String"))                              'Set
                .Columns.Add("XBRLSectionCode", Type.GetType("System.String"))                      'Section Code
                .Columns.Add("XBRLSection", Type.GetType("System.String"))                          'Section
                .Columns.Add("XBRLItemCode", Type.GetType("System.String"))                         'Item Code
                .Columns.Add("XBRLItem", Type.GetType("System.String"))                             'Item
                .Columns.Add("ElementLabel", Type.GetType("System.String"))                         'Element Label
                .Columns.Add("ElementID", Type.GetType("System.String"))                            'Element ID
            End With

            With dtExportNature
                .Columns.Add("ParameterID", Type.GetType("System.String"))          'Parameter ID
                .Columns.Add("Description", Type.GetType("System.String"))          'Description
            End With

            With dtExportValueType
                .Columns.Add("ParameterID", Type.GetType("System.String"))          'Parameter ID
                .Columns.Add("Description", Type.GetType("System.String"))          'Description
            End With

            ' Entity list keyed by IsGroup rather than ParameterID, filled by the common routine.
            With dtExportEntity
                .Columns.Add("IsGroup", Type.GetType("System.String"))          'IsGroup
                .Columns.Add("Description", Type.GetType("System.String"))          'Description
            End With

        Catch ex As Exception
            ' Only stored; nothing after the Catch inspects it.
            epException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the export tables for one XBRL set. The lookup is passed ByRef, but this code only
    ''' reads its Fin_XBRL_Set_Code column and hands it on to the two helpers. It returns True
    ''' unless an exception reaches its own Catch. Because rows are appended as each step runs, a
    ''' False result can leave some tables filled and others empty.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        '############################################################################################################
        'PURPOSE    : This function will initialize all datatable
        'INPUT      : NIL
        'OUTPUT     : NIL
        'RETURN     : TRUE  - Successfully
        '             FALSE - Error
        'ASSUMPTION : NIL
        '############################################################################################################
        Dim intCount As Integer

        ' Holds the result of the main linkage query; steps 11 to 13 use dsTemp1 instead.
        Dim dsTemp As DataSet
        Dim dtTemp As DataTable
        Dim drNewRow As DataRow
        Dim strSQLQuery As String
        ' Comma-separated list of XBRLType parameter ids passed to both helpers. It matches the IN
        ' (6,7) filter of the main query, so all sheets cover the same sources.
        Dim strParameterType As String
        ' Set code taken from the lookup. It is embedded in the main query to keep only items
        ' whose section belongs to this set.
        Dim strXBRLSet As String
        Dim drNewRowSubCat As DataRow
        Dim drNewRowSubTranx As DataRow

        ' Reused by steps 11, 12 and 13. Each query replaces the previous dataset before its rows
        ' are copied out.
        Dim dsTemp1 As DataSet
        Dim dtTemp1 As DataTable
        Dim intCount1 As Integer

        Dim epException As Exception

        Try
            ' Set up front so that every path not ending in the Catch, including queries that
            ' return no rows, reports success.
            Gf_InitializeExportDataTable = True

            strSQLQuery = ""

            dsTemp = New DataSet

            'Step 1: INITIALIZE Column Structure 
            strXBRLSet = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' Builds one row per linkage between an account and a note, restricted to the group,
            ' to XBRLType sources 6 and 7 and to the chosen set. Inner joins drop any linkage
            ' missing its note, note category, linkage extra, from or to sub transaction, item or
            ' section. The from and to sub transactions both join M_Notes_SubTranx, under separate
            ' aliases. XBRL sub and main categories are left joins on ISNULL(code,0), so a linkage
            ' without them is still returned, with empty codes. Single quotes in the group id and
            ' set code are doubled so the values stay inside their string literals.
            strSQLQuery = "SELECT A.Code, A.Description, C.Description AS ObreRixSource, Notes_Main_Code, " & _
                          "       Notes_Main_Description, " & _
                          "       F.Code AS NTFSMainCatCode, F.Description AS NTFSMainCat, E.Code AS NTFSSubCatCode, E.Description AS NTFSSubCat, " & _
                          "       CASE WHEN ISNULL(G.Fin_XBRL_SubCat_Code,0) = 0 THEN 'Y' ELSE '' END AS DisableXBRLCat, " & _
                          "       ISNULL(I.Code,'') AS XBRLMainCatCode, ISNULL(I.Description,'') AS XBRLMainCat, ISNULL(H.Code,'') AS XBRLSubCatCode, " & _
                          "       ISNULL(H.Description,'') AS XBRLSubCat, K.Code AS NTFSMainTranxCode, K.Description AS NTFSMainTranx, " & _
                          "       J.Code AS FromNTFSSubTranxCode, J.Description AS FromNTFSSubTranx, L.Code AS ToNTFSSubTranxCode, " & _
                          "       L.Description AS ToNTFSSubTranx, O.Code AS XBRLSectionCode, O.Description AS XBRLSection, M.Code AS XBRLItemCode, " & _
                          "       M.Description AS XBRLItem, Nature, P.Description AS ValueType " & _
                          "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) " & _
                          "     INNER JOIN M_XBRL_Linkage_Notes B WITH (NOLOCK) ON" & _
                          "       A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode " & _
                          "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON ObreRixSource = C.ParameterID " & _
                          "     INNER JOIN M_NotesV2_Setup_Main D WITH (NOLOCK) ON B.Fin_Notes_Code = D.Fin_Notes_Code " & _
                          "     INNER JOIN M_Notes_SubCategory E WITH (NOLOCK) ON B.Fin_Notes_SubCategory_Code = E.Fin_Notes_SubCategory_Code " & _
                          "     INNER JOIN M_Notes_MainCategory F WITH (NOLOCK) ON E.Fin_Notes_MainCategory_Code = F.Fin_Notes_MainCategory_Code " & _
                          "     INNER JOIN M_XBRL_Linkage_Extra G WITH (NOLOCK) ON G.Fin_XBRL_LinkageCode = A.Fin_XBRL_LinkageCode " & _
                          "     LEFT JOIN M_XBRL_SubCat H WITH (NOLOCK) ON ISNULL(G.Fin_XBRL_SubCat_Code,0) = H.Fin_XBRL_SubCat_Code " & _
                          "     LEFT JOIN M_XBRL_MainCat_Main I WITH (NOLOCK) ON ISNULL(H.Fin_XBRL_MainCat_Code,0) = I.Fin_XBRL_MainCat_Code " & _
                          "     INNER JOIN M_Notes_SubTranx J WITH (NOLOCK) ON B.Fin_From_Notes_SubTranx_Code = J.Fin_Notes_SubTranx_Code " & _
                          "     INNER JOIN M_Notes_MainTranx K WITH (NOLOCK) ON J.Fin_Notes_MainTranx_Code = K.Fin_Notes_MainTranx_Code " & _
                          "     INNER JOIN M_Notes_SubTranx L WITH (NOLOCK) ON B.Fin_To_Notes_SubTranx_Code = L.Fin_Notes_SubTranx_Code " & _
                          "     INNER JOIN M_XBRL_Item M WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = M.Fin_XBRL_Item_Code " & _
                          "     INNER JOIN M_XBRL_SectionMain O WITH (NOLOCK) ON M.Fin_XBRL_Section_Code = O.Fin_XBRL_Section_Code " & _
                          "     INNER JOIN " & _
                          "     (SELECT 0 AS ParameterID, '' AS Description " & _
                          "      UNION ALL " & _
                          "      SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType') P ON " & _
                          "     ISNULL(A.ValueType, 0) = P.ParameterID " & _
                          "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND C.ParameterType = 'XBRLType' AND C.ParameterID IN (6,7) AND " & _
                          "      O.Fin_XBRL_Set_Code = '" & Replace(strXBRLSet, "'", "''") & "' " & _
                          "ORDER BY C.Description, A.Code, I.Code, ISNULL(H.Code,''), O.Code, M.Code"

            ' The derived table P unions a row (0, '') with the XBRLValueType parameters. A null
            ' ValueType therefore becomes 0 and joins to an empty description instead of dropping
            ' the row. For example, ValueType NULL gives ISNULL 0, which gives P row 0 and a blank
            ' ValueType column.
            dsTemp = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsTemp
                ' Guards against a dataset with no table; in that case the main sheet simply stays
                ' empty and the function goes on.
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(0)
                    If dtTemp.Rows.Count > 0 Then
                        ' Rows are appended in query order: source description, account code, XBRL
                        ' main category code, sub category code, section code and then item code.
                        For intCount = 0 To dtTemp.Rows.Count - 1
                            drNewRow = dtExportMain.NewRow()
                            ' Each value is copied by name from the query alias into the column of
                            ' the same name set up in gf_ClearDatatable. A DBNull from the query
                            ' is stored as DBNull.
                            drNewRow("Code") = dtTemp.Rows(intCount).Item("Code")
                            drNewRow("Description") = dtTemp.Rows(intCount).Item("Description")
                            drNewRow("ObreRixSource") = dtTemp.Rows(intCount).Item("ObreRixSource")
                            drNewRow("Notes_Main_Code") = dtTemp.Rows(intCount).Item("Notes_Main_Code")
                            drNewRow("Notes_Main_Description") = dtTemp.Rows(intCount).Item("Notes_Main_Description")
                            drNewRow("NTFSMainCatCode") = dtTemp.Rows(intCount).Item("NTFSMainCatCode")
                            drNewRow("NTFSMainCat") = dtTemp.Rows(intCount).Item("NTFSMainCat")
                            drNewRow("NTFSSubCatCode") = dtTemp.Rows(intCount).Item("NTFSSubCatCode")
                            drNewRow("NTFSSubCat") = dtTemp.Rows(intCount).Item("NTFSSubCat")
                            ' For example, a linkage whose extra record has a null sub category
                            ' code gets ISNULL 0 and therefore 'Y'. A linkage with sub category 12
                            ' gets an empty string, and its XBRL category columns are filled from
                            ' H and I.
                            drNewRow("DisableXBRLCat") = dtTemp.Rows(intCount).Item("DisableXBRLCat")
                            drNewRow("XBRLMainCatCode") = dtTemp.Rows(intCount).Item("XBRLMainCatCode")
                            drNewRow("XBRLMainCat") = dtTemp.Rows(intCount).Item("XBRLMainCat")
                            drNewRow("XBRLSubCatCode") = dtTemp.Rows(intCount).Item("XBRLSubCatCode")
                            drNewRow("XBRLSubCat") = dtTemp.Rows(intCount).Item("XBRLSubCat")
                            drNewRow("NTFSMainTranxCode") = dtTemp.Rows(intCount).Item("NTFSMainTranxCode")
                            drNewRow("NTFSMainTranx") = dtTemp.Rows(intCount).Item("NTFSMainTranx")
                            drNewRow("FromNTFSSubTranxCode") = dtTemp.Rows(intCount).Item("FromNTFSSubTranxCode")
                            drNewRow("FromNTFSSubTranx") = dtTemp.Rows(intCount).Item("FromNTFSSubTranx")
                            drNewRow("ToNTFSSubTranxCode") = dtTemp.Rows(intCount).Item("ToNTFSSubTranxCode")
                            drNewRow("ToNTFSSubTranx") = dtTemp.Rows(intCount).Item("ToNTFSSubTranx")
                            drNewRow("XBRLSectionCode") = dtTemp.Rows(intCount).Item("XBRLSectionCode")
                            drNewRow("XBRLSection") = dtTemp.Rows(intCount).Item("XBRLSection")
                            drNewRow("XBRLItemCode") = dtTemp.Rows(intCount).Item("XBRLItemCode")
                            drNewRow("XBRLItem") = dtTemp.Rows(intCount).Item("XBRLItem")
                            ' Nature is selected without a table alias, so it comes from whichever
                            ' joined table has that column.
                            drNewRow("Nature") = dtTemp.Rows(intCount).Item("Nature")
                            drNewRow("ValueType") = dtTemp.Rows(intCount).Item("ValueType")
                            dtExportMain.Rows.Add(drNewRow)
                        Next
                    End If

                    ' Drops only the local reference; the dataset still holds the table until
                    ' dsTemp is replaced or released.
                    dtTemp = Nothing

                End If

            End With

            'Step 2: GET Columns Exception
            strParameterType = "6,7"
            ' Fills the column-exception and taxonomy-category sheets for the same set and
            ' sources. Call discards any return value, so this function's result reflects only
            ' exceptions that reach the Catch below.
            Call gf_InitializeExportDataTableCat(cboXBRLSet, strParameterType, dtExportColException, dtExportTaxonomyCat)

            'Step 11:Notes (Main Category)
            'Step 11.1: Initialize Sheet

            strSQLQuery = "SELECT Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' " & _
                          "ORDER BY Notes_Main_Code"

            ' Lists every note setup for the group in Notes_Main_Code order. Unlike the main
            ' query, it is not filtered by the XBRL set.
            dsTemp1 = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsTemp1
                If .Tables.Count > 0 Then
                    dtTemp1 = .Tables(0)
                    If dtTemp1.Rows.Count > 0 Then
                        For intCount1 = 0 To dtTemp1.Rows.Count - 1
                            ' The sub-category row variable is reused here for plain notes rows;
                            ' the target table is dtExportNotes.
                            drNewRowSubCat = dtExportNotes.NewRow()
                            drNewRowSubCat("Notes_Main_Code") = dtTemp1.Rows(intCount1).Item("Notes_Main_Code")
                            drNewRowSubCat("Notes_Main_Description") = dtTemp1.Rows(intCount1).Item("Notes_Main_Description")
                            dtExportNotes.Rows.Add(drNewRowSubCat)
                        Next
                    End If

                    ' Clears the local before the step 12 query reuses it.
                    dtTemp1 = Nothing

                End If

            End With

            'Step 12:Notes (Sub Category)
            'Step 12.1: Initialize Sheet

            strSQLQuery = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS CategoryCode, E.Description AS Category, " & _
                          "       D.Code AS MainCatCode, D.Description AS MainCat, C.Code AS SubCatCode, C.Description AS SubCat " & _
                          "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                          "     INNER JOIN M_NotesV2_Setup_SubCategory B WITH (NOLOCK) ON " & _
                          "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                          "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                          "     INNER JOIN M_Notes_MainCategory D WITH (NOLOCK) ON C.Fin_Notes_MainCategory_Code = D.Fin_Notes_MainCategory_Code " & _
                          "     INNER JOIN M_Notes_CategoryType E WITH (NOLOCK) ON D.Fin_Notes_CategoryType_Code = E.Fin_Notes_CategoryType_Code " & _
                          "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' " & _
                          "ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"

            ' Joins each note setup to its assigned sub categories, then to their main category
            ' and category type. A note with no assigned sub category yields no rows, because
            ' every join is inner. Rows are sorted by note code, then category type, main and sub
            ' category codes.
            dsTemp1 = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsTemp1
                If .Tables.Count > 0 Then
                    dtTemp1 = .Tables(0)
                    If dtTemp1.Rows.Count > 0 Then
                        For intCount1 = 0 To dtTemp1.Rows.Count - 1
                            drNewRowSubCat = dtExportNotesSubCat.NewRow()
                            ' Copied by alias name into the matching columns of
                            ' dtExportNotesSubCat.
                            drNewRowSubCat("Notes_Main_Code") = dtTemp1.Rows(intCount1).Item("Notes_Main_Code")
                            drNewRowSubCat("Notes_Main_Description") = dtTemp1.Rows(intCount1).Item("Notes_Main_Description")
                            drNewRowSubCat("CategoryCode") = dtTemp1.Rows(intCount1).Item("CategoryCode")
                            drNewRowSubCat("Category") = dtTemp1.Rows(intCount1).Item("Category")
                            drNewRowSubCat("MainCatCode") = dtTemp1.Rows(intCount1).Item("MainCatCode")
                            drNewRowSubCat("MainCat") = dtTemp1.Rows(intCount1).Item("MainCat")
                            drNewRowSubCat("SubCatCode") = dtTemp1.Rows(intCount1).Item("SubCatCode")
                            drNewRowSubCat("SubCat") = dtTemp1.Rows(intCount1).Item("SubCat")
                            dtExportNotesSubCat.Rows.Add(drNewRowSubCat)
                        Next
                    End If

                    ' Clears the local before the step 13 query reuses it.
                    dtTemp1 = Nothing

                End If

            End With


            'Step 13:Notes (Sub Tranx)
            'Step 13.1: Initialize Sheet

            strSQLQuery = "SELECT Notes_Main_Code, Notes_Main_Description, E.Code AS SectionCode, E.Description AS Section, D.Code AS MainTranxCode, " & _
                          "       D.Description AS MainTranx, C.Code AS SubTranxCode, C.Description AS SubTranx " & _
                          "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " & _
                          "     INNER JOIN M_NotesV2_Setup_SubTranx B WITH (NOLOCK) ON " & _
                          "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                          "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON B.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                          "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                          "     INNER JOIN M_Notes_Section E WITH (NOLOCK) ON D.Fin_Notes_Section_Code = E.Fin_Notes_Section_Code " & _
                          "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' " & _
                          "ORDER BY Notes_Main_Code, E.Code, D.Code, C.Code"

            ' Same pattern as step 12, for transactions: each note setup is joined to its assigned
            ' sub transactions, their main transaction and section, sorted by note, section, main
            ' and sub transaction codes. A note without sub transactions is absent.
            dsTemp1 = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsTemp1
                If .Tables.Count > 0 Then
                    dtTemp1 = .Tables(0)
                    If dtTemp1.Rows.Count > 0 Then
                        For intCount1 = 0 To dtTemp1.Rows.Count - 1
                            drNewRowSubTranx = dtExportNotesSubTranx.NewRow()
                            ' Copied by alias name into the matching columns of
                            ' dtExportNotesSubTranx.
                            drNewRowSubTranx("Notes_Main_Code") = dtTemp1.Rows(intCount1).Item("Notes_Main_Code")
                            drNewRowSubTranx("Notes_Main_Description") = dtTemp1.Rows(intCount1).Item("Notes_Main_Description")
                            drNewRowSubTranx("SectionCode") = dtTemp1.Rows(intCount1).Item("SectionCode")
                            drNewRowSubTranx("Section") = dtTemp1.Rows(intCount1).Item("Section")
                            drNewRowSubTranx("MainTranxCode") = dtTemp1.Rows(intCount1).Item("MainTranxCode")
                            drNewRowSubTranx("MainTranx") = dtTemp1.Rows(intCount1).Item("MainTranx")
                            drNewRowSubTranx("SubTranxCode") = dtTemp1.Rows(intCount1).Item("SubTranxCode")
                            drNewRowSubTranx("SubTranx") = dtTemp1.Rows(intCount1).Item("SubTranx")
                            dtExportNotesSubTranx.Rows.Add(drNewRowSubTranx)
                        Next
                    End If

                    ' Clears the local now that step 13 has copied its rows.
                    dtTemp1 = Nothing

                End If

            End With

            'Step 14: GET Items
            strParameterType = "6,7"
            ' Hands the remaining six tables to the common routine on the pclsAutomationXBRLCOA
            ' object, with the same lookup and source list. As in step 2, any return value is
            ' discarded.
            Call pclsAutomationXBRLCOA.gf_InitializeExportDataTableCommon(cboXBRLSet, strParameterType, dtExportRowException, dtExportObreRixSource, dtExportTaxonomyItem, dtExportNature, dtExportValueType, dtExportEntity)

        Catch ex As Exception
            ' Reached for any exception in the queries, the row copies or the two helper calls, if
            ' a helper lets it escape.
            epException = ex
            ' Passes the exception to the shared error handler with the flag set to True.
            gclsError.gf_ErrorHandler(epException, True)
            ' Reports failure. Rows already appended by earlier steps stay in their tables.
            Gf_InitializeExportDataTable = False
        End Try
    End Function

#End Region

#End Region

End Class
