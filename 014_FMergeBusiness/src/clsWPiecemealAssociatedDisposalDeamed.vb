' Builds the journal for a partial share disposal. Balances from an acquisition grid are scaled by
' the ratio of disposed to prior shares, added to the full balances from a second journal grid,
' and posted as paired rows into a result grid. The public method gathers those totals and looks
' up account records through the chart-of-accounts object. It then passes the combined total to a
' private helper that fills the proceeds, cost and gain boxes. Both methods read and write form
' controls passed by reference, and the result grid is addressed by column index up to column 8.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Public Class clsWPiecemealAssociatedDisposalDeamed
    Inherits clsWProcessAssociate
    ''' <summary>
    ''' Account lookups through this object read only the first returned row, and only its COA_Code
    ''' and Description.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour      

    ''' <summary>
    ''' Clears dgResult and refills it with up to four rows, then updates the proceeds, cost and
    ''' gain boxes. Any exception ends the work where it was reached and shows its message.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef dgJournalII As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef numNoofshareP As DrateTix.FMerge_NumberBox, _
                                 ByRef numShareDisp As DrateTix.FMerge_NumberBox, _
                                 ByRef numInvestmentCost As DrateTix.FMerge_NumberBox, _
                                 ByRef numCostDisp As DrateTix.FMerge_NumberBox, _
                                 ByRef numShareholding As DrateTix.FMerge_NumberBox, _
                                                    ByRef txtDispClosingRate As DrateTix.FMerge_NumberBox, _
                                                    ByRef txtDispAgvRate As DrateTix.FMerge_NumberBox, _
                                                         ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                                         ByRef cboGain As DrateTix.FMerge_LookUp, _
                                 ByRef numGainOnDisp As DrateTix.FMerge_NumberBox, _
                                                 ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, _
                                                 ByRef numLessCostInv As DrateTix.FMerge_NumberBox, _
                                                 ByRef numPercentage As Double) As Boolean


        ' The work runs in a fixed order: sum the grids, add the rows, then fill the boxes.
        ' Investment is paired against gain, both on dTotal, and exchange difference against
        ' retained earning, both on dExchangeDiff. Each pair sits on opposite columns, so a
        ' complete pair nets to zero.
        Dim dsAssociate As DataSet
        Dim dsExchangeDiff As DataSet
        Dim dsRetainedEarning As DataSet
        Dim dBlnAssociine As Double
        Dim dExchangeDiff As Double
        Dim dpriorCost As Double
        Dim ddisposecost As Double
        Dim drow As DataGridViewRow
        Try


            dgResult.Rows.Clear()
            ' numPercentage is ByRef, so the caller's variable is set to 1 on every call; nothing
            ' shown here reads it.
            numPercentage = 1

            ' The text is converted implicitly, so non-numeric input raises an error that the
            ' Catch below shows.
            ddisposecost = numShareDisp.Text
            dpriorCost = numNoofshareP.Text

            ' Only magnitudes are kept, so a share count entered as negative still yields a
            ' positive disposed-to-prior ratio.
            If ddisposecost < 0 Then
                ddisposecost = ddisposecost * -1
            End If
            If dpriorCost < 0 Then
                dpriorCost = dpriorCost * -1
            End If


            With dgAcquisitionII
                ' A row counts only when the tag on its Fin_COA_Code cell equals one of the two
                ' account codes. Its debit minus credit is then scaled by disposed over prior
                ' shares. Example: debit 10,000 with 250 of 1,000 shares disposed adds 2,500.
                For i As Integer = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("Fin_COA_Code").Tag = gSharePLAssociate Then
                        dBlnAssociine = dBlnAssociine + (((.Rows(i).Cells("Forex_Debit").Value - .Rows(i).Cells("Forex_Credit").Value) * ddisposecost) / dpriorCost)
                    End If
                    ' Exchange rows are scaled the same way; a credit of 400 in this grid with the
                    ' same 250 of 1,000 shares gives -100.
                    If .Rows(i).Cells("Fin_COA_Code").Tag = gExDiff Then
                        dExchangeDiff = dExchangeDiff + (((.Rows(i).Cells("Forex_Debit").Value - .Rows(i).Cells("Forex_Credit").Value) * ddisposecost) / dpriorCost)
                    End If
                Next
            End With
            ' Rows in this grid are added in full, with no share ratio; a gSharePLAssociate row
            ' crediting 500 brings the example's dBlnAssociine from 2,500 to 2,000.
            With dgJournalII
                For i As Integer = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("Fin_COA_Code").Tag = gSharePLAssociate Then
                        dBlnAssociine = dBlnAssociine + (.Rows(i).Cells("Forex_Debit").Value - .Rows(i).Cells("Forex_Credit").Value)
                    End If
                    If .Rows(i).Cells("Fin_COA_Code").Tag = gExDiff Then
                        dExchangeDiff = dExchangeDiff + (.Rows(i).Cells("Forex_Debit").Value - .Rows(i).Cells("Forex_Credit").Value)
                    End If
                Next
            End With
            Dim dTotal As Double
            ' With the example figures, dTotal = 2,000 + (-100) = 1,900. It decides the first pair
            ' of rows and is later added into the gain.
            dTotal = dBlnAssociine + dExchangeDiff
            ' ---- Investments in Associate ----
            dsAssociate = pclsChartOfAccount.gf_RetrieveRecord(gInvAssociate, "All")
            ' Skipped when the total nets to zero or the investment account has no record. The
            ' gain row tests this same condition on unchanged values, so the two rows appear
            ' together or not at all.
            If dTotal <> 0 And dsAssociate.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    ' The row just appended is read back as the last row of the grid.
                    drow = dgResult.Rows(dgResult.RowCount - 1)
                    drow.Cells(0).Value = dsAssociate.Tables(0).Rows(0)("COA_Code")
                    drow.Cells(1).Value = dsAssociate.Tables(0).Rows(0)("Description")
                    drow.Cells(0).Tag = gInvAssociate
                    drow.Cells(1).Tag = gInvAssociate
                    drow.Cells(7).Value = ""
                    drow.Cells(7).Tag = ""
                    drow.Cells(8).Value = ""
                    drow.Cells(8).Tag = ""
                    ' A positive total goes into column 5 and a negative one into column 6 as its
                    ' magnitude; 1,900 gives 1,900 in column 5 and 0 in column 6.
                    If dTotal >= 0 Then
                        drow.Cells(5).Value = FormatNumber(dTotal, True)
                        drow.Cells(6).Value = FormatNumber(0, True)
                    Else
                        drow.Cells(5).Value = FormatNumber(0, True)
                        drow.Cells(6).Value = FormatNumber(dTotal * -1, True)
                    End If
                    ' Column 4 is fixed at 1, so columns 2 and 3 copy columns 5 and 6. The
                    ' division works on formatted strings, which late binding converts back to
                    ' numbers under the same culture that formatted them.
                    drow.Cells(4).Value = FormatNumber(1, True)
                    drow.Cells(2).Value = FormatNumber(drow.Cells(5).Value / drow.Cells(4).Value, True)
                    drow.Cells(3).Value = FormatNumber(drow.Cells(6).Value / drow.Cells(4).Value, True)

                    ' All four amounts are rounded to whole units. Columns 2 and 3 use the
                    ' regional default number of decimals, because True becomes -1 as
                    ' NumDigitsAfterDecimal, while columns 5 and 6 show none; 1,234.56 becomes
                    ' 1,235 in column 5.
                    drow.Cells(2).Value = FormatNumber(Math.Round(CDbl(drow.Cells(2).Value), 0), True)
                    drow.Cells(3).Value = FormatNumber(Math.Round(CDbl(drow.Cells(3).Value), 0), True)
                    drow.Cells(5).Value = FormatNumber(Math.Round(CDbl(drow.Cells(5).Value), 0), False)
                    drow.Cells(6).Value = FormatNumber(Math.Round(CDbl(drow.Cells(6).Value), 0), False)
                End With
            End If

            '------------------ Gain on Disposal ---------------------------------------------------------------
            If dTotal <> 0 And dsAssociate.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    drow = dgResult.Rows(dgResult.RowCount - 1)
                    ' The gain account's code, description and tags come from cboGain rather than
                    ' from the chart-of-accounts lookup.
                    drow.Cells(0).Value = cboGain.Text("COA_Code")
                    drow.Cells(1).Value = cboGain.Text("Description")

                    drow.Cells(0).Tag = cboGain.Text("Fin_COA_Code")
                    drow.Cells(1).Tag = cboGain.Text("Fin_COA_Code")

                    drow.Cells(7).Value = ""
                    drow.Cells(7).Tag = ""
                    drow.Cells(8).Value = ""
                    drow.Cells(8).Tag = ""
                    ' The sides are the reverse of the investment row, so 1,900 lands in column 6
                    ' here and the pair balances.
                    If dTotal >= 0 Then
                        drow.Cells(5).Value = FormatNumber(0, True)
                        drow.Cells(6).Value = FormatNumber(dTotal, True)
                    Else
                        drow.Cells(5).Value = FormatNumber(dTotal * -1, True)
                        drow.Cells(6).Value = FormatNumber(0, True)
                    End If
                    drow.Cells(4).Value = FormatNumber(1, True)
                    drow.Cells(2).Value = FormatNumber(drow.Cells(5).Value / drow.Cells(4).Value, True)
                    drow.Cells(3).Value = FormatNumber(drow.Cells(6).Value / drow.Cells(4).Value, True)

                    drow.Cells(2).Value = FormatNumber(Math.Round(CDbl(drow.Cells(2).Value), 0), True)
                    drow.Cells(3).Value = FormatNumber(Math.Round(CDbl(drow.Cells(3).Value), 0), True)
                    drow.Cells(5).Value = FormatNumber(Math.Round(CDbl(drow.Cells(5).Value), 0), False)
                    drow.Cells(6).Value = FormatNumber(Math.Round(CDbl(drow.Cells(6).Value), 0), False)
                End With
            End If
            '------------------ Exchange Differences ---------------------------------------------------------------
            dsExchangeDiff = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")
            ' This pair depends only on dExchangeDiff. Each of its two rows checks only its own
            ' account record, so one row can appear without the other.
            If dExchangeDiff <> 0 And dsExchangeDiff.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    drow = dgResult.Rows(dgResult.RowCount - 1)
                    drow.Cells(0).Value = dsExchangeDiff.Tables(0).Rows(0)("COA_Code")
                    drow.Cells(1).Value = dsExchangeDiff.Tables(0).Rows(0)("Description")

                    drow.Cells(0).Tag = gExDiff
                    drow.Cells(1).Tag = gExDiff
                    
                    drow.Cells(7).Value = ""
                    drow.Cells(7).Tag = ""
                    drow.Cells(8).Value = ""
                    drow.Cells(8).Tag = ""
                    ' A positive exchange difference goes in column 6, opposite to the investment
                    ' row; the example's -100 puts 100 in column 5.
                    If dExchangeDiff >= 0 Then
                        drow.Cells(5).Value = FormatNumber(0, True)
                        drow.Cells(6).Value = FormatNumber(dExchangeDiff, True)
                    Else
                        drow.Cells(5).Value = FormatNumber(dExchangeDiff * -1, True)
                        drow.Cells(6).Value = FormatNumber(0, True)
                    End If
                    drow.Cells(4).Value = FormatNumber(1, True)
                    drow.Cells(2).Value = FormatNumber(drow.Cells(5).Value / drow.Cells(4).Value, True)
                    drow.Cells(3).Value = FormatNumber(drow.Cells(6).Value / drow.Cells(4).Value, True)

                    drow.Cells(2).Value = FormatNumber(Math.Round(CDbl(drow.Cells(2).Value), 0), True)
                    drow.Cells(3).Value = FormatNumber(Math.Round(CDbl(drow.Cells(3).Value), 0), True)
                    drow.Cells(5).Value = FormatNumber(Math.Round(CDbl(drow.Cells(5).Value), 0), False)
                    drow.Cells(6).Value = FormatNumber(Math.Round(CDbl(drow.Cells(6).Value), 0), False)
                End With
            End If

            ' ----- Retained Earning --------------------------
            dsRetainedEarning = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            ' Mirrors the exchange row on the other side; -100 here puts 100 in column 6,
            ' balancing it.
            If dExchangeDiff <> 0 And dsRetainedEarning.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    drow = dgResult.Rows(dgResult.RowCount - 1)
                    drow.Cells(0).Value = dsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                    drow.Cells(1).Value = dsRetainedEarning.Tables(0).Rows(0)("Description")

                    drow.Cells(0).Tag = gRetainedEarning
                    drow.Cells(1).Tag = gRetainedEarning
                    
                    drow.Cells(7).Value = ""
                    drow.Cells(7).Tag = ""
                    drow.Cells(8).Value = ""
                    drow.Cells(8).Tag = ""
                    If dExchangeDiff >= 0 Then
                        drow.Cells(5).Value = FormatNumber(dExchangeDiff, True)
                        drow.Cells(6).Value = FormatNumber(0, True)
                    Else
                        drow.Cells(5).Value = FormatNumber(0, True)
                        drow.Cells(6).Value = FormatNumber(dExchangeDiff * -1, True)
                    End If
                    drow.Cells(4).Value = FormatNumber(1, True)
                    drow.Cells(2).Value = FormatNumber(drow.Cells(5).Value / drow.Cells(4).Value, True)
                    drow.Cells(3).Value = FormatNumber(drow.Cells(6).Value / drow.Cells(4).Value, True)

                    drow.Cells(2).Value = FormatNumber(Math.Round(CDbl(drow.Cells(2).Value), 0), True)
                    drow.Cells(3).Value = FormatNumber(Math.Round(CDbl(drow.Cells(3).Value), 0), True)
                    drow.Cells(5).Value = FormatNumber(Math.Round(CDbl(drow.Cells(5).Value), 0), False)
                    drow.Cells(6).Value = FormatNumber(Math.Round(CDbl(drow.Cells(6).Value), 0), False)
                End With
            End If



            ' dTotal is passed as InvAss and added to the gain. Proceeds and cost are recomputed
            ' from the form's boxes, not from the grid.
            gf_ComputeDisposalProceed(numNoofshareP, _
                                  numShareDisp, _
                                  numInvestmentCost, _
                                  numCostDisp, _
                                  numShareholding, _
                                  txtDispClosingRate, _
                                  txtDispAgvRate, _
                                  numGainOnDisp, _
                                  numDisposalProceed, _
                                  dTotal, numLessCostInv)
            Return True


        Catch ex As Exception
            ' After the handler runs, the function ends without a Return, so the caller receives
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function
    ''' <summary>
    ''' Fills the three summary boxes from the share, cost and rate boxes. Each box shows a rounded
    ''' figure, but the gain is computed from the unrounded proceeds and cost, so it can differ by
    ''' one from a sum made with the shown boxes.
    ''' </summary>
    Private Function gf_ComputeDisposalProceed(ByRef numNoofshareP As DrateTix.FMerge_NumberBox, _
                                       ByRef numShareDisp As DrateTix.FMerge_NumberBox, _
                                       ByRef numInvestmentCost As DrateTix.FMerge_NumberBox, _
                                       ByRef numCostDisp As DrateTix.FMerge_NumberBox, _
                                       ByRef numShareholding As DrateTix.FMerge_NumberBox, _
                                       ByRef txtDispClosingRate As DrateTix.FMerge_NumberBox, _
                                       ByRef txtDispAgvRate As DrateTix.FMerge_NumberBox, _
                           ByRef numGainOnDisp As DrateTix.FMerge_NumberBox, _
                                       ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, _
                                       ByRef InvAss As Double, ByRef numLessCostInv As DrateTix.FMerge_NumberBox) As Boolean
    
        Dim dDispCost, dLessCostInv, GainOnDisp As Double

        ' Proceeds are the disposed cost figure times the closing rate; 20,000 at 1.1 gives
        ' 22,000.
        dDispCost = CDbl(numCostDisp.Text) * CDbl(txtDispClosingRate.Text)
        numDisposalProceed.TextAlign = HorizontalAlignment.Right
        numDisposalProceed.Text = FormatNumber(Math.Round(dDispCost, 0), False)
        ' numShareholding appears in both ratios and cancels, leaving investment cost times
        ' average rate times disposed over prior shares. For example, 50,000 at 1.2 with 250 of
        ' 1,000 shares disposed gives 15,000.
        dLessCostInv = CDbl(numInvestmentCost.Text) * CDbl(txtDispAgvRate.Text) * (CDbl(numShareDisp.Text) / CDbl(numShareholding.Text)) / (CDbl(numNoofshareP.Text) / CDbl(numShareholding.Text))
        'if amend here pls amend pre-ino also 
        'and actual also
        numLessCostInv.TextAlign = HorizontalAlignment.Right
        numLessCostInv.Text = FormatNumber(Math.Round(dLessCostInv, 0), False)


        ' with associate recorded through other comprehensive income : Gain
        GainOnDisp = dDispCost - dLessCostInv + InvAss
        numGainOnDisp.TextAlign = HorizontalAlignment.Right
        numGainOnDisp.Text = FormatNumber(Math.Round(GainOnDisp, 0), False)


    End Function
End Class
