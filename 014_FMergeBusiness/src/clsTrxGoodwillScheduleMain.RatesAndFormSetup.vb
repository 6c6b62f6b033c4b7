' Sets up the goodwill schedule form and fills default rates into its result grid. The setup
' method loads the summary grid with the current company's goodwill records for the current fiscal
' year and binds each lookup box to its query, with every query filtered by gCompanyCode and most
' also by gCurrentYear. DefineRateToDgResult works on one result row at a time: it reads the
' selected worksheet code from cboType, copies closing or average rates from the trial balance
' number boxes into rate cells that are still zero, and sets the shareholding percentage. The
' three chart-of-accounts helpers each run one query through clsConnection.gf_ExecuteDataset and
' return 0 or an empty string when no row matches or an error is handled.
Imports DrateTix

Imports FMergeControl
Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' Only the worksheet codes named in the Select Case get rates; any other code, such as
    ''' W_PiecemealAcquisitionGoodwill, leaves the row untouched. Rate cells are indexed by iRows,
    ''' while Percentage is written to the grid's CurrentRow. The rate tests compare box text with
    ''' 0, so VB converts the text to a number; text that cannot convert raises an exception that
    ''' goes to the caller, since there is no Try here.
    ''' </summary>
    Public Sub DefineRateToDgResult(ByRef dgResult As FMerge_DataGridViewEntry, ByVal iRows As Integer, ByRef cboType As FMerge_LookUp,
                                    ByRef numTB1ClosingRate As FMerge_NumberBox, ByRef numTB2ClosingRate As FMerge_NumberBox,
                                    ByRef numTB3ClosingRate As FMerge_NumberBox, ByRef numTB2AvrRate As FMerge_NumberBox,
                                    ByRef numTB3AvrRate As FMerge_NumberBox, ByRef cboPercentageShareHolding As FMerge_LookUp,
                                    ByRef cboPercentageInv As FMerge_LookUp,
                                    Optional ByVal MIExchange As Boolean = True)


        ' With no code selected, the lookup is shown as the wizard and the code is treated as
        ' W_AcquisitionGoodwill, so the first case below runs.
        Dim strValue As String = cboType.Text("code")
        If strValue = "" Then
            cboType.Text = "Goodwill Wizard"
            strValue = "W_AcquisitionGoodwill"
        End If
        Select Case strValue
            ' These six types use a single Rate column taken from the TB1 closing rate. Example:
            ' Rate 0 and TB1 closing 3.25 gives Rate 3.25; Rate 4.1 stays 4.1 whatever TB1 holds;
            ' Rate 0 with TB1 at 0 stays 0.
            Case "W_AcquisitionGoodwill", "W_ComputationMinorityInterest", "W_AssociatedGoodwill", "W_ComputationMinorityInterestPL", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
                If dgResult.Rows(iRows).Cells("Rate").Value = 0 Then
                    If numTB1ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("Rate").Value = numTB1ClosingRate.Text
                Else
                    ' A nonzero rate typed or loaded earlier is kept; the assignment writes the
                    ' same value back.
                    dgResult.Rows(iRows).Cells("Rate").Value = dgResult.Rows(iRows).Cells("Rate").Value
                End If

                ' The percentage is the shareholding box divided by 100 and formatted with
                ' FinmergeDisposalDecimalFormat. For example, 75 becomes 0.75 in that format.
                dgResult.CurrentRow.Cells("Percentage").Value = Format(cboPercentageShareHolding.Text / 100, FinmergeDisposalDecimalFormat)
            ' For the forex exchange reserve worksheet, CRate always comes from TB2 closing. The
            ' second TB1 closing rate goes to PRate when MIExchange is True (the default) and to
            ' ARate when it is False.
            Case "W_MinorityInterestForexExchangeReserve"

                If MIExchange = True Then

                    If dgResult.Rows(iRows).Cells("CRate").Value = 0 Then
                        If numTB2ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("CRate").Value = numTB2ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("CRate").Value = dgResult.Rows(iRows).Cells("CRate").Value
                    End If

                    If dgResult.Rows(iRows).Cells("PRate").Value = 0 Then
                        If numTB1ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("PRate").Value = numTB1ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("PRate").Value = dgResult.Rows(iRows).Cells("PRate").Value
                    End If
                Else

                    If dgResult.Rows(iRows).Cells("CRate").Value = 0 Then
                        If numTB2ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("CRate").Value = numTB2ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("CRate").Value = dgResult.Rows(iRows).Cells("CRate").Value
                    End If
                    If dgResult.Rows(iRows).Cells("ARate").Value = 0 Then
                        If numTB1ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("ARate").Value = numTB1ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("ARate").Value = dgResult.Rows(iRows).Cells("ARate").Value
                    End If
                End If
                dgResult.CurrentRow.Cells("Percentage").Value = Format(cboPercentageShareHolding.Text / 100, FinmergeDisposalDecimalFormat)
            ' When MIExchange is True, PrevRate, PieceRate and CRate take the TB1, TB2 and TB3
            ' closing rates. When it is False, the rates come from TB2 and TB3 only: closing rates
            ' go to PRate and CurRate, and average rates go to PARate and CurARate.
            Case "W_ComputationMIExchangeReservePMAcqTB"
                If MIExchange = True Then

                    If dgResult.Rows(iRows).Cells("PrevRate").Value = 0 Then
                        If numTB1ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("PrevRate").Value = numTB1ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("PrevRate").Value = dgResult.Rows(iRows).Cells("PrevRate").Value
                    End If

                    If dgResult.Rows(iRows).Cells("PieceRate").Value = 0 Then
                        If numTB2ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("PieceRate").Value = numTB2ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("PieceRate").Value = dgResult.Rows(iRows).Cells("PieceRate").Value
                    End If


                    If dgResult.Rows(iRows).Cells("CRate").Value = 0 Then
                        If numTB3ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("CRate").Value = numTB3ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("CRate").Value = dgResult.Rows(iRows).Cells("CRate").Value
                    End If
                Else
                    ' TB1 is not read in this branch. The previous period's closing and average
                    ' rates come from the TB2 boxes.
                    If dgResult.Rows(iRows).Cells("PRate").Value = 0 Then
                        If numTB2ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("PRate").Value = numTB2ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("PRate").Value = dgResult.Rows(iRows).Cells("PRate").Value
                    End If


                    If dgResult.Rows(iRows).Cells("PARate").Value = 0 Then
                        If numTB2AvrRate.Text > 0 Then dgResult.Rows(iRows).Cells("PARate").Value = numTB2AvrRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("PARate").Value = dgResult.Rows(iRows).Cells("PARate").Value
                    End If

                    If dgResult.Rows(iRows).Cells("CurRate").Value = 0 Then
                        If numTB3ClosingRate.Text > 0 Then dgResult.Rows(iRows).Cells("CurRate").Value = numTB3ClosingRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("CurRate").Value = dgResult.Rows(iRows).Cells("CurRate").Value
                    End If


                    If dgResult.Rows(iRows).Cells("CurARate").Value = 0 Then
                        If numTB3AvrRate.Text > 0 Then dgResult.Rows(iRows).Cells("CurARate").Value = numTB3AvrRate.Text
                    Else
                        dgResult.Rows(iRows).Cells("CurARate").Value = dgResult.Rows(iRows).Cells("CurARate").Value
                    End If

                End If

                dgResult.CurrentRow.Cells("Percentage").Value = Format(cboPercentageShareHolding.Text / 100, FinmergeDisposalDecimalFormat)
        End Select


    End Sub

    ''' <summary>
    ''' The query walks the chart of accounts from level four up through level one for the given
    ''' account in the current company. It returns COA_Level_Code from the first row only. The
    ''' result is set to 0 before the query runs, so 0 is returned both when no row matches and when
    ''' the error handler catches an exception.
    ''' </summary>
    Public Function gf_COALevelCode(ByRef FinCOACode As Integer) As Integer
        Try
            gf_COALevelCode = 0
            ' Single quotes in gCompanyCode are doubled so that a quote cannot end the SQL literal
            ' early. FinCOACode is an Integer, so its text has no quotes to escape.
            Dim strQuerry As String = "SELECT COA_Level_Code " & " FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                                    "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                                    "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                                    " WHERE A.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code='" & FinCOACode & "'"

            Dim objCOA As DataSet = clsConnection.gf_ExecuteDataset(strQuerry)
            With objCOA.Tables(0)
                If .Rows.Count > 0 Then gf_COALevelCode = clsExtended.IsDBNumberNull(.Rows(0)("COA_Level_Code"))
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Reads the level-one code from ListCOA with a single-table lookup instead of the four-level
    ''' join. It returns 0 when the account is not found for the company or when an error is
    ''' handled.
    ''' </summary>
    Public Function gf_COALevelOneCode(ByRef FinCOACode As Integer) As Integer
        Try
            gf_COALevelOneCode = 0
            Dim strQuerry As String = "Select COA_LevelOne_Code FROM ListCOA WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code='" & FinCOACode & "'"
            Dim objCOA As DataSet = clsConnection.gf_ExecuteDataset(strQuerry)
            With objCOA.Tables(0)
                If .Rows.Count > 0 Then gf_COALevelOneCode = clsExtended.IsDBNumberNull(.Rows(0)("COA_LevelOne_Code"))
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns the Type column from ListCOA for the account, or an empty string when there is no
    ''' row.
    ''' </summary>
    Public Function gf_COALevelOneType(ByRef FinCOACode As Integer) As String
        Try
            gf_COALevelOneType = ""
            Dim strQuerry As String = "SELECT Type FROM ListCOA WITH (NOLOCK) WHERE Groupcode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code='" & FinCOACode & "'"
            Dim objCOA As DataSet = clsConnection.gf_ExecuteDataset(strQuerry)
            With objCOA.Tables(0)
                If .Rows.Count > 0 Then gf_COALevelOneType = clsExtended.IsDBStrNull(.Rows(0)("Type"))
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' The empty result is set again after the handler, so callers always receive a string
            ' and never a partial value.
            gf_COALevelOneType = ""
        End Try
    End Function
    ''' <summary>
    ''' The summary query is passed to the other gf_IntializeForm overload with the grid, and then
    ''' every lookup box is bound. The function returns True only when all the steps finish. If any
    ''' step throws, the handler runs, the remaining boxes stay unbound, and the result keeps its
    ''' default of False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboEntity As FMerge_LookUp,
                                    ByRef cboType As FMerge_LookUp, ByRef cboGoodwill As FMerge_LookUp, ByRef cboMI As FMerge_LookUp, ByRef cboMIEx As FMerge_LookUp,
                                    ByRef cboEx As FMerge_LookUp, ByRef cboInvAss As FMerge_LookUp, ByRef cboInvComp As FMerge_LookUp,
                                    ByRef cboMIMeasuredFairValue As FMerge_LookUp, ByRef cboMIArising As FMerge_LookUp, ByRef cboInvestmentAssociatesJVEquity As FMerge_LookUp,
                                    ByRef cboGainRossAssociates As FMerge_LookUp, ByRef cboPMDispGoodwill As FMerge_LookUp, ByRef cboResult5MI As FMerge_LookUp,
                                    ByRef cboWriteOff As FMerge_LookUp, ByRef cboReserve As FMerge_LookUp, ByRef cboOtherGoodwill As FMerge_LookUp,
                                    ByRef cboMI_PL As FMerge_LookUp) As Boolean
        Try
            ' This query has three UNION ALL parts. The first covers menu-backed worksheet types
            ' and uses M_Menu.ExtraDescription as the description. The second covers the two
            ' minority interest disposal types, which have no menu join, so their descriptions are
            ' fixed text chosen by CASE. The third covers W_AcquisitionGoodwill and takes its
            ' description from M_SystemParameter, matched on the type and the detail row's group
            ' type. DISTINCT works only within each part, so one acquisition record can appear
            ' once for each distinct matching description.
            Dim strSQlQuerry As String = "SELECT DISTINCT Fin_GoodwillCode, ExtraDescription AS Description, Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, " &
                                    "                ShareholdingPercent, Cost, A.Fin_Period_Code, FiscalPeriod, Remark, AggregateCode" &
                                    " FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " &
                                    "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code " &
                                    "     INNER JOIN M_Menu D WITH (NOLOCK) ON D.Code=A.Fin_GoodwillType" &
                                    "      INNER JOIN M_Year E WITH (NOLOCK) ON E.Fin_Year_Code = B.Fin_Year_Code" &
                                    " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Group_Code= '" & Replace(gCompanyCode, "'", "''") & "' AND " &
                                    "      Fin_GoodwillType IN ('W_PiecemealAcquisitionGoodwill', 'W_AssociatedGoodwill', 'W_ComputationMinorityInterest', " &
                                    "                           'W_ComputationMinorityInterestPL', 'W_MinorityInterestForexExchangeReserve', " &
                                    "                           'W_PiecemealMinorityInterestDisposal', 'W_ComputationMIPnLForPMAcqTB', " &
                                    "                           'W_ComputationMIExchangeReservePMAcqTB', 'W_PiecemealAssociatedDisposal', " &
                                    "                           'W_AcquisitionGoodwill_PreSubsiShares','W_AssociatedGoodwill_PMAcq') AND " &
                                    "      FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "' " &
                                    "UNION ALL SELECT DISTINCT Fin_GoodwillCode, CASE WHEN Fin_GoodwillType = 'W_MinorityInterestDisposal' THEN " &
                                    "                'Minority Interest-Disposal of Subsidiary'" &
                                    " ELSE 'Subsidiary to Associates-Minority Interest Disposal' END AS " &
                                    "                Description, Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, ShareholdingPercent, Cost, " &
                                    "                A.Fin_Period_Code, FiscalPeriod, Remark, AggregateCode" &
                                    " FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " &
                                    "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code " &
                                    "     INNER JOIN M_Year D WITH (NOLOCK) ON D.Fin_Year_Code = B.Fin_Year_Code" &
                                    " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Group_Code= '" & Replace(gCompanyCode, "'", "''") & "' AND " &
                                    "      Fin_GoodwillType IN ('W_MinorityInterestDisposal', 'W_PiecemealMIDisposalChangeStatus') AND " &
                                    "      FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "' " &
                                     "UNION ALL SELECT DISTINCT A.Fin_GoodwillCode, E.Description AS Description, Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, " &
                                    "                ShareholdingPercent, Cost, A.Fin_Period_Code, FiscalPeriod, Remark, AggregateCode" &
                                    " FROM Trx_Goodwill_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " &
                                     "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code " &
                                     "     INNER JOIN Trx_Goodwill_Detail D WITH (NOLOCK) ON D.Fin_GoodwillCode = A.Fin_GoodwillCode " &
                                     "     INNER JOIN M_SystemParameter E WITH (NOLOCK) ON ParameterID = Fin_GoodwillType And ParameterType = D.Fin_GoodwillGroupType " &
                                     "     INNER JOIN M_Year F WITH (NOLOCK) ON F.Fin_Year_Code = B.Fin_Year_Code" &
                                     " WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Group_Code= '" & Replace(gCompanyCode, "'", "''") & "' AND " &
                                     "      Fin_GoodwillType IN ('W_AcquisitionGoodwill') AND FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "'"
            gf_IntializeForm(dgvSummary, strSQlQuerry)
            ' The entity lookup is bound before the type lookup.
            gf_IninitializeEntity(cboEntity)
            ' The type list matches the worksheet types in the summary query. Two rows for the
            ' disposal types are added as literals with fixed descriptions and a 'NULL' parameter
            ' type. ISNULL turns a missing parameter match into the text 'NULL', so the column
            ' never holds a database null. DefineRateToDgResult reads the code column of this
            ' lookup.
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT A.Code, A.ExtraDescription ,ISNULL(B.ParameterType,'NULL') AS ParameterType" &
                             " FROM M_Menu A WITH (NOLOCK) LEFT JOIN M_SystemParameter B WITH (NOLOCK) ON " &
                             "     B.ParameterID = A.Code And B.Description = A.ExtraDescription" &
                             " WHERE Code IN ('W_AcquisitionGoodwill','W_PiecemealAcquisitionGoodwill','W_AssociatedGoodwill', " &
                             "               'W_ComputationMinorityInterest', 'W_ComputationMinorityInterestPL', " &
                             "               'W_MinorityInterestForexExchangeReserve', 'W_PiecemealMinorityInterestDisposal', " &
                             "               'W_ComputationMIPnLForPMAcqTB', 'W_ComputationMIExchangeReservePMAcqTB', " &
                             "               'W_PiecemealAssociatedDisposal', 'W_AcquisitionGoodwill_PreSubsiShares', " &
                             "               'W_AssociatedGoodwill_PMAcq') " &
                             "UNION ALL " &
                             "SELECT 'W_MinorityInterestDisposal' AS Code, 'Minority Interest-Disposal of Subsidiary' AS ExtraDescription, " &
                             "       'NULL' AS ParameterType " &
                             "UNION ALL " &
                             "SELECT 'W_PiecemealMIDisposalChangeStatus' AS Code, 'Subsidiary to Associates-Minority Interest Disposal' AS " &
                             "       ExtraDescription, 'NULL' AS ParameterType"
                ' The WhereClause is left empty because all filtering is already inside the query.
                .WhereClause = ""
                .ReturnValue = "ExtraDescription"
            End With
            ' The goodwill account lookup lists level-four accounts for the company but leaves out
            ' level-one groups 52, 59, 97 and 98.
            With cboGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description" &
                             " FROM M_COA_LevelFour A INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " &
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " &
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " &
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code NOT IN (52, 59, 97, 98)"
                ' Codes are sorted numerically rather than as text. For example, codes 9 and 10
                ' sort as 9 then 10, where text order would put 10 first.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With
            ' The four minority interest lookups, and cboResult5MI further down, share one
            ' initializer, so they all offer the same account list.
            gf_IntializeCboMI(cboMI)
            gf_IntializeCboMI(cboMIEx)
            gf_IntializeCboMI(cboMIMeasuredFairValue)
            gf_IntializeCboMI(cboMIArising)
            gf_InitializeCBOEX(cboEx)
            gf_IntializeCboInvestmentAssociates(cboInvAss)
            gf_IntializeCboInvestmentAssociates(cboInvestmentAssociatesJVEquity)
            ' The gain or loss on associates lookup takes accounts whose level-one code is from 60
            ' to 90 inclusive, since SQL BETWEEN includes both ends. No OrderBy is set for this
            ' box.
            With cboGainRossAssociates
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" &
                             " FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " &
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " &
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " &
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " &
                             "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " &
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " &
                               "      COA_LevelOne_Code BETWEEN 60 AND 90"
                .ReturnValue = "Description"
            End With
            gf_InitializeInvComp(cboInvComp)
            ' The piecemeal disposal goodwill lookup reads ListCOA and keeps only level-one group
            ' 10. It shows the Level4 column under the name Description, so that ReturnValue can
            ' refer to it by that name.
            With cboPMDispGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code IN (10)"
                .ReturnValue = "Description"
            End With
            gf_IntializeCboMI(cboResult5MI)
            ' The write-off, reserve, other goodwill and minority interest profit and loss lookups
            ' are bound together by one call.
            gf_InitializeGainLossAccount(cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)
            ' Success is set only after every binding above has run without an exception.
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
