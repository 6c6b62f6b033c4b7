' Validates and routes the later pages of a piecemeal disposal wizard: the second acquisition
' page, two disposal pages, a method choice, an account page and a final result page. Each
' CloseFromNext handler checks its page's inputs, marks the failing control through ErrorProvider,
' and sets IsValidating to False before leaving; on success it sets IsValidating to True and
' routes on with WizardStep0.NextTo. Each CloseFromBack handler routes to the page before. The
' pages build on each other: the disposal row selected in dgDisposalI sets the date and type for
' dgDisposalII, and the method radio buttons decide which panels appear on the account and result
' pages.
Imports FMergeBusiness.clsError

Partial Public Class W_PiecemealDisposalGainLoss
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks that both acquisition rates are numbers above zero, that dgAcquisitionII has rows,
    ''' and that no grid amount is negative, stopping at the first failing group.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try

            'Check Both closing rate ,average rate 
            If Not IsNumeric(numAcqClosingRate.Text) OrElse CDbl(numAcqClosingRate.Text) <= 0 Then
                ErrorProvider.SetError(numAcqClosingRate, resourcesError.GetString("InvalidForex"))
                WizardAcquisitionII.IsValidating = False
                Exit Sub
            End If

            If Not IsNumeric(numAcqAvrRate.Text) OrElse CDbl(numAcqAvrRate.Text) <= 0 Then
                ErrorProvider.SetError(numAcqAvrRate, resourcesError.GetString("InvalidForex"))
                WizardAcquisitionII.IsValidating = False
                Exit Sub
            End If
            If FMergeBusiness.clsExtended.IsDBNumberNull(numAcqAvrRate.Text) < 0 Then
                ErrorProvider.SetError(numAcqAvrRate, resourcesError.GetString("PositiveAmtOnly"))
                WizardAcquisitionII.IsValidating = False
                Exit Sub
            End If


            'Check count of DataGrid 
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionII.IsValidating = False

                Exit Sub
            End If

            'Check Negative Value
            Dim iCount As Integer = 0

            ' Every row is scanned before stopping, so each negative cell in columns 2 and 3 gets
            ' its own ErrorText. For example, two rows with one negative cell each leave iCount at
            ' 2 and both cells marked.
            With dgAcquisitionII
                If .Rows.Count > 0 Then
                    For intRow As Integer = 0 To .Rows.Count - 1

                        If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(intRow).Cells(2).Value) < 0 Then
                            .Rows(intRow).Cells(2).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                            iCount += 1
                        End If

                        If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(intRow).Cells(3).Value) < 0 Then
                            .Rows(intRow).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                            iCount += 1
                        End If
                    Next
                End If
            End With

            ' One grid-level error is raised only after the loop, so the user sees every bad cell
            ' at once.
            If iCount <> 0 Then
                ErrorProvider.SetError(dgAcquisitionII, resourcesError.GetString("FixErr"))
                WizardAcquisitionII.IsValidating = False
                Exit Sub
            End If

            ' On success, IsValidating is True and NextTo names the disposal page as the next
            ' page.
            WizardAcquisitionII.IsValidating = True
            WizardStep0.NextTo(WizardDisposalI)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rows already in the grid are kept, so coming back to this page with Next does not reload it
    ''' and does not lose the user's selection.
    ''' </summary>
    Private Sub WizardDisposalI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardDisposalI.ShowFromNext
        Try

            If dgDisposalI.RowCount > 0 Then
                Exit Sub
            End If

            ' Fills dgDisposalI for the chosen entity using the "AddDisposal" mode string.
            pclsWProcessDisposalTB.gf_RetrieveAvailablePreAcq(dgDisposalI, cboEntity, "AddDisposal")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Requires disposal proceeds to be entered and exactly one row to be ticked in column 4 of
    ''' dgDisposalI.
    ''' </summary>
    Private Sub WizardDisposalI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardDisposalI.CloseFromNext

        Try

            'Check Disposal Proceed

            If numDisposalProceed.Text.Trim = "" Then
                ErrorProvider.SetError(numDisposalProceed, resourcesError.GetString("InvalidtxtDisposalProceed"))
                WizardDisposalI.IsValidating = False
                Exit Sub
            End If

            ' Proceeds of zero are rejected only while chkDisposalProceed is unchecked; a blank
            ' box was already rejected above whatever the checkbox shows.
            If chkDisposalProceed.Checked = False Then
                If FMergeBusiness.clsExtended.IsDBNumberNull(numDisposalProceed.Text) = 0 Then
                    ErrorProvider.SetError(numDisposalProceed, resourcesError.GetString("InvalidtxtDisposalProceed"))
                    WizardDisposalI.IsValidating = False
                    Exit Sub
                End If

            End If

            'Check count of DataGrid 
            Dim blnAnyChecked As Boolean = False

            ' A second ticked row fails at once. For example, with rows 0 and 2 ticked, row 0 sets
            ' blnAnyChecked and row 2 raises the error.
            With dgDisposalI
                For intRow As Integer = 0 To .RowCount - 1
                    If CBool(.Rows(intRow).Cells(4).Value) Then
                        If blnAnyChecked = True Then
                            ErrorProvider.SetError(dgDisposalI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                            WizardDisposalI.IsValidating = False
                            Exit Sub
                        End If

                        blnAnyChecked = True
                    End If

                Next
            End With

            ' Reaching this point with nothing ticked is the other failure, so success means
            ' exactly one row was ticked.
            If blnAnyChecked = False Then
                ErrorProvider.SetError(dgDisposalI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardDisposalI.IsValidating = False
                Exit Sub
            End If


            WizardDisposalI.IsValidating = True
            WizardStep0.NextTo(WizardDisposalII)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardDisposalI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardDisposalI.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Prepares dgDisposalII from the selected disposal row and fills the disposal rates for it.
    ''' </summary>
    Private Sub WizardDisposalII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardDisposalII.ShowFromNext
        Try

            Dim dtDateTimePicker As New DateTimePicker
            Dim strDisposalType As String = ""

            ' The disposal rates come from code, not the user, so their boxes are disabled.
            numDispClosingRate.Enabled = False
            numDispAvrRate.Enabled = False

            ' Only the first row with "Select" ticked is used; its transaction date and disposal
            ' type feed both initialisation calls.
            For iCountRow As Integer = 0 To dgDisposalI.RowCount - 1
                If CBool(dgDisposalI.Rows(iCountRow).Cells("Select").Value) Then
                    ' The DateTimePicker is never shown; it only carries the row's date into the
                    ' calls below and is disposed after them.
                    dtDateTimePicker.Value = CDate(dgDisposalI.Rows(iCountRow).Cells("Trx_Date").Value)
                    strDisposalType = CStr(dgDisposalI.Rows(iCountRow).Cells("DisposalType").Value)
                    Exit For
                End If

            Next

            ' Runs before gf_WizardDisposalInitialize because that call reads its average and
            ' closing rates from numDispAvrRate and numDispClosingRate, which are passed here
            ' first.
            pclsWDisposalGainLoss.gf_IntializeForm(cboEntity, dtDateTimePicker, strDisposalType, numDispClosingRate, numDispAvrRate)

            pclsWProcessDisposalTB.gf_WizardDisposalInitialize(dgDisposalII, cboEntity, 2, dtDateTimePicker, strDisposalType, CDbl(numDispAvrRate.Text), CDbl(numDispClosingRate.Text), False, "")

            ' The Rate column is left in the grid but hidden from the user.
            dgDisposalII.Columns("Rate").Visible = False 'Split Col 

            dtDateTimePicker.Dispose()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub WizardDisposalII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardDisposalII.CloseFromBack
        WizardStep0.NextTo(WizardDisposalI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The only check here is that dgDisposalII has at least one row.
    ''' </summary>
    Private Sub WizardDisposalII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardDisposalII.CloseFromNext
        Try

            'Check count of DataGrid 

            If dgDisposalII.RowCount = 0 Then
                ErrorProvider.SetError(dgDisposalII, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardDisposalII.IsValidating = False
                Exit Sub
            End If

            WizardDisposalII.IsValidating = True
            WizardStep0.NextTo(WizardMethod)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardMethod_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardMethod.CloseFromBack
        WizardStep0.NextTo(WizardDisposalII)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardMethod_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardMethod.CloseFromNext
        Try
            ' Clears marks left by earlier failed attempts before checking again.
            ErrorProvider.Clear()

            'Check option 
            If rbtnEquity.Checked = False And rbtnGainLoss.Checked = False Then
                ErrorProvider.SetError(rbtnEquity, resourcesError.GetString("ChooseProcessType"))
                ErrorProvider.SetError(rbtnGainLoss, resourcesError.GetString("ChooseProcessType"))

                WizardMethod.IsValidating = False
                Exit Sub
            End If


            WizardMethod.IsValidating = True
            WizardStep0.NextTo(WizardCOA)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the account panel that matches the chosen method is shown; both are hidden first so
    ''' that a method changed after going Back does not leave the old panel visible.
    ''' </summary>
    Private Sub WizardCOA_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCOA.ShowFromNext
        pnlEquity.Visible = False
        pnlGainLoss.Visible = False


        If rbtnEquity.Checked = True Then pnlEquity.Visible = True
        If rbtnGainLoss.Checked = True Then pnlGainLoss.Visible = True

    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardMethod)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The other-income account is always required. Under the equity method, the goodwill account
    ''' and the investment account are each required only when their amounts are above zero.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()

            If cboOtherIncome.Text = "" Then
                ErrorProvider.SetError(cboOtherIncome, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            If rbtnEquity.Checked = True Then

                ' For example, an impairment amount of 0 lets cboOtherGoodwill stay empty, while
                ' 500 makes it required.
                If FMergeBusiness.clsExtended.IsDBNumberNull(numGoodwillImpairmentAmt.Text) > 0 Then
                    If cboOtherGoodwill.Text = "" Then
                        ErrorProvider.SetError(cboOtherGoodwill, resourcesError.GetString("NoLevelFourCOA"))
                        WizardCOA.IsValidating = False
                        Exit Sub
                    End If
                End If

                If FMergeBusiness.clsExtended.IsDBNumberNull(numRemeasureGainLossAmt.Text) > 0 Then
                    If cboInvestmentSubsi.Text = "" Then
                        ErrorProvider.SetError(cboInvestmentSubsi, resourcesError.GetString("NoLevelFourCOA"))
                        WizardCOA.IsValidating = False
                        Exit Sub
                    End If
                End If
            End If
            WizardCOA.IsValidating = True
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the result journal from all the earlier pages and fills the summary fields shown for
    ''' the chosen method.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try

            ' Sets dgResult up with no date, type, rate or mode before the journal is generated
            ' into it.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            ' numGoodwillAcquisition is reset to zero before each generation.
            numGoodwillAcquisition = 0

            ' Generates the journal lines into dgResult from the acquisition and disposal grids,
            ' the proceeds, investment and rate inputs, the chosen method and the selected
            ' accounts.
            pclsWPiecemealDisposalGainLoss.gf_Generate_Journal(dgAcquisitionII, _
                                                            dgResult, dgDisposalII, numDisposalProceed, numInvestmentCost, _
                                                            numShareholding, numSharePurchase, _
                                                            numAcqClosingRate, txtTotalDebit, txtTotalCredit, numAmortised, _
                                                            cboOtherIncome, cboEntity, sImportType, numPercentage, rbtnEquity, _
                                                            rbtnGainLoss, cboOtherGoodwill, numGoodwillImpairmentAmt, numPostAcq, numRemeasureGainLossAmt, cboInvestmentSubsi)

            ' Runs after gf_Generate_Journal and is passed dgResult together with the summary text
            ' boxes for both methods.
            pclsWPiecemealDisposalGainLoss.gf_IntializeForm(numDisposalProceed, txtDisposalProceed, txtCostofInvestment, numInvestmentCost, txtDisposalCompany, _
                                                         dgResult, txtAcquisition, txtAmortised, numAmortised, txtDisposalGroup, numPostAcq, txtEquityResultGoodwill, _
                                                         rbtnEquity, rbtnGainLoss, numGoodwillImpairmentAmt, txtAcceretion, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)

            dgResult.Enabled = False
            pnlResultGainLoss.Visible = False
            pnlReultEquity.Visible = False

            ' As on the account page, only the result panel for the chosen method is shown.
            If rbtnGainLoss.Checked = True Then pnlResultGainLoss.Visible = True
            If rbtnEquity.Checked = True Then pnlReultEquity.Visible = True

            ' The forex debit and credit columns and the rate column stay in the grid but are
            ' hidden.
            With dgResult
                .Columns("Forex_Debit").Visible = False
                .Columns("Forex_Credit").Visible = False
                .Columns("Rate").Visible = False
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub


End Class
