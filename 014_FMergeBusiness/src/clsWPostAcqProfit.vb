''' <summary>
''' Builds a balanced journal in which each movement between acquisition and disposal, scaled by the
''' share held, is posted to its own account and the investment account takes the offsetting total.
''' gf_IntializeForm configures two account lookups. gf_Generate_Journal later reads the selected
''' investment and realised accounts from those lookups, so both need a selection before a journal
''' is generated. gf_DisposalAcqIsSameYear compares the financial years of the selected acquisition
''' and disposal rows, and its answer has the form gf_Generate_Journal takes as blnIsAcqDispSameYear
''' to choose between two profit accounts. Journal lines are appended to a result grid, and its
''' Debit and Credit columns are totalled into two text boxes.
''' </summary>
Public Class clsWPostAcqProfit

    Inherits FMergeBusiness.clsWPiecemealDisposalGainLoss

#Region "DECLARES"
    ''' <summary>
    ''' Chart-of-accounts helper. gf_Generate_Journal calls gf_RetrieveRecord with an account id and
    ''' "All", then reads COA_Code and Description from the first row of the first table, so that
    ''' lookup must return at least one row.
    ''' </summary>
    Dim pclsChartOfAccount As New clsCOA_LevelFour
    ''' <summary>
    ''' Used only for gf_COALevelCode, which decides whether a disposal row with level-one code 50
    ''' takes part in the journal at all.
    ''' </summary>
    Dim pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain
#End Region ' DECLARES

    ''' <summary>
    ''' Points both lookups at the same four-level chart-of-accounts join, limited to the current
    ''' group (gCompanyCode), and returns the Description column. The two lookups differ only in the
    ''' level-one code in the WHERE clause.
    ''' </summary>
    Function gf_IntializeForm(ByRef cboInvestment As DrateTix.FMerge_LookUp, _
                              ByRef cboRealised As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboInvestment
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                            "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Investment lookup, level-one code '10'. gf_Generate_Journal posts the final
                ' balancing line to the account selected here.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '10'"
                .ReturnValue = "Description"
            End With

            With cboRealised
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                            "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Realised lookup, level-one code '98'. gf_Generate_Journal posts the scaled
                ' profit-and-loss total of the disposal grid to the account selected here.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '98'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Lines come from five sources, each multiplied by numPercentage: per-account movements for
    ''' disposal codes 51, 56 and qualifying 50; the pooled code-52 net less acquisition profit; the
    ''' disposal PL total; code-55 exchange differences; and last the investment line offsetting
    ''' their sum. A zero amount produces no row. Results return through ByRef: numPercentage,
    ''' numGoodwillResultAmt, the appended dgResult rows and the two total boxes.
    ''' </summary>
    Function gf_Generate_Journal(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgDisposal As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                 ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                 ByRef numTotalSharePurchase2 As DrateTix.FMerge_NumberBox, _
                                 ByRef numDebit As DrateTix.FMerge_TextBox, _
                                 ByRef numCredit As DrateTix.FMerge_TextBox, _
                                 ByRef cboRealised As DrateTix.FMerge_LookUp, _
                                 ByRef cboInvestment As DrateTix.FMerge_LookUp, _
                                 ByRef numPercentage As Double, _
                                 ByRef blnIsAcqDispSameYear As Boolean, _
                                 ByRef numGoodwillResultAmt As Double) As Boolean

        ' Reused twice: first per row inside the disposal loop, then for the pooled
        ' pre-acquisition line after the loop.
        Dim numTransactionBSAmount As Double = 0
        Dim numTransactionPLAmount As Double = 0
        Dim numTempBSAmount As Double = 0
        Dim numTempPOCIAmount As Double = 0
        ' Running sum of every amount posted; it becomes the offsetting investment line at the
        ' end.
        Dim numTotalGoodwill As Double = 0

        Try
            ' Share held as a fraction: each purchased share count is divided by shares issued,
            ' and the two results are added. For example, 300 and 100 out of 1000 give 0.3 + 0.1 =
            ' 0.4. Non-numeric text makes CDbl throw, which goes to the error handler before any
            ' row is added.
            numPercentage = (CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)) + _
                            (CDbl(numTotalSharePurchase2.Text) / CDbl(numTotalShareIssue.Text))

            ' A single pass over the disposal grid feeds three accumulators. PL rows are summed by
            ' Type. Balance-sheet rows are grouped by level-one code and either posted line by
            ' line (50, 51, 56) or pooled (52).
            For intDispose As Integer = 0 To dgDisposal.Rows.Count - 1
                Select Case dgDisposal.Rows(intDispose).Cells("Type").Value
                    Case "PL"
                        ' Every PL row adds debit minus credit, whatever its level-one code. The
                        ' sum is posted once after the loop against the realised account.
                        numTransactionPLAmount = numTransactionPLAmount + CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Debit").Value)) - _
                                        CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Credit").Value))
                End Select

                Select Case dgDisposal.Rows(intDispose).Cells("COA_LevelOne_Code").Value
                    Case 50
                        ' A code-50 row is handled only when gf_COALevelCode returns 52 for the
                        ' row's account tag, and otherwise contributes nothing. When it qualifies,
                        ' the handling matches the 51/56 branch.
                        If pclsTrxGoodwillScheduleMain.gf_COALevelCode(dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Tag) = 52 Then
                            ' Starts from the disposal row's net (debit minus credit) and
                            ' subtracts the acquisition net for the same account, leaving the
                            ' movement since acquisition.
                            numTransactionBSAmount = (CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Debit").Value)) - _
                                      CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Credit").Value)))

                            For intRow As Integer = 0 To dgAcquisition.Rows.Count - 1
                                ' Only the first acquisition row with the same Fin_COA_Code and a
                                ' non-zero debit or credit is subtracted. If none matches, the
                                ' full disposal net is kept.
                                If dgAcquisition.Rows(intRow).Cells("Fin_COA_Code").Value = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Value Then
                                    If (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Debit").Value)) <> 0) Or _
                                           (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Credit").Value)) <> 0) Then
                                        numTransactionBSAmount -= (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Debit").Value)) - _
                                                             CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Credit").Value)))
                                        Exit For
                                    End If
                                End If
                            Next

                            ' Example: disposal debit 5000, acquisition debit 3000 and percentage
                            ' 0.4 give (5000 - 3000) x 0.4 = 800, posted as debit 800 and credit
                            ' 0.
                            If numTransactionBSAmount <> 0 Then
                                numTransactionBSAmount = numTransactionBSAmount * numPercentage
                                ' Rounded to a whole number before it is added to the total, so
                                ' the investment line sums the rounded amounts of these rows.
                                numTransactionBSAmount = Math.Round(numTransactionBSAmount, 0)
                                numTotalGoodwill += numTransactionBSAmount
                                With dgResult
                                    .Rows.Add(1)
                                    With .Rows(.RowCount - 1)
                                        ' Both code cells carry the disposal account's
                                        ' Fin_COA_Code tag. Cells 7 and 8 keep Type and the
                                        ' level-one code in both Value and Tag.
                                        .Cells(0).Value = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Value
                                        .Cells(1).Value = dgDisposal.Rows(intDispose).Cells("Description").Value
                                        .Cells(0).Tag = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Tag
                                        .Cells(1).Tag = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Tag
                                        .Cells(7).Value = dgDisposal.Rows(intDispose).Cells("Type").Value
                                        .Cells(7).Tag = dgDisposal.Rows(intDispose).Cells("Type").Value
                                        .Cells(8).Value = dgDisposal.Rows(intDispose).Cells("COA_LevelOne_Code").Value
                                        .Cells(8).Tag = dgDisposal.Rows(intDispose).Cells("COA_LevelOne_Code").Value
                                        ' The sign picks the side: a positive amount goes in cell
                                        ' 5, a negative one is negated into cell 6, and the other
                                        ' side gets 0.
                                        If numTransactionBSAmount > 0 Then
                                            .Cells(5).Value = FormatNumber(numTransactionBSAmount, True)
                                            .Cells(6).Value = FormatNumber(0, True)
                                        Else
                                            .Cells(5).Value = FormatNumber(0, True)
                                            .Cells(6).Value = FormatNumber(numTransactionBSAmount * -1, True)
                                        End If
                                        ' Cell 4 is fixed at 1, and cells 2 and 3 are cells 5 and
                                        ' 6 divided by it, so they repeat the same amounts. All
                                        ' four are then rounded and re-formatted with False,
                                        ' meaning zero decimal places.
                                        .Cells(4).Value = FormatNumber(1, True)
                                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)

                                    End With
                                End With
                            End If
                        End If
                    ' Codes 51 and 56 get the same netting, scaling and rounding as qualifying
                    ' code-50 rows, with no gf_COALevelCode check.
                    Case 51, 56
                        numTransactionBSAmount = (CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Debit").Value)) - _
                                      CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Credit").Value)))

                        For intRow As Integer = 0 To dgAcquisition.Rows.Count - 1
                            If dgAcquisition.Rows(intRow).Cells("Fin_COA_Code").Value = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Value Then
                                If (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Debit").Value)) <> 0) Or _
                                   (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Credit").Value)) <> 0) Then
                                    numTransactionBSAmount -= (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Debit").Value)) - _
                                                         CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Credit").Value)))

                                    Exit For
                                End If
                            End If
                        Next

                        If numTransactionBSAmount <> 0 Then
                            numTransactionBSAmount = numTransactionBSAmount * numPercentage
                            numTransactionBSAmount = Math.Round(numTransactionBSAmount, 0)
                            numTotalGoodwill += numTransactionBSAmount
                            With dgResult
                                .Rows.Add(1)
                                With .Rows(.RowCount - 1)
                                    .Cells(0).Value = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Value
                                    .Cells(1).Value = dgDisposal.Rows(intDispose).Cells("Description").Value
                                    .Cells(0).Tag = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Tag
                                    .Cells(1).Tag = dgDisposal.Rows(intDispose).Cells("Fin_COA_Code").Tag
                                    .Cells(7).Value = dgDisposal.Rows(intDispose).Cells("Type").Value
                                    .Cells(7).Tag = dgDisposal.Rows(intDispose).Cells("Type").Value
                                    .Cells(8).Value = dgDisposal.Rows(intDispose).Cells("COA_LevelOne_Code").Value
                                    .Cells(8).Tag = dgDisposal.Rows(intDispose).Cells("COA_LevelOne_Code").Value
                                    If numTransactionBSAmount > 0 Then
                                        .Cells(5).Value = FormatNumber(numTransactionBSAmount, True)
                                        .Cells(6).Value = FormatNumber(0, True)
                                    Else
                                        .Cells(5).Value = FormatNumber(0, True)
                                        .Cells(6).Value = FormatNumber(numTransactionBSAmount * -1, True)
                                    End If
                                    .Cells(4).Value = FormatNumber(1, True)
                                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                                    .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                                    .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                                    .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                                    .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                                End With
                            End With
                        End If

                    Case 52
                        ' Code-52 rows are not posted one by one. Their nets are pooled and offset
                        ' after the loop against the acquisition PL total.
                        numTempBSAmount = numTempBSAmount + CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Debit").Value)) - _
                                      CDbl(IsDBNumberNull(dgDisposal.Rows(intDispose).Cells("Credit").Value))
                End Select
            Next

            ' Sums debit minus credit of every PL row in the acquisition grid. This total is
            ' subtracted from the pooled code-52 amount below.
            For intRow As Integer = 0 To dgAcquisition.Rows.Count - 1
                Select Case dgAcquisition.Rows(intRow).Cells("Type").Value
                    Case "PL"
                        numTempPOCIAmount += (CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Debit").Value)) - _
                                        CDbl(IsDBNumberNull(dgAcquisition.Rows(intRow).Cells("Credit").Value)))
                End Select
            Next


            ' Example: a pooled code-52 net of 10000 and an acquisition PL net of 4000 give 6000,
            ' which becomes 2400 after scaling by 0.4 and is posted as a debit.
            numTransactionBSAmount = numTempBSAmount - numTempPOCIAmount

            If numTransactionBSAmount <> 0 Then

                Dim strRemainID As String
                ' The same-year flag picks the counterpart account: CurrentPLPreAcq when true,
                ' otherwise gRetainedEarning. The chosen id is also stored in both code-cell tags.
                If blnIsAcqDispSameYear = True Then
                    strRemainID = CurrentPLPreAcq
                Else
                    strRemainID = gRetainedEarning
                End If

                Dim dsTemp As DataSet = pclsChartOfAccount.gf_RetrieveRecord(strRemainID, "All")

                With dgResult
                    ' Unlike the per-row lines, this amount is added to the total unrounded;
                    ' rounding happens only in the cells below.
                    numTransactionBSAmount *= numPercentage
                    numTotalGoodwill += numTransactionBSAmount

                    .Rows.Add(1)

                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = dsTemp.Tables(0).Rows(0).Item("COA_Code")
                        .Cells(1).Value = dsTemp.Tables(0).Rows(0).Item("Description")
                        .Cells(0).Tag = strRemainID
                        .Cells(1).Tag = strRemainID

                        If numTransactionBSAmount > 0 Then
                            .Cells(5).Value = numTransactionBSAmount
                            .Cells(6).Value = 0
                        Else
                            .Cells(5).Value = 0
                            .Cells(6).Value = numTransactionBSAmount * -1
                        End If

                        .Cells(4).Value = FormatNumber(1, True)
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                    End With
                End With
            End If

            ' The PL sum from the disposal loop is scaled and posted to the account selected in
            ' cboRealised, whose code, description and Fin_COA_Code are read by column name.
            If numTransactionPLAmount <> 0 Then
                numTransactionPLAmount *= numPercentage
                numTotalGoodwill += numTransactionPLAmount
                With dgResult
                    .Rows.Add(1)

                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = cboRealised.Text("COA_Code")
                        .Cells(1).Value = cboRealised.Text("Description")
                        .Cells(0).Tag = cboRealised.Text("Fin_COA_Code")
                        .Cells(1).Tag = cboRealised.Text("Fin_COA_Code")

                        If numTransactionPLAmount > 0 Then
                            .Cells(5).Value = numTransactionPLAmount
                            .Cells(6).Value = FormatNumber(0, True)
                        Else
                            .Cells(5).Value = FormatNumber(0, True)
                            .Cells(6).Value = numTransactionPLAmount * -1
                        End If

                        .Cells(4).Value = FormatNumber(1, True)
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                    End With
                End With
            End If

            ' Unlike the other sums, each code-55 row's net is rounded to a whole number before it
            ' is added.
            Dim numGoodwill As Double = 0
            'Group the exchange different by different COA
            With dgDisposal
                For intRow As Integer = 0 To .Rows.Count - 1
                    Select Case .Rows(intRow).Cells("COA_LevelOne_Code").Value
                        Case "55"
                            numGoodwill += Math.Round(CDbl(IsDBNumberNull(.Rows(intRow).Cells("Debit").Value)) - CDbl(IsDBNumberNull(.Rows(intRow).Cells("Credit").Value)), 0)
                    End Select
                Next
            End With

            If numGoodwill <> 0 Then

                ' Scaled by the percentage, added to the total and posted to the gExDiff account.
                ' That account's code and description come from the chart-of-accounts helper.
                numGoodwill = numGoodwill * numPercentage
                numTotalGoodwill += numGoodwill

                Dim dsTemp As DataSet = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")

                'Insert the exchange different by different COA
                With dgResult
                    .Rows.Add(1)
                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = dsTemp.Tables(0).Rows(0).Item("COA_Code")
                        .Cells(1).Value = dsTemp.Tables(0).Rows(0).Item("Description")
                        .Cells(0).Tag = gExDiff
                        .Cells(1).Tag = gExDiff

                        If numGoodwill > 0 Then
                            .Cells(5).Value = numGoodwill
                            .Cells(6).Value = 0
                        Else
                            .Cells(5).Value = 0
                            .Cells(6).Value = numGoodwill * -1
                        End If

                        .Cells(4).Value = FormatNumber(1, True)
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                    End With
                End With
            End If

            ' The balancing line on the investment account has its sides reversed: a positive
            ' total goes to credit and a negative one to debit, so it offsets all the lines above.
            ' Example: 800 + 2400 = 3200 gives credit 3200.
            If numTotalGoodwill <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    With .Rows(.RowCount - 1)
                        .Cells(0).Value = cboInvestment.Text("COA_Code")
                        .Cells(1).Value = cboInvestment.Text("Description")
                        .Cells(0).Tag = cboInvestment.Text("Fin_COA_Code")
                        .Cells(1).Tag = cboInvestment.Text("Fin_COA_Code")

                        If numTotalGoodwill > 0 Then
                            .Cells(5).Value = FormatNumber(0, True)
                            .Cells(6).Value = numTotalGoodwill
                        Else
                            .Cells(5).Value = numTotalGoodwill * -1
                            .Cells(6).Value = FormatNumber(0, True)
                        End If

                        ' Written only when the total is non-zero. With a zero total, the caller's
                        ' numGoodwillResultAmt is left unchanged.
                        numGoodwillResultAmt = Math.Round(numTotalGoodwill, 0)
                        .Cells(4).Value = FormatNumber(1, True)
                        .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)

                        .Cells(2).Value = FormatNumber(Math.Round(.Cells(2).Value, 0), False)
                        .Cells(3).Value = FormatNumber(Math.Round(.Cells(3).Value, 0), False)
                        .Cells(5).Value = FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                        .Cells(6).Value = FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                    End With
                End With
            End If

            ' Totals are rebuilt from every dgResult row, including rows that were there before
            ' this call, because this method only appends rows. CDbl parses the formatted cell
            ' text back into numbers.
            With numDebit
                numDebit.TextAlign = HorizontalAlignment.Right
                numCredit.TextAlign = HorizontalAlignment.Right

                numDebit.Text = 0
                numCredit.Text = 0

                For intRow As Integer = 0 To dgResult.RowCount - 1
                    numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(intRow).Cells("Debit").Value)
                    numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(intRow).Cells("Credit").Value)
                Next
                numDebit.Text = FormatNumber(numDebit.Text, False)
                numCredit.Text = FormatNumber(numCredit.Text, False)
            End With

        Catch ex As Exception
            ' Any exception is passed to gclsError. Rows appended before the failure stay in
            ' dgResult, and the totals are not recalculated.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Decides whether the first selected acquisition row and the first selected disposal row fall
    ''' in the same financial year of the current group, as defined in M_Year.
    ''' </summary>
    Function gf_DisposalAcqIsSameYear(ByRef dgAcquisitionI As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgDisposalI As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            ' The result starts as False, so every early exit returns False unless it is changed.
            gf_DisposalAcqIsSameYear = False

            Dim ctr As Integer = 0
            With dgAcquisitionI
                For intRow As Integer = 0 To .Rows.Count - 1
                    ' Counts only rows whose Select cell is set and True. One selected acquisition
                    ' row is enough to continue.
                    If Not (.Rows(intRow).Cells("Select").Value = Nothing) Then
                        If .Rows(intRow).Cells("Select").Value = True Then
                            ctr += 1
                        End If
                    End If
                Next
            End With

            If ctr = 0 Then
                gf_DisposalAcqIsSameYear = False
                Exit Function
            End If

            ' The pickers are used only to hold dates. If no disposal row is selected, the
            ' function returns False. A date outside the picker's range, or
            ' an empty Trx_Date, throws and ends in False.
            Dim dtpTrxDate As New DateTimePicker
            Dim dtpTrxDate2 As New DateTimePicker

            With dgAcquisitionI
                For intRow As Integer = 0 To .RowCount - 1
                    If .Rows(intRow).Cells("Select").Value Then
                        ' Only the first selected acquisition row's date is used; any further
                        ' selected rows are ignored.
                        dtpTrxDate.Value = .Rows(intRow).Cells("Trx_Date").Value
                        Exit For
                    End If
                Next
            End With

            Dim blnDisposalFound As Boolean = False
            With dgDisposalI
                For intRow As Integer = 0 To .RowCount - 1
                    If .Rows(intRow).Cells("Select").Value Then
                        dtpTrxDate2.Value = .Rows(intRow).Cells("Trx_Date").Value
                        blnDisposalFound = True
                        Exit For
                    End If
                Next
            End With

            If Not blnDisposalFound Then
                gf_DisposalAcqIsSameYear = False
                Exit Function
            End If


            Dim dsTemp As New DataSet
            Dim strFinYearCode As String = "0"
            Dim strFinYearCode2 As String = "0"
            Dim strSQL As String

            ' Finds the year whose StartDate to EndDate range contains the acquisition date. The
            ' date is written as yyyyMMdd with the invariant culture, so the text does not depend
            ' on the machine's locale. If several years match, the first returned row is used.
            strSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & _
                     "' AND CONVERT(DATETIME, CONVERT(CHAR(35), '" & dtpTrxDate.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & _
                     "', 106)) BETWEEN CONVERT(DATETIME, CONVERT(CHAR(35), StartDate, 106)) AND CONVERT(DATETIME, CONVERT(CHAR(35), EndDate, 106))"

            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            ' No table or no matching row means the date lies outside every defined year, and the
            ' method returns False.
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strFinYearCode = .Rows(0).Item("Fin_Year_Code")
                        Else
                            gf_DisposalAcqIsSameYear = False
                            Exit Function
                        End If
                    End With
                Else
                    gf_DisposalAcqIsSameYear = False
                    Exit Function
                End If
            End With

            ' The same year lookup, applied to the disposal date.
            strSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & _
                     "' AND CONVERT(DATETIME, CONVERT(CHAR(35), '" & dtpTrxDate2.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & _
                     "', 106)) BETWEEN CONVERT(DATETIME, CONVERT(CHAR(35), StartDate, 106)) AND CONVERT(DATETIME, CONVERT(CHAR(35), EndDate, 106))"

            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strFinYearCode2 = .Rows(0).Item("Fin_Year_Code")
                        Else
                            gf_DisposalAcqIsSameYear = False
                            Exit Function
                        End If
                    End With
                Else
                    gf_DisposalAcqIsSameYear = False
                    Exit Function
                End If
            End With

            ' Codes are compared as strings. Both were read from result rows by this point,
            ' because every path without a row has already exited.
            If strFinYearCode = strFinYearCode2 Then
                gf_DisposalAcqIsSameYear = True
            Else
                gf_DisposalAcqIsSameYear = False
            End If


        Catch ex As Exception
            ' The error is reported through gclsError, and the result is forced to False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_DisposalAcqIsSameYear = False
        End Try

    End Function

End Class
