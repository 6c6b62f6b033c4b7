' Sets up the cash flow statement form in one call. It loads the current fiscal year's cash flow
' entries into the summary grid and filters them to the current period. It then points each lookup
' control at its query and rebuilds the columns of the four entry grids from scratch. Every query
' is scoped by gCompanyCode, and the summary query is also scoped by gCurrentYear. The method
' returns True on success; any exception goes to the shared error handler and returns False, and
' the summary grid's layout is resumed on both paths.
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data
Imports FMergeSecurity.clsSecurity
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry

Partial Public Class clsCashFlowStatement
    Inherits clsData

    ''' <summary>
    ''' The ByRef controls are configured in place and never reassigned.
    ''' gTransactionCashFlowYearType, gCompanyCode, gCurrentYear and gCurrentPeriod must already
    ''' hold their values before this is called.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboPeriod As FMerge_LookUp, _
        ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
        ByRef cboMainCat As FMerge_LookUp, _
        ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, _
        ByRef dgvTransferInOut As FMerge_DataGridViewEntry, _
        ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, _
        ByRef cboCashFlowHeader As FMerge_LookUp, _
        ByRef lblPeriod As Label, _
        ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry) As Boolean

        Try
            ' Captures the global year type into the class field, which is then shown in lblPeriod
            ' further down.
            pgTransactionCashFlowYearType = gTransactionCashFlowYearType

            ' Group and entity names come through LEFT JOINs, so entries with no subgroup or
            ' entity still appear, with ISNULL giving them code 0 and name '-'. The nested LEFT
            ' JOIN F/G reaches the subgroup's name through M_Entity_Main. FiscalPeriod is cast to
            ' INT for sorting, so period 10 follows 9 rather than 1.
            Dim StrSql As String = "SELECT B.Fin_CashFlowCode, B.Fin_Period_Code, FiscalPeriod, B.GroupCode, ISNULL(B.SubGroup_Code,0) AS SubGroup_Code," & _
            "        ISNULL(B.Entity_Code,0) AS Entity_Code, B.Fin_SubCategoryCode, ISNULL(F.Description,'-') AS Group_Name," & _
            "        ISNULL(H.Description,'-') AS Entity_Name, C.Description AS MainCatDesc, A.Description AS SubCat_Desc," & _
            "        A.Fin_MainCategoryCode " & _
            "FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN Trx_CashFlow_Main B WITH (NOLOCK) ON " & _
            "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
            "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON A.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
            "     INNER JOIN M_Period D WITH (NOLOCK) ON B.Fin_Period_Code = D.Fin_Period_Code " & _
            "     INNER JOIN M_Year E WITH (NOLOCK) ON E.Fin_Year_Code=D.Fin_Year_Code " & _
            "     LEFT JOIN M_Entity_Details F WITH (NOLOCK) LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON " & _
            "     F.Fin_Entity_Main_Code = G.Fin_Entity_Main_Code ON B.SubGroup_Code = G.Fin_Entity_Main_Code " & _
            "     LEFT JOIN M_Entity_Main AS H WITH (NOLOCK) ON B.Entity_Code = H.Fin_Entity_Main_Code WHERE B.GroupCode='" & gCompanyCode & "' " & _
            "AND C.GroupCode='" & gCompanyCode & "' AND " & _
            "      A.GroupCode='" & gCompanyCode & "' AND FiscalYear='" & gCurrentYear & "' " & _
            "ORDER BY CAST(FiscalPeriod AS INT), B.SubGroup_Code, B.Entity_Code, C.Description, " & _
            "A.Description"
            Dim ds As DataSet = clsConnection.gf_ExecuteDataset(StrSql)
            ' Paired with ResumeLayout in both the success path and the Catch block.
            dgvSummary.dgvData.SuspendLayout()
            With dgvSummary.dgvData
                ' Autosizing is switched off so the explicit column widths set below are kept.
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .DataSource = ds.Tables(0)
                .Refresh()
                ' Key columns stay in the bound table but are hidden from the user.
                .Columns("Fin_CashFlowCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroup_Code").Visible = False
                .Columns("Entity_Code").Visible = False
                .Columns("Fin_SubCategoryCode").Visible = False
                .Columns("Fin_MainCategoryCode").Visible = False

                .Columns("FiscalPeriod").HeaderText = "Period"
                ' Widths are header length times a factor. For example, "Period" is 6 characters
                ' times 5, giving 30 pixels, and "Sub Category" is 12 times 20, giving 240 pixels.
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 5
                .Columns("Group_Name").HeaderText = "Group"
                .Columns("Group_Name").Width = Len(.Columns("Group_Name").HeaderText) * 15
                .Columns("Entity_Name").HeaderText = "Entity"
                .Columns("Entity_Name").Width = Len(.Columns("Entity_Name").HeaderText) * 15
                .Columns("MainCatDesc").HeaderText = "Main Category"
                .Columns("MainCatDesc").Width = Len(.Columns("MainCatDesc").HeaderText) * 10
                .Columns("SubCat_Desc").HeaderText = "Sub Category"
                .Columns("SubCat_Desc").Width = Len(.Columns("SubCat_Desc").HeaderText) * 20
            End With
            ' The filter checkbox is ticked to match the period filter applied just below.
            dgvSummary.chkFilterBy.Checked = True
            Dim dt As DataTable = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The filter goes on the table's DefaultView, so the rows stay in the table but only
            ' the current period is shown. gCurrentPeriod is appended unquoted, so a value of 3
            ' produces "FiscalPeriod = 3".
            dt.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            ' Rebinds the same table so the grid picks up the filtered view.
            dgvSummary.dgvData.DataSource = dt
            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionCashFlowYearType

            ' Each lookup gets its connection, base query, WHERE clause, ORDER BY and returned
            ' column as separate properties. The group lookup lists only entities flagged IsGroup,
            ' joined to their detail descriptions.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                "FROM M_Entity_Main WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            With cboMainCat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                ' Main categories are restricted to the codes 2, 3, 4 and 5 within the company.
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND MainCategoryCode IN (2,3,4,5)"
                .ReturnValue = "Description"
            End With
            With cboCashFlowHeader
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_HeaderCode,HeaderCode,Description From M_CashFlow_Header WITH (NOLOCK)"
                ' The header lookup has no WHERE clause, so it is not scoped by company.
                .WhereClause = ""
                .ReturnValue = "Description"
                .ReturnID("2", "Fin_HeaderCode")
            End With
            ' The header lookup is configured but left disabled.
            cboCashFlowHeader.Enabled = False


            With dgvCashFlowMovement
                ' Rows are cleared and then columns, so repeated calls rebuild the grid instead of
                ' stacking duplicate columns.
                If .RowCount > 0 Then .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New LookupColumn)
                .Columns(0).HeaderText = "Header"
                ' Tag carries a key field name alongside each column's header text.
                .Columns(0).Tag = "Fin_HeaderCode"
                ' "Header" is 6 characters times 28, giving 168 pixels; "Transaction Description"
                ' is 23 characters times 22, giving 506 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 28
                .Columns.Insert(1, New LookupColumn)
                .Columns(1).HeaderText = "Transaction Description"
                .Columns(1).Tag = "Fin_TransactionHeaderCode"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 22
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Cash Inflow/(Outflow)"
                ' "Cash Inflow/(Outflow)" is 21 characters times 8, giving 168 pixels for the
                ' amount column.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 8

            End With

            With dgvTransferInOut
                If .RowCount > 0 Then .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(dgvTransferInOut.Columns(0).HeaderText) * 10
                .Columns.Insert(1, New LookupColumn)
                .Columns(1).HeaderText = "Description"
                ' Both lookup columns in this grid carry the same Fin_COA_Code tag, as they do in
                ' the non-cash income grid.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(dgvTransferInOut.Columns(1).HeaderText) * 40
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "(Debit)/Credit"
                .Columns(2).Width = Len(dgvTransferInOut.Columns(2).HeaderText) * 13
            End With

            ' A DataGridViewColumn can belong to only one grid, so btnC and btnD are built
            ' separately with identical settings.
            Dim btnC As New DataGridViewButtonColumn
            With btnC
                .HeaderText = "Update"
                .Text = "Update"
                ' Every cell shows the fixed text "Update" instead of a bound value.
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvNonCashIncome
                If .RowCount > 0 Then .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' "Account Code" is 12 characters times 20, giving 240 pixels; the description
                ' column is 11 times 45, giving 495 pixels.
                .Columns(0).Width = Len(dgvNonCashIncome.Columns(0).HeaderText) * 20

                .Columns.Insert(1, New LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(dgvNonCashIncome.Columns(1).HeaderText) * 45

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "(Income)/Expenditure"
                .Columns(2).Width = Len(dgvNonCashIncome.Columns(2).HeaderText) * 9

                ' The button column is appended as the fourth column and given a fixed width
                ' instead of the length formula.
                .Columns.Insert(3, btnC)
                .Columns(3).Width = 80
            End With

            Dim btnD As New DataGridViewButtonColumn
            With btnD
                .HeaderText = "Update"
                .Text = "Update"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvMIAcqDisp
                ' This grid checks the column count before clearing; the other entry grids clear
                ' their columns unconditionally.
                If .Rows.Count > 0 Then .Rows.Clear()
                If .Columns.Count > 0 Then .Columns.Clear()
                .Columns.Insert(0, New LookupColumn)
                .Columns(0).HeaderText = "Code"
                .Columns(0).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(0).Width = Len(dgvMIAcqDisp.Columns(0).HeaderText) * 10
                .Columns.Insert(1, New LookupColumn)
                .Columns(1).HeaderText = "NCI/Acquisition/Disposal Item Description"
                .Columns(1).Tag = "Fin_CashFlow_Extra_Code"
                ' The long header of 41 characters times 13 gives 533 pixels, while "Amount" at 6
                ' times 25 gives 150 pixels.
                .Columns(1).Width = Len(dgvMIAcqDisp.Columns(1).HeaderText) * 13
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Amount"
                .Columns(2).Width = Len(dgvMIAcqDisp.Columns(2).HeaderText) * 25
                .Columns.Insert(3, btnD)
                .Columns(3).Width = 80
            End With

            ' Resumes the layout suspended at the start, after all the summary columns have been
            ' set.
            dgvSummary.dgvData.ResumeLayout()
            Return True
        Catch ex As Exception
            ' Resuming here keeps the summary grid from staying suspended when an error occurs
            ' after SuspendLayout.
            dgvSummary.dgvData.ResumeLayout()
            ' The error is passed to the shared handler with True before False is returned to the
            ' caller.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
