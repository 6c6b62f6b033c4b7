' Drives the investment, shareholding, share-issue and trial-balance pages of a multi-page wizard.
' Grid edits and select-all check boxes keep running totals in numeric text boxes. Each page's
' CloseFromNext handler checks those totals, or the chosen entity, group and period, before
' pointing WizardStep0 at the next page. Each trigger rebuilds a total from scratch: it zeroes the
' text box, adds the chosen cells of every selected row, and reformats the result. Show handlers
' set captions from the form's Name and fill a grid only when it is empty, so going back and
' forward keeps earlier selections.
Imports DrateTix.UI
Imports FMergeBusiness

Partial Public Class W_ComputationMinorityInterestPL
    Inherits Form

#Region "Page 6 - Investment Cost"

    ''' <summary>
    ''' Recomputes the three investment totals after a cell in dgInvestment is validated, using only
    ''' rows whose "Sel" cell is True.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Dim lintColIndex As Integer
        Dim Row As Integer

        lintColIndex = e.ColumnIndex
        ' Only an edit in column index 10 triggers the rebuild; edits in other columns leave the
        ' totals untouched.
        If lintColIndex = 10 Then

            ' The totals are reset first, so deselecting a row removes its amounts instead of
            ' leaving them counted twice.
            numCost.Text = 0
            numInvestmentCost.Text = 0
            numSharePurchase.Text = 0

            For Row = 0 To dgInvestment.RowCount - 1
                If dgInvestment.Rows(Row).Cells("Sel").Value = True Then

                    ' Each total is kept as text: CDbl reads back the running value and the cell
                    ' amount is added, so rows costing 100 and 250 give 350.
                    numCost.Text = CDbl(numCost.Text) + dgInvestment.Rows(Row).Cells("EntityAssociateCost").Value
                    numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + dgInvestment.Rows(Row).Cells("ForexInvestmentCost").Value

                    numSharePurchase.Text = CDbl(numSharePurchase.Text) + dgInvestment.Rows(Row).Cells("NoOfSharePurchased").Value
                End If

            Next

            ' Formatting waits until after the loop, so CDbl inside the loop always reads the
            ' plain sum rather than formatted text.
            numCost.Text = FMergeBusiness.clsExtended.FormatNumber(numCost.Text)
            numInvestmentCost.Text = FMergeBusiness.clsExtended.FormatNumber(numInvestmentCost.Text)
            numSharePurchase.Text = FMergeBusiness.clsExtended.FormatNumber(numSharePurchase.Text)


        End If

    End Sub

#End Region

#Region "Page 8 - Shareholding"
    ''' <summary>
    ''' Rebuilds the total shares issued from the "SelS"-ticked rows of dgShareholding after a cell
    ''' is validated.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Dim lintColIndex As Integer
        Dim Row As Integer

        lintColIndex = e.ColumnIndex
        ' Only a change in column index 5 recomputes numShareholding.
        If lintColIndex = 5 Then

            numShareholding.Text = 0

            For Row = 0 To dgShareholding.RowCount - 1
                If dgShareholding.Rows(Row).Cells("SelS").Value = True Then

                    ' The formatted value from the previous pass is read back by CDbl here, so
                    ' FormatNumber's output must stay parseable as a number.
                    numShareholding.Text = CDbl(numShareholding.Text) + dgShareholding.Rows(Row).Cells("TotalShareIssued").Value
                    numShareholding.Text = FMergeBusiness.clsExtended.FormatNumber(numShareholding.Text)

                End If

            Next

        End If

    End Sub
#End Region

#Region "Page X - PiecemealAcquisition"
    ''' <summary>
    ''' Before a piecemeal-acquisition cell is edited, the shared journal helper sets up the lookup
    ''' for the selected column, using the current entity and group.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit

        Try
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                Call pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                ' Editing is cancelled when no cell is selected, because the helper needs a column
                ' index.
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' After an edit, the account description and type are filled in for the edited column, and
    ''' then the whole grid is recalculated.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            ' Clears any earlier error mark on the selected cell before the lookups run again.
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            Call pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            Call pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)

            ' Recalculation runs after the description and type lookups, so it sees the updated
            ' row values.
            Call pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same refresh as finishing an edit, so moving away without a
    ''' committed edit still updates the descriptions and totals.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        Call dgAcquisitionII_CellEndEdit(sender, e)
    End Sub
#End Region

#Region "Page 9 - Trial Balance "

    ''' <summary>
    ''' Same lookup setup as the piecemeal-acquisition grid, applied to the trial balance grid.
    ''' </summary>
    Private Sub dgTrialBalance_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTrialBalance.CellBeginEdit

        Try
            If dgTrialBalance.SelectedCells.Count > 0 Then
                Call pclsJournal.gf_DatagridLookupColumn(dgTrialBalance, dgTrialBalance.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the account description and type for the edited column, then recalculates the
    ''' trial balance grid through the same calculator used for dgAcquisitionII.
    ''' </summary>
    Private Sub dgTrialBalance_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellEndEdit

        If dgTrialBalance.SelectedCells.Count > 0 Then
            dgTrialBalance.SelectedCells(0).ErrorText = ""
            Call pclsJournal.gf_GetChartOfAccDesc(dgTrialBalance, e.ColumnIndex, True)
            Call pclsJournal.gf_GetChartOfAccType(dgTrialBalance, e.ColumnIndex, True)

            Call pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgTrialBalance)
        End If

    End Sub

    ''' <summary>
    ''' Leaving a trial balance cell triggers the same refresh as ending an edit.
    ''' </summary>
    Private Sub dgTrialBalance_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellLeave
        Call dgTrialBalance_CellEndEdit(sender, e)
    End Sub
#End Region

#Region "TEXT BOX"

    ''' <summary>
    ''' Select-all for the investment grid. Checking it ticks every row and sums every row;
    ''' unchecking it clears every tick and leaves the totals at zero.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        Dim Row As Integer

        ' Totals are zeroed in both branches, so unchecking also clears the figures shown.
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0

        If chkCostCheck.Checked Then

            For Row = 0 To dgInvestment.RowCount - 1

                dgInvestment.Rows(Row).Cells("Sel").Value = True
                numCost.Text = CDbl(numCost.Text) + dgInvestment.Rows(Row).Cells("EntityAssociateCost").Value
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + dgInvestment.Rows(Row).Cells("ForexInvestmentCost").Value

                numSharePurchase.Text = CDbl(numSharePurchase.Text) + dgInvestment.Rows(Row).Cells("NoOfSharePurchased").Value

            Next

            numCost.Text = FMergeBusiness.clsExtended.FormatNumber(numCost.Text)
            numInvestmentCost.Text = FMergeBusiness.clsExtended.FormatNumber(numInvestmentCost.Text)
            numSharePurchase.Text = FMergeBusiness.clsExtended.FormatNumber(numSharePurchase.Text)
        Else
            ' Only the ticks are cleared here; the totals already read zero.
            For Row = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(Row).Cells("Sel").Value = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Select-all for the shareholding grid. Checking it ticks every "SelS" cell and sums
    ''' TotalShareIssued over all rows.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        Dim Row As Integer

        numShareholding.Text = 0
        If chkShareCheck.Checked Then

            For Row = 0 To dgShareholding.RowCount - 1

                dgShareholding.Rows(Row).Cells("SelS").Value = True

                numShareholding.Text = CDbl(numShareholding.Text) + dgShareholding.Rows(Row).Cells("TotalShareIssued").Value
                ' The total is reformatted on every pass, so the next pass's CDbl reads formatted
                ' text.
                numShareholding.Text = FMergeBusiness.clsExtended.FormatNumber(numShareholding.Text)
            Next
        Else
            For Row = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(Row).Cells("SelS").Value = False
            Next
        End If
    End Sub
#End Region

#Region "VALIDATION"
    ''' <summary>
    ''' On leaving the box, the text goes through IsDBNumberNull and then FormatNumber, so a
    ''' hand-typed value shows in the same format as computed totals.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numCost.Text))
    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numInvestmentCost.Text))
    End Sub

    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numSharePurchase.Text))
    End Sub

    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numShareholding.Text))
    End Sub

#End Region

#Region "PageSubsi Wizard"
    ''' <summary>
    ''' Going back from the entity page returns to the intro page, with IsCancel set False.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardIntro)
        Me.WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks, in order, entity, group, aggregate code and the period's year lock. It stops at the
    ''' first failure, marks that control with an error, and keeps the page by setting IsValidating
    ''' False.
    ''' </summary>
    Public Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext

        ' Initialize
        Me.ErrorProvider.Clear()
        ' The group and later checks run only when an entity is chosen, so at most one error is
        ' shown at a time.
        If Me.cboEntity.Text = "" Then
            Me.ErrorProvider.SetError(Me.cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            Me.WizardSubsi.IsValidating = False
            Exit Sub
        Else
            If Me.cboGroup.Text = "" Then
                Me.ErrorProvider.SetError(Me.cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
                Me.WizardSubsi.IsValidating = False
                Exit Sub
            End If
            If txtAggregateCode2.Text = "" Then
                Me.ErrorProvider.SetError(Me.txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                Me.WizardSubsi.IsValidating = False
                Exit Sub
            End If
            ' gf_ValidateYearLock receives the ErrorProvider and the period box and sets its own
            ' error; this handler only stops when it returns False.
            If clsData.gf_ValidateYearLock(Me.ErrorProvider, Me.cboPeriod) = False Then
                Me.WizardSubsi.IsValidating = False
                Exit Sub
            End If
            ' IsValidating becomes True and the investment page is set as the next step only after
            ' every check passes.
            Me.WizardSubsi.IsValidating = True
            Me.WizardStep0.NextTo(Me.WizardInvestment)
            Me.WizardStep0.IsCancel = True
        End If

    End Sub
#End Region

#Region "PageInvestment Wizard"
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardSubsi)
        Me.WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Sets the page captions from the form's Name, so one class serves both the acquisition form
    ''' and the disposal form.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            If Me.Name = "W_ComputationMinorityInterestPL" Then
                Me.Label33.Text = " Select shares acquired in piecemeal acquisition"
                Me.lblTotalSharePurchase.Text = "Total No of Shares Purchased"
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                Me.Label33.Text = " Select piecemeal disposed of investment"
                Me.lblTotalSharePurchase.Text = "Total Number of Shares Disposed"
            End If

            ' An already filled grid is left alone, so rows ticked on an earlier visit are kept
            ' when the user returns to this page.
            If Me.dgInvestment.RowCount > 0 Then
                Exit Sub
            End If

            Call pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Blocks moving on when the total number of shares purchased reads as exactly zero.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try

            ' Only zero is rejected here; the share-issue page below also rejects negative totals.
            If FMergeBusiness.clsExtended.IsDBNumberNull(Me.numSharePurchase.Text) = 0 Then
                Me.ErrorProvider.SetError(Me.numSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                Me.WizardInvestment.IsValidating = False
                Exit Sub
            End If
            Me.WizardInvestment.IsValidating = True
            Me.WizardStep0.NextTo(Me.WizardShareIssue)
            Me.WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "PageShareIssue"
    ''' <summary>
    ''' Sets the share-issue caption from the form's Name, then loads dgShareholding for the chosen
    ''' entity only if the grid is still empty.
    ''' </summary>
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            If Me.Name = "W_ComputationMinorityInterestPL" Then

                Me.Label21.Text = " Select shares issued by subsidiary up to the date of piecemeal acquisition"
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                Me.Label21.Text = "Select shares issued by subsidiary until the date of piecemeal disposal"

            End If

            If Me.dgShareholding.RowCount > 0 Then
                Exit Sub
            End If

            Call pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ' The page passes only when the total shares issued is greater than zero, so zero and
            ' negative totals both keep the user on this page.
            If Not (FMergeBusiness.clsExtended.IsDBNumberNull(Me.numShareholding.Text) > 0) Then
                Me.ErrorProvider.SetError(Me.numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                Me.WizardShareIssue.IsValidating = False
                Exit Sub
            End If
            Me.WizardShareIssue.IsValidating = True
            ' Success points the wizard at the first acquisition page.
            Me.WizardStep0.NextTo(Me.WizardAcquisitionI)
            Me.WizardStep0.IsCancel = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Going back from share issue returns to the investment page; IsCancel stays True as on the
    ''' forward path.
    ''' </summary>
    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardInvestment)
        Me.WizardStep0.IsCancel = True
    End Sub

#End Region

#Region "PageAcquisitionI"
    ''' <summary>
    ''' Chooses the caption and the data source for dgAcquisitionI from the form's Name, and fills
    ''' the grid once.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If Me.Name = "W_ComputationMinorityInterestPL" Then

                Me.Label43.Text = " Select piecemeal acquisition trial balance"
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                Me.Label43.Text = " Select piecemal disposal trial balance"

            End If

            If Me.dgAcquisitionI.RowCount > 0 Then
                Exit Sub
            End If

            ' The acquisition form loads opening trial balance rows with "AddAcq", while the
            ' disposal form uses the disposal helper with "AddDisposal". A form with any other
            ' Name leaves the grid empty.
            If Me.Name = "W_ComputationMinorityInterestPL" Then
                Call pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddAcq")
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                Call pclsWProcessDisposalTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddDisposal")
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
