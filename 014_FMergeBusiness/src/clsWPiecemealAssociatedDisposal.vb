' Prepares the journal for disposing of part of a shareholding. It sets up entity and gain-account
' lookups, totals the selected journals per account into a grid, and derives the entries that take
' the sold share of the investment and its reserves off the books. gf_Journal lays out its grid
' with gf_InitializeJEDGV and fills it from gf_RetrieveJournalRecord. gf_Generate_Journal reads an
' acquisition grid, scaled by the disposal ratio, and a journal grid, taken in full, and writes
' balanced lines into a result grid. The second gf_IntializeForm then reads that result grid and
' the gain figure to fill the summary text boxes. Apart from pclsChartOfAccount, the methods share
' data only through their ByRef arguments and outside values such as gCompanyCode and
' gRetainedEarning.
Imports DrateTix
Public Class clsWPiecemealAssociatedDisposal
    Inherits clsWProcessAssociate
#Region "Declaration"
    ''' <summary>
    ''' Used only to fetch one chart-of-account record by its Fin_COA_Code, for the investment
    ''' account and for gRetainedEarning, so the result rows can show that account's COA_Code and
    ''' Description.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour
#End Region

#Region "This function is used to initialize form for the first time load"
    ''' <summary>
    ''' Binds the entity lookup and the gain-account lookup to strConnection and limits both to
    ''' gCompanyCode; this only sets the query, filter and ordering, and runs nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboGain As FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = strConnection
                ' The join to Trx_Entity_History keeps only entities that have history rows, and
                ' DISTINCT folds the many history rows of one entity into a single entry.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description" & _
                                    " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK)" & _
                                    " ON      Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Entities whose EntityTypeCode is '5' are excluded, and the lookup returns the
                ' Description column.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            With cboGain
                .ConnectionString = strConnection
                ' The query joins level four up through level one of the chart so that it can
                ' filter on the level-one code.
                .SetQuerry = "SELECT A.Fin_COA_Code, A.COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                "" & " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                ' The group is checked on levels four, three and two, and only accounts whose
                ' level-one code is between 60 and 90 inclusive are offered.
                .WhereClause = "" & "WHERE A.GroupCode='" & gCompanyCode & "' AND B.GroupCode='" & gCompanyCode & "' AND       C.GroupCode='" & gCompanyCode & "' AND COA_LevelOne_Code BETWEEN 60 AND 90"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'This function is to assign sharetrading  TO  j journal data group
    Public Function gf_Generate_Journal(ByRef dgAcquisitionII As FMerge_DataGridViewEntry, _
                                        ByRef dgJournalII As FMerge_DataGridViewEntry, _
                                        ByRef numNoofshareP As FMerge_NumberBox, _
                                        ByRef numShareDisp As FMerge_NumberBox, _
                                        ByRef numInvestmentCost As FMerge_NumberBox, _
                                        ByRef dgResult As FMerge_DataGridViewEntry, _
                                        ByRef cboGain As FMerge_LookUp, _
                                        ByRef numDisposalProceed As FMerge_NumberBox, _
                                        ByRef numPercentage As Double, _
                                        ByRef numGainLossDisposal As Double, _
                                        ByRef cboSharePnlCOA As FMerge_LookUp, _
                                        ByRef cboInvestmentCOA As FMerge_LookUp, _
                                        ByRef iFinGoodWillCode As Integer, _
                                        ByRef numdgAcquistionInvest As Double, _
                                        ByRef numdgJournalInvest As Double, _
                                        ByRef numInvestResult As Double, _
                                        ByRef txtResultOCI As FMerge_TextBox _
                                        ) As Boolean

        Try
            Dim numInvest As Double
            Dim numInvestCost As Double
            Dim numShareDisc, numTotalSharePurchase As Double
            Dim dsInvestGetRev As DataSet
            Dim dtTemp As DataTable
            ' Text from the number boxes is converted implicitly, so a blank or non-numeric box
            ' throws and is reported through gclsError in the Catch.
            numInvestCost = numInvestmentCost.Text

            ' The result grid is cleared first, so each call rebuilds the journal instead of
            ' adding to earlier output.
            dgResult.Rows.Clear()
            dsInvestGetRev = New DataSet
            dtTemp = New DataTable
            ' dtTemp holds one row per reserve account with a running ReserveAmt; it feeds both
            ' the reserve lines and the retained-earnings total.
            With dtTemp
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Level4", Type.GetType("System.String"))
                .Columns.Add("ReserveAmt", Type.GetType("System.Double"))
            End With

            ' The ByRef outputs are reset so totals from a previous call don't carry over;
            ' numInvest is a local and starts at 0.
            numGainLossDisposal = 0
            numdgAcquistionInvest = 0
            numdgJournalInvest = 0
            numInvestResult = 0

            ' With 250 shares disposed of out of 1,000 purchased, numPercentage becomes 0.25, the
            ' share of each acquisition-grid amount that is reversed below.
            numShareDisc = CDbl(numShareDisp.Text)
            numTotalSharePurchase = CDbl(numNoofshareP.Text)

            ' Share counts and cost are made positive, so the ratio and the gain don't depend on
            ' the sign they were entered with.
            If numShareDisc < 0 Then
                numShareDisc = numShareDisc * -1
            End If
            If numTotalSharePurchase < 0 Then
                numTotalSharePurchase = numTotalSharePurchase * -1
            End If
            ' The gain is proceeds minus this positive cost, e.g. 120,000 - 100,000 = 20,000; the
            ' investment line further down then lowers or raises it.
            If numInvestCost < 0 Then
                numInvestCost = numInvestCost * -1
            End If

            'Get Percentage of disposal stock
            numPercentage = numShareDisc / numTotalSharePurchase

            'Get Gain or loss
            numGainLossDisposal = numDisposalProceed.Text - numInvestCost

            Dim strGain As String = cboSharePnlCOA.Text("Fin_COA_Code")
            ' The Fin_COA_Code of the account chosen in cboInvestmentCOA is returned ByRef and
            ' identifies the investment rows in both source grids and the first result line.
            iFinGoodWillCode = cboInvestmentCOA.Text("Fin_COA_Code")

            'Get Reserve    from chart of account
            Dim strSQL As String = "SELECT Fin_COA_Code, COA_Code, A.Description AS Level4 " _
                                    & "FROM M_COA_LevelFour A WITH (NOLOCK) " _
                                    & "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " _
                                    & "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " _
                                    & "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " _
                                    & "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 57) ORDER BY COA_Code"

            ' Accounts at COA_Level_Code 52, 53 and 57 for the company each become a dtTemp row,
            ' sorted by COA_Code.
            dsInvestGetRev = gf_ExecuteDataset(strSQL)
            With dsInvestGetRev
                If .Tables.Count > 0 Then
                    Dim dtRev As DataTable
                    Dim i As Integer

                    dtRev = .Tables(0)
                    If dtRev.Rows.Count > 0 Then
                        For i = 0 To dtRev.Rows.Count - 1
                            Dim dr As DataRow = dtTemp.NewRow
                            dr("Fin_COA_Code") = dtRev.Rows(i).Item("Fin_COA_Code")
                            dr("COA_Code") = dtRev.Rows(i).Item("COA_Code")
                            dr("Level4") = dtRev.Rows(i).Item("Level4")
                            ' Starting at 0 lets the grid loops add to ReserveAmt, and lets the
                            ' later pass drop accounts that received nothing.
                            dr("ReserveAmt") = 0
                            dtTemp.Rows.Add(dr)
                        Next
                    End If
                    dtRev = Nothing
                End If
            End With

            'Get from data grid view 1 and as follow:
            With dgAcquisitionII
                ' Acquisition amounts are scaled by numPercentage so only the disposed share is
                ' reversed: an investment row with Forex_Debit 400,000 at 0.25 adds 100,000 to
                ' numInvest, while numdgAcquistionInvest keeps the full 400,000.
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Fin_COA_Code").Tag = iFinGoodWillCode Then
                            numInvest = numInvest + ((.Rows(i).Cells("Forex_Debit").Value) - (.Rows(i).Cells("Forex_Credit").Value)) * numPercentage
                            numdgAcquistionInvest = numdgAcquistionInvest + ((.Rows(i).Cells("Forex_Debit").Value) - (.Rows(i).Cells("Forex_Credit").Value))
                        End If

                        'Get revevenu reserve
                        If dtTemp.Rows.Count > 0 Then
                            ' Rows are matched to a reserve account by the Fin_COA_Code in the
                            ' cell's Tag; a code that isn't a reserve account finds no match and
                            ' adds nothing.
                            Dim drRev() As DataRow = dtTemp.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            '-- Get Debit-or-Credit
                            If drRev.Length > 0 Then
                                ' Debit minus credit, times the ratio: a reserve credit of 8,000
                                ' at 0.25 adds -2,000, so a negative ReserveAmt means a credit
                                ' balance.
                                drRev(0).Item("ReserveAmt") = IsDBNumberNull(drRev(0).Item("ReserveAmt")) + ((.Rows(i).Cells("Forex_Debit").Value) - (.Rows(i).Cells("Forex_Credit").Value)) * numPercentage
                            End If
                        End If
                    Next
                End If
            End With

            'Get from data grid view 2 as follow:
            With dgJournalII
                ' Journal-grid amounts are not scaled; they are added in full to numInvest,
                ' numdgJournalInvest and ReserveAmt.
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Fin_COA_Code").Tag = iFinGoodWillCode Then
                            numInvest = numInvest + ((.Rows(i).Cells("Forex_Debit").Value) - (.Rows(i).Cells("Forex_Credit").Value))
                            numdgJournalInvest = numdgJournalInvest + ((.Rows(i).Cells("Forex_Debit").Value) - (.Rows(i).Cells("Forex_Credit").Value))
                        End If

                        'Get revevenu reserve
                        If dtTemp.Rows.Count > 0 Then
                            Dim drRev() As DataRow = dtTemp.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            '-- Get Debit-or-Credit
                            If drRev.Length > 0 Then
                                ' Continuing the example, a further reserve credit of 500 here
                                ' takes that account to -2,500.
                                drRev(0).Item("ReserveAmt") = IsDBNumberNull(drRev(0).Item("ReserveAmt")) + ((.Rows(i).Cells("Forex_Debit").Value) - (.Rows(i).Cells("Forex_Credit").Value))
                            End If
                        End If
                    Next
                End If
            End With

            With dtTemp
                If .Rows.Count > 0 Then
                    ' The loop runs from the end because Delete on a newly added row removes it
                    ' from the collection at once, which would shift the indexes of a forward
                    ' loop. Accounts that total zero are dropped, so no empty reserve lines are
                    ' written.
                    For i As Integer = .Rows.Count - 1 To 0 Step -1
                        If IsDBNumberNull(.Rows(i).Item("ReserveAmt")) = 0 Then
                            .Rows(i).Delete()
                        End If
                    Next
                End If
            End With

            'Get from data grid view 3 as follow:
            Dim dsRSInvest As DataSet = pclsChartOfAccount.gf_RetrieveRecord(iFinGoodWillCode, "All")
            ' The investment line is written only when numInvest is nonzero and the account record
            ' exists. Its balance is reversed: a debit of 30,000 goes to the credit cell 6 and
            ' lowers the gain by 30,000, so 20,000 becomes -10,000; a credit balance goes to cell
            ' 5 and raises the gain.
            If numInvest <> 0 And dsRSInvest.Tables(0).Rows.Count > 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dsRSInvest.Tables(0).Rows(0)("COA_Code")
                    .Cells(1).Value = dsRSInvest.Tables(0).Rows(0)("Description")
                    .Cells(0).Tag = iFinGoodWillCode
                    .Cells(1).Tag = iFinGoodWillCode
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    If numInvest >= 0 Then
                        ' FormatNumber's second argument is a digit count, so True becomes -1 (the
                        ' regional default number of decimals) and False becomes 0 (whole
                        ' numbers); every line below uses the same pattern.
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numInvest, True)
                        ' The formatted text is read back with CDbl and rounded, so the gain takes
                        ' the whole-number amount shown in the cell.
                        numGainLossDisposal = numGainLossDisposal + Math.Round(CDbl(.Cells(6).Value)) * -1
                    Else
                        .Cells(5).Value = FormatNumber(numInvest * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                        numGainLossDisposal = numGainLossDisposal + Math.Round(CDbl(.Cells(5).Value))
                    End If
                    ' The rate is fixed at 1, so cells 2 and 3 copy cells 5 and 6; all four are
                    ' then rounded to whole numbers.
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), True)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), True)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                    ' numInvestResult returns the unrounded investment amount to the caller.
                    numInvestResult = numInvest
                End With
            End If

            ' The balancing line on the cboGain account carries the same amount on the opposite
            ' side, e.g. a 30,000 debit when the investment line is credited 30,000.
            If numInvest <> 0 And dsRSInvest.Tables(0).Rows.Count > 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboGain.Text("COA_Code")
                    .Cells(1).Value = cboGain.Text("Description")
                    .Cells(0).Tag = cboGain.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboGain.Text("Fin_COA_Code")
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    If numInvest >= 0 Then
                        .Cells(5).Value = FormatNumber(numInvest, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numInvest * -1, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), True)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), True)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'Get revenue reserve
            Dim dbReserveAmt As Double
            ' One line is written per remaining reserve account, again reversing its balance: a
            ' ReserveAmt of -2,500 (a credit) is written as a 2,500 debit in cell 5, and a
            ' positive amount goes to the credit cell.
            If dtTemp.Rows.Count > 0 Then
                For i As Integer = 0 To dtTemp.Rows.Count - 1
                    dgResult.Rows.Add(1)
                    With dgResult.Rows(dgResult.RowCount - 1)
                        .Cells(0).Value = dtTemp.Rows(i).Item("COA_Code")
                        .Cells(1).Value = dtTemp.Rows(i).Item("Level4")
                        .Cells(0).Tag = dtTemp.Rows(i).Item("Fin_COA_Code")
                        .Cells(1).Tag = dtTemp.Rows(i).Item("Fin_COA_Code")
                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""
                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""
                        dbReserveAmt = 0
                        dbReserveAmt = IsDBNumberNull(dtTemp.Rows(i).Item("ReserveAmt"))
                        If dbReserveAmt >= 0 Then
                            .Cells(5).Value = FormatNumber(0, True)
                            .Cells(6).Value = FormatNumber(dbReserveAmt, True)
                        Else
                            .Cells(5).Value = FormatNumber(dbReserveAmt * -1, True)
                            .Cells(6).Value = FormatNumber(0, True)
                        End If
                        .Cells(4).Value = FormatNumber(1, True)
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                        .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), True)
                        .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), True)
                        .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                        .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                    End With
                Next
            End If

            'Get from retained earning
            Dim dsRetain As DataSet = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            ' The retained-earnings line offsets all reserve lines in one amount: a
            ' SUM(ReserveAmt) of -2,500 goes to the credit cell and a positive sum to the debit
            ' cell. With no reserve rows left, the loop above never ran and dbReserveAmt stays 0.
            If dtTemp.Rows.Count > 0 Then
                dbReserveAmt = 0
                dbReserveAmt = IsDBNumberNull(dtTemp.Compute("SUM(ReserveAmt)", ""))
            End If
            ' The line is skipped when the reserves net to zero or gRetainedEarning has no record.
            If dbReserveAmt <> 0 And dsRetain.Tables(0).Rows.Count > 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dsRetain.Tables(0).Rows(0)("COA_Code")
                    .Cells(1).Value = dsRetain.Tables(0).Rows(0)("Description")
                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    If dbReserveAmt >= 0 Then
                        .Cells(5).Value = FormatNumber(dbReserveAmt, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(dbReserveAmt * -1, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), True)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), True)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            Dim numResultOCI As Double
            numResultOCI = 0

            'Get investment revaluation reserve
            numResultOCI = IsDBNumberNull(txtResultOCI.Text)
            ' A nonzero OCI amount produces a pair of lines. A positive amount is credited to the
            ' cboGain account and debited to retained earnings, and a negative one goes the other
            ' way, so the pair always balances.
            If numResultOCI <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboGain.Text("COA_Code")
                    .Cells(1).Value = cboGain.Text("Description")
                    .Cells(0).Tag = cboGain.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboGain.Text("Fin_COA_Code")
                    If numResultOCI > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numResultOCI, True)
                    Else
                        .Cells(5).Value = FormatNumber(numResultOCI * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    ' Here the account text is filled only when the retained-earnings record was
                    ' found, while the Tags are set to gRetainedEarning either way.
                    If dsRetain.Tables.Count > 0 Then
                        If dsRetain.Tables(0).Rows.Count > 0 Then
                            .Cells(0).Value = dsRetain.Tables(0).Rows(0)("COA_Code")
                            .Cells(1).Value = dsRetain.Tables(0).Rows(0)("Description")
                        End If
                    End If
                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning
                    If numResultOCI > 0 Then
                        .Cells(5).Value = FormatNumber(numResultOCI, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numResultOCI * -1, True)
                    End If
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgControl with seven columns: two lookup columns tagged Fin_COA_Code, then
    ''' Forex_Debit, Forex_Credit, Rate, Debit and Credit. Rate, Debit and Credit are hidden but
    ''' still hold the values gf_Journal writes to them by name.
    ''' </summary>
    Private Function gf_InitializeJEDGV(ByRef dgControl As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgControl
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths follow header length: "Account Code" has 12 characters, giving 120, and
                ' Description gets 11 × 45 = 495.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Forex_Debit "
                ' The Forex_Debit header ends in a space, so its length is 12 and its width 132;
                ' Forex_Credit, Debit and Credit use column 2's header length and also get 132.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(2).Name = "Forex_Debit"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Forex_Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(3).Name = "Forex_Credit"

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
                .Columns(4).Name = "Rate"

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns("Rate").Visible = False
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Totals debit, credit and their forex counterparts per account across every journal listed in
    ''' sFinCode, a comma-separated string placed into IN (...). The inner ISNULL counts null
    ''' amounts as zero, and the outer one keeps each total non-null. Rows are ordered by COA_Code,
    ''' with the level-four description returned as Chart; on error the method reports it and
    ''' returns Nothing.
    ''' </summary>
    Private Function gf_RetrieveJournalRecord(ByRef sFinCode As String) As DataSet
        Try
            Dim strSQL As String
            strSQL = "SELECT A.Fin_COA_Code, " _
                                & "ISNULL(SUM(ISNULL(Debit,0)),0) AS Debit, " _
                                & "ISNULL(SUM(ISNULL(Credit,0)),0) AS Credit,        " _
                                & "ISNULL(SUM(ISNULL(Forex_Debit,0)),0) AS Forex_Debit, " _
                                & "ISNULL(SUM(ISNULL(Forex_Credit,0)),0) AS Forex_Credit,        " _
                                & "B.Description AS Chart, COA_Code" _
                                & " FROM Trx_Journal_Details A WITH (NOLOCK)" _
                                & " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON      A.Fin_COA_Code = B.Fin_COA_Code" _
                                & " WHERE Fin_JournalCode IN (" & sFinCode & ")" _
                                & " GROUP BY A.Fin_COA_Code, B.Description, COA_Code" _
                                & " ORDER BY COA_Code"

            Return gf_ExecuteDataset(strSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    Public Function gf_Journal(ByRef dgSelectResult As FMerge_DataGridViewEntry, _
                               ByRef dgResult As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsResult As DataSet
            Dim sFinCode As String

            ' Starting the list with 0 keeps the IN clause valid when nothing is selected;
            ' selecting journals 15 and 22 gives "0, 15, 22".
            sFinCode = "0"
            gf_InitializeJEDGV(dgResult)
            With dgSelectResult
                For i As Integer = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("Select").Value = True Then
                        ' Only numeric codes, converted with CLng, are added to the SQL text;
                        ' other values are skipped.
                        If IsNumeric(.Rows(i).Cells("Fin_JournalCode").Value) Then
                            sFinCode = sFinCode & ", " & CLng(.Rows(i).Cells("Fin_JournalCode").Value)
                        End If
                    End If
                Next
            End With
            dsResult = gf_RetrieveJournalRecord(sFinCode)
            With dsResult
                If .Tables.Count > 0 Then
                    Dim dtTemp As DataTable = .Tables(0)
                    If dtTemp.Rows.Count > 0 Then
                        For i As Integer = 0 To dtTemp.Rows.Count - 1
                            ' The visible forex columns and the hidden Debit and Credit columns
                            ' all receive the summed local Debit and Credit as whole numbers.
                            dgResult.Rows.Add(1)
                            With dgResult.Rows(dgResult.RowCount - 1)
                                .Cells(0).Value = dtTemp.Rows(i)("COA_Code")
                                .Cells(1).Value = dtTemp.Rows(i)("Chart")
                                .Cells(0).Tag = dtTemp.Rows(i)("Fin_COA_Code")
                                .Cells(1).Tag = dtTemp.Rows(i)("Fin_COA_Code")
                                .Cells(2).Value = FormatNumber(IsDBNumberNull(dtTemp.Rows(i)("Debit")), False)
                                .Cells(3).Value = FormatNumber(IsDBNumberNull(dtTemp.Rows(i)("Credit")), False)
                                .Cells(5).Value = FormatNumber(IsDBNumberNull(dtTemp.Rows(i)("Debit")), False)
                                .Cells(6).Value = FormatNumber(IsDBNumberNull(dtTemp.Rows(i)("Credit")), False)
                            End With
                        Next
                    End If
                    dtTemp = Nothing
                End If
            End With
            ' Each row is then netted to one side: Debit 700 and Credit 200 leave 500 in Debit and
            ' Forex_Debit and 0 on the credit side, and a negative result is written as a positive
            ' credit.
            With dgResult
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        Dim forex_debit, forex_credit, result As Double
                        forex_debit = .Rows(i).Cells("Forex_Debit").Value
                        forex_credit = .Rows(i).Cells("Forex_Credit").Value
                        result = forex_debit - forex_credit
                        If result >= 0 Then
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(result), False)
                            .Rows(i).Cells("Credit").Value = 0
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(result), False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                        Else
                            .Rows(i).Cells("Debit").Value = 0
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(result * -1), False)
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(result * -1), False)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Fills the summary boxes once the result grid exists. The group figure adds the OCI amount to
    ''' the numGainLossDisposal passed in, such as the value gf_Generate_Journal leaves in that
    ''' ByRef argument; e.g. -10,000 plus 3,000 OCI shows -7,000.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef numDisposalProceed As FMerge_NumberBox, _
                                     ByRef txtDisposalProceed As FMerge_TextBox, _
                                     ByRef txtCostOfInvestment As FMerge_TextBox, _
                                     ByRef numAcquisition As FMerge_NumberBox, _
                                     ByRef txtDisposalCompany As FMerge_TextBox, _
                                     ByRef dgResult As FMerge_DataGridViewEntry, _
                                     ByRef txtAcquisition As FMerge_TextBox, _
                                     ByRef txtDisposalGroup As FMerge_TextBox, _
                                     ByRef numGainLossDisposal As Double, _
                                     ByRef iFinGoodWillCode As Integer, _
                                     ByRef txtResultOCI As FMerge_TextBox) As Boolean
        Try
            Dim i As Integer
            Dim Acquisition As Double
            Acquisition = numAcquisition.Text

            If Acquisition < 0 Then
                Acquisition = Acquisition * -1
            End If
            txtDisposalProceed.Text = FormatNumber(numDisposalProceed.Text, False)
            ' Cost is made positive and rounded, and the company figure is proceeds minus cost,
            ' e.g. 120,000 - 100,000 = 20,000.
            txtCostOfInvestment.Text = Acquisition
            txtCostOfInvestment.Text = FormatNumber(Math.Round(CDbl(txtCostOfInvestment.Text), 0), False)
            ' The subtraction works on the formatted text through implicit conversion, so both
            ' boxes must hold text that parses as a number in the current culture.
            txtDisposalCompany.Text = txtDisposalProceed.Text - txtCostOfInvestment.Text
            txtDisposalCompany.Text = FormatNumber(Math.Round(CDbl(txtDisposalCompany.Text), 0), False)

            'Get iFinGoodwill from data grid view
            With dgResult
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' A row is compared with iFinGoodWillCode only after its Tag is set
                            ' and passes the IsDBNumberNothing check, so rows without an account
                            ' are passed over.
                            If Not .Cells("Fin_COA_Code").Tag Is Nothing Then
                                If Not IsDBNumberNothing(.Cells("Fin_COA_Code").Tag) = 0 Then
                                    If .Cells("Fin_COA_Code").Tag = iFinGoodWillCode Then
                                        ' Only the first investment row is used, and its credit
                                        ' minus debit becomes the acquisition figure, so a 30,000
                                        ' credit line shows as 30,000.
                                        txtAcquisition.Text = ((CDbl(.Cells("Debit").Value) - CDbl(.Cells("Credit").Value)) * -1)
                                        txtAcquisition.Text = FormatNumber(txtAcquisition.Text, False)
                                        Exit For
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With
            numGainLossDisposal = numGainLossDisposal + IsDBNumberNull(txtResultOCI.Text)
            txtDisposalGroup.Text = FormatNumber(numGainLossDisposal, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

End Class
