' Builds the goodwill-on-acquisition journal for an acquired entity and sets up the lookups, rate
' and breakdown that surround it. The lookup overloads point the entity, goodwill-account,
' investment-account and shareholding lookups at their queries, and the import-rate overload fills
' the acquisition rate box. gf_Generate_Journal needs all of these in place, because it reads the
' COA_Code, Description and Fin_COA_Code columns of the goodwill and investment lookups and the
' rate text. It takes a pre-acquisition trial balance grid, scales it by the purchased share of
' the entity, writes reversing rows, a goodwill row and an investment row into a result grid, and
' pushes any rounding difference into the goodwill row. The overload that takes the result grid
' then reads those rows back by their Fin_COA_Code tags and splits them into investment, goodwill
' and the other accounts.
Option Explicit On

Imports DrateTix
Imports FMergeControl
Imports MelbeTor
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel


Public Class clsWAcquisitionGoodwill
    Inherits clsWProcessAssociate

    ''' <summary>The amount gf_RetreiveAddAccAmt reads: 0 the remeasurement gain of a bargain purchase.</summary>
    Public Enum enumType
        GoodwillByBargainPurchase = 0
    End Enum

    'Declare Class variable
    Private pclsChartOfAccount As New clsCOA_LevelFour
    ''' <summary>
    ''' Used only when the journal is built for another form: it supplies the stored goodwill
    ''' percentage and the net consideration for the chosen entity and period.
    ''' </summary>
    Private pclsWComputationMinorityInterest As New clsWComputationMinorityInterest

    ''' <summary>
    ''' Points three lookups at the database connection with their queries, filters and display
    ''' column. Entities come from the current group that have at least one history row. Goodwill
    ''' accounts are the group's level-four accounts outside four level-one codes. Investment
    ''' accounts are the group's level-four accounts under level-one code 10. No value is assigned
    ''' to the function result.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGoodWill As DrateTix.FMerge_LookUp, ByRef cboInvestment As DrateTix.FMerge_LookUp) As Boolean
        With cboEntity
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, " & _
                            "M_Entity_Main.Description " & _
                            "FROM M_Entity_Main WITH (NOLOCK) " & _
                            "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                            "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
            ' Quotes in the group code are doubled before being placed in the SQL text, so a code
            ' such as O'B becomes O''B. DISTINCT in the query above collapses the repeated rows
            ' the history join gives when an entity has several history entries.
            .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND EntityTypeCode <> '5'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        With cboGoodWill
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description " & _
                            "FROM M_COA_LevelFour A " & _
                            "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
            .WhereClause = "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code NOT IN (52, 59, 97, 98)"
            ' Casting to a number orders the accounts numerically, so code 100 follows 99 rather
            ' than 10. Any COA_Code that is not numeric makes the cast, and so the query, fail.
            .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            .ReturnValue = "Description"
        End With

        With cboInvestment
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                            "FROM M_COA_LevelFour " & _
                            "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' Unlike the goodwill lookup, this one has no ORDER BY, so the rows appear in whatever
            ' order the server returns them.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code = '10'"
            .ReturnValue = "Description"
        End With
    End Function
    ''' <summary>
    ''' Sets up the shareholding lookup for one entity, with one row per holding level. The rows are
    ''' labelled Shareholding 1, 2 and 3 and hold the entity's immediate, intermediate and ultimate
    ''' holding. Any exception is swallowed, which leaves the lookup as it was.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, ByRef sEntityCode As String) As Boolean
        Dim sSql As String
        Try
            ' Each branch of the UNION ALL reads the same entity row. ISNULL turns a missing
            ' holding into 0, so a known entity always yields three rows. An entity code that
            ' matches nothing yields none.
            sSql = "WITH Share(Type, PercentageShare) AS " & _
                            "    ( " & _
                            "        SELECT 'Shareholding 1', ISNULL(ImmediateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                            "        WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "' " & _
                            "        UNION ALL " & _
                            "        SELECT 'Shareholding 2', ISNULL(IntermediateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                            "        WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "' " & _
                            "        UNION ALL " & _
                            "        SELECT 'Shareholding 3', ISNULL(UltimateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                            "        WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "' " & _
                            "    ) SELECT Type, PercentageShare FROM Share"
            With cboPercentageShareHolding
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSql
                .ReturnValue = "PercentageShare"
                .AllowTextValidating = False
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Rebuilds dgResult from the trial balance in dgAcquisition and returns values to the caller
    ''' through the ByRef arguments: the purchase share, the goodwill account, the goodwill amount,
    ''' rate and forex amount, and the debit and credit totals. dgResult must have at least nine
    ''' cells per row, plus columns named Fin_COA_Code, Debit and Credit, because the code writes by
    ''' index and reads by name. Exceptions go to gclsError.gf_ErrorHandler and the grid is left
    ''' partly filled.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef cboGoodwill As DrateTix.FMerge_LookUp, _
                                                        ByRef cboInvestment As DrateTix.FMerge_LookUp, _
                                                            ByRef numAcquisition As DrateTix.FMerge_NumberBox, _
                                                                ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                                                    ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                                                        ByRef numAcqRate As DrateTix.FMerge_NumberBox, _
                                                                            ByRef numDebit As DrateTix.FMerge_TextBox, _
                                                                                ByRef numCredit As DrateTix.FMerge_TextBox, _
                                                                                    ByRef intGoodwillCOACode As Integer, _
                                                                                        ByRef numGoodwillAmt As Double, _
                                                                                            ByRef numGoodwillRate As Double, _
                                                                                                ByRef numGoodwillForexAmt As Double, _
                                                                                                    ByRef numPercentage As Double, _
                                                                                                        ByRef sFormName As String, _
                                                                                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                                                                                ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim dsTemp As DataSet
        Dim dblTempAmount As Double
        Dim dblTempNonMIAmount As Double
        Dim dblPreAcqAmount As Double
        Dim iCount As Integer
        Dim dblGoodwillAmount As Double

        Try
            Dim dblNetConsideration As Double
            Dim dblConsiderationAmount As Double
            Dim dblAdjustment As Double
            Dim iCountGoodwill As Integer
            dblTempAmount = 0
            dblGoodwillAmount = 0

            ''Assign the New percentage to be used elsewhere
            numPercentage = numTotalSharePurchase.Text / numTotalShareIssue.Text

            ' numPercentage, set just above, is shares purchased divided by shares issued. For
            ' example, 600,000 / 1,000,000 gives 0.6. Every later amount is scaled by it. Clearing
            ' the result rows here makes each call rebuild the journal from scratch rather than
            ' append to the last one.
            dgResult.Rows.Clear()

            ' dblTempAmount gathers the unscaled Forex_Debit minus Forex_Credit of every PL row
            ' and every balance-sheet row. The goodwill branch later scales this total by the
            ' share and the rate. A row typed PL whose level-one code is also in the balance-sheet
            ' list is added twice.
            For iCount = 0 To dgAcquisition.Rows.Count - 1

                ' PL rows do not get their own journal line. Their share-weighted net is pooled in
                ' dblPreAcqAmount and posted as one pre-acquisition current PL line after the
                ' loop.
                If dgAcquisition.Rows(iCount).Cells.Item("Type").Value = "PL" Then
                    'This is for PL
                    dblPreAcqAmount = dblPreAcqAmount + ((dgAcquisition.Rows(iCount).Cells.Item("Forex_Debit").Value - dgAcquisition.Rows(iCount).Cells.Item("Forex_Credit").Value) * numPercentage)
                    dblTempAmount += dgAcquisition.Rows(iCount).Cells.Item("Forex_Debit").Value - dgAcquisition.Rows(iCount).Cells.Item("Forex_Credit").Value
                    dblGoodwillAmount += ((dgAcquisition.Rows(iCount).Cells.Item("Forex_Debit").Value - dgAcquisition.Rows(iCount).Cells.Item("Forex_Credit").Value) * numPercentage)
                    ' The running total is rounded to a whole number after each row, so it can
                    ' drift from rounding the final sum once.
                    dblGoodwillAmount = Math.Round(dblGoodwillAmount, 0)
                End If


                'This will consider only Balance Sheet Account for remaining  balance
                If (dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value = 50 Or _
                        dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value = 51 Or _
                        dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value = 52 Or _
                        dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value = 55 Or _
                        dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value = 56) Then

                    ' Only level-one codes 50, 51, 52, 55 and 56 are treated as balance-sheet
                    ' accounts here. Rows with any other code add nothing to any total.
                    dblTempNonMIAmount = (dgAcquisition.Rows(iCount).Cells.Item("Forex_Debit").Value - dgAcquisition.Rows(iCount).Cells.Item("Forex_Credit").Value) * numPercentage
                    dblTempAmount += dgAcquisition.Rows(iCount).Cells.Item("Forex_Debit").Value - dgAcquisition.Rows(iCount).Cells.Item("Forex_Credit").Value
                    dblGoodwillAmount += (dgAcquisition.Rows(iCount).Cells.Item("Forex_Debit").Value - dgAcquisition.Rows(iCount).Cells.Item("Forex_Credit").Value) * numPercentage

                    dblGoodwillAmount = Math.Round(dblGoodwillAmount, 0)

                    ' A balance that scales to exactly zero adds no line, but its unscaled amount
                    ' has already gone into dblTempAmount.
                    If dblTempNonMIAmount <> 0 Then

                        'New Account Row
                        dgResult.Rows.Add(1)
                        Dim drAcqRow As DataGridViewRow

                        drAcqRow = dgResult.Rows(dgResult.RowCount - 1)

                        With drAcqRow

                            .Cells(0).Value = dgAcquisition.Rows(iCount).Cells.Item("Fin_COA_Code").Value
                            .Cells(1).Value = dgAcquisition.Rows(iCount).Cells.Item("Description").Value

                            ' Both tags take the source row's Fin_COA_Code tag. Later steps select
                            ' rows through that tag, not through the displayed code.
                            .Cells(0).Tag = dgAcquisition.Rows(iCount).Cells.Item("Fin_COA_Code").Tag
                            .Cells(1).Tag = dgAcquisition.Rows(iCount).Cells.Item("Fin_COA_Code").Tag

                            .Cells(7).Value = dgAcquisition.Rows(iCount).Cells.Item("Type").Value
                            .Cells(7).Tag = dgAcquisition.Rows(iCount).Cells.Item("Type").Value


                            'Use for data processing
                            .Cells(8).Value = dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value
                            .Cells(8).Tag = dgAcquisition.Rows(iCount).Cells.Item("COA_LevelOne_Code").Value

                            ' The line reverses the scaled balance: a debit balance of 1,000 at a
                            ' 0.6 share becomes a credit of 600 in cell 3, and a credit balance
                            ' becomes a debit in cell 2.
                            If dblTempNonMIAmount > 0 Then
                                .Cells(2).Value = FormatNumber(0, True)
                                .Cells(3).Value = FormatNumber(dblTempNonMIAmount, True)
                            Else
                                .Cells(2).Value = FormatNumber((dblTempNonMIAmount) * -1, True)
                                .Cells(3).Value = FormatNumber(0, True)
                            End If

                            .Cells(4).Value = numAcqRate.Text

                            'Store in both LCY and CCY
                            .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                            .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, True)

                            ' Math.Round with no mode uses banker's rounding, so a half goes to
                            ' the even neighbour: 900.5 becomes 900 and 901.5 becomes 902.
                            .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                        End With
                    End If

                End If

            Next

            'This is for Pre Acquisition Tag Current PL Account
            dsTemp = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")

            ' The line is added only when the pooled PL share is non-zero and the pre-acquisition
            ' current PL account exists. Otherwise the PL share appears in no line of its own and
            ' is reached only through dblTempAmount.
            If dblPreAcqAmount <> 0 And dsTemp.Tables(0).Rows.Count > 0 Then

                'New Account Row
                dgResult.Rows.Add(1)
                Dim drAcqRow As DataGridViewRow

                drAcqRow = dgResult.Rows(dgResult.RowCount - 1)

                With drAcqRow

                    .Cells(0).Value = dsTemp.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dsTemp.Tables(0).Rows(0).Item("Description")

                    ' This line is tagged with the CurrentPLPreAcq code, unlike the trial balance
                    ' lines, which carry their source tag.
                    .Cells(0).Tag = CurrentPLPreAcq
                    .Cells(1).Tag = CurrentPLPreAcq

                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""

                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    If dblPreAcqAmount > 0 Then
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(dblPreAcqAmount, True)
                    Else
                        .Cells(2).Value = FormatNumber((dblPreAcqAmount) * -1, True)
                        .Cells(3).Value = FormatNumber(0, True)
                    End If

                    .Cells(4).Value = numAcqRate.Text

                    'Store in both LCY and CCY
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, True)

                    ' The debit side rounds halves away from zero (900.5 becomes 901), while the
                    ' credit side below uses the default banker's rounding.
                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0, MidpointRounding.AwayFromZero), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                End With

            End If

            ' The W_AcquisitionGoodwill form computes goodwill directly from the acquisition cost.
            ' Any other form computes it as the figure that balances the lines already built,
            ' against an adjustment derived from stored goodwill data.
            If sFormName = "W_AcquisitionGoodwill" Then

                'New Account Row
                dgResult.Rows.Add(1)
                Dim drAcqRow As DataGridViewRow

                drAcqRow = dgResult.Rows(dgResult.RowCount - 1)
                ' The goodwill row index is kept so the rounding difference found after the totals
                ' can be applied to this row.
                iCountGoodwill = dgResult.RowCount - 1

                With drAcqRow

                    .Cells(0).Value = cboGoodwill.Text("COA_Code")
                    .Cells(1).Value = cboGoodwill.Text("Description")

                    .Cells(0).Tag = cboGoodwill.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboGoodwill.Text("Fin_COA_Code")

                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""

                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    ' Goodwill equals acquisition cost plus the unscaled total times share times
                    ' rate. For example, cost 1,000,000, total -800,000, share 0.6 and rate 1.5
                    ' give 1,000,000 - 720,000 = 280,000, a debit. A result of zero or less is
                    ' shown as a credit.
                    If numAcquisition.Text + (dblTempAmount * numPercentage * numAcqRate.Text) > 0 Then
                        .Cells(2).Value = FormatNumber(numAcquisition.Text + (dblTempAmount * numPercentage * numAcqRate.Text), True)
                        .Cells(3).Value = FormatNumber(0, True)
                        numGoodwillAmt = .Cells(2).Value
                    Else
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber((numAcquisition.Text + (dblTempAmount * numPercentage * numAcqRate.Text)) * -1, True)
                        ' numGoodwillAmt carries the sign, positive for a debit and negative for a
                        ' credit, read back from the formatted cell.
                        numGoodwillAmt = .Cells(3).Value * -1
                    End If

                    ' The goodwill amount has already been converted by the rate in the formula,
                    ' so the rate cell is 1 and cells 5 and 6 repeat cells 2 and 3 rounded.
                    .Cells(4).Value = 1
                    'Store in both LCY and CCY
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * 1, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * 1, True)

                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                End With

                intGoodwillCOACode = cboGoodwill.Text("Fin_COA_Code")

                ' numGoodwillRate receives the acquisition rate, while numGoodwillForexAmt just
                ' below is the signed goodwill amount rounded, not divided by that rate.
                numGoodwillRate = FormatNumber(numAcqRate.Text, True)

                numGoodwillForexAmt = numGoodwillAmt
                numGoodwillForexAmt = Math.Round(numGoodwillForexAmt, 0)

                ''Add additional Entries for movement
                'New Account Row
                dgResult.Rows.Add(1)
                Dim drAcqRow1 As DataGridViewRow

                drAcqRow1 = dgResult.Rows(dgResult.RowCount - 1)

                With drAcqRow1

                    .Cells(0).Value = cboInvestment.Text("COA_Code")
                    .Cells(1).Value = cboInvestment.Text("Description")

                    .Cells(0).Tag = cboInvestment.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboInvestment.Text("Fin_COA_Code")

                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""

                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    ' The investment line offsets the acquisition cost: a positive cost is
                    ' credited and a negative one is debited, at rate 1.
                    If numAcquisition.Text > 0 Then
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(numAcquisition.Text, True)
                    Else
                        .Cells(2).Value = FormatNumber(numAcquisition.Text * -1, True)
                        .Cells(3).Value = FormatNumber(0, True)
                    End If


                    .Cells(4).Value = FormatNumber(1, True)
                    'Store in both LCY and CCY
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, True)

                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                End With


            Else
                'For adjustment
                dblConsiderationAmount = 0
                dblAdjustment = 0
                dblTempAmount = 0
                dblNetConsideration = 0

                'Retrieve Goodwill
                dblNetConsideration = pclsWComputationMinorityInterest.gf_RetrieveAcqGoodwillPercentage(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))

                'Retrieve Net Consideration Transfered
                dblConsiderationAmount = pclsWComputationMinorityInterest.gf_RetrieveNetConsiderationAmount(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
                ' When the stored percentage is zero, the adjustment stays 0 instead of dividing
                ' by zero. For example, consideration 1,000,000, current share 0.8 and stored
                ' percentage 0.6 give an adjustment of 1,333,333.33.
                If dblNetConsideration <> 0 Then
                    dblAdjustment = dblConsiderationAmount * numPercentage / dblNetConsideration
                End If

                'Potential Calculation for Goodwill
                With dgResult
                    If .Rows.Count > 0 Then
                        For iCount = 0 To .Rows.Count - 1
                            With .Rows(iCount)
                                ' Only rows whose Fin_COA_Code tag gives a positive number through
                                ' clsExtended.IsDBNumberNothing are summed. At this point that
                                ' means the trial balance lines and the pre-acquisition line,
                                ' since the goodwill row is not yet added.
                                If clsExtended.IsDBNumberNothing(.Cells("Fin_COA_Code").Tag) > 0 Then
                                    dblTempAmount = dblTempAmount + (.Cells(5).Value - .Cells(6).Value)
                                End If
                            End With
                        Next
                    End If
                End With
                ' Goodwill is the negative of (the net of those lines minus the rounded
                ' adjustment). For example, lines netting -400,000 and an adjustment of 1,333,333
                ' give 1,733,333 as a debit. With the investment credit of the adjustment below,
                ' debits and credits then match.
                dblTempAmount = dblTempAmount - Math.Round(dblAdjustment, 0)
                dblTempAmount = dblTempAmount * -1

                'New Account Row
                dgResult.Rows.Add(1)
                Dim drAcqRow As DataGridViewRow

                drAcqRow = dgResult.Rows(dgResult.RowCount - 1)
                iCountGoodwill = dgResult.RowCount - 1

                With drAcqRow

                    .Cells(0).Value = cboGoodwill.Text("COA_Code")
                    .Cells(1).Value = cboGoodwill.Text("Description")

                    .Cells(0).Tag = cboGoodwill.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboGoodwill.Text("Fin_COA_Code")

                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""

                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    ' A positive balancing figure is a goodwill debit; zero or less is a credit,
                    ' with numGoodwillAmt set negative to match.
                    If dblTempAmount > 0 Then

                        .Cells(2).Value = FormatNumber(dblTempAmount, True)
                        .Cells(3).Value = FormatNumber(0, True)
                        numGoodwillAmt = .Cells(2).Value
                    Else
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(dblTempAmount * -1, True)
                        numGoodwillAmt = .Cells(3).Value * -1
                    End If

                    .Cells(4).Value = 1
                    'Store in both LCY and CCY
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * 1, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * 1, True)

                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                End With

                intGoodwillCOACode = cboGoodwill.Text("Fin_COA_Code")

                numGoodwillRate = FormatNumber(numAcqRate.Text, True)

                numGoodwillForexAmt = numGoodwillAmt
                numGoodwillForexAmt = Math.Round(numGoodwillForexAmt, 0)


                ''Add additional Entries for movement
                'New Account Row
                dgResult.Rows.Add(1)
                Dim drAcqRow1 As DataGridViewRow

                drAcqRow1 = dgResult.Rows(dgResult.RowCount - 1)

                With drAcqRow1

                    .Cells(0).Value = cboInvestment.Text("COA_Code")
                    .Cells(1).Value = cboInvestment.Text("Description")

                    .Cells(0).Tag = cboInvestment.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboInvestment.Text("Fin_COA_Code")

                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""

                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    ' The investment line carries the unrounded adjustment, crediting it when
                    ' positive. Its rounding in cells 5 and 6 can leave a small gap that the final
                    ' balancing step absorbs.
                    If dblAdjustment > 0 Then
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(dblAdjustment, True)
                    Else
                        .Cells(2).Value = FormatNumber(dblAdjustment * -1, True)
                        .Cells(3).Value = FormatNumber(0, True)
                    End If


                    .Cells(4).Value = FormatNumber(1, True)
                    'Store in both LCY and CCY
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, True)

                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                End With
            End If

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            ' The totals are rebuilt from every row in the Debit and Credit columns, including the
            ' goodwill and investment rows just added.
            numDebit.Text = 0
            numCredit.Text = 0

            For iCount = 0 To dgResult.RowCount - 1
                numDebit.Text = numDebit.Text + CDbl(dgResult.Rows(iCount).Cells("Debit").Value)
                numCredit.Text = numCredit.Text + CDbl(dgResult.Rows(iCount).Cells("Credit").Value)
            Next

            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)

            ' Whole-number rounding of each line can leave debits and credits apart by a few
            ' units. The difference is absorbed into the goodwill row added above.
            If (numDebit.Text - numCredit.Text) <> 0 Then

                ' Only the goodwill row takes the difference. With debits 1,000,002 and credits
                ' 1,000,000, a goodwill debit of 280,000 becomes 279,998. A goodwill credit of
                ' 50,000 would become 50,002. The same arithmetic applies whichever sign the
                ' difference has.
                With dgResult.Rows(iCountGoodwill)
                    If .Cells("Debit").Value > 0 Then
                        'Minus the debit amount 

                        If numDebit.Text - numCredit.Text > 0 Then
                            .Cells("Debit").Value = FormatNumber(.Cells("Debit").Value - (numDebit.Text - numCredit.Text), False)
                        Else
                            .Cells("Debit").Value = FormatNumber(.Cells("Debit").Value - (numDebit.Text - numCredit.Text), False)
                        End If

                        ' After the change, the shown debit total equals the credit total, without
                        ' being summed again.
                        numDebit.Text = numDebit.Text - (numDebit.Text - numCredit.Text)
                        numDebit.Text = FormatNumber(numDebit.Text, False)

                    ' If the goodwill row has neither a positive debit nor a positive credit,
                    ' nothing is adjusted and the totals stay apart.
                    ElseIf .Cells("Credit").Value > 0 Then
                        'Plus the credit amount 
                        If numDebit.Text - numCredit.Text > 0 Then
                            .Cells("Credit").Value = FormatNumber(.Cells("Credit").Value + (numDebit.Text - numCredit.Text), False)
                        Else
                            .Cells("Credit").Value = FormatNumber(.Cells("Credit").Value + (numDebit.Text - numCredit.Text), False)
                        End If

                        numCredit.Text = numCredit.Text + (numDebit.Text - numCredit.Text)
                        numCredit.Text = FormatNumber(numCredit.Text, False)
                    End If


                End With

            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function
    ''' <summary>
    ''' Rebuilds the three-column dgCalculation grid and fills it from the journal already in
    ''' dgResult. The investment and goodwill rows go to their own text boxes, and every other
    ''' tagged row becomes one net line in the grid. Any exception is swallowed silently, leaving
    ''' the controls partly filled.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboGoodwill As DrateTix.FMerge_LookUp, _
                                            ByRef cboInvestment As DrateTix.FMerge_LookUp, _
                                                ByRef txtInvestment As DrateTix.FMerge_NumberBox, _
                                                ByRef dgCalculation As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef txtGoodwill As DrateTix.FMerge_TextBox) As Boolean
        Dim ctr As Integer
        Dim drSelected As DataGridViewRow
        Dim dblGoodWillAmount As Double
        Dim dblInvestAmount As Double

        Try
            txtInvestment.Text = ""
            txtGoodwill.Text = ""

            With dgCalculation
                .Rows.Clear()
                .Columns.Clear()

                ''Account Code
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Account Code"
                ' Widths come from header length times a factor: "Account Code" gives 12 × 10 =
                ' 120, "Description" 11 × 45 = 495 and "Amount " 7 × 22 = 154.
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10

                .Columns.Item(0).Name = "Fin_COA_Code"

                '' Account Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 45

                .Columns.Item(1).Name = "Description"

                'Amount (CCY)
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "Amount "
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 22

                .Columns.Item(2).Name = "Amount"

                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


            End With
            'Quick Claculation
            ''Check Debit minus Credit
            With dgResult
                If .Rows.Count > 0 Then
                    For ctr = 0 To .Rows.Count - 1
                        drSelected = .Rows(ctr)

                        ' Rows without a tag, or whose tag evaluates to 0, are skipped, so
                        ' untagged lines never reach the breakdown.
                        If Not drSelected.Cells("Fin_COA_Code").Tag Is Nothing Then
                            If Not clsExtended.IsDBNumberNothing(drSelected.Cells("Fin_COA_Code").Tag) = 0 Then
                                ' The investment account is tested first, so if it equals the
                                ' goodwill account the row counts as investment. If several rows
                                ' match an account, the last one read sets the amount.
                                If drSelected.Cells("Fin_COA_Code").Tag = cboInvestment.Text("Fin_COA_Code") Then
                                    dblInvestAmount = CDbl(drSelected.Cells("Debit").Value) - CDbl(drSelected.Cells("Credit").Value)
                                ElseIf drSelected.Cells("Fin_COA_Code").Tag = cboGoodwill.Text("Fin_COA_Code") Then
                                    dblGoodWillAmount = CDbl(drSelected.Cells("Debit").Value) - CDbl(drSelected.Cells("Credit").Value)
                                Else
                                    dgCalculation.Rows.Add(1)
                                    Dim drRow As DataGridViewRow
                                    drRow = dgCalculation.Rows(dgCalculation.RowCount - 1)

                                    drRow.Cells(0).Value = drSelected.Cells("Fin_COA_Code").Value
                                    drRow.Cells(1).Value = drSelected.Cells("Description").Value
                                    ' The amount is the row's Debit minus its Credit, so a credit
                                    ' line appears negative.
                                    drRow.Cells(2).Value = CDbl(drSelected.Cells("Debit").Value) - CDbl(drSelected.Cells("Credit").Value)

                                    drRow.Cells(2).Value = clsExtended.FormatNumber(drRow.Cells(2).Value, False)
                                End If
                            End If
                        End If
                    Next
                End If
            End With


            ' The investment is negated so its usual credit shows as a positive figure. For
            ' example, a credit of 1,000,000 nets to -1,000,000 and displays as 1,000,000.
            txtInvestment.Text = clsExtended.FormatNumber(dblInvestAmount * -1, False)
            txtGoodwill.Text = clsExtended.FormatNumber(dblGoodWillAmount, False)
            txtGoodwill.TextAlign = HorizontalAlignment.Right
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Reads the forex import rate of the pre-acquisition trial balance import that matches the
    ''' entity, date and import type, and shows it in numAcqRate. If no row matches, the box keeps
    ''' its current text. Errors go to gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef sImportType As String, ByRef numAcqRate As DrateTix.FMerge_NumberBox) As Boolean
        Dim dsTemp As DataSet
        Dim sSQL As String

        Try

            ' The date is written as "dd MMM yyyy" with the invariant culture so the month name
            ' does not depend on the client's culture. Style 106 on both sides compares calendar
            ' days only, ignoring any time of day. ISNULL maps a null entity or subgroup to 0, and
            ' the period code comes from gf_Period for the same date.
            sSQL = "SELECT Top 1 Forex_ImportRate FROM Trx_PreAcq_TBImport WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "      ISNULL(EntityCode , 0) = ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', 0) AND " & _
                    "      ISNULL(SubGroupCode, 0) = 0 AND " & _
                    "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                    "      PreAcqType='" & Replace(sImportType, "'", "''") & "' AND Fin_Period_Code= " & gf_Period(dtDate.Value)

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The rate is placed as text and then formatted with the box's own
                            ' DecimalPoint setting through clsExtend.gf_NumBoxFormatNumber.
                            numAcqRate.Text = .Rows(0).Item(0)
                            Call clsExtend.gf_NumBoxFormatNumber(numAcqRate, numAcqRate.DecimalPoint, True)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
