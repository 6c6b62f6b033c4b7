' Fills the wizard's progress page when it is reached with Next. The journal grids and the OCI
' grid are prepared for the chosen entity, and each result box is copied from its matching
' remaining-amount box. The post-acquisition reserve is fetched for the share-of-result and
' share-of-tax accounts, and both amounts go with the result boxes into gf_Generate_Journal, which
' fills dgResult. After that, dgResult and the OCI inputs are passed on to build the journal entry
' and OCI result grids.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsExtendedCalculation

Partial Public Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

#Region "Private attribute"


#End Region


#Region "Page handling"

    ''' <summary>
    ''' The order is fixed: gf_Generate_Journal takes the result boxes filled by
    ''' WizardProgress_ShowFromNextDetail, and the journal entry and OCI setup takes dgResult after
    ''' it has been generated.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        ' Any exception ends the remaining steps and is reported to the user, so whatever was
        ' filled before the failure is left as it stands.
        Try
            'Initialize jouran entry datagrid
            With pclsWProcessOBTB
                Call .gf_WizardAcqInitialize(Me.dgResult, Me.cboEntity)
                ' One initializer serves both grids for cboEntity, but only dgResult is made
                ' read-only.
                Call .gf_WizardAcqInitialize(Me.dgJournalEntry, Me.cboEntity)

                Me.dgResult.ReadOnly = True

            End With

            'Initialize OCI Grid
            With pclsWOCIMinorityShareofProfit
                Call .gf_IntializeForm(Me.dgOCIResult)
                Me.dgOCIResult.ReadOnly = True
            End With

            'Show Page
            Call WizardProgress_ShowFromNextDetail()

            With pclsReMeasurementGainLossPreSubsi
                ' Both lookups use the same flag and period; only the account differs, share of
                ' result here and share of tax on the next line.
                Dim testPostAcqReserve As Double = .gf_RetrievePostAcqReserveAmt(True, cboPeriod.Text("Fin_Period_Code"), cboEntity, Me.cboShareOfResult.Text("Fin_COA_Code"))
                Dim testTaxPostAcqReserve As Double = .gf_RetrievePostAcqReserveAmt(True, cboPeriod.Text("Fin_Period_Code"), cboEntity, Me.cboShareOfTax.Text("Fin_COA_Code"))

                Call .gf_Generate_Journal(numPercentage, numSharePurchase, numShareholding, dgResult, numResultFVTPLCompBF, cboOtherIncome, numResultFVTPLCompCurYear, cboFairValueGainLoss, numResultFVReserveCompLvl, cboOCIAccCode, numResultPostAcqReserve, numResultPostAcqReserveCurYr, cboShareOfResult, numResultImpairmentGoodwill, cboAccImpairment, numResultTotalRemeasurementCompany, numRecognisedCompLvl, numAdjRemeasurementBeforeOCIGrp, numResultOtherCI, txtTotalDebit, txtTotalCredit, cboInvestmentSubsidiary, testPostAcqReserve, testTaxPostAcqReserve)
            End With

            'block accounting cobine
            Me.dgResult.ReadOnly = True

            ' The grid is left enabled but read-only, so the generated lines can be viewed but not
            ' edited.
            Me.dgResult.Enabled = True

            'Initialize journal and OCI
            With pclsWDisposalGainLoss
                Call .gf_initializeJEResult(dgJournalEntry, Me.dgResult, cboOtherIncome)

                ' Three groups are passed: write-off, reserve and other goodwill. Each group is an
                ' account combo, an amount, a tax amount and Nothing.
                Call .gf_InitializeOCIResult(dgOCIResult, Me.cboWriteOffOCISub, Me.numWriteOff, Me.numWriteOffTax, Nothing, Me.cboReserveOCISub, Me.numReserve, Me.numReserveTax, Nothing, Me.cboOtherGoodwillOCISub, Me.numOtherGoodwill, Me.numOtherGoodwillTax, Nothing)
            End With

            'hide forex column
            With Me.dgResult
                .Columns("Forex_Debit").Visible = False
                .Columns("Forex_Credit").Visible = False
                .Columns("Rate").Visible = False
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Formats each Remain box into its Result box, then derives other comprehensive income and the
    ''' overall re-measurement.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNextDetail()
        Try
            Me.numFairValueResult.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numFairValueRemain.Text))
            Me.numResultCOI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainCOI.Text))
            Me.numResultFVTPLCompBF.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainFVTPLCompBF.Text))
            Me.numResultFVTPLCompCurYear.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainFVTPLCompCurYear.Text))
            Me.numResultFVReserveCompLvl.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainFVReserveCompLvl.Text))
            Me.numResultTotalRemeasurementCompany.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainTotalRemeasurementCompany.Text))
            Me.numResultPostAcqReserve.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainPostAcqReserve.Text))
            Me.numResultPostAcqReserveCurYr.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainPostAcqReserveCurYr.Text))
            Me.numResultImpairmentGoodwill.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainImpairmentGoodwill.Text))
            Me.numResultFVTPL.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numRemainFVTPL.Text))
            Dim numTempResult As Double = 0
            ' Other comprehensive income is taken net of tax: an OCI total of 100 with OCI tax of
            ' 20 gives 80.
            numTempResult = clsExtended.IsDBNumberNull(Me.numOCIAmountTotal.Text) - clsExtended.IsDBNumberNull((Me.numOCITaxTotal.Text))
            Me.numResultOtherCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numTempResult))

            numTempResult = 0
            ' This reads back the Result boxes set above, so it must stay after them. For example,
            ' 1000 - 200 - 50 + 30 + 10 + 80 gives 870.
            numTempResult = clsExtended.IsDBNumberNull(Me.numResultTotalRemeasurementCompany.Text) - clsExtended.IsDBNumberNull((Me.numResultPostAcqReserve.Text)) - clsExtended.IsDBNumberNull((Me.numResultPostAcqReserveCurYr.Text)) + clsExtended.IsDBNumberNull(Me.numResultImpairmentGoodwill.Text) + clsExtended.IsDBNumberNull(Me.numResultFVTPL.Text) + clsExtended.IsDBNumberNull(Me.numResultOtherCI.Text)
            Me.numResultRemeasurementShareHeldPriorSubsi.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numTempResult))

        Catch ex As Exception
            ' Rethrows so the handler in WizardProgress_ShowFromNext reports the error and the
            ' page setup stops.
            Throw
        End Try
    End Sub

#End Region

End Class
