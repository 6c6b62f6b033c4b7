' Builds the database lookups and form checks for an advanced intercompany elimination setup,
' always scoped to the current GroupId. gf_RetrieveRecord picks one fixed query by a type keyword
' and returns its DataSet: the main row, entity details, stock or COA selections, exclusions,
' percentage tables or journal lines. The public gf_Validate checks the form's controls in a fixed
' order and stops at the first failure. On failure it marks the control through the shared
' ErrorProvider and, for tabbed controls, switches the tab control to the page holding it. Its
' helper overloads check that the description is not used elsewhere, that a grid has a ticked row
' and that a tax rate category is chosen, while gs_InitializePeriodCode resolves the current
' fiscal period into sPeriodCode.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness

Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_DataGridCheckBox
Imports DrateTix.FMerge_Button
Imports DrateTix.FMerge_DataGridViewCombo

Imports Microsoft.Office.Interop
Imports RalviRel
Imports FMergeBusiness.clsFixedAssetSetting
Imports FMergeBusiness.clsFairValuationSetup


Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits FMergeBusiness.clsData

#Region "Common fucntion"
    ''' <summary>
    ''' Looks up the financial period code for CurrentPeriod inside the fiscal year CurrentYear of
    ''' this group and stores it in sPeriodCode. When no row matches, sPeriodCode keeps whatever
    ''' value it already had.
    ''' </summary>
    Private Sub gs_InitializePeriodCode()
        Dim dsPeriodCode As New DataSet
        Dim sSql As String
        Dim sFiscalYear As String
        sFiscalYear = CurrentYear
        ' Doubling single quotes keeps a year value that contains an apostrophe inside the SQL
        ' string literal.
        sFiscalYear = sFiscalYear.Replace("'", "''")
        ' ISNULL in the subquery turns an unknown fiscal year into '', so the outer query then
        ' matches no period and returns no rows instead of raising an error.
        sSql = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                "AND FiscalPeriod = '" & Replace(CurrentPeriod, "'", "''") & "' " & _
                "AND       Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & vbTab & _
                "                          WHERE GroupCode = '" & GroupId & "' AND FiscalYear = '" & sFiscalYear & "'),'') "
        dsPeriodCode = gf_ExecuteDataset(sSql)
        With dsPeriodCode
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first row is read; if several periods matched, the rest would
                        ' be ignored.
                        sPeriodCode = .Rows(0).Item("Fin_Period_Code")
                    End If
                End With
            End If
        End With
    End Sub
#End Region

#Region "Retrieve & Validation"
    ''' <summary>
    ''' The sType keyword picks the query: "Main", "Details", "DetailsCOASelect",
    ''' "DetailsCOAExclude", "DetailsPercentage", "UserDefinePercentage", "DetailsJournal" or
    ''' "DetailsCOADistinct". Any other value, including an empty string, falls through to the final
    ''' branch, which returns the stock lines. Neither ByRef argument is changed. On an exception
    ''' the error is reported and Nothing is returned, so callers must test for Nothing before
    ''' reading tables.
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef sInterCoCode As String, _
                               ByRef sType As String) As DataSet
        Dim sSQL As String
        Dim sSafeInterCoCode As String
        Try
            sSQL = ""
            ' The escaped code is reused by every branch, so a code containing an apostrophe still
            ' forms a valid literal.
            sSafeInterCoCode = Replace(sInterCoCode, "'", "''")
            If sType = "Main" Then
                ' Only the main-table query filters by group as well as code; the detail queries
                ' filter by Fin_AdvInterco_Code alone.
                sSQL = "SELECT * FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) WHERE Groupcode = '" & GroupId & "' AND Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "Details" Then
                ' ISNULL returns 0 for rows without an entity reference, so callers get a number
                ' rather than DBNull in that column.
                sSQL = "SELECT EntityCode, ISNULL(EntityReferenceCode,0) AS EntityReferenceCode FROM M_AdvInterco_Elimination_Detail WITH (NOLOCK) " & _
                       "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "DetailsCOASelect" Then
                sSQL = "SELECT * FROM M_AdvInterco_Elimination_Detail_Stock_Default WITH (NOLOCK) WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "DetailsCOAExclude" Then
                ' Each entity column comes back as a composite "code|Yes" or "code|No" key; for
                ' example, entity reference 12 gives "12|Yes". B and C merge main entities (flag
                ' False, 'No') with entity references (flag True, 'Yes'). Joining on both code and
                ' flag picks the right description when the same number exists in both tables. The
                ' inner joins drop rows whose entity is not found for this group. The left join
                ' keeps exclusion rows whose stock code has no stock master row; Code and
                ' Description are then null.
                sSQL = "SELECT CAST(EntityCodeI AS NVARCHAR) + '|' + B.EnReference AS EntityCodeI, B.Description AS DescEntityI, " & _
                       "       CAST(EntityCodeII AS NVARCHAR) + '|' + C.EnReference AS EntityCodeII, C.Description AS DescEntityII, " & _
                       "       A.Fin_Adv_StockCode, D.Code, D.Description, ExcludeAllCode FROM M_AdvInterco_Detail_Elimination_Stock_Exclude A WITH (NOLOCK) " & _
                       "INNER JOIN " & _
                       "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                       "      UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                       "     EntityCodeI = B.EntityCode And ISNULL(Entity1IsReference, 0) = B.EntityReference " & _
                       "     INNER JOIN " & _
                       "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                       "      UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                       "     EntityCodeII = C.EntityCode And ISNULL(Entity2IsReference, 0) = C.EntityReference " & _
                       "     LEFT JOIN M_AdvInterCo_Stock_Main D WITH (NOLOCK) ON A.Fin_Adv_StockCode=D.Fin_Adv_StockCode " & _
                       "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "DetailsPercentage" Then
                ' Each percentage row carries either an entity code or an entity reference code,
                ' and a nonzero EntityCode wins. For example, EntityCode 0 with
                ' EntityReferenceCode 7 yields EntityCode 7, the description from
                ' M_EntityReference and EntityReference 'Yes'. Left joins keep rows with no tax
                ' rate, which come back as 0 and ''.
                sSQL = "SELECT CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN A.EntityCode ELSE A.EntityReferenceCode END AS EntityCode, " & _
                       "       CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN B.Description ELSE C.Description END AS Description, " & _
                       "       ISNULL(A.Fin_TaxRateCode,0) AS Fin_TaxRateCode, ISNULL(D.Description,'') AS TaxRateCategory, Percentage, NCIPercentage, " & _
                       "       CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN 'No' ELSE 'Yes' END AS EntityReference " & _
                       "FROM M_AdvInterco_Detail_Elimination_Percentage A WITH (NOLOCK) " & _
                       "LEFT JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                       "     ISNULL(A.EntityCode, 0) = B.Fin_Entity_Main_Code " & _
                       "     LEFT JOIN M_EntityReference C WITH (NOLOCK) ON ISNULL(A.EntityReferenceCode, 0) = C.Fin_EntityReference_Code " & _
                       "     LEFT JOIN M_TaxRate_Main D WITH (NOLOCK) ON ISNULL(A.Fin_TaxRateCode,0) = D.Fin_TaxRateCode " & _
                       "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "UserDefinePercentage" Then
                ' Selling and buying entities use the same "code|Yes/No" composite key as the
                ' exclusion query. Rows whose entity pair cannot be matched in this group are left
                ' out by the inner joins.
                sSQL = "SELECT CAST(SellingEntityCode AS NVARCHAR) + '|' + B.EnReference AS SellingEntityCode, B.Description AS SellingEntity, " & _
                       "       CAST(BuyingEntityCode AS NVARCHAR) + '|' + C.EnReference AS BuyingEntityCode, C.Description AS BuyingEntity, " & _
                       "       Percentage, NCIPercentage " & _
                       "FROM M_AdvInterco_Detail_Elimination_UserDefinePercentage A WITH (NOLOCK) " & _
                       "INNER JOIN " & _
                       "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                       "      UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                       "     SellingEntityCode = B.EntityCode And ISNULL(SellingEntityReference, 0) = B.EntityReference " & _
                       "     INNER JOIN " & _
                       "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                       "      UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                       "     BuyingEntityCode = C.EntityCode And ISNULL(BuyingEntityReference, 0) = C.EntityReference " & _
                       "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "DetailsJournal" Then
                ' The inner join to M_COA_LevelFour omits journal lines whose COA code has no row
                ' there. COA_Code and Description come from that table.
                sSQL = "SELECT A.Fin_COA_Code, COA_Code, Description, Debit, Credit " & _
                        "FROM M_AdvInterco_Elimination_Detail_Extra A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_Code=B.Fin_COA_Code " & _
                        "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            ElseIf sType = "DetailsCOADistinct" Then
                ' DISTINCT over the entity columns collapses the stock lines to one row per
                ' booking/dealing entity pair, sorted by the two descriptions. Unlike the
                ' composite-key queries, codes are returned bare, with separate Yes/No reference
                ' columns.
                sSQL = "SELECT DISTINCT Fin_Interco_EntityCode, B.Description AS DescEntity, Fin_Interco_EntityDealCode, " & _
                        "                C.Description AS DescEntityDeal, B.EnReference AS BookEntityReference, C.EnReference AS DealEntityReference " & _
                        "FROM M_AdvInterco_Elimination_Detail_Stock A WITH (NOLOCK) " & _
                        "INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                        "      Fin_Interco_EntityCode = B.EntityCode AND ISNULL(BookEntityIsReference, 0) = B.EntityReference " & _
                        "      INNER JOIN " & _
                        "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "       UNION ALL " & _
                        "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "              'Yes' AS EnReference " & _
                        "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                        "      Fin_Interco_EntityDealCode = C.EntityCode And ISNULL(DealEntityIsReference, 0) = C.EntityReference " & _
                        "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "' ORDER BY B.Description, C.Description"
            Else
                ' Default branch: one row per stock line with both entity descriptions and the
                ' stock code details. The inner join to M_AdvInterCo_Stock_Main drops lines whose
                ' stock code has no master row, unlike the left join used for exclusions.
                sSQL = "SELECT Fin_Interco_EntityCode, B.Description AS DescEntity, Fin_Interco_EntityDealCode, " & _
                        "       C.Description AS DescEntityDeal, A.Fin_Adv_StockCode, Code, D.Description, " & _
                        "       B.EnReference AS BookEntityReference , C.EnReference AS DealEntityReference " & _
                        "FROM M_AdvInterco_Elimination_Detail_Stock A WITH (NOLOCK) " & _
                        "INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                        "     Fin_Interco_EntityCode = B.EntityCode And ISNULL(BookEntityIsReference, 0) = B.EntityReference " & _
                        "     INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                        "     Fin_Interco_EntityDealCode = C.EntityCode AND ISNULL(DealEntityIsReference, 0) = C.EntityReference " & _
                        "     INNER JOIN M_AdvInterCo_Stock_Main D WITH (NOLOCK) ON A.Fin_Adv_StockCode=D.Fin_Adv_StockCode " & _
                        "WHERE Fin_AdvInterco_Code = '" & sSafeInterCoCode & "'"
            End If
            ' The return value is whatever gf_ExecuteDataset yields for the chosen query.
            gf_RetrieveRecord = gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order: description, investing company, aggregate, required grids
    ''' and fields, description uniqueness, ticked rows, tax category, elimination and user-defined
    ''' percentage grids, generated COA rows, then journal and variance segment. Only the first
    ''' failing check sets an error, and True is returned only when all of them pass. The control
    ''' arguments are passed ByRef but are only read and marked, never replaced. Any exception is
    ''' reported and yields False.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                         ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                         ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                         ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                         ByRef txtRevenueAggregateCode As DrateTix.FMerge_TextBox, _
                         ByRef txtUnrealProfAggregateCode As DrateTix.FMerge_TextBox, _
                         ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef sInterCoCode As String, _
                         ByRef numTracehold As DrateTix.FMerge_NumberBox, _
                         ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef TabEntityCOASelection As System.Windows.Forms.TabControl, _
                         ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                         ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, _
                         ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef dgvElimination As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef btnAutoGen As System.Windows.Forms.Button, _
                         ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                         ByRef dgvUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            ' Clearing first removes markers from an earlier attempt. Helper overloads that clear
            ' again cannot erase an earlier marker, because every failure exits before the next
            ' check runs.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Description checks are handed to pclsTrxInterco; its result alone decides whether
            ' validation continues.
            If pclsTrxInterco.gf_Validate(ErrorProvider, txtIntercoDesc, True) = False Then
                gf_Validate = False
                Exit Function
            End If
            If gf_ValidateInvestingCo(ErrorProvider, cboInvestingCo) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' Unlike the later checks, this Text is not trimmed, so whitespace-only text counts as
            ' filled in.
            If cboAggregate.Text = "" Then
                ErrorProvider.SetError(cboAggregate, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If
            ' An empty grid is rejected here, before the ticked-row checks, and its tab is brought
            ' forward so the marked grid is visible.
            If dgDetailEntry.Rows.Count = 0 Then
                ErrorProvider.SetError(dgDetailEntry, resourcesError.GetString("InvalidDgvBlank"))
                TabEntityCOASelection.SelectTab("TabpEntity")
                gf_Validate = False
                Exit Function
            End If
            If dgCOASelect.Rows.Count = 0 Then
                ErrorProvider.SetError(dgCOASelect, resourcesError.GetString("InvalidDgvBlank"))
                TabEntityCOASelection.SelectTab("TabpCOADefault")
                gf_Validate = False
                Exit Function
            End If
            If cboAllocateSegment.Text.Trim = "" Then
                ErrorProvider.SetError(cboAllocateSegment, resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If
            ' Only a blank threshold is rejected; no numeric range is checked here.
            If numTracehold.Text.Trim = "" Then
                ErrorProvider.SetError(numTracehold, resourcesError.GetString("InvalidTraceholdAmt"))
                gf_Validate = False
                Exit Function
            End If
            ' Both aggregate codes share the same message key and live on the TabpSetting page.
            If txtRevenueAggregateCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtRevenueAggregateCode, resourcesError.GetString("InvalidAggregateCode2"))
                TabEntityCOASelection.SelectTab("TabpSetting")
                gf_Validate = False
                Exit Function
            End If
            If txtUnrealProfAggregateCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtUnrealProfAggregateCode, resourcesError.GetString("InvalidAggregateCode2"))
                TabEntityCOASelection.SelectTab("TabpSetting")
                gf_Validate = False
                Exit Function
            End If
            ' The uniqueness query against the database runs only after all required fields have
            ' passed.
            If gf_Validate(txtIntercoDesc, sInterCoCode, ErrorProvider) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' Each grid needs at least one row whose Select cell is ticked; the tab name also
            ' decides which message is shown.
            If gf_Validate(dgDetailEntry, TabEntityCOASelection, "TabpEntity", ErrorProvider) = False Then
                gf_Validate = False
                Exit Function
            End If
            If gf_Validate(dgCOASelect, TabEntityCOASelection, "TabpCOADefault", ErrorProvider) = False Then
                gf_Validate = False
                Exit Function
            End If
            If gf_Validate(cboTaxRateCategory, ErrorProvider) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' The elimination and user-defined percentage grids are checked by their own members,
            ' which receive the tab control so they can show the failing page.
            If gf_ValidateElimination(dgvElimination, TabEntityCOASelection) = False Then
                gf_Validate = False
                Exit Function
            End If
            If gf_ValidateUserDefinePercentage(dgvUserDefinePercentage, TabEntityCOASelection) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' An empty generated COA grid places the marker on btnAutoGen rather than on the grid,
            ' and selects the TabpCOA page.
            With dgvCOA
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(btnAutoGen, resourcesError.GetString("noInvEliminationMatch"))
                    TabEntityCOASelection.SelectTab("TabpCOA")
                    gf_Validate = False
                    Exit Function
                End If
            End With
            ' The journal grid and variance segment check is the last step; if it passes,
            ' gf_Validate keeps its initial True.
            If pclsTrxInterco.gf_Validate(dgCOAJournal, cboSegmentAllocateVariance, ErrorProvider, TabEntityCOASelection) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Clears the ErrorProvider, then fails when the trimmed investing company text is empty, using
    ''' the same message key as the aggregate check. Exceptions are reported and give False.
    ''' </summary>
    Function gf_ValidateInvestingCo(ByRef ErrorProvider As ErrorProvider, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            gf_ValidateInvestingCo = True
            If cboInvestingCo.Text.Trim = "" Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                gf_ValidateInvestingCo = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateInvestingCo = False
        End Try

    End Function

    ''' <summary>
    ''' Fails when another main record of this group already has the same trimmed description. When
    ''' sInterCoCode is non-empty, that record is excluded, so editing a record without changing its
    ''' description passes. For example, editing "A1" whose description "X" is used only by "A1"
    ''' finds no rows and returns True. With an empty code, which is the new-record case, any match
    ''' fails.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                 ByRef sInterCoCode As String, _
                                 ByRef ErrorProvider As ErrorProvider) As Boolean

        Dim dsCOAData As New Data.DataSet
        Dim sSQL As String
        Dim sDescription As String

        Try
            gf_Validate = True
            dsCOAData = New DataSet
            sDescription = txtIntercoDesc.Text.Trim
            ' Quotes are doubled after trimming, so the stored description is compared in the same
            ' trimmed form the user typed.
            sDescription = sDescription.Replace("'", "''")
            sSQL = "SELECT * FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) WHERE Groupcode = '" & GroupId & "' " & _
                   "AND Fin_Interco_Description = '" & sDescription & "' "
            If sInterCoCode <> "" Then
                sSQL = sSQL & "AND Fin_AdvInterco_Code <> '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            ' A result with no tables or no rows leaves the result True.
            dsCOAData = gf_ExecuteDataset(sSQL)
            With dsCOAData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtIntercoDesc, resourcesError.GetString("InvalidDescriptionUsed"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Scans the grid for the first row whose "Select" cell converts to True and stops there. A
    ''' Nothing cell counts as False, while a DBNull cell makes CBool throw, and the Catch turns
    ''' that into a False result. An empty grid always fails.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef objDataGridView As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef TabEntityCOASelection As System.Windows.Forms.TabControl, _
                                ByRef sTabName As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider) As Boolean
        Dim intLoop As Integer
        Dim intLoop2 As Integer
        Dim sMessage As String
        Try
            gf_Validate = True
            ' intLoop2 serves as a found flag: 0 means no ticked row yet, 1 means one was found.
            intLoop2 = 0
            With objDataGridView
                If .Rows.Count > 0 Then
                    For intLoop = 0 To .Rows.Count - 1
                        If CBool(.Rows(intLoop).Cells("Select").Value) = True Then
                            intLoop2 = 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intLoop2 = 0 Then
                sMessage = ""
                ' The message key follows the tab name: "TabpEntity" gives InvalidSelectEntity,
                ' and any other name, such as "TabpCOADefault", gives InvalidSelectInventory.
                If sTabName = "TabpEntity" Then
                    sMessage = "InvalidSelectEntity"
                Else
                    sMessage = "InvalidSelectInventory"
                End If
                ErrorProvider.SetError(objDataGridView, resourcesError.GetString(sMessage))
                TabEntityCOASelection.SelectTab(sTabName)
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Clears the ErrorProvider, then requires a non-blank trimmed tax rate category, reporting
    ''' "Missingselection" otherwise. Exceptions are reported and give False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                                ByRef ErrorProvider As ErrorProvider) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboTaxRateCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboTaxRateCategory, resourcesError.GetString("Missingselection"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function
#End Region
End Class
