' Loads the statement-of-changes-in-equity entries for the current group and fiscal year into a
' summary grid and prepares the lookups used to enter them. The overloaded gf_IntializeForm does
' all the work: it runs one joined query, binds the result to the summary grid, hides the key
' columns, sizes the visible ones and filters the rows to the current period. It then sets up the
' period, group, entity and main-category lookups and passes the five entry grids to the
' five-argument gf_IntializeForm overload. Shared values (group id, current year and period, year
' type) come from clsData.
Imports System.Windows.Forms
Imports FMergeBusiness

Partial Public Class clsTrxSOCIEEntry
    Inherits clsData

    Private pclsCashFlowStatement As New clsCashFlowStatement
    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the form is initialised, then shown in
    ''' lblPeriod.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean
        '----------------------------
        'Overrides for deleting record
        '----------------------------

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        '-----------------------------
        'Overrides for Loading Form
        '-----------------------------
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        '----------------------------------------
        'Overrides for retrieving existing record
        '----------------------------------------
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        '-------------------------------
        'Overrides for saving new record
        '-------------------------------
    End Function

    Public Overrides Function gf_Validate() As Boolean
        '------------------------
        'Overrides form validation
        '------------------------
    End Function

    ''' <summary>
    ''' The controls are passed ByRef but only configured, never replaced, so the caller's
    ''' references are unchanged.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboMainCat As DrateTix.FMerge_LookUp, ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvTransferTop As DrateTix.FMerge_DataGridViewEntry, ByRef dgvTransferBottom As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        '--------------------------
        'Intialize Forms
        '--------------------------
        Try
            Dim pclsDataSet As New DataSet
            Dim pSQL As String
            Dim dtTable As DataTable
            pgTransactionYearType = clsData.TransactionYearType

            ' ISNULL returns 0 for missing group and entity codes and '-' for their names, so
            ' entries without a group or entity still appear. The nested LEFT JOIN first pairs
            ' details (F) with main entity (G), then attaches that pair to A on SubGroupCode,
            ' which gives the group's description. The INNER JOINs drop entries lacking a
            ' sub-category, main category, period or year. Doubling single quotes keeps a quote in
            ' GroupId or CurrentYear from ending the SQL literal.
            pSQL = "SELECT A.Fin_SOCIE_Code, A.Fin_Period_Code, FiscalPeriod, ISNULL(A.SubGroupCode,0) AS SubGroupCode, " & _
                   "       ISNULL(A.EntityCode,0) AS EntityCode, A.Fin_SOCIE_SubCategoryCode, ISNULL(F.Description,'-') AS GroupName, " & _
                   "       ISNULL(H.Description,'-') AS EntityName, C.Description AS MainCatDesc, B.Description AS SubCatDesc, " & _
                   "       B.Fin_SOCIE_MainCategoryCode FROM Trx_SOCIE_Main A WITH (NOLOCK) INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                   "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                   "     INNER JOIN M_Year E WITH (NOLOCK) ON E.Fin_Year_Code = D.Fin_Year_Code " & _
                   "     LEFT JOIN M_Entity_Details F WITH (NOLOCK) LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON " & _
                   "     F.Fin_Entity_Main_Code = G.Fin_Entity_Main_Code ON A.SubGroupCode = G.Fin_Entity_Main_Code " & _
                   "     LEFT JOIN M_Entity_Main H WITH (NOLOCK) ON A.EntityCode = H.Fin_Entity_Main_Code" & _
                   " WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND FiscalYear = '" & Replace(clsData.CurrentYear, "'", "''") & "'" & _
                   " ORDER BY CAST(FiscalPeriod AS INT), A.SubGroupCode, A.EntityCode, C.Description, B.Description"

            pclsDataSet = clsConnection.gf_ExecuteDataset(pSQL)

            With dgvSummary.dgvData
                ' Paired with ResumeLayout in the Finally block, so layout resumes even when a
                ' later step throws.
                .SuspendLayout()
                ' Autosizing is turned off so the explicit column widths set below are kept.
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                .DataSource = pclsDataSet.Tables(0)

                .Refresh()

                ' These names must match the query's aliases; an unknown name leaves Columns(...)
                ' as Nothing, and the resulting exception goes to the Catch block.
                .Columns("Fin_SOCIE_Code").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_SOCIE_SubCategoryCode").Visible = False
                .Columns("Fin_SOCIE_MainCategoryCode").Visible = False

                .Columns("FiscalPeriod").HeaderText = "Period"
                ' Width is header length times a factor, e.g. "Period" is 6 × 5 = 30 pixels,
                ' "Group" is 5 × 15 = 75 and "Sub Category" is 12 × 20 = 240.
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 5
                .Columns("GroupName").HeaderText = "Group"
                .Columns("GroupName").Width = Len(.Columns("GroupName").HeaderText) * 15
                .Columns("EntityName").HeaderText = "Entity"
                .Columns("EntityName").Width = Len(.Columns("EntityName").HeaderText) * 15
                .Columns("MainCatDesc").HeaderText = "Main Category"
                .Columns("MainCatDesc").Width = Len(.Columns("MainCatDesc").HeaderText) * 10
                .Columns("SubCatDesc").HeaderText = "Sub Category"
                .Columns("SubCatDesc").Width = Len(.Columns("SubCatDesc").HeaderText) * 20
            End With

            dgvSummary.chkFilterBy.Checked = True
            dtTable = dgvSummary.dgvData.DataSource
            ' The filter is a DataView expression built from CurrentPeriod, e.g. "FiscalPeriod =
            ' 3". It hides rows without removing them from the table, and the checked filter box
            ' shows that filtering is on.
            dtTable.DefaultView.RowFilter = "FiscalPeriod = " & clsData.CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtTable

            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionYearType

            ' Lists only the entities in the current group that are flagged as groups, showing
            ' their detail descriptions.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' Unlike cboGroup, this lists every entity of the current group, whether or not it is
            ' flagged as a group.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & Replace(CStr(clsData.GroupId), "'", "''") & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            ' Limits main categories to the current group and orders them by Code. The category
            ' type is fetched along with them.
            With cboMainCat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_SOCIE_MainCategoryCode, Code, Description, Fin_SOCIE_CategoryType FROM M_SOCIE_MainCategory WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' The summary grid and lookups are prepared before the entry grids are handed to the
            ' five-argument overload.
            gf_IntializeForm(dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom)

        Catch ex As Exception
            ' Any failure is passed to the shared error handler. The function never assigns a
            ' value, so it returns the default False.
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            dgvSummary.dgvData.ResumeLayout()
        End Try
    End Function

End Class
