' Turns figures already entered on the form into journal rows appended to dgResult, then totals
' that grid into numDebit and numCredit. One method reads each amount from a text or number box
' and skips it when it is zero. Otherwise it writes one to three rows whose code, description and
' tag come from a lookup control or from the record fetched for gRetainedEarning. Every row puts
' the amount's absolute value in cell 5 or cell 6 by its sign, copies both through a divisor of 1
' into cells 2 and 3, and rounds all four to whole numbers. Within each group the rows land on
' opposite cells, so the group's cell 5 and cell 6 amounts match before rounding. Only the
' profit-and-loss sum taken from dgDisposal is scaled, by the share purchase proportion.
Imports System.Windows.Forms

Partial Public Class clsWDisposalGainLoss
    Inherits clsWAcquisitionGoodwill

    ''' <summary>
    ''' Only appends rows to dgResult and never clears it, so rows already there stay and are
    ''' counted in the final totals; a caller wanting only this method's rows has to empty the grid
    ''' first. The controls are passed ByRef, but none is reassigned; only grid contents and the
    ''' Text and alignment of numDebit and numCredit change.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox,
                                   ByRef dgResult As DrateTix.FMerge_DataGridViewEntry,
                                   ByRef cboOtherIncome As DrateTix.FMerge_LookUp,
                                   ByRef txtAcquisition As DrateTix.FMerge_TextBox, ByRef numRemainPostAcqReserve As DrateTix.FMerge_NumberBox,
                                   ByRef dgDisposal As DrateTix.FMerge_DataGridViewEntry,
                                   ByRef cboRealised As DrateTix.FMerge_LookUp,
                                   ByRef txtAmortised As DrateTix.FMerge_TextBox,
                                   ByRef numRemainImpairmentGoodwill As DrateTix.FMerge_NumberBox,
                                   ByRef cboAmortised As DrateTix.FMerge_LookUp,
                                   ByRef txtRemeasurement As DrateTix.FMerge_TextBox,
                                   ByRef numRemainGainRemeasurement As DrateTix.FMerge_NumberBox,
                                   ByRef txtPostAcqReserveEquity As DrateTix.FMerge_TextBox, ByRef numRemainPostAcqEquity As DrateTix.FMerge_NumberBox,
                                   ByRef txtOCIItem As DrateTix.FMerge_TextBox, ByRef numOCINCITotal As DrateTix.FMerge_NumberBox, ByRef cboMI_PL As DrateTix.FMerge_LookUp,
                                   ByRef numDebit As DrateTix.FMerge_TextBox, ByRef numCredit As DrateTix.FMerge_TextBox,
                                   ByRef cboGainLossInvestmentSubsi As DrateTix.FMerge_LookUp, ByRef cboRemainRemeasureGainLoss As DrateTix.FMerge_LookUp,
                                   ByRef numFairValueRemain As DrateTix.FMerge_NumberBox, ByRef numRemainCOI As DrateTix.FMerge_NumberBox,
                                   ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef numRemainGainRecognised As DrateTix.FMerge_NumberBox) As Boolean
        ' Any exception leaves the method at once, and the empty catch hides it. Rows added up to
        ' that point stay in dgResult, and numDebit and numCredit keep whatever text they had. An
        ' empty share-issue box is one such case, since converting an empty string to Double
        ' raises InvalidCastException.
        Try
            ' Reused as the working amount for every group below, not only the acquisition one;
            ' each group resets and reloads it before testing it against zero.
            Dim dblAcquisitionCost As Double
            ' Holds the amount for a retained earnings offset row: first the sum of the
            ' acquisition and realised amounts, later the OCI amount minus the NCI amount.
            Dim dblTotalInvestmentCost As Double
            ' First accumulates the net of qualifying dgDisposal rows; in the OCI group it is
            ' reused for the NCI total.
            Dim dblRealised As Double
            'dgResult
            Dim dblRemainPurchaseConsideration As Double
            Dim dblPurchaseProp As Double
            dblPurchaseProp = 0 : dblRemainPurchaseConsideration = 0

            ' Share proportion used only to scale the dgDisposal sum; the denominator text is
            ' converted to Double implicitly, so 40000 purchased over 100000 issued gives 0.4.
            dblPurchaseProp = clsExtended.IsDBNumberNull(numTotalSharePurchase.Text) / numTotalShareIssue.Text
            ' The sign is dropped, so a purchase figure of -40000 over 100000 still scales by 0.4
            ' and does not flip the side of the realised row.
            If dblPurchaseProp < 0 Then
                dblPurchaseProp = dblPurchaseProp * -1
            End If

            Dim dsRetainedEarning As New DataSet
            ' Fetched once and shared by all three retained earnings rows. Only the first row of
            ' the first table is read, for COA_Code and Description.
            dsRetainedEarning = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            'Acquisition
            dblAcquisitionCost = 0 : dblRealised = 0 : dblTotalInvestmentCost = 0
            ' Two boxes are added before the sign test, so 1500 and -2000 give -500, which lands
            ' as 500 in cell 6 rather than in cell 5.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(txtAcquisition.Text) + clsExtended.IsDBNumberNull(numRemainPostAcqReserve.Text)
            ' A zero sum writes no row, which keeps empty groups out of the grid and out of the
            ' totals.
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    ' Rows.Add(1) appends one row, and the row just added is the last one, so
                    ' RowCount - 1 addresses it.
                    .Rows.Add(1)
                    ' _row refers to the grid's own row, so setting its cells changes dgResult
                    ' directly.
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' Text with a field name is the lookup's indexed member. The code and
                    ' description become the values of cells 0 and 1, and Fin_COA_Code becomes the
                    ' Tag of both cells.
                    _row.Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    _row.Cells(1).Value = cboOtherIncome.Text("Description")
                    _row.Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    ' Positive amounts go to cell 5 and negative ones, with the sign removed, to
                    ' cell 6; the other cell gets a formatted zero, so neither is left blank.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    ' Cell 4 is set to 1 and used as the divisor for cells 2 and 3, so they come
                    ' out equal to cells 5 and 6.
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    ' The division works on the formatted cell values through late binding; with a
                    ' divisor of 1 the result is the amount itself, for example 500 / 1 = 500.
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    ' All four amount cells are rounded to whole numbers with Math.Round's default
                    ' round-half-to-even rule, so 2.5 becomes 2 and 3.5 becomes 4, and are then
                    ' reformatted with the False flag.
                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With
            End If

            ' Scans every dgDisposal row, but only rows whose Type is PL add to the sum; rows of
            ' any other Type are ignored.
            For Index As Integer = 0 To dgDisposal.Rows.Count - 1
                Select Case dgDisposal.Rows(Index).Cells("Type").Value
                    Case "PL"
                        ' PL rows whose COA_LevelOne_Code equals 52 are left out of the sum.
                        If dgDisposal.Rows(Index).Cells("COA_LevelOne_Code").Value <> "52" Then
                            ' Each qualifying row adds Debit minus Credit, so a row with a 10000
                            ' debit and a 4000 credit adds 6000; both values pass through
                            ' IsDBNumberNull before the subtraction.
                            dblRealised = dblRealised + clsExtended.IsDBNumberNull(dgDisposal.Rows(Index).Cells("Debit").Value) - clsExtended.IsDBNumberNull(dgDisposal.Rows(Index).Cells("Credit").Value)
                        End If
                End Select
            Next

            ' The sum is scaled by the share proportion, for example 6000 x 0.4 = 2400. It is
            ' rounded here, before any row is written, so the realised row and the retained
            ' earnings total below use the same whole figure.
            dblRealised = dblRealised * dblPurchaseProp
            dblRealised = Math.Round(dblRealised, 0)

            ' Skipped when nothing qualified or the rounded product is zero; with a proportion of
            ' 0.00004, a sum of 6000 gives 0.24, which rounds to 0 and writes no row.
            If dblRealised <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' The realised row takes its code, description and tag from cboRealised.
                    _row.Cells(0).Value = cboRealised.Text("COA_Code")
                    _row.Cells(1).Value = cboRealised.Text("Description")
                    _row.Cells(0).Tag = cboRealised.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboRealised.Text("Fin_COA_Code")

                    ' Same sign rule as the acquisition row: positive in cell 5, negative as a
                    ' positive figure in cell 6.
                    If dblRealised < 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblRealised * -1, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblRealised, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If

                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With
            End If

            ' Adds the unrounded acquisition amount and the rounded realised amount, for example
            ' 500 + 2400 = 2900.
            dblTotalInvestmentCost = dblAcquisitionCost + dblRealised
            If dblTotalInvestmentCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' Both checks guard the lookup into the fetched DataSet, so an empty result
                    ' leaves cells 0 and 1 empty instead of raising an error.
                    If dsRetainedEarning.Tables.Count > 0 Then
                        If dsRetainedEarning.Tables(0).Rows.Count > 0 Then
                            _row.Cells(0).Value = dsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            _row.Cells(1).Value = dsRetainedEarning.Tables(0).Rows(0)("Description")
                        End If
                    End If
                    ' The Tag is set even when the DataSet had no row, so each retained earnings
                    ' row carries gRetainedEarning.
                    _row.Cells(0).Tag = gRetainedEarning
                    _row.Cells(1).Tag = gRetainedEarning

                    ' The side is reversed from the two rows above: a positive total goes to cell
                    ' 6, so 2900 offsets the 500 and 2400 placed in cell 5.
                    If dblTotalInvestmentCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblTotalInvestmentCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblTotalInvestmentCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With
            End If

            'Amortisation goodwill
            dblAcquisitionCost = 0
            ' A new group begins. dblAcquisitionCost is reloaded from the amortised and impairment
            ' boxes, for example 800 + 200 = 1000.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(txtAmortised.Text) + clsExtended.IsDBNumberNull(numRemainImpairmentGoodwill.Text)
            ' A nonzero amount writes two rows, one on each side, so the pair offsets itself.
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' Code, description and tag come from cboAmortised, in the same cells as the
                    ' acquisition row.
                    _row.Cells(0).Value = cboAmortised.Text("COA_Code")
                    _row.Cells(1).Value = cboAmortised.Text("Description")
                    _row.Cells(0).Tag = cboAmortised.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboAmortised.Text("Fin_COA_Code")

                    ' The cboAmortised row takes a positive amount in cell 5.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With

                'Credit
                With dgResult
                    ' Offsetting row against the cboOtherIncome account, on the side opposite the
                    ' row above.
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    _row.Cells(1).Value = cboOtherIncome.Text("Description")
                    _row.Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    ' Reversed sign rule: 1000 goes to cell 6 here, matching the 1000 in cell 5
                    ' above.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With

            End If

            'remeasurement gain/loss
            dblAcquisitionCost = 0
            ' The remeasurement group reads a single box, with no second box added to it.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(txtRemeasurement.Text)
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' cboGainLossInvestmentSubsi supplies the account for the first row of each
                    ' remeasurement pair.
                    _row.Cells(0).Value = cboGainLossInvestmentSubsi.Text("COA_Code")
                    _row.Cells(1).Value = cboGainLossInvestmentSubsi.Text("Description")
                    _row.Cells(0).Tag = cboGainLossInvestmentSubsi.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboGainLossInvestmentSubsi.Text("Fin_COA_Code")

                    ' For this account a positive amount goes to cell 6, the reverse of the
                    ' acquisition and amortisation rows.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With

                ' Offset row for cboOtherIncome; positive amounts go to cell 5 here, opposite the
                ' row above.
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    _row.Cells(1).Value = cboOtherIncome.Text("Description")
                    _row.Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With

            End If

            dblAcquisitionCost = 0
            ' Same two accounts and sign rules as the remeasurement group above, but fed by
            ' numRemainGainRemeasurement; both groups can write rows in one call.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(numRemainGainRemeasurement.Text)
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboGainLossInvestmentSubsi.Text("COA_Code")
                    _row.Cells(1).Value = cboGainLossInvestmentSubsi.Text("Description")
                    _row.Cells(0).Tag = cboGainLossInvestmentSubsi.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboGainLossInvestmentSubsi.Text("Fin_COA_Code")

                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With

                ' Offset row for the second remeasurement amount, again cboOtherIncome, with a
                ' positive amount in cell 5.
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    _row.Cells(1).Value = cboOtherIncome.Text("Description")
                    _row.Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With

            End If

            'reserve
            dblAcquisitionCost = 0
            ' The reserve group adds two boxes, for example 3000 + -1000 = 2000, and pairs
            ' cboOtherIncome with the retained earnings account.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(txtPostAcqReserveEquity.Text) + clsExtended.IsDBNumberNull(numRemainPostAcqEquity.Text)
            If dblAcquisitionCost <> 0 Then

                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' cboOtherIncome row, with a positive amount in cell 5.
                    _row.Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    _row.Cells(1).Value = cboOtherIncome.Text("Description")
                    _row.Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With

                ' Retained earnings row with the same empty-result guard as before; a positive
                ' amount goes to cell 6 to offset the row above.
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    If dsRetainedEarning.Tables.Count > 0 Then
                        If dsRetainedEarning.Tables(0).Rows.Count > 0 Then
                            _row.Cells(0).Value = dsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            _row.Cells(1).Value = dsRetainedEarning.Tables(0).Rows(0)("Description")
                        End If
                    End If
                    _row.Cells(0).Tag = gRetainedEarning
                    _row.Cells(1).Tag = gRetainedEarning

                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With

            End If

            'OCI & NCI
            dblAcquisitionCost = 0 : dblRealised = 0 : dblTotalInvestmentCost = 0
            ' All three working totals were reset just before this line, so the realised sum from
            ' dgDisposal no longer affects anything from here on.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(txtOCIItem.Text)
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    _row.Cells(1).Value = cboOtherIncome.Text("Description")
                    _row.Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    ' The OCI amount goes to cell 6 when positive.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With
            End If

            ' Reuses dblRealised for the NCI total. This row is written on its own test, whether
            ' or not the OCI row above was written.
            dblRealised = clsExtended.IsDBNumberNull(numOCINCITotal.Text)
            If dblRealised <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' The NCI row takes its account from cboMI_PL.
                    _row.Cells(0).Value = cboMI_PL.Text("COA_Code")
                    _row.Cells(1).Value = cboMI_PL.Text("Description")
                    _row.Cells(0).Tag = cboMI_PL.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboMI_PL.Text("Fin_COA_Code")

                    ' The cboMI_PL row takes a positive amount in cell 5, opposite the OCI row.
                    If dblRealised > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblRealised, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblRealised * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)

                End With
            End If

            'NCI & reserve
            dblTotalInvestmentCost = dblAcquisitionCost - dblRealised
            ' The retained earnings row absorbs the difference between OCI and NCI. For example,
            ' 1000 - 300 gives 700 in cell 5, so cell 5 holds 300 + 700 against 1000 in cell 6.
            ' With OCI 0 and NCI 300, the -300 result gives 300 in cell 6.
            If dblTotalInvestmentCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    If dsRetainedEarning.Tables.Count > 0 Then
                        If dsRetainedEarning.Tables(0).Rows.Count > 0 Then
                            _row.Cells(0).Value = dsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            _row.Cells(1).Value = dsRetainedEarning.Tables(0).Rows(0)("Description")
                        End If
                    End If
                    _row.Cells(0).Tag = gRetainedEarning
                    _row.Cells(1).Tag = gRetainedEarning

                    ' Here the positive side for retained earnings is cell 5, the reverse of the
                    ' two earlier retained earnings rows.
                    If dblTotalInvestmentCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblTotalInvestmentCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblTotalInvestmentCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With
            End If

            'Investment in associates
            dblAcquisitionCost = 0
            ' Remaining fair value minus remaining cost, for example 8000 - 6500 = 1500; if the
            ' cost is larger, the difference is negative and both rows below swap sides.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(numFairValueRemain.Text) - clsExtended.IsDBNumberNull(numRemainCOI.Text)
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    ' The first row of this pair takes its account from cboInvestmentAssociates.
                    _row.Cells(0).Value = cboInvestmentAssociates.Text("COA_Code")
                    _row.Cells(1).Value = cboInvestmentAssociates.Text("Description")
                    _row.Cells(0).Tag = cboInvestmentAssociates.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboInvestmentAssociates.Text("Fin_COA_Code")

                    ' cboInvestmentAssociates takes a positive difference in cell 5.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With

                ' Paired row against cboRemainRemeasureGainLoss.
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboRemainRemeasureGainLoss.Text("COA_Code")
                    _row.Cells(1).Value = cboRemainRemeasureGainLoss.Text("Description")
                    _row.Cells(0).Tag = cboRemainRemeasureGainLoss.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboRemainRemeasureGainLoss.Text("Fin_COA_Code")

                    ' cboRemainRemeasureGainLoss sits on the opposite side, so a difference of
                    ' 1500 lands in cell 6.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With
            End If

            dblAcquisitionCost = 0
            ' The last group reuses the same two lookups with the sides reversed:
            ' cboRemainRemeasureGainLoss comes first, with a positive amount in cell 5.
            dblAcquisitionCost = clsExtended.IsDBNumberNull(numRemainGainRecognised.Text)
            If dblAcquisitionCost <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboRemainRemeasureGainLoss.Text("COA_Code")
                    _row.Cells(1).Value = cboRemainRemeasureGainLoss.Text("Description")
                    _row.Cells(0).Tag = cboRemainRemeasureGainLoss.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboRemainRemeasureGainLoss.Text("Fin_COA_Code")

                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With

                ' Offset row for the recognised gain, against cboInvestmentAssociates.
                With dgResult
                    .Rows.Add(1)
                    Dim _row As DataGridViewRow = .Rows(.RowCount - 1)

                    _row.Cells(0).Value = cboInvestmentAssociates.Text("COA_Code")
                    _row.Cells(1).Value = cboInvestmentAssociates.Text("Description")
                    _row.Cells(0).Tag = cboInvestmentAssociates.Text("Fin_COA_Code")
                    _row.Cells(1).Tag = cboInvestmentAssociates.Text("Fin_COA_Code")

                    ' cboInvestmentAssociates takes a positive amount in cell 6 here.
                    If dblAcquisitionCost > 0 Then
                        _row.Cells(5).Value = clsExtended.FormatNumber(0, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(dblAcquisitionCost, True)
                    Else
                        _row.Cells(5).Value = clsExtended.FormatNumber(dblAcquisitionCost * -1, True)
                        _row.Cells(6).Value = clsExtended.FormatNumber(0, True)
                    End If
                    _row.Cells(4).Value = clsExtended.FormatNumber(1, True)
                    _row.Cells(2).Value = clsExtended.FormatNumber(_row.Cells(5).Value / _row.Cells(4).Value, True)
                    _row.Cells(3).Value = clsExtended.FormatNumber(_row.Cells(6).Value / _row.Cells(4).Value, True)

                    _row.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(2).Value), 0), False)
                    _row.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(3).Value), 0), False)
                    _row.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(5).Value), 0), False)
                    _row.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(_row.Cells(6).Value), 0), False)
                End With
            End If

            ' Totals are shown right-aligned and restart at zero before summing, so earlier total
            ' text is discarded.
            numDebit.TextAlign = HorizontalAlignment.Right : numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0 : numCredit.Text = 0

            ' Every row of dgResult is summed, including any rows it held before this call.
            For Index As Integer = 0 To dgResult.RowCount - 1
                ' The Debit and Credit columns are read by name and converted with CDbl; the
                ' running total is kept in each box's Text and converted to Double and back on
                ' every row.
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(Index).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(Index).Cells("Credit").Value)
            Next

            ' Formatting is applied once after the loop, so the intermediate sums stay
            ' unformatted.
            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)

        Catch ex As Exception

        End Try
    End Function

End Class
