' Event handlers on the transaction setup form keep its adjustment, tax-rate and amortisation
' inputs in step with the user's choices. Every handler here except the tax-rate refresh marks the
' form modified through mblnDirty, and most also set blnSaveGenerateValidate. The test "sFinCode
' is empty or blnTransactionSave is True" decides whether the opening and remaining-life fields or
' the revised-life field can be edited. Closing the adjustment editor triggers the disposal and
' amortisation detail refreshes, and the checkbox handlers call the per-period refresh routines
' whenever manual amounts are turned off.
Partial Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Opens the adjustment editor for the selected revise period, then refreshes the disposal and
    ''' amortisation details that depend on that period.
    ''' </summary>
    Private Sub btnEditUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditUP.Click
        Try
            Dim frmEditAdj As M_InvTranSetup_EditAdj
            Dim strFullyDisp As String
            Dim drRow() As System.Data.DataRow

            ' The arguments are positional, so their order must match the editor's constructor
            ' exactly.
            frmEditAdj = New M_InvTranSetup_EditAdj( _
                        rbtnInvToPPE.Checked, _
                        cboSales.Text("Fin_COA_Code"), _
                        cboOriAccDepn.Text("Fin_COA_Code"), _
                        cboPurchaseOriCost.Text("Fin_COA_Code"), _
                        cboUnrealProf.Text("Fin_COA_Code"), _
                        cboTaxRateCategory.Text("Fin_TaxRateCode"), _
                        cboDeferTax.Text("Fin_COA_Code"), _
                        cboTaxExp.Text("Fin_COA_Code"), _
                        cboDepn.Text("Fin_COA_Code"), _
                        cboAccDepn.Text("Fin_COA_Code"), _
                        cboReviseYear.Text("FiscalYear"), _
                        cboRevisePeriod.Text("FiscalPeriod"), _
                        sFinCode, _
                        cboRevisePeriod.Text("Fin_Period_Code"), _
                        dtEditAdjMain, _
                        dtEditAdjDetail, _
                        Me.Name _
                         )
            With frmEditAdj
                ' ShowDialog blocks until the editor closes, so blnDirty below already holds the
                ' outcome of the user's edits.
                .ShowDialog()

                ' A save in the editor marks the form modified. An unchanged editor leaves the
                ' form's dirty state as it was.
                If .blnDirty Then
                    mblnDirty = DralaNorBusiness.clsData.Modified.Yes
                    blnSaveGenerateValidate = True
                    pS_invisibleTaxButton()
                End If

                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here once its flag has been read.
                .Close()
                .Dispose()

                ' Stays "No" when dtDispAdjMain is empty or has no row for the revise period, and
                ' only the first matching row is read; for example, a matching row whose FullyDisp
                ' is "Yes" runs both detail refreshes below.
                strFullyDisp = "No"
                With dtDispAdjMain
                    If .Rows.Count > 0 Then
                        drRow = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")
                        If drRow.Length > 0 Then
                            strFullyDisp = DralaNorBusiness.clsExtended.IsDBStrNull(drRow(0).Item("FullyDisp"))
                        End If
                    End If
                End With

                If strFullyDisp = "Yes" Then
                    dgvDispSchedule_CellClickDetail(False)
                End If

                ' The amortisation detail refreshes when infinite useful life is checked or the
                ' period is fully disposed; with the box unchecked and strFullyDisp "No", neither
                ' refresh runs.
                If chkInfiniteUsefulLife.Checked Then
                    EditAmo_ClickDetail(False)
                Else
                    If strFullyDisp = "Yes" Then
                        EditAmo_ClickDetail(False)
                    End If
                End If
            End With
        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Recalculates the amortisation schedule only when the batch-process security check passes,
    ''' then marks both the detail and the form as modified.
    ''' </summary>
    Private Sub btnRefreshTaxRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshTaxRate.Click
        Try
            ErrorProvider.Clear()
            With pclsMInvTranSetupMain
                If .gf_ValidateBatchProcessUserSecurities() Then
                    Call .gf_UpdateAmortise(sFinCode, blnTransactionSave, cboPeriod, cboRevisePeriod, dgvAmoSchedule, dsAmortize, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear)
                    blnDetailDirty = True
                    mblnDirty = DralaNorBusiness.clsData.Modified.Yes
                End If
            End With

        Catch ex As System.Exception

        End Try
    End Sub

    Private Sub chkHistoricalRecord_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHistoricalRecord.CheckedChanged
        Try
            mblnDirty = DralaNorBusiness.clsData.Modified.Yes

            ' When this test fails, the change only marks the form modified and leaves the opening
            ' fields untouched.
            If sFinCode = "" Or blnTransactionSave = True Then
                If chkHistoricalRecord.Checked Then
                    txtOpening.Enabled = True
                    txtOpeningDeferTax.Enabled = True

                    ' Checking the box makes the opening amounts user-entered, starting from zero.
                    txtOpening.Text = "0"
                    txtOpeningDeferTax.Text = "0"

                    btnOpeningRefresh.Enabled = True
                    btnOpeningDTARefresh.Enabled = True
                Else
                    txtOpening.Enabled = False
                    txtOpeningDeferTax.Enabled = False

                    ' Unchecking locks the opening amounts and copies them from the unrealised
                    ' profit and deferred tax fields.
                    txtOpening.Text = DralaNorBusiness.clsExtended.FormatNumber(DralaNorBusiness.clsExtended.IsDBNumberNull(txtUnrealProf.Text), False)
                    txtOpeningDeferTax.Text = DralaNorBusiness.clsExtended.FormatNumber(DralaNorBusiness.clsExtended.IsDBNumberNull(txtDeferTax.Text), False)

                    btnOpeningRefresh.Enabled = False
                    btnOpeningDTARefresh.Enabled = False
                End If

            End If
        Catch ex As System.Exception

        End Try

    End Sub

    Private Sub chkManualAmt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManualAmt.CheckedChanged
        Try
            mblnDirty = DralaNorBusiness.clsData.Modified.Yes
            ErrorProvider.Clear()
            blnSaveGenerateValidate = True

            ' Turning manual amounts off replaces any typed values by recalculating both amounts
            ' through the refresh routines.
            If chkManualAmt.Checked = True Then
                txtAmoPerPeriod.Enabled = True
                txtAmoLastPeriod.Enabled = True
            Else
                txtAmoPerPeriod.Enabled = False
                txtAmoLastPeriod.Enabled = False

                Call ps_PerPeriodRefresh_Click()
                Call ps_LastPeriodRefresh_Click()
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Infinite useful life turns off manual amounts and the amortisation editor, and unchecking it
    ''' gives them back.
    ''' </summary>
    Private Sub chkInfiniteUsefulLife_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInfiniteUsefulLife.CheckedChanged
        mblnDirty = DralaNorBusiness.clsData.Modified.Yes
        ErrorProvider.Clear()
        blnSaveGenerateValidate = True

        If chkInfiniteUsefulLife.Checked Then

            If sFinCode = "" Or blnTransactionSave = True Then
                txtRemainUsefulLife.Enabled = False
                ' The validated handler is called directly with Nothing arguments, so the fixed
                ' life of 9,999 goes through the same processing as a typed value.
                txtRemainUsefulLife.Text = "9,999"
                Call txtRemainUsefulLife_Validated(Nothing, Nothing)
            Else
                txtRevisedUsefulLife.Enabled = False
            End If

            chkManualAmt.Enabled = False
            btnGenerate.Enabled = True
            btnEditAmo.Enabled = False
            ' If the box was checked, this raises chkManualAmt_CheckedChanged, which runs the
            ' refresh routines; the zeros written next come after that, so they are the values
            ' that remain.
            chkManualAmt.Checked = False
            txtAmoPerPeriod.Enabled = False
            txtAmoPerPeriod.Text = "0"
            txtAmoLastPeriod.Enabled = False
            txtAmoLastPeriod.Text = "0"
        Else
            If sFinCode = "" Or blnTransactionSave = True Then
                txtRemainUsefulLife.Enabled = True
            Else
                txtRevisedUsefulLife.Enabled = True
            End If

            ' The manual-amount box is enabled again but stays unchecked, so both amounts stay
            ' locked and are recalculated below.
            chkManualAmt.Enabled = True
            btnGenerate.Enabled = True
            btnEditAmo.Enabled = True
            txtAmoPerPeriod.Enabled = False
            txtAmoLastPeriod.Enabled = False
            Call ps_PerPeriodRefresh_Click()
            Call ps_LastPeriodRefresh_Click()
        End If
    End Sub


End Class
