' Backs a custom report designer. It sets up a report list grid, a criteria grid and an
' account-range detail grid, and gives each lookup cell its query. It also locks or unlocks the
' cells of a criteria row according to the process type held in the row's first-cell Tag. Criteria
' rows, plus an "extra" DataTable of sub-ranges keyed by grid row, are checked in memory. They are
' loaded from Trx_Custom_Report_Detail and _Detail_Extra and saved back inside one transaction,
' where the old detail rows are deleted and then inserted again. Export fills the five tables of
' DsExport, renders them through an embedded RDLC report to an .xls file, then renames and trims
' its sheets with Excel interop. Import reads the CustomReport and Edit sheets over OLE DB, checks
' every row against the database, and rebuilds the grid and the extra table.
Imports System
Imports Microsoft.Office.Interop
Imports DrateTix
Imports FMergeBusiness
Imports System.Windows.Forms
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports System.Data.OleDb
Imports System.Text

Public Class clsW_CustomReport
    Inherits clsData

#Region "ClassObject"
    ''' <summary>
    ''' Used only when a From Range is picked in the criteria grid: it fetches the account row for
    ''' the cell's Tag so To Range and Item Desc can be filled from it.
    ''' </summary>
    Private pclsCOA_LevelTwo As clsCOA_LevelTwo = New clsCOA_LevelTwo
#End Region

#Region "ClassingDataSet and DataTable"
    ''' <summary>
    ''' The five table names Export to Export5 become the ReportDataSource names in gf_ExecuteExcel,
    ''' so they must match the data sets the embedded report expects. Datatable defines their
    ''' columns, and each export refills their rows.
    ''' </summary>
    Dim DsExport As DataSet = New DataSet("DsExport")
    Dim dtExport As DataTable = DsExport.Tables.Add("Export")
    Dim dtExport2 As DataTable = DsExport.Tables.Add("Export2")
    Dim dtExport3 As DataTable = DsExport.Tables.Add("Export3")
    Dim dtExport4 As DataTable = DsExport.Tables.Add("Export4")
    Dim dtExport5 As DataTable = DsExport.Tables.Add("Export5")
#End Region
    ''' <summary>
    ''' These base-class overrides have empty bodies, so they return False or Nothing. The form's
    ''' work goes through the overloads further down that take grids and controls.
    ''' </summary>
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

#Region "Initialize"
    ''' <summary>
    ''' Initial Form Setting for Custom Report Details Datagrid
    ''' </summary>
    ''' <param name="dgCustomDetail">Detail Datagrid</param>
    ''' <param name="intCustomReport">Retrieve Record</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgCustomDetail As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef intCustomReport As Integer) As Boolean
        ' Rebuilds the detail grid from nothing: two lookup columns for the account range and a
        ' read-only row number. Any exception is swallowed, leaving the grid in whatever state it
        ' had reached.
        Try
            With dgCustomDetail
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                ' The Tag is passed to AddLookupData as its first argument by
                ' gf_DetailDatagridLookupColumn. "Fin_COA_Code" is also the first field selected
                ' by that lookup query.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "From Range"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Width comes from the header length, e.g. "From Range" is 10 characters, so 10 *
                ' 15 = 150; "To Range" gives 8 * 15 = 120.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 15
                .Columns(0).Name = "RangeFrom"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "To Range"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 15
                .Columns(1).Name = "RangeTo"

                ' "RangeFrom" and "RangeTo" are the same names the extra DataTable uses, so detail
                ' rows line up with that table's columns by name. "No " is 3 characters wide,
                ' giving 3 * 10 = 30.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "No "
                .Columns(2).Tag = "No"
                .Columns(2).Name = "No"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 10
            End With

            ' The No column is shown first but keeps index 2. Code must reach it by name, not by
            ' display position.
            dgCustomDetail.Columns("No").DisplayIndex = 0
            dgCustomDetail.Columns("No").ReadOnly = True
            dgCustomDetail.ScrollBars = ScrollBars.Both
            dgCustomDetail.RowHeadersVisible = False
            ' With AllowUserToAddRows on and columns present, the grid holds its new-row
            ' placeholder at index 0 even after Rows.Clear. Styling that row and seeding No = 1
            ' numbers the first entry line.
            dgCustomDetail.Rows(0).Cells("No").Style.BackColor = Color.LightSteelBlue
            dgCustomDetail.Rows(0).Cells("No").ReadOnly = True
            dgCustomDetail.Rows(0).Cells("No").Style.ForeColor = Color.White
            dgCustomDetail.Rows(0).Cells("No").Style.WrapMode = DataGridViewTriState.True
            dgCustomDetail.Rows(0).Cells("No").Value = 1

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Initial Form Setting for Custom Report and Custom Report Criteria Datagrid
    ''' </summary>
    ''' <param name="dgObject">Report Datagrid</param>
    ''' <param name="dgCriteria">Criteria Datagrid</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboReportGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboReportType As DrateTix.FMerge_LookUp, _
                                     ByRef sRptType As String) As Boolean
        ' Binds the saved-report list, builds the fixed eleven-column criteria grid, and points
        ' the two combo boxes at their lookup queries. sRptType decides both the stored
        ' procedure's filter and which report types the type combo offers.
        Dim rsTemp As DataSet
        Dim dgCB As DataGridViewCheckBoxColumn
        Dim dgBTNColumn As FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn
        Try
            'build default data grid
            Dim spname As String = "Finproc_Trx_Custom_Report_MainSelect"
            ' GroupId comes from the base class and scopes every query in this class to the
            ' current group.
            Dim paramGroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramSR As New System.Data.SqlClient.SqlParameter("@RptType", SqlDbType.NVarChar, 20)
            paramGroupCode.Value = GroupId
            paramSR.Value = sRptType
            rsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spname, paramGroupCode, paramSR)
            ' Only reports with Custom_Rpt_Group = 1 are listed. gf_SaveRecord always writes 1
            ' into that field, so every report saved here passes the filter.
            rsTemp.Tables(0).DefaultView.RowFilter = "Custom_Rpt_Group=1"

            dgObject.Columns.Clear()
            dgObject.DataSource = rsTemp.Tables(0)
            dgObject.Columns("Fin_CustomReport").Visible = False
            dgObject.Columns("GroupCode").Visible = False
            dgObject.Columns("Custom_Rpt_Description").Visible = False
            dgObject.Columns("Custom_Rpt_Group").Visible = False
            dgObject.Columns("Custom_Rpt_Type").Visible = False
            dgObject.Columns("Custom_Rpt_Publish").Visible = False
            dgObject.Columns("AssemblyName").Visible = False
            dgObject.Columns("LoginId").Visible = False
            dgObject.Columns("Fin_UpdateTimeStamp").Visible = False
            ' Only Report Code and Report Name stay visible, both read-only, so the user can
            ' change just the Select check box added next.
            dgObject.Columns("Custom_Rpt_Code").HeaderText = "Report Code"
            dgObject.Columns("Custom_Rpt_Code").ReadOnly = True
            dgObject.Columns("Custom_Rpt_Code").Width = 180
            dgObject.Columns("Custom_Rpt_Name").HeaderText = "Report Name"
            Try
                dgObject.Columns("Custom_Rpt_Name").Width = 370
            Catch ex As Exception
                dgObject.Columns("Custom_Rpt_Name").Width = 370
            End Try
            dgObject.Columns("Custom_Rpt_Name").ReadOnly = True

            With dgObject
                ' The Select column is unbound and sits outside the DataTable, so its ticks live
                ' only in the grid. ThreeState False limits it to ticked or not.
                dgCB = New DataGridViewCheckBoxColumn
                dgCB.HeaderText = ""
                dgCB.Name = "Select"
                dgCB.ThreeState = False
                dgCB.ReadOnly = False
                .Columns.Add(dgCB)
            End With

            ' Turned off after binding so the list shows no blank entry row.
            dgObject.AllowUserToAddRows = False
            'build criteria datagrid
            With dgCriteria
                ' Column indexes 0 to 10 set here are hard-coded elsewhere.
                ' gf_MainDatagridLookupControl uses 0, 1 and 6, gf_DatagridLookupColumn uses 0, 1,
                ' 2, 3, 6 and 8, and gf_Validate uses 0, 1, 2, 4, 5 and 10. Inserting or
                ' reordering a column shifts all of them.
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                ' The cell Value shows the process type description, while the cell Tag receives
                ' its ParameterID (e.g. "Detail", "SubTotal"). Every type-based rule in this class
                ' reads the Tag.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Process Type"
                .Columns(0).Tag = "ParameterID"
                .Columns(0).Name = "RangeType"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "From Range"
                ' The Tag matches the first field of the range lookup queries, which select
                ' COA_LevelOne_Code first or alias a row number to that name.
                .Columns(1).Tag = "COA_LevelOne_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 5
                .Columns(1).Name = "FromRange"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "To Range"
                .Columns(2).Tag = "COA_LevelOne_Code"
                ' The width is taken from column 1's header, so both range columns are "From
                ' Range".Length * 5 = 50 wide.
                .Columns(2).Width = Len(.Columns(1).HeaderText) * 5
                .Columns(2).Name = "ToRange"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Nature"
                .Columns(3).Tag = "ParameterID"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 9
                .Columns(3).Name = "Nature"

                ' HeaderDesc is shown as "Item Desc." and maps to column 4 of the import sheet and
                ' to RangeHeader in the detail table.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).HeaderText = "Item Desc."
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 14
                .Columns(4).Name = "HeaderDesc"

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "Description"
                ' 11 characters * 16.5 = 181.5. Width is an Integer, so VB rounds this to 182.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 16.5
                .Columns(5).Name = "FooterDesc"

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(6).HeaderText = "Total"
                ' A text box even though it carries a Tag. Saving writes its Value into
                ' RangeTotal.
                .Columns(6).Tag = "ParameterID"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(6).Name = "Total"

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(7).HeaderText = "Formula"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 10
                .Columns(7).Name = "Formula"

                ' Hidden below, yet its Tag is still saved as RangeLine and reloaded from
                ' LineDesc.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Hightlight"
                .Columns(8).Tag = "ParameterID"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 8
                .Columns(8).Name = "Hightlight"

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(9).HeaderText = "No."
                .Columns(9).Tag = "No"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 12
                .Columns(9).Name = "No"
                ' Setting the cell template style colours cells created after this point, which
                ' covers all rows added later.
                .Columns(9).CellTemplate.Style.BackColor = Color.Silver
                .Columns(9).ReadOnly = True

                ' The Edit button column is appended last, so it is index 10.
                ' gf_MainDatagridLookupControl disables it on every type change and enables it
                ' only for Custom and CustomII rows.
                dgBTNColumn = New FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn
                dgBTNColumn = dgBTNColumn
                dgBTNColumn.UseColumnTextForButtonValue = True
                dgBTNColumn.Text = "Edit"
                dgCriteria.Columns.Add(dgBTNColumn)
                ' The width again borrows column 9's header: "No.".Length * 20 = 60.
                .Columns(10).Name = "Edit"
                .Columns(10).Width = Len(.Columns(9).HeaderText) * 20

                ' Formula and Hightlight stay in the grid so they can be loaded and saved, but the
                ' user does not see them.
                dgCriteria.Columns("No").DisplayIndex = 0
                dgCriteria.Columns("Formula").Visible = False
                dgCriteria.Columns("Hightlight").Visible = False
                dgCriteria.ScrollBars = ScrollBars.Both
                dgCriteria.RowHeadersVisible = False
            End With

            ' The report group combo lists menu entries that are not forms and are not top-level,
            ' shown and returned by Description.
            With cboReportGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT Code, Description, Parent FROM M_Menu WITH (NOLOCK) "
                .WhereClause = "WHERE(Form = 0) AND (Parent <> 'Top')"
                .ReturnValue = "Description"
                .OrderBy = "ORDER BY Description"
            End With

            With cboReportType
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description, ParameterType FROM M_SystemParameter WITH (NOLOCK) "
                ' Budget lists hide BS and PL; all other lists hide BR and BBS. The lookup methods
                ' map BR to PL and BBS to BS, so budget reports use the same account ranges as
                ' their ordinary counterparts.
                If sRptType = "Budget" Then
                    .WhereClause = "WHERE ParameterType = 'Report_Custom_Type' AND ParameterID NOT IN ('BS', 'PL')"
                Else
                    .WhereClause = "WHERE ParameterType = 'Report_Custom_Type' AND ParameterID NOT IN ('BR', 'BBS')"
                End If
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Main Process Type Datagrid OnClick Event
    ''' </summary>
    ''' <param name="dgDetailEntry">Detail Datagrid</param>
    ''' <param name="iCol">Click Column</param>
    ''' <param name="blClearAll">Clear All</param>
    ''' <remarks></remarks>
    Public Sub gf_MainDatagridLookupControl(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                            ByRef iCol As Integer, _
                                                            ByRef sCurrentRowRangeType As String, _
                                                            Optional ByVal blClearAll As Boolean = False)
        ' Handles a click on column iCol of the criteria grid for the row of SelectedCells(0).
        ' Callers must select the right cell first, as import and retrieve do before calling.
        ' sCurrentRowRangeType is the row's previous type, compared with the newly chosen one.
        Dim rsTemp As DataSet
        Dim sParentRowType As String
        Dim Ctr As Integer
        Dim dgBTNCell As FMerge_DataGridViewEntry.DataGridViewDisableButtonCell

        Try
            rsTemp = Nothing

            ' Column 0 changes the row's process type, column 1 fills To Range and Item Desc from
            ' the chosen From Range, and column 6 decides whether Formula is editable. Any other
            ' column does nothing.
            Select Case iCol
                Case 0
                    ' The Edit button is disabled first; only the Custom and CustomII branch below
                    ' turns it back on, so it stays off for every other type.
                    dgBTNCell = CType(dgDetailEntry("Edit", dgDetailEntry.SelectedCells(0).RowIndex), FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                    dgBTNCell.Enabled = False
                    ' Only a real change of type wipes and unlocks the row's cells. Import and
                    ' retrieve pass the cell's own Tag as the previous type, so nothing is cleared
                    ' and only the locking below runs.
                    If sCurrentRowRangeType <> clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) Then
                        With dgDetailEntry
                            .Item(.Columns("FromRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("FromRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("FromRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            .Item(.Columns("FromRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            .Item(.Columns("ToRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("ToRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("ToRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            .Item(.Columns("ToRange").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            .Item(.Columns("Nature").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("Nature").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("Nature").Index, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            .Item(.Columns("Nature").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            .Item(.Columns("HeaderDesc").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("HeaderDesc").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("HeaderDesc").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            .Item(.Columns("FooterDesc").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("FooterDesc").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("FooterDesc").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            .Item(.Columns("Total").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("Total").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("Total").Index, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                            .Item(.Columns("Total").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""

                            .Item(.Columns("Formula").Index, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                            .Item(.Columns("Formula").Index, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("Formula").Index, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""
                        End With
                    End If

                    ' Locked cells turn Beige and read-only; some branches also blank their Value
                    ' and Tag. The rest of the row stays as the reset step above left it.
                    sParentRowType = clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag)
                    Select Case sParentRowType
                        ' The loop runs from 1 to Count - 2, i.e. columns 1 to 9, skipping the
                        ' type column and Edit. Except for No, Total and FooterDesc, every cell is
                        ' locked and blanked, so a subtotal row keeps only its description and
                        ' total.
                        Case "SubTotal", "SubTotalFormula"
                            For Ctr = 1 To dgDetailEntry.Columns.Count - 2
                                Select Case dgDetailEntry.Columns(Ctr).Name
                                    Case "No", "Total", "FooterDesc"

                                    Case Else
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                                End Select
                            Next

                        ' Detail rows lock FooterDesc only. DetailInterIntra rows also lock and
                        ' blank HeaderDesc and Total, leaving just the range and nature.
                        Case "Detail", "DetailInterIntra"
                            dgDetailEntry.Item("FooterDesc", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("FooterDesc", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige
                            If clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) = "DetailInterIntra" Then
                                dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                                dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).Value = ""
                                dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                                dgDetailEntry.Item("Total", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                                dgDetailEntry.Item("Total", dgDetailEntry.SelectedCells(0).RowIndex).Value = ""
                                dgDetailEntry.Item("Total", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige
                            End If

                        ' A DetailFormula row uses only its From/To row numbers, Nature and Total,
                        ' so both description cells are locked.
                        Case "DetailFormula"
                            dgDetailEntry.Item("FooterDesc", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("FooterDesc", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                            dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                        ' Index 4 is HeaderDesc, so a header row keeps only its Item Desc
                        ' editable. Columns 1 to 9 apart from No are locked and blanked.
                        Case "Header"
                            For Ctr = 1 To dgDetailEntry.Columns.Count - 2
                                If Ctr <> 4 Then
                                    If Not dgDetailEntry.Columns(Ctr).Name = "No" Then
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""
                                        dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                                    End If
                                End If
                            Next

                        ' Unlike the other loops, this one runs to Count - 1 and so also covers
                        ' the Edit cell. A Line row has nothing editable except its number.
                        Case "Line"
                            For Ctr = 1 To dgDetailEntry.Columns.Count - 1
                                If Not dgDetailEntry.Columns(Ctr).Name = "No" Then
                                    dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                                    dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige
                                    dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Value = ""
                                    dgDetailEntry.Item(Ctr, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ""
                                End If
                            Next

                        ' A footer row keeps Nature, FooterDesc and Total editable. Its ranges and
                        ' Item Desc are locked.
                        Case "Footer"
                            dgDetailEntry.Item("FromRange", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("FromRange", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                            dgDetailEntry.Item("ToRange", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("ToRange", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                            dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                        ' Custom rows get their sub-ranges through the Edit button and the extra
                        ' table, not the From/To cells, so those cells and FooterDesc are locked.
                        Case "Custom", "CustomII"
                            dgBTNCell.Enabled = True
                            dgBTNCell.ReadOnly = False

                            dgDetailEntry.Item("FromRange", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("FromRange", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                            dgDetailEntry.Item("ToRange", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("ToRange", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                            dgDetailEntry.Item("FooterDesc", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                            dgDetailEntry.Item("FooterDesc", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige

                    End Select

                Case 1
                    ' Here SelectedCells(0) is the From Range cell, so its Tag is the picked
                    ' account key; an empty Tag means nothing was chosen.
                    If IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) > "" Then
                        ' The lookup is keyed by the From Range Tag, which holds COA_LevelOne_Code
                        ' rather than the displayed code.
                        rsTemp = pclsCOA_LevelTwo.gf_RetrieveLevelOne(dgDetailEntry(1, dgDetailEntry.SelectedCells(0).RowIndex).Tag)
                        With rsTemp.Tables(0)
                            If .Rows.Count > 0 Then
                                ' To Range defaults to the From Range account. For example,
                                ' picking 10 sets To Range to 10 with the same key Tag.
                                dgDetailEntry.Item("ToRange", dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Rows(0)("COA_LevelOne_Code").ToString
                                dgDetailEntry.Item("ToRange", dgDetailEntry.SelectedCells(0).RowIndex).Value = .Rows(0)("COA_Level_Code").ToString
                                ' Item Desc takes the account description, except on
                                ' DetailInterIntra rows, where HeaderDesc is locked and kept
                                ' blank.
                                If Not IsDBStrNull(dgDetailEntry(0, dgDetailEntry.SelectedCells(0).RowIndex).Tag) = "DetailInterIntra" Then dgDetailEntry.Item("HeaderDesc", dgDetailEntry.SelectedCells(0).RowIndex).Value = IsDBStrNull(.Rows(0)("Description").ToString)
                            End If
                        End With
                    End If

                ' Formula is locked on plain SubTotal rows and open on every other type when the
                ' Total cell is clicked.
                Case 6
                    If IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) = "SubTotal" Then
                        dgDetailEntry.Item("Formula", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = True
                        dgDetailEntry.Item("Formula", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.Beige
                    Else
                        dgDetailEntry.Item("Formula", dgDetailEntry.SelectedCells(0).RowIndex).ReadOnly = False
                        dgDetailEntry.Item("Formula", dgDetailEntry.SelectedCells(0).RowIndex).Style.BackColor = Color.White
                    End If

            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Detail Datagrid Lookup Control
    ''' </summary>
    ''' <param name="dgFormula"></param>
    ''' <param name="ClickColumn"></param>
    ''' <param name="strAccountType"></param>
    ''' <param name="strParameter"></param>
    ''' <remarks></remarks>
    Public Sub gf_DatagridLookupColumn(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef ClickColumn As Integer, _
                                       ByRef strAccountType As String, _
                                       ByRef strParameter As String)
        ' Points the clicked criteria column at its lookup query. The query depends on the
        ' report's account type and, for the range columns, on the row's process type given in
        ' strParameter. Columns without a case here get no new lookup data.
        Dim strReturnValue As String
        Dim strQuery As String, strWhere As String

        Try
            strWhere = ""
            ' The parameter is ByRef, so mapping BR to PL and BBS to BS also changes the caller's
            ' variable.
            If strAccountType = "BR" Then strAccountType = "PL"
            If strAccountType = "BBS" Then strAccountType = "BS"

            ' Segment reports cannot choose DetailFormula or CustomII, and other reports cannot
            ' choose DetailInterIntra. gf_ImportValidation applies the same rule to imported rows.
            Select Case ClickColumn
                Case 0
                    strQuery = " SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                    strWhere = "WHERE ParameterType = 'Report_Custom_Code' "
                    If strAccountType = "Segment" Then
                        strWhere = strWhere & "AND ParameterID NOT IN ('DetailFormula', 'CustomII')"
                    Else
                        strWhere = strWhere & "AND ParameterID NOT IN ('DetailInterIntra')"
                    End If
                    strReturnValue = "Description"

                    dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", True)

                ' The range list depends on the row's process type. Detail and Line list level-one
                ' accounts, DetailInterIntra lists only code 60, and DetailFormula lists row
                ' numbers. Other types leave the range lookup unset.
                Case 1, 2
                    Select Case strParameter
                        Case "Detail", "Line"
                            strQuery = "SELECT  COA_LevelOne_Code,COA_Level_Code as Code, Description FROM M_COA_LevelOne WITH (NOLOCK)"
                            ' BS accounts are codes below 60 and PL accounts are 60 and above.
                            ' Segment reports take every code except 50 to 59, 97 and 98. All
                            ' lists are ordered numerically through the CAST.
                            If strAccountType = "BS" Then
                                Dim strTemp As String = "COA_Level_Code < 60"
                                strWhere = "WHERE GroupCode='" & GroupId & "' AND " & strTemp & " ORDER BY CAST(COA_Level_Code as INT) "
                            ElseIf strAccountType = "Segment" Then
                                Dim strTemp As String = "COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98') "
                                strWhere = "WHERE GroupCode='" & GroupId & "' AND " & strTemp & " ORDER BY CAST(COA_Level_Code as INT) "
                            Else
                                Dim strTemp As String = "COA_Level_Code >= 60"
                                strWhere = "WHERE GroupCode='" & GroupId & "' AND " & strTemp & " ORDER BY CAST(COA_Level_Code as INT) "
                            End If
                            strReturnValue = "Code"

                            dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", True)
                        ' Inter/intra detail is tied to level code 60 only; the same rule appears
                        ' in import validation.
                        Case "DetailInterIntra"
                            strQuery = "SELECT  COA_LevelOne_Code,COA_Level_Code as Code, Description FROM M_COA_LevelOne WITH (NOLOCK)"
                            strWhere = "WHERE GroupCode='" & GroupId & "' AND COA_Level_Code = 60 ORDER BY CAST(COA_Level_Code as INT) "
                            strReturnValue = "Code"
                            dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", True)
                        ' The first row number is aliased as COA_LevelOne_Code so it matches the
                        ' column Tag used as the key. The user then picks a position 1..N among
                        ' the group's level-two rows.
                        Case "DetailFormula"
                            strQuery = "SELECT Row_number() OVER(ORDER BY COA_LevelTwo_Code ASC) COA_LevelOne_Code,Row_number() OVER(ORDER BY COA_LevelTwo_Code ASC) AS 'RowNumber' FROM M_COA_LevelTwo WITH (NOLOCK) "
                            strWhere = "WHERE GroupCode='" & GroupId & "'"
                            strReturnValue = "RowNumber"
                            dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", True)
                    End Select

                ' Nature values come from the Report_Custom_Nature parameters; their ParameterID
                ' ends up in the cell Tag and is saved as RangeNature.
                Case 3
                    strQuery = " SELECT ParameterID, Description FROM M_SystemParameter  WITH (NOLOCK) "
                    strWhere = "WHERE ParameterType = 'Report_Custom_Nature' "
                    strReturnValue = "Description"

                    dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", True)

                ' Column 6 (Total) reads Report_Custom_Add parameters and column 8 (Hightlight)
                ' reads Report_Custom_Text parameters.
                Case 6, 8
                    strQuery = " SELECT ParameterID, Description FROM M_SystemParameter  WITH (NOLOCK) "
                    If ClickColumn = 6 Then
                        strWhere = "WHERE ParameterType = 'Report_Custom_Add' "
                    Else
                        strWhere = "WHERE ParameterType = 'Report_Custom_Text' "
                    End If
                    strReturnValue = "Description"

                    dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", True)
            End Select
        Catch ex As Exception

        End Try


    End Sub

    Public Sub gf_DetailDatagridLookupColumn(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                             ByRef ClickColumn As Integer, _
                                             ByRef strAccountType As String)
        ' Serves the detail grid built by the first gf_IntializeForm overload, where columns 0 and
        ' 1 are the From/To account ranges.
        Dim strReturnValue As String
        Dim strQuery As String, strWhere As String

        Try
            strWhere = ""
            ' The parameter is ByRef, so the BR-to-PL and BBS-to-BS mapping is visible to the
            ' caller afterwards.
            If strAccountType = "BR" Then strAccountType = "PL"
            If strAccountType = "BBS" Then strAccountType = "BS"

            ' Both range columns share one query. Any other column index leaves the lookup
            ' unchanged.
            Select Case ClickColumn
                Case 0, 1 '  From/To Range
                    Dim strTemp As String
                    If strAccountType = "BS" Then
                        strTemp = "COA_Level_Code < 60"
                    ElseIf strAccountType = "Segment" Then
                        strTemp = "COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98') "
                    Else
                        strTemp = "COA_Level_Code >= 60"
                    End If
                    ' The joins climb from level four to level one so that level-four accounts can
                    ' be filtered by their level-one code. They use the same BS, Segment and PL
                    ' split as the criteria grid.
                    strQuery = "SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account],M_COA_LevelFour.Description " & _
                                "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                                "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                                "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    ' COA_Code is cast to NUMERIC for ordering so "100" sorts after "99", which
                    ' text ordering would not do. The Account alias is the value returned into the
                    ' cell.
                    strWhere = "WHERE M_COA_LevelFour.GroupCode='" & GroupId & "' AND " & strTemp & " ORDER BY CAST(COA_Code as NUMERIC) "
                    strReturnValue = "Account"

                    dgFormula.AddLookupData(dgFormula.Columns(ClickColumn).Tag, strConnection, strQuery, strWhere, strReturnValue, "", "", "", False)
            End Select

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Build Datatable"

    ''' <summary>
    ''' Build Extra Datatable
    ''' </summary>
    ''' <param name="dtblExtra"></param>
    ''' <remarks></remarks>
    Public Sub gs_BuildExtra_DataTable(ByRef dtblExtra As DataTable)
        ' Assigning to the ByRef parameter gives the caller a brand-new table, so any reference to
        ' the old one (such as a binding) no longer tracks the caller's table.
        dtblExtra = New DataTable

        With dtblExtra
            .Rows.Clear()
            .Columns.Clear()

            ' RangeRow is the criteria row number that owns the sub-range, and Line orders the
            ' sub-ranges within that row. Export and retrieve both sort by these two.
            .Columns.Add("RangeRow", GetType(Integer))
            .Columns.Add("Line", GetType(Integer))
            .Columns.Add("RangeFrom", GetType(String))
            .Columns.Add("RangeTo", GetType(String))

        End With

    End Sub

    ''' <summary>
    ''' Keeps extra range lines with their grid rows after grid rows are removed: keys after the
    ''' removed rows move down, and lines of the removed rows are deleted.
    ''' </summary>
    Public Sub gs_RemoveExtraRangeRows(ByVal dtblExtra As DataTable, ByVal iRowIndex As Integer, ByVal iRowCount As Integer)
        ' A missing table is ignored, so callers may call this before any extra table exists.
        If dtblExtra Is Nothing Then Exit Sub
        Dim nRangeRow As Integer
        ' The loop walks backwards because Delete on a row still in Added state takes it out of
        ' the collection, which would shift the indexes not yet visited.
        For i As Integer = dtblExtra.Rows.Count - 1 To 0 Step -1
            ' Rows already marked Deleted are skipped, since reading their values throws.
            If dtblExtra.Rows(i).RowState <> DataRowState.Deleted Then
                nRangeRow = CInt(dtblExtra.Rows(i).Item("RangeRow"))
                ' RangeRow is 1-based while iRowIndex is 0-based. Removing 2 rows at index 3
                ' deletes lines with RangeRow 4 and 5, moves 6 to 4 and 7 to 5, and leaves 1 to 3
                ' alone.
                If nRangeRow > iRowIndex + iRowCount Then
                    dtblExtra.Rows(i).Item("RangeRow") = nRangeRow - iRowCount
                ElseIf nRangeRow > iRowIndex Then
                    dtblExtra.Rows(i).Delete()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Build data table For Export To Excel
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Datatable()
        ' Clears rows and columns of all five export tables, then defines their schemas. It must
        ' run before gf_ExportToExcel, which only clears rows and writes values by column name.
        dtExport.Rows.Clear()
        dtExport.Columns.Clear()
        dtExport2.Rows.Clear()
        dtExport2.Columns.Clear()
        dtExport3.Rows.Clear()
        dtExport3.Columns.Clear()
        dtExport4.Rows.Clear()
        dtExport4.Columns.Clear()
        dtExport5.Rows.Clear()
        dtExport5.Columns.Clear()

        ' Export holds the user's criteria in the same seven-column order that import reads back
        ' from columns A to G of the CustomReport sheet.
        With dtExport
            .Columns.Add("ProcessType", GetType(String))
            .Columns.Add("FromRange", GetType(String))
            .Columns.Add("ToRange", GetType(String))
            .Columns.Add("Nature", GetType(String))
            .Columns.Add("ItemDesc", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Total", GetType(String))
        End With

        With dtExport2
            .Columns.Add("ProcessType2", GetType(String))
            .Columns.Add("FromRange2", GetType(String))
            .Columns.Add("ToRange2", GetType(String))
            .Columns.Add("Nature2", GetType(String))
            .Columns.Add("ItemDesc2", GetType(String))
            .Columns.Add("Description2", GetType(String))
            .Columns.Add("Total2", GetType(String))
        End With

        With dtExport3
            .Columns.Add("MainRow", GetType(String))
            .Columns.Add("FromRange3", GetType(String))
            .Columns.Add("ToRange3", GetType(String))
        End With

        With dtExport4
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("Desc", GetType(String))
        End With

        ' Export5 holds the fixed sample rows. Creating DataColumn objects first has the same
        ' effect as the name-and-type overload used for the other tables.
        dtExport5.Columns.Add("ProcessType5", GetType(String))
        dtExport5.Columns.Add("FromRange5", GetType(String))
        dtExport5.Columns.Add("ToRange5", GetType(String))
        Dim column5 = New DataColumn("Nature5", GetType(String))
        dtExport5.Columns.Add(column5)
        Dim column4 = New DataColumn("ItemDesc5", GetType(String))
        dtExport5.Columns.Add(column4)
        Dim column3 = New DataColumn("Description5", GetType(String))
        dtExport5.Columns.Add(column3)
        Dim column2 = New DataColumn("Total5", GetType(String))
        dtExport5.Columns.Add(column2)

    End Sub

#End Region

#Region "ExportToExcel"

    ''' <summary>
    ''' Export Custom Report Criteria Datatable to Excel
    ''' </summary>
    ''' <param name="dgCriteria"></param>
    ''' <param name="bSegment"></param>
    ''' <param name="ExportPath"></param>
    ''' <param name="strType"></param>
    ''' <param name="stringName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_ExportToExcel(ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef bSegment As Boolean, _
                                     ByRef ExportPath As String, _
                                     ByRef strType As String, _
                                     ByRef stringName As String, _
                                     ByRef dtblExtra As DataTable) As Boolean
        ' The Excel application is created at declaration, before the Try, so a failure to start
        ' Excel reaches the caller instead of the catch below.
        Dim obj_Excel As New Excel.Application
        Dim obj_Workbook As Excel.Workbook
        Dim dsExtract As DataSet
        Dim dtbll As DataTable
        Dim dv As DataView
        Dim rsTemp As DataSet
        Dim paramGroupCode As SqlParameter
        Dim paramSegment As SqlParameter
        Dim Cont As Integer
        Dim ContDT4 As Integer
        Dim Report As Microsoft.Reporting.WinForms.ReportViewer
        Dim ReportName As String
        Dim EmbeddedReportName As String
        Dim DatasetSource As String
        Dim CompanyName As String
        Dim strLocation As String
        Dim sSql As String
        Dim dtRow As DataRow
        Dim dtRow2 As DataRow
        Dim dtRow3 As DataRow
        Dim dtRow4 As DataRow
        Dim rsTempTable As DataTable
        Dim ParamArr() As String
        Dim xlWorkSheet1 As Excel.Worksheet, xlWorkSheet2 As Excel.Worksheet, xlWorkSheet3 As Excel.Worksheet, xlWorkSheet4 As Excel.Worksheet, xlWorkSheet5 As Excel.Worksheet

        Try
            ' Starts as True; only the catch sets False. The steps are: fill the five export
            ' tables, render them into ExportPath\stringName.xls, then reopen the file to rename
            ' and trim its sheets.
            gf_ExportToExcel = True

            sSql = ""

            ' Only rows are cleared; the columns must already exist from Datatable.
            dtExport.Rows.Clear()
            dtExport2.Rows.Clear()
            dtExport3.Rows.Clear()
            dtExport4.Rows.Clear()
            dtExport5.Rows.Clear()

            ' Every grid row is copied, including the trailing new-entry row when the grid allows
            ' adding rows.
            With dgCriteria
                If .Rows.Count > 0 Then
                    For Cont = 0 To .Rows.Count - 1

                        dtRow = dtExport.NewRow
                        dtRow("ProcessType") = .Rows(Cont).Cells("RangeType").Value
                        dtRow("FromRange") = .Rows(Cont).Cells("FromRange").Value
                        dtRow("ToRange") = .Rows(Cont).Cells("ToRange").Value
                        dtRow("Nature") = .Rows(Cont).Cells("Nature").Value
                        dtRow("ItemDesc") = .Rows(Cont).Cells("HeaderDesc").Value
                        dtRow("Description") = .Rows(Cont).Cells("FooterDesc").Value
                        dtRow("Total") = .Rows(Cont).Cells("Total").Value
                        dtExport.Rows.Add(dtRow)

                    Next
                End If
            End With

            'built new datatable into Excel Sheet 2
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The Optional sheet takes ProcessType, ranges and Nature from
            ' Finproc_CustomReport_Select for this group and segment flag. Its text columns are
            ' written blank.
            paramSegment = New SqlParameter("@bSegment", SqlDbType.Bit)
            paramGroupCode.Value = intGroupId
            paramSegment.Value = bSegment

            dsExtract = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_CustomReport_Select", paramGroupCode, paramSegment)

            dtbll = dsExtract.Tables(0)

            With dtbll
                If .Rows.Count > 0 Then
                    For Cont = 0 To .Rows.Count - 1

                        dtRow2 = dtExport2.NewRow()
                        dtRow2("ProcessType2") = .Rows(Cont)("ProcessType")
                        dtRow2("FromRange2") = .Rows(Cont)("FromRange")
                        dtRow2("ToRange2") = .Rows(Cont)("ToRange")
                        dtRow2("Nature2") = .Rows(Cont)("Nature")
                        dtRow2("ItemDesc2") = ""
                        dtRow2("Description2") = ""
                        dtRow2("Total2") = ""
                        dtExport2.Rows.Add(dtRow2)

                    Next
                End If
            End With

            rsTempTable = New DataTable
            rsTempTable = dtblExtra.Clone()

            dv = New DataView(dtblExtra)
            dv.Sort = "RangeRow, Line"
            rsTempTable = dv.ToTable("")

            ' Sub-ranges go to the Edit sheet keyed by MainRow.
            With dtblExtra
                If .Rows.Count > 0 Then
                    For Cont = 0 To .Rows.Count - 1
                        dtRow3 = dtExport3.NewRow()
                        ' MainRow is RangeRow + 1. Import reads these lines by ProcessTypeNo =
                        ' data index + 2 and stores RangeRow = data index + 1, so RangeRow 3 is
                        ' written as 4 and reads back as 3.
                        dtRow3("MainRow") = CInt(IsDBNumberNull(.Rows(Cont)("RangeRow"))) + 1
                        dtRow3("FromRange3") = IsDBStrNull(.Rows(Cont)("RangeFrom"))
                        dtRow3("ToRange3") = IsDBStrNull(.Rows(Cont)("RangeTo"))
                        dtExport3.Rows.Add(dtRow3)
                    Next
                End If
            End With

            ' The account reference sheet lists level-four accounts. Non-segment exports filter by
            ' level-one Type equal to strType; segment exports drop codes 50 to 59, 97 and 98.
            If strType <> "Segment" Then
                ParamArr = {"SELECT COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                                "WHERE A.GroupCode='" & intGroupId & "' AND D.[Type]='" & Replace(strType, "'", "''") & "' " & _
                                "ORDER BY CAST(COA_Level_Code AS INT)"}
                sSql = String.Concat(ParamArr)
            Else
                sSql = "SELECT COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                                    "WHERE A.GroupCode='" & intGroupId & "' AND " & _
                                    "      COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98') " & _
                                    "ORDER BY CAST(COA_Level_Code AS INT)"
            End If

            ' The result goes, in query order, into the EditOptional sheet as account code and
            ' description.
            rsTemp = gf_ExecuteDataset(sSql)

            With rsTemp.Tables(0)

                If .Rows.Count > 0 Then
                    For ContDT4 = 0 To .Rows.Count - 1
                        dtRow4 = dtExport4.NewRow()
                        dtRow4("AccCode") = .Rows(ContDT4)("COA_Code")
                        dtRow4("Desc") = .Rows(ContDT4)("Description")
                        dtExport4.Rows.Add(dtRow4)
                    Next
                End If

            End With

            ' The Sample sheet carries fixed example rows that show how each process type is
            ' filled in.
            SampleCustomReport(dtExport5)

            strLocation = ""
            ' Report, data source and company values go to gf_ExecuteExcel. The data sets bound
            ' there come from DsExport's table names.
            Report = New Microsoft.Reporting.WinForms.ReportViewer
            EmbeddedReportName = "CustomReport.rdlc"
            DatasetSource = "DS_Temp_Rpt_QuanliyingSummary"
            ReportName = "CustomReport"
            CompanyName = "ABC"

            ' Arguments are positional. The empty local strLocation fills sPeriod, and ExportPath
            ' fills gf_ExecuteExcel's strLocation, so the file lands at ExportPath\stringName.xls,
            ' the path opened below.
            Call Me.gf_ExecuteExcel(True, Report, DsExport, ReportName, DatasetSource, EmbeddedReportName, stringName, CompanyName, strLocation, ExportPath, strType)

            ' The rendered workbook is expected to name its sheets Sheet1 to Sheet5; a different
            ' name throws and falls into the catch.
            obj_Workbook = obj_Excel.Workbooks.Open(ExportPath & "\" & stringName & ".xls")
            xlWorkSheet1 = obj_Workbook.Sheets("Sheet1")
            xlWorkSheet1.Name = "CustomReport"

            xlWorkSheet2 = obj_Workbook.Sheets("Sheet2")
            xlWorkSheet2.Name = "Optional"
            ' Row 1 is removed from sheets 2 to 5 but not from CustomReport. Import reads Edit
            ' with a header row, so its column names must then be in row 1.
            xlWorkSheet2.Range("A1", "A1").EntireRow.Delete()

            xlWorkSheet3 = obj_Workbook.Sheets("Sheet3")
            xlWorkSheet3.Name = "Edit"
            xlWorkSheet3.Range("A1", "A1").EntireRow.Delete()

            xlWorkSheet4 = obj_Workbook.Sheets("Sheet4")
            xlWorkSheet4.Name = "EditOptional"
            xlWorkSheet4.Range("A1", "A1").EntireRow.Delete()

            xlWorkSheet5 = obj_Workbook.Sheets("Sheet5")
            xlWorkSheet5.Name = "Sample"
            xlWorkSheet5.Range("A1", "A1").EntireRow.Delete()

            ' Saving in place keeps the .xls path that import and the user will open.
            obj_Workbook.Save()

            Call gf_KillExcelProcess(obj_Excel, obj_Workbook)

            gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

        Catch ex As Exception
            ' A file held open elsewhere makes the FileStream in gf_ExecuteExcel throw this text;
            ' it is replaced with a shorter message before being shown.
            Dim strExceptionMsg As String = ex.Message
            If strExceptionMsg.Contains("The process cannot access the file") And strExceptionMsg.Contains("because it is being used by another process") Then
                strExceptionMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strExceptionMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportToExcel = False
            obj_Excel.DisplayAlerts = False
            gf_KillExcelProcess(obj_Excel, obj_Workbook)
        End Try

    End Function

    ''' <summary>
    ''' Export To Excel
    ''' </summary>
    ''' <param name="blnSpecial"></param>
    ''' <param name="RptViewer"></param>
    ''' <param name="inDataset"></param>
    ''' <param name="sReportName"></param>
    ''' <param name="sDatasetSource"></param>
    ''' <param name="sEmbeddedReportName"></param>
    ''' <param name="stringName"></param>
    ''' <param name="sCompanyName"></param>
    ''' <param name="sPeriod"></param>
    ''' <param name="strLocation"></param>
    ''' <param name="strType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, ByRef RptViewer As Microsoft.Reporting.WinForms.ReportViewer, _
                                    ByVal inDataset As DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, _
                                    ByRef sEmbeddedReportName As String, ByRef stringName As String, _
                                    Optional ByVal sCompanyName As String = "", Optional ByVal sPeriod As String = "", Optional ByVal strLocation As String = "", Optional ByVal strType As String = "") As Boolean

        ' Renders the local report to Excel bytes and writes them to strLocation\stringName.xls.
        ' blnSpecial, sDatasetSource, sPeriod and strType have no effect on the result.
        Dim bytes As Byte()
        Dim Extension As String
        Dim MIMEtype As String
        Dim Encoding As String
        Dim Streams() As String = Nothing
        Dim Warning() As Warning = Nothing
        Dim _FileStream As System.IO.FileStream
        Dim FileName As String

        Extension = ""
        MIMEtype = ""
        Encoding = ""

        ' For example, strLocation "C:\Out" and stringName "Rpt" give "C:\Out\Rpt.xls".
        FileName = strLocation & "\" & stringName & ".xls"

        ' An upper bound of 1 gives two slots, for ReportName and CompanyName.
        Dim ReportParam(1) As ReportParameter
        RptViewer.Reset()
        ' The .rdlc must be compiled into the assembly as an embedded resource under the
        ' FMerge_ReportCustom namespace, or the report cannot load.
        RptViewer.LocalReport.ReportEmbeddedResource = "FMerge_ReportCustom." & sEmbeddedReportName

        RptViewer.Name = sReportName
        'Add data source into Report Data Source collection
        If inDataset.Tables.Count > 0 Then
            ' Each DataSet table becomes a data source named after its table, so report data set
            ' names must equal the table names.
            For i As Integer = 0 To inDataset.Tables.Count - 1
                RptViewer.LocalReport.DataSources.Add( _
                       New Microsoft.Reporting.WinForms.ReportDataSource(inDataset.Tables(i).TableName, _
                       inDataset.Tables(i)))
            Next
        Else
            ' An empty DataSet returns False before any file is created.
            Return False
        End If
        'Prepared the report parameter
        ReportParam(0) = New ReportParameter("ReportName", sReportName)
        ReportParam(1) = New ReportParameter("CompanyName", sCompanyName)
        ' Both parameters are set in one call after the data sources are attached.
        RptViewer.LocalReport.SetParameters(New ReportParameter() {ReportParam(0), ReportParam(1)})

        RptViewer.Refresh()
        ' "Excel" selects the binary .xls renderer; the out arguments receive extension, MIME
        ' type, encoding, stream ids and warnings, none of which is used afterwards.
        bytes = RptViewer.LocalReport.Render("Excel", Nothing, Extension, MIMEtype, Encoding, Streams, Warning)

        ' FileMode.Create overwrites an existing file. This call sits outside the Try, so a file
        ' locked by another process throws to the caller, which is where gf_ExportToExcel turns
        ' the message into its friendlier text.
        _FileStream = New System.IO.FileStream(FileName, IO.FileMode.Create)

        Try
            _FileStream.Write(bytes, 0, bytes.Length)
            gf_ExecuteExcel = True
        Catch ex As Exception
            Return False
        Finally
            ' The Finally disposes the caller's ReportViewer too, so it cannot be reused after
            ' this call.
            _FileStream.Flush()
            _FileStream.Dispose()
            RptViewer.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Sample Custom Report String for Export To Excel
    ''' </summary>
    ''' <param name="dtExport5"></param>
    ''' <remarks></remarks>
    Private Sub SampleCustomReport(ByRef dtExport5 As DataTable)
        ' Adds seven fixed rows to the sample table. The process type texts are the descriptions a
        ' user types into the sheet, the same values import matches against, e.g. "Custom detail".
        Try
            Dim dtRow = dtExport5.NewRow()
            dtRow("ProcessType5") = "Detail"
            dtRow("FromRange5") = "10"
            dtRow("ToRange5") = "10"
            dtRow("Nature5") = "-"
            dtRow("ItemDesc5") = "Non Current Assets"
            dtRow("Description5") = ""
            dtRow("Total5") = "1"
            dtExport5.Rows.Add(dtRow)

            Dim dtRow4 = dtExport5.NewRow()
            dtRow4("ProcessType5") = "Custom detail"
            dtRow4("FromRange5") = ""
            dtRow4("ToRange5") = ""
            dtRow4("Nature5") = "+"
            dtRow4("ItemDesc5") = "Custom detail"
            dtRow4("Description5") = ""
            dtRow4("Total5") = "2"
            dtExport5.Rows.Add(dtRow4)

            Dim dtRow3 = dtExport5.NewRow()
            dtRow3("ProcessType5") = "Text"
            dtRow3("FromRange5") = ""
            dtRow3("ToRange5") = ""
            dtRow3("Nature5") = ""
            dtRow3("ItemDesc5") = "Header"
            dtRow3("Description5") = ""
            dtRow3("Total5") = ""
            dtExport5.Rows.Add(dtRow3)

            Dim dtRow2 = dtExport5.NewRow()
            dtRow2("ProcessType5") = "Subtotal"
            dtRow2("FromRange5") = ""
            dtRow2("ToRange5") = ""
            dtRow2("Nature5") = ""
            dtRow2("ItemDesc5") = ""
            dtRow2("Description5") = "Sub total"
            ' The subtotal example lists "1,2" in its Total column, unlike the single numbers on
            ' the other rows.
            dtRow2("Total5") = "1,2"
            dtExport5.Rows.Add(dtRow2)

            Dim dtRow5 = dtExport5.NewRow()
            dtRow5("ProcessType5") = "Subtotal w/o line"
            dtRow5("FromRange5") = ""
            dtRow5("ToRange5") = ""
            dtRow5("Nature5") = ""
            dtRow5("ItemDesc5") = ""
            dtRow5("Description5") = "Sub total without line"
            dtRow5("Total5") = "5"
            dtExport5.Rows.Add(dtRow5)

            ' The copy/hide example carries row numbers 1 and 6 in its ranges instead of account
            ' codes.
            Dim dtRow6 = dtExport5.NewRow()
            dtRow6("ProcessType5") = "Copy/Hide"
            dtRow6("FromRange5") = "1"
            dtRow6("ToRange5") = "6"
            dtRow6("Nature5") = "+"
            dtRow6("ItemDesc5") = ""
            dtRow6("Description5") = ""
            dtRow6("Total5") = "6"
            dtExport5.Rows.Add(dtRow6)

            Dim dtRow7 = dtExport5.NewRow()
            dtRow7("ProcessType5") = "Line"
            dtRow7("FromRange5") = ""
            dtRow7("ToRange5") = ""
            dtRow7("Nature5") = ""
            dtRow7("ItemDesc5") = ""
            dtRow7("Description5") = ""
            dtRow7("Total5") = ""
            dtExport5.Rows.Add(dtRow7)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "ImportFromExcel"

    ''' <summary>
    ''' Import from Excel
    ''' </summary>
    ''' <param name="dgCriteria"></param>
    ''' <param name="ImportPath"></param>
    ''' <param name="strAccountType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_ImportFromExcel(ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry, ByRef ImportPath As String, ByRef strAccountType As String, ByRef dtblExtra As DataTable) As Boolean
        ' Replaces the criteria grid and the extra table with the contents of a workbook. Interop
        ' finds the sheet and its last used row, the whole sheet is checked before the grid is
        ' touched, and the Edit sheet then feeds the extra table.
        Dim dsExcel As DataSet, dsExcelEdit As DataSet, dsTemp As DataSet
        Dim Cont As Integer, LastRow As Integer, Ctr As Integer
        Dim StringQuery As String
        Dim xlApp As Excel.Application, xlWorkBook As Excel.Workbook, xlWorkSheet As Excel.Worksheet
        Dim chkWkshtName As Boolean
        Dim dtRow5 As DataRow
        Dim strParameterType As String
        Dim dgBTNCell As FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
        Dim strErrMsg As String

        ' Starts as True; early exits and the catch set False.
        Try
            gf_ImportFromExcel = True

            dsExcel = New DataSet
            dsExcelEdit = New DataSet

            StringQuery = ""
            strParameterType = ""
            chkWkshtName = False
            strErrMsg = ""

            '---------------------------------------------------------------------------------
            If Not gf_ValidateExcelFileIsOpen(ImportPath, strErrMsg) Then
                gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Return False
            End If

            ' Once gf_ValidateExcelFileIsOpen has accepted the path, Excel is opened only to
            ' confirm a CustomReport sheet exists and to find its last row. The data itself is
            ' read afterwards over OLE DB.
            xlApp = New Excel.Application()
            xlApp.IgnoreRemoteRequests = True
            xlWorkBook = xlApp.Workbooks.Open(ImportPath)

            ' The sheet name comparison ignores case.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                If xlWorkSheet.Name.ToLower = "customreport" Then
                    chkWkshtName = True
                End If
            Next

            ' A workbook without a CustomReport sheet is rejected as the wrong file, and one whose
            ' sheet is empty is rejected as NoData. Both paths close Excel before returning False.
            If chkWkshtName Then
                ' gf_FindLastRow also reassigns xlWorkSheet through its ByRef parameter.
                LastRow = gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, "CustomReport")
                If LastRow = 0 Then
                    gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_ImportFromExcel = False
                    gf_KillExcelProcess(xlApp, xlWorkBook)
                    Exit Function
                End If
            Else
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(xlApp, xlWorkBook)
                gf_ImportFromExcel = False
                Exit Function
            End If
            ' Excel is released before the OLE DB read.
            gf_KillExcelProcess(xlApp, xlWorkBook)
            xlApp = Nothing

            '--------------------------------- Get CustomReport Data From Excel ----------------------------------------
            If gf_ExcelConnection(ImportPath, "CustomReport$", dsExcel, LastRow, "G") Then
                ' gf_ExcelConnection has just read range A1:G{LastRow}, e.g. A1:G12, with row 1 as
                ' headers. All rows are then checked, and the first invalid one returns False with
                ' the grid still untouched.
                If Not gf_ImportValidation(dsExcel, strAccountType, "CustomReport", dsExcelEdit) Then
                    Return False
                End If
                ' Item(0) to Item(6) are ProcessType, From Range, To Range, Nature, Item Desc,
                ' Description and Total, in the order the export writes them.
                Dim dtbl As DataTable = dsExcel.Tables(0)
                If dtbl.Rows.Count > 0 Then
                    ' The grid is emptied only after validation has passed.
                    dgCriteria.Rows.Clear()
                    For Cont = 0 To dtbl.Rows.Count - 1
                        ' Each added row sits just before the new-entry placeholder, so the
                        ' current row is always RowCount - 2.
                        dgCriteria.Rows.Add()
                        ' The process type description is turned into its ParameterID. Validation
                        ' already found a match, so Rows(0) exists.
                        dsTemp = gf_ExecuteDataset("SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Code' AND Description='" & IsDBStrNull(dtbl.Rows(Cont).Item(0).ToString.Replace("'", "''")) & "'")

                        dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("RangeType").Value = IsDBStrNull(dtbl.Rows(Cont).Item(0).ToString)
                        dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("RangeType").Tag = IsDBStrNull(dsTemp.Tables(0).Rows(0).Item("ParameterID").ToString)
                        ' Selecting the type cell makes it SelectedCells(0), which
                        ' gf_MainDatagridLookupControl reads. Passing the cell's own Tag means
                        ' cells are only locked, not cleared.
                        dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("RangeType").Selected = True
                        Call gf_MainDatagridLookupControl(dgDetailEntry:=dgCriteria, iCol:=0, sCurrentRowRangeType:=dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("RangeType").Tag)
                        strParameterType = IsDBStrNull(dsTemp.Tables(0).Rows(0).Item("ParameterID").ToString)

                        ' Detail and DetailInterIntra ranges hold level codes. Each code is looked
                        ' up to get its COA_LevelOne_Code for the Tag, and a code not found leaves
                        ' the cell blank.
                        If strParameterType = "Detail" Or strParameterType = "DetailInterIntra" Then

                            dsTemp.Dispose()
                            ' The extra filter matches the lookup list: code 60 for
                            ' DetailInterIntra, the segment exclusions for Segment, otherwise the
                            ' level-one Type equal to the account type.
                            StringQuery = "SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                                            "      COA_Level_Code='" & IsDBStrNull(dtbl.Rows(Cont).Item(1).ToString.Replace("'", "''")) & "' "
                            If strParameterType = "DetailInterIntra" Then
                                StringQuery = StringQuery & "AND COA_Level_Code = '60'"
                            ElseIf strParameterType = "Detail" Then
                                If strAccountType = "Segment" Then
                                    StringQuery = StringQuery & "AND COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98')"
                                Else
                                    StringQuery = StringQuery & "AND [Type]='" & Replace(strAccountType, "'", "''") & "'"
                                End If
                            End If

                            dsTemp = gf_ExecuteDataset(StringQuery)
                            If dsTemp.Tables(0).Rows.Count > 0 Then
                                dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("FromRange").Value = IsDBStrNull(dtbl.Rows(Cont).Item(1).ToString)
                                dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("FromRange").Tag = _
                                    IsDBStrNull(dsTemp.Tables(0).Rows(0).Item("COA_LevelOne_Code").ToString)
                                If IsDBStrNull(dtbl.Rows(Cont).Item(0).ToString.Replace("'", "''")) = "Line" Then
                                    dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("FromRange").Selected = True
                                    Call gf_MainDatagridLookupControl(dgDetailEntry:=dgCriteria, iCol:=1, sCurrentRowRangeType:=dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("RangeType").Tag)
                                End If
                            End If

                        ElseIf strParameterType = "DetailFormula" Or strParameterType = "Line" Then
                            ' DetailFormula and Line rows keep the sheet value as both Value and
                            ' Tag, since it is a row number rather than an account code.
                            dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("FromRange").Value = IsDBStrNull(dtbl.Rows(Cont).Item(1).ToString)
                            dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("FromRange").Tag = IsDBStrNull(dtbl.Rows(Cont).Item(1).ToString)
                        End If

                        ' Custom rows get a working Edit button so their sub-ranges can be opened.
                        If strParameterType = "Custom" Or strParameterType = "CustomII" Then
                            dgBTNCell = CType(dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("Edit"), FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                            dgBTNCell.Enabled = True
                        End If

                        ' To Range is resolved the same way as From Range. Line rows get no To
                        ' Range.
                        If strParameterType = "Detail" Or strParameterType = "DetailInterIntra" Then

                            dsTemp.Dispose()
                            StringQuery = "SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                                            "      COA_Level_Code='" & IsDBStrNull(dtbl.Rows(Cont).Item(2).ToString.Replace("'", "''")) & "' "
                            If strParameterType = "DetailInterIntra" Then
                                StringQuery = StringQuery & "AND COA_Level_Code = '60'"
                            ElseIf strParameterType = "Detail" Then
                                If strAccountType = "Segment" Then
                                    StringQuery = StringQuery & "AND COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98')"
                                Else
                                    StringQuery = StringQuery & "AND [Type]='" & Replace(strAccountType, "'", "''") & "'"
                                End If
                            End If
                            dsTemp = gf_ExecuteDataset(StringQuery)
                            If dsTemp.Tables(0).Rows.Count > 0 Then
                                dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("ToRange").Value = IsDBStrNull(dtbl.Rows(Cont).Item(2).ToString)
                                dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("ToRange").Tag = IsDBStrNull(dsTemp.Tables(0).Rows(0).Item("COA_LevelOne_Code").ToString)
                            End If
                        ElseIf strParameterType = "DetailFormula" Then
                            dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("ToRange").Value = IsDBStrNull(dtbl.Rows(Cont).Item(2).ToString)
                            dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("ToRange").Tag = IsDBStrNull(dtbl.Rows(Cont).Item(2).ToString)
                        End If


                        ' Nature is optional: a blank or unmatched description leaves the cell
                        ' empty.
                        dsTemp.Dispose()
                        dsTemp = gf_ExecuteDataset("SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Nature' AND Description='" & IsDBStrNull(dtbl.Rows(Cont).Item(3).ToString.Replace("'", "''")) & "'")
                        If dsTemp.Tables(0).Rows.Count > 0 Then
                            dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("Nature").Value = IsDBStrNull(dtbl.Rows(Cont).Item(3).ToString)
                            dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("Nature").Tag = IsDBStrNull(dsTemp.Tables(0).Rows(0).Item("ParameterID").ToString)
                        End If

                        ' Blank descriptions and totals are skipped, so cells the type step
                        ' blanked stay blank.
                        If Not IsDBStrNull(dtbl.Rows(Cont).Item(4).ToString) = "" Then dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("HeaderDesc").Value = IsDBStrNull(dtbl.Rows(Cont).Item(4).ToString)
                        If Not IsDBStrNull(dtbl.Rows(Cont).Item(5).ToString) = "" Then dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("FooterDesc").Value = IsDBStrNull(dtbl.Rows(Cont).Item(5).ToString)
                        If Not IsDBStrNull(dtbl.Rows(Cont).Item(6).ToString) = "" Then dgCriteria.Rows(dgCriteria.RowCount - 2).Cells("Total").Value = IsDBStrNull(dtbl.Rows(Cont).Item(6).ToString)

                        ' Deselecting the row keeps its cells out of SelectedCells(0) when the
                        ' next row is handled.
                        dgCriteria.Rows(dgCriteria.RowCount - 2).Selected = False
                    Next
                    ' With eleven columns, ColumnCount - 5 is 6, so the Total cell of the last
                    ' imported row ends up selected.
                    dgCriteria.Rows(dgCriteria.RowCount - 2).Cells(dgCriteria.ColumnCount - 5).Selected = True
                End If
            End If
            '--------------------------------- Get DetailExtra Data From Excel ----------------------------------------
            If ExcelConnection(ImportPath, dsExcelEdit, "Edit$") Then
                ' Sub-ranges come from the Edit sheet; dtblExtra is rebuilt as a new table first.
                Dim dr() As DataRow
                gs_BuildExtra_DataTable(dtblExtra)
                With dsExcel.Tables(0)
                    For Cont = 0 To .Rows.Count - 1
                        ' Only rows typed "Custom detail" or "Custom detail hide" own sub-ranges.
                        If IsDBStrNull(.Rows(Cont).Item(0).ToString.Replace("'", "''")) = "Custom detail" Or _
                            IsDBStrNull(.Rows(Cont).Item(0).ToString.Replace("'", "''")) = "Custom detail hide" Then
                            ' ProcessTypeNo holds the sheet row of the owning CustomReport line;
                            ' data index Cont sits on sheet row Cont + 2 because of the header
                            ' row.
                            dr = dsExcelEdit.Tables(0).Select("ProcessTypeNo='" & Cont + 2 & "'")
                            If dr.Length > 0 Then
                                For Ctr = 0 To dr.Length - 1
                                    dtRow5 = dtblExtra.NewRow
                                    dtRow5("RangeRow") = Cont + 1
                                    dtRow5("Line") = Ctr + 1
                                    dtRow5("RangeFrom") = dr(Ctr)("From Range")
                                    dtRow5("RangeTo") = dr(Ctr)("To Range")
                                    dtblExtra.Rows.Add(dtRow5)
                                Next
                            End If
                        End If
                    Next
                End With
            End If

            ' Reaching here returns the initial True.
            Exit Function

        Catch ex As Exception
            ' Excel is released only if it is still held; after the first release xlApp is
            ' Nothing.
            gf_ImportFromExcel = False
            If xlApp IsNot Nothing Then gf_KillExcelProcess(xlApp, xlWorkBook)
        End Try

    End Function

    ''' <summary>
    ''' Find Last Row at Excel Import
    ''' </summary>
    ''' <param name="xlApp"></param>
    ''' <param name="xlWorkBook"></param>
    ''' <param name="xlWorkSheet"></param>
    ''' <param name="strWorksheetName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_FindLastRow(ByRef xlApp As Excel.Application, _
                               ByRef xlWorkBook As Excel.Workbook, _
                               ByRef xlWorkSheet As Excel.Worksheet, _
                               ByRef strWorksheetName As String) As Integer
        ' Returns the row number of the last non-empty cell of the named sheet, or 0 when the
        ' sheet is empty or any call fails. Callers treat 0 as "no data".
        Try
            ' The ByRef worksheet argument is replaced with the named sheet.
            xlWorkSheet = xlWorkBook.Sheets(strWorksheetName)
            With xlWorkSheet
                ' CountA returns the number of non-empty cells; any non-zero count converts to
                ' True.
                If xlApp.WorksheetFunction.CountA(.Cells) Then
                    ' Searching "*" backwards by rows from A1 wraps round to the end of the sheet,
                    ' so the first hit is the last used row.
                    gf_FindLastRow = .Cells.Find("*", .Range("A1"), _
                                                   Excel.XlFindLookIn.xlValues, Excel.XlLookAt.xlPart, Excel.XlSearchOrder.xlByRows, _
                                                   Excel.XlSearchDirection.xlPrevious, False).Row
                Else
                    gf_FindLastRow = 0
                End If

            End With
        Catch ex As Exception
            ' Errors such as a missing sheet are folded into 0 rather than raised.
            gf_FindLastRow = 0
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Import Data from a Excel file
    ''' </summary>
    ''' <param name="strLocation">folder of the excel file</param>
    ''' <param name="lDataset">data out from the excel</param>
    ''' <param name="ExcelSheetName">The excel that want to import data in</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Shared Function ExcelConnection(ByRef strLocation As String, _
                                 ByRef lDataset As DataSet, _
                                 ByRef ExcelSheetName As String) As Boolean
        '------------------Set Connection--------------
        Dim strConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & _
            "; Extended Properties=""Excel 12.0 Xml;HDR=YES;IMEX=1;"""
        ' ACE OLE DB opens the workbook as a database. HDR=YES makes row 1 the column names and
        ' IMEX=1 reads mixed-type columns as text, so codes such as "10" arrive as strings.
        ExcelConnection = True
        Dim oleConnection As New OleDbConnection(strConnectionString)
        Dim ExcelCommand As New OleDbCommand
        Dim dataAdapter As New OleDbDataAdapter
        Dim ImportDataSet As New DataSet

        Try
            ' Rows are kept only where the key column (ProcessType or ProcessTypeNo) is neither
            ' null nor empty, which drops blank lines at the end of a sheet. A sheet name without
            ' a case here leaves the command empty, so Fill fails into the catch.
            If ExcelSheetName = "CustomReport$" Then
                ExcelCommand.CommandText = "SELECT * FROM [" & ExcelSheetName & "] WHERE IsNull([ProcessType])=False AND IsEmpty([ProcessType])=False"
            ElseIf ExcelSheetName = "Edit$" Then
                ExcelCommand.CommandText = "SELECT * FROM [" & ExcelSheetName & "] WHERE IsNull([ProcessTypeNo])=False AND IsEmpty([ProcessTypeNo])=False"
            End If
            dataAdapter.SelectCommand = ExcelCommand
            dataAdapter.SelectCommand.Connection = oleConnection 'pass connection to dataAdaptor
            oleConnection.Open() 'open connection to excel
            ' Fill appends into an "ImportTable" table in the caller's DataSet, so callers pass a
            ' fresh DataSet to avoid mixing in earlier rows.
            dataAdapter.Fill(lDataset, "ImportTable")
            oleConnection.Close()

        Catch ex As Exception
            ' On failure the user sees InvalidIncorrectFile and the method returns False.
            ExcelConnection = False
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Exit Function
        Finally
            ExcelCommand.Dispose()
            oleConnection.Close()
        End Try
    End Function

    Public Function gf_ExcelConnection(ByRef strLocation As String, _
                                       ByRef sWorksheetName As String, _
                                       ByRef lExcelDataset As DataSet, _
                                       ByRef iLastRow As Integer, _
                                       ByRef sColumn As String) As Boolean
        '------------------Set Connection--------------
        Dim strConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & _
            "; Extended Properties=""Excel 12.0 Xml;HDR=YES;IMEX=1;"""
        Dim ExcelConnection As New OleDbConnection(strConnectionString)
        Dim lOleDbCmd As New OleDbCommand
        Dim dataAdapter As New OleDbDataAdapter

        Try
            ' Unlike ExcelConnection, this reads a fixed cell range and keeps every row in it,
            ' blank or not.
            gf_ExcelConnection = True
            ' For example, "CustomReport$", "G" and 12 give "SELECT * FROM [CustomReport$A1:G12]".
            lOleDbCmd.CommandText = "SELECT * FROM [" & sWorksheetName & "A1:" & sColumn & iLastRow & "] "
            dataAdapter.SelectCommand = lOleDbCmd
            dataAdapter.SelectCommand.Connection = ExcelConnection 'pass connection to dataAdaptor
            ExcelConnection.Open() 'open connection to excel
            dataAdapter.Fill(lExcelDataset, "ImportTable")
            ExcelConnection.Close()

        Catch ex As Exception
            gf_ExcelConnection = False
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Exit Function
        Finally
            lOleDbCmd.Dispose()
            ExcelConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Check for validation at Process Type Datatable for Import
    ''' </summary>
    ''' <param name="CustomReportDataset">Custom Report Datatable</param>
    ''' <param name="strAccountType">BS/PL</param>
    ''' <param name="Rtype">CustomReport/Edit</param>
    ''' <param name="EditDataset">Extra Datatable</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_ImportValidation(ByRef CustomReportDataset As DataSet, ByRef strAccountType As String, ByRef Rtype As String, ByRef EditDataset As DataSet) As Boolean
        Dim sSql As String
        Dim rsTemp As DataSet

        Try
            ' Only the CustomReport sheet is checked; any other Rtype returns True at once.
            ' EditDataset has no effect here.
            gf_ImportValidation = True

            If Rtype = "CustomReport" Then
                With CustomReportDataset.Tables(0)
                    ' An empty sheet is reported as NoData.
                    If .Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_ImportValidation = False
                        Exit Function
                    End If

                    For Cont As Integer = 0 To .Rows.Count - 1
                        ' Each process type description must exist and be allowed for this account
                        ' type: Segment excludes DetailFormula and CustomII, others exclude
                        ' DetailInterIntra.
                        sSql = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Code' AND " & _
                            "      Description='" & IsDBStrNull(.Rows(Cont).Item(0).ToString.Replace("'", "''")) & "' "

                        If strAccountType = "Segment" Then
                            sSql = sSql & "AND ParameterID NOT IN ('DetailFormula', 'CustomII')"
                        Else
                            sSql = sSql & "AND ParameterID NOT IN ('DetailInterIntra')"
                        End If
                        rsTemp = gf_ExecuteDataset(sSql)

                        ' Error rows are reported as Cont + 2, the sheet row, so the first data
                        ' row is shown as row 2.
                        If rsTemp.Tables(0).Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & (Cont + 2) & ", Column Process Type.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_ImportValidation = False
                            Exit Function
                        End If

                        ' Per-type column checks run next, and the first failure stops the loop.
                        If gf_ValidationCheckExcel(rsTemp.Tables(0).Rows(0).Item("ParameterID"), Cont, CustomReportDataset, strAccountType) Then
                        Else
                            gf_ImportValidation = False
                            Exit Function
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            gf_ImportValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Validate the datatable from import excel
    ''' </summary>
    ''' <param name="ParameterID">Parameter ID</param>
    ''' <param name="i">Row</param>
    ''' <param name="lExcelDataset">Excel Dataset</param>
    ''' <param name="strAccountType">BS/PL</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_ValidationCheckExcel(ByVal ParameterID As String, _
                                             ByVal i As String, _
                                             ByRef lExcelDataset As DataSet, _
                                             ByRef strAccountType As String) As Boolean
        Dim strSql As String
        Dim rsTemp As DataSet
        Dim ArrParam() As String
        Dim dtbl As DataTable
        Dim dtblLine As DataTable
        Dim dtblT As DataTable
        Dim dtblN As DataTable
        Dim dtblL As DataTable

        Try
            strSql = ""
            gf_ValidationCheckExcel = True

            ' i arrives as a string. Rows(i) and (i) + 2 convert it to a number, so i "0" gives
            ' row 0 and message row 2.
            dtbl = lExcelDataset.Tables(0)

            ' Types without a case here, such as Footer, pass with no checks.
            Select Case ParameterID
                ' Subtotal rows need their Description, column 5.
                Case "SubTotal", "SubTotalFormula"
                    If IsDBStrNull(dtbl.Rows(i).Item(5)) = "" Then
                        gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column Description.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        gf_ValidationCheckExcel = False
                        Exit Function
                    End If

                ' The remaining checks run in order: From Range, To Range, Nature, Item Desc. Each
                ' applies only to some of these types.
                Case "Detail", "DetailFormula", "Header", "Custom", "Line", "CustomII", "DetailInterIntra"
                    If ParameterID = "Detail" Or ParameterID = "Line" Or ParameterID = "DetailInterIntra" Then

                        ' A Line row with a blank From Range jumps to the end label, skipping
                        ' every later check, and passes.
                        If ParameterID = "Line" Then
                            If IsDBStrNull(dtbl.Rows(i).Item(1).ToString.Replace("'", "''")) = "" Then GoTo line
                        End If

                        ' From Range must be a level code of this group, with the same 60, segment
                        ' or Type filter as the lookup lists.
                        ArrParam = {"SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                            "      COA_Level_Code='" & IsDBStrNull(dtbl.Rows(i).Item(1).ToString.Replace("'", "''")) & "' "}
                        strSql = String.Concat(ArrParam)

                        If ParameterID = "DetailInterIntra" Then
                            strSql = strSql & "AND COA_Level_Code = '60'"
                        ElseIf ParameterID = "Detail" Then
                            If strAccountType = "Segment" Then
                                strSql = strSql & "AND COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98')"
                            Else
                                strSql = strSql & "AND [Type]='" & Replace(strAccountType, "'", "''") & "'"
                            End If
                        End If

                        rsTemp = gf_ExecuteDataset(strSql)
                        dtblLine = rsTemp.Tables(0)
                        If dtblLine.Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column From Range.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_ValidationCheckExcel = False
                            Exit Function
                        End If
                        dtblLine = Nothing
                    ElseIf ParameterID = "DetailFormula" Then
                        ' For DetailFormula, From Range is a position and must not exceed the
                        ' count of the group's level-one rows. With 25 rows, 30 fails with "Only
                        ' allow range 1 to 25".
                        rsTemp = gf_ExecuteDataset("SELECT COUNT(*) AS 'RowCount' FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ")
                        dtblL = rsTemp.Tables(0)
                        If dtblL.Rows.Count > 0 Then
                            If IsDBNumberNull(dtblL.Rows(0).Item("RowCount")) < IsDBNumberNull(lExcelDataset.Tables(0).Rows(i).Item(1)) Then
                                gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column From Range." & vbCrLf & _
                                                        ",Only allow range 1 to  " & dtblL.Rows(0).Item("RowCount") & ".", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                gf_ValidationCheckExcel = False
                                Exit Function
                            End If
                        End If
                        dtblL = Nothing
                    End If

                    If ParameterID = "Detail" Or ParameterID = "DetailInterIntra" Then
                        ' A Detail row with a blank Nature skips the To Range check and jumps
                        ' straight to the Nature step.
                        If IsDBStrNull(dtbl.Rows(i).Item(3)) = "" And ParameterID = "Detail" Then GoTo Detailx
                        ArrParam = {"SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                            "      COA_Level_Code='" & IsDBStrNull(dtbl.Rows(i).Item(2).ToString.Replace("'", "''")) & "' "}
                        strSql = String.Concat(ArrParam)

                        If ParameterID = "DetailInterIntra" Then
                            strSql = strSql & "AND COA_Level_Code = '60'"
                        ElseIf ParameterID = "Detail" Then
                            If strAccountType = "Segment" Then
                                strSql = strSql & "AND COA_Level_Code NOT IN ('50', '51', '52', '53', '54', '55', '56', '57', '58', '59', '97', '98')"
                            Else
                                strSql = strSql & "AND [Type]='" & Replace(strAccountType, "'", "''") & "'"
                            End If
                        End If

                        rsTemp = gf_ExecuteDataset(strSql)
                        dtblT = rsTemp.Tables(0)
                        If dtblT.Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column To Range.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_ValidationCheckExcel = False
                            Exit Function
                        End If
                        dtblT = Nothing

                    ElseIf ParameterID = "DetailFormula" Then
                        ' DetailFormula's To Range gets the same upper bound as its From Range.
                        rsTemp = gf_ExecuteDataset("SELECT COUNT(*) AS 'RowCount' FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ")
                        dtblN = rsTemp.Tables(0)
                        If dtblN.Rows.Count > 0 Then
                            If IsDBNumberNull(dtblN.Rows(0).Item("RowCount")) < IsDBNumberNull(lExcelDataset.Tables(0).Rows(i).Item(2)) Then
                                gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column To Range." & vbCrLf & _
                                                        ",Only allow range 1 to  " & dtblN.Rows(0).Item("RowCount") & ".", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                gf_ValidationCheckExcel = False
                                Exit Function
                            End If
                        End If
                        dtblN = Nothing
                    End If

Detailx:
                    If ParameterID = "Detail" Or ParameterID = "DetailFormula" Or ParameterID = "Custom" Or ParameterID = "CustomII" Or ParameterID = "DetailInterIntra" Then
                        ' A blank Nature is allowed for Detail, Custom, CustomII and
                        ' DetailInterIntra but not for DetailFormula. Any non-blank Nature must
                        ' match a Report_Custom_Nature description.
                        If IsDBStrNull(dtbl.Rows(i).Item(3)) = "" And (ParameterID = "Custom" Or
                                                     ParameterID = "Detail" Or ParameterID = "CustomII" Or ParameterID = "DetailInterIntra") Then
                        Else
                            rsTemp = gf_ExecuteDataset("SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Nature' AND Description='" & IsDBStrNull(dtbl.Rows(i).Item(3).ToString.Replace("'", "''")) & "'")
                            dtblN = rsTemp.Tables(0)
                            If dtblN.Rows.Count = 0 Then
                                gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column Nature.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                gf_ValidationCheckExcel = False
                                Exit Function
                            End If
                            dtblN = Nothing
                        End If
                    End If

                    ' Item Desc, column 4, is required for Detail, Header, Custom and CustomII
                    ' rows.
                    If ParameterID = "Detail" Or ParameterID = "Header" Or ParameterID = "Custom" Or ParameterID = "CustomII" Then
                        If IsDBStrNull(dtbl.Rows(i).Item(4)) = "" Then
                            gclsError.gf_ErrorHandler("Invalid value," & vbCrLf & "at row " & ((i) + 2) & ", Column Item Desc.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_ValidationCheckExcel = False
                            Exit Function
                        End If
                    End If
            End Select

line:

        Catch ex As Exception
            gf_ValidationCheckExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Validate whether user has access right
    ''' </summary>
    ''' <param name="sCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String) As Boolean
        ' Delegates the check for sCode to the base class, using the current UserGroupId. An
        ' exception is shown and counted as no access.
        Try
            gf_ValidateUserSecurities = True
            gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sCode, UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        ' Same pattern as gf_ValidateUserSecurities, but it calls the base class's process check.
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sCode, UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

#Region "Validation"
    ''' <summary>
    ''' Validate the Custom Report Criteria Datagrid and Extra Datatable
    ''' </summary>
    ''' <param name="dgCriteria">Criteria Datagrid</param>
    ''' <param name="strAccountType">BS/PL</param>
    ''' <param name="dtblExtra">Extra Datatable</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef dgCriteria As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef strAccountType As String, _
                                ByRef dtblExtra As DataTable) As Boolean
        Dim Ctr As Integer, ErrCtr As Integer, SubCtr As Integer
        Dim alRange As ArrayList, alCompare As ArrayList
        Dim iFrom As Integer, iRow As Integer
        Dim arrCode() As Integer
        Dim iTo As Integer, iNo As Integer, iCtr As Integer, iSubCtr As Integer, iRangeCtr As Integer, iCompareCtr As Integer
        Dim sRangeFrom As String, sRangeTo As String

        ' Starts as True and keeps checking after an error, so every problem cell gets its
        ' ErrorText before False is returned. The one exception is a missing first type, which
        ' returns at once.
        gf_Validate = True
        ' Columns are reached by index: 0 type, 1 From, 2 To, 4 Item Desc, 5 Description, 10 Edit.
        ' The layout must stay as the criteria grid builds it.
        With dgCriteria
            If .RowCount > 0 Then
                ' Without a process type on the first row there is nothing to check, so the method
                ' stops here.
                If .Rows(0).Cells(0).Tag = "" Or .Rows(0).Cells(0).Tag Is Nothing Then
                    .Rows(0).Cells(0).ErrorText = "Please select process type."
                    gf_Validate = False
                    Exit Function
                End If

                'clear previous errors
                For Ctr = 0 To .RowCount - 1
                    ' Old error marks are cleared from the cells this method may flag again.
                    .Rows(Ctr).Cells(10).ErrorText = ""
                    .Rows(Ctr).Cells(4).ErrorText = ""
                    .Rows(Ctr).Cells(1).ErrorText = ""
                    .Rows(Ctr).Cells(2).ErrorText = ""
                    .Rows(Ctr).Cells("Total").ErrorText = ""
                Next

                'mandatory descriptions
                For Ctr = 0 To .RowCount - 1
                    ' The description loop stops at the first row without a type, so rows after a
                    ' gap or after the entry row are not checked here.
                    If .Rows(Ctr).Cells(0).Tag = "" Or .Rows(Ctr).Cells(0).Tag Is Nothing Then Exit For

                    ' These types need an Item Desc; the subtotal types below need a Description
                    ' instead.
                    If .Rows(Ctr).Cells(0).Tag = "Header" Or .Rows(Ctr).Cells(0).Tag = "Custom" Or .Rows(Ctr).Cells(0).Tag = "CustomII" Or .Rows(Ctr).Cells(0).Tag = "Detail" Then
                        If .Rows(Ctr).Cells(4).Value = "" Then
                            .Rows(Ctr).Cells(4).ErrorText = "Please enter the Item Desc."
                            gf_Validate = False
                        End If
                    End If

                    If .Rows(Ctr).Cells(0).Tag = "SubTotal" Or .Rows(Ctr).Cells(0).Tag = "SubTotalFormula" Then
                        If .Rows(Ctr).Cells(5).Value = "" Then
                            .Rows(Ctr).Cells(5).ErrorText = "Please enter the description."
                            gf_Validate = False
                        End If
                    End If
                Next

                'from/to range
                For Ctr = 0 To .RowCount - 1
                    ' Range rows need both ends. When both are present they are compared as
                    ' integers, so "60" to "50" is rejected.
                    If .Rows(Ctr).Cells(0).Tag = "Detail" Or .Rows(Ctr).Cells(0).Tag = "DetailInterIntra" Or .Rows(Ctr).Cells(0).Tag = "DetailFormula" Then
                        If Not clsExtended.IsDBStrNull(.Rows(Ctr).Cells(1).Value) = "" And Not clsExtended.IsDBStrNull(.Rows(Ctr).Cells(2).Value) = "" Then
                            If CInt(.Rows(Ctr).Cells(1).Value) > CInt(.Rows(Ctr).Cells(2).Value) Then
                                .Rows(Ctr).Cells(1).ErrorText = "Invalid Range, To Range must equal or greater than From Range"
                                gf_Validate = False
                            End If
                            ' A copy/hide row must name a single row: From and To must be equal.
                            If .Rows(Ctr).Cells(0).Tag = "DetailFormula" Then
                                If Not CInt(.Rows(Ctr).Cells(1).Value) = CInt(.Rows(Ctr).Cells(2).Value) Then
                                    .Rows(Ctr).Cells(2).ErrorText = "Copy/hide for multiple row of records is invalid"
                                    gf_Validate = False
                                End If
                            End If
                        Else
                            If clsExtended.IsDBStrNull(.Rows(Ctr).Cells(1).Value) = "" Then
                                .Rows(Ctr).Cells(1).ErrorText = "Invalid Range, please define from range"
                                gf_Validate = False
                            End If
                            If clsExtended.IsDBStrNull(.Rows(Ctr).Cells(2).Value) = "" Then
                                .Rows(Ctr).Cells(2).ErrorText = "Invalid Range, please define to range"
                                gf_Validate = False
                            End If
                        End If
                    End If
                Next

                'copied/hidden rows cannot carry a subtotal
                For Ctr = 0 To .Rows.Count - 1
                    ' A DetailFormula row's From value is the No of the row it copies or hides.
                    ' That target row must have an empty Total; for example, From 4 flags the
                    ' Total of the row whose No is 4.
                    If .Rows(Ctr).Cells(0).Tag = "DetailFormula" Then
                        If Not clsExtended.IsDBStrNull(.Rows(Ctr).Cells(1).Value) = "" Then
                            iNo = CInt(.Rows(Ctr).Cells(1).Value)
                            For SubCtr = 0 To .Rows.Count - 1
                                If Not clsExtended.IsDBStrNull(.Rows(SubCtr).Cells("No").Value) = "" Then
                                    If .Rows(SubCtr).Cells("No").Value = iNo Then
                                        If Not clsExtended.IsDBStrNull(.Rows(SubCtr).Cells("Total").Value) = "" Then
                                            .Rows(SubCtr).Cells("Total").ErrorText = "There is other row to copy/hide this row of record. You are not allowed to define subtotal for this row."
                                            gf_Validate = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                'duplicate account ranges
                arrCode = New Integer() {10, 20, 25, 30, 36, 40, 50, 52, 53, 55, 56, 57, 59, 60, 70, 80, 90, 91, 93, 95, 96, 97, 98}
                ' Only the level codes in arrCode are used to spot overlapping Detail ranges;
                ' codes outside the list are never compared.
                alRange = New ArrayList
                alCompare = New ArrayList
                ' The first Detail row with both ends is the base. The loop exits after it, so it
                ' is the only base row.
                For Ctr = 0 To .Rows.Count - 1
                    If .Rows(Ctr).Cells(0).Tag = "Detail" And Not clsExtended.IsDBStrNull(.Rows(Ctr).Cells(1).Value) = "" And Not clsExtended.IsDBStrNull(.Rows(Ctr).Cells(2).Value) = "" Then
                        iRow = Ctr
                        iFrom = CInt(.Rows(Ctr).Cells(1).Value)
                        iTo = CInt(.Rows(Ctr).Cells(2).Value)
                        ' For example, a base range 10 to 30 collects 10, 20, 25 and 30.
                        For iCtr = 0 To arrCode.Length - 1
                            If arrCode(iCtr) >= iFrom And arrCode(iCtr) <= iTo Then alRange.Add(arrCode(iCtr))
                        Next

                        ' Each other Detail row's codes are compared with the collected list. A
                        ' range 25 to 40 gives 25, 30, 36 and 40, shares 25 and 30, and gets "Not
                        ' allow duplicate" on its From cell.
                        For SubCtr = 0 To .Rows.Count - 1
                            If .Rows(SubCtr).Cells(0).Tag = "Detail" And Not clsExtended.IsDBStrNull(.Rows(SubCtr).Cells(1).Value) = "" And Not clsExtended.IsDBStrNull(.Rows(SubCtr).Cells(2).Value) = "" Then
                                If Not SubCtr = iRow Then
                                    alCompare.Clear()
                                    For iSubCtr = 0 To arrCode.Length - 1
                                        If arrCode(iSubCtr) >= CInt(.Rows(SubCtr).Cells(1).Value) And arrCode(iSubCtr) <= CInt(.Rows(SubCtr).Cells(2).Value) Then alCompare.Add(arrCode(iSubCtr))
                                    Next
                                    For iRangeCtr = 0 To alRange.Count - 1
                                        For iCompareCtr = 0 To alCompare.Count - 1
                                            If alRange(iRangeCtr) = alCompare(iCompareCtr) Then
                                                .Rows(SubCtr).Cells(1).ErrorText = "Invalid Range. Not allow duplicate."
                                                gf_Validate = False
                                            Else
                                                alRange.Add(alCompare(iCompareCtr))
                                            End If
                                        Next
                                    Next
                                End If
                            End If
                        Next
                        Exit For
                    End If
                Next
            End If
        End With

        'extra detail ranges
        ErrCtr = 0
        ' Each extra line whose To is below its From flags the Edit cell of the criteria row whose
        ' No equals its RangeRow. Val reads "50" to "40" as 50 and 40 and treats blanks as 0.
        With dtblExtra
            If .Rows.Count > 0 Then
                For Ctr = 0 To .Rows.Count - 1
                    sRangeFrom = clsExtended.IsDBStrNull(.Rows(Ctr)("RangeFrom"))
                    sRangeTo = clsExtended.IsDBStrNull(.Rows(Ctr)("RangeTo"))
                    If Val(sRangeTo) < Val(sRangeFrom) Then
                        If dgCriteria.Rows.Count > 0 Then
                            For SubCtr = 0 To dgCriteria.Rows.Count - 1
                                If clsExtended.IsDBStrNull(dgCriteria.Rows(SubCtr).Cells("No").Value) = clsExtended.IsDBStrNull(.Rows(Ctr)("RangeRow")) Then
                                    dgCriteria.Rows(SubCtr).Cells("Edit").ErrorText = "Invalid Range, To Range must equal or greater than From Range"
                                    ErrCtr = ErrCtr + 1
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        End With

        ' Extra-line errors are counted separately and fold into the result only here.
        If ErrCtr > 0 Then gf_Validate = False
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                            ByRef txtObj As DrateTix.FMerge_TextBox, _
                            ByRef iType As Integer, _
                            ByRef sFinCustomReport As String _
                            ) As Boolean

        Dim rsTemp As DataSet
        Dim sSql As String, sCheck As String, strError As String

        'validate textbox
        Try
            ' Checks that the report code (iType 0) or name (any other iType) is not already used
            ' in this group. When sFinCustomReport is given, the report's own record is left out
            ' so it can keep its value.
            gf_Validate = True
            ErrorProvider.Clear()
            sCheck = txtObj.Text
            sSql = _
                "SELECT * FROM Trx_Custom_Report_Main WITH (NOLOCK) " & _
                "WHERE GroupCode='" & GroupId & "' AND "
            If iType = 0 Then
                sSql = sSql & "Custom_Rpt_Code='" & sCheck.Replace("'", "''") & "' "
            Else
                sSql = sSql & "Custom_Rpt_Name='" & sCheck.Replace("'", "''") & "' "
            End If

            ' Leaving out the current key stops an unchanged code or name from clashing with
            ' itself while editing.
            If Not sFinCustomReport = "" Then
                sSql = sSql & "AND Fin_CustomReport <> '" & Replace(sFinCustomReport, "'", "''") & "'"
            End If

            rsTemp = gf_ExecuteDataset(sSql)
            ' Any match sets the error icon on the text box and returns False.
            With rsTemp                     'check whether any data with similar code/name
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strError = ""
                            If iType = 0 Then
                                strError = "Report Code have been used, please re-enter."
                            Else
                                strError = "Report Name have been used, please re-enter."
                            End If
                            ErrorProvider.SetError(txtObj, strError)
                            Return False
                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            ' A query failure also returns False, with no message.
            Return False
        End Try

    End Function
#End Region

#Region "Save/Delete"

    ''' <summary>
    ''' Retrieve Custom Report Details Datagrid when Open Form
    ''' </summary>
    ''' <param name="dgFormula"></param>
    ''' <param name="sFinCustomReport"></param>
    ''' <param name="dtblExtra"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCustomReport As String, ByRef dtblExtra As DataTable) As Boolean
        Dim sSQL As String, rsTemp As DataSet
        Dim dgRow As DataGridViewRow
        Dim Cont As Integer
        Dim drow As DataRow
        Dim dr As DataRow
        Dim iRow As DataRow

        ' Loads one report's criteria rows and extra lines into the grid and the caller's extra
        ' table. An empty or "0" key loads nothing and leaves the extra table as it was.
        Try
            If Not sFinCustomReport = "" And Not sFinCustomReport = "0" Then
                Call gs_BuildExtra_DataTable(dtblExtra)
                'show main datagrid
                'main module info
                sSQL = ""
                ' Descriptions are joined in for display. The process type description is limited
                ' to Report_Custom_Code parameters, while Nature and Line descriptions are joined
                ' by ParameterID only.
                sSQL = "SELECT Fin_CustomReport, RangeRow, RangeType, D.Description AS RangeDesc, RangeFrom, RangeTo, RangeNature, " & _
                       "       C.Description AS NatureDesc, RangeHeader, RangeFooter, RangeTotal, RangeFormula, RangeLine, " & _
                       "       B.Description AS LineDesc FROM Trx_Custom_Report_Detail A WITH (NOLOCK) LEFT OUTER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                       "     RangeLine = B.ParameterID " & _
                       "     LEFT OUTER JOIN M_SystemParameter C WITH (NOLOCK) ON RangeNature = C.ParameterID " & _
                       "     LEFT OUTER JOIN M_SystemParameter D WITH (NOLOCK) ON " & _
                       "     RangeType = D.ParameterID AND D.ParameterType='Report_Custom_Code' " & _
                       "WHERE Fin_CustomReport = '" & Replace(sFinCustomReport, "'", "''") & "' " & _
                       "ORDER BY RangeRow"

                ' The grid is replaced only when detail rows exist; otherwise it is left as it
                ' was.
                rsTemp = gf_ExecuteDataset(sSQL)
                If rsTemp.Tables(0).Rows.Count > 0 Then
                    dgFormula.Rows.Clear()
                    With dgFormula
                        ' Rows.Add(n) adds n rows at once, so grid row Cont lines up with result
                        ' row Cont.
                        dgFormula.Rows.Add(rsTemp.Tables(0).Rows.Count)
                        For Cont = 0 To rsTemp.Tables(0).Rows.Count - 1     'loop for each row in the grid
                            dgRow = dgFormula.Rows(Cont)
                            drow = rsTemp.Tables(0).Rows(Cont)

                            dgRow.Cells("RangeType").Value = drow("RangeDesc")
                            dgRow.Cells("RangeType").Tag = drow("RangeType")
                            ' The cells are locked before the values are written. Locking blanks
                            ' some cells, and the stored values set afterwards must not be wiped
                            ' by it.
                            dgFormula.Rows(Cont).Cells("RangeType").Selected = True
                            Call gf_MainDatagridLookupControl(dgDetailEntry:=dgFormula, iCol:=0, sCurrentRowRangeType:=dgRow.Cells("RangeType").Tag)

                            ' No takes RangeRow, which is also the key the extra lines use to find
                            ' their criteria row.
                            dgRow.Cells("No").Value = drow("RangeRow")
                            ' Ranges are stored as the displayed code and reloaded into both Value
                            ' and Tag.
                            dgRow.Cells("FromRange").Value = clsExtended.IsDBStrNull(drow("RangeFrom"))
                            dgRow.Cells("FromRange").Tag = drow("RangeFrom")
                            dgRow.Cells("ToRange").Value = clsExtended.IsDBStrNull(drow("RangeTo"))
                            dgRow.Cells("ToRange").Tag = clsExtended.IsDBStrNull(drow("RangeTo"))
                            dgRow.Cells("Nature").Value = clsExtended.IsDBStrNull(drow("NatureDesc"))
                            dgRow.Cells("Nature").Tag = drow("RangeNature")
                            dgRow.Cells("HeaderDesc").Value = clsExtended.IsDBStrNull(drow("RangeHeader"))
                            dgRow.Cells("FooterDesc").Value = clsExtended.IsDBStrNull(drow("RangeFooter"))
                            dgRow.Cells("Total").Value = drow("RangeTotal")
                            dgRow.Cells("Formula").Value = drow("RangeFormula")
                            dgRow.Cells("Hightlight").Value = drow("LineDesc")
                            dgRow.Cells("Hightlight").Tag = drow("LineDesc")
                            drow = Nothing
                        Next
                        ' Each row's type cell was selected for the lock step; the selections are
                        ' cleared at the end.
                        dgFormula.ClearSelection()
                    End With
                End If

                'Now show extradetail
                sSQL = "SELECT RangeRow, Line, RangeFrom, RangeTo FROM Trx_Custom_Report_Detail_Extra WITH (NOLOCK) " & _
                          "WHERE Fin_CustomReport = '" & Replace(sFinCustomReport, "'", "''") & "' " & _
                          "ORDER BY RangeRow, Line"
                ' Extra lines arrive ordered by RangeRow and Line and are appended to the newly
                ' built table.
                rsTemp = gf_ExecuteDataset(sSQL)
                With rsTemp
                    If .Tables.Count > 0 Then
                        With rsTemp.Tables(0)
                            If .Rows.Count > 0 Then
                                For Cont = 0 To .Rows.Count - 1
                                    iRow = rsTemp.Tables(0).Rows(Cont)

                                    dr = dtblExtra.NewRow
                                    dr("RangeRow") = iRow("RangeRow")
                                    dr("Line") = iRow("Line")
                                    dr("RangeFrom") = iRow("RangeFrom")
                                    dr("RangeTo") = iRow("RangeTo")
                                    dtblExtra.Rows.Add(dr)

                                    iRow = Nothing
                                Next
                            End If
                        End With
                    End If
                End With

            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Save Export Datagridview and Extra DataTable as Class
    ''' </summary>
    ''' <param name="dgFormula"></param>
    ''' <param name="cboReportType"></param>
    ''' <param name="txtReportCode"></param>
    ''' <param name="txtReportName"></param>
    ''' <param name="dtblExtra"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_SaveRecord(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboReportType As DrateTix.FMerge_LookUp, _
                                  ByRef txtReportCode As DrateTix.FMerge_TextBox, _
                                  ByVal txtReportName As DrateTix.FMerge_TextBox, _
                                  ByRef dtblExtra As DataTable, _
                                  ByRef sFormName As String) As Boolean
        Dim paramFinCustomReport As SqlParameter
        Dim paramGroupCode As SqlParameter
        Dim paramRptCode As SqlParameter
        Dim paramRptName As SqlParameter
        Dim paramRptDescription As SqlParameter
        Dim paramRptType As SqlParameter
        Dim paramRptGroup As SqlParameter
        Dim paramRptPublish As SqlParameter
        Dim paramAssemblyName As SqlParameter
        Dim paramLoginId As SqlParameter
        Dim paramFinCustomReportReturn As SqlParameter
        Dim sSQL As String, sStoredProcedureName As String, strAuditTrial As String, sMode As String, strTemp As String
        Dim MainInputRecord As Integer
        Dim DGVRowCount As Integer

        Try
            'initialize data input
            gf_SaveRecord = True
            ' Audit entry, main record, detail rows and extra lines are written in one
            ' transaction. Every failure path rolls back and returns False.
            clsConnection.gf_BeginTrans()   'begin transaction

            ' The insert procedure is the default; an existing key switches to the update
            ' procedure below.
            sStoredProcedureName = "Finproc_Trx_Custom_Report_MainInsert"
            sMode = ""
            strAuditTrial = ""
            strTemp = ""
            sSQL = ""
            paramFinCustomReport = New SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramRptCode = New SqlParameter("@Custom_Rpt_Code", SqlDbType.NVarChar, 100)
            paramRptName = New SqlParameter("@Custom_Rpt_Name", SqlDbType.NVarChar, 100)
            paramRptDescription = New SqlParameter("@Custom_Rpt_Description", SqlDbType.NVarChar, 100)
            paramRptType = New SqlParameter("@Custom_Rpt_Type", SqlDbType.NVarChar, 20)
            paramRptGroup = New SqlParameter("@Custom_Rpt_Group", SqlDbType.NVarChar, 100)
            paramRptPublish = New SqlParameter("@Custom_Rpt_Publish", SqlDbType.Bit)
            paramAssemblyName = New SqlParameter("@AssemblyName", SqlDbType.NVarChar, 100)
            paramLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            paramFinCustomReportReturn = New SqlParameter("@Fin_CustomReportReturn", SqlDbType.Int)

            ' txtReportCode.Tag holds the report's key; a positive value means the report already
            ' exists.
            If (clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0) Then           'update Report Info
                ' The stored code is fetched first so the audit text can show a rename, e.g. from
                ' "A" to "B".
                strTemp = gf_RetrieveRecord(txtReportCode.Tag)
                If Not strTemp = txtReportCode.Text Then
                    strAuditTrial = "Code has been change from " & ControlChars.Quote & strTemp & ControlChars.Quote & _
                                    " to " & ControlChars.Quote & txtReportCode.Text & ControlChars.Quote
                End If

                'prepare update parameter
                sStoredProcedureName = "Finproc_Trx_Custom_Report_MainUpdate"
                paramFinCustomReport.Value = txtReportCode.Tag
                sMode = "Update"

            Else
                'prepare insert parameters
                paramFinCustomReport.Value = 0
                ' Only an insert reads the new key back through the output parameter.
                paramFinCustomReportReturn.Direction = ParameterDirection.Output
                sMode = "Insert"
            End If

            'prepared common parameter list
            paramGroupCode.Value = GroupId
            paramRptCode.Value = txtReportCode.Text
            paramRptName.Value = clsExtended.IsDBStrNull(txtReportName.Text)
            paramRptDescription.Value = clsExtended.IsDBStrNull(txtReportName.Text)
            paramRptType.Value = cboReportType.Text("ParameterID")
            ' The group is always 1, the value the report list's row filter expects.
            paramRptGroup.Value = 1
            paramRptPublish.Value = CBool(True)
            paramAssemblyName.Value = Nothing
            ' The audit entry is written before the main procedure, inside the transaction, so a
            ' failed audit rolls everything back.
            paramLoginId.Value = Nothing

            'audit trial recording
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paramRptCode.Value, "", "", "", "", "", "", "", "", _
                                  strAuditTrial, sMode, True, "") Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The output parameter is passed only when the key is 0, i.e. on insert. A result of 0
            ' from the procedure counts as failure.
            If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                sStoredProcedureName, paramFinCustomReport, paramGroupCode, paramRptCode, _
                                                paramRptName, paramRptDescription, _
                                                paramRptType, paramRptGroup, _
                                                paramRptPublish, paramAssemblyName, paramLoginId, _
                                                IIf(paramFinCustomReport.Value > 0, Nothing, paramFinCustomReportReturn) _
                                                ) > 0 Then

                'detail delete and insert
                DGVRowCount = 0
                ' Trailing empty rows are trimmed. The count starts at Rows.Count - 2, skipping
                ' the new-entry placeholder, and walks back over rows with no tags or text.
                MainInputRecord = 0
                With dgFormula
                    If .Rows.Count > 0 Then
                        ' For example, six rows (five data rows plus the placeholder) whose rows 3
                        ' and 4 are blank end with DGVRowCount 2, so rows 0 to 2 are saved. An
                        ' all-blank grid ends at -1 and saves no details.
                        DGVRowCount = .Rows.Count - 2
                        For MainInputRecord = DGVRowCount To 0 Step -1
                            If clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("RangeType").Tag) = "" And clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("FromRange").Tag) = "" And _
                                    clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("ToRange").Tag) = "" And clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("Nature").Tag) = "" And _
                                    clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("HeaderDesc").Value) = "" And clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("FooterDesc").Value) = "" And _
                                    clsExtended.IsDBStrNull(.Rows(MainInputRecord).Cells("Total").Value) = "" Then
                                DGVRowCount = DGVRowCount - 1
                            Else
                                Exit For
                            End If
                        Next
                    End If
                End With

                ' The key is the existing Tag on update or the returned output value on insert.
                If pf_CustomizeDetail(IIf(clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0, paramFinCustomReport.Value, paramFinCustomReportReturn.Value), dgFormula, DGVRowCount) Then
                    'extra detail save
                    If pf_CustomizeExtra(dtblExtra, txtReportCode, paramFinCustomReport, paramFinCustomReportReturn) Then
                        ' Storing the new key in the Tag makes the next save an update instead of
                        ' a second insert.
                        txtReportCode.Tag = IIf(clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0, paramFinCustomReport.Value, paramFinCustomReportReturn.Value)
                        clsConnection.gf_CommitTrans()  '**Commit clsConnection.gf_BeginTrans() transaction
                    Else
                        ' A failure while saving the extra lines also undoes the main and detail
                        ' writes.
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                        Exit Function
                    End If
                Else
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                End If

            Else
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
            End If


        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Retrieve the record
    ''' </summary>
    ''' <param name="sFinCode">the record key in the data want to return</param>
    ''' <returns>the custom report code</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim rsTemp As DataSet
        Dim sSQL As String

        Try
            ' Returns "" when the key is not found in this group or the query fails, so callers
            ' always get a string.
            gf_RetrieveRecord = ""
            rsTemp = New DataSet
            ' The search is limited to the current group, like the other lookups.
            sSQL = "SELECT Custom_Rpt_Code FROM Trx_Custom_Report_Main WITH (NOLOCK) WHERE " _
                 & "GroupCode = '" & GroupId & "' AND " _
                 & "Fin_CustomReport = '" & Replace(sFinCode, "'", "''") & "'"
            rsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With rsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read.
                            gf_RetrieveRecord = .Rows(0)("Custom_Rpt_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Delete and Insert Data into Custom Report Detail Table
    ''' </summary>
    ''' <param name="sFinCustomReport">Fin Custom Report</param>
    ''' <param name="dgFormula">Main Datagridview</param>
    ''' <param name="iDGVRowCount">Datagridview Row Count</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pf_CustomizeDetail(ByVal sFinCustomReport As Integer, ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, ByRef iDGVRowCount As Integer) As Boolean
        'customize formula detail
        Dim paramFinCustomReport As SqlParameter
        ' Replaces all detail rows of one report: a delete procedure first, then one insert per
        ' grid row from 0 to iDGVRowCount. A failed insert returns False so the caller can roll
        ' back.
        Dim paramRangeRow As SqlParameter
        Dim paramRangeType As SqlParameter
        Dim paramRangeFrom As SqlParameter
        Dim paramRangeTo As SqlParameter
        Dim paramRangeNature As SqlParameter
        Dim paramRangeHeader As SqlParameter
        Dim paramRangeFooter As SqlParameter
        Dim paramRangeTotal As SqlParameter
        Dim paramRangeFormula As SqlParameter
        Dim paramRangeLine As SqlParameter

        Dim sSQL As String
        Dim Ctr As Integer

        Try
            'initialize deletion of extra detail formula
            pf_CustomizeDetail = True

            ' The parameter objects are created once and refilled for every row; only the report
            ' key stays the same throughout.
            sSQL = "Finproc_Trx_Custom_Report_DetailDelete"
            paramFinCustomReport = New SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            paramRangeRow = New SqlParameter("@RangeRow", SqlDbType.Int)
            paramRangeType = New SqlParameter("@RangeType", SqlDbType.NVarChar, 20)
            paramRangeFrom = New SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            paramRangeTo = New SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)
            paramRangeNature = New SqlParameter("@RangeNature", SqlDbType.NVarChar, 20)
            paramRangeHeader = New SqlParameter("@RangeHeader", SqlDbType.NVarChar, 100)
            paramRangeFooter = New SqlParameter("@RangeFooter", SqlDbType.NVarChar, 100)
            paramRangeTotal = New SqlParameter("@RangeTotal", SqlDbType.NVarChar, 100)
            paramRangeFormula = New SqlParameter("@RangeFormula", SqlDbType.NVarChar, 20)
            paramRangeLine = New SqlParameter("@RangeLine", SqlDbType.NVarChar, 20)

            'delete the unwanted formula defination
            paramFinCustomReport.Value = sFinCustomReport
            ' The delete result is not checked; the inserts that follow still run.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinCustomReport)

            sSQL = "Finproc_Trx_Custom_Report_DetailInsert"
            With dgFormula
                If .Rows.Count > 0 Then     'insert for each row in the grid
                    ' iDGVRowCount is the last row index to save, not a count, so the loop covers
                    ' it.
                    For Ctr = 0 To iDGVRowCount
                        ' A row without a process type is still saved, as an empty "Line" row, so
                        ' the saved row numbers keep their gaps.
                        If .Rows(Ctr).Cells("RangeType").Tag > "" Then   'that row need to be saved
                            paramRangeRow.Value = .Rows(Ctr).Cells("No").Value
                            paramRangeType.Value = .Rows(Ctr).Cells("RangeType").Tag

                            ' Ranges are saved from Value, the displayed code or row number, not
                            ' from the key in Tag.
                            paramRangeFrom.Value = .Rows(Ctr).Cells("FromRange").Value
                            paramRangeTo.Value = .Rows(Ctr).Cells("ToRange").Value

                            ' An empty Nature defaults to "+" for Custom, Detail and
                            ' DetailInterIntra rows; any other type keeps whatever its Tag holds.
                            If Not clsExtended.IsDBStrNull(.Rows(Ctr).Cells("Nature").Tag) = "" Then
                                paramRangeNature.Value = .Rows(Ctr).Cells("Nature").Tag
                            ElseIf .Rows(Ctr).Cells("RangeType").Tag = "Custom" Or .Rows(Ctr).Cells("RangeType").Tag = "Detail" _
                                    Or .Rows(Ctr).Cells("RangeType").Tag = "DetailInterIntra" Then
                                paramRangeNature.Value = "+"
                            Else
                                paramRangeNature.Value = .Rows(Ctr).Cells("Nature").Tag
                            End If

                            paramRangeHeader.Value = .Rows(Ctr).Cells("HeaderDesc").Value
                            paramRangeFooter.Value = .Rows(Ctr).Cells("FooterDesc").Value
                            paramRangeTotal.Value = .Rows(Ctr).Cells("Total").Value
                            paramRangeFormula.Value = .Rows(Ctr).Cells("Formula").Value
                            paramRangeLine.Value = .Rows(Ctr).Cells("Hightlight").Tag
                        Else

                            paramRangeRow.Value = .Rows(Ctr).Cells("No").Value
                            paramRangeType.Value = "Line"
                            paramRangeFrom.Value = ""
                            paramRangeTo.Value = ""
                            paramRangeNature.Value = ""
                            paramRangeHeader.Value = ""
                            paramRangeFooter.Value = ""
                            paramRangeTotal.Value = ""
                            paramRangeFormula.Value = ""
                            paramRangeLine.Value = ""
                        End If

                        'insert for detail formula
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                            sSQL, paramFinCustomReport, paramRangeRow, paramRangeType, paramRangeFrom, paramRangeTo, paramRangeNature, paramRangeHeader, paramRangeFooter, paramRangeTotal, paramRangeFormula, paramRangeLine) = 0 Then
                            ' An insert reporting 0 affected rows stops the loop at once.
                            pf_CustomizeDetail = False
                            Exit Function
                        End If

                    Next
                End If
            End With

            ' Reaching here means every row was inserted.
            pf_CustomizeDetail = True
        Catch ex As Exception
            pf_CustomizeDetail = False
            Exit Function
        End Try


    End Function

    ''' <summary>
    ''' Delete and Insert Extra DataTable into Custom Report Detail Extra Table
    ''' </summary>
    ''' <param name="dtblExtra">Extra Datatable</param>
    ''' <param name="txtReportCode"></param>
    ''' <param name="paramFinCustomReport">Custom Report</param>
    ''' <param name="paramFinCustomReportReturn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pf_CustomizeExtra(ByRef dtblExtra As DataTable, ByRef txtReportCode As DrateTix.FMerge_TextBox, ByRef paramFinCustomReport As SqlParameter, ByRef paramFinCustomReportReturn As SqlParameter) As Boolean
        'customize formula extra

        Dim paramRangeRow As SqlParameter
        ' Replaces a report's extra lines: a delete first, then an insert for each complete line
        ' of dtblExtra. It changes the caller's paramFinCustomReport value to the key it actually
        ' used.
        Dim paramLine As SqlParameter
        Dim paramRangeFrom As SqlParameter
        Dim paramRangeTo As SqlParameter
        Dim sSQL As String
        Dim Cont As Integer

        Try
            sSQL = ""
            pf_CustomizeExtra = True

            sSQL = "Finproc_Trx_Custom_Report_DetailExtraDelete"
            ' The delete uses the key parameter as it arrives: the existing key on update, or 0 on
            ' insert, when the new report has no extra lines yet.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, paramFinCustomReport)

            ' From here on the parameter carries the real key, the returned output value when the
            ' report was just inserted.
            paramFinCustomReport.Value = IIf(clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0, paramFinCustomReport.Value, paramFinCustomReportReturn.Value)

            sSQL = "Finproc_Trx_Custom_Report_DetailExtraInsert"
            ' Line is sent as text even though the extra table stores it as an Integer.
            paramRangeRow = New SqlParameter("@RangeRow", SqlDbType.Int)
            paramLine = New SqlParameter("@Line", SqlDbType.NVarChar, 20)
            paramRangeFrom = New SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            paramRangeTo = New SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)

            'insert for extra detail custom report
            With dtblExtra
                If .Rows.Count > 0 Then
                    For Cont = 0 To .Rows.Count - 1
                        With .Rows(Cont)
                            ' A line is saved only when RangeRow, Line, RangeFrom and RangeTo are
                            ' all non-empty; other lines are dropped without an error.
                            If Not clsExtended.IsDBStrNull(.Item("RangeRow")) = "" And Not clsExtended.IsDBStrNull(.Item("Line")) = "" And _
                                    Not clsExtended.IsDBStrNull(.Item("RangeFrom")) = "" And Not clsExtended.IsDBStrNull(.Item("RangeTo")) = "" Then
                                paramRangeRow.Value = .Item("RangeRow")
                                paramLine.Value = .Item("Line")
                                paramRangeFrom.Value = .Item("RangeFrom")
                                paramRangeTo.Value = .Item("RangeTo")

                                ' Insert results are not checked, so a failed line does not fail
                                ' the method unless it throws.
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, paramFinCustomReport, paramRangeRow, paramLine, paramRangeFrom, paramRangeTo)
                            End If
                        End With
                    Next
                End If
            End With

            pf_CustomizeExtra = True
        Catch ex As Exception
            pf_CustomizeExtra = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Delete Data from Custom Report Formula Table
    ''' </summary>
    ''' <param name="sFinCustomReport"></param>
    ''' <param name="sFormName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCustomReport As String, ByRef sFormName As String) As Boolean
        ' Deletes a report and everything that points to it inside one transaction; any exception
        ' rolls all of it back.
        Dim paramFinCustomReport As SqlParameter
        Dim sStoredProcedureName As String, strTemp As String, StringQuery As String

        Try
            'initialize data input
            gf_DeleteRecord = True
            strTemp = ""
            ' The code is read before anything is deleted so the audit entry can name the report.
            clsConnection.gf_BeginTrans()    'begin transaction

            ' The audit insert goes first; if it fails, nothing is deleted.
            strTemp = gf_RetrieveRecord(sFinCustomReport)

            'audit trial record
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strTemp, "", "", "", "", "", "", "", "", _
                                  "", "Delete", True, "") Then
                clsConnection.gf_RollbackTrans()    'rollback the transaction
                gf_DeleteRecord = False
                Exit Function
            End If
            'Update Rpt_Package_FS_Batch_Detail
            StringQuery = "DELETE A FROM Rpt_Package_FS_Batch_Detail A WITH (NOLOCK) INNER JOIN " & _
                "     (SELECT Fin_Rpt_Package_Code, TabCode FROM Rpt_Package_FS_Batch_FPPLOCIDisc WITH (NOLOCK)  " & _
                "     WHERE FormatType = '" & Replace(sFinCustomReport, "'", "''") & "'" & _
                "       UNION ALL" & _
                "       SELECT Fin_Rpt_Package_Code, TabCode FROM Rpt_Package_FS_Batch_Segment WITH (NOLOCK) " & _
                "      WHERE FormatType = '" & Replace(sFinCustomReport, "'", "''") & "') B ON " & _
                "     A.Fin_Rpt_Package_Code = B.Fin_Rpt_Package_Code AND A.TabCode = B.TabCode"
            ' First, package batch detail rows are removed where a package tab uses this report as
            ' its FormatType, found through either of the two link tables.
            clsConnection.gf_ExecuteDataset(StringQuery)

            ' Only then are the link rows removed. The join above needs them, so this order
            ' matters.
            StringQuery = "DELETE FROM Rpt_Package_FS_Batch_FPPLOCIDisc WHERE FormatType = '" & Replace(sFinCustomReport, "'", "''") & "'"
            clsConnection.gf_ExecuteDataset(StringQuery)
            StringQuery = "DELETE FROM Rpt_Package_FS_Batch_Segment WHERE FormatType = '" & Replace(sFinCustomReport, "'", "''") & "'"
            clsConnection.gf_ExecuteDataset(StringQuery)

            'delete trasaction header
            paramFinCustomReport = New SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            ' The key string is converted implicitly to the Int parameter, so a non-numeric key
            ' fails and rolls back.
            paramFinCustomReport.Value = sFinCustomReport

            'data Custom Report Detail table
            sStoredProcedureName = "Finproc_Trx_Custom_Report_DetailDelete"
            ' Child rows (detail, capital expenditure, extra) are deleted before the main record.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedureName, paramFinCustomReport)

            'data Custom Report Detail Capital table
            sStoredProcedureName = "Finproc_Trx_Custom_Report_DetailCapitalExpenditureDelete"
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedureName, paramFinCustomReport)

            'data Custom Report Detail Extra table
            sStoredProcedureName = "Finproc_Trx_Custom_Report_DetailExtraDelete"
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedureName, paramFinCustomReport)

            'data Custom Report Main table
            sStoredProcedureName = "Finproc_Trx_Custom_Report_MainDelete"
            ' The main record goes last, after all rows that refer to it.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedureName, paramFinCustomReport)

            ' Commit only after every delete has run without an exception.
            clsConnection.gf_CommitTrans() '**Commit clsConnection.gf_BeginTrans() transaction

            gf_DeleteRecord = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gf_DeleteRecord = False
        Finally
        End Try
    End Function

#End Region

End Class
