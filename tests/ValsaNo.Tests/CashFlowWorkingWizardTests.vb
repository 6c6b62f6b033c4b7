' Tests the cash-flow working wizard form directly, finding controls by name and reading its
' non-public ErrorProvider property through reflection. The first test moves the wizard to the
' selection page and tries to advance. The second types into the reconciliation boxes and reads
' the variance the form recomputes. The third calls clsWCashFlowWorking.gf_MovementValidateRecord
' on a row of the form's own movement grid.
Imports System.Reflection

''' <summary>
''' The cash-flow working wizard keeps its selection page open, and says why, until a period is
''' chosen; its reconciliation variance follows the forex total; an entity movement line needs an
''' equity rate only under an equity sub-category.
''' </summary>
Public Class CashFlowWorkingWizardTests

    <Fact>
    Public Sub SelectionPageStaysOpenUntilAPeriodIsChosen()
        Using frm As New ValsaNo.W_CashFlow_Working
            Dim wiz As DrateTix.UI.Wizard.Wizard = frm.Controls.Find("WizardStep0", True)(0)
            Dim pgSubsi As DrateTix.UI.Wizard.WizardPage = frm.Controls.Find("WizardSubsi", True)(0)
            Dim ep As ErrorProvider = frm.GetType().GetProperty("ErrorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)

            ' NextTo jumps straight to the selection page with no period chosen, so Next must
            ' return False and leave Page unchanged.
            wiz.NextTo(pgSubsi)
            Assert.False(wiz.Next())
            Assert.Same(pgSubsi, wiz.Page)
            Assert.Equal("Period cannot be blank.", ep.GetError(frm.Controls.Find("cboPeriod", True)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ReconciliationVarianceFollowsTheForexTotal()
        Using frm As New ValsaNo.W_CashFlow_Working
            ' Returns the first control with that name anywhere in the form, searching nested
            ' containers.
            Dim box = Function(sName As String) frm.Controls.Find(sName, True)(0)
            ' These figures balance: 1,000 less 200 plus forex 50 gives 850, the end total, so the
            ' variance is 0. A manual forex of 10 then moves the variance to 10. The comma in
            ' "1,000" must be accepted.
            box("txtTotalBegin").Text = "1,000"
            box("txtSummaryTotal").Text = "200"
            box("txtTotalEnd").Text = "850"
            box("txtTBForex").Text = "50"
            Assert.Equal("0", box("txtVariance").Text)
            box("txtAdjustedForexManual").Text = "10"
            Assert.Equal("10", box("txtVariance").Text)
        End Using
    End Sub

    <Fact>
    Public Sub EntityMovementNeedsNoEquityRateOutsideAnEquitySubCategory()
        Using frm As New ValsaNo.W_CashFlow_Working
            Dim box = Function(sName As String) frm.Controls.Find(sName, True)(0)
            Dim dg As DrateTix.FMerge_DataGridViewEntry = box("dgCFMv2Top")
            Dim ep As ErrorProvider = frm.GetType().GetProperty("ErrorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
            ' The grid is the form's own, so its named columns already exist; Entity, Header and
            ' TransDesc are given codes through Tag.
            dg.Rows.Add()
            With dg.Rows(0)
                .Cells("Entity").Tag = "1"
                .Cells("Header").Tag = "2"
                .Cells("TransDesc").Tag = "3"
                .Cells("Amount").Value = "1,000"
                .Cells("Rate").Value = "3.2"
            End With
            ' cboSubCategory is left unchosen, so the row is outside an equity sub-category, and
            ' the call must pass with no error on EquityRate.
            Assert.True(New ValsaNo.clsWCashFlowWorking().gf_MovementValidateRecord(ep, False, dg, box("cboGroup"), box("cboPeriod"), True, box("cboSubCategory")))
            Assert.Equal("", dg.Rows(0).Cells("EquityRate").ErrorText)
        End Using
    End Sub

End Class
