' Maintains XBRL linkage records whose source is notes: it prepares a form's grids and lookups,
' builds the cascading lookup queries, validates the form, saves a record in one transaction and
' loads a saved record back into the controls. The parts shared with the accounts variant (code
' and description, XBRL item, nature, value type and the item exception grid) are handed to a
' clsMXBRLLinkageCOA instance kept in a field. gf_IntializeForm runs first. Each child lookup is
' built from the current selection of its parent: template to notes main category to sub category;
' set and source to worksheet to category; template to main transaction to the From and To sub
' transactions. Saving writes the main, extra, notes and exception rows in that order, and
' retrieving reads one joined row and then rebuilds both exception grids.
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports DrateTix.FMerge_DataGridViewEntry

''' <summary>
''' Inherits clsData; the form works through the overloads below, which take the form's controls by
''' reference.
''' </summary>
Public Class clsMXBRLLinkageNotes
    Inherits clsData


    ''' <summary>
    ''' Helper that performs the shared account-style steps; it is created in the constructor, so
    ''' every method here can call it directly.
    ''' </summary>
    Private pclsMXBRLLinkageCOA As clsMXBRLLinkageCOA

#Region "Constructor"
    Sub New()
        ' Created before any other member runs, because initialise, validate, save and retrieve
        ' all call into this helper.
        pclsMXBRLLinkageCOA = New clsMXBRLLinkageCOA
    End Sub
#End Region

#Region "Procedure to delete, populate, save, retrieve and validate data"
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
#End Region

#Region " Form Procedures"
    ''' <summary>
    ''' Prepares the form: fills the summary grid, builds the empty category exception grid, lets
    ''' the helper set up the item grid and the set, nature and value type lookups, and configures
    ''' the source and template lookups.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                ByRef cboNature As DrateTix.FMerge_LookUp, ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef dgvCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim ds As DataSet
        Dim sSql As String

        Try
            ds = New DataSet

            ' Lists the current group's linkages whose source is one of the two parameter IDs; the
            ' join to M_SystemParameter, limited to ParameterType XBRLType, supplies the source
            ' description, and ordering by source then code keeps rows of the same source
            ' together.
            sSql = "SELECT Fin_XBRL_LinkageCode, Code, A.Description, " & _
                "ObreRixSource, B.Description AS ObreRix " & _
                "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) " & _
                "ON ObreRixSource = ParameterID " & _
                "WHERE GroupCode = '" & GroupId & "' AND ObreRixSource IN ('6', '7') AND ParameterType = 'XBRLType' " & _
                "ORDER BY ObreRixSource, Code"
            ' The first table of the result becomes the grid's data source below.
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With dgvSummary.dgvData
                ' Columns are cleared before binding so that a second call does not keep columns
                ' from an earlier binding; auto-sizing is switched off so that the widths set
                ' below are kept.
                .Columns.Clear()
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' Binding generates columns named after the query's columns and aliases, and the
                ' following lines look them up by those names, so renaming a column in the SQL
                ' means changing those lookups too.
                .DataSource = ds.Tables(0)
                .Refresh()

                ' The key and source ID columns are hidden but stay in the bound table.
                .Columns("Fin_XBRL_LinkageCode").Visible = False
                .Columns("ObreRixSource").Visible = False
                .Columns("Code").HeaderText = "XBRL Linkage Code"
                ' Width is header length times 12; "XBRL Linkage Code" has 17 characters, giving
                ' 204.
                .Columns("Code").Width = Len(.Columns("Code").HeaderText) * 12
                .Columns("Description").HeaderText = "XBRL Linkage Description"
                .Columns("ObreRix").HeaderText = "ObreRix Source"
            End With

            'ObreRixSource 6 - Accounts
            '                   7 - Notes
            With cboObreRixSource
                ' Limited to the same two parameter IDs as the summary query, so the source list
                ' matches the sources the grid can show.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLType' AND ParameterID IN ('6', '7')"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

            ' The category exception grid is built here; the helper then builds the item grid and
            ' the shared set, nature and value type lookups.
            gf_initializedgvCol(dgvCategory)

            pclsMXBRLLinkageCOA.gf_initializeEntities(dgvItem)
            pclsMXBRLLinkageCOA.gf_IntializeForm(cboXBRLSet, cboNature, cboValueType)

            With cboTemplate
                .ConnectionString = strConnection
                ' Notes setups of the current group; the Fin_Notes_Code column is what the later
                ' notes lookups, the save and the validation read through
                ' cboTemplate.Text("Fin_Notes_Code").
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With

        Catch ex As Exception
            ' Any error is passed to the shared error handler and the form stays as far as it was
            ' set up.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the category exception grid from scratch: five fixed columns, then one row for each
    ''' entity entry of the group. gf_RetrieveExceptionCol calls it first and then fills in saved
    ''' exceptions by matching these rows.
    ''' </summary>
    Public Function gf_initializedgvCol(ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Dim iIndex As Integer

        Try
            ds = New DataSet

            With dgvEntities
                ' Rows and columns are both cleared, so anything typed into the grid before is
                ' lost on every call.
                .Rows.Clear()
                .Columns.Clear()
                ' The Entity column shows the description; each row's entity code goes into the
                ' cell's Tag, while the column's Tag holds only a column name.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Group/Entity"
                .Columns(0).Name = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' "Group/Entity" has 12 characters, so the width is 144.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 12
                .Columns(0).ReadOnly = True
                ' Hidden Etype column: 1 for a group-level row, 2 for an ordinary entity row. Save
                ' turns it into IsGroup and retrieve matches on it, so together with the entity
                ' code it identifies a row.
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Etype"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "Etype"
                .Columns(1).Visible = False

                ' The worksheet and category lookup columns must stay at indexes 2 and 3, because
                ' gf_DatagridLookupColumnCat subtracts 2 from the clicked column index to choose
                ' its query.
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "XBRL Worksheet"
                .Columns(2).Name = "Worksheet"
                .Columns(2).Tag = "Fin_XBRL_MainCat_Code"
                ' The column Tag names the key column of the lookup data;
                ' gf_DatagridLookupColumnCat passes it to AddLookupData. "XBRL Worksheet" has 14
                ' characters, giving a width of 420.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 30

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "XBRL Category"
                .Columns(3).Name = "XBRLCategory"
                .Columns(3).Tag = "Fin_XBRL_SubCat_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 30
                ' The category starts read-only with a beige background; gf_RetrieveExceptionCol
                ' makes the cell editable and white for each row that has a saved category.
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                ' Element text column at index 4, one to the right of the category;
                ' gf_GetXBRLElemntDescCat writes into it by adding one to the category column
                ' index.
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "XBRL Column Description"
                .Columns(4).Name = "ElementText"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 12
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                ' No blank new row is offered, so the row count equals the number of entity
                ' entries and the loops over Rows see only real rows.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' The first part of the CTE gives group-level rows (Etype 1) for the group's entities
            ' flagged IsGroup, with the description taken from M_Entity_Details. The second part
            ' lists every entity of the group (Etype 2), so a group entity appears twice. For
            ' example, if entity 10 is flagged IsGroup and entities 10 and 11 exist, the rows are
            ' (10, 1), (10, 2) and (11, 2). Ordering by Etype puts the group rows first.
            sSql = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS " & _
                "    ( " & _
                "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype " & _
                "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                "        UNION ALL " & _
                "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype FROM M_Entity_Main WITH (NOLOCK) " & _
                "        WHERE Group_Code = '" & GroupId & "' " & _
                "    ) SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp " & _
                "ORDER BY EType, Description"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds as many empty rows as the query returned in one call, then
                            ' fills them by index. Because the grid was cleared above, grid row i
                            ' matches data row i.
                            dgvEntities.Rows.Add(.Rows.Count)
                            For iIndex = 0 To .Rows.Count - 1
                                dgvEntities.Rows(iIndex).Cells("Entity").Value = .Rows(iIndex).Item("Description")
                                ' The entity code is stored in the cell Tag; pf_SaveExceptionCol
                                ' sends it as EntityCode, and gf_RetrieveExceptionCol compares
                                ' saved codes against it.
                                dgvEntities.Rows(iIndex).Cells("Entity").Tag = .Rows(iIndex).Item("Fin_Entity_Main_Code")
                                dgvEntities.Rows(iIndex).Cells("Etype").Value = .Rows(iIndex).Item("Etype")
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors from the query or from filling the grid go to the shared handler; rows added
            ' before the error stay in the grid.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Initialize XBRL Worksheet
    Public Function gf_IntializeWorksheet(ByRef cboXBRLWorksheet As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboObreRixSource As DrateTix.FMerge_LookUp) As Boolean
        ' Sets up the worksheet lookup from the current set and source selections, so it reflects
        ' those choices only at the moment it is called.
        Try

            With cboXBRLWorksheet
                .ConnectionString = strConnection
                .SetQuerry = "SELECT A.Fin_XBRL_MainCat_Code, Code, Description, Fin_XBRL_Set_Code " & _
                            "FROM M_XBRL_MainCat_Main A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Detail B WITH (NOLOCK) ON " & _
                            "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code"
                ' Filters by group, by the selected set's key and by the selected source's
                ' ParameterID; case 0 of gf_DatagridLookupColumnCat uses the same filter for the
                ' grid, so the two should change together.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "' AND " & _
                                "      ObreRixSource = '" & cboObreRixSource.Text("ParameterID") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Initialize XBRL Category
    Public Function gf_IntializeCategory(ByRef cboXBRLCategory As DrateTix.FMerge_LookUp, ByRef cboXBRLWorksheet As DrateTix.FMerge_LookUp) As Boolean
        ' Category list for the worksheet currently selected in cboXBRLWorksheet, read from its
        ' Fin_XBRL_MainCat_Code column.
        Try

            With cboXBRLCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_XBRL_SubCat_Code, Code, Description FROM M_XBRL_SubCat WITH (NOLOCK)"
                ' The same group and worksheet filter as case 1 of gf_DatagridLookupColumnCat,
                ' except that one takes the worksheet from a grid row instead of this lookup.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                "      Fin_XBRL_MainCat_Code = '" & cboXBRLWorksheet.Text("Fin_XBRL_MainCat_Code") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Initialize Notes - Main Category
    Public Function gf_IntializeNTFSMainCat(ByRef cboNTFSMainCat As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp) As Boolean
        ' Notes main categories used by the selected template.
        Try

            With cboNTFSMainCat
                .ConnectionString = strConnection
                ' The join goes from the template's setup sub categories up to their main
                ' categories and category types. DISTINCT collapses the repeats that occur when
                ' several sub categories share one main category, and CatTypeCode is selected so
                ' the list can be ordered by category type before main category code.
                .SetQuerry = "SELECT DISTINCT C.Fin_Notes_MainCategory_Code, C.Code, C.Description, D.Code AS CatTypeCode" & _
                            " FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON " & _
                            "      A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code " & _
                            "      INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code " & _
                            "      INNER JOIN M_Notes_CategoryType D WITH (NOLOCK) ON C.Fin_Notes_CategoryType_Code = D.Fin_Notes_CategoryType_Code "
                .WhereClause = "WHERE Fin_Notes_Code = '" & cboTemplate.Text("Fin_Notes_Code") & "'"
                .OrderBy = "ORDER BY D.Code, C.Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Initialize Notes - Main Transaction
    Public Function gf_IntializeNTFSMainTranx(ByRef cboNTFSMainTranx As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp) As Boolean
        ' Main transactions used by the selected template.
        Try

            With cboNTFSMainTranx
                .ConnectionString = strConnection
                ' The template filter sits inside the CTE, so the WhereClause is left empty and
                ' the OrderBy refers to the CTE's SectionCode alias.
                .SetQuerry = ";WITH tblSection(Fin_Notes_MainTranx_Code, Code, Description, SectionCode) AS " & _
                        "  (" & _
                        "      SELECT DISTINCT C.Fin_Notes_MainTranx_Code, C.Code, C.Description, D.Code AS SectionCode" & _
                        "      FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON" & _
                        "           A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code" & _
                        "           INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code" & _
                        "           INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code" & _
                        "      WHERE Fin_Notes_Code = '" & cboTemplate.Text("Fin_Notes_Code") & "'" & _
                        "  ) SELECT * FROM tblSection"
                .WhereClause = ""
                .OrderBy = "ORDER BY SectionCode, Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    '@ Initialize Notes - Sub Category
    Public Function gf_IntializeNTFSSubCat(ByRef cboNTFSSubCat As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSMainCat As DrateTix.FMerge_LookUp) As Boolean
        ' Sub categories come from a stored procedure called with the template code, '0' and the
        ' selected main category code.
        Try

            With cboNTFSSubCat
                .ConnectionString = strConnection
                ' No WhereClause or OrderBy is set, so the list keeps the procedure's own row
                ' order; ReturnValue "SubCat" must match a column the procedure returns.
                .SetQuerry = "EXEC Movement_XBRL_NotesV2RetrieveSubCatWithColumnCode '" & cboTemplate.Text("Fin_Notes_Code") & "', '0', " & _
                                                                                       "'" & cboNTFSMainCat.Text("Fin_Notes_MainCategory_Code") & "'"
                .WhereClause = ""
                .OrderBy = ""
                .ReturnValue = "SubCat"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Initialize Notes - Sub Transaction
    Public Function gf_IntializeNTFSSubTranx(ByRef cboNTFSSubTranxFrom As DrateTix.FMerge_LookUp, ByRef cboNTFSSubTranxTo As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSMainTranx As DrateTix.FMerge_LookUp) As Boolean
        ' Both ends of the sub transaction range get the same query, so From and To offer the same
        ' choices and their RowCode values can be compared in gf_Validate.
        Try

            Call gf_IntializeNTFSSubTranxDetail(cboNTFSSubTranxFrom, cboTemplate, cboNTFSMainTranx)
            Call gf_IntializeNTFSSubTranxDetail(cboNTFSSubTranxTo, cboTemplate, cboNTFSMainTranx)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ XBRL Notes - Sub Transaction Detail.
    Private Function gf_IntializeNTFSSubTranxDetail(ByRef cboNTFSSubTranx As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSMainTranx As DrateTix.FMerge_LookUp) As Boolean
        ' Builds the sub transaction query for one end of the range; it returns True when
        ' configured and False after reporting an error.
        Try
            With cboNTFSSubTranx
                .ConnectionString = strConnection
                ' RowCode is ROW_NUMBER over all sub transactions of the template, ordered by
                ' section, main transaction and sub transaction code, plus 6; the first row gets 7
                ' and the second 8. Because the numbering is done inside the CTE, before the main
                ' transaction filter is applied, values stay comparable across main transactions
                ' and a filtered list can have gaps, for example 9, 10, 14.
                .SetQuerry = ";WITH tblTmp(Fin_Notes_MainTranx_Code, Fin_Notes_SubTranx_Code, RowCode, Code, Description) AS " & _
                    "  (" & _
                    "      SELECT C.Fin_Notes_MainTranx_Code, B.Fin_Notes_SubTranx_Code, " & _
                    "             ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6 AS RowCode, B.Code, B.Description" & _
                    "      FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON" & _
                    "           A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code" & _
                    "           INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code" & _
                    "           INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code" & _
                    "      WHERE Fin_Notes_Code = '" & cboTemplate.Text("Fin_Notes_Code") & "'" & _
                    "  ) SELECT Fin_Notes_SubTranx_Code, RowCode, Code, Description FROM tblTmp"

                ' Applied to the outer select on tblTmp, which is why Fin_Notes_MainTranx_Code is
                ' kept in the CTE even though it is not in the final column list.
                .WhereClause = "WHERE Fin_Notes_MainTranx_Code = '" & cboNTFSMainTranx.Text("Fin_Notes_MainTranx_Code") & "'"
                ' Ordering by RowCode makes the list follow the same order as the numbering used
                ' for the From/To range check.
                .OrderBy = "ORDER BY RowCode"
                .ReturnValue = "Description"
            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

#End Region

#Region "Collection Procedures"
    '@ Initialize XBRL Worksheet & Category ValueMember & DisplayMember.
    Public Sub gf_DatagridLookupColumnCat(ByRef dgEntities As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, _
                                                    ByRef iClickRow As Integer, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboObreRixSource As DrateTix.FMerge_LookUp)
        ' Gives the clicked grid lookup cell its query: worksheets for the chosen set and source,
        ' or categories for the worksheet already picked in the same row.
        Dim sReturnValue As String
        Dim sWhereClause As String
        Dim sQueryString As String
        Try
            sWhereClause = ""
            sReturnValue = "Description"

            ' Maps column 2 to case 0 and column 3 to case 1; a click on column 3, for example,
            ' gives 1 and loads categories. Other columns match no case and get no lookup data.
            Select Case iClickColumn - 2
                'XBRL Worksheet
                Case 0
                    sQueryString = "SELECT A.Fin_XBRL_MainCat_Code, Code, Description FROM M_XBRL_MainCat_Main A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Detail B WITH (NOLOCK) ON " & _
                                        "      A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code"
                    ' ORDER BY is placed at the end of the where clause because only the where
                    ' clause is passed to AddLookupData.
                    sWhereClause = "WHERE GroupCode = '" & GroupId & "' AND Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "' AND " & _
                                        "      ObreRixSource = '" & cboObreRixSource.Text("ParameterID") & "' ORDER BY Code"
                    ' The clicked column's Tag (Fin_XBRL_MainCat_Code) is passed as the key column
                    ' name for the lookup data.
                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, strConnection, sQueryString, sWhereClause, sReturnValue, , "ValsaNo", "M_XBRL_MainCategory", True)

                Case 1
                    sQueryString = "SELECT Fin_XBRL_SubCat_Code, Code, Description FROM M_XBRL_SubCat WITH (NOLOCK)"
                    ' Categories are filtered by the worksheet key stored in the same row's
                    ' Worksheet cell Tag, so each row's category list depends on that row's own
                    ' worksheet.
                    sWhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                            "      Fin_XBRL_MainCat_Code = '" & dgEntities.Rows(iClickRow).Cells("Worksheet").Tag & "' ORDER BY Code"
                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, strConnection, sQueryString, sWhereClause, sReturnValue, , "ValsaNo", "M_XBRL_SubCategory", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the element label for a grid row after a lookup cell changes, reading the row's
    ''' category key from the XBRLCategory cell Tag.
    ''' </summary>
    Public Sub gf_GetXBRLElemntDescCat(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, iCol As Integer, ByRef iRow As Integer)
        Dim sSql As String
        Dim ds As DataSet
        Dim iDSCol As Integer
        Try
            ds = New DataSet
            With dgvDetails
                ' When the edited cell has no value, its Tag is emptied so that no old key
                ' remains, and nothing is looked up.
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRow).Cells(iCol).Value) = "" Then
                    .Rows(iRow).Cells(iCol).Tag = ""
                    Exit Sub
                End If

                ' The query runs only when the cell holds a key; it always uses the category
                ' cell's Tag, whichever column triggered the call.
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRow).Cells(iCol).Tag) > "" Then
                    sSql = "SELECT ElementID, ElementLabel FROM M_XBRL_SubCat WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                                        "      Fin_XBRL_SubCat_Code = '" & dgvDetails.Rows(iRow).Cells("XBRLCategory").Tag & "'"
                    ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    iDSCol = iCol
                                    ' Only a change in column 3 (the category) writes a result,
                                    ' and it goes into column 4, the element text; for other
                                    ' columns nothing is written.
                                    Select Case iCol
                                        Case 3
                                            iDSCol = iDSCol + 1
                                            dgvDetails.Item(iDSCol, iRow).Value = .Rows(0).Item("ElementLabel")
                                    End Select
                                End If
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Validation Procedures"
    '@ Validation Procedures.
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl, _
                                ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboNTFSMainCat As DrateTix.FMerge_LookUp, _
                                ByRef cboNTFSSubCat As DrateTix.FMerge_LookUp, ByRef chkDisableXBRLCat As System.Windows.Forms.CheckBox, ByRef cboXBRLWorksheet As DrateTix.FMerge_LookUp, _
                                ByRef cboXBRLCategory As DrateTix.FMerge_LookUp, ByRef cboNTFSMainTranx As DrateTix.FMerge_LookUp, _
                                ByRef cboNTFSSubTranxFrom As DrateTix.FMerge_LookUp, ByRef cboNTFSSubTranxTo As DrateTix.FMerge_LookUp, _
                                ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, _
                                ByRef chkNotDefaultValueType As System.Windows.Forms.CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef dgvCategory As DrateTix.FMerge_DataGridViewEntry, ByRef lblEntityCategory As Label, _
                                ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry, ByRef lblEntityItem As Label) As Boolean
        ' Checks the form in a fixed order and stops at the first failure, so at most one
        ' control-level error is shown at a time, and the tab holding it is selected where the
        ' check does that.
        Try
            ' Clears errors left from an earlier attempt; the helpers called below also clear the
            ' provider, which only removes marks from checks that already passed.
            ErrorProvider.Clear()
            gf_Validate = True

            '@ Validate FINCode.
            If Not pclsMXBRLLinkageCOA.gf_Validate(ErrorProvider, txtCode, txtDesc, "6,7", sFinCode) Then
                Return False
            End If

            '@ Validate Integrate Source
            If Not pclsMXBRLLinkageCOA.gf_ValidateObreRixSource(ErrorProvider, cboObreRixSource) Then
                Return False
            End If

            '@ Validate Journal Template Code.
            If cboTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            '@ Validate XBRL Set.
            If Not pclsMXBRLLinkageCOA.gf_ValidateXBRLSet(ErrorProvider, cboXBRLSet, tabXBRL, "TabLinkage") Then
                Return False
            End If

            '@ Validate NTFS Main Cat Code.
            If cboNTFSMainCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSMainCat, resourcesError.GetString("InvalidMainCatDesc"))
                Return False
            End If

            '@ Validate NTFS Sub Cat Code.
            If cboNTFSSubCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSSubCat, resourcesError.GetString("TrxNotesJournalTempSubCat"))
                Return False
            End If

            '@ Validate XBRL Worksheet & Category.
            If Not gf_ValidateXBRLWorksheetCategory(ErrorProvider, chkDisableXBRLCat.Checked, cboXBRLWorksheet, cboXBRLCategory, tabXBRL, "TabLinkage") Then
                Return False
            End If

            '@ Validate NTFS Main Transaction.
            If cboNTFSMainTranx.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSMainTranx, resourcesError.GetString("InvalidNTFSMainTranxDesc"))
                Return False
            End If

            '@ Validate NTFS Sub Transaction.
            If Not gf_ValidateNTFSSubTranx(ErrorProvider, cboNTFSSubTranxFrom, tabXBRL) Then
                Return False
            End If
            If Not gf_ValidateNTFSSubTranx(ErrorProvider, cboNTFSSubTranxTo, tabXBRL) Then
                Return False
            End If

            ' From must not come after To. For example, From RowCode 9 and To RowCode 7 fail and
            ' mark To, while equal RowCodes pass as a one-item range.
            If FMergeBusiness.clsExtended.IsDBNumberNothing(cboNTFSSubTranxFrom.Text("RowCode")) > FMergeBusiness.clsExtended.IsDBNumberNothing(cboNTFSSubTranxTo.Text("RowCode")) Then
                ErrorProvider.SetError(cboNTFSSubTranxTo, resourcesError.GetString("ErrRange"))
                tabXBRL.SelectTab("TabLinkage")
                Return False
            End If

            '@ Validate XBRL Section & Item
            If Not pclsMXBRLLinkageCOA.gf_ValidateXBRLSectionItem(ErrorProvider, cboXBRLSection, cboXBRLItem, tabXBRL, "TabLinkage") Then
                Return False
            End If

            '@ Validate ValueType.
            If Not pclsMXBRLLinkageCOA.gf_ValidateValueType(ErrorProvider, chkNotDefaultValueType, cboValueType, cboXBRLItem, tabXBRL, "TabLinkage") Then
                Return False
            End If

            '@ Validate Entities.
            If Not gf_ValidateDGVCategory(ErrorProvider, tabXBRL, "TabExceptionCategory", dgvCategory, lblEntityCategory) Then
                Return False
            End If

            '@ Validate Entities.
            If Not pclsMXBRLLinkageCOA.gf_ValidateDGVItem(ErrorProvider, tabXBRL, "TabExceptionItem", dgvItem, lblEntityItem) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            ' An exception is reported through the handler, called with False as its second
            ' argument, and the form counts as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    '@ Validate XBRL Worksheet & Category
    Public Function gf_ValidateXBRLWorksheetCategory(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef blnDisableXBRLCat As Boolean, ByRef cboXBRLWorksheet As DrateTix.FMerge_LookUp, ByRef cboXBRLCategory As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl, ByRef sTabPageName As String) As Boolean
        ' Skips both checks when category linking is disabled; gf_SaveRecord then stores "0" as
        ' the sub category, and gf_RetrieveRecord reads that "0" back as disabled.
        Try
            ErrorProvider.Clear()
            gf_ValidateXBRLWorksheetCategory = True
            If Not blnDisableXBRLCat Then

                '@ Validate XBRL Worksheet.
                If cboXBRLWorksheet.Text.Trim = "" Then
                    ErrorProvider.SetError(cboXBRLWorksheet, resourcesError.GetString("SelectXBRLWorksheet"))
                    tabXBRL.SelectTab(sTabPageName)
                    Return False
                End If

                '@ Validate XBRL Category.
                If cboXBRLCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboXBRLCategory, resourcesError.GetString("SelectXBRLCategory"))
                    tabXBRL.SelectTab(sTabPageName)
                    Return False
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateXBRLWorksheetCategory = False
        End Try
    End Function

    '@ Validate NTFS Sub Transaction
    Private Function gf_ValidateNTFSSubTranx(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef objLookUp As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl) As Boolean
        Try
            ' Shared by the From and To lookups; a blank selection always sends the user to
            ' TabLinkage.
            gf_ValidateNTFSSubTranx = True

            ErrorProvider.Clear()
            If objLookUp.Text.Trim = "" Then
                ErrorProvider.SetError(objLookUp, resourcesError.GetString("TrxNotesJournalTempSubTranx"))
                tabXBRL.SelectTab("TabLinkage")
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateNTFSSubTranx = False
        End Try
    End Function

    '@ Validate DataGridView
    Public Function gf_ValidateDGVCategory(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef tabXBRL As TabControl, ByRef sTabName As String, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, ByRef lblEntity As Label) As Boolean
        ' Marks every grid row where a worksheet was chosen without a category, then reports one
        ' summary error on the label.
        Dim iCountError As Integer
        Dim iIndex As Integer
        Dim dtgRow As DataGridViewRow
        Try
            ErrorProvider.Clear()
            gf_ValidateDGVCategory = True

            iCountError = 0
            With dgvEntities
                If .Rows.Count > 0 Then
                    For iIndex = 0 To .Rows.Count - 1
                        dtgRow = .Rows(iIndex)
                        ' Rows without an entity are skipped. For the others the old error text is
                        ' cleared first, so rows the user has completed lose their mark on the
                        ' next check.
                        If Not FMergeBusiness.clsExtended.IsDBStrNull(dtgRow.Cells("Entity").Value) = "" Then
                            dtgRow.Cells("XBRLCategory").ErrorText = ""
                            ' A row with neither worksheet nor category is valid and simply
                            ' carries no exception; only a worksheet without a category counts as
                            ' an error.
                            If Not FMergeBusiness.clsExtended.IsDBStrNull(dtgRow.Cells("Worksheet").Tag) = "" Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(dtgRow.Cells("XBRLCategory").Tag) = "" Then
                                    dtgRow.Cells("XBRLCategory").ErrorText = resourcesError.GetString("SelectXBRLCategory")
                                    iCountError = iCountError + 1
                                End If
                            End If
                        End If
                        dtgRow = Nothing
                    Next
                End If
            End With

            ' All rows are checked before reporting, so every incomplete cell is marked at once.
            If Not iCountError = 0 Then
                ErrorProvider.SetError(lblEntity, resourcesError.GetString("FixErr"))
                tabXBRL.SelectTab(sTabName)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateDGVCategory = False
        End Try
    End Function

#End Region

#Region "Save Procedure"
    '@ Save Procedure XBRL Linkage & XBRL Linkage - Extra
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, _
                        ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                        ByRef cboNTFSSubCat As DrateTix.FMerge_LookUp, ByRef chkDisableXBRLCat As CheckBox, ByRef cboXBRLCategory As DrateTix.FMerge_LookUp, _
                        ByRef cboNTFSSubTranxFrom As DrateTix.FMerge_LookUp, ByRef cboNTFSSubTranxTo As DrateTix.FMerge_LookUp, _
                        ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef chkNotDefaultValueType As CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, _
                        ByRef dgvCategory As DrateTix.FMerge_DataGridViewEntry, _
                        ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        ' Saves one linkage inside a single transaction: an existing record is deleted and then
        ' inserted again, followed by the extra, notes and both exception tables. Any failed step
        ' rolls back and returns False.
        Dim sFinXBRLSubCatCode As String
        Dim sFinXBRLLinkageCode As String
        Try
            sFinXBRLLinkageCode = ""

            ' Everything from here until the commit belongs to the same transaction.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            '@ If update then delete.
            sFinXBRLSubCatCode = ""
            ' A non-empty sFinCode means an existing record is being edited; its rows are deleted
            ' through the helper before the new insert. Exit Function on failure leaves the result
            ' at its default, False.
            If Not sFinCode = "" Then
                If Not pclsMXBRLLinkageCOA.gf_DeleteRecord(sFinCode, "0", False, False, sFormName) Then FMergeBusiness.clsConnection.gf_RollbackTrans() : Exit Function
            End If

            '@ Insert to table XBRL Linkage.
            If Not pclsMXBRLLinkageCOA.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, sFormName, sFinXBRLLinkageCode) Then FMergeBusiness.clsConnection.gf_RollbackTrans() : Return False

            '@ Save to table XBRL Linkage - Extra.
            If Not chkDisableXBRLCat.Checked Then sFinXBRLSubCatCode = cboXBRLCategory.Text("Fin_XBRL_SubCat_Code") Else sFinXBRLSubCatCode = "0"
            ' The helper's insert sets sFinXBRLLinkageCode, and every later step writes under that
            ' code. The sub category is "0" when category linking is disabled.
            If Not pf_SaveExtra(sFinXBRLLinkageCode, sFinXBRLSubCatCode) Then FMergeBusiness.clsConnection.gf_RollbackTrans() : Return False

            '@ Save to table XBRL Linkage - Notes.
            If Not pf_SaveNotes(sFinXBRLLinkageCode, cboTemplate, cboNTFSSubCat, cboNTFSSubTranxFrom, cboNTFSSubTranxTo) Then FMergeBusiness.clsConnection.gf_RollbackTrans() : Return False

            '@ Save to table XBRL Linkage - Exception
            If Not pf_SaveExceptionCol(sFinXBRLLinkageCode, dgvCategory) Then FMergeBusiness.clsConnection.gf_RollbackTrans() : Return False
            ' Item exceptions are saved by the helper, after the category exceptions.
            If Not pclsMXBRLLinkageCOA.pf_SaveExceptionRow(sFinXBRLLinkageCode, dgvItem) Then FMergeBusiness.clsConnection.gf_RollbackTrans() : Return False

            ' Committed only after every step has returned True.
            FMergeBusiness.clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' Any exception undoes all writes made since the transaction began.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    '@ Execute Stored Procedure XBRL Linkage.
    Public Function pf_SaveExtra(ByRef sFinCode As String, ByRef sFin_XBRL_SubCat_Code As String) As Boolean
        ' Writes the single extra row linking the linkage code to the XBRL sub category code, or
        ' to "0" when category linking is disabled.
        Dim spParam1 As SqlParameter
        Dim spParam2 As SqlParameter
        Dim sSQL As String
        Try
            pf_SaveExtra = True

            sSQL = "Finproc_M_XBRL_Linkage_ExtraInsert"
            spParam1 = New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            spParam2 = New SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)

            ' Both values are strings assigned to Int parameters; they are converted when the
            ' command runs, and a value that cannot be converted throws into the catch.
            spParam1.Value = sFinCode
            spParam2.Value = sFin_XBRL_SubCat_Code

            ' Errors are reported here and the result becomes False, which makes gf_SaveRecord
            ' roll back.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, spParam1, spParam2)

        Catch ex As Exception
            pf_SaveExtra = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Execute Stored Procedure XBRL Linkage - Notes.
    Private Function pf_SaveNotes(ByRef sFinCode As String, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSSubCat As DrateTix.FMerge_LookUp, _
                                        ByRef cboNTFSSubTranxFrom As DrateTix.FMerge_LookUp, ByRef cboNTFSSubTranxTo As DrateTix.FMerge_LookUp) As Boolean
        ' Writes the notes row: template, sub category and the From/To sub transaction range, read
        ' from the key columns of the current lookup selections.
        Dim sSQL As String
        Dim spParam As SqlParameter
        Dim spParam1 As SqlParameter
        Dim spParam2 As SqlParameter
        Dim spParam3 As SqlParameter
        Dim spParam4 As SqlParameter

        Try
            pf_SaveNotes = True

            sSQL = "Finproc_M_XBRL_Linkage_NotesInsert"
            spParam = New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            spParam1 = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            spParam2 = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            spParam3 = New SqlParameter("@Fin_From_Notes_SubTranx_Code", SqlDbType.Int)
            spParam4 = New SqlParameter("@Fin_To_Notes_SubTranx_Code", SqlDbType.Int)

            spParam.Value = sFinCode
            ' Each value comes from the lookup's current selection, so these controls must still
            ' hold what was validated.
            spParam1.Value = cboTemplate.Text("Fin_Notes_Code")
            spParam2.Value = cboNTFSSubCat.Text("Fin_Notes_SubCategory_Code")
            spParam3.Value = cboNTFSSubTranxFrom.Text("Fin_Notes_SubTranx_Code")
            spParam4.Value = cboNTFSSubTranxTo.Text("Fin_Notes_SubTranx_Code")

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, spParam, spParam1, spParam2, _
                                                                   spParam3, spParam4)

        Catch ex As Exception
            pf_SaveNotes = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '@ Execute Stored Procedure XBRL Linkage - Exception Column.
    Public Function pf_SaveExceptionCol(ByRef sFinCode As String, ByRef dgvCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Inserts one exception row for each grid row that has an entity, a worksheet and a
        ' category.
        Dim sSQL As String
        Dim spParam As SqlParameter
        Dim spParam1 As SqlParameter
        Dim spParam2 As SqlParameter
        Dim spParam3 As SqlParameter
        Dim iIndex As Integer

        Try
            pf_SaveExceptionCol = True

            ' The four parameters are created once and reused for every row, with their values
            ' overwritten before each call.
            sSQL = "Finproc_M_XBRL_Linkage_ExceptionColInsert"
            spParam = New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            spParam1 = New SqlParameter("@EntityCode", SqlDbType.Int)
            spParam2 = New SqlParameter("@IsGroup", SqlDbType.Bit)
            spParam3 = New SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)

            With dgvCategory
                If .Rows.Count > 0 Then
                    For iIndex = 0 To .Rows.Count - 1
                        With .Rows(iIndex)
                            ' Rows missing any of the three keys are skipped; validation has
                            ' already rejected a worksheet without a category, so in practice only
                            ' fully chosen rows are saved.
                            If Not CStr(.Cells("Entity").Tag) = "" Then
                                If Not FMergeBusiness.clsExtended.IsDBStrNull(.Cells("Worksheet").Tag) = "" Then
                                    If Not FMergeBusiness.clsExtended.IsDBStrNull(.Cells("XBRLCategory").Tag) = "" Then
                                        spParam.Value = sFinCode
                                        spParam1.Value = .Cells("Entity").Tag
                                        ' Etype "1" becomes IsGroup True. A group entity's two
                                        ' rows, for example (10, 1) and (10, 2), are therefore
                                        ' saved separately and can hold different categories.
                                        If .Cells("Etype").Value = "1" Then
                                            spParam2.Value = True
                                        Else
                                            spParam2.Value = False
                                        End If
                                        spParam3.Value = .Cells("XBRLCategory").Tag
                                        ' One stored procedure call per qualifying row; an error
                                        ' stops the loop, returns False and makes the caller roll
                                        ' back.
                                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, spParam, spParam1, spParam2, spParam3)
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveExceptionCol = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
#End Region

#Region "Retrieve Procedure"
    '@ Retrieve Element ID For XBRL Category
    Public Function gf_RetrieveColElementRecord(ByRef cboXBRLCategory As DrateTix.FMerge_LookUp, ByRef txtElementText As DrateTix.FMerge_TextBox) As Boolean
        ' Shows the element label of the category selected in cboXBRLCategory; if no row is found,
        ' the text box keeps its current text.
        Dim ds As DataSet
        Dim sSql As String
        Try
            gf_RetrieveColElementRecord = True
            ds = New DataSet

            ' The category key is read from the lookup's current selection, and the filter also
            ' includes the current group.
            sSql = "SELECT ElementID, ElementLabel FROM M_XBRL_SubCat WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                                "      Fin_XBRL_SubCat_Code = '" & cboXBRLCategory.Text("Fin_XBRL_SubCat_Code") & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtElementText.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ElementLabel"))
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    '@ Retrieve Record Details XBRL Linkage & XBRL Linkage - Extra
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                        ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                        ByRef cboNTFSMainCat As DrateTix.FMerge_LookUp, ByRef cboNTFSSubCat As DrateTix.FMerge_LookUp, ByRef chkDisableXBRLCat As System.Windows.Forms.CheckBox, _
                                        ByRef cboXBRLWorksheet As DrateTix.FMerge_LookUp, ByRef cboXBRLCategory As DrateTix.FMerge_LookUp, _
                                        ByRef txtColElementText As DrateTix.FMerge_TextBox, ByRef cboNTFSMainTranx As DrateTix.FMerge_LookUp, ByRef cboNTFSSubTranxFrom As DrateTix.FMerge_LookUp, ByRef cboNTFSSubTranxTo As DrateTix.FMerge_LookUp, _
                                        ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef txtElementID As DrateTix.FMerge_TextBox, _
                                        ByRef txtElementText As DrateTix.FMerge_TextBox, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef chkNotDefaultValueType As System.Windows.Forms.CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, _
                                        ByRef dgvCategory As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Loads one saved linkage into the form's controls and then rebuilds both exception grids
        ' for it.
        Dim ds As DataSet
        Dim sSql As String
        Try
            ds = New DataSet


            ' Inner joins require item, section, notes, extra, notes sub category and From sub
            ' transaction rows, so a linkage missing any of them returns no row and leaves the
            ' controls unchanged. The XBRL sub category and main category use left joins with
            ' ISNULL 0, so a record saved with category linking disabled still returns a row with
            ' zeros. The main transaction is taken from the From sub transaction.
            sSql = "SELECT A.Code, A.Description, ObreRixSource, Fin_Notes_Code, C.Fin_XBRL_Set_Code, H.Fin_Notes_MainCategory_Code, " & _
                    "       H.Fin_Notes_SubCategory_Code, ISNULL(G.Fin_XBRL_MainCat_Code,0) AS Fin_XBRL_MainCat_Code, " & _
                    "       ISNULL(F.Fin_XBRL_SubCat_Code,0) AS Fin_XBRL_SubCat_Code, ISNULL(F.ElementLabel,'') AS ColElementLabel, " & _
                    "       I.Fin_Notes_MainTranx_Code, Fin_From_Notes_SubTranx_Code, Fin_To_Notes_SubTranx_Code, C.Fin_XBRL_Section_Code, " & _
                    "       A.Fin_XBRL_Item_Code, B.ElementLabel, B.ElementID, Nature, A.ValueType" & _
                    " FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code " & _
                    "     INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code " & _
                    "     INNER JOIN M_XBRL_Linkage_Notes D WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = D.Fin_XBRL_LinkageCode " & _
                    "     INNER JOIN M_XBRL_Linkage_Extra E WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = E.Fin_XBRL_LinkageCode " & _
                    "     LEFT JOIN M_XBRL_SubCat F WITH (NOLOCK) ON ISNULL(E.Fin_XBRL_SubCat_Code,0) = F.Fin_XBRL_SubCat_Code " & _
                    "     LEFT JOIN M_XBRL_MainCat_Main G WITH (NOLOCK) ON ISNULL(F.Fin_XBRL_MainCat_Code,0) = G.Fin_XBRL_MainCat_Code " & _
                    "     INNER JOIN M_Notes_SubCategory H WITH (NOLOCK) ON D.Fin_Notes_SubCategory_Code = H.Fin_Notes_SubCategory_Code " & _
                    "     INNER JOIN M_Notes_SubTranx I WITH (NOLOCK) ON D.Fin_From_Notes_SubTranx_Code = I.Fin_Notes_SubTranx_Code" & _
                    " WHERE A.Fin_XBRL_LinkageCode = '" & sFinCode & "'"
            ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Only the first row is used.
                                txtCode.Text = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Code")))
                                txtDesc.Text = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Description")))

                                'ObreRixSource 6 - Accounts
                                '                   7 - Notes
                                cboObreRixSource.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("ObreRixSource"))), "ParameterID")
                                ' Selections are set parent before child (source and template,
                                ' then set, then main category, then sub category), following the
                                ' cascade of the lookups.
                                cboTemplate.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_Notes_Code"))), "Fin_Notes_Code")

                                cboXBRLSet.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_Set_Code"))), "Fin_XBRL_Set_Code")
                                cboNTFSMainCat.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_Notes_MainCategory_Code"))), "Fin_Notes_MainCategory_Code")
                                cboNTFSSubCat.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_Notes_SubCategory_Code"))), "Fin_Notes_SubCategory_Code")

                                ' A stored sub category of "0" is the value gf_SaveRecord writes
                                ' when linking is disabled, so the checkbox is checked again and
                                ' the worksheet, category and element text are blanked.
                                If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_SubCat_Code"))) = "0" Then
                                    chkDisableXBRLCat.Checked = True
                                    cboXBRLWorksheet.Text = ""
                                    cboXBRLCategory.Text = ""
                                    txtColElementText.Text = ""
                                Else
                                    chkDisableXBRLCat.Checked = False
                                    cboXBRLWorksheet.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_MainCat_Code"))), "Fin_XBRL_MainCat_Code")
                                    cboXBRLCategory.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_SubCat_Code"))), "Fin_XBRL_SubCat_Code")
                                    txtColElementText.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ColElementLabel"))
                                End If

                                ' The From and To lookups are both matched on
                                ' Fin_Notes_SubTranx_Code, because both were built with the same
                                ' query.
                                cboNTFSMainTranx.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_Notes_MainTranx_Code"))), "Fin_Notes_MainTranx_Code")
                                cboNTFSSubTranxFrom.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_From_Notes_SubTranx_Code"))), "Fin_Notes_SubTranx_Code")
                                cboNTFSSubTranxTo.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_To_Notes_SubTranx_Code"))), "Fin_Notes_SubTranx_Code")

                                cboXBRLSection.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_Section_Code"))), "Fin_XBRL_Section_Code")
                                cboXBRLItem.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_Item_Code"))), "Fin_XBRL_Item_Code")
                                txtElementID.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ElementID"))
                                txtElementText.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ElementLabel"))
                                cboNature.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Nature"))), "ParameterID")

                                ' A value type of "0" means the default; any other value checks
                                ' chkNotDefaultValueType, enables the value type lookup and
                                ' selects the stored value.
                                If Not Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("ValueType"))) = "0" Then
                                    chkNotDefaultValueType.Checked = True
                                    cboValueType.Enabled = True
                                    cboValueType.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("ValueType"))), "ParameterID")
                                Else
                                    chkNotDefaultValueType.Checked = False
                                End If
                            End With
                        End If
                    End With
                End If
            End With

            ' Runs after the main fields are loaded, whether or not a row was found, and rebuilds
            ' the category grid before filling in its saved exceptions.
            Call gf_RetrieveExceptionCol(sFinCode, dgvCategory)
            Call pclsMXBRLLinkageCOA.gf_RetrieveExceptionRol(sFinCode, dgvItem)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    '@ Retrieve Recordset Exception Column.
    Public Function gf_RetrieveExceptionCol(ByRef sFinCode As String, ByRef dgvCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Rebuilds the category grid and copies each saved exception onto the row with the same
        ' entity code and Etype.
        Dim sSql As String
        Dim ds As DataSet
        Dim iIndex As Integer
        Dim iIndex1 As Integer
        Dim sEtype As String

        Try
            ds = New DataSet

            ' The grid is rebuilt first so that every entity row exists and earlier values are
            ' gone before matching.
            gf_initializedgvCol(dgvCategory)

            ' Inner joins to the sub category and main category mean that an exception whose
            ' category or worksheet no longer exists is not loaded.
            sSql = "SELECT EntityCode, IsGroup, C.Fin_XBRL_MainCat_Code, C.Description AS XBRLWorksheet, B.Fin_XBRL_SubCat_Code, " & _
                    "       B.Description AS XBRLCategory, ElementLabel FROM M_XBRL_Linkage_ExceptionCol A WITH (NOLOCK) INNER JOIN M_XBRL_SubCat B WITH (NOLOCK) ON " & _
                    "     A.Fin_XBRL_SubCat_Code = B.Fin_XBRL_SubCat_Code " & _
                    "     INNER JOIN M_XBRL_MainCat_Main C WITH (NOLOCK) ON B.Fin_XBRL_MainCat_Code = C.Fin_XBRL_MainCat_Code " & _
                    "WHERE Fin_XBRL_LinkageCode = '" & sFinCode & "'"
            ds = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iIndex = 0 To .Rows.Count - 1
                                With .Rows(iIndex)
                                    sEtype = ""
                                    ' IsGroup is turned back into Etype "1" or "2", the reverse of
                                    ' the mapping in pf_SaveExceptionCol.
                                    If .Item("IsGroup") = True Then
                                        sEtype = "1"
                                    Else
                                        sEtype = "2"
                                    End If
                                    ' Every grid row is compared with each saved exception. For
                                    ' example, a saved exception for entity 10 with IsGroup True
                                    ' fills only the (10, 1) row, and rows without a saved
                                    ' exception keep the state gf_initializedgvCol gave them.
                                    If dgvCategory.Rows.Count > 0 Then
                                        For iIndex1 = 0 To dgvCategory.Rows.Count - 1
                                            If Not FMergeBusiness.clsExtended.IsDBStrNull(dgvCategory.Rows(iIndex1).Cells("Entity").Tag) = "" Then
                                                If dgvCategory.Rows(iIndex1).Cells("Entity").Tag = .Item("EntityCode") And _
                                        dgvCategory.Rows(iIndex1).Cells("Etype").Value = sEtype Then
                                                    dgvCategory.Rows(iIndex1).Cells("Worksheet").Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_MainCat_Code"))
                                                    dgvCategory.Rows(iIndex1).Cells("Worksheet").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("XBRLWorksheet"))

                                                    ' The category cell is made editable and white for
                                                    ' matched rows, undoing the read-only beige state
                                                    ' set when the grid was built.
                                                    dgvCategory.Rows(iIndex1).Cells("XBRLCategory").ReadOnly = False
                                                    dgvCategory.Rows(iIndex1).Cells("XBRLCategory").Style.BackColor = Color.White
                                                    dgvCategory.Rows(iIndex1).Cells("XBRLCategory").Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_SubCat_Code"))
                                                    dgvCategory.Rows(iIndex1).Cells("XBRLCategory").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("XBRLCategory"))

                                                    ' Element text comes from the joined sub category
                                                    ' row, so no separate lookup is needed.
                                                    dgvCategory.Rows(iIndex1).Cells("ElementText").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ElementLabel"))
                                                End If
                                            End If
                                        Next
                                    End If
                                End With
                            Next
                            ' Clears the selection so that no cell appears selected after loading.
                            dgvCategory.ClearSelection()
                        End If
                    End With
                End If
            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
#End Region


End Class
