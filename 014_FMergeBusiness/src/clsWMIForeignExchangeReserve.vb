' Builds the draft journal and saves the batch settings that move a share of an entity's
' foreign-exchange difference into a chosen non-controlling-interest balance-sheet account.
' gf_IntializeForm and gf_dgvInitialize set up the lookups and the per-entity grid.
' gf_DatagridLookupColumnMIExchangeReserve gives each grid column its pick list by column
' position. gf_Validate checks the selected rows that gf_SaveRecord later writes, replacing a
' named batch inside one transaction, and gf_RetrieveRecord reloads a batch by rebuilding the grid
' and matching saved rows on entity and investing company. gf_Generate_Journal turns forex debit
' and credit totals into an exchange-difference row and an offsetting row. The two reverse methods
' remove earlier goodwill working data and report the user's choice through blnGotOverWriteJr.
Imports System.Data.SqlClient
Imports DrateTix


''' <summary>
''' Instances hold helper objects created along with the instance, plus the public blnGotOverWriteJr
''' flag. Whatever reads the flag must therefore use the same instance that ran the reverse method.
''' </summary>
Public Class clsWMIForeignExchangeReserve
    Inherits clsWProcessAssociate
    ''' <summary>
    ''' Used by gf_Generate_Journal to read the account code and description of the
    ''' exchange-difference account gExDiff before it builds that journal row.
    ''' </summary>
    Dim pclsChartOfAccount As New clsCOA_LevelFour
    ''' <summary>
    ''' Supplies the entity code list that group mode splices into its IN (...) filters, and the
    ''' subgroup check used by gf_Validate.
    ''' </summary>
    Dim pclsWMinorityInterestShareofProfit As New clsWMinorityInterestShareofProfit
    Dim pclsJournal As New clsJournalEntry
    ''' <summary>
    ''' Each reverse method resets this to False at its start. It becomes True only when the user
    ''' answers Yes to the prompt; in batch mode (CheckBatch True) the deletes still run but the
    ''' flag stays False.
    ''' </summary>
    Public blnGotOverWriteJr As Boolean = False

    ''' <summary>
    ''' Each lookup gets its connection, select, where and order parts as separate properties, and
    ''' gCompanyCode is embedded as a quoted literal, so every list is scoped to the current group.
    ''' The period lookup is filled by gf_retrieveLookUpPeriod instead of a query written here.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As System.Windows.Forms.Label, _
                                      ByRef cboMI_BS As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' The global year type is copied into pgTransactionYearType before the period lookup
            ' is built, and the label set after it shows this copied value.
            pgTransactionYearType = gTransactionYearType

            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                              "FROM M_Entity_Main WITH (NOLOCK) " & _
                              " INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                              "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup='True' are offered here, so this list holds group
                ' (subgroup) entities and not ordinary subsidiaries.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                .OrderBy = "Order By M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = strConnection
                ' DISTINCT is needed because the join with Trx_Entity_History returns one row per
                ' history record, and an entity with several history rows would otherwise appear
                ' several times.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description " & _
                           "FROM M_Entity_Main WITH (NOLOCK) " & _
                           "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                           "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' EntityTypeCode '2' is the same filter used by the grid's Entity column lookup
                ' when IsGroup is unchecked, so the two lists offer the same entities.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode = '2' "
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

            With cboMI_BS
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                                      "FROM M_COA_LevelFour " & _
                                      "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                      "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                      "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                      "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                      "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                                      "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' The level-one code '59' filter, together with the ObreRix and M_COA_LevelFour
                ' values below, matches the grid's MI column lookup (column 6), so both places
                ' offer the same accounts. Change them together.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Gets the exchange difference by summing forex debit and credit figures for one entity, or
    ''' for a code list when chkIsGroup is checked, and scaling their net by the shareholding. It
    ''' writes two opposite-sided rows into dgResult and returns the MI account code, amount, rate
    ''' and forex amount through the ByRef arguments. It returns True on success and False after the
    ''' error handler runs.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef cboMI_BS As DrateTix.FMerge_LookUp, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                   ByRef numDebit As DrateTix.FMerge_TextBox, _
                                                      ByRef numCredit As DrateTix.FMerge_TextBox, _
                                                         ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, _
                                                            ByRef numPercentage As Double, _
                                                               ByRef intMICOACode As Integer, _
                                                                  ByRef numMIAmt As Double, _
                                                                     ByRef numMIRate As Double, _
                                                                        ByRef numMIForexAmt As Double, _
                                                                           ByRef chkIsGroup As CheckBox) As Boolean
        Try
            Dim ds As DataSet
            Dim numForexValueSub As Double
            Dim numForexValueAcq As Double

            Dim ExDiffAmt As Double
            Dim strSQL As String

            Dim pmTotalOutput As SqlParameter
            Dim pmForex_Output As SqlParameter

            Dim dr As DataGridViewRow
            Dim drResult As DataGridViewRow
            Dim strStoredProc As String

            ' The grid is emptied first because the debit and credit totals at the end add up
            ' every row in dgResult, so rows left from an earlier run would be counted again.
            dgResult.Rows.Clear()

            ' The lookup text is a whole percentage, so "40" becomes 0.4. If the text is empty,
            ' numPercentage keeps the value the caller passed in, because it is ByRef.
            If cboPercentageShareHolding.Text <> "" Then numPercentage = CDbl(cboPercentageShareHolding.Text) / 100

            ' This procedure is called only in the single-entity branch. The group branch never
            ' subtracts its outputs.
            strStoredProc = "Movement_Monthly_NCIExchangeReserveAcqPart"

            Dim pmGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pmPeriodCode As New SqlParameter("@Period", SqlDbType.Int)
            Dim pmInClause As New SqlParameter("@InClause", SqlDbType.NVarChar, 4000)

            ' The two output parameters come back as totals that are subtracted from the acquired
            ' (debit) and subsidiary (credit) figures after the call.
            pmTotalOutput = New SqlParameter("@Total_Output_Debit", SqlDbType.Float)
            pmForex_Output = New SqlParameter("@Total_Output_Credit", SqlDbType.Float)

            pmGroup.Value = gCompanyCode
            ' The period code is read from the Fin_Period_Code column of the selected period.
            ' Every query below reuses pmPeriodCode.Value, so all of them use the same period.
            pmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pmTotalOutput.Direction = ParameterDirection.Output
            pmForex_Output.Direction = ParameterDirection.Output


            ' Single-entity mode draws on three sources for one entity code: disposal imports, the
            ' exchange-difference account summary, and the stored procedure's totals, which are
            ' subtracted.
            If chkIsGroup.Checked = False Then
                ' SUM wrapped in ISNULL makes this query return one row of zeros when nothing
                ' matches, so the two totals start at 0 instead of staying unset.
                strSQL = "SELECT ISNULL(SUM(ISNULL(Forex_ImportDebit,0)),0) AS Forex_ImportDebit, " & _
                         "       ISNULL(SUM(ISNULL(Forex_ImportCredit,0)),0) AS Forex_ImportCredit" & _
                         " FROM Trx_Disposal_TBImport WITH (NOLOCK)" & _
                         " WHERE GroupCode = '" & gCompanyCode & "'" & _
                         " AND DisposalType = 'NewDisposal' AND " & _
                         "      AccSource = 'Fin999' AND EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                         "      Fin_Period_Code = '" & pmPeriodCode.Value & "'"

                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' These are plain assignments, not additions, so this query sets
                                ' the starting value of both running totals for this branch.
                                numForexValueAcq = IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                numForexValueSub = IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))

                            End If
                        End With
                    End If
                End With

                ' No SUM here, so only the first returned row of the gExDiff account for the
                ' entity and period is used. If there is no row, the totals keep the
                ' disposal-import values.
                strSQL = "SELECT (ISNULL(Forex_Debit,0) + ISNULL(Forex_ImportDebit,0)) AS Forex_Debit, " & _
                         "       (ISNULL(Forex_Credit,0) + ISNULL(Forex_ImportCredit,0)) AS Forex_Credit" & _
                         " FROM Trx_COA_Summary WITH (NOLOCK)" & _
                         " WHERE EntityCode='" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                         "      Fin_COA_Code='" & gExDiff & "' AND Fin_Period_Code='" & pmPeriodCode.Value & "'"

                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                numForexValueAcq = numForexValueAcq + IsDBNumberNull(.Rows(0).Item("Forex_Debit"))
                                numForexValueSub = numForexValueSub + IsDBNumberNull(.Rows(0).Item("Forex_Credit"))

                            End If
                        End With
                    End If
                End With

                ' In single-entity mode the IN-clause parameter carries just the one entity code.
                pmInClause.Value = cboEntity.Text("Fin_Entity_Main_Code")
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProc, _
                                pmGroup, pmPeriodCode, pmInClause, pmTotalOutput, pmForex_Output)
                ' Worked example: imports 1,000 debit and 200 credit, summary 500 and 300,
                ' procedure outputs 100 and 50. That gives acq = 1,000 + 500 − 100 = 1,400 and sub
                ' = 200 + 300 − 50 = 450.
                numForexValueAcq = numForexValueAcq - IsDBNumberNull(pmTotalOutput.Value)
                numForexValueSub = numForexValueSub - IsDBNumberNull(pmForex_Output.Value)

            Else
                Dim pcode As String

                ' The returned text is spliced directly inside IN (...) in the three queries
                ' below, so it must be a comma-separated list of codes that SQL can read. An empty
                ' result makes those queries fail and sends control to the Catch block.
                pcode = pclsWMinorityInterestShareofProfit.gf_RetrieveRecord(cboEntity, cboPeriod)

                ' Same disposal-import totals as the single-entity branch, widened to every entity
                ' code in pcode. A null EntityCode is compared as 0.
                strSQL = "SELECT ISNULL(SUM(ISNULL(Forex_ImportDebit,0)),0) AS Forex_ImportDebit, " & _
                         "       ISNULL(SUM(ISNULL(Forex_ImportCredit,0)),0) AS Forex_ImportCredit" & _
                         " FROM Trx_Disposal_TBImport WITH (NOLOCK)" & _
                         " WHERE GroupCode = '" & gCompanyCode & "'" & _
                         " AND DisposalType = 'NewDisposal' AND " & _
                         "      AccSource = 'Fin999' AND ISNULL(EntityCode,0) IN (" & pcode & ") AND " & _
                         "      Fin_Period_Code = '" & pmPeriodCode.Value & "'"

                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                numForexValueAcq = IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                numForexValueSub = IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))

                            End If
                        End With
                    End If
                End With

                ' Unlike the single-entity query, this one sums across all matching rows, because
                ' several entities in pcode can each have a summary row for gExDiff.
                strSQL = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) + ISNULL(Forex_ImportDebit,0)),0) AS Forex_Debit, " & _
                         "       ISNULL(SUM(ISNULL(Forex_Credit,0) + ISNULL(Forex_ImportCredit,0)),0) AS Forex_Credit" & _
                         " FROM Trx_COA_Summary WITH (NOLOCK)" & _
                         " WHERE ISNULL(EntityCode,0) IN (" & pcode & ") AND Fin_COA_Code = '" & gExDiff & "' AND " & _
                         "      Fin_Period_Code = '" & pmPeriodCode.Value & "'"

                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                numForexValueAcq = numForexValueAcq + IsDBNumberNull(.Rows(0).Item("Forex_Debit"))
                                numForexValueSub = numForexValueSub + IsDBNumberNull(.Rows(0).Item("Forex_Credit"))

                            End If
                        End With
                    End If
                End With

                ' This third source matches rows on SubGroupCode instead of EntityCode and adds
                ' only the Forex_Debit and Forex_Credit columns, without the import columns used
                ' by the query above.
                strSQL = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0)),0) AS Forex_Debit, ISNULL(SUM(ISNULL(Forex_Credit,0)),0) AS Forex_Credit" & _
                         " FROM Trx_COA_Summary WITH (NOLOCK)" & _
                         " WHERE ISNULL(SubGroupCode,0) IN (" & pcode & ") AND Fin_COA_Code = '" & gExDiff & "' AND " & _
                         "      Fin_Period_Code = '" & pmPeriodCode.Value & "'"

                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                numForexValueAcq = numForexValueAcq + IsDBNumberNull(.Rows(0).Item("Forex_Debit"))
                                numForexValueSub = numForexValueSub + IsDBNumberNull(.Rows(0).Item("Forex_Credit"))

                            End If
                        End With
                    End If
                End With
            End If


            'Get the Exchange Different
            ExDiffAmt = (numForexValueAcq - numForexValueSub) * numPercentage
            ' ExDiffAmt above is the net of the two totals scaled by the shareholding. With acq
            ' 1,400, sub 450 and 0.4 it is (1,400 − 450) × 0.4 = 380. The chart-of-account record
            ' read here supplies the code and description for the exchange-difference row.
            ds = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")

            ' The exchange-difference row is written only when there is a difference and the
            ' gExDiff account record exists.
            If ExDiffAmt <> 0 And ds.Tables(0).Rows.Count > 0 Then
                dgResult.Rows.Add(1)
                dr = dgResult.Rows(dgResult.RowCount - 1)
                dr.Cells(0).Value = ds.Tables(0).Rows(0).Item("COA_Code")
                dr.Cells(1).Value = ds.Tables(0).Rows(0).Item("Description")
                ' The visible cells show the account's COA_Code and description, while both tags
                ' hold the internal code gExDiff that downstream code reads.
                dr.Cells(0).Tag = gExDiff
                dr.Cells(1).Tag = gExDiff
                dr.Cells(7).Value = ""
                dr.Cells(7).Tag = ""
                dr.Cells(8).Value = ""
                dr.Cells(8).Tag = ""

                ' The exchange-difference row takes the opposite side to the MI row. A positive
                ' difference goes into cell 6, and a negative one goes into cell 5 as its absolute
                ' value, so −380 puts 380 in cell 5 and 0 in cell 6.
                If ExDiffAmt >= 0 Then
                    ' FormatNumber's second argument is a digit count. True converts to −1, which
                    ' uses the regional default number of decimals; False converts to 0 decimals.
                    dr.Cells(5).Value = FormatNumber(0, True)
                    dr.Cells(6).Value = FormatNumber(ExDiffAmt, True)
                Else
                    dr.Cells(5).Value = FormatNumber(ExDiffAmt * -1, True)
                    dr.Cells(6).Value = FormatNumber(0, True)
                End If
                ' The rate is set to 0, so both forex cells computed below come out 0. Those
                ' columns are hidden later in this method.
                dr.Cells(4).Value = FormatNumber(0, True)

                'Forex (Debit/Credit) = Acc Value * Rate
                dr.Cells(2).Value = FormatNumber(dr.Cells(5).Value * dr.Cells(4).Value, True)
                dr.Cells(3).Value = FormatNumber(dr.Cells(6).Value * dr.Cells(4).Value, True)

                'Don't allow to show Decimal for Forex Debit, Credit, & Accumated Val
                dr.Cells(2).Value = FormatNumber(Math.Round(dr.Cells(2).Value, 0), True)
                dr.Cells(3).Value = FormatNumber(Math.Round(dr.Cells(3).Value, 0), True)
                ' Math.Round uses round-half-to-even by default, so 380.5 becomes 380 and 381.5
                ' becomes 382. Formatting with False then drops the decimals entirely.
                dr.Cells(5).Value = FormatNumber(Math.Round(dr.Cells(5).Value, 0), False) 'use4decimal
                dr.Cells(6).Value = FormatNumber(Math.Round(dr.Cells(6).Value, 0), False) 'use4decimal
            End If

            ' The MI row is added whenever the difference is nonzero, even if the
            ' exchange-difference account record was missing. In that case dgResult holds this row
            ' alone and the debit and credit totals will differ.
            If ExDiffAmt <> 0 Then
                dgResult.Rows.Add(1)
                drResult = dgResult.Rows(dgResult.RowCount - 1)
                drResult.Cells(0).Value = cboMI_BS.Text("COA_Code")
                drResult.Cells(1).Value = cboMI_BS.Text("Description")
                drResult.Cells(0).Tag = cboMI_BS.Text("Fin_COA_Code")
                drResult.Cells(1).Tag = cboMI_BS.Text("Fin_COA_Code")
                drResult.Cells(7).Value = ""
                drResult.Cells(7).Tag = ""
                drResult.Cells(8).Value = ""
                drResult.Cells(8).Tag = ""

                ' A positive difference is placed in cell 5 of the MI row, the side opposite to
                ' the exchange-difference row, so the two rows offset each other.
                If ExDiffAmt >= 0 Then
                    drResult.Cells(5).Value = FormatNumber(ExDiffAmt, True)
                    drResult.Cells(6).Value = FormatNumber(0, True)
                    ' For a positive difference, the MI amount and MI forex amount both become the
                    ' rounded value, so 380.4 gives 380.
                    numMIAmt = Math.Round(drResult.Cells(5).Value, 0)
                    numMIForexAmt = Math.Round(drResult.Cells(5).Value, 0)
                Else
                    drResult.Cells(5).Value = FormatNumber(0, True)
                    drResult.Cells(6).Value = FormatNumber(ExDiffAmt * -1, True)
                    ' For a negative difference the stored absolute value is negated back, so a
                    ' difference of −380.4 gives −380 for both outputs. When the difference is
                    ' zero, neither output is assigned and both keep the caller's values.
                    numMIAmt = Math.Round(CDbl(drResult.Cells(6).Value) * -1, 0)
                    numMIForexAmt = Math.Round(CDbl(drResult.Cells(6).Value) * -1, 0)
                End If
                ' The rate is 0 here as well, so the forex cells of the MI row also become 0.
                drResult.Cells(4).Value = FormatNumber(0, True)

                'Forex (Debit/Credit) = Acc Value * Rate
                drResult.Cells(2).Value = FormatNumber(drResult.Cells(5).Value * drResult.Cells(4).Value, True)
                drResult.Cells(3).Value = FormatNumber(drResult.Cells(6).Value * drResult.Cells(4).Value, True)

                'Don't allow to show Decimal for Forex Debit, Credit, & Accumated Val
                drResult.Cells(2).Value = FormatNumber(Math.Round(drResult.Cells(2).Value, 0), True)
                drResult.Cells(3).Value = FormatNumber(Math.Round(drResult.Cells(3).Value, 0), True)
                ' Same half-to-even rounding and zero-decimal formatting as the
                ' exchange-difference row. These rounded cell values are what the totals below add
                ' up.
                drResult.Cells(5).Value = FormatNumber(Math.Round(drResult.Cells(5).Value, 0), False) 'use4decimal
                drResult.Cells(6).Value = FormatNumber(Math.Round(drResult.Cells(6).Value, 0), False) 'use4decimal
            End If

            'For BaseCurrency Miscellaneous
            intMICOACode = cboMI_BS.Text("Fin_COA_Code")
            ' The MI account code and rate are set even when no rows were produced. FormatNumber
            ' returns text, which is converted back to the Double 1 on assignment.
            numMIRate = FormatNumber(1, True)


            ' The forex and rate columns are hidden because every row built above has a rate of 0
            ' and zero forex amounts.
            With dgResult
                .Columns("Forex_Debit").Visible = False
                .Columns("Forex_Credit").Visible = False
                .Columns("Rate").Visible = False
            End With

            ' Total the Debit Credit For Base Currency
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            ' The totals restart from 0 and the loop adds each row's Debit and Credit cells. With
            ' rows 0/380 and 380/0, both totals end at 380.
            numDebit.Text = 0
            numCredit.Text = 0

            Dim i As Integer
            For i = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(i).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(i).Cells("Credit").Value)
            Next

            'Round up the Value for Debit Credit
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any failure in the queries, the procedure call or the cell conversions ends here,
            ' and the caller receives False.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the batch grid from the formula-based entity procedure. The bound name columns are
    ''' replaced with lookup columns and fixed editing columns are added at positions 4 to 10. The
    ''' lookup handler and gf_SaveRecord rely on this layout, by index and by name. The batch lookup
    ''' query is also set here.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboBatch As DrateTix.FMerge_LookUp _
                                         ) As Boolean
        Dim strSPName As String = "Finproc_M_Entity_FormulaBasedInsert"
        Dim pmGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim pmBatchType As New SqlParameter("@BatchType", SqlDbType.Int)
        Dim pmGroupPeriod As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
        Dim dsEntity As DataSet

        pmGroup.Value = gCompanyCode
        pmBatchType.Value = 1
        pmGroupPeriod.Value = 0

        dsEntity = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, pmGroup, pmBatchType, pmGroupPeriod)
        With dgvDetails
            ' Columns are cleared before rebinding so that calling this again, as
            ' gf_RetrieveRecord does, does not stack a second set of inserted columns.
            .Columns.Clear()
            .DataSource = dsEntity.Tables(0)
            .Refresh()

            ' The code columns stay in the grid but are hidden. gf_Validate still reads the
            ' EntityCode cell for its subgroup check.
            .Columns.Item("EntityCode").Visible = False
            .Columns.Item("InvestingCode").Visible = False

            ' Removing and reinserting at index 1 swaps the bound name column for an unbound
            ' lookup column in the same position, so the later index-based inserts and the lookup
            ' handler's column numbers stay valid.
            .Columns.RemoveAt(1)
            .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Entity"
            .Columns(1).Tag = "Fin_Group_Entity_Code"
            ' Widths are scaled from the header length, so "Entity" (6 characters × 25) gives 150
            ' pixels.
            .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
            .Columns(1).Name = "Entity"
            .Columns(1).ReadOnly = True

            ' Index 3 is counted after the swap at index 1, which kept the count the same, so this
            ' replaces the investing-company name column.
            .Columns.RemoveAt(3)
            .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            .Columns(3).HeaderText = "Investing Company"
            .Columns(3).Tag = "Fin_Entity_Main_Code"
            .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
            .Columns(3).Name = "InvestingCompany"
            .Columns(3).ReadOnly = True

            ' Columns 4 to 10 are inserted in order, giving IsGroup, Percentage, MI, Remark,
            ' Progress, Status and Select. The lookup handler's Case numbers 4, 5, 6 and 10 depend
            ' on these positions.
            .Columns.Insert(4, New DataGridViewCheckBoxColumn)
            .Columns(4).HeaderText = "Is Group?"
            .Columns(4).Tag = "IsGroup"
            .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
            .Columns(4).Name = "IsGroup"
            .Columns(4).ReadOnly = False

            ' The tag Fin_Percentage_Code matches the alias the percentage lookup query returns,
            ' which the lookup appears to rely on to fill this column.
            .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            .Columns(5).HeaderText = "% of Shareholding"
            .Columns(5).Tag = "Fin_Percentage_Code"
            .Columns(5).Width = Len(.Columns(5).HeaderText) * 13
            .Columns(5).Name = "Percentage"

            .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            .Columns(6).HeaderText = "Noncontrolling Interest (SOFP)"
            .Columns(6).Tag = "Fin_COA_Code"
            .Columns(6).Width = Len(.Columns(6).HeaderText) * 8
            .Columns(6).Name = "MI"

            .Columns.Insert(7, New DataGridViewTextBoxColumn)
            .Columns(7).HeaderText = "Remark"
            .Columns(7).Name = "Remark"
            .Columns(7).Width = Len(.Columns(7).HeaderText) * 20

            .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
            .Columns(8).HeaderText = "Progress"
            .Columns(8).Name = "Progress"
            .Columns(8).Width = Len(.Columns(8).HeaderText) * 16
            .Columns(8).ReadOnly = True

            .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_TextBox())
            .Columns(9).HeaderText = "Status"
            .Columns(9).Name = "Status"
            .Columns(9).Width = Len(.Columns(9).HeaderText) * 16
            .Columns(9).ReadOnly = True

            .Columns.Insert(10, New DataGridViewCheckBoxColumn)
            .Columns(10).HeaderText = "Select"
            .Columns(10).Width = Len(.Columns(10).HeaderText) * 10
            .Columns(10).Name = "Select"
            .Columns(10).ReadOnly = False

            ' Source columns are read by position: 0 and 2 become the tags (codes), and 1 and 3
            ' become the displayed names. The procedure's column order must therefore stay code,
            ' name, code, name.
            For i As Integer = 0 To dsEntity.Tables(0).Rows.Count - 1
                .Rows(i).Cells(1).Value = dsEntity.Tables(0).Rows(i)(1)
                .Rows(i).Cells(1).Tag = dsEntity.Tables(0).Rows(i)(0)
                .Rows(i).Cells(3).Value = dsEntity.Tables(0).Rows(i)(3)
                .Rows(i).Cells(3).Tag = dsEntity.Tables(0).Rows(i)(2)
                ' Every row starts with IsGroup unchecked, which makes the Entity lookup offer
                ' non-group entities until the box is ticked.
                .Rows(i).Cells(4).Value = False
            Next
            .RowHeadersVisible = False
        End With
        ' The batch list offers the distinct batch names already saved under this form's W_Type,
        ' and the result is returned in the Description column.
        With cboBatch
            .ConnectionString = strConnection

            .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_MIExchangeReserve_ShareofProfit_Default WITH (NOLOCK) "

            .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND W_Type='W_BatchMIForeignExchangeReserve' "
            .ReturnValue = "Description"
        End With
    End Function
    ''' <summary>
    ''' Chooses a pick list from the clicked column index, following the layout built by
    ''' gf_dgvInitialize. Each query aliases its code column to the column's Tag, so AddLookupData
    ''' can match what it returns to the cell. Columns not listed here get no lookup.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnMIExchangeReserve(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                             ByRef ClickColumn As Integer, _
                                                                ByRef ClickRow As Integer)
        Dim StrSql As String
        Dim strRetColumn As String
        Dim strDBName As String
        Dim strTable As String
        Dim strWhereclause As String
        Try
            strWhereclause = ""
            Select Case ClickColumn
                Case 1
                    ' Cell 4 is the IsGroup checkbox. When it is ticked, the Entity list is
                    ' narrowed to group entities that also have type 2 and a history record.
                    If dgDetailEntry.Rows(ClickRow).Cells(4).Value = True Then
                        StrSql = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code as Fin_Group_Entity_Code, M_Entity_Main.Description " & _
                               " FROM M_Entity_Main WITH (NOLOCK) " & _
                               "INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                               "     M_Entity_Details.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "     INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code "

                        strWhereclause = "WHERE Group_Code='" & gCompanyCode & "' AND IsGroup = 'True' AND EntityTypeCode = '2'"
                    Else
                        ' Without IsGroup, any type-2 entity that has a history record is offered.
                        ' The alias Fin_Group_Entity_Code matches the Entity column's Tag.
                        StrSql = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code as Fin_Group_Entity_Code, M_Entity_Main.Description " & _
                                            "FROM M_Entity_Main WITH (NOLOCK) " & _
                                            "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                            "Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code "
                        strWhereclause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode = '2'"
                    End If

                    strRetColumn = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, _
                                                    StrSql, strWhereclause, strRetColumn, "", "", "", True)
                ' The investing-company list offers group entities only, the same list as the
                ' form's group lookup.
                Case 3
                    StrSql = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                                    "FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                    "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    strWhereclause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                    strRetColumn = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, StrSql, strWhereclause, strRetColumn, "", "", "", True)
                ' Clicking IsGroup blanks the Entity cell and its tag, so the user must pick again
                ' from the list that matches the new flag.
                Case 4
                    dgDetailEntry.Rows(ClickRow).Cells(1).Value = ""
                    dgDetailEntry.Rows(ClickRow).Cells(1).Tag = ""
                Case 5
                    ' If an entity has been picked, the percentage is read for that entity.
                    ' Otherwise the filter asks for code 0.
                    If dgDetailEntry.Item(1, ClickRow).Tag <> 0 Then
                        ' The percentage offered is the complement of the immediate holding, so
                        ' ImmediateHolding 70 gives (1 − 0.7) × 100 = 30. A holding of 0 or null
                        ' gives 0.
                        StrSql = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code," & _
                                  "CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN " & _
                                     "(1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                                  "ELSE ISNULL(ImmediateHolding, 0) END AS Percentage " & _
                                 "FROM M_Entity_Main WITH (NOLOCK) "
                        strWhereclause = "WHERE Group_Code = '" & gCompanyCode & _
                                "' AND Fin_Entity_Main_Code = '" & dgDetailEntry.Item(1, ClickRow).Tag & "' "
                        strRetColumn = "Percentage"

                    Else
                        StrSql = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code," & _
                                  "CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN " & _
                                     "(1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                                  "ELSE ISNULL(ImmediateHolding, 0) END AS Percentage " & _
                                 "FROM M_Entity_Main WITH (NOLOCK) "
                        strWhereclause = "WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = 0"
                        strRetColumn = "Percentage"
                    End If
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, StrSql, strWhereclause, strRetColumn, "", "", "", False)

                'Non-controlling Interests
                Case 6
                    ' The same level-one '59' account list as cboMI_BS in gf_IntializeForm, with
                    ' the account code shown under the alias Account.
                    StrSql = "SELECT Fin_COA_Code, COA_Code  AS Account , M_COA_LevelFour.Description " & _
                             "FROM M_COA_LevelFour " & _
                             "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                              "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                              "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                              "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                              "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                    strWhereclause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"

                    strRetColumn = "Description"
                    strDBName = "ObreRix"
                    strTable = "M_COA_LevelFour"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, StrSql, strWhereclause, strRetColumn, "", strDBName, strTable, True)

                ' Clicking the Select checkbox clears any error text left on that cell.
                Case 10
                    dgDetailEntry.Rows(ClickRow).Cells(ClickColumn).ErrorText = ""
            End Select


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces a named batch inside one transaction. Existing rows for the batch and W_Type are
    ''' deleted first, then one record is inserted for each selected grid row, with audit entries
    ''' written for both steps. Returns True after commit and False after any rollback.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
               ByRef strBatchName As String, _
                          ByRef chkrestrict As CheckBox, _
                             ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                               ByRef sFormName As String) As Boolean
        Try
            Dim pmGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pmEntityCode_dgSub As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pmInvestingCo As New SqlParameter("@InvestingCo", SqlDbType.Int)
            Dim pmPercentage As New SqlParameter("@Percentage", SqlDbType.Decimal)
            Dim pmFin_COA_Code_BS As New SqlParameter("@Fin_COA_Code_BS", SqlDbType.Int)
            Dim pmFin_COA_Code_PL As New SqlParameter("@Fin_COA_Code_PL", SqlDbType.Int)
            Dim pmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim pmIsGroup_dgSub As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim pmIsRestrict As New SqlParameter("@IsRestrict", SqlDbType.Bit)
            Dim pmWType As New SqlParameter("@W_Type", SqlDbType.NVarChar, 100)

            Dim pmTempCol1 As New SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            Dim pmTempCol2 As New SqlParameter("@TempCol2", SqlDbType.NVarChar, 255)
            Dim pmTempCol3 As New SqlParameter("@TempCol3", SqlDbType.NVarChar, 255)
            Dim pmTempCol4 As New SqlParameter("@TempCol4", SqlDbType.NVarChar, 255)
            Dim pmTempCol5 As New SqlParameter("@TempCol5", SqlDbType.NVarChar, 255)
            Dim pmTempCol6 As New SqlParameter("@TempCol6", SqlDbType.NVarChar, 255)


            Dim intCount As Integer
            Dim strSPName As String

            strSPName = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultDelete"

            ' From here, every exit path either commits or rolls back: an audit failure and an
            ' exception both roll back before returning False.
            gf_BeginTrans()

            pmGroup.Value = gCompanyCode
            pmBatchName.Value = strBatchName
            pmWType.Value = sFormName

            ' A Delete audit entry is written only when gf_RetrieveDeleteRecord finds existing
            ' rows for this batch name and W_Type.
            If gf_RetrieveDeleteRecord(strBatchName, sFormName) = 1 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", _
                                       "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs even for a new batch name. For a new name it simply removes nothing.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                        pmGroup, _
                                       pmBatchName, pmWType)

            ' These values are the same for every inserted row. The aggregate code is stored in
            ' TempCol1, and the PL code and TempCol3 to TempCol6 are left as Nothing.
            pmIsRestrict.Value = chkrestrict.Checked
            pmTempCol1.Value = txtAggregate.Text
            pmFin_COA_Code_PL.Value = Nothing
            pmTempCol3.Value = Nothing
            pmTempCol4.Value = Nothing
            pmTempCol5.Value = Nothing
            pmTempCol6.Value = Nothing

            intCount = 0


            With dgvDetail
                If .Rows.Count > 0 Then
                    ' The loop stops at the first selected row, so intCount ends at 0 or 1 and
                    ' only tells whether any row is selected.
                    For index As Integer = 0 To .Rows.Count - 1
                        If .Rows(index).Cells("Select").Value = True Then
                            intCount = intCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' With no row selected, nothing is inserted, but the delete above still commits.
            ' Saving an empty selection therefore clears the batch.
            If intCount <> 0 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", _
                                      "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                strSPName = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultInsert"

                If dgvDetail.Rows.Count > 0 Then
                    For intRow As Integer = 0 To dgvDetail.Rows.Count - 1
                        ' The same parameter objects are reused for every row, with only their
                        ' values changed before each procedure call.
                        If dgvDetail.Rows(intRow).Cells("Select").Value = True Then
                            pmEntityCode_dgSub.Value = dgvDetail.Rows(intRow).Cells("Entity").Tag
                            pmInvestingCo.Value = dgvDetail.Rows(intRow).Cells("InvestingCompany").Tag

                            ' Percentage is taken from the cell's displayed value, while entity,
                            ' investing company and MI account are taken from the codes held in
                            ' the cell tags.
                            pmPercentage.Value = dgvDetail.Rows(intRow).Cells("Percentage").Value
                            pmFin_COA_Code_BS.Value = dgvDetail.Rows(intRow).Cells("MI").Tag
                            pmIsGroup_dgSub.Value = dgvDetail.Rows(intRow).Cells("IsGroup").Value
                            pmTempCol2.Value = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Remark").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                                    pmGroup, _
                                                    pmEntityCode_dgSub, _
                                                    pmInvestingCo, _
                                                    pmPercentage, _
                                                    pmFin_COA_Code_BS, _
                                                    pmFin_COA_Code_PL, _
                                                    pmBatchName, _
                                                    pmIsGroup_dgSub, _
                                                    pmIsRestrict, _
                                                    pmWType, _
                                                     pmTempCol1, _
                                                     pmTempCol2, _
                                                     pmTempCol3, _
                                                     pmTempCol4, _
                                                     pmTempCol5, _
                                                     pmTempCol6)

                        End If
                    Next
                End If
            End If

            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' A failed procedure call or conversion rolls back the delete and any inserts already
            ' made, so the previous batch stays intact.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the saved rows for the batch named in cboBatch. When bIsValidatedData is set, it only
    ''' reports whether any exist. Otherwise it rebuilds the grid, ticks and fills each row whose
    ''' entity and investing company match a saved record, and hides every other row.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                             ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef chkrestrict As CheckBox, _
                                                ByRef txtAggregate As DrateTix.FMerge_TextBox _
                                               , ByRef ChkAll As CheckBox, Optional ByRef bBatchValidate As Boolean = False _
                                               , Optional ByRef chkShowAll As CheckBox = Nothing _
                                               , Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim dsRetrieve As DataSet
        Dim dtData As DataTable
        Dim StrSPName As String
        Dim pmGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
        Dim pmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim pmWType As New SqlParameter("@W_Type", SqlDbType.NVarChar, 100)

        Try
            StrSPName = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultSelect"

            pmGroupCode.Value = gCompanyCode
            pmBatchName.Value = cboBatch.Text
            ' The type is fixed to W_BatchMIForeignExchangeReserve here, the same value the batch
            ' list filters on, while gf_SaveRecord stores whatever sFormName it is given.
            pmWType.Value = "W_BatchMIForeignExchangeReserve"
            dsRetrieve = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                StrSPName, pmGroupCode, pmBatchName, pmWType)

            ' In validation mode, the method returns as soon as it knows whether the batch has
            ' rows, before touching the grid or any controls.
            If bIsValidatedData = True Then
                If dsRetrieve.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

            If dsRetrieve.Tables(0).Rows.Count > 0 Then
                dtData = dsRetrieve.Tables(0)

                ' Rebuilding the grid reloads every entity row with Select unchecked, so the
                ' matching loop below starts from a clean state.
                gf_dgvInitialize(dgvDetail, cboBatch)
                ChkAll.Checked = False

                If Not chkShowAll Is Nothing Then
                    chkShowAll.Checked = False
                End If

                'Purpose: AutoFill Control Issues
                If bBatchValidate Then bBatchValidate = True
            Else
                'Purpose: AutoFill Control Issues
                If bBatchValidate Then bBatchValidate = False
                ' With no saved rows the grid is left unchanged and the caller receives False.
                Return False

            End If

            Dim drArr() As DataRow

            If dgvDetail.Rows.Count > 0 Then
                If dsRetrieve.Tables(0).Rows.Count > 0 Then
                    For intCount As Integer = 0 To dgvDetail.Rows.Count - 1
                        ' The filter is built from the row tags, for example "EntityCode=12 AND
                        ' InvestingCo=7", so both tags must hold numeric codes.
                        drArr = dtData.Select("EntityCode=" & dgvDetail.Rows(intCount).Cells("Entity").Tag & " AND " & "InvestingCo=" & dgvDetail.Rows(intCount).Cells("InvestingCompany").Tag & "")
                        If drArr.Length > 0 Then
                            dgvDetail.Rows(intCount).Cells("IsGroup").Value = drArr(0).Item("IsGroup")
                            dgvDetail.Rows(intCount).Cells("Percentage").Value = drArr(0).Item("Percentage").ToString
                            dgvDetail.Rows(intCount).Cells("MI").Value = drArr(0).Item("Level4").ToString
                            dgvDetail.Rows(intCount).Cells("MI").Tag = drArr(0).Item("Fin_COA_Code_BS").ToString
                            dgvDetail.Rows(intCount).Cells("Remark").Value = drArr(0).Item("TempCol2").ToString
                            ' A matched row is ticked, which decides its visibility in the loop
                            ' below and makes it count as selected for a later save.
                            dgvDetail.Rows(intCount).Cells("Select").Value = True

                            ' A null IsRestrict leaves the restrict box unchecked. Any other value
                            ' is converted to Boolean.
                            If drArr(0).Item("IsRestrict") Is System.DBNull.Value Then
                                chkrestrict.Checked = False
                            Else
                                chkrestrict.Checked = CBool(drArr(0).Item("IsRestrict"))
                            End If
                            ' The batch name and aggregate code are written again for each matched
                            ' row, so the values from the last matched row remain.
                            cboBatch.Text = IsDBStrNull(drArr(0).Item("BatchName").ToString)
                            txtAggregate.Text = IsDBStrNull(drArr(0).Item("TempCol1").ToString)

                        End If
                    Next
                End If
            End If

            ' Only rows ticked by the matching loop stay visible, so the grid shows just the
            ' entities that belong to the batch.
            If dsRetrieve.Tables(0).Rows.Count > 0 Then
                Dim intCount As Integer
                For intCount = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(intCount).Cells("Select").Value = False Then
                        dgvDetail.Rows(intCount).Visible = False
                    Else
                        dgvDetail.Rows(intCount).Visible = True
                    End If
                Next
            End If
            Return True

        Catch ex As Exception
            ' After the error handler runs, the function ends without a Return and so yields its
            ' default value, False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the header fields according to Type, requires at least one selected row, and then
    ''' checks each selected row's fields, marking errors on the cells. A repeated entity and
    ''' investing-company pair ends validation at once with a warning. Any other Type value skips
    ''' the header checks.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                             ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                               ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                   ByRef txtAggregateCode As DrateTix.FMerge_TextBox, _
                                        Optional ByVal Type As String = "Save") As Boolean
        Try
            ErrorProvider.Clear()
            Dim blnValid As Boolean = True
            Dim blnIsSubGroupCo As Boolean
            Dim intSelectedCount As Integer

            If Type = "Save" Then

                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    Return False
                Else
                    ' The 255-character limit matches the size of the @BatchName parameter used
                    ' when saving.
                    If cboBatch.Text.Length > 255 Then
                        ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                        Return False
                    End If
                End If
            End If

            If Type = "Process" Then
                Dim strSQL As String
                Dim dsForm As DataSet


                ' Processing requires at least one entity formula row for the group. A count of 0
                ' shows a warning and stops.
                strSQL = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
                dsForm = gf_ExecuteDataset(strSQL)

                With dsForm
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                If .Rows(0)(0) = 0 Then
                                    gclsError.gf_ErrorHandler("InvalidEntityFormula", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                    Return False
                                End If
                            End If
                        End With
                    End If
                End With

                ' The aggregate code is required only for processing, but gf_SaveRecord still
                ' stores whatever text it holds.
                If txtAggregateCode.Text = "" Then
                    ErrorProvider.SetError(txtAggregateCode, resourcesError.GetString("InvalidAggregateCode2"))
                    Return False
                End If
            End If

            ' The loop stops at the first selected row, so intSelectedCount only tells whether
            ' there is any selection.
            intSelectedCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intRow As Integer = 0 To .Rows.Count - 1
                        If .Rows(intRow).Cells("Select").Value Then
                            intSelectedCount = intSelectedCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If intSelectedCount = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            ' Collects the entity and investing-company code pairs of the selected rows so that
            ' repeated pairs can be counted after the loop.
            Dim pdtblGrid As New DataTable
            Dim pdtcolBySubGroup As DataColumn
            Dim pdtcolByInvestmentCo As DataColumn
            pdtcolBySubGroup = pdtblGrid.Columns.Add("Entity", GetType(Integer))
            pdtcolByInvestmentCo = pdtblGrid.Columns.Add("InvestingCompany", GetType(Integer))

            Dim strEntityCode As String
            With dgvDetail
                If .Rows.Count > 0 Then
                    For index As Integer = 0 To .Rows.Count - 1
                        ' Entity and Percentage errors are reset for every row on each pass.
                        ' InvestingCompany and MI errors are reset only when a selected row passes
                        ' that check.
                        .Rows(index).Cells("Entity").ErrorText = ""
                        .Rows(index).Cells("Percentage").ErrorText = ""
                        If .Rows(index).Cells("Select").Value Then
                            ' The subgroup check uses the hidden EntityCode cell, not the Entity
                            ' column's tag.
                            strEntityCode = .Rows(index).Cells("EntityCode").Value

                            If .Rows(index).Cells("Entity").Value = "" Then
                                .Rows(index).Cells("Entity").ErrorText = resourcesError.GetString("InvalidcboEntity")
                                blnValid = False
                            Else
                                .Rows(index).Cells("Entity").ErrorText = ""
                            End If

                            If .Rows(index).Cells("InvestingCompany").Value = "" Then
                                .Rows(index).Cells("InvestingCompany").ErrorText = resourcesError.GetString("InvalidcboInvest")
                                blnValid = False
                            Else
                                .Rows(index).Cells("InvestingCompany").ErrorText = ""
                            End If

                            'For validation in checking whether the entity is a subgroup company
                            If .Rows(index).Cells("IsGroup").Value = True Then
                                blnIsSubGroupCo = False
                                ' With IsGroup ticked, the entity must be recognised as a subgroup
                                ' company. Otherwise the Entity cell gets the NotSubGrpEntityType
                                ' error.
                                blnIsSubGroupCo = pclsWMinorityInterestShareofProfit.gf_EntityIsSubGroup(strEntityCode)

                                If blnIsSubGroupCo = False Then
                                    .Rows(index).Cells("Entity").ErrorText = resourcesError.GetString("NotSubGrpEntityType")
                                    blnValid = False
                                End If
                            End If

                            ' The percentage must be present and numeric, between −100 and 100
                            ' inclusive, and not zero. So "−100" passes, while "0" and "100.5"
                            ' fail.
                            If IsDBStrNull(.Rows(index).Cells("Percentage").Value) = "" Then
                                .Rows(index).Cells("Percentage").ErrorText = resourcesError.GetString("GW_Percentage")
                                blnValid = False
                            Else
                                If Not IsNumeric(.Rows(index).Cells("Percentage").Value) Then
                                    .Rows(index).Cells("Percentage").ErrorText = resourcesError.GetString("MustNumeric")
                                    blnValid = False
                                Else
                                    If CDbl(.Rows(index).Cells("Percentage").Value) < -100 Then
                                        .Rows(index).Cells("Percentage").ErrorText = resourcesError.GetString("InvalidPercentage")
                                        blnValid = False
                                    End If
                                    If CDbl(.Rows(index).Cells("Percentage").Value) > 100 Then
                                        .Rows(index).Cells("Percentage").ErrorText = resourcesError.GetString("InvalidPercentage")
                                        blnValid = False
                                    End If
                                    If CDbl(.Rows(index).Cells("Percentage").Value) = 0 Then
                                        .Rows(index).Cells("Percentage").ErrorText = resourcesError.GetString("InvalidPercentage")
                                        blnValid = False
                                    End If
                                End If
                            End If
                            If .Rows(index).Cells("MI").Value = "" Then
                                .Rows(index).Cells("MI").ErrorText = resourcesError.GetString("GW_MI")
                                blnValid = False
                            Else
                                .Rows(index).Cells("MI").ErrorText = ""
                            End If

                            ' Tags are passed through IsDBNumberNull before being added, because
                            ' the table's columns are typed Integer.
                            pdtblGrid.Rows.Add(IsDBNumberNull(.Rows(index).Cells("Entity").Tag), IsDBNumberNull(.Rows(index).Cells("InvestingCompany").Tag))

                        End If
                    Next
                End If
            End With

            If pdtblGrid.Rows.Count > 0 Then
                Dim result As Integer

                For index As Integer = 0 To pdtblGrid.Rows.Count - 1
                    ' Each pair is counted across the whole table, so a pair such as (12, 7)
                    ' appearing twice gives 2. That shows the duplicate warning and returns False,
                    ' whatever blnValid holds.
                    result = pdtblGrid.Compute("COUNT(Entity)", "Entity='" & pdtblGrid.Rows(index)(0) & "' " & "AND InvestingCompany='" & pdtblGrid.Rows(index)(1) & "' ")
                    If result > 1 Then
                        gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Return False

                    End If
                Next
            End If

            ' Reaching this point means no duplicate pairs were found. Any field error marked
            ' above makes the result False.
            Return blnValid

        Catch ex As Exception
            ' Any exception during validation returns False without a message.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts saved rows for the group, W_Type and batch name with a parameterised query. Returns 1
    ''' when any exist and 0 when none do or when the query fails. gf_SaveRecord uses this to decide
    ''' whether to write a Delete audit entry.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String, ByRef sWType As String) As Integer
        Try
            Dim ds As DataSet
            Dim strSQL As String
            Dim intRecord As Integer
            Dim intCheck As Integer
            Dim pmGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pmWType As New SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            Dim pmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            ds = New DataSet
            intCheck = 0

            pmGroup.Value = gCompanyCode
            pmWType.Value = sWType
            pmBatchName.Value = sBatchName

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_MIExchangeReserve_ShareofProfit_Default WITH (NOLOCK) WHERE " & _
                    "GroupCode = @GroupCode AND W_Type = @W_Type AND " & _
                    "BatchName = @BatchName "

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, pmGroup, pmWType, pmBatchName)

            If ds.Tables.Count > 0 Then
                With ds
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            intRecord = CInt(.Rows(0)("NoOfBatch"))

                            ' Any count above zero collapses to 1, so callers cannot tell how many
                            ' rows exist.
                            If intRecord > 0 Then
                                intCheck = 1
                            Else
                                intCheck = 0
                            End If
                        End If

                    End With

                End With
            End If

            Return intCheck

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns True as soon as any row has a percentage, MI account or remark, or has IsGroup or
    ''' Select ticked. In other words, it tells whether the grid already holds user input. An
    ''' exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim intCount As Integer
            Dim blnPast As Boolean = False


            With dgvDetails
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        With .Rows(intCount)
                            If (IsDBStrNull(.Cells("Percentage").Value) <> "" Or IsDBStrNull(.Cells("MI").Value) <> "" _
                               Or IsDBStrNull(.Cells("Remark").Value) <> "") Or _
                                       .Cells("IsGroup").Value = True Or .Cells("Select").Value = True Then
                                blnPast = True
                                Exit For

                            End If
                        End With
                    Next
                End If
            End With
            Return blnPast
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function gf_ReversePreviousJournal_SupportSchedule(ByRef cboGroup As FMerge_LookUp, _
                                                                ByRef cboEntity As FMerge_LookUp, _
                                                                    ByRef dtpDate As FMergeControl.FMerge_DatePicker, _
                                                                       ByRef sAggregateCode As String, _
                                                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                                            ByRef ChkIsGroup As CheckBox, _
                                                                             ByRef W_Type As String, _
                                                                             Optional ByRef sJournalNo As String = "", _
                                                                             Optional ByRef CheckBatch As Boolean = False, _
                                                                             Optional ByRef sFinJournalCode As String = "") As Boolean
        Try
            Dim ds As DataSet
            Dim pmGroupCode As SqlParameter
            Dim pmSubGroupCode As SqlParameter
            Dim pmEntityCode As SqlParameter
            Dim pmDate As SqlParameter
            Dim pmFinPeriodCode As SqlParameter
            Dim cAggregateCode As SqlParameter
            Dim cWtype As SqlParameter
            Dim cMagnitute As SqlParameter
            Dim pmIsGroup As SqlParameter
            Dim strActionsRes As Windows.Forms.DialogResult
            Dim strGoodwillCode As String
            Dim intGotRecord As Integer

            Dim strGW As String


            ' The result is set to True up front, so every path that does not throw returns True.
            gf_ReversePreviousJournal_SupportSchedule = True

            blnGotOverWriteJr = False

            ' The goodwill code defaults to "0". If only the journal lookup finds a row, the
            ' deletes below run against Fin_GoodwillCode '0'.
            strGoodwillCode = "0"

            intGotRecord = 0
            strGW = "Movement_BatchReserve_Validation"

            pmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            pmEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pmDate = New SqlParameter("@Date", SqlDbType.DateTime)
            pmFinPeriodCode = New SqlParameter("@@FinPeriodCode", SqlDbType.Int)
            cAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            cWtype = New SqlParameter("@WType", SqlDbType.NVarChar)
            cMagnitute = New SqlParameter("@Type", SqlDbType.Int)
            pmIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)

            pmGroupCode.Value = gCompanyCode
            pmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            pmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            pmDate.Value = dtpDate.Value
            cAggregateCode.Value = sAggregateCode
            cWtype.Value = W_Type
            ' The first call uses @Type 1 and reads the earlier journal's codes.
            cMagnitute.Value = 1
            pmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pmIsGroup.Value = ChkIsGroup.Checked
            'Goodwill
            'MI Fx Reserves not Goodwill
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strGW, pmGroupCode, pmSubGroupCode, _
                                            pmEntityCode, pmDate, _
                                                cAggregateCode, cWtype, pmFinPeriodCode, cMagnitute, _
                                                                        pmIsGroup)
            If ds.Tables(0).Rows.Count > 0 Then
                intGotRecord = 1
                ' Only the first returned row supplies the journal code and number, which go back
                ' to the caller through the ByRef arguments.
                sFinJournalCode = IsDBStrNull(ds.Tables(0).Rows(0).Item("Fin_JournalCode"))
                sJournalNo = IsDBStrNull(ds.Tables(0).Rows(0).Item("JournalNo"))
            End If

            ' The second call reuses the same parameter objects with only @Type changed: 5 for the
            ' two share-of-profit and exchange-reserve form types, and 2 for any other W_Type.
            If W_Type = "W_MinorityInterestShareofProfit" Or W_Type = "W_MIForeignExchangeReserve" Then
                cMagnitute.Value = 5
            Else
                cMagnitute.Value = 2
            End If

            ds.Dispose()
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strGW, pmGroupCode, pmSubGroupCode, _
                                      pmEntityCode, pmDate, _
                                          cAggregateCode, cWtype, pmFinPeriodCode, cMagnitute, _
                                                                  pmIsGroup)

            If ds.Tables(0).Rows.Count > 0 Then
                intGotRecord = intGotRecord + 1
                strGoodwillCode = IsDBStrNull(ds.Tables(0).Rows(0).Item("Fin_GoodwillCode"))
            End If

            ' One hit from either lookup is enough to trigger the deletes.
            If intGotRecord > 0 Then
                If CheckBatch = False Then
                    strActionsRes = gclsError.gf_ErrorHandler("ReversePrevJournalGoodwill", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                    If strActionsRes = DialogResult.Yes Then
                        Dim strSQLDel As String

                        blnGotOverWriteJr = True
                        ' Seven detail tables are cleared by the same goodwill code before
                        ' Trx_Goodwill_Main, which is deleted last. Each delete is sent as a
                        ' separate command.
                        strSQLDel = "DELETE FROM Trx_Goodwill_GainLossREWorking WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_RemeasureGainLossPreSubsi WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_JournalData WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_RemainShares WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_OCI WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_Extra WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_Detail WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                    Else
                        ' When the user declines, nothing is deleted, and the journal code and
                        ' number are blanked so the caller does not act on the earlier journal.
                        blnGotOverWriteJr = False
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If

                Else
                    ' Batch mode deletes without asking, leaves blnGotOverWriteJr False, and keeps
                    ' the journal outputs found above.
                    Dim strSQLDel As String

                    strSQLDel = "DELETE FROM Trx_Goodwill_GainLossREWorking WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_RemeasureGainLossPreSubsi WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_JournalData WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_RemainShares WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_OCI WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_Extra WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_Detail WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                End If

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' A failed lookup or delete shows the error and returns False. Deletes issued before
            ' the failure are not undone here.
            Return False
        End Try
    End Function


    Public Function gf_ReversePrevious_SupportSchedule(ByRef cboGroup As FMerge_LookUp, _
                                                    ByRef cboEntity As FMerge_LookUp, _
                                                        ByRef dtpDate As FMergeControl.FMerge_DatePicker, _
                                                           ByRef sAggregateCode As String, _
                                                             ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                                ByRef ChkIsGroup As CheckBox, _
                                                                        ByRef W_Type As String, Optional ByRef CheckBatch As Boolean = False) As Boolean
        Try
            Dim ds As DataSet
            Dim pmGroupCode As SqlParameter
            Dim pmSubGroupCode As SqlParameter
            Dim pmEntityCode As SqlParameter
            Dim pmDate As SqlParameter
            Dim pmFinPeriodCode As SqlParameter
            Dim cAggregateCode As SqlParameter
            Dim cWtype As SqlParameter
            Dim cMagnitute As SqlParameter
            Dim pmIsGroup As SqlParameter
            Dim strActionsRes As Windows.Forms.DialogResult
            Dim strGoodwillCode As String
            Dim intGotRecord As Integer

            Dim strGW As String


            gf_ReversePrevious_SupportSchedule = True

            blnGotOverWriteJr = False

            strGoodwillCode = "0"

            intGotRecord = 0
            strGW = "Movement_BatchReserve_Validation"

            pmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            pmEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pmDate = New SqlParameter("@Date", SqlDbType.DateTime)
            pmFinPeriodCode = New SqlParameter("@@FinPeriodCode", SqlDbType.Int)
            cAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            cWtype = New SqlParameter("@WType", SqlDbType.NVarChar)
            cMagnitute = New SqlParameter("@Type", SqlDbType.Int)
            pmIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)

            pmGroupCode.Value = gCompanyCode
            pmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            pmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            pmDate.Value = dtpDate.Value
            cAggregateCode.Value = sAggregateCode
            cWtype.Value = W_Type
            cMagnitute.Value = 1
            pmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pmIsGroup.Value = ChkIsGroup.Checked

            ' @Type is set to 2 just before the only call, so the earlier assignment of 1 has no
            ' effect.
            cMagnitute.Value = 2
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strGW, pmGroupCode, pmSubGroupCode, _
                                                pmEntityCode, pmDate, _
                                                    cAggregateCode, cWtype, pmFinPeriodCode, cMagnitute, _
                                                                            pmIsGroup)
            If ds.Tables(0).Rows.Count > 0 Then
                intGotRecord = intGotRecord + 1
                strGoodwillCode = IsDBStrNull(ds.Tables(0).Rows(0).Item("Fin_GoodwillCode"))
            End If

            If intGotRecord > 0 Then
                If CheckBatch = False Then
                    ' This prompt uses a different message key from the journal-reversal method,
                    ' although the deletes that follow are the same.
                    strActionsRes = gclsError.gf_ErrorHandler("ReversePrevGoodwill", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If strActionsRes = DialogResult.Yes Then
                        Dim strSQLDel As String

                        blnGotOverWriteJr = True
                        strSQLDel = "DELETE FROM Trx_Goodwill_GainLossREWorking WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_RemeasureGainLossPreSubsi WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_JournalData WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_RemainShares WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_OCI WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_Extra WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_Detail WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                        strSQLDel = "DELETE FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                        gf_ExecuteDataset(strSQLDel)
                    Else
                        ' Declining leaves all goodwill rows in place, and the method still
                        ' returns True.
                        blnGotOverWriteJr = False
                    End If

                Else

                    ' Batch mode deletes without a prompt and leaves blnGotOverWriteJr False.
                    Dim strSQLDel As String

                    strSQLDel = "DELETE FROM Trx_Goodwill_GainLossREWorking WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_RemeasureGainLossPreSubsi WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_JournalData WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_RemainShares WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_OCI WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_Extra WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_Detail WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                    strSQLDel = "DELETE FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode =  '" & strGoodwillCode & "'"

                    gf_ExecuteDataset(strSQLDel)
                End If

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' A failed lookup or delete shows the error and returns False.
            Return False
        End Try
    End Function
End Class
