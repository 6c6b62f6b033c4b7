' Handles the wizard's move from the OCI page to the progress page and back. Leaving the OCI page
' forward checks three amount groups: write-off, reserve and other goodwill. Each group with a
' nonzero amount or tax must have an account and an OCI sub-category chosen, or the wizard stays
' on the page. Showing the progress page prepares the grids, fills the result fields, then
' generates the journal and builds the journal-entry and OCI grids from it. The result fields must
' be filled before the journal is generated because the journal reads them.
Imports VB = Microsoft.VisualBasic
Imports DrateTix.UI
Imports System.Windows.Forms

Partial Public Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form

    'click from other to progress
    Private Sub WizardOCI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromNext
        ' Any exception here is swallowed, so the page is not redirected and IsValidating keeps
        ' whatever value it had.
        Try

            'check input
            Me.ErrorProvider.Clear()

            'General tab
            'amount entered
            If (FMergeBusiness.clsExtended.IsDBNumberNull(numWriteOff.Text) <> 0.0 Or FMergeBusiness.clsExtended.IsDBNumberNull(numWriteOffTax.Text) <> 0.0) Then
                'coa mapped
                If cboGoodwill.Text.Trim = "" Then
                    ' A group is checked when either its amount or its tax is nonzero. For
                    ' example, a write-off of 0 with tax of 500 still needs a goodwill account.
                    Me.ErrorProvider.SetError(Me.cboGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
                    ' Each failure marks a single control and exits, so only the first missing
                    ' field is flagged. The ErrorProvider is cleared at the start, which removes
                    ' markers from earlier attempts.
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
                'ocisubcat entered
                If cboWriteOffOCISub.Text.Trim = "" Then
                    Me.ErrorProvider.SetError(Me.cboWriteOffOCISub, FMergeBusiness.clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If

            'amount entered
            If (FMergeBusiness.clsExtended.IsDBNumberNull(numReserve.Text) <> 0.0 Or FMergeBusiness.clsExtended.IsDBNumberNull(numReserveTax.Text) <> 0.0) Then
                'coa mapped
                If cboReserve.Text.Trim = "" Then
                    ' The reserve group follows the same account-then-sub-category rule as the
                    ' write-off group.
                    Me.ErrorProvider.SetError(Me.cboReserve, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
                'ocisubcat entered
                If cboReserveOCISub.Text.Trim = "" Then
                    Me.ErrorProvider.SetError(Me.cboReserveOCISub, FMergeBusiness.clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If

            'amount entered
            If (FMergeBusiness.clsExtended.IsDBNumberNull(numOtherGoodwill.Text) <> 0.0 Or FMergeBusiness.clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text) <> 0.0) Then
                'coa mapped
                If cboOtherGoodwill.Text.Trim = "" Then
                    ' The other goodwill group follows the same rule.
                    Me.ErrorProvider.SetError(Me.cboOtherGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
                'ocisubcat entered
                If cboOtherGoodwillOCISub.Text.Trim = "" Then
                    Me.ErrorProvider.SetError(Me.cboOtherGoodwillOCISub, FMergeBusiness.clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If

            'next page
            WizardOCI.IsValidating = True
            ' Only reached when all three groups pass, so the progress page always starts from
            ' validated input.
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True

        Catch ex As Exception

        End Try
    End Sub

    'click from progress to other
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        ' Going back from the progress page always returns to the OCI page, the reverse of the
        ' forward redirect in the validation handler.
        WizardStep0.NextTo(WizardOCI)
        WizardStep0.IsCancel = True
    End Sub

    'click from other to finish
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try



            'initialize the data grid view
            With pclsWProcessOBTB
                ' Both grids are prepared against the same entity selection before anything is
                ' written into them.
                Call .gf_WizardAcqInitialize(dgResult, cboEntity)
                Call .gf_WizardAcqInitialize(dgJournalEntry, cboEntity)
            End With

            dgResult.ReadOnly = True

            pclsWOCIMinorityShareofProfit.gf_IntializeForm(Me.dgOCIResult)
            dgOCIResult.ReadOnly = True

            'generate the amount first
            Call WizardProgress_ShowFromNextDetail()

            'generate jv
            With pclsReMeasureGainLossOthInvPreSubsi
                ' This call takes numOthResultTotalRemeasurementCompany and numOthResultOtherCI,
                ' which WizardProgress_ShowFromNextDetail has just filled, so the two calls must
                ' stay in this order.
                Call .gf_Generate_Journal(numPercentage, numSharePurchase, numShareholding, dgResult, numOthResultTotalRemeasurementCompany, numOthRecognisedCompLvl, cboOthInvestmentSubsidiary, numOthAdjRemeasurementBeforeOCIGrp, cboOthOtherIncome, numOthResultOtherCI, txtTotalDebit, txtTotalCredit)
            End With
            dgResult.ReadOnly = True
            dgResult.Enabled = True

            'initialize the datagrip view 
            With pclsWDisposalGainLoss
                ' The journal-entry grid is built from dgResult, so it must come after journal
                ' generation.
                Call .gf_initializeJEResult(dgJournalEntry, dgResult, cboOthOtherIncome)
                ' The three sub-category, amount and tax triples validated on the OCI page feed
                ' the OCI grid. The empty arguments are left to their defaults.
                Call .gf_InitializeOCIResult(dgOCIResult, cboWriteOffOCISub, numWriteOff, numWriteOffTax, , cboReserveOCISub, numReserve, numReserveTax, , cboOtherGoodwillOCISub, numOtherGoodwill, numOtherGoodwillTax, )
            End With

            ' If a named column is absent, Columns returns Nothing and setting Visible throws,
            ' which the catch below reports.
            dgResult.Columns("Forex_Debit").Visible = False
            dgResult.Columns("Forex_Credit").Visible = False
            dgResult.Columns("Rate").Visible = False


        Catch ex As Exception
            ' A failure at any step skips the later steps, so the grids can be left partly built.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub WizardProgress_ShowFromNextDetail()
        Try

            Dim numResult As Double

            ' Each remaining value is converted with IsDBNumberNull and formatted before it is
            ' copied into its result field.
            numOthFairValueResult.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numOthFairValueRemain.Text))
            numOthResultCOI.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numOthRemainCOI.Text))
            numOthResultFVTPLCompBF.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numOthRemainFVTPLCompBF.Text))
            numOthResultFVTPLCompCurYear.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numOthRemainFVTPLCompCurYear.Text))
            numOthResultFVReserveCompLvl.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numOthRemainFVReserveCompLvl.Text))
            numOthResultTotalRemeasurementCompany.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numOthRemainTotalRemeasurementCompany.Text))

            numResult = 0.0
            ' Net other comprehensive income is the OCI amount total minus the OCI tax total, for
            ' example 1,000 − 200 = 800.
            numResult = FMergeBusiness.clsExtended.IsDBNumberNull(numOCIAmountTotal.Text) - FMergeBusiness.clsExtended.IsDBNumberNull(numOCITaxTotal.Text)
            numOthResultOtherCI.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numResult))

            numResult = 0.0
            ' The formatted text written above is read back here. For example, a company
            ' remeasurement of 5,000 plus other CI of 800 gives 5,800.
            numResult = FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultTotalRemeasurementCompany.Text) + FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultOtherCI.Text)
            numOthResultRemeasurementShareHeldPriorSubsi.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numResult))


        Catch ex As Exception
            ' The exception is rethrown so the caller's handler shows it and skips journal
            ' generation.
            Throw
        End Try
    End Sub

End Class
