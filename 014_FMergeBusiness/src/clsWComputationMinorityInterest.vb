' Builds a journal that moves the share of an acquired entity's balances not bought by the group
' into a chosen minority interest account, and fills the lookups and summary boxes around it.
' gf_IntializeLookUpForm and the first gf_IntializeForm overload bind lookups to group-filtered
' SQL. gf_Generate_Journal then reads the acquisition grid, the share counts, the rate and two
' radio buttons, and writes dgResult plus several ByRef totals. Its fair-value path calls two
' retrieval functions that share one FROM/WHERE tail built by gf_RetrieveAcqGoodwillTSQL, and
' gf_ValidateMeasuredFairValue runs that same selection to report whether any record exists. The
' second gf_IntializeForm overload reads the finished dgResult, so it must run after journal
' generation.
#Region "Imports"

Imports System.Windows.Forms

#End Region

''' <summary>
''' Every query here filters on the global gCompanyCode, and the period filters follow the global
''' gTransactionYearType, so both must be set before any member is called.
''' </summary>
Public Class clsWComputationMinorityInterest : Inherits clsWProcessAssociate

#Region "Private varaible"
    ''' <summary>
    ''' Shared by gf_Generate_Journal for its account lookups: each gf_RetrieveRecord result is read
    ''' as Tables(0).Rows(0) with the columns COA_Code, Description and Fin_COA_Code.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour

#End Region

#Region "Intialize Function"
    ''' <summary>
    ''' Doubles each apostrophe so a value can sit inside a single-quoted SQL literal, e.g. A'B
    ''' becomes A''B; it is applied to the entity and period codes spliced into the queries below.
    ''' </summary>
    Private Shared Function lf_SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Sets connection, query, filter, sort and return column on each lookup; all three return
    ''' their Description column. An exception is caught and dropped, which can leave later lookups
    ''' unconfigured.
    ''' </summary>
    Public Function gf_IntializeLookUpForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboMinorityInterest As DrateTix.FMerge_LookUp, ByRef cboGoodwill As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT is needed because the join to Trx_Entity_History would otherwise list
                ' an entity once per history row.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"

                ' Limits entities to the current group and leaves out entity type '5'.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboMinorityInterest 'Minority Interest
                .ConnectionString = clsConnection.strConnection
                ' Four inner joins walk the account levels up to level one so the filter below can
                ' test COA_LevelOne_Code; no OrderBy is set, so rows come in the server's order.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                             "FROM M_COA_LevelFour " & _
                             "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code      " & _
                                    "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code      " & _
                                    "INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                ' Offers only accounts whose level-one code is 59.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
            End With

            ' The goodwill lookup is optional here, but gf_Generate_Journal reads cboGoodwill.Text
            ' unconditionally, so a journal run needs it to be set.
            If Not cboGoodwill Is Nothing Then
                With cboGoodwill
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description " & _
                                    "FROM M_COA_LevelFour A " & _
                                    "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code      " & _
                                        "INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code      " & _
                                        "INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"

                    ' Excluding 59 keeps goodwill candidates apart from the accounts offered in
                    ' the minority interest lookup.
                    .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code NOT IN (52, 59, 97, 98)"
                    ' The cast sorts codes by number, so 10 follows 9 instead of sitting between 1
                    ' and 2; a code that is not numeric text makes the cast fail on the server.
                    .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                    .ReturnValue = "Description"
                End With
            End If


        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Binds a lookup to three rows, one per holding column of the entity. blnIsProofOfMI decides
    ''' whether a pick yields the percentage or the row label.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, Optional ByRef blnIsProofOfMI As Boolean = False) As Boolean
        Dim sSQLCmd As String

        Try
            ' For each holding H above zero the row shows (1 - H/100) * 100, i.e. 100 - H: an
            ' ImmediateHolding of 80 gives 20. A null or zero holding yields 0, not 100, and a
            ' negative holding passes through unchanged through the ELSE branch.
            sSQLCmd = "WITH Share(Type, PercentageShare) AS " & _
                        "    ( " & _
                        "        SELECT 'Shareholding 1', " & _
                        "               CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                        "               ELSE ISNULL(ImmediateHolding, 0) END " & _
                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                        "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & lf_SqlText(sEntityCode) & "' " & _
                        "        UNION ALL " & _
                        "        SELECT 'Shareholding 2', " & _
                        "               CASE WHEN ISNULL(IntermediateHolding, 0) > 0 THEN (1-(ISNULL(IntermediateHolding, 0) / 100)) * 100 " & _
                        "               ELSE ISNULL(IntermediateHolding, 0) END " & _
                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                        "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & lf_SqlText(sEntityCode) & "' " & _
                        "        UNION ALL " & _
                        "        SELECT 'Shareholding 3', " & _
                        "               CASE WHEN ISNULL(UltimateHolding, 0) > 0 THEN (1-(ISNULL(UltimateHolding, 0) / 100)) * 100 " & _
                        "               ELSE ISNULL(UltimateHolding, 0) END " & _
                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                        "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & lf_SqlText(sEntityCode) & "' " & _
                        "    ) " & _
                        "SELECT Type, PercentageShare FROM Share"

            With cboPercentageShareHolding
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSQLCmd

                ' Default mode returns the numeric PercentageShare with text validation off. The
                ' proof mode returns the label in Type and turns validation on.
                If Not blnIsProofOfMI Then
                    .ReturnValue = "PercentageShare"
                    .AllowTextValidating = False
                Else
                    .ReturnValue = "Type"
                    .AllowTextValidating = True
                End If
            End With

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Fills dgResult in this order: per-account lines, a PL line, then the minority interest line
    ''' (share of net assets) or goodwill and minority lines (fair value), and finally a balancing
    ''' touch on the last row. Several ByRef arguments double as outputs. Returns True on success.
    ''' On error it clears the grid and totals and returns False.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboMinorityInterest As DrateTix.FMerge_LookUp, _
                                        ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                        ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                        ByRef numAcqRate As DrateTix.FMerge_NumberBox, _
                                        ByRef numDebit As DrateTix.FMerge_TextBox, _
                                        ByRef numCredit As DrateTix.FMerge_TextBox, _
                                        ByRef intMICOACode As Integer, _
                                        ByRef numMIAmt As Double, _
                                        ByRef numMIRate As Double, _
                                        ByRef numMIForexAmt As Double, _
                                        ByRef numPercentage As Double, _
                                        ByRef cboGoodwill As DrateTix.FMerge_LookUp, _
                                        ByRef rbtnShareNA As System.Windows.Forms.RadioButton, _
                                        ByRef rbtnMeasuredFairvalue As System.Windows.Forms.RadioButton, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef numGoodwill As Double, _
                                        ByRef intExtraMICOACode As Integer, _
                                        ByRef numExtraMIForexAmt As Double) As Boolean

        ' Not explicitly set, so it starts at the Double default of 0 on each call; it gathers the
        ' scaled net of every row whose Type is "PL".
        Dim CurrentPLs As Double 'current year controlling shareholders
        ' Sum of the scaled nets of rows whose level-one code is 50, 51, 52, 55 or 56; it feeds
        ' the share-of-net-assets line.
        Dim dblAcqStake As Double
        Dim dblConsiderationAmount As Double

        Dim iPos As Integer
        Dim NewRow As DataGridViewRow
        Dim CBRow As DataGridViewRow
        Dim GoodwillRow As DataGridViewRow

        Dim adsCOA, adsCOAGoodwill As DataSet
        Dim dblPercentage As Double

        Try

            dblConsiderationAmount = 0
            dblAcqStake = 0
            ' numGoodwill is built with += in the fair-value loop, so it must start at zero here
            ' or the caller's previous value would leak into the result.
            numGoodwill = 0
            iPos = 0
            ' Only the fair-value branch sets the extra outputs to real values; zeroing them here
            ' leaves them 0 in the other mode or when neither button is checked.
            intExtraMICOACode = 0
            numExtraMIForexAmt = 0
            ' This is the fraction of shares not purchased, and it is passed back to the caller.
            ' Example: 1,000,000 issued and 750,000 purchased give 0.25. Empty or non-numeric text
            ' throws, and the catch clears the grid and the totals. A zero issue count gives an
            ' infinite or NaN fraction instead of an error.
            numPercentage = 1 - (numTotalSharePurchase.Text / numTotalShareIssue.Text)
            ' Clearing first makes repeated generation replace the journal instead of appending to
            ' it.
            dgResult.Rows.Clear()

            'Current Year plus pess Statement' of Controlling Shareholders
            For iPos = 0 To dgAcquisition.Rows.Count - 1
                'Current Year plus pess Statement' of Controlling Shareholders
                Select Case dgAcquisition.Rows(iPos).Cells("Type").Value
                    ' A PL row is not excluded from the level-one test below, so a row that also
                    ' has one of those codes counts in both totals.
                    Case "PL"
                        'plus share percentage
                        CurrentPLs = CurrentPLs + ((dgAcquisition.Rows(iPos).Cells("Forex_Debit").Value - dgAcquisition.Rows(iPos).Cells("Forex_Credit").Value) * numPercentage)
                End Select

                'case COA 50-payables 51-receivables ,52 for Attributable to MI, 55,56-Intercompanies
                If dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value = 50 OrElse _
                    dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value = 51 OrElse _
                    dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value = 52 OrElse _
                    dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value = 55 OrElse _
                    dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value = 56 Then
                    ' Net balance scaled by the unpurchased fraction. Example: debit 0, credit
                    ' 40,000, fraction 0.25 gives -10,000.
                    dblPercentage = (dgAcquisition.Rows(iPos).Cells("Forex_Debit").Value - dgAcquisition.Rows(iPos).Cells("Forex_Credit").Value) * numPercentage
                    dblAcqStake = dblAcqStake + dblPercentage

                    ' Zero results add no line, but they have already been added to dblAcqStake,
                    ' where they change nothing.
                    If dblPercentage <> 0 Then
                        dgResult.Rows.Add(1)
                        With dgResult.Rows(dgResult.RowCount - 1)
                            .Cells(0).Value = dgAcquisition.Rows(iPos).Cells("Fin_COA_Code").Value
                            .Cells(1).Value = dgAcquisition.Rows(iPos).Cells("Description").Value
                            ' The Tag holds the source row's fin code, which later loops use to
                            ' pick rows; the Value shows the visible code.
                            .Cells(0).Tag = dgAcquisition.Rows(iPos).Cells("Fin_COA_Code").Tag 'need coa fin code
                            .Cells(1).Tag = dgAcquisition.Rows(iPos).Cells("Fin_COA_Code").Tag 'need coa fin code
                            ' Type and level-one code are kept in cells 7 and 8; the summary lines
                            ' added later put empty strings there.
                            .Cells(7).Value = dgAcquisition.Rows(iPos).Cells("Type").Value
                            .Cells(7).Tag = dgAcquisition.Rows(iPos).Cells("Type").Value
                            .Cells(8).Value = dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value
                            .Cells(8).Tag = dgAcquisition.Rows(iPos).Cells("COA_LevelOne_Code").Value

                            ' A positive net goes into cell 3 and a negative one into cell 2 as a
                            ' positive number. The -10,000 example gives cell 2 = 10,000 and cell
                            ' 3 = 0.
                            If dblPercentage > 0 Then
                                .Cells(2).Value = clsExtended.FormatNumber(0, True)
                                .Cells(3).Value = clsExtended.FormatNumber(dblPercentage, True)
                            Else
                                .Cells(2).Value = clsExtended.FormatNumber(dblPercentage * -1, True)
                                .Cells(3).Value = clsExtended.FormatNumber(0, True)
                            End If

                            'Account Value debit/credit * Acq Rate
                            .Cells(4).Value = numAcqRate.Text
                            ' Cells 5 and 6 are cells 2 and 3 times the acquisition rate: 10,000
                            ' at rate 3.2 gives 32,000.
                            .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                            .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                            ' Rounds to whole units with Math.Round's default banker's rounding:
                            ' 2.5 becomes 2 and 3.5 becomes 4.
                            .Cells(5).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(5).Value), 0)), False)
                            .Cells(6).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(6).Value), 0)), False)

                        End With
                    End If
                End If
            Next

            ' CurrentPLPreAcq is the fin code of the account that receives the scaled PL total.
            adsCOA = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")

            ' And is not short-circuited, so adsCOA is dereferenced even when CurrentPLs is 0. The
            ' line is added only when the total is non-zero and the account exists.
            If CurrentPLs <> 0 And adsCOA.Tables(0).Rows.Count > 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    ' The visible code comes from the record, while the Tag uses CurrentPLPreAcq
                    ' directly, matching how later loops read Tags.
                    .Cells(0).Value = adsCOA.Tables(0).Rows(0)("COA_Code")
                    .Cells(1).Value = adsCOA.Tables(0).Rows(0)("Description")
                    .Cells(0).Tag = CurrentPLPreAcq 'need coa fin code
                    .Cells(1).Tag = CurrentPLPreAcq 'need coa fin code
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    ' Same placement rule as the account lines: a positive total goes to cell 3, a
                    ' negative one to cell 2.
                    If CurrentPLs > 0 Then
                        .Cells(2).Value = clsExtended.FormatNumber(0, True)
                        .Cells(3).Value = clsExtended.FormatNumber(CurrentPLs, True)
                    Else
                        .Cells(2).Value = clsExtended.FormatNumber(CurrentPLs * -1, True)
                        .Cells(3).Value = clsExtended.FormatNumber(0, True)
                    End If

                    'Account Value debit/credit * Acq Rate
                    .Cells(4).Value = numAcqRate.Text
                    .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                    .Cells(5).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(5).Value), 0)), False)
                    .Cells(6).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(6).Value), 0)), False)

                End With
            End If

            ' Both account records are fetched before the branch, so both lookups need a selection
            ' even when only one record is used.
            adsCOA = pclsChartOfAccount.gf_RetrieveRecord(cboMinorityInterest.Text("Fin_COA_Code"), "All")
            adsCOAGoodwill = pclsChartOfAccount.gf_RetrieveRecord(cboGoodwill.Text("Fin_COA_Code"), "All")

            ' Share of net assets: one minority line for dblAcqStake + CurrentPLs, whose side is
            ' the reverse of the per-account placement.
            If rbtnShareNA.Checked = True Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    ' Rows(0) is read without a count check, so the minority interest and goodwill
                    ' lookups must both name existing accounts. Otherwise the catch ends the
                    ' method, clears the grid and zeroes the totals.
                    .Cells(0).Value = adsCOA.Tables(0).Rows(0)("COA_Code")
                    .Cells(1).Value = adsCOA.Tables(0).Rows(0)("Description")
                    .Cells(0).Tag = adsCOA.Tables(0).Rows(0)("Fin_COA_Code") 'need coa fin code
                    .Cells(1).Tag = adsCOA.Tables(0).Rows(0)("Fin_COA_Code") 'need coa fin code
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    'Account Value debit/credit * Acq Rate
                    If CDbl(dblAcqStake + CurrentPLs) > 0 Then
                        .Cells(2).Value = clsExtended.FormatNumber((dblAcqStake + CurrentPLs), True)
                        .Cells(3).Value = clsExtended.FormatNumber(0, True)
                        ' numMIAmt is read back from the formatted cell, so it carries the
                        ' formatted value and not the raw sum.
                        numMIAmt = .Cells(2).Value
                    Else
                        .Cells(2).Value = clsExtended.FormatNumber(0, True)
                        .Cells(3).Value = clsExtended.FormatNumber(((dblAcqStake + CurrentPLs) * -1), True)
                        numMIAmt = CDbl(.Cells(3).Value) * -1 'NCI should go to credit when negative value
                    End If

                    .Cells(4).Value = numAcqRate.Text
                    .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                    .Cells(5).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(5).Value), 0)), False)
                    .Cells(6).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(6).Value), 0)), False)
                End With

                ' These outputs tell the caller which account, rate and foreign amount the
                ' minority interest used.
                intMICOACode = cboMinorityInterest.Text("Fin_COA_Code")
                numMIRate = numAcqRate.Text 'mi forex rate
                ' Example: -25,000 at rate 3.2 gives -80,000 after rounding to whole units.
                numMIForexAmt = numMIAmt * numMIRate 'mi forex amount
                numMIForexAmt = Math.Round(numMIForexAmt, 0)

                ' This mode reports nothing through the extra outputs.
                intExtraMICOACode = 0
                numExtraMIForexAmt = 0
            End If

            'measured at fair value 
            If rbtnMeasuredFairvalue.Checked = True Then
                Dim numAcqGoodwillPercentage As Double
                Dim numAcqConsiderationAmount As Double
                Dim numTotalAmount As Double


                numAcqGoodwillPercentage = 0
                ' Both figures come from the same goodwill record selection for the chosen entity
                ' and period; each returns 0 when nothing matches or the query fails.
                numAcqGoodwillPercentage = gf_RetrieveAcqGoodwillPercentage(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))

                numAcqConsiderationAmount = gf_RetrieveNetConsiderationAmount(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))

                ' Guards the division; with a zero percentage numTotalAmount keeps its default of
                ' 0, so no minority amount is booked.
                If numAcqGoodwillPercentage <> 0 Then
                    ' Example: consideration 900,000, fraction 0.25, percentage 75 give 225,000 /
                    ' 75 = 3,000.
                    numTotalAmount = (numAcqConsiderationAmount * numPercentage) / numAcqGoodwillPercentage
                End If

                'MI% * Sum (Goodwill)
                If dgResult.Rows.Count > 0 Then
                    ' At this point dgResult holds only the per-account and PL lines, because this
                    ' mode has not added a minority line yet.
                    For iPos = 0 To dgResult.Rows.Count - 1
                        With dgResult.Rows(iPos)
                            ' Counts only rows whose Fin_COA_Code Tag gives a value above zero;
                            ' the difference of cells 5 and 6 is summed.
                            If clsExtended.IsDBNumberNothing(.Cells("Fin_COA_Code").Tag) > 0 Then
                                numGoodwill = numGoodwill + (.Cells(5).Value - .Cells(6).Value)
                            End If
                        End With
                    Next
                End If

                ' Goodwill is the rounded total minus that sum. A sum of 20,000 with a total of
                ' 3,000 gives (20,000 - 3,000) * -1 = -17,000.
                numGoodwill = (numGoodwill - Math.Round(numTotalAmount, 0)) * -1
                ' When goodwill is zero, the goodwill line is not added, but the minority interest
                ' line below is still added and the extra minority outputs are still set.
                If numGoodwill <> 0 Then
                    ' The goodwill account record must have a row, as with the minority record in
                    ' the other branch.
                    dgResult.Rows.Add(1)
                    With dgResult.Rows(dgResult.RowCount - 1)
                        .Cells(0).Value = adsCOAGoodwill.Tables(0).Rows(0)("COA_Code")
                        .Cells(1).Value = adsCOAGoodwill.Tables(0).Rows(0)("Description")
                        .Cells(0).Tag = adsCOAGoodwill.Tables(0).Rows(0)("Fin_COA_Code") 'need coa fin code
                        .Cells(1).Tag = adsCOAGoodwill.Tables(0).Rows(0)("Fin_COA_Code") 'need coa fin code
                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""
                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""

                        ' A positive goodwill goes to cell 2 and a negative one to cell 3; the
                        ' -17,000 example lands in cell 3.
                        If numGoodwill > 0 Then
                            .Cells(2).Value = clsExtended.FormatNumber(numGoodwill / numAcqRate.Text, True)
                            .Cells(3).Value = clsExtended.FormatNumber(0, True)
                        Else


                            .Cells(2).Value = clsExtended.FormatNumber(0, True)
                            .Cells(3).Value = clsExtended.FormatNumber((numGoodwill * -1) / numAcqRate.Text, True)
                        End If

                        'Account Value debit/credit * Acq Rate
                        .Cells(4).Value = numAcqRate.Text
                        .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                        .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                        .Cells(5).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(5).Value), 0)), False)
                        .Cells(6).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(6).Value), 0)), False)
                    End With
                End If

                    'NI line-(MI% * Sum (Goodwill))
                    dgResult.Rows.Add(1)
                    ' This line is added whether or not goodwill was. A negative total goes to
                    ' cell 2 and a positive one to cell 3, so 3,000 becomes 937.5 in cell 3 at
                    ' rate 3.2, and 3,000 in cell 6.
                    With dgResult.Rows(dgResult.RowCount - 1)
                        .Cells(0).Value = adsCOA.Tables(0).Rows(0)("COA_Code")
                        .Cells(1).Value = adsCOA.Tables(0).Rows(0)("Description")
                        .Cells(0).Tag = adsCOA.Tables(0).Rows(0)("Fin_COA_Code") 'need coa fin code
                        .Cells(1).Tag = adsCOA.Tables(0).Rows(0)("Fin_COA_Code") 'need coa fin code
                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""
                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""
                        If numTotalAmount < 0 Then
                            .Cells(2).Value = clsExtended.FormatNumber((numTotalAmount * -1) / numAcqRate.Text, True)
                            .Cells(3).Value = clsExtended.FormatNumber(0, True)
                        Else
                            .Cells(2).Value = clsExtended.FormatNumber(0, True)
                            .Cells(3).Value = clsExtended.FormatNumber(numTotalAmount / numAcqRate.Text, True)
                        End If
                        ' In this mode the minority amount is reported through the extra outputs,
                        ' not through numMIAmt.
                        numMIAmt = 0
                        'Account Value debit/credit * Acq Rate
                        .Cells(4).Value = numAcqRate.Text
                        .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                        .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                        .Cells(5).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(5).Value), 0)), False)
                        .Cells(6).Value = clsExtended.FormatNumber((Math.Round(CDbl(.Cells(6).Value), 0)), False)
                    End With

                ' The plain minority outputs are zeroed and the amount moves to the extra pair: a
                ' total of 3,000 gives numExtraMIForexAmt = -3,000.
                intMICOACode = 0
                numMIRate = numAcqRate.Text 'mi forex rate
                numMIForexAmt = 0

                intExtraMICOACode = cboMinorityInterest.Text("Fin_COA_Code")
                numExtraMIForexAmt = Math.Round(numTotalAmount, 0) * -1
            End If

            'balancing of debit and credit
            numDebit.TextAlign = HorizontalAlignment.Right
            ' The totals are rebuilt from every dgResult row, using the columns named Debit and
            ' Credit.
            numCredit.TextAlign = HorizontalAlignment.Right
            ' Reset to 0 before summing, since the text boxes still hold the previous run's
            ' totals.
            numDebit.Text = 0
            numCredit.Text = 0

            For iPos = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(iPos).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(iPos).Cells("Credit").Value)
            Next

            ' The summed totals are formatted before they are compared.
            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)

            ' Any difference, such as one left by rounding each line to whole units, is absorbed
            ' entirely by the last row, which is the final line added above.
            If numDebit.Text - numCredit.Text <> 0 Then
                With dgResult.Rows(dgResult.Rows.Count - 1)
                    ' Both inner branches use the same formula. Example: totals 100,001 debit and
                    ' 100,000 credit with a last debit of 500 make that debit 499. If the last row
                    ' has neither a positive debit nor a positive credit, nothing is adjusted.
                    If .Cells("Debit").Value > 0 Then
                        If CDbl(numDebit.Text) - CDbl(numCredit.Text) > 0 Then
                            .Cells("Debit").Value = clsExtended.FormatNumber((CDbl(.Cells("Debit").Value) - (CDbl(numDebit.Text) - CDbl(numCredit.Text))), False)
                        Else
                            .Cells("Debit").Value = clsExtended.FormatNumber((CDbl(.Cells("Debit").Value) - (CDbl(numDebit.Text) - CDbl(numCredit.Text))), False)
                        End If
                        ' x - (x - y) equals y, so the debit total becomes the credit total.
                        numDebit.Text = CDbl(numDebit.Text) - (CDbl(numDebit.Text) - CDbl(numCredit.Text))
                        numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
                    ' On the credit side the difference is added instead: debit 100,001, credit
                    ' 100,000 and a last credit of 500 give 501.
                    ElseIf .Cells("Credit").Value > 0 Then
                        If CDbl(numDebit.Text) - CDbl(numCredit.Text) > 0 Then
                            .Cells("Credit").Value = clsExtended.FormatNumber((CDbl(.Cells("Credit").Value) + (CDbl(numDebit.Text) - CDbl(numCredit.Text))), False)
                        Else
                            .Cells("Credit").Value = clsExtended.FormatNumber((CDbl(.Cells("Credit").Value) + (CDbl(numDebit.Text) - CDbl(numCredit.Text))), False)
                        End If
                        ' Likewise sets the credit total equal to the debit total.
                        numCredit.Text = CDbl(numCredit.Text) + (CDbl(numDebit.Text) - CDbl(numCredit.Text))
                        numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)
                    End If
                End With
            End If
            'end balancing of debit and credit

            gf_Generate_Journal = True

        Catch ex As Exception
            ' The grid and totals are reset, but ByRef outputs already assigned, such as
            ' numPercentage, keep their values.
            dgResult.Rows.Clear()
            numDebit.Text = clsExtended.FormatNumber(0, False)
            numCredit.Text = clsExtended.FormatNumber(0, False)
            gclsError.gf_ErrorHandler(ex, True)
            gf_Generate_Journal = False
        End Try
    End Function
    ''' <summary>
    ''' Returns total Cost minus total ControllingStakePremium over the selected goodwill records.
    ''' With no matching rows, SQL returns NULL, assigning it to a Double throws, and the catch
    ''' makes the result 0.
    ''' </summary>
    Public Function gf_RetrieveNetConsiderationAmount(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Double
        Dim dblConsideration As Double
        Dim adsAmount As DataSet
        Dim SQLCmd As String
        Dim SQLStr As String

        Try
            dblConsideration = 0
            adsAmount = New DataSet
            SQLStr = gf_RetrieveAcqGoodwillTSQL(sEntityCode, sPeriodCode)
            ' The tail from gf_RetrieveAcqGoodwillTSQL begins with FROM, so only the select list
            ' is written here.
            SQLCmd = "SELECT SUM(ISNULL(Cost,0)) - SUM(ISNULL(ControllingStakePremium,0)) " & SQLStr
            adsAmount = clsConnection.gf_ExecuteDataset(SQLCmd)
            With adsAmount
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The single aggregate cell is converted implicitly to Double.
                            dblConsideration = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

            Return (dblConsideration)

        Catch ex As Exception
            ' The catch does not Return, so the function ends with its default value of 0.
            dblConsideration = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the summed ShareholdingPercent over the same selection as the consideration amount.
    ''' </summary>
    Public Function gf_RetrieveAcqGoodwillPercentage(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Double
        Dim dblPercentage As Double
        Dim adsAmount As DataSet
        Dim SQLCmd As String
        Dim SQLStr As String

        Try
            dblPercentage = 0
            adsAmount = New DataSet
            SQLStr = gf_RetrieveAcqGoodwillTSQL(sEntityCode, sPeriodCode)
            ' The outer ISNULL turns an empty selection into 0 on the server, so no rows yields 0
            ' without an exception.
            SQLCmd = "SELECT ISNULL(SUM(ISNULL(ShareholdingPercent,0)),0) " & SQLStr
            adsAmount = clsConnection.gf_ExecuteDataset(SQLCmd)
            With adsAmount
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dblPercentage = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

            Return (dblPercentage)

        Catch ex As Exception
            dblPercentage = 0
        End Try
    End Function
    ''' <summary>
    ''' Builds the shared FROM/WHERE tail. It keeps acquisition goodwill records of the group for
    ''' the entity in the period window, and drops any record that has detail rows of group type
    ''' AddAcq in the same window.
    ''' </summary>
    Private Function gf_RetrieveAcqGoodwillTSQL(ByRef sEntityCode As String, ByRef sPeriodCode As String) As String
        Dim SQLStr As String

        ' The LEFT JOIN keeps main records that have no Trx_Goodwill_Extra row.
        SQLStr = "FROM Trx_Goodwill_Main A WITH (NOLOCK) " & _
                 "LEFT JOIN Trx_Goodwill_Extra B WITH (NOLOCK) ON      A.Fin_GoodwillCode = B.Fin_GoodwillCode " & _
                 "WHERE A.Fin_GoodwillCode IN (SELECT DISTINCT Fin_GoodwillCode" & _
                 "                              FROM Trx_Goodwill_Main WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON" & _
                 "                                   Trx_Goodwill_Main.Fin_Period_Code = M_Period.Fin_Period_Code" & _
                 "                              WHERE Fin_GoodwillType = 'W_AcquisitionGoodwill' AND" & _
                 "                                    Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND "

        ' The window depends on gTransactionYearType: "Year" matches the period's fiscal year,
        ' "Quarter" its year and quarter, and any other value the exact period code.
        If gTransactionYearType = "Year" Then
            SQLStr = SQLStr & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                              "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
        ElseIf gTransactionYearType = "Quarter" Then
            SQLStr = SQLStr & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                              "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)" & _
                              "                    WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
        Else
            SQLStr = SQLStr & "Trx_Goodwill_Main.Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "' AND "
        End If

        ' The entity filter closes the IN subquery's WHERE before NOT IN opens a second subquery,
        ' which repeats the same window.
        SQLStr = SQLStr & "Entity_Code = '" & lf_SqlText(sEntityCode) & "' AND " & _
                          "Fin_GoodwillCode NOT IN (SELECT DISTINCT Trx_Goodwill_Main.Fin_GoodwillCode" & _
                          "                          FROM Trx_Goodwill_Main WITH (NOLOCK) INNER JOIN Trx_Goodwill_Detail WITH (NOLOCK) ON" & _
                          "                               Trx_Goodwill_Main.Fin_GoodwillCode = Trx_Goodwill_Detail.Fin_GoodwillCode" & _
                          "                               INNER JOIN M_Period WITH (NOLOCK) ON" & _
                          "                               Trx_Goodwill_Main.Fin_Period_Code = M_Period.Fin_Period_Code" & _
                          "                          WHERE Fin_GoodwillType = 'W_AcquisitionGoodwill' AND Fin_GoodwillGroupType = 'AddAcq' AND" & _
                          "                                Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND "

        If gTransactionYearType = "Year" Then
            SQLStr = SQLStr & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                              "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
        ElseIf gTransactionYearType = "Quarter" Then
            SQLStr = SQLStr & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                              "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)" & _
                              "                    WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
        Else
            SQLStr = SQLStr & "Trx_Goodwill_Main.Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "' AND "
        End If

        ' The two closing brackets end the NOT IN subquery and then the IN subquery.
        SQLStr = SQLStr & "Entity_Code = '" & lf_SqlText(sEntityCode) & "'))"

        Return SQLStr
    End Function

    ''' <summary>
    ''' Returns True only when the acquisition goodwill selection for the entity and period finds at
    ''' least one record. sString hands gTransactionYearType back to the caller.
    ''' </summary>
    Public Function gf_ValidateMeasuredFairValue(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef sPeriodCode As String, ByRef sString As String) As Boolean
        Dim adsMeasureFair As DataSet
        Dim sMeasuredSQLQuery As String

        Try
            gf_ValidateMeasuredFairValue = True
            adsMeasureFair = New DataSet

            ' sString now holds the same value as gTransactionYearType, so the two window blocks
            ' below pick the same branch.
            sString = gTransactionYearType
            sMeasuredSQLQuery = "SELECT DISTINCT " & _
                                "Fin_GoodwillCode " & _
                                "FROM Trx_Goodwill_Main WITH (NOLOCK) " & _
                                "INNER JOIN M_Period WITH (NOLOCK) ON      " & _
                                      "Trx_Goodwill_Main.Fin_Period_Code = M_Period.Fin_Period_Code " & _
                                "WHERE Fin_GoodwillType = 'W_AcquisitionGoodwill' AND " & _
                                     "Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND "

            ' Same window rules as gf_RetrieveAcqGoodwillTSQL: year, year and quarter, or exact
            ' period.
            If sString = "Year" Then
                sMeasuredSQLQuery = sMeasuredSQLQuery & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                                                "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
            ElseIf sString = "Quarter" Then
                sMeasuredSQLQuery = sMeasuredSQLQuery & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                                                "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)" & _
                                                                  "                    WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
            Else
                sMeasuredSQLQuery = sMeasuredSQLQuery & "Trx_Goodwill_Main.Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "' AND "
            End If

            ' Unlike the shared tail, this query selects the codes directly, so only the NOT IN
            ' subquery follows.
            sMeasuredSQLQuery = sMeasuredSQLQuery & "Entity_Code = '" & lf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                                                    "Fin_GoodwillCode NOT IN (SELECT DISTINCT Trx_Goodwill_Main.Fin_GoodwillCode " & _
                                                                         "FROM Trx_Goodwill_Main WITH (NOLOCK) " & _
                                                                         "INNER JOIN Trx_Goodwill_Detail WITH (NOLOCK) ON      " & _
                                                                              "Trx_Goodwill_Main.Fin_GoodwillCode = Trx_Goodwill_Detail.Fin_GoodwillCode      " & _
                                                                         "INNER JOIN M_Period WITH (NOLOCK) ON " & _
                                                                               "Trx_Goodwill_Main.Fin_Period_Code = M_Period.Fin_Period_Code " & _
                                                                         "WHERE Fin_GoodwillType = 'W_AcquisitionGoodwill' AND Fin_GoodwillGroupType = 'AddAcq' AND       " & _
                                                                            "Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND "

            If gTransactionYearType = "Year" Then
                sMeasuredSQLQuery = sMeasuredSQLQuery & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                                                "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
            ElseIf gTransactionYearType = "Quarter" Then
                sMeasuredSQLQuery = sMeasuredSQLQuery & "Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                                                "                  WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)" & _
                                                                    "                    WHERE Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "') AND "
            Else
                sMeasuredSQLQuery = sMeasuredSQLQuery & "Trx_Goodwill_Main.Fin_Period_Code = '" & lf_SqlText(sPeriodCode) & "' AND "
            End If

            ' A single closing bracket ends the NOT IN subquery.
            sMeasuredSQLQuery = sMeasuredSQLQuery & "Entity_Code = '" & lf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "')"

            adsMeasureFair = clsConnection.gf_ExecuteDataset(sMeasuredSQLQuery)

            With adsMeasureFair
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Zero rows, no tables or an exception each give False.
                        If .Rows.Count = 0 Then
                            gf_ValidateMeasuredFairValue = False
                        End If
                    End With
                Else
                    gf_ValidateMeasuredFairValue = False
                End If
            End With

        Catch ex As Exception
            gf_ValidateMeasuredFairValue = False
        End Try
    End Function

    ''' <summary>
    ''' Splits the generated journal: the goodwill row feeds txtGoodwill, the minority row feeds
    ''' txtInvestment (and txtGoodwill in share mode), and every other coded row goes to
    ''' dgCalculation.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboGoodwill As DrateTix.FMerge_LookUp, _
                                     ByRef txtInvestment As DrateTix.FMerge_TextBox, _
                                     ByRef dgCalculation As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef txtGoodwill As DrateTix.FMerge_TextBox, _
                                     ByRef cboMinorityInterest As DrateTix.FMerge_LookUp, _
                                     ByRef rbtnShareNA As System.Windows.Forms.RadioButton, _
                                     ByRef rbtnMeasuredFairvalue As System.Windows.Forms.RadioButton) As Boolean
        Dim numInvestmentsAmt As Double
        Dim numGoodwillAmt As Double
        Dim intPos As Integer
        Dim CalRow As DataGridViewRow

        Try
            ' Cleared first so an exception leaves the boxes empty instead of showing old totals.
            txtInvestment.Text = ""
            txtGoodwill.Text = ""
            With dgCalculation

                ' The columns are rebuilt on each call, so any earlier layout is discarded.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Account Code"
                ' Widths come from header length: "Account Code" is 12 × 10 = 120, "Description"
                ' 11 × 45 = 495, and "Amount " with its trailing space 7 × 22 = 154.
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10
                .Columns.Item(0).Name = "Fin_COA_Code"
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 45
                .Columns.Item(1).Name = "Description"
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "Amount "
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 22
                .Columns.Item(2).Name = "Amount"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            With dgResult
                If .Rows.Count > 0 Then
                    For intPos = 0 To .Rows.Count - 1
                        CalRow = .Rows(intPos)
                        ' Rows with no Tag, or whose Tag gives 0, are skipped.
                        If Not CalRow.Cells("Fin_COA_Code").Tag Is Nothing Then
                            If Not clsExtended.IsDBNumberNothing(CalRow.Cells("Fin_COA_Code").Tag) = 0 Then
                                ' The goodwill test comes first, so if both lookups named the same
                                ' account the row would count as goodwill.
                                If CalRow.Cells("Fin_COA_Code").Tag = cboGoodwill.Text("Fin_COA_Code") Then
                                    If rbtnMeasuredFairvalue.Checked = True Then
                                        numGoodwillAmt = CDbl(CalRow.Cells("Debit").Value) - CDbl(CalRow.Cells("Credit").Value)
                                    End If
                                ElseIf CalRow.Cells("Fin_COA_Code").Tag = cboMinorityInterest.Text("Fin_COA_Code") Then
                                    ' The amount is negated: a credit of 80,000 with no debit
                                    ' gives 80,000. If several rows match, the last one wins
                                    ' because the values are assigned, not summed.
                                    If rbtnShareNA.Checked = True Then
                                        numGoodwillAmt = (CDbl(CalRow.Cells("Debit").Value) - CDbl(CalRow.Cells("Credit").Value)) * -1
                                    End If
                                    ' The investment total is set in both modes; in fair-value
                                    ' mode only this box gets the minority amount.
                                    numInvestmentsAmt = (CDbl(CalRow.Cells("Debit").Value) - CDbl(CalRow.Cells("Credit").Value)) * -1
                                Else
                                    With dgCalculation

                                        ' Every other coded row, including the PL line, is listed
                                        ' with its net debit minus credit.
                                        .Rows.Add(1)

                                        With .Rows(.RowCount - 1)
                                            .Cells(0).Value = CalRow.Cells("Fin_COA_Code").Value
                                            .Cells(1).Value = CalRow.Cells("Description").Value
                                            .Cells(2).Value = CDbl(CalRow.Cells("Debit").Value) - CDbl(CalRow.Cells("Credit").Value)
                                            .Cells(2).Value = clsExtended.FormatNumber(.Cells(2).Value, False)
                                        End With

                                    End With
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' Both totals stay 0 when no matching row was found.
            txtInvestment.Text = clsExtended.FormatNumber(numInvestmentsAmt, False)
            txtInvestment.TextAlign = HorizontalAlignment.Right

            txtGoodwill.Text = clsExtended.FormatNumber(numGoodwillAmt, False)
            txtGoodwill.TextAlign = HorizontalAlignment.Right

        Catch ex As Exception

        End Try
    End Function
#End Region

End Class
