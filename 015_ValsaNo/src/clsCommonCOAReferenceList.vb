' Sets up the screens that show trial-balance account codes mapped to level-four chart-of-accounts
' codes for the current group. One overload points an entity lookup at the group's entities. The
' other rebuilds a search grid with six columns, then fills it from a join of imported
' trial-balance rows, their mappings, entity names and level-four accounts. It matches the search
' text against either the account code or its description.
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data
Imports RalviRel.Windows.Forms
Imports FMerge_Control_Accounting

Public Class clsCommonCOAReferenceList
    Inherits clsData

#Region "Declaration"

#End Region

#Region "Interface Function"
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


    ''' <summary>
    ''' Sets the lookup's connection and query parts, which it combines itself. Only entities that
    ''' appear in Trx_Entity_History under the current GroupId are offered, ordered by entity
    ''' description.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp) As Boolean
        Try

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON  " & _
                "    A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"

                ' The GROUP BY travels inside WhereClause. Trx_Entity_History can hold several
                ' rows per entity, and grouping on code, description and subgroup collapses them
                ' into one lookup row each.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears and rebuilds dgvSearch on every call. If rbtnTBCode is checked, sSearchCriteria is
    ''' matched against AccSource, otherwise against Description. Each result row keeps display text
    ''' in cell values and key codes in cell tags.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSearch As FMerge_DataGridViewEntry, ByRef rbtnTBCode As RadioButton, ByRef sSearchCriteria As String, ByRef sEntityCode As String) As Boolean
        Dim dbcol As DataGridViewButtonColumn
        Dim dsEntity As DataSet
        Dim sSQL As String
        Dim sSearch As String

        Try

            'initalization
            sSearch = ""
            sSQL = ""
            dsEntity = New DataSet

            ' An empty criteria string leaves sSearch as "", so the pattern becomes '%%' and
            ' matches every non-null value. Single quotes are doubled so the text stays inside the
            ' SQL literal, e.g. O'Neil becomes O''Neil.
            If sSearchCriteria <> "" Then
                sSearch = sSearchCriteria
                sSearch = sSearch.Replace("'", "''")
            End If

            If rbtnTBCode.Checked = True Then
                ' Wildcards on both sides give a substring match: "100" finds 1001, 2100 and
                ' 51000.
                sSQL = "A.AccSource LIKE '%" & sSearch & "%'"
            Else
                sSQL = "A.Description LIKE '%" & sSearch & "%'"
            End If

            'create button control
            dbcol = New DataGridViewButtonColumn
            With dbcol
                .HeaderText = "Select"
                .Text = "Select"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            'initialize dgvSearch
            dgvSearch.Rows.Clear()
            ' Any exception from this first Columns.Clear is discarded, and the With block clears
            ' rows and columns again before rebuilding.
            Try
                dgvSearch.Columns.Clear()
            Catch ex As Exception
                Exit Try
            End Try


            With dgvSearch
                .Rows.Clear()
                .Columns.Clear()
                .AllowUserToAddRows = False
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Name = "Entity"
                ' The column Tag names the key field behind the Entity column. During the fill,
                ' each Entity cell's own Tag receives that row's Fin_Entity_Main_Code.
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "TB Code"
                .Columns(1).Name = "Code"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "TB Description"
                .Columns(2).Name = "Description"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                ' Both COA columns are lookup columns tagged Fin_COA_Code, so the code cell and
                ' the description cell each resolve to the same level-four key.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "COA Level 4 Code"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "COA_Code"
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "COA Level 4 Description"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Name = "Level4"
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige


                ' UseColumnTextForButtonValue shows "Select" on every row's button without any
                ' bound data, since DataPropertyName is empty.
                .Columns.Insert(5, dbcol)
                .Columns(5).Name = "Select"

                .Columns(0).Width = 150
                .Columns(1).Width = 120
                .Columns(2).Width = 250
                .Columns(3).Width = 90
                .Columns(4).Width = 260
                .Columns(5).Width = 60

                .MultiSelect = False
            End With


            ' sSQL first holds only the LIKE filter, is spliced into this WHERE clause, then holds
            ' the full query. The inner joins keep only imported rows that have a Trx_COAMap entry
            ' matching entity, AccSource and group, and that entry must resolve to an existing
            ' entity and level-four account.
            sSQL = "SELECT C.Fin_Entity_Main_Code, C.Description AS Entity, A.AccSource, A.Description, D.Fin_COA_Code, " & _
              "       COA_Code, D.Description AS Level4 " & _
              "FROM Trx_COAImport_TB A WITH (NOLOCK) " & _
              "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
              "     A.EntityCode = B.EntityCode AND A.AccSource = B.AccSource AND A.GroupCode = B.GroupCode " & _
              "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code " & _
              "     INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON B.Fin_COA_Code = D.Fin_COA_Code" & _
              " WHERE A.GroupCode = '" & clsData.GroupId & "' AND " & sSQL & " ORDER BY EntityFrontCode"

            'populate data into dgvSearch
            dsEntity = clsConnection.gf_NewExecuteDataset(sSQL)
            With dsEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all rows in one call and fills them by index. The indices line
                            ' up with the DataTable because the grid was just cleared and
                            ' AllowUserToAddRows is False, so no extra new-row placeholder shifts
                            ' them.
                            dgvSearch.Rows.Add(.Rows.Count)
                            For i As Integer = 0 To .Rows.Count - 1
                                dgvSearch.Rows(i).Cells("Entity").Value = .Rows(i).Item("Entity")
                                ' The visible cell shows the entity name while the Tag keeps the
                                ' entity code. Level4 and COA_Code cells follow the same pattern
                                ' with Fin_COA_Code.
                                dgvSearch.Rows(i).Cells("Entity").Tag = .Rows(i).Item("Fin_Entity_Main_Code")
                                dgvSearch.Rows(i).Cells("Code").Value = .Rows(i).Item("AccSource")
                                dgvSearch.Rows(i).Cells("Description").Value = .Rows(i).Item("Description")
                                dgvSearch.Rows(i).Cells("COA_Code").Value = .Rows(i).Item("COA_Code")
                                dgvSearch.Rows(i).Cells("COA_Code").Tag = .Rows(i).Item("Fin_COA_Code")
                                dgvSearch.Rows(i).Cells("Level4").Value = .Rows(i).Item("Level4")
                                dgvSearch.Rows(i).Cells("Level4").Tag = .Rows(i).Item("Fin_COA_Code")
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
