' Two button handlers fill the form's remaining-share amount boxes on request. Each checks
' batch-process user security through the shared goodwill schedule object, validates the needed
' selections, then asks the pre-subsidiary remeasurement object for an amount for the period taken
' from the date picker and the chosen entity, and writes it formatted into its box.
Imports FMergeBusiness
Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm
    Private Sub btnRemainPostAcqReserveCurYr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemainPostAcqReserveCurYr.Click
        Dim dblAmount As Double
        Try
            ' Checks run in order, and any False result ends the handler with the box unchanged.
            If pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities = True Then
                If pclsTrxGoodwillScheduleMain.gf_Validate(fMdiForm.ErrorProvider, cboInvestmentAssociates, TabDetails, "TabAccountCode") = True Then
                    ' The selected associate's Fin_COA_Code column supplies the account for the
                    ' post-acquisition reserve lookup.
                    dblAmount = pclsReMeasurementGainLossPreSubsi.gf_RetrievePostAcqReserveAmt(True, gf_Period(dtpDate.Value), cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"))
                    numRemainPostAcqReserveCurYr.Text = FormatNumber(IsDBNumberNull(dblAmount), False)
                End If
            End If
        Catch ex As Exception
            ' Any failure during validation or retrieval is reported, and the amount box keeps its previous value.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub btnRemainImpairmentGoodwill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainImpairmentGoodwill.Click
        Dim dblAmount As Double
        Try
            Dim cls As clsTrxGoodwillScheduleMain = pclsTrxGoodwillScheduleMain
            If cls.gf_ValidateBatchProcessUserSecurities = True Then
                ' The investment company must pass validation before the impairment account is
                ' checked.
                If cls.gf_ValidateInvComp(fMdiForm.ErrorProvider, cboInvComp) = True Then
                    If cls.gf_Validate(fMdiForm.ErrorProvider, cboAccImpairment, TabDetails, "TabAccountCode") = True Then
                        dblAmount = 0
                        ' The lookup is keyed by period, entity, the company's main code, the
                        ' impairment account code and the aggregate code text.
                        dblAmount = pclsReMeasurementGainLossPreSubsi.gf_retrieveAccumulatedImpairmentAmt(gf_Period(dtpDate.Value), cboEntity, cboInvComp.Text("Fin_Entity_Main_Code"), cboAccImpairment.Text("Fin_COA_Code"), txtAggregateCode2.Text)
                        numRemainImpairmentGoodwill.Text = FormatNumber(IsDBNumberNull(dblAmount), False)
                    End If
                End If
            End If
            ' Clearing this local alias leaves the shared schedule object untouched.
            cls = Nothing
        Catch ex As Exception
            ' As above, an exception is reported and the previous amount stays.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
