' Drives a cash-flow reconciliation working tool: it sets up the form's lookups and grids, calls a
' stored procedure that returns four result tables for a chosen group or entity, period and data
' type, and turns those tables into grid rows, summary totals and a report. The tables pass
' between methods in one DataSet that callers hand over ByRef. pf_RenameDS names the tables by
' position, and every later step finds a table by that name, so a retrieve (gf_RetriveAll or the
' public gf_RetrieveRecord) has to run before display, save or report. Saving writes a header row
' and four sets of detail rows inside one transaction together with an audit entry; an update
' first deletes the old detail rows in that same transaction. The gf_Validate overloads chain
' field checks, uniqueness queries and period-lock checks, stop at the first failure and mark the
' offending control through an ErrorProvider.
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness
Imports RalviRel
Imports System.Text
Imports DrateTix
Imports FmergeReport.clsReportView

''' <summary>
''' Nearly all form work happens in overloads of the base class's gf_ methods. These take the form's
''' controls ByRef instead of keeping them in fields, so the only instance state is the three fields
''' declared below. The working DataSet itself is never stored here; the caller owns it and passes
''' it into each call.
''' </summary>
Public Class clsTrxCFReconWorkingTool
    Inherits clsData


#Region "Declaration"
    ''' <summary>
    ''' Filled from clsData.CashFlowTransactionYearType by the four-lookup initializer. It limits
    ''' which option types are offered and becomes the period label text for option IDs 1000 and
    ''' 3000. For that label to be meaningful, the four-lookup initializer must run before the
    ''' option-type overload.
    ''' </summary>
    Public pCashFlowTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport, which asks it for the EndDate of the chosen period to build
    ''' the report's period caption.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Used only by gf_ProcessReport to run the report definition against the prepared data set;
    ''' the result is handed to clsData.ShowForm.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView

#End Region

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ' Default Initialization
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef cboSortBy As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As Boolean
        ' Fills the summary grid with every saved working record of the current group and current
        ' fiscal year, hides the key columns, renames and sizes the visible ones, and filters the
        ' view to the current period. It then configures all lookups, including sort-by, through
        ' the private five-lookup overload. Errors are caught by the inner handler, so the empty
        ' Finally adds nothing to the flow.
        Try
            Dim dt_datagridview As DataTable
            Dim dsSummary As DataSet
            Dim sSQL As String
            Try
                dsSummary = New DataSet
                ' The LEFT JOINs use ISNULL(...,0) so that a record with no sub group or no entity
                ' still appears, with '-' as its group or entity name. The INNER JOIN to
                ' M_SystemParameter, restricted to 'CFReconWorkingToolOption' rows, supplies the
                ' data-type description. FiscalPeriod is cast to INT for ordering so that period
                ' 10 sorts after 9 and not after 1, as plain text would.
                sSQL = "SELECT Fin_CF_ReconWorking_Code, A.Code, A.Description, A.SubGroupCode, ISNULL(F.Description,'-') AS GroupName, " & _
                       "       A.EntityCode, ISNULL(G.Description,'-') AS EntityName, D.Description AS OptionTypeDesc, A.Fin_Period_Code, " & _
                       "       FiscalPeriod " & _
                       "FROM Trx_CF_ReconWorking_Main A WITH (NOLOCK) " & _
                       "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                       "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                       "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON ParameterID = OptionType " & _
                       "     LEFT JOIN M_Entity_Details F WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = F.Fin_Entity_Main_Code " & _
                       "     LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = G.Fin_Entity_Main_Code " & _
                       "WHERE A.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & Replace(clsData.CurrentYear, "'", "''") & "' AND " & _
                       "      ParameterType = 'CFReconWorkingToolOption' " & _
                       "ORDER BY CAST(FiscalPeriod AS INT), A.Code"

                ' Table 0 of the result is bound straight to the grid, so the column names below
                ' are the SELECT's column names and aliases; renaming an alias in the query breaks
                ' these column lookups.
                dsSummary = clsConnection.gf_ExecuteDataset(sSQL)

                With dgvSummary.dgvData
                    .DataSource = dsSummary.Tables(0)
                    .Refresh()

                    ' The hidden key columns stay in the bound table, so code that reads a
                    ' selected grid row can still get the record code, group, entity and period
                    ' keys even though the user cannot see them.
                    .Columns("Fin_CF_ReconWorking_Code").Visible = False
                    .Columns("SubGroupCode").Visible = False
                    .Columns("EntityCode").Visible = False
                    .Columns("Fin_Period_Code").Visible = False

                    ' GroupName, EntityName and OptionTypeDesc are aliases defined in the SQL
                    ' above; each header change must match its alias exactly, or the column lookup
                    ' throws and the inner Catch reports it.
                    .Columns("GroupName").HeaderText = "Group"
                    .Columns("EntityName").HeaderText = "Entity"
                    .Columns("OptionTypeDesc").HeaderText = "Data Type"
                    .Columns("FiscalPeriod").HeaderText = "Period"

                    .Columns("Code").Width = 100
                    .Columns("Description").Width = 220
                    .Columns("GroupName").Width = 150
                    .Columns("EntityName").Width = 150
                    .Columns("OptionTypeDesc").Width = 95
                    .Columns("FiscalPeriod").Width = 60
                End With

                ' The filter checkbox is ticked so the form shows that a filter is active.
                ' Example: with CurrentPeriod = 3 the filter is "FiscalPeriod = 3". Rows of other
                ' periods stay in the table and are only hidden by the DefaultView, so clearing
                ' RowFilter brings them back without another query.
                dgvSummary.chkFilterBy.Checked = True
                dt_datagridview = CType(dgvSummary.dgvData.DataSource, DataTable)
                dt_datagridview.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
                ' The same table is assigned again so the grid picks up the RowFilter just set on
                ' its DefaultView.
                dgvSummary.dgvData.DataSource = dt_datagridview


                ' Calls the private five-lookup overload, which configures group, entity, option
                ' type and sub category, then adds the sort-by lookup with its default choice.
                gf_IntializeForm(cboGroup, cboEntity, cboOptionType, cboSortBy, cboSubCategory)
            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
            End Try
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Configures each lookup's connection, query, WHERE clause, ORDER BY clause and display
    ''' column. Queries are scoped to clsData.GroupId. The option-type list is narrowed by the
    ''' cached year type, and the sub-category lookup is optional: callers may pass Nothing for it.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try
            Dim strPerType As String
            ' Cached before the option-type WHERE clause is built, because that clause depends on
            ' it. The period overload also reads it later for the label.
            pCashFlowTransactionYearType = clsData.CashFlowTransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' Only rows flagged IsGroup='True' are offered as groups. The description comes
                ' from M_Entity_Details, while the key is Fin_Entity_Main_Code, which
                ' gf_ProcessData later sends as @EntityCode with @IsGroup = 1.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' The entity WHERE clause filters only on Group_Code, so every M_Entity_Main row
                ' of the group is listed, whatever its IsGroup flag.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"

                ' These two properties give the lookup an assembly name and a form name; the
                ' values are used as they stand.
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            'Option Type / Data Type
            strPerType = ""
            ' Year type "Year" keeps only ParameterID 3000, and "Quarter" keeps 2000 and 3000. Any
            ' other value, including an empty one, adds no filter, so every option row is listed.
            ' Example: "Quarter" gives WHERE ParameterType = 'CFReconWorkingToolOption' AND
            ' ParameterID IN (2000, 3000).
            If pCashFlowTransactionYearType = "Year" Then
                strPerType = " AND ParameterID = 3000"
            ElseIf pCashFlowTransactionYearType = "Quarter" Then
                strPerType = " AND ParameterID IN (2000, 3000)"
            Else
                strPerType = ""
            End If
            With cboOptionType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CFReconWorkingToolOption'" & strPerType
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
            ' The sub category is skipped when the caller passes Nothing. When present, it lists
            ' sub categories of the group whose main category code is 2, 3, 4 or 5 and that are
            ' flagged ShowOnCashFlow; its Fin_SubCategoryCode column is what the movement overload
            ' filters on.
            If Not cboSubCategory Is Nothing Then
                With cboSubCategory
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_SubCategoryCode, SubCategoryCode, A.Description FROM M_CashFlow_SubCategory A WITH (NOLOCK) " & _
                                 "INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                                 "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                    .WhereClause = "WHERE A.GroupCode='" & clsData.GroupId & "' AND MainCategoryCode IN (2,3,4,5) AND ShowOnCashFlow = 'True'"
                    .OrderBy = "ORDER BY SubCategoryCode"
                    .ReturnValue = "Description"
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Delegates the four shared lookups to the public overload, then configures sort-by.
    ''' ReturnID("1000", "ParameterID") preselects the row whose ParameterID is 1000;
    ''' gf_InitializeDGV maps that choice to GroupType then SubCategoryCode ordering.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef cboSortBy As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try
            gf_IntializeForm(cboGroup, cboEntity, cboOptionType, cboSubCategory)
            With cboSortBy
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CFReconWorkingToolSortBy'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("1000", "ParameterID")
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reacts to a change of data type. It clears the period lookup, reloads its list through
    ''' clsExtended.gf_retrieveCashFlowLookUpPeriod and sets the period label. IDs 1000 and 3000
    ''' reload with an empty type and show the cached year type. ID 2000 shows "Quarter" and passes
    ''' that label text as the period type. Any other ID only clears the period text.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboOptionType As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim sParameterID As String
            ' An empty option type exits before the period is cleared, so the period lookup and
            ' label keep their current values.
            If cboOptionType.Text.Trim = "" Then Exit Function
            ' The lookup's column-indexed Text returns the named column of the chosen row. The
            ' whole class reads keys this way, for example "ParameterID", "Fin_Period_Code" and
            ' "Fin_Entity_Main_Code".
            sParameterID = cboOptionType.Text("ParameterID")
            cboPeriod.Text = ""
            If sParameterID = "1000" Or sParameterID = "3000" Then
                clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
                lblPeriod.Text = pCashFlowTransactionYearType
            End If

            If sParameterID = "2000" Then
                lblPeriod.Text = "Quarter"
                clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, lblPeriod.Text)
            End If

            ' After the reload, this selects whatever text the period lookup now holds, matched
            ' against its ReturnValue column.
            cboPeriod.ReturnID(cboPeriod.Text, cboPeriod.ReturnValue)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures a lookup over M_SystemParameter rows of the given ParameterType, with apostrophes
    ''' in the type doubled. It uses the same three-column SELECT as the option-type and sort-by
    ''' lookups.
    ''' </summary>
    Private Function gf_IntializeSysParamLookUp(ByRef cboSysParameter As FMerge_LookUp, ByRef sParameterType As String) As Boolean
        With cboSysParameter
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
            .WhereClause = "WHERE ParameterType = '" & Replace(sParameterType, "'", "''") & "'"
            .OrderBy = "ORDER BY ParameterID"
            .ReturnValue = "Description"
        End With
    End Function

    ''' <summary>
    ''' Rebuilds the reconciliation grid from nothing: 14 columns in fixed order 0 to 13.
    ''' gf_InitializeDGV writes cells by the Name values set here, so a column's Name must stay in
    ''' step with the matching column of the Compute table. Widths are set later by index, so
    ''' inserting a column means renumbering every later width line. Any exception is caught without
    ''' a message.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvReconWorking As FMerge_DataGridViewEntry) As Boolean
        Dim btnDetail As DataGridViewButtonColumn
        Try
            ' With UseColumnTextForButtonValue every row shows the column text "Detail" as its
            ' button caption. DataPropertyName is empty because the grid is filled cell by cell,
            ' not bound.
            btnDetail = New DataGridViewButtonColumn
            With btnDetail
                .HeaderText = "Detail"
                .Text = "Detail"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvReconWorking
                ' Rows and columns are cleared first so that each call builds a fresh layout and
                ' does not stack a second set of columns on top of the first.
                .Rows.Clear()
                .Columns.Clear()
                ' Auto-sizing is turned off so the fixed widths set at the end of this method take
                ' effect.
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_SubCategoryCode"
                .Columns(0).Name = "Fin_SubCategoryCode"
                .Columns(0).Visible = False
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "SubCategoryCode"
                .Columns(1).Name = "SubCategoryCode"
                .Columns(1).Visible = False
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "CF Subcategory"
                .Columns(2).Name = "SubCategory"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                ' Freezing columns 2 and 3 keeps the sub-category name and the Detail button in
                ' view while the user scrolls right across the ten number columns.
                .Columns(2).Frozen = True
                .Columns.Insert(3, btnDetail)
                .Columns(3).ReadOnly = True
                .Columns(3).Name = "Detail"
                .Columns(3).Frozen = True

                ' Every amount column uses the FMerge_NumberBox cell type and is read-only with a
                ' beige background, like column 2, so the grid only displays values and accepts no
                ' edits.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Previous Period"
                .Columns(4).Name = "TotalBegin"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Less Current Period"
                .Columns(5).Name = "TotalEnd"
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                ' The headers follow the reconciliation chain: B/F - C/F, less inflow or outflow,
                ' transfers, non-cash and NCI/acquisition/disposal, add forex, less working
                ' capital, giving Net Var. The movement overload computes its subtotal and net
                ' variance in the same order.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "B/F - C/F"
                .Columns(6).Name = "BEMov"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Less Inflow/ (Outflow)"
                .Columns(7).Name = "CFMov"
                .Columns(7).ReadOnly = True
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Less CF Trf (Dr)/Cr"
                .Columns(8).Name = "CFTrf"
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Less Non-Cash, Inv/Fin (Inc)/Exp"
                .Columns(9).Name = "NonCash"
                .Columns(9).ReadOnly = True
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Less NCI/Acq /Disp"
                .Columns(10).Name = "NCIAcqDisp"
                .Columns(10).ReadOnly = True
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "Add Forex"
                .Columns(11).Name = "Forex"
                .Columns(11).ReadOnly = True
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(12).HeaderText = "Less Working Capital"
                .Columns(12).Name = "WorkingCap"
                .Columns(12).ReadOnly = True
                .Columns(12).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(13, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(13).HeaderText = "Net Var"
                .Columns(13).Name = "Variance"
                .Columns(13).ReadOnly = True
                .Columns(13).DefaultCellStyle.BackColor = Color.Beige

                ' Widths are set by index once all columns exist. Column 9 is wider, presumably to
                ' fit its longer header.
                .Columns(2).Width = 210
                .Columns(3).Width = 50
                .Columns(4).Width = 90

                .Columns(5).Width = 90
                .Columns(6).Width = 90
                .Columns(7).Width = 90
                .Columns(8).Width = 90
                .Columns(9).Width = 110
                .Columns(10).Width = 90
                .Columns(11).Width = 90
                .Columns(12).Width = 90
                .Columns(13).Width = 90

                ' Single selection keeps at most one sub-category row selected at a time.
                .MultiSelect = False

            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sorts the Compute table by the chosen sort option, rebuilds the grid and copies one data row
    ''' into each grid row. The Detail button is enabled only on GroupType "1" rows, and GroupType
    ''' "1" rows with zero variance are hidden when the checkbox asks for it. An empty data set
    ''' leaves the grid untouched.
    ''' </summary>
    Public Function gf_InitializeDGV(ByRef lDSCFReconWork As DataSet, ByRef dgvReconWorking As FMerge_DataGridViewEntry, ByRef cboSortBy As FMerge_LookUp, ByRef chkHideWODiscrepancy As CheckBox) As Boolean
        Try
            Dim dtData As New DataTable
            With lDSCFReconWork
                If .Tables.Count > 0 Then
                    ' DataTableCollection.IndexOf returns -1 for an unknown name, and Tables(-1)
                    ' throws, which the Catch reports. The table must therefore already carry the
                    ' name pf_RenameDS gives it.
                    dtData = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Compute"))
                Else
                    ' Nothing retrieved yet: the grid stays empty.
                    Exit Function
                End If
            End With
            Dim sGroupType, sDefaultSortBy, sSortby As String
            sDefaultSortBy = ""
            sSortby = ""
            ' Sort option 1000 orders by GroupType then SubCategoryCode, 2000 by GroupType then
            ' SubCategory name, and 3000 by GroupType then ABSVar descending. Example: ABSVar
            ' values 20, 500 and 300 within one group type come out as 500, 300, 20. Any other ID
            ' leaves the sort empty, and the view keeps the table's own order. Because GroupType
            ' always leads, rows of one group type stay together.
            sDefaultSortBy = cboSortBy.Text("ParameterID")

            If sDefaultSortBy = "1000" Then
                sSortby = "GroupType ASC, SubCategoryCode ASC"
            End If
            If sDefaultSortBy = "2000" Then
                sSortby = "GroupType ASC, SubCategory ASC"
            End If
            If sDefaultSortBy = "3000" Then
                sSortby = "GroupType ASC, ABSVar DESC"
            End If

            Dim dtCFReconWorkToolTemp As New DataTable
            dtCFReconWorkToolTemp = dtData.Clone

            ' ToTable copies the view's rows into a new table in sorted order, so row i of that
            ' table lines up with grid row i in the loop below.
            Dim dv As New DataView(dtData)
            dv.Sort = sSortby
            dtCFReconWorkToolTemp = dv.ToTable("")

            With dtCFReconWorkToolTemp
                Dim drRow As DataGridViewRow
                Dim drData As DataRow
                ' A sorted table with no rows skips the rebuild, so the grid keeps whatever it
                ' showed before.
                If .Rows.Count > 0 Then
                    'Initialize Empty Data Grid View
                    gf_Initializeform(dgvReconWorking)

                    'Add Row into datagridview
                    dgvReconWorking.Rows.Add(.Rows.Count)

                    'Populate Data into Data Grid View
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Rows.Add(count) created exactly one blank grid row per data row, so the
                        ' same index i addresses both.
                        drRow = dgvReconWorking.Rows(i)
                        drData = .Rows(i)

                        ' CStr of a DBNull GroupType throws an InvalidCastException; the Catch
                        ' then reports it and the grid stays partly filled.
                        sGroupType = CStr(drData("GroupType"))
                        drRow.Cells("Fin_SubCategoryCode").Value = drData("Fin_SubCategoryCode")
                        drRow.Cells("SubCategoryCode").Value = drData("SubCategoryCode")
                        drRow.Cells("SubCategory").Value = drData("SubCategory")

                        ' Only GroupType "1" rows get a clickable Detail button. pf_SaveCompute
                        ' also saves only GroupType "1" rows, so rows of other group types are
                        ' shown but never stored as compute rows.
                        If sGroupType = "1" Then
                            drRow.Cells("Detail").ReadOnly = False
                        Else
                            drRow.Cells("Detail").ReadOnly = True
                        End If

                        ' Each amount is read by the Compute table column of the same name, passed
                        ' through clsExtended.IsDBNumberNull and formatted by
                        ' clsExtended.FormatNumber with False. The text shown is the formatted
                        ' value, not the raw number.
                        drRow.Cells("TotalBegin").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("TotalBegin")), False)
                        drRow.Cells("TotalEnd").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("TotalEnd")), False)
                        drRow.Cells("BEMov").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("BEMov")), False)
                        drRow.Cells("CFMov").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFMov")), False)
                        drRow.Cells("CFTrf").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFTrf")), False)
                        drRow.Cells("NonCash").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("NonCash")), False)
                        drRow.Cells("NCIAcqDisp").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("NCIAcqDisp")), False)
                        drRow.Cells("Forex").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("Forex")), False)
                        drRow.Cells("WorkingCap").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("WorkingCap")), False)
                        drRow.Cells("Variance").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("Variance")), False)

                        ' The hide rule applies only to GroupType "1" rows, so rows of other group
                        ' types always stay visible. A hidden row stays in the grid, so row
                        ' indexes still match the sorted table.
                        If sGroupType = "1" Then
                            If chkHideWODiscrepancy.Checked Then
                                If clsExtended.IsDBNumberNull(drData.Item("Variance")) = 0 Then
                                    drRow.Visible = False
                                End If
                            End If
                        End If
                    Next
                    ' Clears the default selection so no row appears picked after a reload.
                    dgvReconWorking.ClearSelection()
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the statement-of-cash-flows boxes from the first row of the Extra table and derives
    ''' four totals from them. Example: PLB4Tax 100 and PLAdj 20 give operating 120. Adding WorkCap
    ''' -30, CFOperating 5, CFInvesting -40 and CFFinancing 10 gives a net increase of 65. Adding
    ''' CfBalBf 200 and EffectEx 3 gives an end of 268, and subtracting CfBalCf 260 gives a variance
    ''' of 8.
    ''' </summary>
    Private Function gf_Initializeform(ByRef lDSCFReconWork As DataSet, ByRef txtReconWorkingTotal As FMerge_NumberBox, ByRef txtSOCFProfit As FMerge_NumberBox, ByRef txtSOCFNoncash As FMerge_NumberBox, ByRef txtSOCFOperating As FMerge_NumberBox, ByRef txtSOCFWorkingCapital As FMerge_NumberBox, ByRef txtSOCFCFOperatingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFOperatingActivity As FMerge_NumberBox, ByRef txtSOCFCFInvestingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFInvestingActivity As FMerge_NumberBox, ByRef txtSOCFCFFinancingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFFinancingActivity As FMerge_NumberBox, ByRef txtSOCFNetIncreaseDescrese As FMerge_NumberBox, ByRef txtSOCFEffect As FMerge_NumberBox, ByRef txtSOCFBalBF As FMerge_NumberBox, ByRef txtSOCFEnd As FMerge_NumberBox, ByRef txtSOCFBalCF As FMerge_NumberBox, ByRef txtSOCFVar As FMerge_NumberBox) As Boolean
        Try
            Dim dtExtraSummary As New DataTable
            With lDSCFReconWork
                ' With no tables the local stays an empty new table, nothing below runs, and every
                ' box keeps its previous text.
                If .Tables.Count > 0 Then
                    dtExtraSummary = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Extra"))
                End If
            End With

            Dim dCurrencyAmount As Double
            With dtExtraSummary
                ' Only row 0 is read; any further rows of the Extra table are ignored here, though
                ' pf_SaveExtra saves them all.
                If .Rows.Count > 0 Then
                    Dim drData As DataRow
                    drData = .Rows(0)

                    txtReconWorkingTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("NetVar")), False)

                    txtSOCFProfit.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("PLB4Tax")), False)
                    txtSOCFNoncash.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("PLAdj")), False)
                    ' The totals add back the text just written, so whatever FormatNumber displays
                    ' is what enters each running sum.
                    dCurrencyAmount = clsExtended.IsDBNumberNull(txtSOCFProfit.Text) + clsExtended.IsDBNumberNull(txtSOCFNoncash.Text)
                    txtSOCFOperating.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    txtSOCFWorkingCapital.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("WorkCap")), False)
                    txtSOCFCFOperatingActivity.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFOperating")), False)
                    ' Each of CFOperating, CFInvesting and CFFinancing goes into two boxes. The
                    ' running sum below reads only the non-external boxes, so each amount is
                    ' counted once.
                    txtSOCFExternalCFOperatingActivity.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFOperating")), False)
                    txtSOCFCFInvestingActivity.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFInvesting")), False)
                    txtSOCFExternalCFInvestingActivity.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFInvesting")), False)
                    txtSOCFCFFinancingActivity.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFFinancing")), False)
                    txtSOCFExternalCFFinancingActivity.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CFFinancing")), False)
                    ' The net increase continues from the operating total (profit plus non-cash)
                    ' and adds working capital and the three activity totals.
                    dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(txtSOCFWorkingCapital.Text) + clsExtended.IsDBNumberNull(txtSOCFCFOperatingActivity.Text) + clsExtended.IsDBNumberNull(txtSOCFCFInvestingActivity.Text) + clsExtended.IsDBNumberNull(txtSOCFCFFinancingActivity.Text)
                    txtSOCFNetIncreaseDescrese.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    txtSOCFBalBF.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CfBalBf")), False)
                    txtSOCFEffect.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("EffectEx")), False)
                    ' Opening balance and exchange effect are added to the net increase to give
                    ' the closing figure; the variance then subtracts the reported closing
                    ' balance, so 0 means the two agree.
                    dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(txtSOCFBalBF.Text) + clsExtended.IsDBNumberNull(txtSOCFEffect.Text)
                    txtSOCFEnd.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    txtSOCFBalCF.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drData.Item("CfBalCf")), False)
                    dCurrencyAmount = dCurrencyAmount - clsExtended.IsDBNumberNull(txtSOCFBalCF.Text)
                    txtSOCFVar.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' For the sub category chosen in cboSubCategory, this sums the Mov table amounts by activity
    ''' and external/internal type and takes the six adjustment values from that sub category's
    ''' Compute row. It then derives a subtotal and a net variance. Any exception is caught without
    ''' a message.
    ''' </summary>
    Public Function gf_Initializeform(ByRef cboSubCategory As FMerge_LookUp, ByRef lDSCFReconWork As DataSet, ByRef txtMovExternalCFOperatingActivity As FMerge_NumberBox, ByRef txtMovInternalCFOperatingActivity As FMerge_NumberBox, ByRef txtMovExternalCfInvestingActivity As FMerge_NumberBox, ByRef txtMovInternalCfInvestingActivity As FMerge_NumberBox, ByRef txtMovExternalCFFinancingActivity As FMerge_NumberBox, ByRef txtMovInternalCFFinancingActivity As FMerge_NumberBox, ByRef txtMovBalBFCF As FMerge_NumberBox, ByRef txtMovCFOperatingActivity As FMerge_NumberBox, ByRef txtMovCfInvestingActivity As FMerge_NumberBox, ByRef txtMovCFFinancingActivity As FMerge_NumberBox, ByRef txtMovTransfer As FMerge_NumberBox, ByRef txtMovNonCash As FMerge_NumberBox, ByRef txtMovNCIAcqDisp As FMerge_NumberBox, ByRef txtMovForex As FMerge_NumberBox, ByRef txtMovSubTotal As FMerge_NumberBox, ByRef txtMovWorkingCapital As FMerge_NumberBox, ByRef txtMovNetVariance As FMerge_NumberBox) As Boolean
        Try
            Dim sFinCode As String
            Dim dCurrencyAmount As Double
            Dim i, j, k, l, m As Integer
            Dim drMovementTemp(), drComputeTemp() As DataRow
            Dim dtMovement, dtTemp As DataTable
            ' The sub-category key is placed as a quoted literal inside the DataTable.Select
            ' filters below, so it must be the Fin_SubCategoryCode value as the lookup returns it.
            sFinCode = CType(cboSubCategory.Text("Fin_SubCategoryCode"), String)

            dtTemp = New DataTable
            dtMovement = New DataTable
            With lDSCFReconWork
                ' With an empty data set both tables stay new and empty, so only the reset to "0"
                ' below applies, and the final arithmetic runs on those reset texts.
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Mov"))
                    dtMovement = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Compute"))
                End If
            End With

            'Cash Flow Movement
            txtMovExternalCFOperatingActivity.Text = "0"
            ' Every box is reset before any lookup so that a sub category with no movement or
            ' compute rows never shows the previous sub category's figures.
            txtMovInternalCFOperatingActivity.Text = "0"
            txtMovExternalCfInvestingActivity.Text = "0"
            txtMovInternalCfInvestingActivity.Text = "0"
            txtMovExternalCFFinancingActivity.Text = "0"
            txtMovInternalCFFinancingActivity.Text = "0"
            txtMovBalBFCF.Text = "0"
            txtMovCFOperatingActivity.Text = "0"
            txtMovCfInvestingActivity.Text = "0"
            txtMovCFFinancingActivity.Text = "0"
            txtMovTransfer.Text = "0"
            txtMovNonCash.Text = "0"
            txtMovNCIAcqDisp.Text = "0"
            txtMovForex.Text = "0"
            txtMovSubTotal.Text = "0"
            txtMovWorkingCapital.Text = "0"
            txtMovNetVariance.Text = "0"

            With dtTemp
                If .Rows.Count > 0 Then
                    dCurrencyAmount = 0
                    ' Fin_HeaderCode '1' feeds the operating boxes, '3' the investing boxes and
                    ' '4' the financing boxes. CFMvType 100 feeds the external box and 200 the
                    ' internal box. Example: two rows with header 1 and type 100 holding 50 and
                    ' -20 give external operating 30.
                    drMovementTemp = dtTemp.Select("Fin_HeaderCode = '1' AND Fin_SubCategoryCode = '" & sFinCode & "' AND CFMvType = 100")
                    If drMovementTemp.Length > 0 Then
                        For i = 0 To drMovementTemp.Length - 1
                            dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(drMovementTemp(i).Item("Amount"))
                        Next i
                    End If
                    txtMovExternalCFOperatingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    dCurrencyAmount = 0
                    drMovementTemp = dtTemp.Select("Fin_HeaderCode = '1' AND Fin_SubCategoryCode = '" & sFinCode & "' AND CFMvType = 200")
                    If drMovementTemp.Length > 0 Then
                        For j = 0 To drMovementTemp.Length - 1
                            dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(drMovementTemp(j).Item("Amount"))
                        Next j
                    End If
                    txtMovInternalCFOperatingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    dCurrencyAmount = 0
                    ' The operating total is external plus internal, read back from the two
                    ' formatted boxes just filled.
                    dCurrencyAmount = clsExtended.IsDBNumberNull(txtMovExternalCFOperatingActivity.Text) + clsExtended.IsDBNumberNull(txtMovInternalCFOperatingActivity.Text)
                    txtMovCFOperatingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)

                    dCurrencyAmount = 0
                    ' The same two-pass pattern repeats for investing, header '3': type 100 goes
                    ' to the external box, type 200 to the internal box, and their sum to the
                    ' investing total.
                    drMovementTemp = dtTemp.Select("Fin_HeaderCode = '3' AND Fin_SubCategoryCode = '" & sFinCode & "' AND CFMvType = 100")
                    If drMovementTemp.Length > 0 Then
                        For k = 0 To drMovementTemp.Length - 1
                            dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(drMovementTemp(k).Item("Amount"))
                        Next k
                    End If
                    txtMovExternalCfInvestingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    dCurrencyAmount = 0
                    drMovementTemp = dtTemp.Select("Fin_HeaderCode = '3' AND Fin_SubCategoryCode = '" & sFinCode & "' AND CFMvType = 200")
                    If drMovementTemp.Length > 0 Then
                        For l = 0 To drMovementTemp.Length - 1
                            dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(drMovementTemp(l).Item("Amount"))
                        Next l
                    End If
                    txtMovInternalCfInvestingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    dCurrencyAmount = 0
                    dCurrencyAmount = clsExtended.IsDBNumberNull(txtMovExternalCfInvestingActivity.Text) + clsExtended.IsDBNumberNull(txtMovInternalCfInvestingActivity.Text)
                    txtMovCfInvestingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)

                    dCurrencyAmount = 0
                    ' The financing pair, header '4', follows the same pattern. Its internal loop
                    ' reuses the counter m, which is reset by the For statement.
                    drMovementTemp = dtTemp.Select("Fin_HeaderCode = '4' AND Fin_SubCategoryCode = '" & sFinCode & "' AND CFMvType = 100")
                    If drMovementTemp.Length > 0 Then
                        For m = 0 To drMovementTemp.Length - 1
                            dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(drMovementTemp(m).Item("Amount"))
                        Next m
                    End If
                    txtMovExternalCFFinancingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    dCurrencyAmount = 0
                    drMovementTemp = dtTemp.Select("Fin_HeaderCode = '4' AND Fin_SubCategoryCode = '" & sFinCode & "' AND CFMvType = 200")
                    If drMovementTemp.Length > 0 Then
                        For m = 0 To drMovementTemp.Length - 1
                            dCurrencyAmount = dCurrencyAmount + clsExtended.IsDBNumberNull(drMovementTemp(m).Item("Amount"))
                        Next m
                    End If
                    txtMovInternalCFFinancingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                    dCurrencyAmount = 0
                    dCurrencyAmount = clsExtended.IsDBNumberNull(txtMovExternalCFFinancingActivity.Text) + clsExtended.IsDBNumberNull(txtMovInternalCFFinancingActivity.Text)
                    txtMovCFFinancingActivity.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
                End If
            End With

            dCurrencyAmount = 0
            With dtMovement
                If .Rows.Count > 0 Then
                    ' Only the first Compute row for the sub category is read. CFMov is not taken
                    ' from it, because the cash movement here comes from the Mov sums above.
                    drComputeTemp = dtMovement.Select("Fin_SubCategoryCode = '" & sFinCode & "'")
                    If drComputeTemp.Length > 0 Then
                        txtMovBalBFCF.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drComputeTemp(0).Item("BEMov")), False)
                        txtMovTransfer.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drComputeTemp(0).Item("CFTrf")), False)
                        txtMovNonCash.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drComputeTemp(0).Item("NonCash")), False)
                        txtMovNCIAcqDisp.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drComputeTemp(0).Item("NCIAcqDisp")), False)
                        txtMovForex.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drComputeTemp(0).Item("Forex")), False)
                        txtMovWorkingCapital.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drComputeTemp(0).Item("WorkingCap")), False)
                    End If
                End If
            End With
            dCurrencyAmount = 0
            ' Example: BEMov 1000 less operating 600, investing 200, financing 100, transfer 50,
            ' non-cash 30 and NCI 0, plus forex 10, gives a subtotal of 30. Subtracting working
            ' capital 25 gives a net variance of 5. This is the same chain as the grid's column
            ' headers.
            dCurrencyAmount = clsExtended.IsDBNumberNull(txtMovBalBFCF.Text) - clsExtended.IsDBNumberNull(txtMovCFOperatingActivity.Text) - clsExtended.IsDBNumberNull(txtMovCfInvestingActivity.Text) - clsExtended.IsDBNumberNull(txtMovCFFinancingActivity.Text) - clsExtended.IsDBNumberNull(txtMovTransfer.Text) - clsExtended.IsDBNumberNull(txtMovNonCash.Text) - clsExtended.IsDBNumberNull(txtMovNCIAcqDisp.Text) + clsExtended.IsDBNumberNull(txtMovForex.Text)
            txtMovSubTotal.Text = clsExtended.FormatNumber(dCurrencyAmount, False)
            dCurrencyAmount = dCurrencyAmount - clsExtended.IsDBNumberNull(txtMovWorkingCapital.Text)
            txtMovNetVariance.Text = clsExtended.FormatNumber(dCurrencyAmount, False)

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Runs the reconciliation procedure through gf_ProcessData, which replaces the caller's data
    ''' set, then fills the statement-of-cash-flows boxes from it. The grid is not touched here;
    ''' gf_InitializeDGV fills it from the same data set. The result is False when gf_ProcessData
    ''' fails, and the summary boxes then keep their old values.
    ''' </summary>
    Public Function gf_RetriveAll(ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, ByRef lDSCFReconWork As DataSet, ByRef txtReconWorkingTotal As FMerge_NumberBox, ByRef txtSOCFProfit As FMerge_NumberBox, ByRef txtSOCFNoncash As FMerge_NumberBox, ByRef txtSOCFOperating As FMerge_NumberBox, ByRef txtSOCFWorkingCapital As FMerge_NumberBox, ByRef txtSOCFCFOperatingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFOperatingActivity As FMerge_NumberBox, ByRef txtSOCFCFInvestingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFInvestingActivity As FMerge_NumberBox, ByRef txtSOCFCFFinancingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFFinancingActivity As FMerge_NumberBox, ByRef txtSOCFNetIncreaseDescrese As FMerge_NumberBox, ByRef txtSOCFEffect As FMerge_NumberBox, ByRef txtSOCFBalBF As FMerge_NumberBox, ByRef txtSOCFEnd As FMerge_NumberBox, ByRef txtSOCFBalCF As FMerge_NumberBox, ByRef txtSOCFVar As FMerge_NumberBox) As Boolean
        Try
            gf_RetriveAll = True
            If gf_ProcessData(cboPeriod, cboGroup, cboEntity, cboOptionType, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, lDSCFReconWork) = False Then
                gf_RetriveAll = False
                Exit Function
            End If

            gf_Initializeform(lDSCFReconWork, txtReconWorkingTotal, txtSOCFProfit, txtSOCFNoncash, txtSOCFOperating, txtSOCFWorkingCapital, txtSOCFCFOperatingActivity, txtSOCFExternalCFOperatingActivity, txtSOCFCFInvestingActivity, txtSOCFExternalCFInvestingActivity, txtSOCFCFFinancingActivity, txtSOCFExternalCFFinancingActivity, txtSOCFNetIncreaseDescrese, txtSOCFEffect, txtSOCFBalBF, txtSOCFEnd, txtSOCFBalCF, txtSOCFVar)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the 16 parameters of Movement_CF_ReconWorking_Retrieve from the selection controls,
    ''' runs it, and accepts the result only if pf_RenameDS finds exactly four tables. Only then is
    ''' the caller's data set replaced.
    ''' </summary>
    Private Function gf_ProcessData(ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, ByRef lDSCFReconWork As DataSet) As Boolean
        Try
            gf_ProcessData = True
            Dim dsTemp As DataSet
            Dim sqlparamGroupCode, sqlparamEntityCode, sqlparamIsGroup, sqlparamOptionType, sqlparamFinPeriod, sqlparamIntercoCF1, sqlparamIntercoCF2, sqlparamIntercoCF3, sqlparamIntercoCF4, sqlparamIntercoCF5, sqlparamIntercoCF6, sqlparamIntercoCF7, sqlparamIntercoCF8, sqlparamIntercoCF9, sqlparamMethod, sqlparamViewLevel As SqlParameter
            sqlparamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlparamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlparamIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            sqlparamOptionType = New SqlParameter("@OptionType", SqlDbType.Int)
            sqlparamFinPeriod = New SqlParameter("@FinPeriod", SqlDbType.Int)
            sqlparamIntercoCF1 = New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            sqlparamIntercoCF2 = New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            sqlparamIntercoCF3 = New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            sqlparamIntercoCF4 = New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            sqlparamIntercoCF5 = New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            sqlparamIntercoCF6 = New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            sqlparamIntercoCF7 = New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            sqlparamIntercoCF8 = New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            sqlparamIntercoCF9 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)
            sqlparamMethod = New SqlParameter("@Method", SqlDbType.Int)
            sqlparamViewLevel = New SqlParameter("@ViewLevel", SqlDbType.Int)

            sqlparamGroupCode.Value = clsData.GroupId

            ' Entity is checked after group, so when both lookups hold text the entity wins, with
            ' @IsGroup = 0. Example: group 5 and entity 12 both chosen send EntityCode 12 with
            ' IsGroup 0. The validate overloads require at least one of the two.
            If cboGroup.Text.Trim <> "" Then
                sqlparamEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sqlparamIsGroup.Value = 1
            End If

            If cboEntity.Text.Trim <> "" Then
                sqlparamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sqlparamIsGroup.Value = 0
            End If

            ' The option-type and period keys come from the lookups as text and are assigned to
            ' Int parameters; SqlClient converts them when the command runs.
            sqlparamOptionType.Value = cboOptionType.Text("ParameterID")
            sqlparamFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            sqlparamIntercoCF1.Value = chkIntercoCF1.Checked
            sqlparamIntercoCF2.Value = chkIntercoCF2.Checked
            sqlparamIntercoCF3.Value = chkIntercoCF3.Checked
            sqlparamIntercoCF4.Value = chkIntercoCF4.Checked
            sqlparamIntercoCF5.Value = chkIntercoCF5.Checked
            sqlparamIntercoCF6.Value = chkIntercoCF6.Checked
            sqlparamIntercoCF7.Value = chkIntercoCF7.Checked
            sqlparamIntercoCF8.Value = chkIntercoCF8.Checked
            sqlparamIntercoCF9.Value = chkIntercoCF9.Checked

            ' @Method and @ViewLevel are sent with these fixed values on every retrieve.
            sqlparamMethod.Value = 100
            sqlparamViewLevel.Value = 4

            dsTemp = New DataSet

            dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_CF_ReconWorking_Retrieve", sqlparamGroupCode, sqlparamEntityCode, sqlparamIsGroup, sqlparamOptionType, sqlparamFinPeriod, sqlparamIntercoCF1, sqlparamIntercoCF2, sqlparamIntercoCF3, sqlparamIntercoCF4, sqlparamIntercoCF5, sqlparamIntercoCF6, sqlparamIntercoCF7, sqlparamIntercoCF8, sqlparamIntercoCF9, sqlparamMethod, sqlparamViewLevel)

            ' If the table count is not 4, the message has already been shown inside pf_RenameDS,
            ' and the caller's data set is left as it was.
            If pf_RenameDS(dsTemp) = False Then
                gf_ProcessData = False
                Exit Function
            End If

            'Create the data structure here
            lDSCFReconWork = New DataSet
            ' The ByRef argument is pointed at a copy (DataSet.Copy copies structure and data).
            ' Any other variable the caller holds that refers to the old data set still sees the
            ' old data.
            lDSCFReconWork = dsTemp.Copy

        Catch ex As Exception
            ' Errors are shown as a warning built from ex.Message, and the method returns False so
            ' gf_RetriveAll stops before filling the boxes.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ProcessData = False
        End Try
    End Function

    ''' <summary>
    ''' Names the four result tables by position: 0 Mov, 1 Compute, 2 dtCashFlowReports, 3 Extra.
    ''' Every other method finds its table by these names, so both stored procedures must return
    ''' their result sets in this order. A count other than 4 shows a message and returns False; for
    ''' example, 3 tables gives "Retrieve 3 table out of 4 table", and the names are left as they
    ''' were.
    ''' </summary>
    Private Function pf_RenameDS(ByRef lDSCFReconWork As DataSet) As Boolean
        Dim sMsg As String
        pf_RenameDS = True
        With lDSCFReconWork
            If .Tables.Count > 0 Then
                If .Tables.Count = 4 Then
                    For i As Integer = 0 To .Tables.Count - 1
                        If i = 0 Then
                            .Tables(i).TableName = "dtCFReconWorkTool_Mov"
                        End If
                        If i = 1 Then
                            .Tables(i).TableName = "dtCFReconWorkTool_Compute"
                        End If
                        If i = 2 Then
                            .Tables(i).TableName = "dtCashFlowReports"
                        End If
                        If i = 3 Then
                            .Tables(i).TableName = "dtCFReconWorkTool_Extra"
                        End If
                    Next
                Else
                    sMsg = "Error occur while retrieve CF reconciliation & working data" & vbNewLine & "Retrieve " & .Tables.Count & " table out of 4 table"
                    gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                    pf_RenameDS = False
                    Exit Function
                End If
            Else
                sMsg = "Error occur while retrieve CF reconciliation & working data" & vbNewLine & "Retrieve 0 table out of 4 table"
                gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                pf_RenameDS = False
                Exit Function
            End If
        End With
    End Function

    ''' <summary>
    ''' Checks, in this order, option type, period, and group-or-entity. The first failure sets one
    ''' error and stops. Period and group failures also switch to the "TabSelection" tab; an
    ''' option-type failure does not.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboOptionType As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef tabCFReconWorking As TabControl) As Boolean
        Try
            ' Clearing first removes marks left on any control by an earlier validation run.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboOptionType.Text.Trim = "" Then
                ErrorProvider.SetError(cboOptionType, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                tabCFReconWorking.SelectTab("TabSelection")
                gf_Validate = False
                Exit Function
            End If

            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                tabCFReconWorking.SelectTab("TabSelection")
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the basic field checks, then the duplicate-combination check for the same group or
    ''' entity, period and option type, excluding the record sFinCode. The two calls differ only in
    ''' where the String and TabControl arguments sit, which is how the seven-argument private
    ''' overload is selected at the second call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboOptionType As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef tabCFReconWorking As TabControl, ByRef sFinCode As String) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboOptionType, sFinCode, tabCFReconWorking) = False Then
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Full save check, stopping at the first failure. The order is: code present, description
    ''' present, code without spaces, description without a leading or trailing space, code unique,
    ''' description unique, the field and duplicate-combination checks, retrieve already run, year
    ''' lock on the chosen period, and year lock on the stored period of an existing record.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef cboOptionType As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef tabCFReconWorking As TabControl, ByRef blnClickRetrieve As Boolean, ByRef btnRetrieveAll As Button) As Boolean
        Try
            Dim sSubString, sLastSubString As String
            ErrorProvider.Clear()
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            sSubString = txtCode.Text

            ' The untrimmed text is tested, so a space anywhere in the code fails, including a
            ' leading, inner or trailing one.
            If sSubString.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim <> "" Then
                ' Example: " Cash" fails the front check and "Cash " fails the back check.
                ' Substring reads the first and last character of the untrimmed text.
                sLastSubString = txtDescription.Text.Substring(0, 1)
                If sLastSubString = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sLastSubString = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sLastSubString = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' iType 0 checks Code and 1 checks Description. Passing sFinCode leaves out the record
            ' being edited, so saving it again with its own code or description does not count as
            ' a clash.
            If Not gf_Validate(ErrorProvider, 0, txtCode, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            ' Saving needs a retrieve to have run, so that the data set written by the detail
            ' saves exists. The error is placed on the retrieve button.
            If blnClickRetrieve = False Then
                ErrorProvider.SetError(btnRetrieveAll, clsError.resourcesError.GetString("RetrieveAllSave"))
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, blnClickRetrieve, btnRetrieveAll) Then
                gf_Validate = False
                Exit Function
            End If

            ' The chosen period must pass the year-lock check, and gf_ValidateRecord then checks
            ' the period stored on the existing record. An edit is refused if either period is
            ' locked.
            If Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    'Standard Validation Function
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As FMerge_TextBox, ByRef sFinCode As String) As Boolean
        ' Looks for another record of the group with the same trimmed code (iType 0) or
        ' description (otherwise), apostrophes doubled. Example: editing record 15 with code "ABC"
        ' runs ... Code = 'ABC' AND Fin_CF_ReconWorking_Code <> '15'; any row sets "RedundantName"
        ' on the text box and returns False.
        Try
            Dim sSQL, sSQLWhere, sErrorInfo As String
            Dim objDataSet As DataSet
            Dim objTable As DataTable
            ErrorProvider.Clear()
            gf_Validate = True

            objDataSet = New DataSet
            sSQLWhere = txtValidatedObj.Text.Trim

            sSQLWhere = sSQLWhere.Replace("'", "''")

            sSQL = "SELECT * FROM Trx_CF_ReconWorking_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "

            If iType = 0 Then
                sSQL = sSQL & "Code = '" & sSQLWhere & "'"
            Else
                sSQL = sSQL & "Description = '" & sSQLWhere & "'"
            End If
            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_CF_ReconWorking_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            objDataSet = clsConnection.gf_ExecuteDataset(sSQL)

            With objDataSet
                If .Tables.Count > 0 Then
                    objTable = .Tables(0)
                    If objTable.Rows.Count > 0 Then
                        sErrorInfo = ""
                        If iType = 0 Then
                            sErrorInfo = "RedundantName"
                        Else
                            sErrorInfo = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sErrorInfo))
                        gf_Validate = False
                        Exit Function
                    End If
                    objTable = Nothing
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''Default Validation
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef sFinCode As String, ByRef tabCFReconWorking As TabControl) As Boolean
        ' Looks for another record with the same group, period and option type and the same
        ' sub-group/entity pair. A chosen group means SubGroupCode = group key and EntityCode 0; a
        ' chosen entity means SubGroupCode 0 and EntityCode = entity key. This matches the "0"
        ' defaults that gf_SaveRecord stores. Val turns the key text into a number.
        Try
            Dim sSQL As StringBuilder
            Dim ds As DataSet
            Dim dt As DataTable

            gf_Validate = True
            sSQL = New StringBuilder
            sSQL.Append("SELECT * FROM Trx_CF_ReconWorking_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                        "      OptionType = '" & Replace(cboOptionType.Text("ParameterID"), "'", "''") & "'")

            If cboGroup.Text.Trim <> "" Then
                sSQL.Append(" AND ISNULL(SubGroupCode,0) = " & Val(cboGroup.Text("Fin_Entity_Main_Code")) & " AND ISNULL(EntityCode,0) = 0")
            End If
            If cboEntity.Text.Trim <> "" Then
                sSQL.Append(" AND ISNULL(SubGroupCode,0) = 0 AND ISNULL(EntityCode,0) = " & Val(cboEntity.Text("Fin_Entity_Main_Code")) & "")
            End If

            If sFinCode <> "" Then
                sSQL.Append(" AND Fin_CF_ReconWorking_Code <> '" & Replace(sFinCode, "'", "''") & "'")
            End If

            ds = clsConnection.gf_ExecuteDataset(sSQL.ToString)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    ' A match marks all four selection lookups, since together they form the
                    ' clashing combination, and switches to the selection tab.
                    If dt.Rows.Count > 0 Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboOptionType, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        tabCFReconWorking.SelectTab("TabSelection")
                        gf_Validate = False
                        Exit Function
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Refuses to continue until the retrieve flag is set, marking the retrieve button. A True
    ''' result clears earlier marks because Clear runs first.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef blnClickRetrieve As Boolean, ByRef btnRetrieveAll As Button) As Boolean
        Try
            ErrorProvider.Clear()

            If blnClickRetrieve = False Then
                ErrorProvider.SetError(btnRetrieveAll, clsError.resourcesError.GetString("RetrieveAllSave"))
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' A new record (empty sFinCode) passes at once. Otherwise the stored Fin_Period_Code is read,
    ''' defaulting to "0" when no row is found, and handed to clsData.gf_ValidateYearLockRecord
    ''' together with the delete flag. Any message it returns is shown on the period lookup.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim sFinPeriod, sSQL As String
            Dim ds As DataSet
            Dim dt As DataTable

            ''Default Status For New Record
            gf_ValidateRecord = True

            If sFinCode = "" Then Exit Function
            sFinPeriod = "0"

            ds = New DataSet
            sSQL = "SELECT Fin_Period_Code FROM Trx_CF_ReconWorking_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_CF_ReconWorking_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        sFinPeriod = CStr(dt.Rows(0).Item("Fin_Period_Code"))
                    End If
                    dt = Nothing
                End If
            End With

            Dim sErrorMessage As String = ""
            If Not clsData.gf_ValidateYearLockRecord(sFinPeriod, bIsDelete, False, sErrorMessage) Then
                ErrorProvider.SetError(cboPeriod, sErrorMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Asks for confirmation before text in a non-empty box is replaced. bIsFromCode picks the code
    ''' or description wording, the same split gf_Generate uses. Empty text returns True without
    ''' asking; No returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef txtSender As FMerge_TextBox, ByRef bIsFromCode As Boolean) As Boolean
        Try
            Dim sErrorNo, sErrorNoDesc As String
            Dim reply As DialogResult

            gf_Validate = True

            'To ensure Duplicate Data
            If txtSender.Text.Trim <> "" Then

                If bIsFromCode Then
                    sErrorNoDesc = "ReplaceCode"
                Else
                    sErrorNoDesc = "ReplaceDesc"
                End If
                sErrorNo = clsError.resourcesError.GetString(sErrorNoDesc)

                reply = MessageBox.Show(sErrorNo, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If reply = Windows.Forms.DialogResult.No Then
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    'Realize SaveRecord control function
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboOptionType As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, ByRef cboSortBy As FMerge_LookUp, ByRef chkHideWODiscrepancy As CheckBox, ByRef lDSCFReconWork As DataSet, ByRef sFormName As String) As Boolean

        Dim sActivity, sDataField, sOriginalFinPeriod, sOriginalPeriod, sOptionType, sErrorDescription, sOriginalOptionType, sOriginalOptionTypeDesc, sOriginalCode, sOriginalDesc, sOriginalSubGroup, sOriginalEntity, sOriginalEntityCode, sOriginalEntityName, sFinPeriodCode, sFiscalPeriodCode As String
        Dim sqlparamGroupCode, sqlParamCode, sqlparamDescription, sqlparamOptionType, sqlparamFin_Period_Code, sqlparamSubGroupCode, sqlparamEntityCode, sqlparamIntercoCF1, sqlparamIntercoCF2, sqlparamIntercoCF3, sqlparamIntercoCF4, sqlparamIntercoCF5, sqlparamIntercoCF6, sqlparamIntercoCF7, sqlparamIntercoCF8, sqlparamIntercoCF9, sqlparamWorkingSortBy, sqlparamHideWODiscrepancy, sqlparamLoginId, sqlToWPGeneratedRefNoOUT As SqlParameter
        Dim sDefaultGroup, sDefaultEntity As String

        ' Flow of a save: open a transaction, then choose insert or update by whether sFinCode is
        ' empty. An update builds a change description from the stored values and deletes the old
        ' detail rows. Then the audit entry is written, the main insert or update procedure runs,
        ' and the four detail table sets are inserted under the record's code before the commit.
        ' Every False result or exception rolls back.
        Try

            sActivity = ""
            sErrorDescription = ""
            sOriginalCode = ""
            sOriginalDesc = ""
            sOriginalFinPeriod = ""
            sOriginalPeriod = ""
            sOriginalOptionType = ""
            sOriginalOptionTypeDesc = ""
            sOriginalSubGroup = ""
            sOriginalEntity = ""
            sOriginalEntityCode = ""
            sOriginalEntityName = ""
            sOptionType = ""
            ' "0" stands for "none chosen" and is stored as SubGroupCode or EntityCode. The
            ' duplicate check and the summary query compare against ISNULL(...,0), so 0 and NULL
            ' are treated alike there.
            sDefaultGroup = "0"
            sDefaultEntity = "0"

            'Initialize Parameter
            sqlparamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParamCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sqlparamDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlparamOptionType = New SqlParameter("@OptionType", SqlDbType.Int)
            sqlparamFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sqlparamSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sqlparamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlparamIntercoCF1 = New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            sqlparamIntercoCF2 = New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            sqlparamIntercoCF3 = New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            sqlparamIntercoCF4 = New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            sqlparamIntercoCF5 = New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            sqlparamIntercoCF6 = New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            sqlparamIntercoCF7 = New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            sqlparamIntercoCF8 = New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            sqlparamIntercoCF9 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)
            sqlparamWorkingSortBy = New SqlParameter("@WorkingSortBy", SqlDbType.Int)
            sqlparamHideWODiscrepancy = New SqlParameter("@HideWODiscrepancy", SqlDbType.Bit)

            sqlparamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' For an insert this parameter is an output that receives the new record code. For an
            ' update it is replaced by an input parameter carrying the existing code. Either way
            ' its Value is the key passed to the four detail saves.
            sqlToWPGeneratedRefNoOUT = New SqlParameter("@Fin_Fin_CF_ReconWorking_ReturnCode", SqlDbType.Int)

            sOptionType = cboOptionType.Text("ParameterID")

            If cboGroup.Text.Trim <> "" Then sDefaultGroup = cboGroup.Text("FIn_Entity_Main_Code")
            If cboEntity.Text.Trim <> "" Then sDefaultEntity = cboEntity.Text("FIn_Entity_Main_Code")

            ' From here on every exit path either rolls back or commits.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then

                sDataField = "Finproc_Trx_CF_ReconWorking_Main_Insert"

                ' Direction Output lets the insert procedure return the new code through this
                ' parameter. It starts at 0 until the procedure sets it.
                sqlToWPGeneratedRefNoOUT.Direction = ParameterDirection.Output
                sqlToWPGeneratedRefNoOUT.Value = ""

                sqlToWPGeneratedRefNoOUT.Value = 0
                sActivity = "Insert"
            Else

                ' The stored values are read before anything is deleted. The ByRef slots are
                ' filled in this order: code, description, period key, fiscal period, option ID,
                ' option description, sub-group key, sub-group name, entity key, entity name. The
                ' local names for the last four do not match their content one-to-one, so read
                ' them by position.
                gf_RetrieveRecord(sFinCode, sOriginalCode, sOriginalDesc, sOriginalFinPeriod, sOriginalPeriod, sOriginalOptionType, sOriginalOptionTypeDesc, sOriginalSubGroup, sOriginalEntity, sOriginalEntityCode, sOriginalEntityName)

                ' Each change adds one line to the audit text. Example: code "CF01" becoming
                ' "CF02" gives: Code has been change from "CF01" to "CF02". A second change is
                ' joined with vbNewLine.
                If sOriginalCode <> txtCode.Text Then
                    sErrorDescription = "Code has been change from """ & sOriginalCode & """ to """ & txtCode.Text & """"
                End If

                If sOriginalDesc <> txtDescription.Text Then
                    If sErrorDescription <> "" Then
                        sErrorDescription = sErrorDescription & vbNewLine
                    End If
                    sErrorDescription = sErrorDescription & "Description has been change from """ & sOriginalDesc & """ to """ & txtDescription.Text & """"
                End If

                If sOriginalOptionType <> sOptionType Then
                    If sErrorDescription <> "" Then
                        sErrorDescription = sErrorDescription & vbNewLine
                    End If
                    sErrorDescription = sErrorDescription & "Process Option / Data Tpe has been change from """ & sOriginalOptionTypeDesc & """ to """ & cboOptionType.Text & """"
                End If

                If sOriginalFinPeriod <> cboPeriod.Text("Fin_Period_Code") Then
                    If sErrorDescription <> "" Then
                        sErrorDescription = sErrorDescription & vbNewLine
                    End If
                    sErrorDescription = sErrorDescription & "Transaction period has been change from """ & sOriginalPeriod & """ to """ & cboPeriod.Text & """"
                End If


                ' Both sides are compared as text, so a stored code of "0" matches the "0"
                ' default. Example: a record moved from entity X (no sub group) to group Y
                ' produces: Entity "X" has change to sub group "Y".
                If sDefaultGroup <> sOriginalSubGroup Or sDefaultEntity <> sOriginalEntityCode Then
                    If sErrorDescription <> "" Then
                        sErrorDescription = sErrorDescription & vbNewLine
                    End If

                    If sOriginalEntity <> "" Then

                        sErrorDescription = sErrorDescription & "Sub group """ & sOriginalEntity & """ has change to "

                    End If
                    If sOriginalEntityName <> "" Then

                        sErrorDescription = sErrorDescription & "Entity """ & sOriginalEntityName & """ has change to "

                    End If
                    If cboGroup.Text.Trim <> "" Then

                        sErrorDescription = sErrorDescription & "sub group """ & cboGroup.Text.Trim & """"

                    End If
                    If cboEntity.Text.Trim <> "" Then

                        sErrorDescription = sErrorDescription & "entity """ & cboEntity.Text.Trim & """"

                    End If
                End If

                sDataField = "Finproc_Trx_CF_ReconWorking_Main_Update"

                ' The update procedure receives the existing key under @Fin_CF_ReconWorking_Code.
                ' The same object carries that key into the detail saves below.
                sqlToWPGeneratedRefNoOUT = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
                sqlToWPGeneratedRefNoOUT.Value = sFinCode
                'Remove item from all tables
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    ' gf_DeleteRecord with bAll False removes only the detail rows and opens no
                    ' transaction of its own, so it runs inside this one. A failure rolls back the
                    ' whole save.
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                Else
                    sActivity = "Update"
                End If

            End If


            'Insert Default data into main table
            sqlparamGroupCode.Value = clsData.GroupId
            ' Code and description are trimmed before storing, and the code parameter is
            ' NVarChar(20), the same limit gf_Generate enforces on generated codes.
            sqlParamCode.Value = txtCode.Text.Trim
            sqlparamDescription.Value = txtDescription.Text.Trim
            sqlparamOptionType.Value = sOptionType
            sqlparamFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            sqlparamSubGroupCode.Value = sDefaultGroup
            sqlparamEntityCode.Value = sDefaultEntity
            sqlparamIntercoCF1.Value = chkIntercoCF1.Checked
            sqlparamIntercoCF2.Value = chkIntercoCF2.Checked
            sqlparamIntercoCF3.Value = chkIntercoCF3.Checked
            sqlparamIntercoCF4.Value = chkIntercoCF4.Checked
            sqlparamIntercoCF5.Value = chkIntercoCF5.Checked
            sqlparamIntercoCF6.Value = chkIntercoCF6.Checked
            sqlparamIntercoCF7.Value = chkIntercoCF7.Checked
            sqlparamIntercoCF8.Value = chkIntercoCF8.Checked
            sqlparamIntercoCF9.Value = chkIntercoCF9.Checked
            sqlparamWorkingSortBy.Value = cboSortBy.Text("ParameterID")
            sqlparamHideWODiscrepancy.Value = chkHideWODiscrepancy.Checked
            sqlparamLoginId.Value = clsData.LoginId

            sFinPeriodCode = ""
            sFiscalPeriodCode = ""
            ' Turns the period key into the two strings used in the audit entry; both start empty
            ' so they stay empty if nothing is filled in.
            clsExtended.gs_RetrieveFinancialYearNPeriod(sqlparamFin_Period_Code.Value, sFinPeriodCode, sFiscalPeriodCode)

            ' The audit entry is written before the header is inserted or updated; if it fails,
            ' the save is rolled back before any main-row write.
            If clsExtended.gf_AuditTrialInsert(sFormName, cboOptionType.Text, "", "", txtCode.Text, txtDescription.Text, "", cboGroup.Text, cboEntity.Text, "", "", sFinPeriodCode, sFiscalPeriodCode, sErrorDescription, sActivity, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            'Insert Records into Header Table
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqlparamGroupCode, sqlParamCode, sqlparamDescription, sqlparamOptionType, sqlparamFin_Period_Code, sqlparamSubGroupCode, sqlparamEntityCode, sqlparamIntercoCF1, sqlparamIntercoCF2, sqlparamIntercoCF3, sqlparamIntercoCF4, sqlparamIntercoCF5, sqlparamIntercoCF6, sqlparamIntercoCF7, sqlparamIntercoCF8, sqlparamIntercoCF9, sqlparamWorkingSortBy, sqlparamHideWODiscrepancy, sqlparamLoginId, sqlToWPGeneratedRefNoOUT)

            'Insert Data into Detail Table: To Insert Movement
            If pf_SaveMovement(sqlToWPGeneratedRefNoOUT.Value, lDSCFReconWork) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Insert Data into Detail Table: To Insert Compute 
            If pf_SaveCompute(sqlToWPGeneratedRefNoOUT.Value, lDSCFReconWork) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Insert Data into Detail Table: To Insert Report Data 
            If pf_SaveRpt(sqlToWPGeneratedRefNoOUT.Value, lDSCFReconWork) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Insert Data into Detail Table: To Insert Extra Data 
            If pf_SaveExtra(sqlToWPGeneratedRefNoOUT.Value, lDSCFReconWork) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The commit is reached only after all four detail saves succeed.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' Any exception rolls back the transaction opened above and reports the error.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try


    End Function

    'To save Movement when Save
    Private Function pf_SaveMovement(ByRef sFinCode As String, ByRef lDSCFReconWork As DataSet) As Boolean
        ' Inserts one Mov row per procedure call. The same parameter objects are reused, with
        ' their Values reset on every iteration. If the named table is missing, IndexOf gives -1
        ' and the access throws, which turns into False.
        Try

            pf_SaveMovement = True
            Dim dtData As DataTable
            'Insert Into Detail Table : to insert data into Movement Tab
            Dim sDataField As String
            Dim sqlparamFinCode, sqlparamSubCategory, sqlparamTransHeader, sqlparamAmount, sqlparamIntercoCFSetting, sqlparamCFMovType As SqlParameter

            sDataField = "Finproc_Trx_CF_ReconWorking_Mov_Insert"
            sqlparamFinCode = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            sqlparamSubCategory = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sqlparamTransHeader = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            sqlparamAmount = New SqlParameter("@Amount", SqlDbType.Decimal)
            sqlparamIntercoCFSetting = New SqlParameter("@IntercoCFSetting", SqlDbType.Int)
            sqlparamCFMovType = New SqlParameter("@CFMvType", SqlDbType.Int)

            dtData = New DataTable
            With lDSCFReconWork
                If .Tables.Count > 0 Then
                    dtData = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Mov"))
                End If
            End With

            With dtData
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        sqlparamFinCode.Value = sFinCode
                        sqlparamSubCategory.Value = .Rows(i).Item("Fin_SubCategoryCode")
                        sqlparamTransHeader.Value = .Rows(i).Item("Fin_TransactionHeaderCode")
                        ' Amount passes through clsExtended.IsDBNumberNull before it is bound,
                        ' while the key columns, interco setting and CFMvType are passed as read
                        ' from the row.
                        sqlparamAmount.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Amount"))
                        sqlparamIntercoCFSetting.Value = .Rows(i).Item("IntercoCFSetting")
                        sqlparamCFMovType.Value = .Rows(i).Item("CFMvType")

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqlparamFinCode, sqlparamSubCategory, sqlparamTransHeader, sqlparamAmount, sqlparamIntercoCFSetting, sqlparamCFMovType)

                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveMovement = False
        End Try
    End Function

    'To save Compute when Save
    Private Function pf_SaveCompute(ByRef sFinCode As String, ByRef lDSCFReconWork As DataSet) As Boolean
        ' Saves Compute rows with the same per-row call pattern; a missing table or a failed call
        ' returns False so the caller rolls back.
        Try

            pf_SaveCompute = True
            Dim dtData As DataTable
            Dim sDataField As String
            Dim sqlparamFinCode, sqlparamSubCategory, sqlparamTotalBegin, sqlparamTotalEnd, sqlparamBEMov, sqlparamCFMov, sqlparamCFTrf, sqlparamNonCash, sqlparamNCIAcqDisp, sqlparamForex, sqlparamWorkingCap, sqlparamVariance As SqlParameter

            sDataField = "Finproc_Trx_CF_ReconWorking_Compute_Insert"
            sqlparamFinCode = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            sqlparamSubCategory = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sqlparamTotalBegin = New SqlParameter("@TotalBegin", SqlDbType.Decimal)
            sqlparamTotalEnd = New SqlParameter("@TotalEnd", SqlDbType.Decimal)
            sqlparamBEMov = New SqlParameter("@BEMov", SqlDbType.Decimal)
            sqlparamCFMov = New SqlParameter("@CFMov", SqlDbType.Decimal)
            sqlparamCFTrf = New SqlParameter("@CFTrf", SqlDbType.Decimal)
            sqlparamNonCash = New SqlParameter("@NonCash", SqlDbType.Decimal)
            sqlparamNCIAcqDisp = New SqlParameter("@NCIAcqDisp", SqlDbType.Decimal)
            sqlparamForex = New SqlParameter("@Forex", SqlDbType.Decimal)
            sqlparamWorkingCap = New SqlParameter("@WorkingCap", SqlDbType.Decimal)
            sqlparamVariance = New SqlParameter("@Variance", SqlDbType.Decimal)

            dtData = New DataTable
            With lDSCFReconWork
                If .Tables.Count > 0 Then
                    dtData = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Compute"))
                End If
            End With

            With dtData
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Only GroupType "1" rows are stored, the same rows whose Detail button
                        ' gf_InitializeDGV enables; rows of other group types are skipped.
                        If clsExtended.IsDBStrNull(.Rows(i).Item("GroupType")) = "1" Then
                            sqlparamFinCode.Value = sFinCode
                            sqlparamSubCategory.Value = .Rows(i).Item("Fin_SubCategoryCode")
                            sqlparamTotalBegin.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("TotalBegin"))
                            sqlparamTotalEnd.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("TotalEnd"))
                            sqlparamBEMov.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("BEMov"))
                            sqlparamCFMov.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CFMov"))
                            sqlparamCFTrf.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CFTrf"))
                            sqlparamNonCash.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("NonCash"))
                            sqlparamNCIAcqDisp.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("NCIAcqDisp"))
                            sqlparamForex.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Forex"))
                            sqlparamWorkingCap.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("WorkingCap"))
                            sqlparamVariance.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Variance"))

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqlparamFinCode, sqlparamSubCategory, sqlparamTotalBegin, sqlparamTotalEnd, sqlparamBEMov, sqlparamCFMov, sqlparamCFTrf, sqlparamNonCash, sqlparamNCIAcqDisp, sqlparamForex, sqlparamWorkingCap, sqlparamVariance)
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveCompute = False
        End Try
    End Function

    'To save Report when Save
    Private Function pf_SaveRpt(ByRef sFinCode As String, ByRef lDSCFReconWork As DataSet) As Boolean
        ' Saves every row of the dtCashFlowReports table, which gf_ProcessReport also reads.
        ' String columns pass through IsDBStrNull and numbers through IsDBNumberNull; IntHeader is
        ' passed as read.
        Try

            pf_SaveRpt = True
            Dim dtData As DataTable
            Dim sDataField As String
            Dim sqlparamFinCode, sqlParamIntHeader, sqlParamReportRowCode, sqlParamAmount, sqlParamFin_Code, sqlParamSectionType, sqlParamRowStype, sqlParamRSequence As SqlParameter

            sDataField = "Finproc_Trx_CF_ReconWorking_Rpt_Insert"
            sqlparamFinCode = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            sqlParamIntHeader = New SqlParameter("@IntHeader", SqlDbType.Int)
            ' ReportRowDesc is NVarChar(255), SectionType 200 and RowStype 20; longer values are
            ' cut or refused by the server according to its rules.
            sqlParamReportRowCode = New SqlParameter("@ReportRowDesc", SqlDbType.NVarChar, 255)
            sqlParamAmount = New SqlParameter("@Amount", SqlDbType.Decimal)
            sqlParamFin_Code = New SqlParameter("@Fin_Code", SqlDbType.Int)
            sqlParamSectionType = New SqlParameter("@SectionType", SqlDbType.NVarChar, 200)
            sqlParamRowStype = New SqlParameter("@RowStype", SqlDbType.NVarChar, 20)
            sqlParamRSequence = New SqlParameter("@RSequence", SqlDbType.Int)

            dtData = New DataTable
            With lDSCFReconWork
                If .Tables.Count > 0 Then
                    dtData = .Tables(.Tables.IndexOf("dtCashFlowReports"))
                End If
            End With

            With dtData
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        sqlparamFinCode.Value = sFinCode
                        sqlParamIntHeader.Value = .Rows(i).Item("IntHeader")
                        sqlParamReportRowCode.Value = clsExtended.IsDBStrNull(.Rows(i).Item("ReportRowDesc"))
                        sqlParamAmount.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Amount"))
                        sqlParamFin_Code.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Fin_Code"))
                        sqlParamSectionType.Value = clsExtended.IsDBStrNull(.Rows(i).Item("SectionType"))
                        sqlParamRowStype.Value = clsExtended.IsDBStrNull(.Rows(i).Item("RowStype"))
                        sqlParamRSequence.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("RSequence"))

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqlparamFinCode, sqlParamIntHeader, sqlParamReportRowCode, sqlParamAmount, sqlParamFin_Code, sqlParamSectionType, sqlParamRowStype, sqlParamRSequence)

                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveRpt = False
        End Try
    End Function

    'To save Extra when Save
    Private Function pf_SaveExtra(ByRef sFinCode As String, ByRef lDSCFReconWork As DataSet) As Boolean
        ' Saves every Extra row, though the summary overload displays only the first.
        Try

            pf_SaveExtra = True
            Dim dtData As DataTable
            Dim sDataField As String
            Dim sqlparamFinCode, sqlParamNetVar, sqlParamPLB4Tax, sqlParamPLAdj, sqlParamWorkCap, sqlParamCFOperating, sqlParamCFInvesting, sqlParamCFFinancing, sqlParamCfBalBf, sqlParamEffectEx, sqlParamCfBalCf As SqlParameter

            sDataField = "Finproc_Trx_CF_ReconWorking_Extra_Insert"
            sqlparamFinCode = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            sqlParamNetVar = New SqlParameter("@NetVar", SqlDbType.Decimal)
            sqlParamPLB4Tax = New SqlParameter("@PLB4Tax", SqlDbType.Decimal)
            sqlParamPLAdj = New SqlParameter("@PLAdj", SqlDbType.Decimal)
            sqlParamWorkCap = New SqlParameter("@WorkCap", SqlDbType.Decimal)
            sqlParamCFOperating = New SqlParameter("@CFOperating", SqlDbType.Decimal)
            sqlParamCFInvesting = New SqlParameter("@CFInvesting", SqlDbType.Decimal)
            sqlParamCFFinancing = New SqlParameter("@CFFinancing", SqlDbType.Decimal)
            sqlParamCfBalBf = New SqlParameter("@CfBalBf", SqlDbType.Decimal)
            sqlParamEffectEx = New SqlParameter("@EffectEx", SqlDbType.Decimal)
            sqlParamCfBalCf = New SqlParameter("@CfBalCf", SqlDbType.Decimal)

            dtData = New DataTable
            With lDSCFReconWork
                If .Tables.Count > 0 Then
                    dtData = .Tables(.Tables.IndexOf("dtCFReconWorkTool_Extra"))
                End If
            End With

            With dtData
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        sqlparamFinCode.Value = sFinCode
                        ' Each column maps to the parameter of the same name, so a new Extra
                        ' column needs both a parameter here and support in the insert procedure.
                        sqlParamNetVar.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("NetVar"))
                        sqlParamPLB4Tax.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("PLB4Tax"))
                        sqlParamPLAdj.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("PLAdj"))
                        sqlParamWorkCap.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("WorkCap"))
                        sqlParamCFOperating.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CFOperating"))
                        sqlParamCFInvesting.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CFInvesting"))
                        sqlParamCFFinancing.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CFFinancing"))
                        sqlParamCfBalBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CfBalBf"))
                        sqlParamEffectEx.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("EffectEx"))
                        sqlParamCfBalCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("CfBalCf"))

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqlparamFinCode, sqlParamNetVar, sqlParamPLB4Tax, sqlParamPLAdj, sqlParamWorkCap, sqlParamCFOperating, sqlParamCFInvesting, sqlParamCFFinancing, sqlParamCfBalBf, sqlParamEffectEx, sqlParamCfBalCf)

                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveExtra = False
        End Try
    End Function

    'Realize RetrieveRecord control function
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, ByRef sFinPeriodCode As String, ByRef sFiscalPeriod As String, ByRef sOptionType As String, ByRef sOptionTypeDesc As String, ByRef sSubGroupCode As String, ByRef sSubGroup As String, ByRef sEntityCode As String, ByRef sEntity As String) As Boolean
        ' Reads one saved header of the current group, with option, period, sub-group and entity
        ' names resolved through the same joins as the summary query, into the ByRef strings. If
        ' no row is found, the strings keep what the caller passed in. Exceptions are caught
        ' without a message, so the caller gets no signal either way.
        Try
            Dim dsTemp As DataSet
            Dim sSQL As String

            dsTemp = New DataSet

            sSQL = "SELECT A.Code, A.Description, ParameterID, D.Description AS OptionTypeDesc, A.Fin_Period_Code, FiscalPeriod, " & _
                   "       A.SubGroupCode, ISNULL(F.Description,'') AS SubGroup, A.EntityCode, ISNULL(G.Description,'') AS Entity " & _
                   "FROM Trx_CF_ReconWorking_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                   "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON ParameterID = OptionType " & _
                   "     LEFT JOIN M_Entity_Details F WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = F.Fin_Entity_Main_Code " & _
                   "     LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = G.Fin_Entity_Main_Code " & _
                   "WHERE A.GroupCode = '" & clsData.GroupId & "' AND ParameterType = 'CFReconWorkingToolOption' AND " & _
                   "      Fin_CF_ReconWorking_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    Dim dtData As DataTable
                    dtData = .Tables(0)

                    If dtData.Rows.Count > 0 Then
                        sCode = CStr(dtData.Rows(0).Item("Code"))
                        sDesc = CStr(dtData.Rows(0).Item("Description"))
                        sOptionType = CStr(dtData.Rows(0).Item("ParameterID"))
                        sOptionTypeDesc = CStr(dtData.Rows(0).Item("OptionTypeDesc"))
                        sFinPeriodCode = CStr(dtData.Rows(0).Item("Fin_Period_Code"))
                        sFiscalPeriod = CStr(dtData.Rows(0).Item("FiscalPeriod"))
                        sSubGroupCode = CStr(dtData.Rows(0).Item("SubGroupCode"))
                        sSubGroup = CStr(dtData.Rows(0).Item("SubGroup"))
                        sEntityCode = CStr(dtData.Rows(0).Item("EntityCode"))
                        sEntity = CStr(dtData.Rows(0).Item("Entity"))
                    End If
                    dtData = Nothing
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    'Realize DeleteRecord control function
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        ' With bAll True it runs its own transaction: delete details, write a Delete audit entry,
        ' delete the header, commit. With bAll False it deletes only the details and leaves
        ' transaction handling to the caller, which is how gf_SaveRecord uses it.
        Dim sCode, sDescription, sPeriodCode, sFiscalPeriodCode, sOptionCode, sOptionDesc, sSubGroupCode, sSubGroupDesc, sEntityCode, sEntityDesc, sDataField, sErrorDescription, sFinPeriodCode As String
        Dim sqltxtFinCode As SqlParameter

        Try
            sCode = ""
            sDescription = ""
            sPeriodCode = ""
            sFiscalPeriodCode = ""
            sOptionCode = ""
            sOptionDesc = ""
            sSubGroupCode = ""
            sSubGroupDesc = ""
            sEntityCode = ""
            sEntityDesc = ""

            ' An empty code returns False before any transaction is opened or anything is deleted.
            If sFinCode = "" Then Exit Function
            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            sqltxtFinCode = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            sqltxtFinCode.Value = sFinCode

            'Remove Record from all tables
            sDataField = "Finproc_Trx_CF_ReconWorking_Detail_Delete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqltxtFinCode)

            If bAll = True Then

                ' The header is read after the detail delete but before the header delete, so its
                ' values are still there for the audit entry.
                gf_RetrieveRecord(sFinCode, sCode, sDescription, sPeriodCode, sFiscalPeriodCode, sOptionCode, sOptionDesc, sSubGroupCode, sSubGroupDesc, sEntityCode, sEntityDesc)

                sErrorDescription = ""
                sFinPeriodCode = ""

                clsExtended.gs_RetrieveFinancialYearNPeriod(sPeriodCode, sErrorDescription, sFinPeriodCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, sOptionDesc, "", "", sCode, sDescription, "", sSubGroupDesc, sEntityDesc, "", "", sErrorDescription, sFinPeriodCode, "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                'Remove Record from Main
                sDataField = "Finproc_Trx_CF_ReconWorking_Main_Delete"

                ' The header goes last, after the audit entry; if the audit fails, the detail
                ' delete above is rolled back with the transaction.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sDataField, sqltxtFinCode)

            End If
            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If
            gf_DeleteRecord = True

        Catch ex As Exception
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    'Realize RecieveRecord control function
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef cboOptionType As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, ByRef chkExcludeAll As CheckBox, ByRef cboSortBy As FMerge_LookUp, ByRef chkHideWODiscrepancy As CheckBox, ByRef lDSCFReconWork As DataSet, ByRef cboSubCategory As FMerge_LookUp, ByRef txtReconWorkingTotal As FMerge_NumberBox, ByRef txtSOCFProfit As FMerge_NumberBox, ByRef txtSOCFNoncash As FMerge_NumberBox, ByRef txtSOCFOperating As FMerge_NumberBox, ByRef txtSOCFWorkingCapital As FMerge_NumberBox, ByRef txtSOCFCFOperatingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFOperatingActivity As FMerge_NumberBox, ByRef txtSOCFCFInvestingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFInvestingActivity As FMerge_NumberBox, ByRef txtSOCFCFFinancingActivity As FMerge_NumberBox, ByRef txtSOCFExternalCFFinancingActivity As FMerge_NumberBox, ByRef txtSOCFNetIncreaseDescrese As FMerge_NumberBox, ByRef txtSOCFEffect As FMerge_NumberBox, ByRef txtSOCFBalBF As FMerge_NumberBox, ByRef txtSOCFEnd As FMerge_NumberBox, ByRef txtSOCFBalCF As FMerge_NumberBox, ByRef txtSOCFVar As FMerge_NumberBox) As Boolean
        ' Loads a saved record: the header row goes into the selection controls and flags, then
        ' the detail procedure's four tables go into the caller's data set, and the summary boxes
        ' are filled. The grid and movement boxes are left to gf_InitializeDGV and the movement
        ' overload.
        Try
            'Retrieve Data from main table
            Dim dsTemp As DataSet
            Dim sqlparamFinCode As SqlParameter
            Dim sDataField, sSQL As String

            'Retrieve data from main table to Header
            dsTemp = New DataSet
            sSQL = "SELECT * FROM Trx_CF_ReconWorking_Main WITH (NOLOCK) WHERE Fin_CF_ReconWorking_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    ' The lookups are configured before any ReturnID call so each can find the
                    ' stored key among its rows. This happens only when the header query returns a
                    ' table.
                    gf_IntializeForm(cboGroup, cboEntity, cboOptionType, cboSortBy, cboSubCategory)

                    Dim dtHeader As DataTable
                    Dim dr As DataRow
                    dtHeader = .Tables(0)

                    If dtHeader.Rows.Count > 0 Then
                        dr = dtHeader.Rows(0)
                        txtCode.Text = CType(clsExtended.IsDBStrNull(dr("Code")), String)
                        txtDescription.Text = CType(clsExtended.IsDBStrNull(dr("Description")), String)
                        cboOptionType.ReturnID(CType(clsExtended.IsDBStrNull(dr("OptionType")), String), "ParameterID")

                        cboPeriod.ReturnID(CType(Trim(clsExtended.IsDBStrNull(dr("Fin_Period_Code"))), String), "Fin_Period_Code")
                        cboGroup.ReturnID(CType(clsExtended.IsDBStrNull(dr("SubGroupCode")), String), "Fin_Entity_Main_Code")
                        cboEntity.ReturnID(CType(clsExtended.IsDBStrNull(dr("EntityCode")), String), "Fin_Entity_Main_Code")

                        ' When all nine flags are True only "exclude all" is ticked, and the nine
                        ' individual boxes are not set here. Otherwise "exclude all" is cleared
                        ' and each box takes its own flag. A DBNull flag makes the comparison
                        ' throw, and the Catch reports it.
                        If dr("IntercoCF1") = True And dr("IntercoCF2") = True And dr("IntercoCF3") = True And dr("IntercoCF4") = True And dr("IntercoCF5") = True And dr("IntercoCF6") = True And dr("IntercoCF7") = True And dr("IntercoCF8") = True And dr("IntercoCF9") = True Then
                            chkExcludeAll.Checked = True
                        Else
                            chkExcludeAll.Checked = False

                            chkIntercoCF1.Checked = CType(dr("IntercoCF1"), Boolean)
                            chkIntercoCF2.Checked = CType(dr("IntercoCF2"), Boolean)
                            chkIntercoCF3.Checked = CType(dr("IntercoCF3"), Boolean)
                            chkIntercoCF4.Checked = CType(dr("IntercoCF4"), Boolean)
                            chkIntercoCF5.Checked = CType(dr("IntercoCF5"), Boolean)
                            chkIntercoCF6.Checked = CType(dr("IntercoCF6"), Boolean)
                            chkIntercoCF7.Checked = CType(dr("IntercoCF7"), Boolean)
                            chkIntercoCF8.Checked = CType(dr("IntercoCF8"), Boolean)
                            chkIntercoCF9.Checked = CType(dr("IntercoCF9"), Boolean)
                        End If

                        cboSortBy.ReturnID(CType(clsExtended.IsDBStrNull(dr("WorkingSortBy")), String), "ParameterID")
                        chkHideWODiscrepancy.Checked = CType(dr("HideWODiscrepancy"), Boolean)

                        dr = Nothing
                    End If
                    dtHeader = Nothing
                End If
            End With

            'Retrieve data from tables to other tabs
            sDataField = "Finproc_Trx_CF_ReconWorking_Detail_Retrieve"
            dsTemp = New DataSet
            sqlparamFinCode = New SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            Dim sqlparamGroupCode As SqlParameter
            sqlparamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)

            sqlparamFinCode.Value = sFinCode
            sqlparamGroupCode.Value = clsData.GroupId
            ' The detail procedure is keyed by record code and group and must return its four
            ' tables in the same order as the live retrieve, because pf_RenameDS names them by
            ' position.
            dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sDataField, sqlparamFinCode, sqlparamGroupCode)

            ' If the rename fails, the header controls already show the saved record while the
            ' data set still holds its previous tables.
            If pf_RenameDS(dsTemp) = False Then
                gf_RetrieveRecord = False
                Exit Function
            End If

            lDSCFReconWork = New DataSet
            ' As in gf_ProcessData, the caller's variable is pointed at a copy of the retrieved
            ' tables.
            lDSCFReconWork = dsTemp.Copy

            gf_Initializeform(lDSCFReconWork, txtReconWorkingTotal, txtSOCFProfit, txtSOCFNoncash, txtSOCFOperating, txtSOCFWorkingCapital, txtSOCFCFOperatingActivity, txtSOCFExternalCFOperatingActivity, txtSOCFCFInvestingActivity, txtSOCFExternalCFInvestingActivity, txtSOCFCFFinancingActivity, txtSOCFExternalCFFinancingActivity, txtSOCFNetIncreaseDescrese, txtSOCFEffect, txtSOCFBalBF, txtSOCFEnd, txtSOCFBalCF, txtSOCFVar)

            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try


    End Function

    'For User Secrutities
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' True checks the save permission and False the delete permission, both for form key
        ' "CashFlowTrans" and the user's group. Errors return False.
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("CashFlowTrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("CashFlowTrans", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the same form key and user group; errors return False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("CashFlowTrans", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' The sub category is required only while its lookup is enabled. When it is empty, the error
    ''' is marked and the "TabMov" tab is shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboSubCategory As FMerge_LookUp, ByRef tabCFReconWorking As TabControl) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If cboSubCategory.Enabled = True Then
                If cboSubCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidCFSubCat"))
                    tabCFReconWorking.SelectTab("TabMov")
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Builds and shows the cash-flow report from the dtCashFlowReports table. Level "4" passes the
    ''' table through unchanged. Any other level first rolls the account rows at IntHeader 1 and
    ''' RSequence 125 up into one row per cash-flow sub category. The title is the consolidated one
    ''' only when a group is chosen.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef ErrorProvider As ErrorProvider, ByRef lDSCFReconWork As DataSet, ByRef cboLevel As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp)
        Try
            Dim sLevel, sReportPath, sReportTitle, sReportViewingTitle, sFiscalYearPeriodDesc, sSubTitle As String
            Dim dsTemp As DataSet

            ErrorProvider.Clear()

            sLevel = cboLevel.Text("ParameterID")

            sReportPath = "Rpt_CF_ReconWork.rdlc"

            sReportViewingTitle = "DS_Temp_Rpt_QuanliyingSummary"

            ' A group lookup with no key means an entity report, titled by the entity; otherwise
            ' the group's name becomes the subtitle.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportTitle = "Statement of Cash Flows"
                sSubTitle = cboEntity.Text
            Else
                sReportTitle = "Consolidated Statement of Cash Flows"
                sSubTitle = cboGroup.Text
            End If

            ' The period caption is the option-type text, a space, and the period's EndDate
            ' formatted as day, full month name and four-digit year. CDate throws if the returned
            ' value is not a date.
            sFiscalYearPeriodDesc = cboOptionType.Text & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
            Dim dtTrialBalance As DataTable
            dtTrialBalance = New DataTable
            With lDSCFReconWork
                If .Tables.Count > 0 Then
                    dtTrialBalance = .Tables(.Tables.IndexOf("dtCashFlowReports"))
                End If
            End With

            dsTemp = New DataSet
            Dim dtTempReport As DataTable

            ' Level "4" shows every account row as retrieved. The copy leaves the working data set
            ' unchanged for saving.
            If sLevel = "4" Then
                dtTempReport = dtTrialBalance.Copy
                dsTemp.Tables.Add(dtTempReport)
            Else
                Dim drStockRow(), drStockRow2() As DataRow
                Dim dvTempReport As DataView
                Dim dtTempReport2, dtNewReportEntry As DataTable
                Dim drNewReportEntry As DataRow
                Dim dDebit As Double
                Dim sReportEntityID, sReportEntity, sReportPeriod, sCOAFinCode, sCOADesc, sFinParentCode, sParentCode As String

                dtTempReport = dtTrialBalance.Copy
                dtNewReportEntry = dtTrialBalance.Clone
                Dim dsParent As New DataSet
                Dim sTempSQL As String
                ' Maps each level-four account of the group to its cash-flow sub category, for
                ' main categories 6 and 7 only. Accounts outside this map are not rolled up.
                sTempSQL = "SELECT Fin_COA_Code, C.Description, C.Fin_SubCategoryCode, SubCategoryCode " & _
                           "FROM M_COA_LevelFour B WITH (NOLOCK) " & _
                           "INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON " & _
                           "     B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                           "     INNER JOIN M_CashFlow_MainCategory D WITH (NOLOCK) ON D.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                           "WHERE B.GroupCode = '" & clsData.GroupId & "' AND MainCategoryCode IN (6, 7)"
                dsParent = clsConnection.gf_ExecuteDataset(sTempSQL)

                ' Selects the account rows to roll up. The loop runs backwards and deletes each
                ' row once handled. Deleted rows stay in the table as Deleted, and the DataView
                ' used later shows only current rows, so they drop out of the sorted result.
                drStockRow = dtTempReport.Select("IntHeader = '1' AND RSequence = '125' AND SectionType = 'COA'")
                If drStockRow.Length > 0 Then
                    For i As Integer = drStockRow.Length - 1 To 0 Step -1
                        sReportEntityID = drStockRow(i).Item("EntityID")
                        sReportEntity = drStockRow(i).Item("Entity")
                        sReportPeriod = drStockRow(i).Item("Period")
                        dDebit = clsExtended.IsDBNumberNull(drStockRow(i).Item("Amount"))
                        sCOAFinCode = drStockRow(i).Item("Fin_Code")
                        sFinParentCode = ""
                        sParentCode = ""
                        sCOADesc = ""

                        With dsParent
                            If .Tables.Count > 0 Then
                                Dim dtParent As DataTable
                                dtParent = dsParent.Tables(0)

                                If dtParent.Rows.Count > 0 Then
                                    drStockRow2 = dtParent.Select("Fin_COA_Code = '" & sCOAFinCode & "'")

                                    If drStockRow2.Length > 0 Then
                                        sFinParentCode = drStockRow2(0).Item("Fin_SubCategoryCode")
                                        sParentCode = drStockRow2(0).Item("SubCategoryCode")
                                        sCOADesc = drStockRow2(0).Item("Description")
                                    End If
                                End If
                                dtParent = Nothing
                            End If
                        End With

                        ' An account with no mapped sub category is still deleted at the end of
                        ' the loop, so its amount does not appear in the rolled-up report.
                        If sFinParentCode <> "" Then
                            With dtNewReportEntry
                                'check exist or not
                                drStockRow2 = dtNewReportEntry.Select("Fin_Code = '" & sFinParentCode & "'")
                                If drStockRow2.Length = 0 Then

                                    drNewReportEntry = dtNewReportEntry.NewRow
                                    drNewReportEntry("EntityID") = sReportEntityID
                                    drNewReportEntry("Entity") = sReportEntity
                                    drNewReportEntry("Period") = sReportPeriod
                                    drNewReportEntry("IntHeader") = 1
                                    drNewReportEntry("ReportRowDesc") = sCOADesc
                                    drNewReportEntry("Amount") = dDebit
                                    drNewReportEntry("Fin_Code") = sFinParentCode
                                    drNewReportEntry("Code") = sParentCode
                                    drNewReportEntry("SectionType") = "COASubCat"
                                    drNewReportEntry("RowStype") = ""
                                    drNewReportEntry("RSequence") = 125
                                    dtNewReportEntry.Rows.Add(drNewReportEntry)

                                Else
                                    Dim dCalBalance As Double
                                    dCalBalance = clsExtended.IsDBNumberNull(drStockRow2(0).Item("Amount"))
                                    dCalBalance = dCalBalance + dDebit
                                    drStockRow2(0).Item("Amount") = dCalBalance
                                End If
                            End With
                        End If

                        drStockRow(i).Delete()
                    Next
                End If
                Dim drtest As DataRow
                For Each drtest In dtNewReportEntry.Rows
                    ' Rows are added by ItemArray because a DataRow that belongs to one table
                    ' cannot be added to another. The clone has the same columns, so values line
                    ' up by position.
                    dtTempReport.Rows.Add(drtest.ItemArray)
                Next

                dtTempReport2 = New DataTable
                dtTempReport2 = dtTempReport.Clone
                dvTempReport = New DataView(dtTempReport)
                ' Sorting by IntHeader, RSequence and Code places the rolled-up rows at sequence
                ' 125 among the other rows, ordered by sub-category code.
                dvTempReport.Sort = "IntHeader, RSequence, Code"
                dtTempReport2 = dvTempReport.ToTable("")

                dsTemp.Tables.Add(dtTempReport2)
            End If

            If dsTemp.Tables.Count > 0 Then
                ' The prepared data set, titles, report path and period caption go to the report
                ' class; the form it returns is shown through clsData.ShowForm.
                clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsTemp, sReportTitle, sReportViewingTitle, sReportPath, sSubTitle, sFiscalYearPeriodDesc))
            Else
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                Else
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))
                End If
                Exit Sub
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Generates either a record code (bIsFromCode True) or a description from the chosen period,
    ''' group or entity and data type, and writes it into txtSender. A code longer than 20
    ''' characters is refused with a warning and txtSender is left unchanged.
    ''' </summary>
    Public Function gf_Generate(ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, ByRef bIsFromCode As Boolean, ByRef txtSender As FMerge_TextBox) As Boolean
        Try
            Dim sSQL, sTempFiscalPeriod, sCodeLevel, sEntity, sEntityID, sEntityFrontCode, sEntityName, sFiscalPeriodDesc As String
            Dim sFiscalPeriod, sFiscalYear, sType As String
            Dim dsTemp As DataSet

            gf_Generate = True
            dsTemp = New DataSet
            sTempFiscalPeriod = ""
            sFiscalYear = ""
            sEntityID = ""
            sEntityName = ""
            sEntity = ""
            sEntityFrontCode = ""
            sType = ""
            sFiscalPeriodDesc = ""
            sCodeLevel = ""

            ' The CASE pads one-digit periods with a leading zero, so period "3" becomes "03" and
            ' "12" stays "12". The code therefore always ends in two period digits.
            sSQL = "SELECT FiscalYear, CASE WHEN LEN(FiscalPeriod) < 2 THEN '0' + FiscalPeriod ELSE FiscalPeriod END AS FiscalPeriod " & _
                   "FROM M_Period A WITH (NOLOCK) " & _
                   "INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            dsTemp = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    Dim dt As DataTable
                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then
                        sFiscalYear = CType(dt.Rows(0).Item("FiscalYear"), String)
                        sTempFiscalPeriod = CType(dt.Rows(0).Item("FiscalPeriod"), String)
                    End If

                    dt = Nothing
                End If
            End With

            ' A chosen group contributes "G" and "(Group)", with the short name taken from
            ' M_Entity_Details. Otherwise the entity contributes "E" and "(Entity)", with the
            ' short name taken from M_Entity_Main.
            If cboGroup.Text.Trim <> "" Then
                sSQL = "SELECT EntityFrontCode, B.Short_Description " & _
                       "FROM M_Entity_Main A WITH (NOLOCK) " & _
                       "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                       "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                       "WHERE Group_Code = '" & clsData.GroupId & "' AND A.Fin_Entity_Main_Code = '" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
                sEntity = "G"
                sEntityFrontCode = "(Group)"
            Else
                sSQL = "SELECT EntityFrontCode, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' AND Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
                sEntity = "E"
                sEntityFrontCode = "(Entity)"
            End If

            ' The first result set is disposed before the variable is pointed at the second
            ' query's result.
            dsTemp.Dispose()

            dsTemp = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    Dim dt As DataTable
                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then
                        sEntityID = CType(dt.Rows(0).Item("EntityFrontCode"), String)
                        sEntityName = CType(dt.Rows(0).Item("Short_Description"), String)
                    End If

                    dt = Nothing
                End If
            End With

            'Retrieve Option Type
            sFiscalPeriod = cboOptionType.Text("ParameterID")
            ' Option 1000 gives type letter "P", 2000 gives "Q", and any other value gives "Y".
            ' For that last case the description uses "Current " before the option text.
            If sFiscalPeriod = "1000" Then
                sType = "P"
                sFiscalPeriodDesc = cboOptionType.Text
            Else
                If sFiscalPeriod = "2000" Then
                    sType = "Q"
                    sFiscalPeriodDesc = cboOptionType.Text
                Else
                    sType = "Y"
                    sFiscalPeriodDesc = "Current " & cboOptionType.Text
                End If
            End If

            If bIsFromCode Then

                ' Example: a group with front code "AB", option 2000 and period 3 gives "GABQ-",
                ' then the fiscal year, then "P03".
                sCodeLevel = sEntity & sEntityID & sType & "-" & sFiscalYear & "P" & sTempFiscalPeriod

            Else

                ' Example: group short name "North", option text "Quarter" and period 3 give
                ' "North (Group) - Quarter ", then the fiscal year, then "P03".
                sCodeLevel = sEntityName & " " & sEntityFrontCode & " - " & sFiscalPeriodDesc & " " & sFiscalYear & "P" & sTempFiscalPeriod

            End If

            If bIsFromCode Then
                ' The 20-character limit matches @Code NVarChar(20). Example: "G", a 10-character
                ' front code, "Q", "-", a four-character fiscal year, "P" and "03" make exactly
                ' 20; an 11-character front code makes 21 and is refused.
                If sCodeLevel.Length > 20 Then
                    gclsError.gf_ErrorHandler("CodeExceed20verifyYrNEntity", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    gf_Generate = False
                    Exit Function
                End If
            End If

            ' The cast to TextBox works because FMerge_TextBox is passed where a TextBox is
            ' expected; the generated text replaces whatever the box held.
            CType(txtSender, System.Windows.Forms.TextBox).Text = sCodeLevel

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Generate = False
        End Try
    End Function

End Class
