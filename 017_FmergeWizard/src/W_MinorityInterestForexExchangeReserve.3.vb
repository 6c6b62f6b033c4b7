Imports System.Windows.Forms
Imports System.ComponentModel

Imports DrateTix
Imports MelbeTor
Imports ValsaNo
Imports FMergeBusiness
Imports GraphLibrary
Imports FMergeWizard.GlobalVariableClass

Partial Public Class W_MinorityInterestForexExchangeReserve
    Inherits System.Windows.Forms.Form

#Region "Form Behaviours"
    ''' <summary>
    ''' Validate Entity
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cboEntity.Validating

        ' Closing and average rates are loaded for both the addition panel and the trial balance
        ' panel. They use whatever period cboPeriod holds when the entity is validated.
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddClosingRate, numAddClosingCode, numAddClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
        ' TB
        clsExtended.gf_RetrieveCurrency(cboEntity, numTBClosingRate, numTBClosingCode, numTBClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numTBAvrRate, numTBAvrCode, numTBAvrDesc, cboPeriod, "Average")

    End Sub

    ''' <summary>
    ''' Format Lookup Column format
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMinorityInterest.DataCompleteBinding, cboExchangeReserve.DataCompleteBinding
        ' The key and row-number columns are hidden, so only the account code and its details show
        ' in the dropdown.
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
#Region "1.Treatment In Investment Entry Tab"
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            ' The totals are recounted only when the tick column is validated. Edits to the amount
            ' columns do not update them until a tick changes.
            Case 10
                ' The totals are reset to 0 before the loop so every recount starts from the
                ' current ticks and never adds onto an earlier result.
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0
                For intRowCount As Integer = 0 To dgInvestment.RowCount - 1
                    ' Column 10 is the row's tick box. Only ticked rows add to the totals, so
                    ' unticking a row takes its amounts out on the next recount.
                    If dgInvestment.Rows(intRowCount).Cells(10).Value Then
                        ' Text plus Double adds as numbers, so each field holds a plain running
                        ' sum. For example, "0" + 1200 + 800 gives "2000".
                        numCost.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                ' Formatting is left until after the loop so the running sums above stay plain
                ' numbers while they are added up.
                numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        End Select
    End Sub
#End Region
#Region "2.Diff Of Share"
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Select Case e.ColumnIndex
            Case 5
                numShareholding.Text = 0
                For intRowcount As Integer = 0 To dgShareholding.RowCount - 1
                    If dgShareholding.Rows(intRowcount).Cells(5).Value Then
                        numShareholding.Text += CDbl(dgShareholding.Rows(intRowcount).Cells("TotalShareIssued").Value)
                        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                    End If
                Next
        End Select
    End Sub
#End Region
#Region "Acquisition I"
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            ' The lookup column is set up from the first selected cell. With no selection there is
            ' no column to set up, so the edit is cancelled.
            If (dgAcquisitionII.SelectedCells.Count > 0) Then
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            ' A failed lookup setup only shows a message. The edit is not cancelled.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Trigger from Main Datagrid
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If (dgAcquisitionII.SelectedCells.Count > 0) Then
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            ' The account description and type are filled before the grid is recalculated, so the
            ' totals see the updated row.
            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, True)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' CellEndEdit runs again on every cell leave, so lookups and totals refresh even when a cell
    ''' is left without being edited.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub
#End Region

#Region "TrialBalance"
    Private Sub dgTrialBalance_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTrialBalance.CellBeginEdit
        Try
            If (dgTrialBalance.SelectedCells.Count > 0) Then
                pclsJournal.gf_DatagridLookupColumn(dgTrialBalance, dgTrialBalance.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Trigger from Main Datagrid
    ''' </summary>
    Private Sub dgTrialBalance_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellEndEdit
        If (dgTrialBalance.SelectedCells.Count > 0) Then
            dgTrialBalance.SelectedCells(0).ErrorText = ""
            pclsJournal.gf_GetChartOfAccDesc(dgTrialBalance, dgTrialBalance.SelectedCells(0).ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgTrialBalance, dgTrialBalance.SelectedCells(0).ColumnIndex, True)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgTrialBalance)
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the acquisition grid: every cell leave repeats the lookup and recalculation.
    ''' </summary>
    Private Sub dgTrialBalance_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellLeave
        dgTrialBalance_CellEndEdit(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' Setting cell values in code does not raise CellValidated, so this handler ticks or unticks
    ''' every row and works out the totals itself.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0
        ' When unticked, every row is cleared and the totals stay at the 0 set above.
        If chkCostCheck.Checked Then
            For intRowcount As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowcount).Cells(10).Value = True
                numCost.Text += CDbl(dgInvestment.Rows(intRowcount).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text += CDbl(dgInvestment.Rows(intRowcount).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text += CDbl(dgInvestment.Rows(intRowcount).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        Else
            For intRowcount As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowcount).Cells(10).Value = False
            Next
        End If
    End Sub

    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        numShareholding.Text = 0
        If chkShareCheck.Checked Then
            For intRowcount As Integer = 0 To dgShareholding.RowCount - 1
                ' All shareholding rows are ticked and their TotalShareIssued values are added
                ' into numShareholding.
                dgShareholding.Rows(intRowcount).Cells(5).Value = True
                numShareholding.Text += CDbl(dgShareholding.Rows(intRowcount).Cells("TotalShareIssued").Value)
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next
        Else
            For intRowcount As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intRowcount).Cells(5).Value = False
            Next
        End If
    End Sub

    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        ' The text goes through IsDBNumberNull before formatting, so a typed value is shown in the
        ' same format as a computed total.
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
#End Region

#Region "StepWizard Validation"
#Region "Step 1"
    ''' <summary>
    ''' Go back to Intro page
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardIntro)
        Me.WizardStep0.IsCancel = False
    End Sub
    ''' <summary>
    ''' Validate First Page
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Old errors are cleared first. The checks then run in order, and only the first one that
        ' fails is flagged.
        Me.ErrorProvider.Clear()

        If (cboEntity.Text = "") Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf (cboGroup.Text = "") Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf (txtAggregateCode2.Text = "") Then
            ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf (clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False) Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            Me.WizardStep0.NextTo(Me.WizardInvestment)
            Me.WizardStep0.IsCancel = True
        End If
    End Sub
#End Region
#Region "2. Treatment In Book"
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardSubsi)
        Me.WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' The grid loads only the first time the page is shown. Coming back to the page keeps
            ' the user's ticks and edits.
            If (dgInvestment.RowCount > 0) Then Exit Sub
            ' Any load error is swallowed and leaves the grid empty. The share count then stays 0,
            ' and the check on Next blocks moving on.
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)
        Catch
        End Try
    End Sub

    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ' Moving on needs a positive number of shares purchased. This usually comes from the
            ' ticked investment rows, but the field can also be typed in.
            If clsExtended.IsDBNumberNull(numSharePurchase.Text) <= 0 Then
                ErrorProvider.SetError(numSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                Me.WizardInvestment.IsValidating = False
            Else
                Me.WizardInvestment.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardShareIssue)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "3. Share Issue"
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            If (dgShareholding.RowCount > 0) Then Exit Sub
            ' This grid is loaded by entity alone; the group is not passed.
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch
        End Try
    End Sub
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ' Moving on needs a positive total of shares issued, from the ticked rows or from the
            ' field typed in.
            If (clsExtended.IsDBNumberNull(numShareholding.Text) <= 0) Then
                ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                Me.WizardShareIssue.IsValidating = False
            Else
                Me.WizardShareIssue.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardAcquisitionI)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardInvestment)
        Me.WizardStep0.IsCancel = True
    End Sub
#End Region

    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            ' Like the other pages, this grid is filled only once, so entries already on it
            ' survive Back and Next.
            If (dgAcquisitionI.RowCount > 0) Then Exit Sub
            pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddAcq")
        Catch
        End Try
    End Sub

#End Region

End Class
