' Keeps two parallel columns of remeasurement figures, the main one and the "Oth" one, in step as
' the user edits input boxes. Each edit recomputes the company-level total, the OCI total and the
' adjustment against the amount recognised at company level, then copies the remaining-column
' figures into the result column. Checkboxes decide whether the recognised amount is auto-filled
' and locked or keyed in, and whether the NCI boxes accept input. Buttons fill the fair value or
' the post-acquisition reserve from lookups, which in turn fire the recalculation handlers. Edits
' flag the form as modified through mblnDirty.
Imports FMergeBusiness
Imports FMergeControl

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm

#Region "Textbox textchanged/TabChanged Event"

    ''' <summary>
    ''' Shared handler for every input box of the main remaining column. numResultOtherCI is
    ''' included because it feeds only the final entity-share sum. If any step throws, the empty
    ''' Catch stops the chain silently, and every box after that step keeps its previous value.
    ''' </summary>
    Private Sub numRemain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRemainPostAcqReserveCurYr.TextChanged, numRemainFVTPLCompCurYear.TextChanged, numRemainFVTPLCompBF.TextChanged, numRemainImpairmentGoodwill.TextChanged, numRemainPostAcqReserve.TextChanged, numRemainCOI.TextChanged, numFairValueRemain.TextChanged, numResultOtherCI.TextChanged, numRemainFVReserveCompLvl.TextChanged
        Try
            ' Flags unsaved changes on every text change, including changes made by code such as
            ' the fair value and reserve buttons.
            mblnDirty = Modified.Dirty

            Dim dblValue As Double = 0

            'Summation from Fair Value to Share of Profit
            dblValue = (IsDBNumberNull(CObj(numFairValueRemain.Text)) - IsDBNumberNull(CObj(numRemainCOI.Text)) - _
                        IsDBNumberNull(CObj(numRemainFVTPLCompBF.Text)) - IsDBNumberNull(CObj(numRemainFVTPLCompCurYear.Text)) - _
                        IsDBNumberNull(CObj(numRemainFVReserveCompLvl.Text)))

            ' The total goes into a text box and is read back from it when the OCI total is built,
            ' so the formatted text, not the raw double, feeds the later sums. For example, fair
            ' value 1000 minus cost 600, FVTPL brought forward 50, current year 30 and reserve 20
            ' gives 300.
            numRemainTotalRemeasurementCompany.Text = CStr(FormatNumber(dblValue))

            dblValue = 0

            ' Groups the three fair value movements, e.g. 50 + 30 + 20 = 100, so the OCI total can
            ' add them back as one figure.
            dblValue = (IsDBNumberNull(CObj(numRemainFVTPLCompBF.Text)) + IsDBNumberNull(CObj(numRemainFVTPLCompCurYear.Text)) + IsDBNumberNull(CObj(numRemainFVReserveCompLvl.Text)))

            numRemainFVTPL.Text = CStr(FormatNumber(dblValue))

            dblValue = 0

            ' Reads the company total written above, so it must run after that write. With total
            ' 300, post-acquisition reserves 40 and 10, impairment 5 and FVTPL 100, the result is
            ' 300 - 40 - 10 + 5 + 100 = 355.
            dblValue = (IsDBNumberNull(CObj(numRemainTotalRemeasurementCompany.Text)) - IsDBNumberNull(CObj(numRemainPostAcqReserve.Text)) - _
                            IsDBNumberNull(CObj(numRemainPostAcqReserveCurYr.Text)) + IsDBNumberNull(CObj(numRemainImpairmentGoodwill.Text)) + IsDBNumberNull(CObj(numRemainFVTPL.Text)))

            numRemainTotalRemeasurementOCI.Text = CStr(FormatNumber(dblValue))

            'Auto Populate Total Remeasurement at Company’s Level When User Comes From RHS
            If chkRecognisedCompLvl.Checked Then
                ' When the checkbox is ticked, the recognised amount mirrors the company total.
                ' Otherwise the user's figure is left alone.
                numRecognisedCompLvl.Text = numRemainTotalRemeasurementCompany.Text
            End If
            ' Called directly so the adjustment is refreshed from the new OCI total even when the
            ' recognised box's text does not change. It must follow the OCI total computed above.
            numRecognisedCompLvl_TextChanged(Nothing, Nothing)


            'Current year column
            numResultFVTPL.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainFVTPL.Text)))))
            ' The result column is a formatted copy of the remaining column. These result boxes
            ' are not in this handler's Handles list, so writing them does not re-enter it.
            numResultImpairmentGoodwill.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainImpairmentGoodwill.Text)))))
            numResultPostAcqReserveCurYr.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainPostAcqReserveCurYr.Text)))))
            numResultPostAcqReserve.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainPostAcqReserve.Text)))))
            numResultTotalRemeasurementCompany.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainTotalRemeasurementCompany.Text)))))
            numResultFVReserveCompLvl.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainFVReserveCompLvl.Text)))))
            numResultFVTPLCompCurYear.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainFVTPLCompCurYear.Text)))))
            numResultFVTPLCompBF.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainFVTPLCompBF.Text)))))
            numResultCOI.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainCOI.Text)))))
            numFairValueResult.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numFairValueRemain.Text)))))

            ''Auto Populate Total Remeasurement in Entity’s Share
            dblValue = (IsDBNumberNull(CObj(numResultTotalRemeasurementCompany.Text)) - _
                        IsDBNumberNull(CObj(numResultPostAcqReserve.Text)) - _
                        IsDBNumberNull(CObj(numResultPostAcqReserveCurYr.Text)) + _
                        IsDBNumberNull(CObj(numResultImpairmentGoodwill.Text)) + _
                        IsDBNumberNull(CObj(numResultFVTPL.Text)) + _
                        IsDBNumberNull(CObj(numResultOtherCI.Text)))
            ' Only numResultOtherCI is not copied from the remaining column, so the entity share
            ' is the same sum as the OCI total plus other CI. For example, 355 + 15 = 370.
            numResultRemeasurementShareHeldPriorSubsi.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(dblValue)))))

        Catch ex As Exception

        End Try
    End Sub

    Private Sub numRecognisedCompLvl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRecognisedCompLvl.TextChanged
        Try

            Dim dblValue As Double = 0

            ' Adjustment is OCI total minus the recognised amount. For example, 355 - 300 leaves
            ' 55 to adjust before group OCI. With the checkbox ticked, it reduces to the OCI-only
            ' terms.
            dblValue = (IsDBNumberNull(CObj(numRemainTotalRemeasurementOCI.Text)) - IsDBNumberNull(CObj(numRecognisedCompLvl.Text)))
            numAdjRemeasurementBeforeOCIGrp.Text = CStr(FormatNumber(CObj(dblValue)))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same chain as the main column, but there are no post-acquisition reserve, impairment or
    ''' grouped FVTPL terms. The OCI total therefore equals the company total.
    ''' </summary>
    Private Sub numOthRemain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numOthRemainFVReserveCompLvl.TextChanged, numOthRemainFVTPLCompCurYear.TextChanged, numOthRemainFVTPLCompBF.TextChanged, numOthRemainCOI.TextChanged, numOthFairValueRemain.TextChanged, numOthResultOtherCI.TextChanged
        Try

            mblnDirty = Modified.Dirty

            Dim dblValue As Double = 0

            'Summation from Fair Value to Share of Profit
            dblValue = (IsDBNumberNull(CObj(numOthFairValueRemain.Text)) - IsDBNumberNull(CObj(numOthRemainCOI.Text)) - _
                        IsDBNumberNull(CObj(numOthRemainFVTPLCompBF.Text)) - IsDBNumberNull(CObj(numOthRemainFVTPLCompCurYear.Text)) - _
                         IsDBNumberNull(CObj(numOthRemainFVReserveCompLvl.Text)))

            numOthRemainTotalRemeasurementCompany.Text = CStr(FormatNumber(dblValue))

            dblValue = 0

            ' OCI total is simply the company total re-read from its box, so the adjustment below
            ' is company total minus the recognised amount.
            dblValue = (IsDBNumberNull(CObj(numOthRemainTotalRemeasurementCompany.Text)))
            numOthRemainTotalRemeasurementOCI.Text = CStr(FormatNumber(dblValue))

            'Auto Populate Total Remeasurement at Company’s Level When User Comes From RHS
            If chkOthRecognisedCompLvl.Checked Then
                numOthRecognisedCompLvl.Text = numOthRemainTotalRemeasurementCompany.Text
            End If
            numOthRecognisedCompLvl_TextChanged(Nothing, Nothing)


            'Current year column
            numOthResultFVTPLCompBF.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthRemainFVTPLCompBF.Text)))))
            numOthResultFVTPLCompCurYear.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthRemainFVTPLCompCurYear.Text)))))
            numOthResultTotalRemeasurementCompany.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthRemainTotalRemeasurementCompany.Text)))))
            numOthResultFVReserveCompLvl.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthRemainFVReserveCompLvl.Text)))))
            numOthResultCOI.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthRemainCOI.Text)))))
            numOthFairValueResult.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthFairValueRemain.Text)))))

            ''Auto Populate Total Remeasurement in Entity’s Share
            dblValue = 0
            ' Entity share is company total plus other CI. For example, 300 + 15 = 315.
            dblValue = (IsDBNumberNull(CObj(numOthResultTotalRemeasurementCompany.Text)) + IsDBNumberNull(CObj(numOthResultOtherCI.Text)))
            numOthResultRemeasurementShareHeldPriorSubsi.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(dblValue)))))

        Catch ex As Exception

        End Try
    End Sub


    Private Sub numOthRecognisedCompLvl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numOthRecognisedCompLvl.TextChanged
        Try

            Dim dblValue As Double = 0

            dblValue = (IsDBNumberNull(CObj(numOthRemainTotalRemeasurementOCI.Text)) - IsDBNumberNull(CObj(numOthRecognisedCompLvl.Text)))
            numOthAdjRemeasurementBeforeOCIGrp.Text = CStr(FormatNumber(CObj(dblValue)))

        Catch ex As Exception

        End Try
    End Sub


    Private Sub gf_CurrentYrTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numResult2TotalCredit.TextChanged, numResult2TotalDebit.TextChanged, numResult2ShareofTaxCredit.TextChanged, numResult2ShareofTaxDebit.TextChanged, numResult2ShareofResultCredit.TextChanged, numResult2ShareofResultDebit.TextChanged
        ' Skipped while the form is loading, so populating these boxes neither marks the form
        ' dirty nor recomputes the totals.
        If blnFormLoad Then Exit Sub
        mblnDirty = Modified.Dirty

        ' Adds the total, share of result and share of tax debits, e.g. 100 + 20 + 5 = 125. The
        ' unformatted sum is written first, and the next line reformats it in place.
        numResult2CurYrTotalDebit.Text = CStr(IsDBNumberNull(CObj(numResult2TotalDebit.Text)) + IsDBNumberNull(CObj(numResult2ShareofResultDebit.Text)) + IsDBNumberNull(CObj(numResult2ShareofTaxDebit.Text)))
        numResult2CurYrTotalDebit.Text = FormatNumber(CObj(numResult2CurYrTotalDebit.Text))

        ' The credit side mirrors the debit sum.
        numResult2CurYrTotalCredit.Text = CStr(IsDBNumberNull(CObj(numResult2TotalCredit.Text)) + IsDBNumberNull(CObj(numResult2ShareofResultCredit.Text)) + IsDBNumberNull(CObj(numResult2ShareofTaxCredit.Text)))
        numResult2CurYrTotalCredit.Text = FormatNumber(CObj(numResult2CurYrTotalCredit.Text))


    End Sub


    Private Sub chkOCINCIManualInput_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOCINCIManualInput.CheckedChanged
        ' Unticking locks the three NCI boxes and reruns their compute routines, so any hand-keyed
        ' amounts are replaced by computed ones. Ticking only unlocks the boxes and keeps their
        ' current values.
        If chkOCINCIManualInput.Checked = False Then
            'If Checkbox is unchecked, user may not key in anything in OCI/NCI
            numWriteOffNCI.ReadOnly = True
            numReserveNCI.ReadOnly = True
            numOtherGoodwillNCI.ReadOnly = True
            'Call textboxchanged event(User can reset the calculation to Equity holder)
            pf_ComputeWriteOffOCINCIAmtTextChanged(Nothing, Nothing)
            pf_ComputeReserveOCINCIAmtTextChanged(Nothing, Nothing)
            pf_ComputeOtherGoodwillOCINCIAmtTextChanged(Nothing, Nothing)
        Else 'If Checkbox is checked, allow user to key in value to OCI/NCI textbox
            numWriteOffNCI.ReadOnly = False
            numReserveNCI.ReadOnly = False
            numOtherGoodwillNCI.ReadOnly = False
        End If
    End Sub

    Private Sub chkRecognisedCompLvl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecognisedCompLvl.CheckedChanged
        With numRecognisedCompLvl
            ' Ticked locks the box and copies the company total into it. Unticked unlocks it and
            ' resets it to 0. Either text change drives numRecognisedCompLvl_TextChanged to
            ' recompute the adjustment when the value differs.
            If chkRecognisedCompLvl.Checked Then
                .Enabled = False
                .ReadOnly = True
                .Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numRemainTotalRemeasurementCompany.Text)))))
            Else
                .Enabled = True
                .ReadOnly = False
                .Text = "0"
            End If
        End With
    End Sub

    Private Sub chkOthRecognisedCompLvl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOthRecognisedCompLvl.CheckedChanged
        With numOthRecognisedCompLvl
            ' Same behaviour for the "Oth" column, copying numOthRemainTotalRemeasurementCompany.
            If chkOthRecognisedCompLvl.Checked Then
                .Enabled = False
                .ReadOnly = True
                .Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(numOthRemainTotalRemeasurementCompany.Text)))))
            Else
                .Enabled = True
                .ReadOnly = False
                .Text = "0"
            End If
        End With
    End Sub

    Private Sub btnFairValueRemain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFairValueRemain.Click
        Try
            ' The security check runs first. If it fails, the fair value box is left untouched.
            If Not pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities Then Exit Sub
            btnFairValueRemainClickDetails(numFairValueRemain)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOthFairValueRemain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOthFairValueRemain.Click
        Try
            If Not pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities Then Exit Sub
            btnFairValueRemainClickDetails(numOthFairValueRemain)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both fair value buttons. The target box decides which column is filled, and the
    ''' text written there fires that column's recalculation handler.
    ''' </summary>
    Private Sub btnFairValueRemainClickDetails(ByRef objNumberBox As DrateTix.FMerge_NumberBox)
        Try
            Dim dblValue As Double = 0, dblPercentagePayable As Double = 0, dblNetConsideration As Double = 0, dblPercentage As Double = 0, dblPostAcqReserve As Double = 0

            With pclsWComputationMinorityInterest
                ' Both figures are looked up for the selected entity's main code and the period
                ' derived from dtpDate.
                dblPercentage = .gf_RetrieveAcqGoodwillPercentage(cboEntity.Text("Fin_Entity_Main_Code"), CStr(gf_Period(dtpDate.Value)))
                dblNetConsideration = .gf_RetrieveNetConsiderationAmount(cboEntity.Text("Fin_Entity_Main_Code"), CStr(gf_Period(dtpDate.Value)))
            End With

            ' Turns the shareholding percentage into a fraction, e.g. 30 becomes 0.3.
            dblPercentagePayable = IsDBNumberNull(CObj(cboPerentageShareHolding.Text)) / 100

            'Calculate Fair Value Ratio
            If dblPercentage <> 0 Then
                dblValue = dblNetConsideration / dblPercentage
            End If

            dblValue = dblValue * dblPercentagePayable

            objNumberBox.Text = CStr(FormatNumber(CObj(dblValue)))

        Catch ex As Exception

        End Try
    End Sub


    Private Sub btnRemainPostAcqReserve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainPostAcqReserve.Click
        Dim dblValue As Double
        Try
            If Not pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities Then Exit Sub
            ' Validation of the investment associate combo runs before the lookup, because its COA
            ' code is passed to the retrieval below.
            If Not pclsTrxGoodwillScheduleMain.gf_Validate(fMdiForm.ErrorProvider, cboInvestmentAssociates, TabDetails, "TabAccountCode") Then Exit Sub

            ' The reserve is fetched for the period, the entity combo and the selected associate's
            ' COA code.
            dblValue = pclsReMeasurementGainLossPreSubsi.gf_RetrievePostAcqReserveAmt(False, CStr(gf_Period(dtpDate.Value)), cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"))
            ' Writing this box fires numRemain_TextChanged, so all main-column totals are
            ' recomputed.
            numRemainPostAcqReserve.Text = CStr(FormatNumber(CObj(IsDBNumberNull(CObj(dblValue))))) 'Update Text Box accordingly

        Catch ex As Exception
            ' Any failure in the lookup is reported, and the reserve keeps its previous value.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
