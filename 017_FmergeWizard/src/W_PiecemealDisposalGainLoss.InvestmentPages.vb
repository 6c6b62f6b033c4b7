' Event handlers for a five-page data-entry flow. Each page's CloseFromNext handler checks its
' inputs in order; on the first failure it sets an ErrorProvider message and sets that page's
' IsValidating to False, and only when every check passes does it call WizardStep0.NextTo for the
' next page, while the CloseFromBack handlers route to the previous page. Each ShowFromNext
' handler fills its grid only while the grid is empty, so rows and ticks survive moving back and
' forward. The tick-all boxes and the Validated handlers keep the totals text boxes in sync with
' the grids, and the closing-rate box drives the Rate, Debit and Credit cells of dgAcquisitionII.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class W_PiecemealDisposalGainLoss
    Inherits System.Windows.Forms.Form

    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        ' All three totals are reset before either branch runs, so unticking leaves them at zero
        ' rather than keeping the previous sums.
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0

        If chkCostCheck.Checked = True Then

            For i As Integer = 0 To dgInvestment.RowCount - 1
                ' Every row's cell at column index 10 follows the tick-all box, and every row is
                ' summed, so the totals always cover the whole grid.
                dgInvestment.Rows(i).Cells(10).Value = True

                ' The running total is kept as text and parsed back with CDbl on each pass. For
                ' example, EntityAssociateCost values of 1000 and 2500 give 3500 before the
                ' formatting below.
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
            Next
            ' Formatting happens once, after the loop, so the CDbl additions above never parse
            ' formatted text.
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)

        Else
            For i As Integer = 0 To dgInvestment.RowCount - 1
                ' Only the ticks are cleared here; the totals were already zeroed at the top.
                dgInvestment.Rows(i).Cells(10).Value = False
            Next

        End If

    End Sub

    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged

        ' Same pattern as the cost box, but driven by the cell at column index 5 and the
        ' TotalShareIssued column.
        numShareholding.Text = 0
        If chkShareCheck.Checked = True Then
            For i As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(i).Cells(5).Value = True

                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                ' Unlike the cost totals, this one is formatted inside the loop, so the next pass
                ' parses the formatted text with CDbl.
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next


        Else

            For i As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(i).Cells(5).Value = False

            Next

        End If
    End Sub

    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        ' Each Validated handler rewrites the typed value through IsDBNumberNull and FormatNumber,
        ' so the box shows the same number format as the totals filled from the grids.
        numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost.Text), False)

    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareholding.Text), False)
    End Sub

    Private Sub numAcqClosingRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAcqClosingRate.TextChanged
        ' The average rate is overwritten to mirror the closing rate on every change.
        ' WizardAcquisitionII_ShowFromNext may replace it afterwards with a rate taken from a PL
        ' row.
        numAcqAvrRate.Text = numAcqClosingRate.Text

        If dgAcquisitionII.Rows.Count > 0 Then

            For i As Integer = 0 To dgAcquisitionII.Rows.Count - 1
                With dgAcquisitionII.Rows(i)
                    ' Rate is written first because the Debit and Credit lines below read it back
                    ' from the same row.
                    .Cells("Rate").Value = clsExtended.IsDBNumberNull(numAcqClosingRate.Text)
                    ' Debit and Credit are the forex amounts times the rate, passed with 0 as
                    ' FormatNumber's digit argument. For example, a Forex_Debit of 200 at a rate
                    ' of 3.5 gives 700.
                    .Cells("Debit").Value = FormatNumber(clsExtended.IsDBNumberNull(.Cells("Forex_Debit").Value) * clsExtended.IsDBNumberNull(.Cells("Rate").Value), 0)
                    .Cells("Credit").Value = FormatNumber(clsExtended.IsDBNumberNull(.Cells("Forex_Credit").Value) * clsExtended.IsDBNumberNull(.Cells("Rate").Value), 0)

                End With
            Next
        End If
    End Sub

    Private Sub numDisposalProceed_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDisposalProceed.Validated
        numDisposalProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numDisposalProceed.Text), False)
    End Sub

    Private Sub numAmortised_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAmortised.Validated
        numAmortised.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numAmortised.Text), False)
    End Sub

    Private Sub numGoodwillImpairmentAmt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numGoodwillImpairmentAmt.Validated
        numGoodwillImpairmentAmt.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numGoodwillImpairmentAmt.Text), False)
    End Sub

#Region "Page : Title"

    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        ' Back from this first data page goes to the intro page, and it is the only back route
        ' here that sets IsCancel to False.
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext

            ' Old messages are cleared first, and the checks run in order: entity, group,
            ' aggregate code, then the year lock. Only the first failing check reports an error.
            ErrorProvider.Clear()

            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                WizardSubsi.IsValidating = False
            ElseIf cboGroup.Text = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
                WizardSubsi.IsValidating = False
            ElseIf txtAggregateCode2.Text = "" Then
                ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                WizardSubsi.IsValidating = False
            ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                WizardSubsi.IsValidating = False
            Else
                WizardSubsi.IsValidating = True
                ' The page only moves forward when every check has passed.
                WizardStep0.NextTo(WizardInvestment)
                WizardStep0.IsCancel = True
            End If


    End Sub

#End Region
    End Class

#Region "Page : Investment"
    Partial Public Class W_PiecemealDisposalGainLoss

        Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack

            WizardStep0.NextTo(WizardSubsi)
            WizardStep0.IsCancel = True

        End Sub

        Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
            Try
                ' Do not repopulate the grid if the data is being saved previously.
                If dgInvestment.RowCount > 0 Then
                    Exit Sub
                End If

                ' Loaded from the entity and group chosen on the previous page. The empty-grid
                ' guard above means the grid keeps the rows from its first load, even if cboEntity
                ' or cboGroup is changed later.
                pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", True, False)

            Catch ex As Exception

            End Try
        End Sub

        Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext

            Try

                ErrorProvider.Clear()

                ' A share purchase total of zero or more is rejected, so it must be strictly
                ' negative to continue.
                If clsExtended.IsDBNumberNull(numSharePurchase.Text) >= 0 Then
                    ErrorProvider.SetError(numSharePurchase, clsError.resourcesError.GetString("VerifyNegative"))
                    WizardInvestment.IsValidating = False
                    Exit Sub
                End If


                ' Here only a positive investment cost is rejected; zero passes, unlike the share
                ' check above.
                If clsExtended.IsDBNumberNull(numInvestmentCost.Text) > 0 Then
                    ErrorProvider.SetError(numInvestmentCost, clsError.resourcesError.GetString("VerifyNegative"))
                    WizardInvestment.IsValidating = False
                    Exit Sub
                End If

                WizardInvestment.IsValidating = True
                WizardStep0.NextTo(WizardShareIssue)
                WizardStep0.IsCancel = True

            Catch ex As Exception

            End Try

        End Sub
    End Class
#End Region

#Region "Page : Share"
    Partial Public Class W_PiecemealDisposalGainLoss
        Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
            Try
                ' Do not repopulate the grid if the data is being saved previously.
                If dgShareholding.RowCount > 0 Then
                    Exit Sub
                End If

                ' Filled from the entity alone, with no group argument, unlike the investment
                ' grid.
                pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)


            Catch ex As Exception

            End Try
        End Sub

        Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext

            Try

                ' The total shares issued must be greater than zero. An empty or zero total blocks
                ' the page.
                If clsExtended.IsDBNumberNull(numShareholding.Text) <= 0 Then
                    ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                    WizardShareIssue.IsValidating = False
                    Exit Sub
                End If
                WizardShareIssue.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionI)
                WizardStep0.IsCancel = True

            Catch ex As Exception

            End Try

        End Sub

        Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack

            WizardStep0.NextTo(WizardInvestment)
            WizardStep0.IsCancel = True

        End Sub
    End Class
#End Region

#Region "Page : Disposal"
    Partial Public Class W_PiecemealDisposalGainLoss
        Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
            Try
                ' Do not repopulate the grid if the data is being saved previously.
                If dgAcquisitionI.RowCount > 0 Then
                    Exit Sub
                End If
                ' Rows are loaded for the chosen entity. Their Select ticks decide the acquisition
                ' date, the import type and the entity history used on the next page.
                pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "")

            Catch ex As Exception

            End Try
        End Sub

        Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext

            Try

                ' icount counts the ticked Select cells so that at most one acquisition row goes
                ' forward.
                Dim icount As Integer = 0
                With dgAcquisitionI
                    For i As Integer = 0 To .Rows.Count - 1
                        ' A cell that was never ticked is checked against Nothing before it is
                        ' compared with True.
                        If Not .Rows(i).Cells("Select").Value = Nothing Then
                            If .Rows(i).Cells("Select").Value = True Then
                                icount += 1
                            End If
                        End If
                    Next
                End With


                ' Two or more ticks block the page. No tick passes, and the next page then falls
                ' back to default values.
                If icount > 1 Then
                    ErrorProvider.SetError(dgAcquisitionI, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                    WizardAcquisitionI.IsValidating = False
                    Exit Sub
                End If

                WizardAcquisitionI.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionII)
                WizardStep0.IsCancel = True

            Catch ex As Exception

            End Try
        End Sub

        Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack

            WizardStep0.NextTo(WizardShareIssue)
            WizardStep0.IsCancel = True

        End Sub

        Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
            ' This picker only carries the selected row's Trx_Date into gf_WizardAcqInitialize,
            ' and it is disposed on both the normal and the error path.
            Dim AcqDate As New DateTimePicker
            Try


                Dim iAcqRow As Integer = 0
                Dim sEntityHistory As String = ""


                ' The average rate is shown read-only; it is set only by code, from the closing
                ' rate or from a PL row.
                numAcqAvrRate.Enabled = False

                ' The first ticked row wins, and the previous page allows at most one. With no
                ' tick, AcqDate keeps its initial value, sImportType keeps whatever the field held
                ' before, and sEntityHistory stays empty.
                For i As Integer = 0 To dgAcquisitionI.RowCount - 1
                    If dgAcquisitionI.Rows(i).Cells("Select").Value Then
                        AcqDate.Value = dgAcquisitionI.Rows(i).Cells("Trx_Date").Value
                        sImportType = dgAcquisitionI.Rows(i).Cells("PreAcqType").Value
                        sEntityHistory = dgAcquisitionI.Rows(i).Cells("EntityHistoryCode").Value
                        Exit For
                    End If
                Next

                ' The rate lookups run only when the grid is first filled. On a later visit the
                ' rows and rates are kept as they were.
                If dgAcquisitionII.Rows.Count = 0 Then
                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, AcqDate, sImportType, 0, "", sEntityHistory)

                    With dgAcquisitionII
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                ' retrieve the closing rate
                                If .Rows(i).Cells("Type").Value = "BS" Then
                                    If clsExtended.IsDBNumberNull(.Rows(i).Cells("Rate").Value) > 0 Then
                                        ' Setting this text raises numAcqClosingRate_TextChanged,
                                        ' which copies the value into numAcqAvrRate and rewrites
                                        ' Rate, Debit and Credit on every row.
                                        numAcqClosingRate.Text = .Rows(i).Cells("Rate").Value
                                        Exit For
                                    End If
                                End If
                            Next

                            For i As Integer = 0 To .Rows.Count - 1
                                ' retrieve the average rate
                                If .Rows(i).Cells("Type").Value = "PL" Then
                                    ' Only PL rows with COA_LevelOne_Code above 59 and a positive
                                    ' Rate can supply the average rate. The first such row wins
                                    ' and replaces the value copied from the closing rate.
                                    If .Rows(i).Cells("COA_LevelOne_Code").Value > 59 Then
                                        If clsExtended.IsDBNumberNull(.Rows(i).Cells("Rate").Value) > 0 Then

                                            numAcqAvrRate.Text = .Rows(i).Cells("Rate").Value
                                            ' The rate is reformatted to
                                            ' numAcqAvrRate.DecimalPoint decimals. For example,
                                            ' with DecimalPoint 4, a rate of 3.5 becomes 3.5000.
                                            numAcqAvrRate.Text = CDbl(numAcqAvrRate.Text).ToString("N" & numAcqAvrRate.DecimalPoint)
                                            clsExtend.gf_NumBoxFormatNumber(numAcqAvrRate, numAcqAvrRate.DecimalPoint, True)
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    End With
                End If

                With dgAcquisitionII
                    ' The Rate, Debit and Credit columns are hidden on every visit, including when
                    ' the grid was already filled.
                    .Columns("Rate").Visible = False
                    .Columns("Debit").Visible = False
                    .Columns("Credit").Visible = False

                End With

                AcqDate.Dispose()

            Catch ex As Exception
                AcqDate.Dispose()
                ' Unlike the other pages, a failure here is shown to the user instead of being
                ' ignored.
                MessageBox.Show(ex.Message)
            End Try
        End Sub

        Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack

            ' Going back keeps dgAcquisitionII filled, so returning forward skips the
            ' initialisation and the rate lookups.
            WizardStep0.NextTo(WizardAcquisitionI)
            WizardStep0.IsCancel = True

        End Sub


    End Class
#End Region
