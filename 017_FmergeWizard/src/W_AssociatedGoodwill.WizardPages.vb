' Event handlers for a multi-page wizard form that gathers investment, share-issue, trial-balance
' and chart-of-account choices for an associate or joint venture. The pages run in a fixed chain:
' Subsi, Investment, ShareIssue, AcquisitionI, AcquisitionII, COA, then Progress. Each
' CloseFromNext handler checks its page's inputs and sets IsValidating; only on success does it
' point WizardStep0.NextTo at the following page, while CloseFromBack handlers point it at the
' previous one. Most ShowFromNext handlers fill their grid only while it is empty, so returning to
' a page keeps earlier ticks. The check-all boxes write column totals into the numeric boxes that
' the later page checks read.
Imports DrateTix.UI.Wizard
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData

Partial Public Class W_AssociatedGoodwill
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticks or unticks every investment row and rebuilds the three totals. VB converts the text
    ''' operand to a number when adding it to a Double, so rows with costs 100 and 250 give 0 + 100
    ''' = 100, then 350. The totals are formatted only once, after the loop.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        Dim vIntCnt As Integer

        ' Resetting before the branch means unchecking also leaves all three totals at zero, and a
        ' zero share count is then rejected when leaving the Investment page.
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0

        If chkCostCheck.Checked = True Then
            For vIntCnt = 0 To dgInvestment.RowCount - 1
                ' The selection cell is addressed by position, index 10, while the summed cells
                ' are addressed by column name.
                dgInvestment.Rows(vIntCnt).Cells(10).Value = True
                numCost.Text = numCost.Text + CDbl(dgInvestment.Rows(vIntCnt).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = numInvestmentCost.Text + CDbl(dgInvestment.Rows(vIntCnt).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = numSharePurchase.Text + CDbl(dgInvestment.Rows(vIntCnt).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        Else
            For vIntCnt = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(vIntCnt).Cells(10).Value = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Works like the cost check-all, but for the shareholding grid, whose selection cell is at
    ''' index 5. Only TotalShareIssued is summed.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        Dim vIntCnt As Integer
        numShareholding.Text = 0

        If chkShareCheck.Checked = True Then
            For vIntCnt = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(vIntCnt).Cells(5).Value = True
                numShareholding.Text = numShareholding.Text + CDbl(dgShareholding.Rows(vIntCnt).Cells("TotalShareIssued").Value)
                ' Formatting happens inside the loop here, so each later addition reads the
                ' formatted text of the running total.
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next

        Else
            For vIntCnt = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(vIntCnt).Cells(5).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' The Validated handlers reformat what the user typed. IsDBNumberNull turns the text into a
    ''' number before FormatNumber is applied.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = clsExtended.FormatNumber(IsDBNumberNull(numCost.Text), False)
    End Sub
    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub
    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = clsExtended.FormatNumber(IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    ''' <summary>
    ''' Only positive values are reformatted. Zero, negative or blank text is left as typed, and the
    ''' ShareIssue page check then rejects it.
    ''' </summary>
    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        If IsDBNumberNull(numShareholding.Text) > 0 Then
            numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
        End If
    End Sub

#Region "Wizard Subsidiary"

    ''' <summary>
    ''' This is the only back handler that clears IsCancel. All other pages set it to True.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Clearing first removes errors left from earlier attempts. The checks run in order and
        ' stop at the first failure, so at most one field is flagged per attempt.
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(WizardInvestment)
            WizardStep0.IsCancel = True
        End If
    End Sub

#End Region

#Region "WizardAssgoodwill"

    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Loads investment rows for the chosen entity and group only while the grid is empty. Going
    ''' back and forward therefore keeps the rows and ticks from the first load. Any exception is
    ''' caught and dropped, leaving the grid as it is.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            If dgInvestment.RowCount > 0 Then
                Exit Sub
            End If

            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cost may be zero but not negative, while the share count must be positive. For example, cost
    ''' 0 with 500 shares passes, and 0 shares fails. Earlier error marks are not cleared here.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            If IsDBNumberNull(numInvestmentCost.Text) < 0 Then
                ErrorProvider.SetError(numInvestmentCost, resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                WizardInvestment.IsValidating = False
            ElseIf IsDBNumberNull(numSharePurchase.Text) <= 0 Then
                ErrorProvider.SetError(numSharePurchase, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
            Else
                WizardInvestment.IsValidating = True
                WizardStep0.NextTo(WizardShareIssue)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the shareholding grid for the chosen entity, only on the first visit while the grid
    ''' has no rows.
    ''' </summary>
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            If dgShareholding.RowCount > 0 Then
                Exit Sub
            End If
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The total of shares issued must be above zero before the acquisition pages open.
    ''' </summary>
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            If IsDBNumberNull(numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(numShareholding, resourcesError.GetString("InvalidTotSharedIssued"))
                WizardShareIssue.IsValidating = False
            Else
                WizardShareIssue.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionI)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The same form serves two modes, chosen by its Name. Me.Name = "..." is evaluated first, and
    ''' the Boolean result is then compared with True.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If Me.Name = "W_AssociatedGoodwill_PMAcq" = True Then
                Label43.Text = "Select piecemeal acquisition trial balance"
            Else
                Label43.Text = "Select associates/jv - equity trial balance"
            End If

            If dgAcquisitionI.RowCount > 0 Then
                Exit Sub
            End If

            ' Lists the pre-acquisition trial balances available for the entity. As on the earlier
            ' pages, this happens only while the grid is empty.
            pclsWProcessAssociateTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "", "")

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Counts ticked rows in the Select column, and exactly one is required. For example, two ticks
    ''' give vintCheck = 2 and the page is rejected with the W_AcquisitionGoodWillTB message. No
    ''' ticks reuses the cost-error message.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            Dim vintcnt As Integer
            Dim vintCheck As Integer
            vintCheck = 0
            For vintcnt = 0 To dgAcquisitionI.RowCount - 1
                If dgAcquisitionI.Rows(vintcnt).Cells("Select").Value Then
                    vintCheck = vintCheck + 1
                End If
            Next
            If vintCheck = 0 Then
                ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                WizardAcquisitionI.IsValidating = False
            ElseIf vintCheck > 1 Then
                ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionI.IsValidating = False
            Else
                WizardAcquisitionI.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionII)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Unlike the other pages, this one reloads its grid on every forward visit, so picking a
    ''' different trial balance on the previous page takes effect. It reads the single ticked row's
    ''' date, associate type and company code, and loads the detail rows with them. It then derives
    ''' a closing rate and an average rate from those rows into disabled boxes.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            ' The picker only carries the trial balance date into gf_WizardAssInitialize and is
            ' disposed after use.
            Dim dtpPeriodTo As New DateTimePicker()
            Dim vintCompCode As Integer
            Dim vstrAssociateType As String = ""

            numClosingRate.Enabled = False
            numAvrRate.Enabled = False


            If Me.Name = "W_AssociatedGoodwill_PMAcq" = True Then
                Label32.Text = "Details of piecemeal acquisition trial balance"
            Else
                Label32.Text = "Details of associates/jv - equity trial balance"
            End If

            With dgAcquisitionI
                Dim vIntCnt As Integer

                ' The previous page guarantees exactly one ticked row, so the first match is the
                ' selection.
                For vIntCnt = 0 To .RowCount - 1
                    If .Rows(vIntCnt).Cells("Select").Value Then
                        dtpPeriodTo.Value = CDate(.Rows(vIntCnt).Cells("Trx_Date").Value)
                        vstrAssociateType = .Rows(vIntCnt).Cells("AssociateType").Value
                        vintCompCode = .Rows(vIntCnt).Cells("InvestingCompanyCode").Value
                        Exit For
                    End If
                Next
            End With

            pclsWProcessAssociateTB.gf_WizardAssInitialize(dgAcquisitionII, cboEntity, dtpPeriodTo, vstrAssociateType, 0, vintCompCode)
            With dgAcquisitionII
                If .Rows.Count > 0 Then
                    Dim vintCnt As Integer
                    Dim vRowClosing As DataGridViewRow
                    Dim vRowAverage As DataGridViewRow

                    'Closing Rate 
                    For vintCnt = 0 To .Rows.Count - 1
                        vRowClosing = .Rows(vintCnt)
                        If vRowClosing.Cells("Type").Value = "BS" Then
                            ' Rows with a blank or non-positive rate are skipped. If the first BS
                            ' row has rate 0 and the second has 3.25, the closing rate becomes
                            ' 3.25.
                            If IsDBNumberNull(vRowClosing.Cells("Rate").Value) > 0 Then
                                numClosingRate.Text = vRowClosing.Cells("Rate").Value
                                ' The "N" format with DecimalPoint digits pads the value. With
                                ' DecimalPoint 4, a rate of 3.25 becomes 3.2500 with culture
                                ' grouping, before the number box's own formatting runs.
                                numClosingRate.Text = CDbl(numClosingRate.Text).ToString("N" & numClosingRate.DecimalPoint)
                                DrateTix.clsExtend.gf_NumBoxFormatNumber(numClosingRate, numClosingRate.DecimalPoint, True)
                                Exit For
                            End If
                        End If
                        vRowClosing = Nothing
                    Next

                    'Average Rate
                    For vintCnt = 0 To .Rows.Count - 1
                        vRowAverage = .Rows(vintCnt)

                        If vRowAverage.Cells("Type").Value = "PL" Then
                            If vRowAverage.Cells("COA_LevelOne_Code").Value > 59 Then
                                If IsDBNumberNull(vRowAverage.Cells("Rate").Value) > 0 Then
                                    numAvrRate.Text = vRowAverage.Cells("Rate").Value
                                    numAvrRate.Text = CDbl(numAvrRate.Text).ToString("N" & numAvrRate.DecimalPoint)
                                    DrateTix.clsExtend.gf_NumBoxFormatNumber(numAvrRate, numAvrRate.DecimalPoint, True)
                                    Exit For
                                End If
                            End If
                        End If
                        vRowAverage = Nothing
                    Next
                End If
                ' The rate, debit and credit columns are hidden after the rates are read, whether
                ' or not any rows were loaded.
                .Columns("Rate").Visible = False
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False
            End With

            dtpPeriodTo.Dispose()

        Catch ex As Exception
            ' Load errors here are shown to the user, whereas the other handlers discard them
            ' silently.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The page only needs the detail grid to contain at least one row. No row content is checked.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionII.IsValidating = False
            Else
                WizardAcquisitionII.IsValidating = True
                WizardStep0.NextTo(WizardCOA)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True

    End Sub

    ''' <summary>
    ''' Both the goodwill and the investment account must be chosen, and both failures use the
    ''' NoLevelFourCOA message. On success the wizard moves to the Progress page.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            If cboGoodwill.Text = "" Then
                ErrorProvider.SetError(cboGoodwill, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            ElseIf cboInvestment.Text = "" Then
                ErrorProvider.SetError(cboInvestment, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            Else
                WizardCOA.IsValidating = True
                WizardStep0.NextTo(WizardProgress)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub


#End Region

End Class
