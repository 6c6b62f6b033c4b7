' Builds a minority-interest profit-and-loss journal and sets up the lookups that supply its
' accounts. gf_IntializeForm is called first: it gives the entity, income statement and balance
' sheet lookups their connection string and company-filtered queries. gf_Generate_Journal then
' reads the selected accounts from those lookups. It scales the PL rows of the acquisition and
' trial balance grids by the share-purchase ratio and writes two opposing rows into the result
' grid. The amounts and rate go back through ByRef parameters, and the result grid is totalled
' into the debit and credit boxes.
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

Public Class clsWComputationMinorityInterestPL
    Inherits clsWProcessAssociate

    ''' <summary>
    ''' Sets each lookup's connection, query, filter and display column; all three lookups return
    ''' their Description column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                               ByRef cboIncomeStatement As DrateTix.FMerge_LookUp, _
                               ByRef cboBalanceSheet As DrateTix.FMerge_LookUp) As Boolean


        Try
            With cboEntity
                .ConnectionString = strConnection
                ' The join to Trx_Entity_History keeps only entities that have history rows, and
                ' DISTINCT collapses the repeats the join gives when an entity has several history
                ' rows.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, " & _
                             "M_Entity_Main.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Limits the list to the current company group and drops entities whose
                ' EntityTypeCode is '5'.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboIncomeStatement
                .ConnectionString = strConnection
                ' Chains level four up through levels three and two to level one, so the filter
                ' below can select accounts by their top-level code.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                            "FROM M_COA_LevelFour " & _
                            "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' The income statement side offers only level-four accounts of the current group
                ' that sit under level-one code '97'.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '97'"
                .ReturnValue = "Description"
            End With


            With cboBalanceSheet
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                            "FROM M_COA_LevelFour " & _
                            "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                ' Uses the same chain as the income statement query but under level-one code '59';
                ' the account chosen here becomes the balance sheet row and intMICOACode.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' sFormName selects one of two modes. W_ComputationMinorityInterestPL sums
    ''' Forex_Debit/Forex_Credit, fills result columns 2 and 3, and multiplies them by the rate into
    ''' 5 and 6. W_ComputationMIPnLForPMAcqTB sums Debit/Credit, fills 5 and 6, and divides them by
    ''' the rate into 2 and 3. numPercentage, intMICOACode, numMIAmt, numMIRate and numMIForexAmt
    ''' are written back to the caller.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgTrialBalance As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboIncomeStatement As DrateTix.FMerge_LookUp, _
                                        ByRef cboBalanceSheet As DrateTix.FMerge_LookUp, _
                                        ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                        ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                        ByRef numDebit As DrateTix.FMerge_TextBox, _
                                        ByRef numCredit As DrateTix.FMerge_TextBox, _
                                        ByRef sFormName As String, _
                                        ByRef numPercentage As Double, _
                                        ByRef intMICOACode As Integer, _
                                        ByRef numMIAmt As Double, _
                                        ByRef numMIRate As Double, _
                                        ByRef numMIForexAmt As Double, _
                                        ByRef numAddAvrRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim Row As DataGridViewRow, RowRS As DataGridViewRow
            Dim NetProfitAcq As Double = 0, NetProfitTB As Double = 0
            Dim AvrRate As Double = 0
            Dim i As Integer

            'Clear dgResult
            dgResult.Rows.Clear()

            ' For example, 600 shares purchased out of 1000 issued gives 0.6. Non-numeric box text
            ' makes CDbl throw, and the handler at the end catches it.
            numPercentage = CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)

            ' The sign is dropped, so a negative purchase count still gives a positive ratio such
            ' as 0.6.
            If numPercentage < 0 Then
                numPercentage = numPercentage * -1
            End If

            'Get rate from acquisition grid
            With dgAcquisition
                ' The first PL row whose level-one code is above 59 supplies the rate; Exit For
                ' means later matching rows are ignored, even if their rates differ.
                For i = 0 To .Rows.Count - 1
                    Row = .Rows(i)
                    If Row.Cells("Type").Value = "PL" And Row.Cells("COA_LevelOne_Code").Value > 59 Then
                        AvrRate = CDbl(Row.Cells("Rate").Value)
                        Exit For
                    End If
                Next
            End With

            ' The typed fallback rate applies only in the PL mode; the other mode keeps a zero
            ' rate if the grid had none.
            If AvrRate = 0 Then
                If sFormName = "W_ComputationMinorityInterestPL" Then
                    AvrRate = clsExtended.IsDBNumberNull(numAddAvrRate.Text)
                End If
            End If

            ' Only rows typed PL add to the total; each adds (debit − credit) × ratio, so with 0.6
            ' a row of 1000 debit and 200 credit adds 480.
            With dgAcquisition
                For i = 0 To .Rows.Count - 1
                    Row = .Rows(i)
                    Select Case Row.Cells("Type").Value
                        Case "PL"
                            If sFormName = "W_ComputationMinorityInterestPL" Then
                                NetProfitAcq = NetProfitAcq + ((Row.Cells("Forex_Debit").Value - Row.Cells("Forex_Credit").Value) * numPercentage)
                            ElseIf sFormName = "W_ComputationMIPnLForPMAcqTB" Then
                                NetProfitAcq = NetProfitAcq + ((Row.Cells("Debit").Value - Row.Cells("Credit").Value) * numPercentage)
                            End If
                    End Select
                Next
            End With


            ' Totals the trial balance PL rows the same way, so the two sums can be compared on
            ' the same scaled basis.
            With dgTrialBalance
                For i = 0 To .Rows.Count - 1
                    Row = .Rows(i)
                    Select Case Row.Cells("Type").Value
                        Case "PL"
                            If sFormName = "W_ComputationMinorityInterestPL" Then
                                NetProfitTB = NetProfitTB + ((Row.Cells("Forex_Debit").Value - Row.Cells("Forex_Credit").Value) * numPercentage)
                            ElseIf sFormName = "W_ComputationMIPnLForPMAcqTB" Then
                                NetProfitTB = NetProfitTB + ((Row.Cells("Debit").Value - Row.Cells("Credit").Value) * numPercentage)
                            End If
                    End Select
                Next
            End With

            '============================================================================================================

            'Income Statement
            If NetProfitAcq <> 0 Or NetProfitTB <> 0 Then
                ' The income statement row is added only when either total is nonzero; the balance
                ' sheet row uses the same test, so the two rows always appear together.
                dgResult.Rows.Add(1)
                Row = dgResult.Rows(dgResult.RowCount - 1)

                With Row
                    ' Cells 0 and 1 show the account code and description, both Tags hold
                    ' Fin_COA_Code, and cells 7 and 8 are blanked.
                    .Cells(0).Value = cboIncomeStatement.Text("COA_Code")
                    .Cells(1).Value = cboIncomeStatement.Text("Description")
                    .Cells(0).Tag = cboIncomeStatement.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboIncomeStatement.Text("Fin_COA_Code")
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    Select Case sFormName

                        Case "W_ComputationMinorityInterestPL"
                            ' Worked case: acquisition 300 and trial balance 800 give −500, so
                            ' column 2 gets 500 and column 3 gets 0; a positive difference goes
                            ' into column 3 instead.
                            If NetProfitAcq - NetProfitTB < 0 Then
                                .Cells(2).Value = clsExtended.FormatNumber((NetProfitAcq - NetProfitTB) * -1, True)
                                .Cells(3).Value = clsExtended.FormatNumber(0, True)
                            Else
                                .Cells(2).Value = clsExtended.FormatNumber(0, True)
                                .Cells(3).Value = clsExtended.FormatNumber(NetProfitAcq - NetProfitTB, True)
                            End If

                        Case "W_ComputationMIPnLForPMAcqTB"
                            ' This mode takes the difference the other way round (trial balance
                            ' minus acquisition) and places it in columns 5 and 6.
                            If NetProfitTB - NetProfitAcq < 0 Then
                                .Cells(5).Value = clsExtended.FormatNumber((NetProfitTB - NetProfitAcq) * -1, True)
                                .Cells(6).Value = clsExtended.FormatNumber(0, True)
                            Else
                                .Cells(5).Value = clsExtended.FormatNumber(0, True)
                                .Cells(6).Value = clsExtended.FormatNumber(NetProfitTB - NetProfitAcq, True)
                            End If
                    End Select

                    ' Column 4 holds the rate that links the two column pairs below.
                    .Cells(4).Value = AvrRate

                    If sFormName = "W_ComputationMinorityInterestPL" Then
                        ' With rate 2, a column-2 value of 500 gives 1000 in column 5. The
                        ' formatted cell text is converted back to a number for the
                        ' multiplication.
                        .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                        .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                    ElseIf sFormName = "W_ComputationMIPnLForPMAcqTB" Then
                        ' The other pair is derived by dividing by column 4, so this mode needs a
                        ' nonzero rate.
                        .Cells(2).Value = clsExtended.FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = clsExtended.FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    End If

                    ' Columns 5 and 6 end as whole numbers formatted with False, while columns 2
                    ' and 3 keep the True formatting.
                    .Cells(5).Value = clsExtended.FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = clsExtended.FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With

            End If

            'Retained Earning / Balance Sheet
            If NetProfitAcq <> 0 Or NetProfitTB <> 0 Then
                ' The balance sheet row mirrors the income statement row with its sides swapped,
                ' so each column pair nets to zero across the two rows.
                dgResult.Rows.Add(1)
                RowRS = dgResult.Rows(dgResult.RowCount - 1)

                With RowRS
                    .Cells(0).Value = cboBalanceSheet.Text("COA_Code")
                    .Cells(1).Value = cboBalanceSheet.Text("Description")
                    .Cells(0).Tag = cboBalanceSheet.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboBalanceSheet.Text("Fin_COA_Code")
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    Select Case sFormName

                        Case "W_ComputationMinorityInterestPL"
                            ' Continuing the example, −500 puts 500 in column 3 and sets numMIAmt
                            ' to −500; a difference of +500 would set it to 500. numMIAmt
                            ' therefore carries the sign of acquisition minus trial balance.
                            If NetProfitAcq - NetProfitTB < 0 Then
                                .Cells(2).Value = clsExtended.FormatNumber(0, True)
                                .Cells(3).Value = clsExtended.FormatNumber((NetProfitAcq - NetProfitTB) * -1, True)
                                numMIAmt = CDbl(.Cells(3).Value) * -1
                            Else
                                .Cells(2).Value = clsExtended.FormatNumber(NetProfitAcq - NetProfitTB, True)
                                .Cells(3).Value = clsExtended.FormatNumber(0, True)
                                numMIAmt = CDbl(.Cells(2).Value)
                            End If

                        Case "W_ComputationMIPnLForPMAcqTB"
                            ' In this mode numMIForexAmt carries the sign of trial balance minus
                            ' acquisition, taken from columns 5 and 6 before they are rounded.
                            If NetProfitTB - NetProfitAcq < 0 Then
                                .Cells(5).Value = clsExtended.FormatNumber(0, True)
                                .Cells(6).Value = clsExtended.FormatNumber((NetProfitTB - NetProfitAcq) * -1, True)
                                numMIForexAmt = CDbl(.Cells(6).Value) * -1
                            Else
                                .Cells(5).Value = clsExtended.FormatNumber(NetProfitTB - NetProfitAcq, True)
                                .Cells(6).Value = clsExtended.FormatNumber(0, True)
                                numMIForexAmt = CDbl(.Cells(5).Value)
                            End If

                    End Select

                    .Cells(4).Value = AvrRate

                    If sFormName = "W_ComputationMinorityInterestPL" Then
                        .Cells(5).Value = clsExtended.FormatNumber(.Cells(2).Value * .Cells(4).Value, True)
                        .Cells(6).Value = clsExtended.FormatNumber(.Cells(3).Value * .Cells(4).Value, True)
                    ElseIf sFormName = "W_ComputationMIPnLForPMAcqTB" Then
                        .Cells(2).Value = clsExtended.FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                        .Cells(3).Value = clsExtended.FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    End If
                    .Cells(5).Value = clsExtended.FormatNumber(Math.Round(.Cells(5).Value, 0), False)
                    .Cells(6).Value = clsExtended.FormatNumber(Math.Round(.Cells(6).Value, 0), False)
                End With
            End If

            ' The account and rate are returned even when no rows were added.
            intMICOACode = cboBalanceSheet.Text("Fin_COA_Code")
            numMIRate = AvrRate

            ' Derives the amount the mode did not set: numMIAmt of −500 at rate 2 gives −1000. If
            ' no rows were added, the source value is whatever the caller passed in.
            If sFormName = "W_ComputationMinorityInterestPL" Then
                numMIForexAmt = numMIAmt * AvrRate
            ElseIf sFormName = "W_ComputationMIPnLForPMAcqTB" Then
                numMIAmt = numMIForexAmt / AvrRate
            End If

            ' Only numMIForexAmt is rounded to a whole number; numMIAmt keeps its full precision.
            numMIForexAmt = Math.Round(numMIForexAmt, 0)


            '===============================================================================================================
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            ' Both totals restart at 0 and then add the columns named Debit and Credit from every
            ' result row; with no rows they stay at 0.
            numDebit.Text = 0
            numCredit.Text = 0
            For i = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + dgResult.Rows(i).Cells("Debit").Value
                numCredit.Text = CDbl(numCredit.Text) + dgResult.Rows(i).Cells("Credit").Value
            Next

            ' The text-box values are re-formatted only after all rows have been summed.
            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)


        Catch ex As Exception
            ' Errors go to the shared handler; any ByRef outputs set before the failure keep those
            ' values.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


End Class
