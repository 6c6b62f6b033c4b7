' Recomputes the carrying amount of the remaining interest and its gain on remeasurement to fair
' value whenever one of its inputs changes, then feeds the result into the main schedule's
' debit/credit totals and retained-earnings workings. The two option buttons choose which result
' panels are shown for the piecemeal disposal gain/loss type. The manual-input checkbox locks or
' unlocks the NCI OCI fields, and recomputes them when locked again. The three OCI buttons each
' validate a chosen account, pull its amount from the trial-balance grids and re-sum the OCI
' items. blnFormLoad suppresses recomputation while the form loads, and edits set mblnDirty.
Option Explicit On
Imports DrateTix
Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits bsForm

    ''' <summary>
    ''' Shared by seven input TextChanged events. The two total fields it writes are not in the
    ''' Handles list, so setting them does not re-enter this routine.
    ''' </summary>
    Private Sub pf_ComputeTotalRemainGainRemeasurementAmt(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRemainCOI.TextChanged, _
    numFairValueRemain.TextChanged, numRemainGainRemeasurement.TextChanged, numRemainGainRecognised.TextChanged, numRemainPostAcqReserve.TextChanged, _
    numRemainImpairmentGoodwill.TextChanged, numRemainPostAcqEquity.TextChanged

        Dim dblRemainTotalCarryAmt As Double
        Dim dblRemainGainRemeasurementAmt As Double

        Try
            ' While the form is being filled on load, values are not recomputed and the form is
            ' not marked modified.
            If blnFormLoad = True Then
                Exit Try
            End If
            mblnDirty = clsData.Modified.Yes
            ' The result field is reset before computing. If a later step throws, the empty Catch
            ' leaves it at "0" rather than a stale amount.
            TryCast(txtRemainRsltGainRemeasurement, TextBox).Text = "0"

            dblRemainTotalCarryAmt = 0
            dblRemainGainRemeasurementAmt = 0

            'total carrying amount of remaining interest in equity (5.5+3.5+2.5-4.5+6.5+1.5)
            dblRemainTotalCarryAmt = clsExtended.IsDBNumberNull(TryCast(numRemainCOI, TextBox).Text) + clsExtended.IsDBNumberNull(TryCast(numRemainGainRecognised, TextBox).Text) + _
                                       clsExtended.IsDBNumberNull(TryCast(numRemainPostAcqReserve, TextBox).Text) - clsExtended.IsDBNumberNull(TryCast(numRemainImpairmentGoodwill, TextBox).Text) + _
                                       clsExtended.IsDBNumberNull(TryCast(numRemainGainRemeasurement, TextBox).Text) + clsExtended.IsDBNumberNull(TryCast(numRemainPostAcqEquity, TextBox).Text)

            TryCast(numRemainTotalCarryAmt, TextBox).Text = clsExtended.FormatNumber(dblRemainTotalCarryAmt)
            'total gain from remeasurement to fair value
            dblRemainGainRemeasurementAmt = clsExtended.IsDBNumberNull(TryCast(numFairValueRemain, TextBox).Text) - dblRemainTotalCarryAmt

            TryCast(numRemainTotalGainRemeasurementAmt, TextBox).Text = clsExtended.FormatNumber(dblRemainGainRemeasurementAmt)
            TryCast(txtRemainRsltGainRemeasurement, TextBox).Text = clsExtended.FormatNumber(dblRemainGainRemeasurementAmt)

            ' Runs after txtRemainRsltGainRemeasurement has been set, because that field is one of
            ' the inputs to the debit/credit totals.
            pclsTrxGoodwillScheduleMain.gf_TotalDebitCredit(cboType, cboPerentageShareHolding, dgResult1, txtPAcquisition, txtAcquisition, txtCostofInvestment, txtDisposalCompany, _
                                          txtDisposalProceed, txtDisposalGroup, txtAmortised, txtOCIItem, txtRemeasurement, txtPostAcqReserveEquity, txtPiecemealAcquisition, _
                                          txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, txtAcceretion, txtEquityResultGoodwill, _
                                          rbtnOptionOne, rbtnOptionTwo, numGoodwillImpairmentAmt, txtPiecemealAmortised, txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)
            ' Rebuilds the retained-earnings workings from the current remaining post-acquisition
            ' reserve and equity, the OCI figures and both shareholding percentages.
            pclsTrxGoodwillScheduleMain.gf_InitializeGainLossREWorking(cboType, txtAcquisition, numRemainPostAcqReserve, dgTB1, numOCIPercentage, txtPostAcqReserveEquity, numRemainPostAcqEquity, txtOCIItem, numOCINCITotal, _
                                            txtREWorkingsPostAcq, txtREWorkingsPostAcqRemainShares, txtREWorkingCurPL, txtREWorkingPostAcqPriorSubsi, txtREWorkingPostAcqPriorSubsiRemainShares, _
                                            txtREWorkingrecyclingOCIitems, txtREworkingsTotal, cboPerentageShareHolding, cboOriPerentageShareHolding)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both option buttons go through one shared routine, which decides by the button's name.
    ''' </summary>
    Private Sub rbtnOptionOne_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnOptionOne.CheckedChanged
        rbtnObj_CheckedChanged(rbtnOptionOne, cboType)
    End Sub

    Private Sub rbtnOptionTwo_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnOptionTwo.CheckedChanged
        rbtnObj_CheckedChanged(rbtnOptionTwo, cboType)
    End Sub

    ''' <summary>
    ''' The routine acts on whichever button raised the event. It does not check whether that button
    ''' is now checked or unchecked.
    ''' </summary>
    Private Sub rbtnObj_CheckedChanged(ByRef rbtnObj As RadioButton, ByRef cboType As FMerge_LookUp)
        Dim strType As String

        ' The decision uses the lookup's "code" column, not its display text.
        strType = cboType.Text("code")

        Select Case strType
            Case "W_PiecemealDisposalGainLoss"
                ' All three panels are hidden first. Option one then shows the piecemeal equity
                ' and equity result panels, and option two shows only the gain/loss result panel.
                pnlPiecemealEquity.Visible = False
                pnlResultGainLoss.Visible = False
                pnlReultEquity.Visible = False

                If rbtnObj.Name = "rbtnOptionOne" Then
                    pnlPiecemealEquity.Visible = True
                    pnlReultEquity.Visible = True
                ElseIf rbtnObj.Name = "rbtnOptionTwo" Then
                    pnlResultGainLoss.Visible = True
                End If
            ' For any other type the panel visibility is left as it was.
            Case Else

        End Select
    End Sub
    Private Sub chkOCINCIManualInput_CheckedChanged(sender As Object, e As EventArgs) Handles chkOCINCIManualInput.CheckedChanged
        ' Unchecked means automatic mode: the three NCI fields become read-only and are
        ' recalculated, which overwrites any values typed while manual input was on.
        If chkOCINCIManualInput.Checked = False Then
            numWriteOffNCI.ReadOnly = True
            numReserveNCI.ReadOnly = True
            numOtherGoodwillNCI.ReadOnly = True
            pf_ComputeWriteOffOCINCIAmtTextChanged()
            pf_ComputeReserveOCINCIAmtTextChanged()
            pf_ComputeOtherGoodwillOCINCIAmtTextChanged()
        Else
            numWriteOffNCI.ReadOnly = False
            numReserveNCI.ReadOnly = False
            numOtherGoodwillNCI.ReadOnly = False
        End If
    End Sub

    ''' <summary>
    ''' Clears earlier errors and checks batch-process rights. It then validates the write-off
    ''' account on the OCI item tab and its OCI sub-selection, stopping at the first failure, before
    ''' fetching the amount.
    ''' </summary>
    Private Sub btnWriteOffOCI_Click(sender As Object, e As EventArgs) Handles btnWriteOffOCI.Click
        Dim dblOCIAmt As Double
        Try
            fMdiForm.ErrorProvider.Clear()
            With pclsTrxGoodwillScheduleMain
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboWriteOff, TabDetails, "TabOCIItem") = False Then
                        Exit Sub
                    End If

                    If .gf_ValidateOCISub(fMdiForm.ErrorProvider, cboWriteOffOCISub, TabDetails) = False Then
                        Exit Sub
                    End If

                    dblOCIAmt = 0
                    ' The account's Fin_COA_Code and both trial-balance grids are passed with
                    ' dblOCIAmt. Whatever dblOCIAmt holds after the call is formatted into the
                    ' write-off field.
                    pclsWDisposalGainLoss.gs_Initiliaze_OCIAmt(cboWriteOff.Text("Fin_COA_Code"), dgTB2, dgTB1, dblOCIAmt)

                    numWriteOff.Text = clsExtended.FormatNumber(dblOCIAmt)

                    ' Called with no sender or event args so the OCI item total is re-summed to
                    ' include the new write-off amount.
                    gf_sumtxtOCIItem(Nothing, Nothing)

                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same validate, fetch and re-sum sequence as the write-off button, applied to the reserve
    ''' account and the numReserve field.
    ''' </summary>
    Private Sub btnReserveOCI_Click(sender As Object, e As EventArgs) Handles btnReserveOCI.Click
        Dim dblOCIAmt As Double
        Try
            fMdiForm.ErrorProvider.Clear()
            With pclsTrxGoodwillScheduleMain
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboReserve, TabDetails, "TabOCIItem") = False Then
                        Exit Sub
                    End If

                    If .gf_ValidateOCISub(fMdiForm.ErrorProvider, cboReserveOCISub, TabDetails) = False Then
                        Exit Sub
                    End If

                    dblOCIAmt = 0
                    pclsWDisposalGainLoss.gs_Initiliaze_OCIAmt(cboReserve.Text("Fin_COA_Code"), dgTB2, dgTB1, dblOCIAmt)

                    numReserve.Text = clsExtended.FormatNumber(dblOCIAmt)
                    gf_sumtxtOCIItem(Nothing, Nothing)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence again for the other goodwill account, writing to numOtherGoodwill before
    ''' re-summing the OCI items.
    ''' </summary>
    Private Sub btnOtherGoodwillOCI_Click(sender As Object, e As EventArgs) Handles btnOtherGoodwillOCI.Click
        Dim dblOCIAmt As Double
        Try
            fMdiForm.ErrorProvider.Clear()
            With pclsTrxGoodwillScheduleMain
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboOtherGoodwill, TabDetails, "TabOCIItem") = False Then
                        Exit Sub
                    End If

                    If .gf_ValidateOCISub(fMdiForm.ErrorProvider, cboOtherGoodwillOCISub, TabDetails) = False Then
                        Exit Sub
                    End If

                    dblOCIAmt = 0
                    pclsWDisposalGainLoss.gs_Initiliaze_OCIAmt(cboOtherGoodwill.Text("Fin_COA_Code"), dgTB2, dgTB1, dblOCIAmt)
                    numOtherGoodwill.Text = clsExtended.FormatNumber(dblOCIAmt)
                    gf_sumtxtOCIItem(Nothing, Nothing)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
