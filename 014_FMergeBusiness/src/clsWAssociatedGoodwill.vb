' Sets up account and entity lookups and builds, in a result grid, the journal that records
' goodwill when a stake in another entity is acquired. The form's lookups are first pointed at
' company-filtered queries, and the journal generator later reads the chosen goodwill and
' investment accounts from them. The journal has one line for each balance-sheet account, holding
' the acquired share of its forex balance converted at the given rate. A goodwill line takes up
' the difference between acquisition cost and that converted equity share, and an investment line
' carries the acquisition cost on the opposite side. Totals are then summed, and any rounding gap
' is pushed into the goodwill line; results go back to the caller through ByRef parameters.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix.FMerge_SortHelper
Imports System.Linq
Imports MelbeTor

Public Class clsWAssociatedGoodwill : Inherits clsWProcessAssociate

    ''' <summary>
    ''' Used by the journal generator to fetch the code, description and internal key of the chosen
    ''' goodwill and investment accounts.
    ''' </summary>
    Dim pclsChartOfAccount As New clsCOA_LevelFour

    ''' <summary>
    ''' Points each lookup at its own query, all restricted to the current company, with
    ''' "Description" as the return value. It sets no return value of its own.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboGoodWill As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestment As DrateTix.FMerge_LookUp) As Boolean
        '---------------------------------------------------------------------------
        'PURPOSE : INITIALIZING THE INVESTMENT FORM
        'PARAMETERS: cboEntity  - REFERENCE TO FMerge_LOOKUP THAT REPRESENTS THE ENTITY NAME
        '            cboGoodWill - REFERENCE TO FMerge_LOOKUP THAT REPRESENTS THE GOODWILL ACCOUNT
        '            cboInvestment - REFERENCE TO FMerge_LOOKUP THAT REPRESENTS THE INVESTMENT ACCOUNT THAT WILL BE USED IN TRANSACTION

        '---------------------------------------------------------------------------
        With cboEntity
            ' Every company code is spliced into the WHERE text with its single quotes doubled, so
            ' a quote inside the code cannot end the SQL literal early.
            .ConnectionString = clsConnection.strConnection
            ' DISTINCT is needed because the join to the entity history table can return one row
            ' per history record for the same entity.
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description " & _
             "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
             "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
            ' Entities whose type code is '5' are left out of the list.
            .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND EntityTypeCode <> '5'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With


        With cboGoodWill
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description " & _
                         "FROM M_COA_LevelFour A INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                         "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                         "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                         "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
            ' Level-four accounts are offered for goodwill unless their level-one code is 52, 59,
            ' 97 or 98.
            .WhereClause = "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code NOT IN (52, 59, 97, 98)"
            ' The cast sorts account codes as numbers, so "100" comes after "99" instead of after
            ' "10".
            .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            .ReturnValue = "Description"
        End With

        With cboInvestment
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                         "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                         "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                         "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                         "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                         "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                         "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

            ' Only accounts under level-one codes '10', '20' and '25' can be picked as the
            ' investment account. No OrderBy is set for this lookup.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " _
                         & "      COA_LevelOne_Code IN ('10', '20', '25')"

            .ReturnValue = "Description"
        End With

    End Function

    ''' <summary>
    ''' Rebuilds dgResult from the acquired entity's balances in dgAcquisition, then writes the
    ''' goodwill account key, amount, rate and forex amount and the ownership percentage back
    ''' through the ByRef parameters. It returns True only when every step succeeds.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                                         ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                         ByRef cboGoodwill As DrateTix.FMerge_LookUp, _
                                         ByRef cboInvestment As DrateTix.FMerge_LookUp, _
                                         ByRef numAcquisition As DrateTix.FMerge_NumberBox, _
                                         ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                         ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                         ByRef numRate As DrateTix.FMerge_NumberBox, _
                                         ByRef numDebit As DrateTix.FMerge_TextBox, _
                                         ByRef numCredit As DrateTix.FMerge_TextBox, _
                                         ByRef intGoodwillCOACode As Integer, _
                                         ByRef numGoodwillAmt As Double, _
                                         ByRef numGoodwillRate As Double, _
                                         ByRef numGoodwillForexAmt As Double, _
                                         ByRef numPercentage As Double) As Boolean



        Try
            Dim numTotalInvestment As Double = 0
            Dim numTotalEquity As Double
            Dim numEquity As Double
            Dim intGoodwillRow As Integer = 0

            ' Ownership share, for example 300 purchased of 1,000 issued gives 0.3. Empty text
            ' makes CDbl throw and ends in the Catch. Zero issued shares gives Infinity or NaN
            ' rather than an exception.
            numPercentage = CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)
            ' Starts from an empty grid, so calling this again replaces the earlier journal
            ' instead of appending to it.
            dgResult.Rows.Clear()

            With dgAcquisition
                If .Rows.Count > 0 Then
                    For intRowCount As Integer = 0 To .Rows.Count - 1
                        'FOR BS
                        If .Rows(intRowCount).Cells("Type").Value = "BS" Then

                            ' Only balance-sheet rows take part, and only when their level-one
                            ' code is below 50 or exactly 59.
                            If .Rows(intRowCount).Cells("COA_LevelOne_Code").Value < 50 Or .Rows(intRowCount).Cells("COA_LevelOne_Code").Value = 59 Then
                                ' The acquired share of the account's net forex balance. For
                                ' example, debit 200,000 and credit 0 at 0.3 gives 60,000.
                                numEquity = (.Rows(intRowCount).Cells("Forex_Debit").Value - .Rows(intRowCount).Cells("Forex_Credit").Value) * numPercentage
                                numTotalEquity += (.Rows(intRowCount).Cells("Forex_Debit").Value - .Rows(intRowCount).Cells("Forex_Credit").Value) * numPercentage
                                numTotalInvestment += (.Rows(intRowCount).Cells("Forex_Debit").Value - .Rows(intRowCount).Cells("Forex_Credit").Value) * numPercentage * CDbl(clsExtended.IsDBNumberNull(numRate.Text))
                                numTotalInvestment = Math.Round(numTotalInvestment, 0)

                                ' Accounts whose share comes to zero get no journal line, but they
                                ' still count toward the totals above.
                                If numEquity <> 0 Then
                                    dgResult.Rows.Add(1)

                                    With dgResult.Rows(dgResult.RowCount - 1)
                                        .Cells(0).Value = dgAcquisition.Rows(intRowCount).Cells("Fin_COA_Code").Value
                                        .Cells(1).Value = dgAcquisition.Rows(intRowCount).Cells("Description").Value
                                        ' Both cells carry the account key from the source row's
                                        ' code cell. The goodwill and investment lines below
                                        ' follow the same pattern.
                                        .Cells(0).Tag = dgAcquisition.Rows(intRowCount).Cells("Fin_COA_Code").Tag
                                        .Cells(1).Tag = dgAcquisition.Rows(intRowCount).Cells("Fin_COA_Code").Tag

                                        .Cells(7).Value = dgAcquisition.Rows(intRowCount).Cells("Type").Value
                                        .Cells(7).Tag = dgAcquisition.Rows(intRowCount).Cells("Type").Value

                                        .Cells(8).Value = dgAcquisition.Rows(intRowCount).Cells("COA_LevelOne_Code").Value
                                        .Cells(8).Tag = dgAcquisition.Rows(intRowCount).Cells("COA_LevelOne_Code").Value

                                        ' A positive share goes to the debit column (2), and a
                                        ' negative one goes to credit (3) as a positive number.
                                        If numEquity > 0 Then
                                            .Cells(2).Value = clsExtended.FormatNumber(numEquity)
                                            .Cells(3).Value = clsExtended.FormatNumber(0)
                                        Else
                                            .Cells(2).Value = clsExtended.FormatNumber(0)
                                            .Cells(3).Value = clsExtended.FormatNumber(numEquity * -1)
                                        End If

                                        .Cells(4).Value = numRate.Text
                                        ' Columns 5 and 6 hold the forex debit and credit
                                        ' multiplied by the rate in column 4. For example, 60,000
                                        ' at 15 gives 900,000.
                                        .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value)
                                        .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value)

                                        ' Each converted line is rounded to whole units on its
                                        ' own. This is why the totals can later differ by a few
                                        ' units.
                                        .Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                                        .Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)

                                    End With

                                End If
                            End If
                        End If

                    Next
                End If
            End With


            With pclsChartOfAccount
                ' Uses the first row returned for the selected goodwill account. If nothing comes
                ' back, the row access throws and the Catch handles it.
                Dim dsResult As DataSet = .gf_RetrieveRecord(cboGoodwill.Text("Fin_COA_Code"), "All")
                dgResult.Rows.Add(1)
                ' The goodwill line's index is kept so the balancing step below adjusts this line
                ' and no other.
                intGoodwillRow = dgResult.RowCount - 1

                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dsResult.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dsResult.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = dsResult.Tables(0).Rows(0).Item("Fin_COA_Code")
                    .Cells(1).Tag = dsResult.Tables(0).Rows(0).Item("Fin_COA_Code")

                    ' Type and level-one cells are blank, which sets the goodwill and investment
                    ' lines apart from the equity lines.
                    .Cells(7).Value = "" 'Blank
                    .Cells(7).Tag = ""

                    .Cells(8).Value = "" 'Blank
                    .Cells(8).Tag = ""

                    ' Goodwill is the acquisition cost minus the converted equity share. For
                    ' example, 1,000,000 − 60,000 × 15 = 100,000 is debited; at a cost of 800,000
                    ' the −100,000 is credited as 100,000.
                    If CDbl(numAcquisition.Text) - (numTotalEquity * clsExtended.IsDBNumberNull(numRate.Text)) > 0 Then
                        .Cells(2).Value = clsExtended.FormatNumber(CDbl(numAcquisition.Text) - (numTotalEquity * clsExtended.IsDBNumberNull(numRate.Text)))
                        .Cells(3).Value = clsExtended.FormatNumber(0)
                        numGoodwillAmt = .Cells(2).Value
                    Else
                        .Cells(2).Value = clsExtended.FormatNumber(0)
                        .Cells(3).Value = clsExtended.FormatNumber((CDbl(numAcquisition.Text) - (numTotalEquity * clsExtended.IsDBNumberNull(numRate.Text))) * -1)
                        ' Set negative so that callers see credit goodwill as a negative amount.
                        numGoodwillAmt = CDbl(.Cells(3).Value) * -1
                    End If

                    ' The goodwill amount is already in local units, so a rate of 1 just copies
                    ' columns 2 and 3 into 5 and 6.
                    .Cells(4).Value = clsExtended.FormatNumber(1)


                    .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value)
                    .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value)

                    .Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)

                End With

                intGoodwillCOACode = CInt(cboGoodwill.Text("Fin_COA_Code"))

            End With

            ' Holds the acquisition rate converted back to a Double, not the rate of 1 used on the
            ' goodwill line.
            numGoodwillRate = clsExtended.FormatNumber(numRate.Text)

            ' The forex amount is the goodwill amount rounded to whole units. The balancing step
            ' may overwrite it.
            numGoodwillForexAmt = numGoodwillAmt
            numGoodwillForexAmt = Math.Round(numGoodwillForexAmt, 0)

            With pclsChartOfAccount
                ' The investment account's line credits the acquisition cost, opposite the debited
                ' equity share and goodwill.
                Dim dsResult As DataSet = .gf_RetrieveRecord(cboInvestment.Text("Fin_COA_Code"), "All")
                dgResult.Rows.Add(1)

                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = dsResult.Tables(0).Rows(0).Item("COA_Code")
                    .Cells(1).Value = dsResult.Tables(0).Rows(0).Item("Description")
                    .Cells(0).Tag = dsResult.Tables(0).Rows(0).Item("Fin_COA_Code")
                    .Cells(1).Tag = dsResult.Tables(0).Rows(0).Item("Fin_COA_Code")

                    .Cells(7).Value = "" 'Blank
                    .Cells(7).Tag = ""

                    .Cells(8).Value = "" 'Blank
                    .Cells(8).Tag = ""

                    ' The text is compared with 0 as a number. A negative cost is moved to the
                    ' debit side as a positive amount.
                    If numAcquisition.Text > 0 Then
                        .Cells(2).Value = clsExtended.FormatNumber(0)
                        .Cells(3).Value = clsExtended.FormatNumber(numAcquisition.Text)
                    Else
                        .Cells(2).Value = clsExtended.FormatNumber(numAcquisition.Text * -1)
                        .Cells(3).Value = clsExtended.FormatNumber(0)
                    End If


                    .Cells(4).Value = clsExtended.FormatNumber(1)

                    .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value)
                    .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value)

                    .Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)

                End With
            End With

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            ' Totals restart at 0 so that only the lines built in this call are summed, read from
            ' the columns named Debit and Credit.
            numDebit.Text = 0
            numCredit.Text = 0

            For intRowCount As Integer = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(intRowCount).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(intRowCount).Cells("Credit").Value)
            Next

            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)

            ' Rounding each line separately can leave debits and credits a few units apart. The
            ' whole gap is absorbed by the goodwill line so the journal balances.
            If numDebit.Text - numCredit.Text <> 0 Then
                ' The goodwill row added above is the one adjusted, not an associate account line
                ' posted earlier to the same account.
                With dgResult.Rows(intGoodwillRow)
                    ' For a debit goodwill line, the difference is subtracted. For example, debits
                    ' 1,000,001 against credits 1,000,000 lower the goodwill debit by 1, and the
                    ' debit total is then set equal to the credit total.
                    If .Cells("Debit").Value > 0 Then
                        If numDebit.Text - numCredit.Text > 0 Then
                            .Cells("Debit").Value = clsExtended.FormatNumber(CDbl(.Cells("Debit").Value) - (numDebit.Text - numCredit.Text), False)
                        Else
                            .Cells("Debit").Value = clsExtended.FormatNumber(CDbl(.Cells("Debit").Value) - (numDebit.Text - numCredit.Text), False)
                        End If
                        numDebit.Text = numDebit.Text - (numDebit.Text - numCredit.Text)
                        numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
                    ' For a credit goodwill line, the difference is added to the credit, and the
                    ' credit total is brought up to match the debits. If the line is zero on both
                    ' sides, nothing is adjusted.
                    ElseIf .Cells("Credit").Value > 0 Then
                        If numDebit.Text - numCredit.Text > 0 Then
                            .Cells("Credit").Value = clsExtended.FormatNumber(CDbl(.Cells("Credit").Value) + (numDebit.Text - numCredit.Text), False)
                        Else
                            .Cells("Credit").Value = clsExtended.FormatNumber(CDbl(.Cells("Credit").Value) + (numDebit.Text - numCredit.Text), False)
                        End If
                        numCredit.Text = numCredit.Text + (numDebit.Text - numCredit.Text)
                        numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)
                    End If

                    ' The goodwill figures are recomputed from the adjusted line as debit minus
                    ' credit, so a credit line again comes out negative.
                    numGoodwillAmt = clsExtended.IsDBNumberNull(.Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                    numGoodwillForexAmt = numGoodwillAmt
                    numGoodwillForexAmt = Math.Round(numGoodwillForexAmt, 0)
                End With
            End If

            gf_Generate_Journal = True

        Catch ex As Exception
            ' Any failure, such as non-numeric input or an account that cannot be found, is passed
            ' to the shared handler. The function then returns False, and dgResult may be left
            ' half built.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
