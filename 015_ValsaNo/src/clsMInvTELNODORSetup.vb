' Prepares an intercompany setup screen for the logged-in group. It resolves the group's current
' fiscal period code and year code, then uses them in three ways: to limit a summary grid of
' setups, to select the current entries in the period and year lookups, and to set the queries on
' every lookup control. The period code must be resolved first, because the summary query, the
' year-code lookup and both ReturnID calls all read the shared fields it sets. The six year-filter
' lookups share one configuration helper, and the grids and tables are handed on to another
' gf_IntializeForm overload.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Partial Public Class clsMInvTELNODORSetup
    Inherits FMergeBusiness.clsData

    ' The grids gf_DGVCompute is told about, numbered as the screen passes them.
    Enum enumDGVType
        ''' <summary>
        ''' These numbers are fixed integers, so reordering or inserting members changes the value
        ''' each grid is identified by.
        ''' </summary>
        Tranx = 0
        Sales = 1
        Cost = 2
        UnrealizedProfit = 3
        DTA = 4
        Disposal = 5
    End Enum

#Region "Store form variable"

    ''' <summary>
    ''' Copied from clsData.TransactionYearType at the start of initialization and not read anywhere
    ''' else in this class.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Holds "0" until the period lookup finds a row, and it keeps its last value between calls
    ''' because it is a field.
    ''' </summary>
    Public sFinCurrentPeriodCode As String = "0"
    Public sFinCurrentYearCode As String = "0"
    ''' <summary>
    ''' Used only to turn the resolved period code into its fiscal year code.
    ''' </summary>
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode

#End Region

#Region "Constructor & Destructor"

#End Region

#Region "Core function override"

    ''' <summary>
    ''' These overrides have empty bodies, so each returns its type's default (False or Nothing),
    ''' and the screen's setup runs through the overload below.
    ''' </summary>
    Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Overrides Function gf_IntializeForm() As Boolean

    End Function

    Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Overrides Function gf_SaveRecord() As Boolean

    End Function

    Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Class specific function"

    ''' <summary>
    ''' Runs the steps in order: resolve the period code, resolve the year code, load the summary
    ''' grid, configure the lookups and select current values, hand off to the grid overload, then
    ''' configure the entity lookups. Any exception stops the remaining steps and goes to the shared
    ''' error handler.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext,
                              ByRef dgvTranx As DrateTix.FMerge_DataGridViewEntry, ByRef dgvSales As DrateTix.FMerge_DataGridViewEntry,
                              ByRef dgvCost As DrateTix.FMerge_DataGridViewEntry, ByRef dgvUnrealProf As DrateTix.FMerge_DataGridViewEntry,
                              ByRef dgvDTA As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp,
                              ByRef cboSellingEntity As DrateTix.FMerge_LookUp, ByRef cboBuyingEntity As DrateTix.FMerge_LookUp,
                              ByRef cboTranxYearFilter As DrateTix.FMerge_LookUp, ByRef cboSalesYearFilter As DrateTix.FMerge_LookUp,
                              ByRef cboCostYearFilter As DrateTix.FMerge_LookUp, ByRef cboUnrealProfYearFilter As DrateTix.FMerge_LookUp,
                              ByRef cboDTAYearFilter As DrateTix.FMerge_LookUp,
                              ByRef dtblTranx As DataTable, ByRef dtblSales As DataTable, ByRef dtblCosts As DataTable, ByRef dtblUnrealProf As DataTable, ByRef dtblDTA As DataTable,
                              ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboYear As DrateTix.FMerge_LookUp,
                              ByRef cboLinkSetup As DrateTix.FMerge_LookUp, ByRef sFormName As String,
                              ByRef dgvDisp As DrateTix.FMerge_DataGridViewEntry, ByRef cboDispYearFilter As DrateTix.FMerge_LookUp,
                              ByRef dtblDisp As DataTable) As Boolean

        Try
            Dim dtsSummary As DataSet
            Dim sSql As String
            ' Although named like an integer, this is a string that is concatenated unquoted into
            ' SQL as 0 or 1.
            Dim iAssociateType As String = "0"
            Dim dtblPeriodCode As DataTable

            pgTransactionYearType = clsData.TransactionYearType

            'extract curent period code
            sSql = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                   "     A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                   "AND FiscalPeriod = '" & clsData.CurrentPeriod & "' AND " & _
                   "      FiscalYear = '" & clsData.CurrentYear & "'"
            With clsConnection.gf_ExecuteDataset(sSql)

                ' Guards against an empty result, so a missing period row leaves
                ' sFinCurrentPeriodCode unchanged instead of raising an error.
                If .Tables.Count > 0 Then
                    dtblPeriodCode = .Tables(0)

                    If dtblPeriodCode.Rows.Count > 0 Then
                        ' Only the first row is used, even if the group, period and year match
                        ' more than one row.
                        sFinCurrentPeriodCode = CStr(dtblPeriodCode.Rows(0).Item("Fin_Period_Code"))
                    End If

                    dtblPeriodCode = Nothing

                End If

            End With

            ' The year is derived from the period code rather than from clsData.CurrentYear, so
            ' the two codes always describe the same period.
            sFinCurrentYearCode = pclsCommonUseCode.gf_GetFinYearCode(sFinCurrentPeriodCode)

            ' Any form name other than "M_InvTELNODORSetup_Main" is treated as the associate variant,
            ' so IsAssociate becomes 1 in both the summary query and the link-setup lookup.
            If sFormName = "M_InvTELNODORSetup_Main" Then
                iAssociateType = "0"
            Else
                iAssociateType = "1"
            End If
            'define the query command

            sSql = "SELECT Fin_InvTELNODORSetupCode, A.GroupCode, Code, A.Description, SellingEntityCode," & _
                   "       B.Description AS SellingEntity, BuyingEntityCode, C.Description AS BuyingEntity," & _
                   "       CASE WHEN ISNULL(Fin_LinkInvTELNODORSetupCode,0) = 0 THEN 'Master' ELSE 'Linked' END AS LinkSetupTypeDesc," & _
                   "       CASE WHEN ISNULL(CompletedProj,0) = 0 THEN 'No' ELSE 'Yes' END AS CompletedProj," & _
                   "       FiscalYear, FiscalPeriod FROM M_InvTELNODORSetup_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                   "     B.Group_Code = A.GroupCode AND B.Fin_Entity_Main_Code = SellingEntityCode " & _
                   "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON C.Group_Code = A.GroupCode AND C.Fin_Entity_Main_Code = BuyingEntityCode " & _
                   "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                   "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code" & _
                   " WHERE A.GroupCode = '" & clsData.GroupId & "' AND D.Fin_Period_Code <= '" & sFinCurrentPeriodCode & "' AND " & _
                   "      IsAssociate = " & iAssociateType & " ORDER BY Code"

            'retrieve the data
            dtsSummary = clsConnection.gf_ExecuteDataset(sSql)
            With dgvSummary.dgvData
                ' Binds to the first result table and then addresses columns by the query's
                ' aliases, so renaming an alias in the SQL means changing these lines too.
                .DataSource = dtsSummary.Tables(0)
                .Refresh()
                ' The key and code columns are hidden but stay in the bound table, so they can
                ' still be read from the selected row.
                .Columns("Fin_InvTELNODORSetupCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("BuyingEntityCode").Visible = False
                .Columns("SellingEntityCode").Visible = False
                .Columns("Code").HeaderText = "Code"
                ' Width is the header length times a factor; for example, "Code" is 4 characters ×
                ' 20 = 80 and "Description" is 11 × 11 = 121.
                .Columns("Code").Width = CType(Len(.Columns("Code").HeaderText) * 20, Integer)
                .Columns("Description").HeaderText = "Description"
                .Columns("Description").Width = CType(Len(.Columns("Description").HeaderText) * 11, Integer)
                .Columns("SellingEntity").HeaderText = "Selling Entity"
                .Columns("SellingEntity").Width = CType(Len(.Columns("SellingEntity").HeaderText) * 11, Integer)
                .Columns("BuyingEntity").HeaderText = "Buying Entity"
                .Columns("BuyingEntity").Width = CType(Len(.Columns("BuyingEntity").HeaderText) * 11, Integer)
                ' 'Master' means the link code is null or 0, and 'Linked' means anything else;
                ' "Trans Type" is 10 × 7 = 70 wide.
                .Columns("LinkSetupTypeDesc").HeaderText = "Trans Type"
                .Columns("LinkSetupTypeDesc").Width = CType(Len(.Columns("LinkSetupTypeDesc").HeaderText) * 7, Integer)
                .Columns("CompletedProj").HeaderText = "Completed"
                .Columns("CompletedProj").Width = CType(Len(.Columns("CompletedProj").HeaderText) * 6, Integer)
                ' Short factors keep the year and period columns narrow: "Financial Year" is 14 ×
                ' 6 = 84.
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = CType(Len(.Columns("FiscalYear").HeaderText) * 6, Integer)
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = CType(Len(.Columns("FiscalPeriod").HeaderText) * 6, Integer)

            End With

            'combo box list with group period code
            With cboPeriod
                ' Each lookup is given a connection, a base query, a group filter, an order and
                ' the column named as its return value; StartDate ordering lists periods
                ' chronologically.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalPeriod"
            End With

            'combo box list with group year code
            With cboYear
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
            End With

            ' All six year filters get the same group year list through one helper, so changing
            ' the helper changes every filter.
            Call gf_IntializeFilterYr(cboTranxYearFilter)
            Call gf_IntializeFilterYr(cboSalesYearFilter)
            Call gf_IntializeFilterYr(cboCostYearFilter)
            Call gf_IntializeFilterYr(cboUnrealProfYearFilter)
            Call gf_IntializeFilterYr(cboDTAYearFilter)
            Call gf_IntializeFilterYr(cboDispYearFilter)

            'display to the latest period code
            With cboPeriod
                ' This must run after the lookup's query is set and after sFinCurrentPeriodCode is
                ' resolved; it selects the entry whose Fin_Period_Code matches.
                .ReturnID(sFinCurrentPeriodCode, "Fin_Period_Code")
            End With

            'display to the current year code
            With cboYear
                ' If no period row was found, the year code came from a period code of "0", so the
                ' selection depends on what the helper returns for that code.
                .ReturnID(sFinCurrentYearCode, "Fin_Year_Code")
            End With

            ' The period lookup is passed first together with every entry grid, its table and its
            ' year filter, including disposal.
            Call gf_IntializeForm(cboPeriod, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, dtblTranx,
                                  dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboTranxYearFilter,
                                  cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter,
                                  cboDTAYearFilter, dgvDisp, dtblDisp, cboDispYearFilter)
            ' The same overload name takes just one lookup, and it is called separately for the
            ' selling entity and the buying entity.
            Call gf_IntializeForm(cboSellingEntity)
            Call gf_IntializeForm(cboBuyingEntity)

            'combo box list with investing co
            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' IsGroup='True' restricts the investing-company list to entities flagged as group
                ' entities within this group.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            'combo box list with the link setup of investing co
            With cboLinkSetup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_InvTELNODORSetupCode, Code, Description FROM M_InvTELNODORSetup_Main WITH (NOLOCK)"
                ' Only master setups (Fin_LinkInvTELNODORSetupCode = 0) of the same associate type are
                ' offered, so a setup can only be linked to a master.
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_LinkInvTELNODORSetupCode = 0 AND IsAssociate = " & iAssociateType
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Reports the exception through the shared handler with True.
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Adds StartDate to the selected columns so the list can be ordered chronologically. Any
    ''' exception here is caught and dropped, so one failing filter does not stop the others from
    ''' being set.
    ''' </summary>
    Private Function gf_IntializeFilterYr(ByRef cboYearFilter As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboYearFilter
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
            End With
        Catch ex As Exception
        End Try
    End Function

#End Region

End Class
