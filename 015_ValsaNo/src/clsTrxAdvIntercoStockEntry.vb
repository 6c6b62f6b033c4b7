' Runs a stock transaction entry screen where one header owns three detail grids: selling,
' purchase and unrealised profit. The header holds the entity, its reference flag, the contra
' entity and the period. Setup builds the summary list, the grid layouts and the header lookups,
' and the grid lookup handler installs an editor per column. Validation runs header, duplicate,
' content, per-grid and lock checks in that order, and saving writes header and details in one
' transaction, deleting old details first on edit. Retrieval refills the screen from a stored
' record, while export copies the grids into the class DataSet, renders it to an .xls file and
' adjusts the workbook. Entity keys pass through lookups, cell tags, queries and procedures as
' "code|No" or "code|Yes", where the suffix marks a reference entity.
Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Derives from clsData. Every query here is scoped by the shared clsData.GroupId, and most also by
''' its current year or period.
''' </summary>
Public Class clsTrxAdvIntercoStockEntry
    Inherits clsData

    ''' <summary>
    ''' Used only when building the export caption, to read the end date of the selected period.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Set from TransactionYearType when the header lookups are configured. It becomes the period
    ''' label text and chooses the Year, Quarter or period form of the export file name, so
    ''' gf_ExportDefaultFileName relies on that setup having run.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Holds the three export tables handed to the report. gf_ExecuteExcel adds each table as a
    ''' report data source under its own name (Export, Export2, Export3), so renaming a table means
    ''' the report's dataset names must change too.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Selling rows for export. gf_BuildDatatable defines its columns and gf_InitializeCommonExcel
    ''' fills it.
    ''' </summary>
    Private dtblExport As DataTable = lDSExport.Tables.Add("Export")
    ''' <summary>
    ''' Purchase rows for export, with the same thirteen columns as the selling table.
    ''' </summary>
    Private dtblExport2 As DataTable = lDSExport.Tables.Add("Export2")
    ''' <summary>
    ''' Unrealised profit rows for export, with the extra buyer, inventory, margin and profit
    ''' columns of that grid.
    ''' </summary>
    Private dtblExport3 As DataTable = lDSExport.Tables.Add("Export3")

#Region "Inherited Class from Base Class"
    ''' <summary>
    ''' The parameterless overrides only satisfy the base class and return their type's default
    ''' (False or Nothing). The overloads with control arguments further down do the actual work.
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
#End Region

#Region "Intialization"
    ''' <summary>
    ''' Prepares the screen for a new session. It resets the three detail grids, lists the group's
    ''' stored headers for the current fiscal year, shows only the current period, and then
    ''' configures the header lookups.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef lblPeriod As Label, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strQuery As String
            Dim dtblSummary As DataTable
            Dim dtSetObjectSummary As New DataSet

            ' The grid layouts are rebuilt first, so the detail grids are empty and correctly
            ' shaped before the user picks a record from the summary.
            gf_Initializeform(dgvSelling, dgvPurchase, dgvUnrealProfit)

            ' Derived table B merges ordinary entities (flag False, shown 'No') with reference
            ' entities (flag True, shown 'Yes'). Joining on both code and IsReference keeps an
            ' ordinary entity and a reference entity that share a code from matching each other's
            ' headers. The left join names the contra entity from SubGroupCode and shows '-' when
            ' none exists. Ordering by CAST(FiscalPeriod AS INT) puts period 10 after 9 instead of
            ' after 1.
            strQuery = "SELECT Fin_AdvInterco_stockImport_Code, A.EntityCode, IsReference, B.Description, EnReference," & _
                       "        ISNULL(E.Description, '-') AS ImmediateHolding, A.Fin_Period_Code, FiscalPeriod" & _
                       " FROM Trx_AdvInterco_Stock_Import_Main A WITH (NOLOCK) INNER JOIN" & _
                       "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference" & _
                       "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "'" & _
                       "       UNION ALL" & _
                       "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference" & _
                       "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') B ON" & _
                       "      A.EntityCode = B.EntityCode AND A.IsReference = EntityReference" & _
                       "      INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code AND A.GroupCode = C.GroupCode" & _
                       "      INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code AND C.GroupCode = D.GroupCode" & _
                       "      LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON A.SubGroupCode = E.Fin_Entity_Main_Code" & _
                       " WHERE A.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & clsData.CurrentYear & "'" & _
                       " ORDER BY CAST(FiscalPeriod AS INT), Description"
            ' The first table of the returned DataSet is bound directly to the summary grid.
            dtSetObjectSummary = clsConnection.gf_ExecuteDataset(strQuery)

            With dgvSummary.dgvData
                .DataSource = dtSetObjectSummary.Tables(0)
                .Refresh()
                ' The key columns stay in the bound table so the selected row's keys remain
                ' reachable, but they are hidden from view.
                .Columns("Fin_AdvInterco_stockImport_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("IsReference").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
                .Columns("EnReference").HeaderText = "Reference Entity"
                .Columns("ImmediateHolding").HeaderText = "Contra Entity"
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With

            ' Starts the summary with filtering switched on.
            dgvSummary.chkFilterBy.Checked = True
            ' The bound table is read back so its DefaultView filter can be set. With
            ' clsData.CurrentPeriod equal to 3 the filter reads "FiscalPeriod = 3", hiding every
            ' other period of the year.
            dtblSummary = CType(dgvSummary.dgvData.DataSource, DataTable)
            dtblSummary.DefaultView.RowFilter = "FiscalPeriod = " & clsData.CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtblSummary
            ' The header lookups are configured last, through the private overload that takes only
            ' the header controls.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Clears and rebuilds the columns of all three detail grids, so later methods can address
    ''' cells by name (Stock, Entity, Quantity, Price, Rate, LocalValue and so on). Column order
    ''' matters because gf_DatagridLookupColumn dispatches on column index. Inserting or moving a
    ''' column here has to be mirrored there.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvSelling
                ' Rows are removed before columns. The grid is fully reset each time a record is
                ' loaded or the screen is reinitialised.
                .Rows.Clear()
                .Columns.Clear()

                'Adding Stock Code and Description
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' Each width is the header length times a per-column factor. "Stock Desc." has 11
                ' characters, so 11 × 210 gives 2310.
                .Columns(0).HeaderText = "Stock Desc."
                .Columns(0).Name = "Stock"
                ' The Tag names the lookup's key field. Validation, save and export test the Stock
                ' cell's Tag for emptiness to decide whether a row holds data, and reload writes
                ' Fin_Adv_StockCode into that Tag.
                .Columns(0).Tag = "Fin_Adv_StockCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 210

                'Adding Entity from M_entity_main
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dealing Entity"
                .Columns(1).Name = "Entity"
                ' The Entity cell Tag carries the combined "code|No" or "code|Yes" key, which save
                ' splits into the dealing entity code and its reference flag.
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36

                'Adding Quanttiy
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Quantity"
                .Columns(2).Name = "Quantity"
                ' "Quantity" has 8 characters, so 8 × 27 gives a width of 216.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 27

                'Adding price
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Price"
                .Columns(3).Name = "Price"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 36

                'Adding Total
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Value"
                .Columns(4).Name = "Value"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 36

                'Adding Manual total checkbox
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                ' When ticked, the Value is treated as typed by the user. On reload, an unticked
                ' box leaves the Value cell locked and beige.
                .Columns(5).HeaderText = "Manual Value"
                .Columns(5).Name = "ManualValue"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 6

                'Adding Local Currency
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Currency"
                .Columns(6).Name = "EntityCurrency"
                ' The currency column's Tag is ParameterID. The currency lookup offers 1 for the
                ' header entity's currency and 2 for the contra entity's, and for reference
                ' headers save writes that number as CurrencyMethod.
                .Columns(6).Tag = "ParameterID"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 16

                'Adding Exchange rate
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Exchange Rate"
                .Columns(7).Name = "Rate"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 12

                'Adding Manual Rate checkbox
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                ' When ticked, the rate counts as typed by the user. On reload, an unticked box
                ' keeps the Rate cell locked and beige.
                .Columns(8).HeaderText = "Manual Rate"
                .Columns(8).Name = "ManualRate"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 6

                'Adding localvalue
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Local Value"
                .Columns(9).Name = "LocalValue"
                ' LocalValue is never unlocked by reload; it is always shown read-only.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 10
            End With

            ' Locks the derived Value, Rate and LocalValue cells of the first row, provided a row
            ' remains after clearing.
            gf_InitializeDGVFirstRow(dgvSelling)

            ' The purchase grid gets exactly the selling layout. That lets validation, save,
            ' reload and export use one shared routine for both grids.
            With dgvPurchase
                .Rows.Clear()
                .Columns.Clear()

                'Adding Stock Code and Description
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Stock Desc."
                .Columns(0).Name = "Stock"
                .Columns(0).Tag = "Fin_Adv_StockCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 210

                'Adding Entity from M_entity_main
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dealing Entity"
                .Columns(1).Name = "Entity"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36

                'Adding Quanttiy
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Quantity"
                .Columns(2).Name = "Quantity"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 27

                'Adding price
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Price"
                .Columns(3).Name = "Price"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 36

                'Adding Total
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Value"
                .Columns(4).Name = "Value"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 36

                'Adding Manual total checkbox
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Manual Value"
                .Columns(5).Name = "ManualValue"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 6

                'Adding Local Currency
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Currency"
                .Columns(6).Name = "EntityCurrency"
                .Columns(6).Tag = "ParameterID"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 16

                'Adding Exchange rate
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Exchange Rate"
                .Columns(7).Name = "Rate"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 12

                'Adding Manual Rate checkbox
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns(8).HeaderText = "Manual Rate"
                .Columns(8).Name = "ManualRate"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 6

                'Adding localvalue
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Local Value"
                .Columns(9).Name = "LocalValue"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 10
            End With

            gf_InitializeDGVFirstRow(dgvPurchase)

            'Unrealised Profit
            With dgvUnrealProfit
                ' The unrealised profit grid has fourteen columns. IsBuyer, InventoryAmt,
                ' ProfitMargin and UnrealProfit move Currency to index 10 and Rate to 11, which is
                ' why the lookup handler subtracts 3 here instead of 2.
                .Rows.Clear()
                .Columns.Clear()

                'Adding Stock Code and Description
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Stock Desc."
                .Columns(0).Name = "Stock"
                .Columns(0).Tag = "Fin_Adv_StockCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 210

                'Adding Dealing Entity code and Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dealing Entity (DE)"
                .Columns(1).Name = "Entity"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36

                'IsBuyer
                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                ' A ticked box makes save write CurrencyMethod 3. Reload then shows the dealing
                ' entity's own currency for that row and locks the currency cell.
                .Columns(2).HeaderText = "DE is buyer"
                .Columns(2).Name = "IsBuyer"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 15

                'Adding Quanttiy
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Balance Quantity"
                .Columns(3).Name = "Quantity"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 16

                'Adding price
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Inventory Price"
                .Columns(4).Name = "Price"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 13

                'Adding InventoryAmt
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Inventory Amount"
                .Columns(5).Name = "InventoryAmt"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 12

                'Adding ManualInventoryAmt
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "M Inv"
                .Columns(6).Name = "ManualInventoryAmt"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 7

                'Adding ProfitMargin
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' Validation rejects a non-zero margin above 100. A value of 120, for example,
                ' gets the InvalidPercent message.
                .Columns(7).HeaderText = "% of P. Margin"
                .Columns(7).Name = "ProfitMargin"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 6

                'Adding UnrealProfit
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Unrealised Profit (UP)"
                .Columns(8).Name = "UnrealProfit"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 6

                'Adding ManualUnrealProfit
                .Columns.Insert(9, New DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "M UP "
                .Columns(9).Name = "ManualUnrealProfit"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 6

                'Adding Local Currency
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(10).HeaderText = "Currency"
                .Columns(10).Name = "EntityCurrency"
                .Columns(10).Tag = "ParameterID"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 10

                'Adding Exchange rate
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "Ex Rate "
                .Columns(11).Name = "Rate"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 7

                'Adding Manual Rate checkbox
                .Columns.Insert(12, New DataGridViewCheckBoxColumn)
                .Columns(12).HeaderText = "M R "
                .Columns(12).Name = "ManualRate"
                .Columns(12).Width = Len(.Columns(12).HeaderText) * 5

                'Adding localvalue
                .Columns.Insert(13, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(13).HeaderText = "Local $ UP"
                .Columns(13).Name = "LocalValue"
                .Columns(13).Width = Len(.Columns(13).HeaderText) * 8

                ' Runs only when a row remains after the clear. Every cell of that row except
                ' Stock is locked; the non-checkbox cells are also shaded beige, while the four
                ' check boxes are only locked.
                If .Rows.Count > 0 Then
                    .Rows(0).Cells("InventoryAmt").ReadOnly = True
                    .Rows(0).Cells("InventoryAmt").Style.BackColor = Color.Beige
                    .Rows(0).Cells("UnrealProfit").ReadOnly = True
                    .Rows(0).Cells("UnrealProfit").Style.BackColor = Color.Beige
                    .Rows(0).Cells("Rate").ReadOnly = True
                    .Rows(0).Cells("Rate").Style.BackColor = Color.Beige
                    .Rows(0).Cells("LocalValue").ReadOnly = True
                    .Rows(0).Cells("LocalValue").Style.BackColor = Color.Beige
                    .Rows(0).Cells("Entity").ReadOnly = True
                    .Rows(0).Cells("Entity").Style.BackColor = Color.Beige
                    .Rows(0).Cells("IsBuyer").ReadOnly = True
                    .Rows(0).Cells("Quantity").ReadOnly = True
                    .Rows(0).Cells("Quantity").Style.BackColor = Color.Beige
                    .Rows(0).Cells("Price").ReadOnly = True
                    .Rows(0).Cells("Price").Style.BackColor = Color.Beige
                    .Rows(0).Cells("ManualInventoryAmt").ReadOnly = True
                    .Rows(0).Cells("ProfitMargin").ReadOnly = True
                    .Rows(0).Cells("ProfitMargin").Style.BackColor = Color.Beige
                    .Rows(0).Cells("ManualUnrealProfit").ReadOnly = True
                    .Rows(0).Cells("EntityCurrency").ReadOnly = True
                    .Rows(0).Cells("EntityCurrency").Style.BackColor = Color.Beige
                    .Rows(0).Cells("ManualRate").ReadOnly = True
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Shared by the selling and purchase grids. It locks the three derived cells of row 0 so that
    ''' only entry fields can be edited at the start.
    ''' </summary>
    Private Sub gf_InitializeDGVFirstRow(ByRef objDataGridViewEntry As DrateTix.FMerge_DataGridViewEntry)
        With objDataGridViewEntry
            If .Rows.Count > 0 Then
                .Rows(0).Cells("Value").ReadOnly = True
                .Rows(0).Cells("Value").Style.BackColor = Color.Beige
                .Rows(0).Cells("Rate").ReadOnly = True
                .Rows(0).Cells("Rate").Style.BackColor = Color.Beige
                .Rows(0).Cells("LocalValue").ReadOnly = True
                .Rows(0).Cells("LocalValue").Style.BackColor = Color.Beige
            End If
        End With
    End Sub

    ''' <summary>
    ''' Configures the header lookups without touching the grids: the entity lookup, the period
    ''' lookup, the period label and the contra entity lookup. Both initialisation and record
    ''' retrieval call it before selecting header values.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Captured here once and reused by the period label and by the export file name.
            pgTransactionYearType = TransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Lists entities found in Trx_Entity_History (DISTINCT removes repeats from
                ' history rows) together with the group's reference entities. FinCode joins code
                ' and flag, e.g. code 15 becomes "15|No". Retrieval passes that form to ReturnID,
                ' and the currency lookups filter on it. RefEntity ('No' or 'Yes') drives the
                ' reference checks in validation and save.
                .SetQuerry = ";WITH tblTemp(FinCode, Fin_Entity_Main_Code, Description, RefEntity) AS " & _
                             "  (" & _
                             "       SELECT DISTINCT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', A.Fin_Entity_Main_Code," & _
                             "                       B.Description, 'No'" & _
                             "       FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON" & _
                             "            A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code" & _
                             "       WHERE Group_Code = '" & clsData.GroupId & "'" & _
                             "       UNION ALL" & _
                             "       SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_EntityReference_Code, Description, 'Yes'" & _
                             "       FROM M_EntityReference WITH (NOLOCK)" & _
                             "       WHERE GroupCode = '" & clsData.GroupId & "'" & _
                             "   ) SELECT * FROM tblTemp"
                .WhereClause = ""
                ' Sorting on RefEntity first lists ordinary entities ('No') ahead of reference
                ' entities ('Yes').
                .OrderBy = "ORDER BY RefEntity, Description"
                .ReturnValue = "Description"
            End With

            ' The period lookup is filled by gf_retrieveLookUpPeriod. Its Fin_Period_Code column
            ' is what the duplicate check, save and export read.
            gf_retrieveLookUpPeriod(cboPeriod, "")

            With lblPeriod
                .Text = pgTransactionYearType
            End With

            With cboImmediateHolding
                .ConnectionString = clsConnection.strConnection
                ' Contra entities are main entities that appear in history. The GROUP BY inside
                ' WhereClause collapses repeated history rows to one row per entity. For reference
                ' headers, the chosen Fin_Entity_Main_Code is saved as SubGroupCode.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" & _
                             " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                             "      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Grid"
    ''' <summary>
    ''' Installs the editor a clicked grid column needs. Columns 0 (Stock) and 1 (Entity) are the
    ''' same in every grid. Other columns are shifted down by 2 for selling and purchase and by 3
    ''' for unrealised profit, so in both layouts relative index 0 is Quantity and 1 is Price.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef iClickColumn As Integer, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboImmediateHolding As DrateTix.FMerge_LookUp)
        Try
            Dim strPredicate, strQuery, strDisplay, _
                strCurrency, strCurrencyDB, strContraCurrencyDB As String
            Dim dtSetCurrency As DataSet
            strPredicate = ""
            dtSetCurrency = New DataSet

            Select Case iClickColumn
                Case 0
                    'Format Code
                    strQuery = "SELECT Fin_Adv_StockCode, Code, Description" & _
                               " FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)"
                    ' Stock choices are limited to the group and ordered by code. The list shows
                    ' Description, and the column Tag names Fin_Adv_StockCode as the key.
                    strPredicate = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
                    strDisplay = "Description"
                    dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), clsConnection.strConnection, _
                                             strQuery, strPredicate, strDisplay, "", "ValsaNo", "M_AdvInterCo_Stock_Setup", True)
                ' Dealing entity choices are the group's main entities except the one whose code
                ' equals the header's Fin_Entity_Main_Code, plus every reference entity. Each is
                ' keyed as code|No or code|Yes, so the chosen value already carries the reference
                ' flag that save splits off.
                Case 1
                    ' Entity
                    strQuery = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                        "    (" & _
                        "         SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description FROM M_Entity_Main WITH (NOLOCK)" & _
                        "         WHERE Group_Code = '" & clsData.GroupId & "' AND " & _
                        "              Fin_Entity_Main_Code <> '" & cboEntity.Text("Fin_Entity_Main_Code") & "'" & _
                        "         UNION ALL" & _
                        "         SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description FROM M_EntityReference WITH (NOLOCK)" & _
                        "         WHERE GroupCode = '" & clsData.GroupId & "'" & _
                        "      ) SELECT * FROM tblTemp ORDER BY Description"
                    strPredicate = ""
                    strDisplay = "Description"
                    dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), clsConnection.strConnection, _
                                             strQuery, strPredicate, strDisplay, "", "", "", True)
                Case Else
                    ' The unrealised profit grid is recognised by its control name. A grid under
                    ' any other name goes through the selling and purchase mapping, so renaming
                    ' that control changes which editors appear.
                    If dgvDetails.Name = "dgvUnrealisedProfit" Then
                        ' Offset 3 maps relative 7 to Currency (column 10); 0, 2, 5 and 10 to
                        ' Quantity, InventoryAmt, UnrealProfit and LocalValue; 1 to Price; 4 to
                        ' ProfitMargin; and 8 to Rate. The check-box columns 2, 6, 9 and 12 map to
                        ' -1, 3, 6 and 9, reach no case and get no editor.
                        Select Case iClickColumn - 3
                            Case 7
                                'Format Code
                                strCurrency = ""
                                ' Both currency codes start as "0", so a header or contra entity
                                ' that is not found still produces a well-formed currency query.
                                strCurrencyDB = "0"
                                strContraCurrencyDB = "0"
                                ' Reads the header entity's currency code by its code|flag key,
                                ' searching both the main and the reference entity tables.
                                strQuery = ";WITH tblTemp(FinCode, Fin_CurrencyCode) AS " & _
                                            "    (" & _
                                            "        SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Fin_CurrencyCode" & _
                                            "        FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "'" & _
                                            "        UNION ALL" & _
                                            "        SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_CurrencyCode" & _
                                            "        FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                            "     ) SELECT * FROM tblTemp WHERE FinCode = '" & cboEntity.Text("FinCode") & "'"

                                dtSetCurrency = clsConnection.gf_ExecuteDataset(strQuery)
                                With dtSetCurrency
                                    If .Tables.Count > 0 Then
                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                strCurrencyDB = .Rows(0).Item("Fin_CurrencyCode")
                                            End If
                                        End With
                                    End If
                                End With

                                ' Option 1 is always the header entity's own currency.
                                strCurrency = "SELECT 1 AS ParameterID, CurrencyCode AS Code, Description FROM M_Currency WITH (NOLOCK)" & _
                                              " WHERE Fin_CurrencyCode = '" & strCurrencyDB & "'"

                                ' The contra entity is considered only while its lookup is
                                ' visible. Its currency is read from M_Entity_Main by its plain
                                ' code.
                                If cboImmediateHolding.Visible Then
                                    strQuery = "SELECT Fin_Entity_Main_Code, Fin_CurrencyCode FROM M_Entity_Main WITH (NOLOCK)" & _
                                                   " WHERE Fin_Entity_Main_Code = '" & cboImmediateHolding.Text("Fin_Entity_Main_Code") & "'"
                                    dtSetCurrency = clsConnection.gf_ExecuteDataset(strQuery)
                                    With dtSetCurrency
                                        If .Tables.Count > 0 Then
                                            With .Tables(0)
                                                If .Rows.Count > 0 Then
                                                    strContraCurrencyDB = .Rows(0).Item("Fin_CurrencyCode")
                                                End If
                                            End With
                                        End If
                                    End With

                                    ' A second option is added only when the two currencies
                                    ' differ. Header currency 5 with contra currency 5 gives one
                                    ' option; contra 7 gives options 1 and 2.
                                    If strCurrencyDB <> strContraCurrencyDB Then
                                        strCurrency = strCurrency & "UNION ALL" & _
                                                      " SELECT 2 AS ParameterID, CurrencyCode AS Code, Description FROM M_Currency WITH (NOLOCK)" & _
                                                      " WHERE Fin_CurrencyCode = '" & strContraCurrencyDB & "'"
                                    End If
                                End If
                                ' The assembled union becomes the lookup source. Through the
                                ' column's ParameterID tag, the chosen 1 or 2 is what save later
                                ' writes as CurrencyMethod.
                                strQuery = strCurrency
                                strPredicate = ""
                                strDisplay = "Description"
                                dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), clsConnection.strConnection, _
                                                         strQuery, strPredicate, strDisplay, "", "", "", True)
                            ' These number-box cases differ only in the arguments passed to
                            ' AddNumberBox. Price, ProfitMargin and Rate each get their own
                            ' settings.
                            Case 0, 2, 5, 10
                                dgvDetails.AddNumberBox(False, 0, 0)
                            Case 1
                                dgvDetails.AddNumberBox(False, 6, 0)
                            Case 4
                                dgvDetails.AddNumberBox(False, 7, 0)
                            Case 8
                                dgvDetails.AddNumberBox(False, 13, 0)
                        End Select
                    Else
                        ' Offset 2 maps the ten-column grids: 4 is Currency (column 6); 0, 2 and 7
                        ' are Quantity, Value and LocalValue; 1 is Price; and 5 is Rate. The check
                        ' boxes at columns 5 and 8 map to 3 and 6 and get no editor.
                        Select Case iClickColumn - 2
                            Case 4
                                'Format Code
                                strCurrency = ""
                                ' Same currency option building as for the unrealised profit grid,
                                ' here for the selling and purchase Currency column.
                                strCurrencyDB = "0"
                                strContraCurrencyDB = "0"
                                strQuery = ";WITH tblTemp(FinCode, Fin_CurrencyCode) AS " & _
                                            "    (" & _
                                            "        SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Fin_CurrencyCode" & _
                                            "        FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "'" & _
                                            "        UNION ALL" & _
                                            "        SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_CurrencyCode" & _
                                            "        FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                            "     ) SELECT * FROM tblTemp WHERE FinCode = '" & cboEntity.Text("FinCode") & "'"
                                dtSetCurrency = clsConnection.gf_ExecuteDataset(strQuery)
                                With dtSetCurrency
                                    If .Tables.Count > 0 Then
                                        With .Tables(0)
                                            If .Rows.Count > 0 Then
                                                strCurrencyDB = .Rows(0).Item("Fin_CurrencyCode")
                                            End If
                                        End With
                                    End If
                                End With

                                strCurrency = "SELECT 1 AS ParameterID, CurrencyCode AS Code, Description FROM M_Currency WITH (NOLOCK)" & _
                                              " WHERE Fin_CurrencyCode = '" & strCurrencyDB & "'"

                                If cboImmediateHolding.Visible Then
                                    strQuery = "SELECT Fin_Entity_Main_Code, Fin_CurrencyCode FROM M_Entity_Main WITH (NOLOCK)" & _
                                                   " WHERE Fin_Entity_Main_Code = '" & cboImmediateHolding.Text("Fin_Entity_Main_Code") & "'"
                                    dtSetCurrency = clsConnection.gf_ExecuteDataset(strQuery)
                                    With dtSetCurrency
                                        If .Tables.Count > 0 Then
                                            With .Tables(0)
                                                If .Rows.Count > 0 Then
                                                    strContraCurrencyDB = .Rows(0).Item("Fin_CurrencyCode")
                                                End If
                                            End With
                                        End If
                                    End With

                                    If strCurrencyDB <> strContraCurrencyDB Then
                                        strCurrency = strCurrency & "UNION ALL" & _
                                                      " SELECT 2 AS ParameterID, CurrencyCode AS Code, Description FROM M_Currency WITH (NOLOCK)" & _
                                                      " WHERE Fin_CurrencyCode = '" & strContraCurrencyDB & "'"
                                    End If
                                End If
                                strQuery = strCurrency
                                strPredicate = ""
                                strDisplay = "Description"
                                dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), clsConnection.strConnection, _
                                                         strQuery, strPredicate, strDisplay, "", "", "", True)
                            Case 0, 2, 7
                                dgvDetails.AddNumberBox(False, 0, 0)
                            Case 1
                                dgvDetails.AddNumberBox(False, 6, 0)
                            Case 5
                                dgvDetails.AddNumberBox(False, 13, 0)
                        End Select
                    End If
            End Select
        Catch ex As Exception
            ' Any failure while building an editor is reported, and the cell keeps whatever editor
            ' it had.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the currency description of one entity. A flag of "No" reads M_Entity_Main, and any
    ''' other value reads M_EntityReference. An empty string comes back both when nothing matches
    ''' and when the query fails.
    ''' </summary>
    Public Function gf_DataGridCurrency(ByRef sEntityCode As String, ByRef sIsRefernce As String) As String
        Dim strCurrency, strQuery As String
        Dim dtsetObject As DataSet
        Try
            strCurrency = ""
            strQuery = ""
            dtsetObject = New DataSet

            If sIsRefernce = "No" Then
                'From Entity
                strQuery = "SELECT B.Description FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON" & _
                           " A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                           " WHERE Group_Code = '" & clsData.GroupId & "' AND Fin_Entity_Main_Code = '" & sEntityCode & "'"
            Else
                'From RefEntity
                strQuery = "SELECT B.Description FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON" & _
                           " A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                           " WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_EntityReference_Code = '" & sEntityCode & "'"
            End If
            dtsetObject = clsConnection.gf_ExecuteDataset(strQuery)

            With dtsetObject
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strCurrency = .Rows(0).Item("Description")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            strCurrency = ""
        End Try

        Return strCurrency
    End Function
#End Region

#Region "RecordValidation"
    ''' <summary>
    ''' Full check before save or export. It stops at the first failing stage after marking the
    ''' offending control or cell. Stages run in order: header fields, duplicate header (skipped for
    ''' export), at least one used row, selling rows, purchase rows, unrealised profit rows, then
    ''' year and record locks (skipped for export). sFinCode is the key of the record being edited
    ''' and is empty for a new one.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef tabAdvanceInterco As TabControl, _
                                ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblSelling As Label, _
                                ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblPurchase As Label, _
                                ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblUnrealProfit As Label, _
                                ByRef isExport As Boolean, _
                                ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strQuery As String
            Dim dtsetData As DataSet
            Dim blnIntervoCheck As Boolean
            Dim iError As Integer

            ' Markers from an earlier run are cleared so only this run's problems show.
            ErrorProvider.Clear()
            dtsetData = New DataSet

            If gf_Validate(ErrorProvider, cboEntity, cboPeriod, cboImmediateHolding) = False Then
                gf_Validate = False : Exit Function
            End If

            ' Any RefEntity other than "No" counts as a reference header. That switches on the
            ' contra entity condition in the duplicate query and the currency requirement in the
            ' row checks.
            If cboEntity.Text("RefEntity") = "No" Then
                blnIntervoCheck = False
            Else
                blnIntervoCheck = True
            End If

            If isExport = False Then
                'Check for duplicate record
                strQuery = "SELECT * FROM Trx_AdvInterco_Stock_Import_Main WITH (NOLOCK)" & _
                           " WHERE GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                           "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND" & _
                           " IsReference = '" & blnIntervoCheck & "' "
                If blnIntervoCheck = True Then
                    strQuery &= "AND SubGroupCode = '" & cboImmediateHolding.Text("Fin_Entity_Main_Code") & "'"
                End If

                ' When editing, the record's own row is excluded, so saving it unchanged is not
                ' reported as its own duplicate.
                If sFinCode <> "" Then
                    strQuery &= " AND Fin_AdvInterco_stockImport_Code <> '" & sFinCode & "'"
                End If

                dtsetData = clsConnection.gf_ExecuteDataset(strQuery)
                With dtsetData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' The duplicate message goes on entity and period, and on the
                                ' contra lookup only when it took part in the match.
                                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                                If blnIntervoCheck = True Then
                                    ErrorProvider.SetError(cboImmediateHolding, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                                End If
                                gf_Validate = False : Exit Function
                            End If
                        End With
                    End If
                End With
            End If

            ' Stops with NoData on entity and period when none of the three grids has a used row.
            If gf_Validate(dgvSelling, dgvPurchase, dgvUnrealProfit, ErrorProvider, cboEntity, cboPeriod) = False Then
                gf_Validate = False : Exit Function
            End If

            ' Selling and purchase use the shared row check. On failure it also switches to the
            ' tab named in the call.
            If gf_Validate(dgvSelling, lblSelling, tabAdvanceInterco, "TabSelling", ErrorProvider, blnIntervoCheck) = False Then
                gf_Validate = False : Exit Function
            End If

            If gf_Validate(dgvPurchase, lblPurchase, tabAdvanceInterco, "TabPurchase", ErrorProvider, blnIntervoCheck) = False Then
                gf_Validate = False : Exit Function
            End If

            ' Unrealised profit rows are checked inline because they carry more fields than the
            ' shared check covers.
            iError = 0
            'UnRealProfit Validation
            With dgvUnrealProfit
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' A row is in use when either Stock or Entity is set, and a used row
                            ' must then have both. Rows that pass this way also pass the stricter
                            ' both-set test that save and export apply.
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" Or CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                If CStr(IsDBStrNull(.Cells("Stock").Tag)) = "" Then
                                    .Cells("Stock").ErrorText = clsError.resourcesError.GetString("InvStockCode")
                                    iError = iError + 1
                                End If

                                If CStr(IsDBStrNull(.Cells("Entity").Tag)) = "" Then
                                    .Cells("Entity").ErrorText = clsError.resourcesError.GetString("TrxJournalEntity")
                                    iError = iError + 1
                                End If

                                ' The numeric cells lose their old markers before being
                                ' re-evaluated, so a corrected value is no longer flagged.
                                .Cells("Quantity").ErrorText = ""
                                .Cells("Price").ErrorText = ""
                                .Cells("InventoryAmt").ErrorText = ""
                                .Cells("ProfitMargin").ErrorText = ""
                                .Cells("UnrealProfit").ErrorText = ""
                                .Cells("Rate").ErrorText = ""
                                .Cells("EntityCurrency").ErrorText = ""

                                ' Each negative amount adds one to the error count, so a single
                                ' row can contribute several errors.
                                If IsDBNumberNull(.Cells("Quantity").Value) < 0 Then
                                    .Cells("Quantity").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("Price").Value) < 0 Then
                                    .Cells("Price").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("InventoryAmt").Value) < 0 Then
                                    .Cells("InventoryAmt").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("ProfitMargin").Value) < 0 Then
                                    .Cells("ProfitMargin").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("UnrealProfit").Value) < 0 Then
                                    .Cells("UnrealProfit").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("Rate").Value) < 0 Then
                                    .Cells("Rate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                ' A margin of 0 skips the range test. A margin of 120 fails it and
                                ' counts one error.
                                If IsDBNumberNull(.Cells("ProfitMargin").Value) <> 0 Then
                                    If IsDBNumberNull(.Cells("ProfitMargin").Value) > 100 Then
                                        .Cells("ProfitMargin").ErrorText = clsError.resourcesError.GetString("InvalidPercent")
                                        iError = iError + 1
                                    Else
                                        .Cells("ProfitMargin").ErrorText = ""
                                    End If
                                End If

                                ' For reference headers, each used row needs a currency choice,
                                ' meaning a non-empty tag in the currency cell.
                                If blnIntervoCheck = True Then
                                    If IsDBStrNull(.Cells("EntityCurrency").Tag) = "" Then
                                        .Cells("EntityCurrency").ErrorText = clsError.resourcesError.GetString("OwnContraCurrency")
                                        iError = iError + 1
                                    End If
                                End If

                                ' Whether or not ManualRate is ticked, a zero rate is reported as
                                ' InvRate. The inner Try stops a failed Boolean conversion of
                                ' ManualRate from aborting the whole validation.
                                Try
                                    If CBool(.Cells("ManualRate").Value) = True Then
                                        If IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                            .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            iError = iError + 1
                                        End If
                                    Else
                                        If IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                            .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            iError = iError + 1
                                        End If
                                    End If

                                Catch ex As Exception
                                End Try
                            Else
                                ' Unused rows are cleared of earlier markers, so blank rows never
                                ' block saving.
                                .Cells("Stock").ErrorText = ""
                                .Cells("Entity").ErrorText = ""
                                .Cells("Quantity").ErrorText = ""
                                .Cells("Price").ErrorText = ""
                                .Cells("InventoryAmt").ErrorText = ""
                                .Cells("ProfitMargin").ErrorText = ""
                                .Cells("UnrealProfit").ErrorText = ""
                                .Cells("EntityCurrency").ErrorText = ""
                                .Cells("Rate").ErrorText = ""
                            End If
                        End With
                    Next
                End If
            End With
            ' A single FixErr message on the grid's label, plus a switch to the unrealised profit
            ' tab, sends the user to the marked cells.
            If iError <> 0 Then
                ErrorProvider.SetError(lblUnrealProfit, clsError.resourcesError.GetString("FixErr"))
                tabAdvanceInterco.SelectTab("TabUnrealProfit")
                gf_Validate = False : Exit Function
            End If

            'Checking record is locked refer to Fin_Period table where fiscal period and year
            If isExport = False Then
                ' gf_ValidateYearLock tests the newly chosen period. gf_ValidateRecord tests the
                ' period already stored for the record being edited, so moving a record into or
                ' out of a locked period both fail.
                If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                    gf_Validate = False : Exit Function
                End If
                If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                    gf_Validate = False : Exit Function
                End If
            End If
            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that entity and period are chosen and, while the contra lookup is visible, that it is
    ''' chosen too. It stops at the first gap. The full validation calls it first, and it also works
    ''' on its own.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            gf_Validate = True

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False : Exit Function
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False : Exit Function
            End If

            If cboImmediateHolding.Visible Then
                If cboImmediateHolding.Text.Trim = "" Then
                    ErrorProvider.SetError(cboImmediateHolding, clsError.resourcesError.GetString("TrxJournalEntity"))
                    gf_Validate = False : Exit Function
                End If
            End If
            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Row check for the ten-column selling and purchase grids. When blnReferenceEntity is True,
    ''' each used row also needs a currency choice. On any error it puts FixErr on lblDetail and
    ''' selects the tab named sTabPageName.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef lblDetail As Label, _
                                 ByRef tabAdvanceInterco As TabControl, _
                                 ByRef sTabPageName As String, _
                                 ByRef ErrorProvider As ErrorProvider, _
                                 ByRef blnReferenceEntity As Boolean) As Boolean
        Try
            Dim iError As Integer

            ' Starts as True and stays so unless an error is counted, which includes the case of
            ' an empty grid.
            gf_Validate = True

            iError = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" Or CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                If CStr(IsDBStrNull(.Cells("Stock").Tag)) = "" Then
                                    .Cells("Stock").ErrorText = clsError.resourcesError.GetString("InvStockCode")
                                    iError = iError + 1
                                End If

                                If CStr(IsDBStrNull(.Cells("Entity").Tag)) = "" Then
                                    .Cells("Entity").ErrorText = clsError.resourcesError.GetString("TrxJournalEntity")
                                    iError = iError + 1
                                End If

                                .Cells("Quantity").ErrorText = ""
                                .Cells("Price").ErrorText = ""
                                .Cells("Value").ErrorText = ""
                                .Cells("Rate").ErrorText = ""

                                ' Quantity, Price, Value and Rate must not be negative; each
                                ' offending cell adds one error.
                                If IsDBNumberNull(.Cells("Quantity").Value) < 0 Then
                                    .Cells("Quantity").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("Price").Value) < 0 Then
                                    .Cells("Price").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("Value").Value) < 0 Then
                                    .Cells("Value").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If IsDBNumberNull(.Cells("Rate").Value) < 0 Then
                                    .Cells("Rate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iError = iError + 1
                                End If

                                If blnReferenceEntity = True Then
                                    If IsDBStrNull(.Cells("EntityCurrency").Tag) = "" Then
                                        .Cells("EntityCurrency").ErrorText = clsError.resourcesError.GetString("OwnContraCurrency")
                                        iError = iError + 1
                                    End If
                                End If

                                ' A zero rate fails whether the rate is manual or not. A failing
                                ' Boolean conversion inside is confined to this row's rate check.
                                Try
                                    If CBool(.Cells("ManualRate").Value) = True Then
                                        If IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                            .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            iError = iError + 1
                                        End If
                                    Else
                                        If IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                            .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            iError = iError + 1
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try

                            Else
                                .Cells("Stock").ErrorText = ""
                                .Cells("Entity").ErrorText = ""
                                .Cells("Quantity").ErrorText = ""
                                .Cells("Price").ErrorText = ""
                                .Cells("Value").ErrorText = ""
                                .Cells("EntityCurrency").ErrorText = ""
                                .Cells("Rate").ErrorText = ""
                            End If
                        End With
                    Next
                End If
            End With

            If iError <> 0 Then
                ErrorProvider.SetError(lblDetail, clsError.resourcesError.GetString("FixErr"))
                tabAdvanceInterco.SelectTab(sTabPageName)
                gf_Validate = False : Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Counts used rows in each grid. The record is rejected only when all three counts are 0, so
    ''' one used row in any grid is enough.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim iCountSell, iCountPurchase, iCountIntInv As Integer

            gf_Validate = True

            iCountSell = gf_Validate_DGV_GotDataCount(dgvSelling)
            iCountPurchase = gf_Validate_DGV_GotDataCount(dgvPurchase)
            iCountIntInv = gf_Validate_DGV_GotDataCount(dgvUnrealProfit)

            If iCountSell = 0 And iCountPurchase = 0 And iCountIntInv = 0 Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("NoData"))
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("NoData"))
                gf_Validate = False : Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Counts rows whose Stock or Entity tag is set, the same test validation uses. On an exception
    ''' it reports and returns 0, which the caller reads as no data.
    ''' </summary>
    Private Function gf_Validate_DGV_GotDataCount(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Integer
        Try
            gf_Validate_DGV_GotDataCount = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" Or CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                gf_Validate_DGV_GotDataCount = gf_Validate_DGV_GotDataCount + 1
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate_DGV_GotDataCount = 0
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the period already stored for an existing record is locked, through
    ''' gf_ValidateYearLockRecord with bIsDelete passed on. A new record (empty sFinCode) passes at
    ''' once because nothing is stored yet.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, _
                                      ByRef bIsDelete As Boolean, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim strQuery, strFinPeriod, strError As String
        Dim dtsetObject As DataSet
        Try
            gf_ValidateRecord = True
            If sFinCode = "" Then Exit Function

            ' If the stored record cannot be found, the period stays "0" and that value is what
            ' gets tested.
            strFinPeriod = "0"
            dtsetObject = New DataSet

            strQuery = "SELECT Fin_Period_Code FROM Trx_AdvInterco_Stock_Import_Main WITH (NOLOCK)" & _
                       " WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_AdvInterco_stockImport_Code = '" & sFinCode & "'"
            dtsetObject = clsConnection.gf_ExecuteDataset(strQuery)

            With dtsetObject
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strFinPeriod = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            strError = ""
            ' The lock helper fills strError with its message, which is then shown on the period
            ' lookup.
            If gf_ValidateYearLockRecord(strFinPeriod, bIsDelete, False, strError) = False Then
                ErrorProvider.SetError(cboPeriod, strError)
                gf_ValidateRecord = False : Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function
#End Region

#Region "SaveRecord"
    ''' <summary>
    ''' Saves the header and all detail rows as one transaction. For a new record it inserts;
    ''' otherwise it reads the old header, deletes its details and updates. It then writes an audit
    ''' row, runs the header procedure and inserts details from the three grids. Any failure rolls
    ''' back and returns False. Validation is expected to have passed beforehand, since it is not
    ''' repeated here.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String, _
                                  ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strACTION, OldRemark, CurrentValue, OldValue, Remark, NewValue, NewRemark As String
            Dim prmGroupCode, prmEntityCode, prmFinPeriodCode, prmLoginId, prmIsReference, prmSubGroup, prmFinCode As SqlClient.SqlParameter
            Dim strProcedureName, sFinYearCode, sFinPeriodCode As String

            strACTION = "" : Remark = "" : OldValue = "" : CurrentValue = "" : OldRemark = "" : NewValue = "" : NewRemark = ""

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmFinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmIsReference = New SqlClient.SqlParameter("@IsReference", SqlDbType.Bit)
            prmSubGroup = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            ' For inserts this parameter is output-only and brings back the new header key for the
            ' detail rows. For updates it is replaced below by an input parameter holding
            ' sFinCode.
            prmFinCode = New SqlClient.SqlParameter("@Fin_AdvInterco_CodeReturn", SqlDbType.Int)

            ' The transaction opens first, so the old-value read, detail delete, audit entry and
            ' every insert commit or roll back together.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                'New
                strProcedureName = "Finproc_Trx_AdvInterco_Stock_Import_MainInsert"
                ' As an Output parameter, its Value is read after the insert procedure runs and
                ' passed on as the key for every detail row. It is reset to 0 beforehand.
                prmFinCode.Direction = ParameterDirection.Output
                prmFinCode.Value = ""
                prmFinCode.Value = 0
                strACTION = "Insert"
            Else
                ' Loads the stored header into these variables by position. OldValue gets the
                ' entity code, CurrentValue the entity name, NewValue the period code, NewRemark
                ' the fiscal period and OldRemark the Yes/No reference flag.
                Call gf_RetrieveRecord(sFinCode, OldValue, CurrentValue, NewValue, NewRemark, OldRemark)

                ' Comparing "code|flag" strings catches a changed entity and also a switch between
                ' an ordinary and a reference entity with the same code, e.g. "15|No" against
                ' "15|Yes".
                If CStr(OldValue & "|" & OldRemark) <> CStr(cboEntity.Text("Fin_Entity_Main_Code") & "|" & cboEntity.Text("RefEntity")) Then
                    Remark = "Entity / Reference entity has been change from """ & CurrentValue & """ to """ & cboEntity.Text & """"
                End If

                ' A changed period code adds a second remark line naming the old and new fiscal
                ' period.
                If NewValue <> cboPeriod.Text("Fin_Period_Code") Then
                    If Remark <> "" Then Remark += vbNewLine
                    Remark = Remark & "Transaction period has been change from """ & NewRemark & """ to """ & cboPeriod.Text & """"
                End If

                'Edit
                strProcedureName = "Finproc_Trx_AdvInterco_Stock_Import_MainUpdate"
                prmFinCode = New SqlClient.SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
                prmFinCode.Value = sFinCode

                ' With bAll False the delete removes only detail rows and runs inside this
                ' transaction. The header row stays to be updated below, and the grids are then
                ' inserted afresh.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans() : Exit Function
                End If

                strACTION = "Update"
            End If

            prmGroupCode.Value = clsData.GroupId
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            ' Ordinary headers save SubGroupCode 0; reference headers save the contra entity's
            ' code.
            If cboEntity.Text("RefEntity") = "No" Then
                prmIsReference.Value = False
                prmSubGroup.Value = 0
            Else
                prmIsReference.Value = True
                prmSubGroup.Value = cboImmediateHolding.Text("Fin_Entity_Main_Code")
            End If

            ' The period key comes from the period lookup's Fin_Period_Code column, and the login
            ' from clsData.LoginId.
            prmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            prmLoginId.Value = clsData.LoginId
            sFinPeriodCode = ""
            sFinYearCode = ""

            ' Resolves the chosen period into the two codes the audit trail records, which are
            ' handed on in the same positions.
            Call gs_RetrieveFinancialYearNPeriod(prmFinPeriodCode.Value, sFinPeriodCode, sFinYearCode)

            ' The audit row goes in before the header procedure. If it fails, the transaction is
            ' rolled back and nothing stays changed.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntity.Text, "", "", sFinPeriodCode, sFinYearCode, Remark, strACTION, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False : Exit Function
            End If

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedureName, prmGroupCode, prmEntityCode, prmFinPeriodCode, prmLoginId, prmIsReference, prmSubGroup, prmFinCode)

            ' Details are written with the header key from prmFinCode (the new output value or the
            ' existing code) and the header's reference flag, which decides each row's
            ' CurrencyMethod.
            If pf_SaveDetail_Common(prmFinCode.Value, dgvSelling, "Finproc_Trx_AdvInterco_Stock_Import_Detail_SellingInsert", prmIsReference.Value) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False : Exit Function
            End If

            If pf_SaveDetail_Common(prmFinCode.Value, dgvPurchase, "Finproc_Trx_AdvInterco_Stock_Import_Detail_PurchaseInsert", prmIsReference.Value) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False : Exit Function
            End If

            If pf_SaveDetail_UnrealProfit(prmFinCode.Value, dgvUnrealProfit, prmIsReference.Value) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False : Exit Function
            End If
            clsConnection.gf_CommitTrans()

            gf_SaveRecord = True
        Catch ex As Exception
            ' Any exception, including one raised by a stored procedure, undoes the whole save.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each row of a selling or purchase grid that has both Stock and Entity set, through
    ''' sProcName. One set of parameter objects is reused, with values overwritten per row. Rows
    ''' with only one of the two set are skipped here, and validation rejects such rows beforehand.
    ''' </summary>
    Public Function pf_SaveDetail_Common(ByRef sFinCode As String, _
                                ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef sProcName As String, _
                                ByRef blnMainIsReference As Boolean) As Boolean
        Try
            Dim prmFinCode, prmStockCode, prmEntityCode, prmQty, prmPrice, _
                prmTotal, prmManual, prmRate, prmManualRate, prmLocalValue, prmIsReference, prmCurrencyMethod As SqlClient.SqlParameter
            Dim arrEntityCode() As String

            pf_SaveDetail_Common = True

            prmFinCode = New SqlClient.SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
            prmStockCode = New SqlClient.SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@Fin_Dealing_Entity_Code", SqlDbType.Int)
            prmQty = New SqlClient.SqlParameter("@Quantity", SqlDbType.Float)
            prmPrice = New SqlClient.SqlParameter("@Price", SqlDbType.Decimal)
            prmTotal = New SqlClient.SqlParameter("@Value", SqlDbType.Float)
            prmManual = New SqlClient.SqlParameter("@ManualValue", SqlDbType.Bit)
            prmRate = New SqlClient.SqlParameter("@Rate", SqlDbType.Float)
            prmManualRate = New SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
            prmLocalValue = New SqlClient.SqlParameter("@LocalValue", SqlDbType.Float)
            prmIsReference = New SqlClient.SqlParameter("@DealIsReference", SqlDbType.Bit)
            prmCurrencyMethod = New SqlClient.SqlParameter("@CurrencyMethod", SqlDbType.Int)

            With objDataGrid
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" And CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                ' A tag such as "15|Yes" splits into code "15" and flag "Yes".
                                ' Element 0 is the dealing entity code and element 1 its reference
                                ' flag.
                                arrEntityCode = Split(Trim(.Cells("Entity").Tag), "|")

                                If arrEntityCode.Length > 0 Then
                                    prmFinCode.Value = sFinCode
                                    prmStockCode.Value = .Cells("Stock").Tag
                                    prmEntityCode.Value = arrEntityCode(0)
                                    prmQty.Value = IsDBNumberNull(.Cells("Quantity").Value)
                                    prmPrice.Value = IsDBNumberNull(.Cells("Price").Value)
                                    prmTotal.Value = IsDBNumberNull(.Cells("Value").Value)
                                    prmManual.Value = CBool(.Cells("ManualValue").Value)
                                    prmRate.Value = IsDBNumberNull(.Cells("Rate").Value)
                                    prmManualRate.Value = CBool(.Cells("ManualRate").Value)
                                    prmLocalValue.Value = IsDBNumberNull(.Cells("LocalValue").Value)

                                    ' "No" marks an ordinary dealing entity, and any other flag is
                                    ' saved as a reference entity.
                                    If arrEntityCode(1) = "No" Then prmIsReference.Value = False Else prmIsReference.Value = True

                                    ' Ordinary headers always save method 1, the header entity's
                                    ' currency. Reference headers save the currency cell's tag,
                                    ' which is the ParameterID 1 or 2 picked in the lookup or the
                                    ' method loaded from the database.
                                    If blnMainIsReference = False Then
                                        prmCurrencyMethod.Value = 1
                                    Else
                                        prmCurrencyMethod.Value = IsDBNumberNull(.Cells("EntityCurrency").Tag)
                                    End If

                                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, _
                                                                            prmFinCode, prmStockCode, prmEntityCode, prmQty, _
                                                                            prmPrice, prmTotal, prmManual, prmRate, _
                                                                            prmManualRate, prmLocalValue, prmIsReference, prmCurrencyMethod)
                                End If

                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetail_Common = False
        End Try
    End Function
    ''' <summary>
    ''' Same row-by-row insert for the unrealised profit grid. It adds inventory, margin, profit and
    ''' buyer fields and lets buyer rows override the currency method.
    ''' </summary>
    Public Function pf_SaveDetail_UnrealProfit(ByRef sFinCode As String, _
                           ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, _
                           ByRef blnMainIsReference As Boolean) As Boolean
        Try
            Dim prmFinCode, prmStockCode, prmEntityCode, prmQty, prmPrice, _
                prmInventoryTotal, prmInventoryManual, prmProfitMargin, prmUnrealProfitTotal, prmUnrealProfitManual, prmRate, prmManualRate, prmLocalValue, _
                prmIsBuyer, prmIsReference, prmCurrencyMethod As SqlClient.SqlParameter
            Dim arrEntityCode() As String
            Dim strProcedureName As String

            pf_SaveDetail_UnrealProfit = True

            strProcedureName = "Finproc_Trx_AdvInterco_Stock_Import_Detail_UnrealProfitInsert"

            prmFinCode = New SqlClient.SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
            prmStockCode = New SqlClient.SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@Fin_Dealing_Entity_Code", SqlDbType.Int)
            prmQty = New SqlClient.SqlParameter("@Quantity", SqlDbType.Float)
            prmPrice = New SqlClient.SqlParameter("@Price", SqlDbType.Decimal)
            prmInventoryTotal = New SqlClient.SqlParameter("@InventoryAmt", SqlDbType.Float)
            prmInventoryManual = New SqlClient.SqlParameter("@ManualInventoryAmt", SqlDbType.Bit)
            prmProfitMargin = New SqlClient.SqlParameter("@ProfitMargin", SqlDbType.Decimal)
            prmUnrealProfitTotal = New SqlClient.SqlParameter("@UnrealProfit", SqlDbType.Float)
            prmUnrealProfitManual = New SqlClient.SqlParameter("@ManualUnrealProfit", SqlDbType.Bit)
            prmRate = New SqlClient.SqlParameter("@Rate", SqlDbType.Float)
            prmManualRate = New SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
            prmLocalValue = New SqlClient.SqlParameter("@LocalValue", SqlDbType.Float)
            prmIsBuyer = New SqlClient.SqlParameter("@IsDEBuyer", SqlDbType.Bit)
            prmIsReference = New SqlClient.SqlParameter("@DealIsReference", SqlDbType.Bit)
            prmCurrencyMethod = New SqlClient.SqlParameter("@CurrencyMethod", SqlDbType.Int)

            With objDataGrid
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" And CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                arrEntityCode = Split(Trim(.Cells("Entity").Tag), "|")

                                If arrEntityCode.Length > 0 Then
                                    prmFinCode.Value = sFinCode
                                    prmStockCode.Value = .Cells("Stock").Tag
                                    prmEntityCode.Value = arrEntityCode(0)
                                    prmQty.Value = IsDBNumberNull(.Cells("Quantity").Value)
                                    prmPrice.Value = IsDBNumberNull(.Cells("Price").Value)
                                    prmInventoryTotal.Value = IsDBNumberNull(.Cells("InventoryAmt").Value)
                                    prmInventoryManual.Value = CBool(.Cells("ManualInventoryAmt").Value)
                                    prmProfitMargin.Value = IsDBNumberNull(.Cells("ProfitMargin").Value)
                                    prmUnrealProfitTotal.Value = IsDBNumberNull(.Cells("UnrealProfit").Value)
                                    prmUnrealProfitManual.Value = CBool(.Cells("ManualUnrealProfit").Value)
                                    prmRate.Value = IsDBNumberNull(.Cells("Rate").Value)
                                    prmManualRate.Value = CBool(.Cells("ManualRate").Value)
                                    prmLocalValue.Value = IsDBNumberNull(.Cells("LocalValue").Value)
                                    ' The buyer flag is read first because it decides the currency
                                    ' method below.
                                    prmIsBuyer.Value = CBool(.Cells("IsBuyer").Value)

                                    If arrEntityCode(1) = "No" Then prmIsReference.Value = False Else prmIsReference.Value = True

                                    ' Buyer rows always save method 3. On reload, their currency
                                    ' is taken from the dealing entity through IsDEBuyer rather
                                    ' than through the method value.
                                    If prmIsBuyer.Value = True Then
                                        prmCurrencyMethod.Value = 3
                                    Else
                                        If blnMainIsReference = False Then
                                            prmCurrencyMethod.Value = 1
                                        Else
                                            prmCurrencyMethod.Value = IsDBNumberNull(.Cells("EntityCurrency").Tag)
                                        End If
                                    End If

                                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedureName, _
                                                                                prmFinCode, prmStockCode, prmEntityCode, prmQty, _
                                                                                prmPrice, prmInventoryTotal, prmInventoryManual, prmProfitMargin, _
                                                                                prmUnrealProfitTotal, prmUnrealProfitManual, prmRate, _
                                                                             prmManualRate, prmLocalValue, prmIsBuyer, prmIsReference, prmCurrencyMethod)
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetail_UnrealProfit = False
        End Try
    End Function
#End Region

#Region "RetrieveRecord"
    ''' <summary>
    ''' Copies one stored header's entity code, entity name, Yes/No reference flag, period code and
    ''' fiscal period into the ByRef arguments. If the record is missing or the query fails, the
    ''' arguments keep what the caller passed in and nothing is reported. Callers use only these
    ''' outputs, not the Boolean result.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sEntityCode As String, _
                                      ByRef sEntity As String, ByRef sFinPeriodCode As String, _
                                      ByRef sFiscalPeriod As String, ByRef sEnReference As String) _
                                        As Boolean
        Try
            Dim strQuery As String
            Dim dtsetObject As New DataSet

            ' Joins on both code and IsReference, as the summary query does, so the entity name
            ' comes from the right entity table.
            strQuery = "SELECT A.EntityCode, C.Description AS Entity, C.EnReference, A.Fin_Period_Code, FiscalPeriod" & _
                        " FROM Trx_AdvInterco_Stock_Import_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON" & _
                        " A.Fin_Period_Code = B.Fin_Period_Code" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description," & _
                        " CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference" & _
                        "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, Description," & _
                        " CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference" & _
                        "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') C ON" & _
                        "      C.EntityCode = A.EntityCode AND IsReference = EntityReference" & _
                        " WHERE A.GroupCode = '" & clsData.GroupId & "' AND" & _
                        " Fin_AdvInterco_stockImport_Code = '" & sFinCode & "'"
            dtsetObject = clsConnection.gf_ExecuteDataset(strQuery)
            With dtsetObject
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sEntityCode = .Rows(0).Item("EntityCode")
                            sEntity = .Rows(0).Item("Entity")
                            sEnReference = .Rows(0).Item("EnReference")
                            sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Deletes a record's detail rows. With bAll True it also writes a Delete audit row and removes
    ''' the header, all in its own transaction. With bAll False it opens no transaction and only
    ''' deletes details, which is how save uses it inside its own transaction. An empty sFinCode
    ''' returns False without doing anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim strEntity, strEntityRef, strFiscalYear, strFIscalPeriod, strEnReference As String
        Dim prmFinCode As SqlClient.SqlParameter
        Dim strProcedureName As String


        Try
            strEntity = ""
            strEntityRef = ""
            strEnReference = ""
            strFiscalYear = ""
            strFIscalPeriod = ""
            If sFinCode = "" Then Exit Function

            ' A transaction is opened only for a full delete; a detail-only delete runs inside the
            ' caller's transaction.
            If bAll = True Then clsConnection.gf_BeginTrans()

            prmFinCode = New SqlClient.SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
            prmFinCode.Value = sFinCode

            strProcedureName = "Finproc_Trx_AdvInterco_Stock_Import_Detail_Delete"

            ' Detail rows are always deleted first, whatever bAll is.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedureName, prmFinCode)

            If bAll = True Then
                ' The header still exists at this point, so its entity name and period can be read
                ' for the audit entry before it is deleted.
                Call gf_RetrieveRecord(sFinCode, strEntity, strEntityRef, strFiscalYear, strFIscalPeriod, strEnReference)

                Dim strFinYearCode, strFinPeriodCode As String
                strFinYearCode = ""
                strFinPeriodCode = ""

                ' The stored period code (received in strFiscalYear from the call above) is
                ' resolved into the two codes written to the audit row.
                Call gs_RetrieveFinancialYearNPeriod(strFiscalYear, strFinYearCode, strFinPeriodCode)

                If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", _
                                        strEntityRef, "", "", _
                                        strFinYearCode, strFinPeriodCode, "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False : Exit Function
                End If

                strProcedureName = "Finproc_Trx_AdvInterco_Stock_Import_MainDelete"

                ' The header row is removed last, after the detail rows and the audit entry.
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcedureName, prmFinCode)
            End If

            If bAll = True Then clsConnection.gf_CommitTrans()

            gf_DeleteRecord = True : Exit Function
        Catch ex As Exception
            ' Rollback happens only when this method opened the transaction; otherwise the
            ' caller's handler decides.
            If bAll = True Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False : Exit Function
        End Try
    End Function
#End Region

#Region "FetchDetail"
    ''' <summary>
    ''' Loads a stored record into the screen. It selects entity, period and contra entity in the
    ''' header lookups, passes the rate boxes to the currency helpers, rebuilds the grids, and fills
    ''' the selling, purchase and unrealised profit rows in stored detail order.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, ByRef numAddAvrCode As DrateTix.FMerge_TextBox, _
                                        ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, _
                                        ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Dim blnIsReference As Boolean
        Try
            Dim strQuery As String
            Dim dtsetObject As New DataSet

            ' The entity key is rebuilt as "code|No" or "code|Yes" to match the entity lookup's
            ' FinCode column, which ReturnID searches.
            strQuery = "SELECT CAST(EntityCode AS NVARCHAR) + '|' + CASE WHEN IsReference = 0 THEN 'No' ELSE 'Yes' END AS EntityCode," & _
                      "        IsReference, SubGroupCode, Fin_Period_Code FROM Trx_AdvInterco_Stock_Import_Main WITH (NOLOCK)" & _
                      " WHERE Fin_AdvInterco_stockImport_Code = '" & sFinCode & "'"
            dtsetObject = clsConnection.gf_ExecuteDataset(strQuery)
            With dtsetObject
                If .Tables.Count > 0 Then
                    ' The lookups are configured before ReturnID runs so they have their queries
                    ' to select from.
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboEntity.ReturnID(Trim(IsDBStrNull(.Item("EntityCode"))), "FinCode")
                                cboPeriod.ReturnID(Trim(IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")

                                blnIsReference = CBool(.Item("IsReference"))
                                ' For ordinary headers the contra lookup is cleared and
                                ' gf_RetrieveCurrency is called with "Average". For reference
                                ' headers the contra entity is selected from SubGroupCode and
                                ' gf_RetrieveRefEntityCurrency is called instead.
                                If blnIsReference = False Then
                                    cboImmediateHolding.Text = ""
                                    Call gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, _
                                                             cboPeriod, "Average")
                                Else
                                    cboImmediateHolding.ReturnID(Trim(IsDBStrNull(.Item("SubGroupCode"))), "Fin_Entity_Main_Code")
                                    Call gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numAddAvrRate, numAddAvrCode, _
                                                                      numAddAvrDesc, cboPeriod, "Average")
                                End If

                            End With
                        End If
                    End With
                End If
            End With

            ' The grids are reset before filling, because the fill code adds rows by count and
            ' addresses them from index 0.
            Call gf_Initializeform(dgvSelling, dgvPurchase, dgvUnrealProfit)

            'Selling 
            strQuery = "SELECT A.Fin_Adv_StockCode, B.Description AS Stock," & _
                        "        CAST(Fin_Dealing_Entity_Code AS NVARCHAR) + '|' + EnReference AS Fin_Dealing_Entity_Code, C.Description AS Entity," & _
                        "        ISNULL(Quantity,0) AS Quantity, ISNULL(Price,0) AS Price, ISNULL(Value,0) AS Value, ISNULL(ManualValue,0) AS ManualValue," & _
                        "        CurrencyMethod, CASE WHEN CurrencyMethod = 1 THEN E.Currency ELSE F.Currency END AS Currency, ISNULL(Rate,0) AS Rate," & _
                        "        ISNULL(ManualRate,0) AS ManualRate, ISNULL(LocalValue,0) AS LocalValue" & _
                        " FROM Trx_AdvInterco_Stock_Import_Detail_Selling A WITH (NOLOCK) INNER JOIN M_AdvInterCo_Stock_Main B WITH (NOLOCK) ON" & _
                        "      A.Fin_Adv_StockCode = B.Fin_Adv_StockCode" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference" & _
                        "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference" & _
                        "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') C ON" & _
                        "      C.EntityCode = Fin_Dealing_Entity_Code AND ISNULL(DealIsReference, 0) = EntityReference" & _
                        "      INNER JOIN Trx_AdvInterco_Stock_Import_Main D WITH (NOLOCK) ON" & _
                        "      A.Fin_AdvInterco_stockImport_Code = D.Fin_AdvInterco_stockImport_Code" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, CAST('False' AS BIT) AS EntityReference, Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, CAST('True' AS BIT) AS EntityReference, Y.Description AS Currency" & _
                        "       FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE X.GroupCode = '" & clsData.GroupId & "') E ON" & _
                        "      E.EntityCode = D.EntityCode AND D.IsReference = E.EntityReference" & _
                        "      LEFT JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "') F ON F.EntityCode = ISNULL(D.SubGroupCode, 0)" & _
                        " WHERE A.Fin_AdvInterco_stockImport_Code = '" & sFinCode & "'" & _
                        " ORDER BY Fin_AdvInterco_Detail_Code"
            ' The query above rebuilds the dealing entity key as code|flag for the cell tag and
            ' names the dealing entity from C, joined on DealIsReference. E gives the header
            ' entity's currency, and F, left-joined on SubGroupCode with null taken as 0, gives
            ' the contra entity's currency. CurrencyMethod 1 shows E's currency and any other
            ' value shows F's. ISNULL turns missing amounts and flags into 0.
            dtsetObject.Dispose()

            ' The previous DataSet is disposed before each new result replaces it.
            dtsetObject = clsConnection.gf_NewExecuteDataset(strQuery)
            Call gs_RetrieveRecord_CommonDataGrid(dtsetObject, dgvSelling, blnIsReference)

            strQuery = "SELECT A.Fin_Adv_StockCode, B.Description AS Stock," & _
                        "        CAST(Fin_Dealing_Entity_Code AS NVARCHAR) + '|' + EnReference AS Fin_Dealing_Entity_Code, C.Description AS Entity," & _
                        "        ISNULL(Quantity,0) AS Quantity, ISNULL(Price,0) AS Price, ISNULL(Value,0) AS Value, ISNULL(ManualValue,0) AS ManualValue," & _
                        "        CurrencyMethod, CASE WHEN CurrencyMethod = 1 THEN E.Currency ELSE F.Currency END AS Currency, ISNULL(Rate,0) AS Rate," & _
                        "        ISNULL(ManualRate,0) AS ManualRate, ISNULL(LocalValue,0) AS LocalValue" & _
                        " FROM Trx_AdvInterco_Stock_Import_Detail_Purchase A WITH (NOLOCK) INNER JOIN M_AdvInterCo_Stock_Main B WITH (NOLOCK) ON" & _
                        "      A.Fin_Adv_StockCode = B.Fin_Adv_StockCode" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference" & _
                        "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference" & _
                        "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') C ON" & _
                        "      C.EntityCode = Fin_Dealing_Entity_Code AND ISNULL(DealIsReference, 0) = EntityReference" & _
                        "      INNER JOIN Trx_AdvInterco_Stock_Import_Main D WITH (NOLOCK) ON" & _
                        "      A.Fin_AdvInterco_stockImport_Code = D.Fin_AdvInterco_stockImport_Code" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, CAST('False' AS BIT) AS EntityReference, Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, CAST('True' AS BIT) AS EntityReference, Y.Description AS Currency" & _
                        "       FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE X.GroupCode = '" & clsData.GroupId & "') E ON" & _
                        "      E.EntityCode = D.EntityCode AND D.IsReference = E.EntityReference" & _
                        "      LEFT JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "') F ON F.EntityCode = ISNULL(D.SubGroupCode, 0)" & _
                        " WHERE A.Fin_AdvInterco_stockImport_Code = '" & sFinCode & "'" & _
                        " ORDER BY Fin_AdvInterco_Detail_Code"
            ' The purchase query has the same shape as the selling one, reading
            ' Trx_AdvInterco_Stock_Import_Detail_Purchase instead.
            dtsetObject.Dispose()

            dtsetObject = clsConnection.gf_NewExecuteDataset(strQuery)
            Call gs_RetrieveRecord_CommonDataGrid(dtsetObject, dgvPurchase, blnIsReference)

            ' The unrealised profit query adds the dealing entity's currency to C. Buyer rows
            ' (IsDEBuyer 1) show that currency, while other rows follow CurrencyMethod as in the
            ' selling query.
            strQuery = "SELECT A.Fin_Adv_StockCode, B.Description AS Stock," & _
                        "        CAST(Fin_Dealing_Entity_Code AS NVARCHAR) + '|' + EnReference AS Fin_Dealing_Entity_Code, C.Description AS Entity," & _
                        "        ISNULL(Quantity,0) AS Quantity, ISNULL(Price,0) AS Price, ISNULL(InventoryAmt,0) AS InventoryAmt," & _
                        "        ISNULL(ManualInventoryAmt,0) AS ManualInventoryAmt, ISNULL(ProfitMargin,0) AS ProfitMargin," & _
                        "        ISNULL(UnrealProfit,0) AS UnrealProfit, ISNULL(ManualUnrealProfit,0) AS ManualUnrealProfit, CurrencyMethod," & _
                        "        CASE WHEN ISNULL(IsDEBuyer,0) = 1 THEN C.Currency ELSE CASE WHEN CurrencyMethod = 1 THEN E.Currency ELSE F.Currency END END AS Currency," & _
                        "        ISNULL(Rate,0) AS Rate, ISNULL(ManualRate,0) AS ManualRate, ISNULL(LocalValue,0) AS LocalValue," & _
                        "        ISNULL(IsDEBuyer,0) AS IsDEBuyer" & _
                        " FROM Trx_AdvInterco_Stock_Import_Detail_UnrealProfit A WITH (NOLOCK) INNER JOIN M_AdvInterCo_Stock_Main B WITH (NOLOCK) ON" & _
                        "      A.Fin_Adv_StockCode = B.Fin_Adv_StockCode" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, X.Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference," & _
                        "              Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, X.Description, CAST('True' AS BIT) AS EntityReference," & _
                        "              'Yes' AS EnReference, Y.Description AS Currency" & _
                        "       FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE X.GroupCode = '" & clsData.GroupId & "') C ON" & _
                        "      C.EntityCode = Fin_Dealing_Entity_Code AND ISNULL(DealIsReference, 0) = EntityReference" & _
                        "      INNER JOIN Trx_AdvInterco_Stock_Import_Main D WITH (NOLOCK) ON" & _
                        "      A.Fin_AdvInterco_stockImport_Code = D.Fin_AdvInterco_stockImport_Code" & _
                        "      INNER JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, CAST('False' AS BIT) AS EntityReference, Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, CAST('True' AS BIT) AS EntityReference, Y.Description AS Currency" & _
                        "       FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE X.GroupCode = '" & clsData.GroupId & "') E ON" & _
                        "      E.EntityCode = D.EntityCode AND D.IsReference = E.EntityReference" & _
                        "      LEFT JOIN" & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Y.Description AS Currency" & _
                        "       FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "') F ON F.EntityCode = ISNULL(D.SubGroupCode, 0)" & _
                        " WHERE A.Fin_AdvInterco_stockImport_Code = '" & sFinCode & "'" & _
                        " ORDER BY Fin_AdvInterco_Detail_Code"
            dtsetObject.Dispose()

            dtsetObject = clsConnection.gf_NewExecuteDataset(strQuery)
            With dtsetObject
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one grid row per result row and then fills grid row i from
                            ' result row i, which only lines up because the grid was just emptied.
                            dgvUnrealProfit.Rows.Add(.Rows.Count)

                            Dim dgvRow As Windows.Forms.DataGridViewRow
                            Dim dtRow As DataRow

                            For i As Integer = 0 To .Rows.Count - 1
                                dgvRow = dgvUnrealProfit.Rows(i)
                                dtRow = .Rows(i)

                                dgvRow.Cells("Stock").Value = dtRow.Item("Stock")
                                dgvRow.Cells("Stock").Tag = dtRow.Item("Fin_Adv_StockCode")
                                dgvRow.Cells("Entity").Value = dtRow.Item("Entity")
                                dgvRow.Cells("Entity").Tag = dtRow.Item("Fin_Dealing_Entity_Code")
                                ' Entity, IsBuyer, Quantity, Price and ProfitMargin are unlocked
                                ' and whitened, undoing the locked state the layout gave its first
                                ' row.
                                dgvRow.Cells("Entity").Style.BackColor = Color.White
                                dgvRow.Cells("Entity").ReadOnly = False

                                dgvRow.Cells("IsBuyer").Value = dtRow.Item("IsDEBuyer")
                                dgvRow.Cells("IsBuyer").ReadOnly = False

                                dgvRow.Cells("Quantity").Value = FormatNumber(dtRow.Item("Quantity"), False)
                                dgvRow.Cells("Quantity").Style.BackColor = Color.White
                                dgvRow.Cells("Quantity").ReadOnly = False

                                dgvRow.Cells("Price").Value = gf_NumBoxFormatNumber(dtRow.Item("Price"))
                                dgvRow.Cells("Price").Style.BackColor = Color.White
                                dgvRow.Cells("Price").ReadOnly = False

                                dgvRow.Cells("InventoryAmt").Value = FormatNumber(dtRow.Item("InventoryAmt"), False)
                                dgvRow.Cells("ManualInventoryAmt").Value = dtRow.Item("ManualInventoryAmt")
                                dgvRow.Cells("ManualInventoryAmt").ReadOnly = False
                                ' Inventory amount, unrealised profit and rate stay locked and
                                ' beige unless their manual flag was stored as ticked.
                                If dtRow.Item("ManualInventoryAmt") = False Then
                                    dgvRow.Cells("InventoryAmt").Style.BackColor = Color.Beige
                                    dgvRow.Cells("InventoryAmt").ReadOnly = True
                                Else
                                    dgvRow.Cells("InventoryAmt").Style.BackColor = Color.White
                                    dgvRow.Cells("InventoryAmt").ReadOnly = False
                                End If

                                dgvRow.Cells("ProfitMargin").Value = gf_NumBoxFormatNumber(dtRow.Item("ProfitMargin"))
                                dgvRow.Cells("ProfitMargin").Style.BackColor = Color.White
                                dgvRow.Cells("ProfitMargin").ReadOnly = False

                                dgvRow.Cells("UnrealProfit").Value = FormatNumber(dtRow.Item("UnrealProfit"), False)
                                dgvRow.Cells("ManualUnrealProfit").Value = dtRow.Item("ManualUnrealProfit")
                                dgvRow.Cells("ManualUnrealProfit").ReadOnly = False
                                If dtRow.Item("ManualUnrealProfit") = False Then
                                    dgvRow.Cells("UnrealProfit").Style.BackColor = Color.Beige
                                    dgvRow.Cells("UnrealProfit").ReadOnly = True
                                Else
                                    dgvRow.Cells("UnrealProfit").Style.BackColor = Color.White
                                    dgvRow.Cells("UnrealProfit").ReadOnly = False
                                End If

                                dgvRow.Cells("EntityCurrency").Value = dtRow.Item("Currency")
                                dgvRow.Cells("EntityCurrency").Tag = dtRow.Item("CurrencyMethod")
                                ' The currency cell can be edited only on non-buyer rows of a
                                ' reference header. Buyer rows and rows under ordinary headers
                                ' keep it locked.
                                If dgvRow.Cells("IsBuyer").Value = True Then
                                    dgvRow.Cells("EntityCurrency").Style.BackColor = Color.Beige
                                    dgvRow.Cells("EntityCurrency").ReadOnly = True
                                Else
                                    If blnIsReference = False Then
                                        dgvRow.Cells("EntityCurrency").Style.BackColor = Color.Beige
                                        dgvRow.Cells("EntityCurrency").ReadOnly = True
                                    Else
                                        dgvRow.Cells("EntityCurrency").Style.BackColor = Color.White
                                        dgvRow.Cells("EntityCurrency").ReadOnly = False
                                    End If
                                End If

                                dgvRow.Cells("Rate").Value = gf_NumBoxFormatNumber(dtRow.Item("Rate"))
                                dgvRow.Cells("ManualRate").Value = dtRow.Item("ManualRate")
                                dgvRow.Cells("ManualRate").ReadOnly = False
                                If dtRow.Item("ManualRate") = False Then
                                    dgvRow.Cells("Rate").Style.BackColor = Color.Beige
                                    dgvRow.Cells("Rate").ReadOnly = True
                                Else
                                    dgvRow.Cells("Rate").Style.BackColor = Color.White
                                    dgvRow.Cells("Rate").ReadOnly = False
                                End If

                                ' LocalValue is always locked.
                                dgvRow.Cells("LocalValue").Value = FormatNumber(dtRow.Item("LocalValue"), False)
                                dgvRow.Cells("LocalValue").Style.BackColor = Color.Beige
                                dgvRow.Cells("LocalValue").ReadOnly = True
                            Next
                            dgvUnrealProfit.ClearSelection()
                        End If
                    End With
                End If
            End With

            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fills a selling or purchase grid from a detail result. Values go into cells, keys into the
    ''' Stock and Entity tags, and the stored CurrencyMethod into the currency cell tag, where save
    ''' reads it back. Value and Rate stay locked unless their manual flags are ticked, and
    ''' LocalValue is always locked. Any error is swallowed and can leave the grid partly filled.
    ''' </summary>
    Private Sub gs_RetrieveRecord_CommonDataGrid(ByRef lDataSet As DataSet, _
                                                 ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, _
                                                 ByRef blnIsReferenceEntity As Boolean)
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objDataGrid.Rows.Add(.Rows.Count)

                            Dim dgvRow As Windows.Forms.DataGridViewRow
                            Dim dtRow As DataRow

                            For i As Integer = 0 To .Rows.Count - 1
                                dgvRow = objDataGrid.Rows(i)
                                dtRow = .Rows(i)

                                dgvRow.Cells("Stock").Value = dtRow.Item("Stock")
                                dgvRow.Cells("Stock").Tag = dtRow.Item("Fin_Adv_StockCode")
                                dgvRow.Cells("Entity").Value = dtRow.Item("Entity")
                                dgvRow.Cells("Entity").Tag = dtRow.Item("Fin_Dealing_Entity_Code")
                                dgvRow.Cells("Quantity").Value = FormatNumber(dtRow.Item("Quantity"), False)
                                dgvRow.Cells("Price").Value = gf_NumBoxFormatNumber(dtRow.Item("Price"))
                                dgvRow.Cells("Value").Value = FormatNumber(dtRow.Item("Value"), False)
                                dgvRow.Cells("ManualValue").Value = dtRow.Item("ManualValue")
                                If dtRow.Item("ManualValue") = False Then
                                    dgvRow.Cells("Value").Style.BackColor = Color.Beige
                                    dgvRow.Cells("Value").ReadOnly = True
                                Else
                                    dgvRow.Cells("Value").Style.BackColor = Color.White
                                    dgvRow.Cells("Value").ReadOnly = False
                                End If
                                dgvRow.Cells("EntityCurrency").Value = dtRow.Item("Currency")
                                dgvRow.Cells("EntityCurrency").Tag = dtRow.Item("CurrencyMethod")
                                dgvRow.Cells("Rate").Value = gf_NumBoxFormatNumber(dtRow.Item("Rate"))
                                dgvRow.Cells("ManualRate").Value = dtRow.Item("ManualRate")
                                If dtRow.Item("ManualRate") = False Then
                                    dgvRow.Cells("Rate").Style.BackColor = Color.Beige
                                    dgvRow.Cells("Rate").ReadOnly = True
                                Else
                                    dgvRow.Cells("Rate").Style.BackColor = Color.White
                                    dgvRow.Cells("Rate").ReadOnly = False
                                End If
                                dgvRow.Cells("LocalValue").Value = FormatNumber(dtRow.Item("LocalValue"), False)
                                dgvRow.Cells("LocalValue").Style.BackColor = Color.Beige
                                dgvRow.Cells("LocalValue").ReadOnly = True
                            Next

                            ' For ordinary headers the whole currency column is made read-only,
                            ' not just the filled rows, since save writes method 1 for them in any
                            ' case.
                            If blnIsReferenceEntity = False Then
                                objDataGrid.Columns("EntityCurrency").ReadOnly = True
                                objDataGrid.Columns("EntityCurrency").DefaultCellStyle.BackColor = Color.Beige
                            End If
                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Export To Excel"
    ''' <summary>
    ''' Builds the suggested export file name from the entity text, the current fiscal year and,
    ''' depending on the year type, the period. It returns an empty string on error.
    ''' </summary>
    Public Function gf_ExportDefaultFileName(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                             ByRef cboPeriod As DrateTix.FMerge_LookUp) As String
        Try
            gf_ExportDefaultFileName = ""

            Dim strFNPrefix As String = "Inventory transaction_" & cboEntity.Text & "_"
            Dim strPeriod As String
            ' With entity text "ABC" and period text "3": Year gives "Inventory
            ' transaction_ABC_FY" followed by the current year; Quarter adds "_Q3"; any other type
            ' adds "_P03", with a single digit padded to two.
            If pgTransactionYearType = "Year" Then
                gf_ExportDefaultFileName = strFNPrefix & "FY" & clsData.CurrentYear
            ElseIf pgTransactionYearType = "Quarter" Then
                gf_ExportDefaultFileName = strFNPrefix & "FY" & clsData.CurrentYear & "_Q" & cboPeriod.Text
            Else
                strPeriod = cboPeriod.Text
                If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod
                gf_ExportDefaultFileName = strFNPrefix & "FY" & clsData.CurrentYear & "_P" & strPeriod
            End If
        Catch ex As Exception
            gf_ExportDefaultFileName = ""
        End Try
    End Function

    ''' <summary>
    ''' Defines the columns of the three export tables, clearing rows and columns first so repeated
    ''' calls do not duplicate them. It must run before gf_InitializeExcel, which fills rows by
    ''' column name. Price, Rate and ProfitMargin are text columns because they receive numbers
    ''' already formatted by gf_NumBoxFormatNumber.
    ''' </summary>
    Public Sub gf_BuildDatatable()
        Try
            dtblExport.Rows.Clear()
            dtblExport.Columns.Clear()
            dtblExport2.Rows.Clear()
            dtblExport2.Columns.Clear()
            dtblExport3.Rows.Clear()
            dtblExport3.Columns.Clear()

            With dtblExport
                .Columns.Add("Fin_Adv_StockCode", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("StockDesc", GetType(String))
                .Columns.Add("Fin_Entity_Main_Code", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("Quantity", GetType(Double))
                .Columns.Add("Price", GetType(String))
                .Columns.Add("Value", GetType(Double))
                .Columns.Add("ManualValue", GetType(Boolean))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
                .Columns.Add("ManualRate", GetType(Boolean))
                .Columns.Add("LocalValue", GetType(Double))
            End With

            With dtblExport2
                .Columns.Add("Fin_Adv_StockCode", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("StockDesc", GetType(String))
                .Columns.Add("Fin_Entity_Main_Code", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("Quantity", GetType(Double))
                .Columns.Add("Price", GetType(String))
                .Columns.Add("Value", GetType(Double))
                .Columns.Add("ManualValue", GetType(Boolean))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
                .Columns.Add("ManualRate", GetType(Boolean))
                .Columns.Add("LocalValue", GetType(Double))
            End With

            With dtblExport3
                .Columns.Add("Fin_Adv_StockCode", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("StockDesc", GetType(String))
                .Columns.Add("Fin_Entity_Main_Code", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("IsBuyer", GetType(Boolean))
                .Columns.Add("Quantity", GetType(Double))
                .Columns.Add("Price", GetType(String))
                .Columns.Add("InventoryAmt", GetType(Double))
                .Columns.Add("ManualInventoryAmt", GetType(Boolean))
                .Columns.Add("ProfitMargin", GetType(String))
                .Columns.Add("UnrealProfit", GetType(Double))
                .Columns.Add("ManualUnrealProfit", GetType(Boolean))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
                .Columns.Add("ManualRate", GetType(Boolean))
                .Columns.Add("LocalValue", GetType(Double))
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the rows of the three grids that have both Stock and Entity set into the export
    ''' tables, clearing old rows first. Selling goes to Export, purchase to Export2 and unrealised
    ''' profit to Export3. It stops with False at the first part that fails.
    ''' </summary>
    Public Function gf_InitializeExcel(ByRef dgvSelling As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvPurchase As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvUnrealProfit As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_InitializeExcel = True

            dtblExport.Rows.Clear()
            dtblExport2.Rows.Clear()
            dtblExport3.Rows.Clear()

            If gf_InitializeCommonExcel(dgvSelling, dtblExport) = False Then gf_InitializeExcel = False : Exit Function

            If gf_InitializeCommonExcel(dgvPurchase, dtblExport2) = False Then gf_InitializeExcel = False : Exit Function

            'Unrealised Interco
            With dgvUnrealProfit
                If .Rows.Count > 0 Then
                    Dim drRow As DataRow
                    Dim strRetrieveData As String

                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Only rows with both keys set are exported, the same test that save
                            ' applies.
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" And CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                drRow = dtblExport3.NewRow
                                drRow("Fin_Adv_StockCode") = .Cells("Stock").Tag
                                strRetrieveData = ""
                                ' Each exported row costs one database query to turn the stock key
                                ' into its Code.
                                strRetrieveData = gf_RetrieveInventoryRecord(.Cells("Stock").Tag, "Code")
                                drRow("StockCode") = strRetrieveData
                                drRow("StockDesc") = IsDBStrNull(.Cells("Stock").Value)
                                drRow("Fin_Entity_Main_Code") = .Cells("Entity").Tag
                                drRow("DealingEntity") = IsDBStrNull(.Cells("Entity").Value)
                                ' Check-box values are converted with CBool, so the table's
                                ' Boolean columns receive True or False.
                                drRow("IsBuyer") = CBool(.Cells("IsBuyer").Value)
                                drRow("Quantity") = IsDBNumberNull(.Cells("Quantity").Value)
                                drRow("Price") = gf_NumBoxFormatNumber(IsDBNumberNull(.Cells("Price").Value))
                                drRow("InventoryAmt") = IsDBNumberNull(.Cells("InventoryAmt").Value)
                                drRow("ManualInventoryAmt") = CBool(.Cells("ManualInventoryAmt").Value)
                                drRow("ProfitMargin") = gf_NumBoxFormatNumber(IsDBNumberNull(.Cells("ProfitMargin").Value))
                                drRow("UnrealProfit") = IsDBNumberNull(.Cells("UnrealProfit").Value)
                                drRow("ManualUnrealProfit") = CBool(.Cells("ManualUnrealProfit").Value)
                                drRow("Currency") = IsDBStrNull(.Cells("EntityCurrency").Value)
                                drRow("Rate") = gf_NumBoxFormatNumber(IsDBNumberNull(.Cells("Rate").Value))
                                drRow("ManualRate") = CBool(.Cells("ManualRate").Value)
                                drRow("LocalValue") = IsDBNumberNull(.Cells("LocalValue").Value)
                                dtblExport3.Rows.Add(drRow)
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_InitializeExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Copies the fully keyed rows of a selling or purchase grid into the given export table.
    ''' Formatted text goes into Price and Rate, and plain numbers into Quantity, Value and
    ''' LocalValue. Any exception returns False.
    ''' </summary>
    Private Function gf_InitializeCommonExcel(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                             ByRef dtblExportExcel As DataTable) As Boolean
        Try
            gf_InitializeCommonExcel = True

            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim drRow As DataRow
                    Dim strRetrieveData As String

                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If CStr(IsDBStrNull(.Cells("Stock").Tag)) <> "" And CStr(IsDBStrNull(.Cells("Entity").Tag)) <> "" Then
                                drRow = dtblExportExcel.NewRow
                                drRow("Fin_Adv_StockCode") = .Cells("Stock").Tag
                                strRetrieveData = ""
                                strRetrieveData = gf_RetrieveInventoryRecord(.Cells("Stock").Tag, "Code")
                                drRow("StockCode") = strRetrieveData
                                drRow("StockDesc") = IsDBStrNull(.Cells("Stock").Value)
                                drRow("Fin_Entity_Main_Code") = .Cells("Entity").Tag
                                drRow("DealingEntity") = IsDBStrNull(.Cells("Entity").Value)
                                drRow("Quantity") = IsDBNumberNull(.Cells("Quantity").Value)
                                drRow("Price") = gf_NumBoxFormatNumber(IsDBNumberNull(.Cells("Price").Value))
                                drRow("Value") = IsDBNumberNull(.Cells("Value").Value)
                                drRow("ManualValue") = CBool(.Cells("ManualValue").Value)
                                drRow("Currency") = IsDBStrNull(.Cells("EntityCurrency").Value)
                                drRow("Rate") = gf_NumBoxFormatNumber(IsDBNumberNull(.Cells("Rate").Value))
                                drRow("ManualRate") = CBool(.Cells("ManualRate").Value)
                                drRow("LocalValue") = IsDBNumberNull(.Cells("LocalValue").Value)
                                dtblExportExcel.Rows.Add(drRow)
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_InitializeCommonExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the column named sRetrieveColumnName from the group's stock record with the given
    ''' key. It returns an empty string when the record is missing or the query fails.
    ''' </summary>
    Private Function gf_RetrieveInventoryRecord(ByRef sFinAdvStockCode As String, ByRef sRetrieveColumnName As String) As String
        Try
            Dim dtsetRowID As DataSet
            Dim strQuery As String

            gf_RetrieveInventoryRecord = ""

            strQuery = "SELECT * FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)" & _
                       " WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Adv_StockCode = '" & sFinAdvStockCode & "'"
            dtsetRowID = clsConnection.gf_ExecuteDataset(strQuery)
            With dtsetRowID
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveInventoryRecord = .Rows(0).Item(sRetrieveColumnName)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveInventoryRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Renders the prepared export tables to sExportPath\sExportFileName.xls through the embedded
    ''' report, then opens the file with Excel automation to adjust it. gf_BuildDatatable and
    ''' gf_InitializeExcel must have filled the tables first. The Excel process is closed by
    ''' gf_KillExcelProcess on both the success and the error path.
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef sExportPath As String, _
                                      ByRef sExportFileName As String) As Boolean
        Dim excelApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim excelWb As Microsoft.Office.Interop.Excel.Workbook
        Dim sEmbeddedRptName, sDBDataset, sReportCaption, sErrMsg As String
        Dim rpViewer As ReportViewer
        Dim eWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim excelsheet1, excelsheet2, excelsheet3 As Microsoft.Office.Interop.Excel.Worksheet
        Dim strPeriod As String

        Try
            strPeriod = ""
            rpViewer = New ReportViewer

            sEmbeddedRptName = "AdvInterco_Stock_Trans_Report.rdlc"
            sDBDataset = "DS_Temp_Rpt_QuanliyingSummary"
            ' The caption is a resource text followed by the selected period's end date in day,
            ' short month name and year form.
            sReportCaption = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMM yyyy")

            If gf_ExecuteExcel(rpViewer, lDSExport, sReportCaption, sDBDataset, _
                                    sEmbeddedRptName, sExportFileName, cboEntity.Text, strPeriod, sExportPath) = False Then
                ' A render failure or a DataSet without tables becomes an IOException, so the
                ' handler below reports it.
                Throw New IO.IOException("The Excel file could not be written to " & sExportPath)
            End If
            ' Opens the file just written, using the same path and name that gf_ExecuteExcel
            ' built.
            excelWb = excelApp.Workbooks.Open(sExportPath & "\" & sExportFileName & ".xls")
            ' Relies on the rendered workbook having sheets named Sheet1, Sheet2 and Sheet3. A
            ' missing name throws and ends in the handler below.
            excelsheet1 = excelWb.Sheets("Sheet1")
            excelsheet1.Name = "Selling"
            excelsheet2 = excelWb.Sheets("Sheet2")
            ' The first row is removed from the second and third sheets only; the first sheet
            ' keeps its top row.
            excelsheet2.Range("A1", "A1").EntireRow.Delete()
            excelsheet2.Name = "Purchase"

            excelsheet3 = excelWb.Sheets("Sheet3")
            excelsheet3.Range("A1", "A1").EntireRow.Delete()
            excelsheet3.Name = "UnrealisedProfit"

            ' Each sheet is activated because gridlines and freeze panes apply to the active
            ' window. The A1:E3 title area is unmerged and its first three rows in column A stop
            ' wrapping. Selecting A5 before setting FreezePanes keeps rows 1 to 4 fixed while
            ' scrolling.
            For Each eWs In excelWb.Worksheets
                With eWs
                    .Activate()
                    excelApp.ActiveWindow.DisplayGridlines = True
                    .Range("A1", "E3").UnMerge()
                    .Cells(1, 1).WrapText = False
                    .Cells(2, 1).WrapText = False
                    .Cells(3, 1).WrapText = False
                    .Range("A5").Select()
                    excelApp.ActiveWindow.FreezePanes = True
                End With
            Next eWs
            ' The selling sheet is left active, so the saved workbook opens on it.
            excelsheet1.Activate()
            excelWb.Save()
            clsExtended.gf_KillExcelProcess(excelApp, excelWb)
            ' The success message is shown only after the workbook has been saved and the Excel
            ' process closed.
            gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
        Catch ex As Exception
            sErrMsg = ex.Message

            ' A file-in-use message is replaced with a shorter one telling the user the workbook
            ' is already open.
            If sErrMsg.Contains("The process cannot access the file") And _
                sErrMsg.Contains("because it is being used by another process") Then

                sErrMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            ' Alerts are turned off so closing Excel on the error path does not stop on a save
            ' prompt.
            excelApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(excelApp, excelWb)
        End Try
    End Function

    ''' <summary>
    ''' Renders the named embedded report and writes the Excel bytes to strLocation\stringName.xls,
    ''' overwriting any existing file. Every table of inDataset becomes a data source named after
    ''' that table. It returns False when inDataset has no tables or the write fails. The report has
    ''' to declare ReportName and CompanyName parameters.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef RptViewer As ReportViewer, ByVal inDataset As DataSet, _
                                    ByRef sReportName As String, _
                                    ByRef sDatasetSource As String, _
                                    ByRef sEmbeddedReportName As String, _
                                    ByRef stringName As String, _
                                    Optional ByVal sCompanyName As String = "", _
                                    Optional ByVal sPeriod As String = "", _
                                    Optional ByVal strLocation As String = "") As Boolean

        Dim PortableBytes() As Byte
        Dim encoding As String = ""
        Dim fileNameExtension As String = ""
        Dim visitFileStream As IO.FileStream
        Dim strMimeType As String = ""
        Dim streams() As String = Nothing
        Dim warnings() As Warning = Nothing
        Dim strFullPath As String = strLocation & "\" & stringName & ".xls"
        Dim parameters(1) As ReportParameter

        RptViewer.Reset()
        ' The resource name is "ValsaNo." plus the report file name, e.g.
        ' "ValsaNo.AdvInterco_Stock_Trans_Report.rdlc".
        RptViewer.LocalReport.ReportEmbeddedResource = "ValsaNo." & sEmbeddedReportName
        RptViewer.Name = sReportName

        ' With the three export tables this adds data sources Export, Export2 and Export3.
        If inDataset.Tables.Count > 0 Then
            For i As Integer = 0 To inDataset.Tables.Count - 1
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(inDataset.Tables(i).TableName, inDataset.Tables(i)))
            Next
        Else
            gf_ExecuteExcel = False : Exit Function
        End If

        parameters(0) = New Microsoft.Reporting.WinForms.ReportParameter("ReportName", sReportName)
        parameters(1) = New Microsoft.Reporting.WinForms.ReportParameter("CompanyName", sCompanyName)

        ' Both parameters are set together before rendering. A parameter the report does not
        ' declare makes this call throw.
        RptViewer.LocalReport.SetParameters(New ReportParameter() {parameters(0), parameters(1)})
        RptViewer.Refresh()

        ' The report is rendered in memory into a byte array, using the "Excel" format name.
        PortableBytes = RptViewer.LocalReport.Render("Excel", Nothing, strMimeType, encoding, fileNameExtension, streams, warnings)
        ' FileMode.Create truncates an existing file. If the file is open elsewhere, this line
        ' throws outside the inner Try, and gf_ExportToExcel's handler recognises the file-in-use
        ' message.
        visitFileStream = New IO.FileStream(strFullPath, IO.FileMode.Create)
        Try
            visitFileStream.Write(PortableBytes, 0, PortableBytes.Length)
            gf_ExecuteExcel = True
        Catch ex As Exception
            gf_ExecuteExcel = False : Exit Function
        Finally
            ' The Finally block always flushes and disposes the stream and also disposes the
            ' viewer, so a viewer passed in cannot be used again afterwards.
            visitFileStream.Flush()
            visitFileStream.Dispose()
            RptViewer.Dispose()
        End Try
    End Function
#End Region

#Region "UserPrivilege"
    ''' <summary>
    ''' Asks clsData whether the user's group may save (blnIsSave True) or delete on the
    ''' AdvInterCoTrans form and returns that answer. An exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                Return clsData.gf_ValidateAllowSaveForm("AdvInterCoTrans", clsData.UserGroupId)
            Else
                Return clsData.gf_ValidateAllowDeleteForm("AdvInterCoTrans", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Returns clsData's answer on whether the user's group may run the batch process of the
    ''' AdvInterCoTrans form. An exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            Return clsData.gf_ValidateAllowProcessForm("AdvInterCoTrans", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region
End Class
