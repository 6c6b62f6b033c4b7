''' <summary>
''' Builds a two-line consolidation journal for the minority-interest share of the foreign-exchange
''' translation difference, from lookups this class configures and from grids filled elsewhere.
''' gf_IntializeForm must run first: it points three lookups at the database, and
''' gf_Generate_Journal later reads the COA_Code, Description and Fin_COA_Code columns that those
''' lookup queries select. gf_Generate_Journal sums forex balances from the trial-balance and
''' acquisition grids. It scales them by the ownership ratio and by rate differences, and writes one
''' minority-interest row and one exchange-reserve row that offset each other. It then totals debit
''' and credit, and passes the ratio, account key and signed amount back through ByRef parameters.
''' </summary>
Public Class clsWMinorityInterestForexExchangeReserve
    Inherits FMergeBusiness.clsWProcessAssociate

#Region "Instance Variables"

#End Region

#Region "Sub declarations"

#End Region

#Region "Sub Implementations"

#End Region

#Region "Function Declarations"

    ''' <summary>
    ''' Configures the entity, minority-interest and exchange-reserve lookups, giving each one a
    ''' connection, query, filter and return column as separate pieces.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboMinorityInterest As DrateTix.FMerge_LookUp, _
                                     ByRef cboExchangeReserve As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT keeps one row per entity even when the join to Trx_Entity_History
                ' matches several history rows.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description" & _
                             " FROM M_Entity_Main WITH (NOLOCK)" & _
                             " INNER JOIN Trx_Entity_History WITH (NOLOCK)" & _
                             " ON      Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Doubling single quotes keeps the company code inside its SQL literal, so A'B is
                ' sent as A''B.
                .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            With cboMinorityInterest
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" & _
                            " FROM M_COA_LevelFour" & _
                            " INNER JOIN M_COA_LevelThree WITH (NOLOCK)" & _
                            " ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                            "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK)" & _
                            " ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                            "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK)" & _
                            " ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Both account lookups use the same select and differ only in the level-one code
                ' filter, '59' here and '55' for the exchange reserve.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
            End With

            With cboExchangeReserve
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" & _
                            " FROM M_COA_LevelFour" & _
                            " INNER JOIN M_COA_LevelThree WITH (NOLOCK)" & _
                            " ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                            "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK)" & _
                            " ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                            "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK)" & _
                            " ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code = '55'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns True after filling dgResult and the totals. If anything throws, the error handler
    ''' runs and the function falls through to the Boolean default, False. Non-numeric text in any
    ''' number box raises such an exception through CDbl.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgTrialBalance As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboMinorityInterest As DrateTix.FMerge_LookUp, _
                                        ByRef cboExchangeReserve As DrateTix.FMerge_LookUp, _
                                        ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                                        ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                                        ByRef numDebit As DrateTix.FMerge_TextBox, _
                                        ByRef numCredit As DrateTix.FMerge_TextBox, _
                                        ByRef numPercentage As Double, _
                                        ByRef numAddClosingRate As DrateTix.FMerge_NumberBox, _
                                        ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, _
                                        ByRef numTBClosingRate As DrateTix.FMerge_NumberBox, _
                                        ByRef intMICOACode As Integer, _
                                        ByRef numMIAmt As Double, _
                                        ByRef numMIRate As Double, _
                                        ByRef numMIForexAmt As Double) As Boolean
        Try
            Dim index As Integer
            Dim dblBfwdForex As Double = 0
            Dim dblCfwdForex As Double = 0
            Dim dblForex As Double = 0
            dgResult.Rows.Clear()
            ' Ownership ratio used by both valuations, for example 600 purchased over 1000 issued
            ' gives 0.6.
            numPercentage = CDbl(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text)

            With dgTrialBalance
                For index = 0 To .Rows.Count - 1
                    ' The codes are compared as text, so two-digit codes "10" through "40" count,
                    ' while "09" and "41" do not.
                    If .Rows(index).Cells("COA_LevelOne_Code").Value > "09" And .Rows(index).Cells("COA_LevelOne_Code").Value < "41" Then
                        dblBfwdForex += (.Rows(index).Cells("Forex_Debit").Value - .Rows(index).Cells("Forex_Credit").Value)
                    End If

                    ' A row can add to both totals if it meets both conditions, since the two
                    ' tests are independent.
                    If .Rows(index).Cells("Type").Value = "PL" Then
                        dblCfwdForex += (.Rows(index).Cells("Forex_Debit").Value - .Rows(index).Cells("Forex_Credit").Value)
                    End If
                Next
            End With

            ' Profit-and-loss forex held at acquisition, subtracted below so only the movement
            ' since acquisition is revalued.
            With dgAcquisitionII
                For index = 0 To .Rows.Count - 1
                    If .Rows(index).Cells("Type").Value = "PL" Then
                        dblForex += (.Rows(index).Cells("Forex_Debit").Value - .Rows(index).Cells("Forex_Credit").Value)
                    End If
                Next
            End With
            ' For example, a balance of 10,000 at ratio 0.6, with an addition closing rate of 1.5
            ' and a trial-balance closing rate of 1.4, gives 10,000 × 0.6 × 0.1 = 600.
            dblBfwdForex = (dblBfwdForex * numPercentage) * (CDbl(numAddClosingRate.Text) - CDbl(numTBClosingRate.Text))
            ' Takes the ratio share of the profit-and-loss movement since acquisition, valued at
            ' the gap between the closing and average rates.
            dblForex = ((dblCfwdForex - dblForex) * numPercentage) * (CDbl(numAddClosingRate.Text) - CDbl(numAddAvrRate.Text))

            ' Continuing the example, a movement of 2,000 × 0.6 × (1.5 − 1.45) = 60 plus 600 gives
            ' 660. The sign of this total picks the debit or credit side of both rows.
            dblForex += dblBfwdForex

            ' Accumulated Translation Exchange Reserve
            If dblForex <> 0 Then
                ' A zero total writes no rows, so the grid stays empty and both totals end at 0.
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    ' The lookup is read by column name, using columns its query selects. The
                    ' visible cells show code and description, while both Tags carry the internal
                    ' key.
                    .Cells(0).Value = cboMinorityInterest.Text("COA_Code")
                    .Cells(1).Value = cboMinorityInterest.Text("Description")
                    .Cells(0).Tag = cboMinorityInterest.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboMinorityInterest.Text("Fin_COA_Code")

                    ' Cells 7 and 8 are blanked in both Value and Tag so the row carries no
                    ' leftover data in those columns.
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    ' A positive total credits minority interest here and debits the exchange
                    ' reserve below. numMIForexAmt is signed debit-positive and taken before
                    ' rounding, so 660 gives −660 and −660 gives 660.
                    If dblForex > 0 Then
                        .Cells(5).Value = 0
                        .Cells(6).Value = dblForex
                        numMIForexAmt = CDbl(.Cells(6).Value) * -1
                    Else
                        .Cells(5).Value = dblForex * -1
                        .Cells(6).Value = 0
                        numMIForexAmt = CDbl(.Cells(5).Value)
                    End If
                    ' Amounts are rounded to whole units, and the False argument to FormatNumber
                    ' means no decimal places.
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If
            ' Set whether or not a row was written, so the caller always gets the selected
            ' minority-interest account key.
            intMICOACode = cboMinorityInterest.Text("Fin_COA_Code")


            'Exchange Reserve
            If dblForex <> 0 Then
                dgResult.Rows.Add(1)
                With dgResult.Rows(dgResult.RowCount - 1)
                    .Cells(0).Value = cboExchangeReserve.Text("COA_Code")
                    .Cells(1).Value = cboExchangeReserve.Text("Description")
                    .Cells(0).Tag = cboExchangeReserve.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboExchangeReserve.Text("Fin_COA_Code")

                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    ' Mirrors the minority-interest row with sides swapped, so the two rows
                    ' balance.
                    If dblForex > 0 Then
                        .Cells(5).Value = dblForex
                        .Cells(6).Value = 0
                    Else
                        .Cells(5).Value = 0
                        .Cells(6).Value = dblForex * -1
                    End If
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            numDebit.Text = 0 : numCredit.Text = 0
            ' CDbl reads back the formatted text, group separators included, before adding it to
            ' the running totals.
            For index = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(index).Cells("Debit").Value)

                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(index).Cells("Credit").Value)
            Next

            ' Totals are reformatted with no decimal places after summing.
            numDebit.Text = FormatNumber(numDebit.Text, False) : numCredit.Text = FormatNumber(numCredit.Text, False)
            Return True

        Catch ex As Exception
            ' The True argument is passed to the shared error handler, and the function then
            ' returns False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
End Class
