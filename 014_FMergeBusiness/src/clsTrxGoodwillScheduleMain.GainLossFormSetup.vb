' Loads the goodwill disposal gain/loss screen and the remeasurement gain/loss screen. Each public
' method builds its own summary query over Trx_Goodwill_Main for the current group and fiscal
' year. It hands that query and the grid to gf_IntializeForm, then points every account lookup at
' a base query, a WHERE clause and a return column. Lookups used on both screens go through shared
' private helpers, so changing a helper changes both screens. The SQL reads gCompanyCode,
' gCurrentYear, gCurrentPeriod and gCurrentPL at call time, so these globals must be set before
' either entry point runs.
Option Explicit On

Imports DrateTix.FMerge_Control_Lib
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region " Goodwill Disposal Gain Loss "
    ''' <summary>
    ''' Sets up the disposal screen: the summary grid, the type list and ten account lookups. The
    ''' grid query is a UNION ALL of two SELECTs with identical column lists. The first half takes
    ''' only W_PiecemealDisposalGainLoss and the second only the two other disposal types, so no
    ''' goodwill row can come from both halves even though UNION ALL does not remove duplicates.
    ''' </summary>
    Public Function gf_IntializeGainLossForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef cboType As DrateTix.FMerge_LookUp, _
                                          ByRef cboWriteOff As DrateTix.FMerge_LookUp, ByRef cboReserve As DrateTix.FMerge_LookUp, _
                                          ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, ByRef cboPiecemealGoodwill As DrateTix.FMerge_LookUp, _
                                                  ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef cboMI_PL As DrateTix.FMerge_LookUp, _
                                                  ByRef cboPMDispInvestmentSubsi As DrateTix.FMerge_LookUp, ByRef cboRemainRemeasureGainLoss As DrateTix.FMerge_LookUp) As Boolean
        Dim strSQL As String
        Try
            ' Joins period, entity, menu and year so each row carries the menu's ExtraDescription,
            ' the entity name, FiscalPeriod and FiscalYear. The query filters on both A.GroupCode
            ' and the unqualified Group_Code, which M_Entity_Main carries as used in
            ' gf_InitializeInvComp. The aliases must stay exactly as written, because
            ' gf_IntializeForm finds columns by these names.
            strSQL = "SELECT DISTINCT A.Fin_GoodwillCode, ExtraDescription AS Description, Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, " & _
            "                ShareholdingPercent, Cost, A.Fin_Period_Code, FiscalPeriod, Remark, AggregateCode FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
              "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code " & _
              "     INNER JOIN M_Menu D WITH (NOLOCK) ON D.Code=A.Fin_GoodwillType " & _
              "     INNER JOIN M_Year E WITH (NOLOCK) ON E.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = " & _
              " '" & gCompanyCode & "' AND Group_Code= '" & gCompanyCode & "' AND   " & _
              "    A.Fin_GoodwillType IN ('W_PiecemealDisposalGainLoss') AND FiscalYear = '" & gCurrentYear & _
              "' UNION ALL SELECT DISTINCT A.Fin_GoodwillCode, ExtraDescription AS Description, Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, " & _
              "                ShareholdingPercent, Cost, A.Fin_Period_Code, FiscalPeriod, Remark, AggregateCode FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
              "     INNER JOIN M_Entity_Main C WITh (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code " & _
              "     INNER JOIN M_Menu D WITH (NOLOCK) ON D.Code=A.Fin_GoodwillType " & _
              "     INNER JOIN M_Year E WITH (NOLOCK) ON E.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = " & _
              "'" & gCompanyCode & "' AND Group_Code= '" & gCompanyCode & "' AND  " & _
              "     A.Fin_GoodwillType IN ('W_DisposalGainLoss', 'W_DisposalGainLoss_SubsiToAss') AND " & _
              "      FiscalYear = '" & gCurrentYear & "'"


            ' The grid is filled first, before any lookup is configured.
            Call gf_IntializeForm(dgvSummary, strSQL)
            Call gf_IninitializeEntity(cboEntity)
            ' The type list offers only the three disposal menu codes. The LEFT JOIN keeps menu
            ' rows that have no matching system parameter, and ISNULL turns their missing
            ' ParameterType into the literal text 'NULL'. ExtraDescription is the value the grid
            ' shows under the Description alias.
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT Code, ExtraDescription, ISNULL(ParameterType,'NULL') AS ParameterType FROM M_Menu WITH (NOLOCK) LEFT JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                "     ParameterID = Code And M_SystemParameter.Description = ExtraDescription "
                .WhereClause = "WHERE Code IN ('W_DisposalGainLoss','W_PiecemealDisposalGainLoss', 'W_DisposalGainLoss_SubsiToAss')" & vbTab & " "
                .ReturnValue = "ExtraDescription"
            End With
            ' Write-off, reserve, other-goodwill and MI P/L accounts use the same queries as on
            ' the remeasurement screen.
            Call gf_InitializeGainLossAccount(cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)

            ' Piecemeal goodwill accounts come from the ListCOA view, limited to level-one code
            ' 10.
            With cboPiecemealGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN (10)"
                .ReturnValue = "Description"
            End With

            ' Uses the ListCOA query with level-one codes 10, 20 and 25. That is wider than
            ' gf_IntializeCboInvestmentAssociates, which allows only 10 and 20.
            Call gf_InitializeInvestmentLookUp(cboInvestmentAssociates)
            ' Builds the account list by walking level four up to level one of the chart of
            ' accounts. It filters on level-one code '10', the same code the piecemeal goodwill
            ' lookup uses through ListCOA.
            With cboPMDispInvestmentSubsi
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                 "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                 "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                 "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                 "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                 "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '10'"
                .ReturnValue = "Description"
            End With

            ' Shares the level-one 80/90 account list with the fair value and other income
            ' lookups.
            Call gf_Intializecbo8090(cboRemainRemeasureGainLoss)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region " Remeasurement Gain Loss "

    ''' <summary>
    ''' Sets up the remeasurement screen in the same order as the disposal screen. The grid query is
    ''' a single SELECT for the two remeasurement types. The "Oth" lookups get the same queries as
    ''' their unprefixed counterparts, so the two groups list the same accounts.
    ''' </summary>
    Public Function gf_IntializeRemeasurementGainLossForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboType As DrateTix.FMerge_LookUp, _
                                        ByRef cboWriteOff As DrateTix.FMerge_LookUp, ByRef cboReserve As DrateTix.FMerge_LookUp, _
                                        ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, ByRef cboMI_PL As DrateTix.FMerge_LookUp, _
                                        ByRef cboOtherIncome As DrateTix.FMerge_LookUp, ByRef cboAccImpairment As DrateTix.FMerge_LookUp, _
                                        ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, _
                                        ByRef cboFairValueGainLoss As DrateTix.FMerge_LookUp, _
                                        ByRef cboShareOfResult As DrateTix.FMerge_LookUp, _
                                        ByRef cboInvComp As DrateTix.FMerge_LookUp, _
                                        ByRef cboOCIAccCode As DrateTix.FMerge_LookUp, _
                                        ByRef cboInvestmentSubsidiary As DrateTix.FMerge_LookUp, _
                                        ByRef cboShareOfTax As DrateTix.FMerge_LookUp, _
                                        ByRef cboOthOtherIncome As DrateTix.FMerge_LookUp, _
                                        ByRef cboOthInvestmentAssociates As DrateTix.FMerge_LookUp, _
                                        ByRef cboOthInvestmentSubsidiary As DrateTix.FMerge_LookUp) As Boolean
        Dim strSQL As String
        Try
            ' Same column list and joins as the disposal query, so gf_IntializeForm can format
            ' both result sets identically.
            strSQL = "SELECT DISTINCT A.Fin_GoodwillCode, ExtraDescription AS Description, Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, " & _
              "                ShareholdingPercent, Cost, A.Fin_Period_Code, FiscalPeriod, Remark, AggregateCode FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
              "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code " & _
              "     INNER JOIN M_Menu D WITH (NOLOCK) ON D.Code=A.Fin_GoodwillType " & _
              "     INNER JOIN M_Year E WITH (NOLOCK) ON E.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = " & _
              " '" & gCompanyCode & "' AND Group_Code= '" & gCompanyCode & "' AND  " & _
              "     A.Fin_GoodwillType IN ('W_ReMeasurementGainLossPreSubsi', 'W_ReMeasureGainLossOthInvPreSubsi') AND " & _
              "      FiscalYear = '" & gCurrentYear & "' "


            Call gf_IntializeForm(dgvSummary, strSQL)
            Call gf_IninitializeEntity(cboEntity)
            ' Lists only the two remeasurement menu codes. A goodwill type outside this list would
            ' still show in the grid but cannot be picked here.
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT Code, ExtraDescription, ISNULL(ParameterType,'NULL') AS ParameterType FROM M_Menu WITH (NOLOCK) LEFT JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                "     ParameterID = Code And M_SystemParameter.Description = ExtraDescription "
                .WhereClause = "WHERE Code IN ('W_ReMeasurementGainLossPreSubsi','W_ReMeasureGainLossOthInvPreSubsi')"
                .ReturnValue = "ExtraDescription"
            End With
            ' Same four account lookups as the disposal screen.
            Call gf_InitializeGainLossAccount(cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)

            ' Allows accounts whose level code is 10, 20, 50, 52, 53, 55, 56 or 57. That is a
            ' superset of the 52, 53, 55, 57 list used for write-off and reserve. It also removes
            ' the single account whose Fin_COA_Code equals gCurrentPL.
            With cboAccImpairment
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (10, 20, 50, 52, 53, 55, 56, 57) AND " & _
                               "      Fin_COA_Code <> '" & gCurrentPL & "'"
                .ReturnValue = "Description"
            End With

            ' Called twice, once for the main controls and once for the "Oth" controls, so each
            ' trio gets identical queries.
            Call gf_IntializeCommonRemeasurementGainLossControl(cboOtherIncome, cboInvestmentAssociates, cboInvestmentSubsidiary)
            Call gf_IntializeCommonRemeasurementGainLossControl(cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
            Call gf_Intializecbo8090(cboFairValueGainLoss)

            ' Share of result is limited to level-one code '93'.
            With cboShareOfResult
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '93'"
                .ReturnValue = "Description"
            End With

            ' The bounds are quoted. For two-digit codes this still behaves like a numeric range:
            ' 75 is listed, while 59 and 93 are not.
            With cboOCIAccCode
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code BETWEEN '60' AND '90'"
                .ReturnValue = "Description"
            End With

            ' The range 70 to 95 overlaps both the OCI range (70 to 90) and the share-of-result
            ' code 93. Some accounts can therefore appear in all three lookups.
            With cboShareOfTax
                .ConnectionString = clsConnection.strConnection
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code BETWEEN '70' AND '95'"
                .ReturnValue = "Description"
            End With
            ' The investing-company lookup is set last and is the only lookup here that also sets
            ' an OrderBy.
            Call gf_InitializeInvComp(cboInvComp)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Wires one other-income lookup to the level-one 80/90 account list and both investment
    ''' lookups to the ListCOA 10/20/25 list. It takes the controls as parameters so the main and
    ''' "Oth" trios can share one setup.
    ''' </summary>
    Private Function gf_IntializeCommonRemeasurementGainLossControl(ByRef cboOtherIncome As DrateTix.FMerge_LookUp, _
                                                   ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef cboInvestmentSubsidiary As DrateTix.FMerge_LookUp) As Boolean
        Try
            Call gf_Intializecbo8090(cboOtherIncome)
            Call gf_InitializeInvestmentLookUp(cboInvestmentAssociates)
            Call gf_InitializeInvestmentLookUp(cboInvestmentSubsidiary)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region " Common Function "
    ''' <summary>
    ''' Runs the given query and binds the first table of the result to the grid. It hides the key
    ''' and remark columns and renames the visible ones. Each width is the header text length times
    ''' a per-column factor, for example "Transaction Type" is 16 characters × 18 = 288 and "Entity"
    ''' is 6 × 36 = 216. Finally it limits the view to the current period.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef sSQL As String) As Boolean
        Dim dsSummary As DataSet
        Dim dtbSummary As DataTable
        Try
            dsSummary = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' Only Tables(0) is used, so the query must return the summary rows as its first
                ' result set.
                .DataSource = dsSummary.Tables(0)
                Call .Refresh()
                ' Columns are looked up by name, so every alias in the caller's SELECT must match
                ' these strings.
                .Columns("Fin_GoodwillType").Visible = False
                .Columns("Fin_GoodwillCode").Visible = False
                .Columns("Entity_Code").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Remark").Visible = False
                .Columns("Description").HeaderText = "Transaction Type"
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 18
                .Columns("EnDesc").HeaderText = "Entity"
                .Columns("EnDesc").Width = Len(.Columns("EnDesc").HeaderText) * 36
                .Columns("ShareholdingPercent").HeaderText = "% Shareholding"
                ' "% Shareholding" is 14 characters × 7, giving 98.
                .Columns("ShareholdingPercent").Width = Len(.Columns("ShareholdingPercent").HeaderText) * 7
                .Columns("Cost").HeaderText = "Cost of Investment"
                .Columns("Cost").DefaultCellStyle.Format = FinmergeIntegerFormat
                ' "Cost of Investment" is 18 characters × 6, giving 108. The width is computed
                ' after the header rename, so it uses the new text.
                .Columns("Cost").Width = Len(.Columns("Cost").HeaderText) * 6
                .Columns("FiscalPeriod").HeaderText = "Period"
                ' "Period" is 6 characters × 8, giving 48.
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 8

                ' No header text is set for AggregateCode, so the width uses the bound column's
                ' default header, "AggregateCode": 13 characters × 16 = 208.
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 16

                ' Automatic header sizing is turned off first so that the fixed height of 33 takes
                ' effect.
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = 33
            End With

            ' The filter checkbox is checked to match the row filter applied just below.
            dgvSummary.chkFilterBy.Checked = True
            dtbSummary = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The filter is built without quotes, so FiscalPeriod is compared as a number. For
            ' example, gCurrentPeriod 3 gives "FiscalPeriod = 3". The table still holds the whole
            ' fiscal year, so clearing the filter shows every period.
            dtbSummary.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtbSummary
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Gives a lookup the ListCOA accounts with level-one code 80 or 90. Four controls across the
    ''' two screens use it: remaining remeasure gain/loss, fair value gain/loss, and both
    ''' other-income lookups.
    ''' </summary>
    Private Function gf_Intializecbo8090(ByRef cboObj As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboObj
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN (80, 90)"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lists level-four accounts whose level-one code is '59', found by walking the level-four to
    ''' level-one joins.
    ''' </summary>
    Private Function gf_IntializeCboMI(ByRef cboObj As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboObj
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same join chain as gf_IntializeCboMI, filtered to level-one code '55' instead.
    ''' </summary>
    Private Function gf_InitializeCBOEX(ByRef cboObj As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboObj
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '55'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Write-off, reserve and other goodwill get one identical query that filters on COA_Level_Code
    ''' 52, 53, 55 and 57. MI P/L instead filters on COA_LevelOne_Code '97', a different column.
    ''' Both the disposal and remeasurement screens call this method.
    ''' </summary>
    Private Function gf_InitializeGainLossAccount(ByRef cboWriteOff As DrateTix.FMerge_LookUp, ByRef cboReserve As DrateTix.FMerge_LookUp, _
                                                  ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, ByRef cboMI_PL As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboWriteOff
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                             "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                             "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 55, 57)"
                .ReturnValue = "Description"
            End With
            With cboReserve
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
            "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
            "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
            "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
            "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
            "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 55, 57)"
                .ReturnValue = "Description"
            End With

            With cboOtherGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
   "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
   "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
   "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
   "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
   "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 55, 57)"
                .ReturnValue = "Description"
            End With

            With cboMI_PL
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '97'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Qualifies every selected column with M_COA_LevelFour and allows level-one codes '10' and
    ''' '20' only. The ListCOA version in gf_InitializeInvestmentLookUp also allows '25'.
    ''' </summary>
    Private Function gf_IntializeCboInvestmentAssociates(ByRef cboObj As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboObj
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
"     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
"     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
"     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
"     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
"     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN ('10', '20')"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Used for the investment-in-associates and investment-in-subsidiary lookups on both screens.
    ''' It reads ListCOA with level-one codes '10', '20' and '25'.
    ''' </summary>
    Private Function gf_InitializeInvestmentLookUp(ByRef cboInvestment As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboInvestment
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN ('10', '20', '25')"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Lists investing companies within the current group, renaming Investing_Company to
    ''' Fin_Entity_Main_Code and sorting by entity name. Joining Trx_Entity_History can produce one
    ''' row per history record. DISTINCT collapses those only when Imediate_Holding_Company_Code
    ''' matches too, so an entity with two different holding companies in its history appears twice.
    ''' </summary>
    Private Function gf_InitializeInvComp(ByRef cboInvComp As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboInvComp
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code " & _
                             ", M_Entity_Main.Description,Imediate_Holding_Company_Code " & _
                             "FROM Trx_Investing_Company WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON  " & _
                             "    Trx_Investing_Company.Investing_Company = M_Entity_Main.Fin_Entity_Main_Code " & _
                             "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

#End Region

End Class
