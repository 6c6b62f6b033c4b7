' Sets up a screen for selecting comparison data, grouped by entity and version and optionally by
' year and period. Form setup copies the shared year type into pTransactionYearType and points the
' entity, version and year lookups at their master tables. Once a year is chosen, the period
' lookup is pointed at rows for that year. The grid builders list the distinct combinations found
' in the chart-of-accounts, trial-balance, expected-result or journal comparison tables, each row
' with a Select check box. The row-visibility methods filter those rows by the codes chosen in the
' lookups, and gf_Validate and the security checks decide whether the user may go on. The grids'
' column names are shared with the filtering and validation code, so they must stay the same
' everywhere.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
''' <summary>
''' Inherits clsData and reads the current group, user group and year type through the class name
''' clsData, so every query here is limited to the group held there when the query text is built.
''' </summary>
Public Class clsTrxCompareDeleteBatch
    Inherits clsData

    ''' <summary>
    ''' Year type copied from clsData.TransactionYearType by either gf_IntializeForm overload;
    ''' gf_IntializePeriod reads it to choose the period query, so a form overload must run first.
    ''' If it is still Nothing, it equals neither "Year" nor "Quarter" and the per-period query is
    ''' used.
    ''' </summary>
    Public pTransactionYearType As String

#Region "INITIALIZED PROCEDURE"

    Overrides Function gf_IntializeForm() As Boolean

    End Function

    Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

#End Region

#Region "SAVE PROCEDURE"

    Overrides Function gf_SaveRecord() As Boolean

    End Function

    Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "INITIALIZE COMBOBOX PROCEDURE"

    ''' <summary>
    ''' Points the entity and version filter lookups at their queries for the current group. The
    ''' select lists must keep Fin_Entity_Main_Code and Fin_CompareVer_Code, because
    ''' gf_InitializeDGVRowVisible reads those columns back from the chosen item through
    ''' Text(column).
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean
        Try

            ' Stores the year type here as well as in the other overload, so gf_IntializePeriod
            ' works whichever overload the form calls.
            pTransactionYearType = clsData.TransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Lists only entities that have rows in Trx_Entity_History, joined to
                ' M_Entity_Main for the description; SubGroup_Code becomes an empty string when it
                ' is NULL.
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, " & _
                             "ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                             "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                             "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                ' The group filter uses the column Group_Code here, not GroupCode as in the other
                ' tables. GROUP BY collapses the many history rows of one entity into one lookup
                ' item; for example, three history rows for one entity give a single entry.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                               "GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                ' The entity lookup is sorted by description and ReturnValue names Description,
                ' while the filter code reads the code column, not this one.
                .ReturnValue = "Description"
            End With

            With cboVersion
                .ConnectionString = clsConnection.strConnection
                ' Lists the comparison versions of the current group, sorted by Code.
                ' Fin_CompareVer_Code is the value the row filter matches against the grid's
                ' hidden Fin_CompareVer_Code column.
                .SetQuerry = "SELECT Fin_CompareVer_Code, Code, Description " & _
                             "FROM M_Compare_Version WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function

    ''' <summary>
    ''' Sets up the year lookup and shows the current year type (for example "Quarter") in
    ''' lblPeriod, so the user sees what the period lookup will list.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef lblPeriod As Windows.Forms.Label, _
                              ByRef cboYear As DrateTix.FMerge_LookUp) As Boolean

        Try

            pTransactionYearType = clsData.TransactionYearType

            With cboYear
                .ConnectionString = clsConnection.strConnection
                ' Fin_Year_Code must stay in this select list, because gf_IntializePeriod and the
                ' four-lookup row filter both read it from the chosen year through
                ' Text("Fin_Year_Code").
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate " & _
                             "FROM M_Year WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' "

                ' Years are sorted by StartDate, not by FiscalYear text, so they appear in
                ' calendar order whatever their labels are.
                .OrderBy = "ORDER BY StartDate"

                .ReturnValue = "FiscalYear"
            End With

            lblPeriod.Text = pTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the period lookup for the year now chosen in cboYear. Call it after a year is
    ''' picked, and after a form overload has set pTransactionYearType. In every branch the lookup
    ''' keeps a Fin_Period_Code column, because the four-lookup row filter matches the grid's period
    ''' code against it.
    ''' </summary>
    Function gf_IntializePeriod(ByRef cboYear As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try

            ' The "0" default is replaced at once by the chosen year's code. The code is written
            ' straight into the SQL text inside quotes.
            Dim strFin_Year_Code As String = "0"

            strFin_Year_Code = cboYear.Text("Fin_Year_Code")

            With cboPeriod
                .ConnectionString = clsConnection.strConnection

                ' "Year" mode gives one item per year, "Quarter" gives one item per quarter, and
                ' any other value (including Nothing) gives one item per period.
                If pTransactionYearType = "Year" Then

                    ' The CTE reduces each year to its highest Fin_Period_Code and latest period
                    ' StartDate, so the lookup shows one row, labelled with FiscalYear, that
                    ' carries that year's highest period code. Although the join is LEFT OUTER,
                    ' the WHERE on B.GroupCode drops years with no period in the group, so such a
                    ' year yields no item.
                    .SetQuerry = ";WITH tblYear(Fin_Year_Code, Fin_Period_Code, StartDate) AS " & _
                                 "  ( " & _
                                 "      SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code), MAX(B.StartDate) " & _
                                 "      FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                 "      WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                                 "      GROUP BY A.Fin_Year_Code " & _
                                 "  ) " & _
                                 "SELECT B.Fin_Period_Code, FiscalYear FROM M_Year A WITH (NOLOCK) " & _
                                 "INNER JOIN tblYear B ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                 "WHERE GroupCode = '" & clsData.GroupId & "' AND B.Fin_Year_Code = '" & strFin_Year_Code & "' " & _
                                 "ORDER BY B.StartDate "

                    ' The whole statement, including WHERE and ORDER BY, is already in SetQuerry,
                    ' so these are blanked. A clause left on the same control by an earlier call
                    ' in per-period mode therefore does not stay in place.
                    .WhereClause = ""
                    .OrderBy = ""
                    .ReturnValue = "FiscalYear"

                ElseIf pTransactionYearType = "Quarter" Then

                    ' Groups the chosen year's periods by Fin_Quater_Code. Each quarter item
                    ' carries the highest Fin_Period_Code in that quarter and is sorted by the
                    ' latest StartDate in it. For example, a quarter made of three periods shows
                    ' once, and filtering by it matches grid rows only at its highest period code.
                    .SetQuerry = ";WITH tblQuarter(Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                                 "  ( " & _
                                 "      SELECT A.Fin_Year_Code, Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode, MAX(B.StartDate) " & _
                                 "      FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                 "      WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                                 "     GROUP BY A.Fin_Year_Code, Fin_Quater_Code " & _
                                 "  ) " & _
                                 "SELECT B.Fin_Period_Code, B.Fin_Quater_Code FROM M_Year WITH (NOLOCK) " & _
                                 "INNER JOIN tblQuarter B ON M_Year.Fin_Year_Code = B.Fin_Year_Code " & _
                                 "WHERE M_Year.GroupCode = '" & clsData.GroupId & "' AND B.Fin_Year_Code = '" & strFin_Year_Code & "' ORDER BY B.StartDate"

                    ' Cleared for the same reason as in the Year branch: the query text is
                    ' complete without them.
                    .WhereClause = ""
                    .OrderBy = ""
                    .ReturnValue = "Fin_Quater_Code"

                Else
                    ' Per-period mode lists every period of the chosen year by start date. Here
                    ' the query is split into select, where and order parts like the other
                    ' lookups.
                    .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) "
                    .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Year_Code ='" & strFin_Year_Code & "'"
                    .OrderBy = "ORDER BY StartDate"
                    .ReturnValue = "FiscalPeriod"
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#End Region

#Region "INITIALIZE DATAGRIDVIEW FOR PROCESS"

    ''' <summary>
    ''' Rebuilds the grid with hidden entity and version code columns, their visible descriptions,
    ''' and a Select check box. It then fills one row per distinct entity/version pair that has
    ''' chart-of-accounts import or mapping data in the current group.
    ''' </summary>
    Function gf_IntializeCOADGV(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strSql As String = ""
            Dim dtsDataGridViewProcess As New DataSet

            With dgvDetails
                .Rows.Clear()
                ' Any exception from clearing the columns is swallowed, so the column inserts
                ' below still run.
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' The column names set here (EntityCode, Fin_CompareVer_Code, Select) are the keys
                ' that gf_InitializeDGVRowVisible and gf_Validate look up, so renaming one breaks
                ' them.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "EntityCode"
                .Columns(0).Name = "EntityCode"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Entity"
                .Columns(1).Name = "Entity"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Fin_CompareVer_Code"
                .Columns(2).Name = "Fin_CompareVer_Code"
                .Columns(2).ReadOnly = True
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Version"
                .Columns(3).Name = "Version"
                .Columns(3).ReadOnly = True

                ' Select is the only editable column and the only one gf_Validate inspects.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn())
                .Columns(4).HeaderText = "Select"
                .Columns(4).Name = "Select"
                .Columns(4).ReadOnly = False

                .Columns(1).Width = 400
                .Columns(3).Width = 300
                .Columns(4).Width = 100

            End With

            ' UNION ALL keeps a pair that appears in both the import and the map table twice, and
            ' the outer SELECT DISTINCT then reduces it to one row. For example, entity X with
            ' version V in both tables yields a single grid row. The rows are sorted by entity
            ' description, then by version description.
            strSql = ";WITH tblTemp(EntityCode, Entity, Fin_CompareVer_Code, Version) AS " & _
                     "    ( " & _
                     "        SELECT DISTINCT A.EntityCode, B.Description, C.Fin_CompareVer_Code, C.Description " & _
                     "        FROM Trx_Compare_COAImport A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                     "             A.EntityCode = Fin_Entity_Main_Code " & _
                     "             INNER JOIN M_Compare_Version C WITH (NOLOCK) ON A.Fin_CompareVer_Code = C.Fin_CompareVer_Code " & _
                     "        WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                     "        UNION ALL " & _
                     "        SELECT DISTINCT A.EntityCode, B.Description, C.Fin_CompareVer_Code, C.Description " & _
                     "        FROM Trx_Compare_COAMap A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON A.EntityCode = Fin_Entity_Main_Code " & _
                     "             INNER JOIN M_Compare_Version C WITH (NOLOCK) ON A.Fin_CompareVer_Code = C.Fin_CompareVer_Code " & _
                     "        WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                     "    ) SELECT DISTINCT EntityCode, Entity, Fin_CompareVer_Code, Version FROM tblTemp ORDER BY Entity, Version"

            ' The grid's rows were cleared above, so an empty result or a missing table leaves the
            ' grid with no rows.
            dtsDataGridViewProcess = clsConnection.gf_ExecuteDataset(strSql)

            With dtsDataGridViewProcess
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dgvDetails.Rows.Clear()
                            ' Adds all blank rows in one call, then fills them by index, so grid
                            ' row i holds result row i in query order.
                            dgvDetails.Rows.Add(.Rows.Count)
                            Dim intCurrentRow As Integer

                            For intCurrentRow = 0 To .Rows.Count - 1
                                dgvDetails.Rows.Item(intCurrentRow).Cells("EntityCode").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("EntityCode"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Entity").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Entity"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_CompareVer_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Version").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Version"))
                            Next

                        End If

                    End With
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same layout as the chart-of-accounts grid, with hidden year and period codes and their
    ''' visible fiscal labels added. It lists distinct entity/version/period combinations from one
    ''' of two source tables, chosen by iType.
    ''' </summary>
    Function gf_IntializeTBExpResultDGV(ByRef iType As Integer, _
                                        ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            Dim strSql As String = ""
            Dim dtsDataGridViewProcess As New DataSet

            With dgvDetails
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' The hidden code columns sit at indexes 0, 2, 4 and 6, and the visible labels at
                ' 1, 3, 5 and 7. The width settings below depend on those indexes.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "EntityCode"
                .Columns(0).Name = "EntityCode"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Entity"
                .Columns(1).Name = "Entity"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Fin_CompareVer_Code"
                .Columns(2).Name = "Fin_CompareVer_Code"
                .Columns(2).ReadOnly = True
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Version"
                .Columns(3).Name = "Version"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Fin_Year_Code"
                .Columns(4).Name = "Fin_Year_Code"
                .Columns(4).ReadOnly = True
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn())
                .Columns(5).HeaderText = "Fiscal Year"
                .Columns(5).Name = "FiscalYear"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn())
                .Columns(6).HeaderText = "Fin_Period_Code"
                .Columns(6).Name = "Fin_Period_Code"
                .Columns(6).ReadOnly = True
                .Columns(6).Visible = False

                .Columns.Insert(7, New DataGridViewTextBoxColumn())
                .Columns(7).HeaderText = "Fiscal Period"
                .Columns(7).Name = "FiscalPeriod"
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New DataGridViewCheckBoxColumn())
                .Columns(8).HeaderText = "Select"
                .Columns(8).Name = "Select"
                .Columns(8).ReadOnly = False

                .Columns(1).Width = 250
                .Columns(3).Width = 200
                .Columns(5).Width = 130
                .Columns(7).Width = 130
                .Columns(8).Width = 100

            End With

            ' iType 1 reads Trx_Compare_TBImport; any other value, including 0, reads
            ' Trx_Compare_Expected_Main.
            If iType = 1 Then
                ' YearStartDate and PeriodStartDate are selected but never copied to the grid.
                ' With SELECT DISTINCT, SQL Server needs ORDER BY items in the select list, and
                ' they give the year-then-period calendar order within each entity and version.
                strSql = "SELECT DISTINCT A.EntityCode, B.Description AS Entity, C.Fin_CompareVer_Code, C.Description AS Version, " & _
                                "E.Fin_Year_Code, E.FiscalYear, E.StartDate AS YearStartDate, " & _
                                "D.Fin_Period_Code, FiscalPeriod, D.StartDate AS PeriodStartDate " & _
                         "FROM Trx_Compare_TBImport A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON A.EntityCode = Fin_Entity_Main_Code " & _
                         "     INNER JOIN M_Compare_Version C WITH (NOLOCK) ON A.Fin_CompareVer_Code = C.Fin_CompareVer_Code " & _
                         "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                         "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                         "ORDER BY B.Description, C.Description, E.StartDate, D.StartDate"
            Else
                ' Identical to the TB query except for the source table. A change to the columns
                ' here must be matched there and in the fill loop below.
                strSql = "SELECT DISTINCT A.EntityCode, B.Description AS Entity, C.Fin_CompareVer_Code, C.Description AS Version, " & _
                                "E.Fin_Year_Code, E.FiscalYear, E.StartDate AS YearStartDate, " & _
                                "D.Fin_Period_Code, FiscalPeriod, D.StartDate AS PeriodStartDate " & _
                         "FROM Trx_Compare_Expected_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON A.EntityCode = Fin_Entity_Main_Code " & _
                         "     INNER JOIN M_Compare_Version C WITH (NOLOCK) ON A.Fin_CompareVer_Code = C.Fin_CompareVer_Code " & _
                         "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                         "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                         "ORDER BY B.Description, C.Description, E.StartDate, D.StartDate"
            End If

            ' Uses gf_NewExecuteDataset, while the other two grid builders use gf_ExecuteDataset.
            dtsDataGridViewProcess = clsConnection.gf_NewExecuteDataset(strSql)

            With dtsDataGridViewProcess
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dgvDetails.Rows.Clear()
                            dgvDetails.Rows.Add(.Rows.Count)
                            Dim intCurrentRow As Integer

                            For intCurrentRow = 0 To .Rows.Count - 1
                                dgvDetails.Rows.Item(intCurrentRow).Cells("EntityCode").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("EntityCode"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Entity").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Entity"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_CompareVer_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Version").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Version"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_Year_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("FiscalYear").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("FiscalYear"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_Period_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_Period_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("FiscalPeriod").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("FiscalPeriod"))
                            Next

                        End If

                    End With
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds a grid of journal headers for the current group. The query has no DISTINCT and
    ''' includes the hidden Fin_Compare_Jr_Code, so each journal gets its own row even when several
    ''' share an entity, version and period.
    ''' </summary>
    Function gf_IntializeJrDGV(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            Dim strSql As String = ""
            Dim dtsDataGridViewProcess As New DataSet

            With dgvDetails
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' Putting the journal code first shifts every other column one place to the right
                ' compared with the TB grid. The widths below use the shifted indexes (2, 4, 6, 8,
                ' 9), and the filters and validation still find columns by name.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Fin_Compare_Jr_Code"
                .Columns(0).Name = "Fin_Compare_Jr_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "EntityCode"
                .Columns(1).Name = "EntityCode"
                .Columns(1).ReadOnly = True
                .Columns(1).Visible = False

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Entity"
                .Columns(2).Name = "Entity"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Fin_CompareVer_Code"
                .Columns(3).Name = "Fin_CompareVer_Code"
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Version"
                .Columns(4).Name = "Version"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DataGridViewTextBoxColumn())
                .Columns(5).HeaderText = "Fin_Year_Code"
                .Columns(5).Name = "Fin_Year_Code"
                .Columns(5).ReadOnly = True
                .Columns(5).Visible = False

                .Columns.Insert(6, New DataGridViewTextBoxColumn())
                .Columns(6).HeaderText = "Fiscal Year"
                .Columns(6).Name = "FiscalYear"
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DataGridViewTextBoxColumn())
                .Columns(7).HeaderText = "Fin_Period_Code"
                .Columns(7).Name = "Fin_Period_Code"
                .Columns(7).ReadOnly = True
                .Columns(7).Visible = False

                .Columns.Insert(8, New DataGridViewTextBoxColumn())
                .Columns(8).HeaderText = "Fiscal Period"
                .Columns(8).Name = "FiscalPeriod"
                .Columns(8).ReadOnly = True

                .Columns.Insert(9, New DataGridViewCheckBoxColumn())
                .Columns(9).HeaderText = "Select"
                .Columns(9).Name = "Select"
                .Columns(9).ReadOnly = False

                .Columns(2).Width = 250
                .Columns(4).Width = 200
                .Columns(6).Width = 130
                .Columns(8).Width = 130
                .Columns(9).Width = 100

            End With

            ' Period and year are reached through the journal's Fin_Period_Code. A journal whose
            ' period, version or entity has no master row is left out by the inner joins.
            strSql = "SELECT Fin_Compare_Jr_Code, A.EntityCode, B.Description AS Entity, C.Fin_CompareVer_Code, C.Description AS Version, " & _
                     "       E.Fin_Year_Code, E.FiscalYear, E.StartDate AS YearStartDate, " & _
                     "       D.Fin_Period_Code, FiscalPeriod, D.StartDate AS PeriodStartDate " & _
                     "FROM Trx_Compare_Jr_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                     "     A.EntityCode = Fin_Entity_Main_Code " & _
                     "     INNER JOIN M_Compare_Version C WITH (NOLOCK) ON A.Fin_CompareVer_Code = C.Fin_CompareVer_Code " & _
                     "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                     "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " & _
                     "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                     "ORDER BY B.Description, C.Description, E.StartDate, D.StartDate"

            dtsDataGridViewProcess = clsConnection.gf_ExecuteDataset(strSql)

            With dtsDataGridViewProcess
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dgvDetails.Rows.Clear()
                            dgvDetails.Rows.Add(.Rows.Count)
                            Dim intCurrentRow As Integer

                            ' Copies each column by name, so the grid's column order does not need
                            ' to match the query's.
                            For intCurrentRow = 0 To .Rows.Count - 1
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_Compare_Jr_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_Compare_Jr_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("EntityCode").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("EntityCode"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Entity").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Entity"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_CompareVer_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Version").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Version"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_Year_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("FiscalYear").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("FiscalYear"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("Fin_Period_Code").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("Fin_Period_Code"))
                                dgvDetails.Rows.Item(intCurrentRow).Cells("FiscalPeriod").Value = clsExtended.IsDBStrNull(.Rows(intCurrentRow).Item("FiscalPeriod"))
                            Next

                        End If

                    End With
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#End Region

#Region "SEARCH DATAGRIDVIEW ROWVISIBLE PROCEDURE"

    ''' <summary>
    ''' Shows only the grid rows that match the entity and/or version chosen in the two lookups.
    ''' With both empty, every row is shown. Rows are shown or hidden, not removed, so hidden rows
    ''' keep their Select state.
    ''' </summary>
    Function gf_InitializeDGVRowVisible(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Starts as "show all". Any filled lookup switches to "hide, then reshow matches", and
            ' the code it compares against is read from the lookup's chosen item.
            Dim blnVisible As Boolean = True
            Dim strFin_Entity_Main_Code As String = ""
            Dim strFin_CompareVer_Code As String = ""

            If cboEntity.Text.Trim <> "" Then
                blnVisible = False
                strFin_Entity_Main_Code = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            If cboVersion.Text.Trim <> "" Then
                blnVisible = False
                strFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")
            End If

            With dgvDetail
                If .Rows.Count > 0 Then
                    Dim intCurrentRow As Integer
                    For intCurrentRow = 0 To .Rows.Count - 1
                        ' Each row is first set to the default. In filter mode it is hidden here
                        ' and made visible again only by the branch that fits the filled lookups.
                        .Rows.Item(intCurrentRow).Visible = blnVisible
                        If blnVisible = False Then
                            ' Both filled: the row must match both codes. For example, entity E1
                            ' with version V2 shows only rows whose hidden columns hold E1 and V2.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim <> "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Entity only: rows of that entity show for every version.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim = "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Version only: rows of that version show for every entity. The inner
                            ' check repeats the outer condition, so the result is the same.
                            If cboEntity.Text.Trim = "" And cboVersion.Text.Trim <> "" Then
                                If cboVersion.Text.Trim <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code Then
                                        .Rows.Item(intCurrentRow).Visible = True
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Four-lookup filter for grids that carry year and period codes (the TB/expected-result and
    ''' journal grids). Each filled lookup narrows the rows, and the matching branch is picked by
    ''' which lookups are filled. In Year or Quarter mode the chosen period item carries the highest
    ''' period code of that year or quarter, so only grid rows at that period match.
    ''' </summary>
    Function gf_InitializeDGVRowVisible(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboVersion As DrateTix.FMerge_LookUp, _
                                        ByRef cboYear As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' True only when all four lookups are empty; then every row is shown.
            Dim blnVisible As Boolean = True
            Dim strFin_Entity_Main_Code As String = ""
            Dim strFin_CompareVer_Code As String = ""
            Dim strFin_Year_Code As String = ""
            Dim strFin_Period_Code As String = ""

            If cboEntity.Text.Trim <> "" Then
                blnVisible = False
                strFin_Entity_Main_Code = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            If cboVersion.Text.Trim <> "" Then
                blnVisible = False
                strFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")
            End If

            ' The year code is read from the chosen year item. It is compared with the grid's
            ' hidden Fin_Year_Code column, which came from M_Year through the period's year.
            If cboYear.Text.Trim <> "" Then
                blnVisible = False
                strFin_Year_Code = cboYear.Text("Fin_Year_Code")
            End If

            ' Period code from the chosen period item, compared with the grid's hidden
            ' Fin_Period_Code.
            If cboPeriod.Text.Trim <> "" Then
                blnVisible = False
                strFin_Period_Code = cboPeriod.Text("Fin_Period_Code")
            End If

            With dgvDetail
                If .Rows.Count > 0 Then
                    Dim intCurrentRow As Integer
                    For intCurrentRow = 0 To .Rows.Count - 1
                        ' Hides every row in filter mode before testing. When a period is chosen
                        ' but the year lookup is empty, none of the branches below applies, so
                        ' every row stays hidden.
                        .Rows.Item(intCurrentRow).Visible = blnVisible
                        If blnVisible = False Then
                            ' All four filled: entity, version, year and period must all match.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim <> "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim <> "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Period_Code").Value) = strFin_Period_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Entity, version and year filled: rows of any period in that year
                            ' show.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim <> "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim = "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Entity, year and period filled with no version: rows for that entity
                            ' and period show across all versions.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim = "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim <> "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Period_Code").Value) = strFin_Period_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Entity and year only: every version and period of that entity within
                            ' the year.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim = "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim = "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Version, year and period with no entity: every entity at that period
                            ' for the version.
                            If cboEntity.Text.Trim = "" And cboVersion.Text.Trim <> "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim <> "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Period_Code").Value) = strFin_Period_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Version and year only.
                            If cboEntity.Text.Trim = "" And cboVersion.Text.Trim <> "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim = "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Entity and version with no year or period: every period of that
                            ' pair.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim <> "" And cboYear.Text.Trim = "" And cboPeriod.Text.Trim = "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Entity only.
                            If cboEntity.Text.Trim <> "" And cboVersion.Text.Trim = "" And cboYear.Text.Trim = "" And cboPeriod.Text.Trim = "" Then
                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("EntityCode").Value) = strFin_Entity_Main_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Version only. The inner check repeats the outer condition.
                            If cboEntity.Text.Trim = "" And cboVersion.Text.Trim <> "" And cboYear.Text.Trim = "" And cboPeriod.Text.Trim = "" Then
                                If cboVersion.Text.Trim <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_CompareVer_Code").Value) = strFin_CompareVer_Code Then
                                        .Rows.Item(intCurrentRow).Visible = True
                                    End If
                                End If
                            End If

                            ' Year and period only: all entities and versions at that period.
                            If cboEntity.Text.Trim = "" And cboVersion.Text.Trim = "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim <> "" Then

                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code And _
                                   clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Period_Code").Value) = strFin_Period_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If

                            ' Year only: every row whose period falls in that year.
                            If cboEntity.Text.Trim = "" And cboVersion.Text.Trim = "" And cboYear.Text.Trim <> "" And cboPeriod.Text.Trim = "" Then

                                If clsExtended.IsDBStrNull(.Rows.Item(intCurrentRow).Cells("Fin_Year_Code").Value) = strFin_Year_Code Then
                                    .Rows.Item(intCurrentRow).Visible = True
                                End If
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#End Region

#Region "VALIDATION PROCEDURE"

    ''' <summary>
    ''' Returns True only when the grid has rows and at least one row has Select ticked. An empty
    ''' grid returns False without setting any error message. When nothing is ticked, the error icon
    ''' is placed on chkShowAll using the InvalidRecordProceed resource text.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                         ByRef chkShowAll As Windows.Forms.CheckBox, _
                         ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            Dim intCheckCount As Integer

            ErrorProvider.Clear()

            ' Assumed valid until a check below fails; the exception handler also returns False.
            gf_Validate = True

            With dgvDetails
                ' An empty grid exits here as invalid, before the error provider is used.
                If .Rows.Count > 0 Then

                    Dim intCurrentRow As Integer

                    For intCurrentRow = 0 To .Rows.Count - 1
                        ' Only a cell whose value is True counts, so a row that was never ticked
                        ' does not. The loop stops at the first ticked row, because one is enough;
                        ' hidden rows are counted too.
                        If .Rows.Item(intCurrentRow).Cells("Select").Value = True Then
                            intCheckCount = intCheckCount + 1
                            Exit For
                        End If
                    Next

                Else
                    gf_Validate = False
                    Exit Function
                End If

            End With

            ' intCheckCount is still its default 0 when no row was ticked.
            If intCheckCount = 0 Then
                ErrorProvider.SetError(chkShowAll, clsError.resourcesError.GetString("InvalidRecordProceed"))
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

#End Region

#Region "USER SECURITIES VALIDATION PROCEDURE"

    ''' <summary>
    ''' Asks clsData whether the current user group may run the process for the "CompareModuleTranx"
    ''' form. If the check throws, the error is passed to the handler and False is returned, which
    ''' blocks the user.
    ''' </summary>
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try

            gf_ValidateBatchProcessUserSecurities = True

            ' This result replaces the True set above, so the permission check alone decides the
            ' outcome.
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("CompareModuleTranx", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Picks the save-permission check when blnIsSave is True and the delete-permission check
    ''' otherwise, both for "CompareModuleTranx" and the current user group. An exception returns
    ''' False.
    ''' </summary>
    Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' A caller that passes False gets the delete permission, so the flag alone chooses
            ' which right is tested.
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("CompareModuleTranx", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("CompareModuleTranx", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

    Overrides Function gf_DeleteRecord() As Boolean

    End Function

End Class
