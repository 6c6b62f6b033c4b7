' Sets up and maintains the lookup pickers and selection totals on the piecemeal minority interest
' disposal form. On load, the pickers and journal date are initialised before the form checks the
' user's right to view it. Each lookup's grid columns are hidden or renamed once its data binding
' completes. Choosing an entity resets the group and shareholding pickers that depend on it and
' fetches that entity's exchange rates. Choosing a period moves the journal date to that period's
' end date. Ticking rows in the investment and shareholding grids recomputes the totals shown
' beside them.
Imports System.ComponentModel
Partial Public Class W_PiecemealMinorityInterestDisposal
    Inherits System.Windows.Forms.Form

#Region "Event Handling"

    Private Sub W_ComputationMinorityInterest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialisation runs first, so if the permission check below fails, the form still closes
        ' after its pickers and date have been loaded.
        pclsWPiecemealMinorityInterestDisposal.gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
        pclsWPiecemealMinorityInterestDisposal.gf_IntializeForm(cboOtherGoodwill)
        pclsWComputationMinorityInterest.gf_IntializeLookUpForm(cboEntity, cboMinorityInterest, Nothing)
        pclsJournal.gf_RetrieveRecord(dtpDate)

        dgAcquisitionII.ReadOnly = True

        txtAggregateCode2.Text = "PM Disp - NCI"

        ' The check is made against the "GrpRestructuring" permission for the current user group,
        ' and the form closes when that is not allowed.
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("GrpRestructuring", FMergeBusiness.clsData.UserGroupId, False) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp

            ' Code columns are hidden, so the lookup shows only the renamed Description column to
            ' the user.
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp

            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp

            ' The period lookup's columns depend on the transaction year type: "Year" and
            ' "Quarter" each get their own layout. Any other value falls to the per-period layout.
            If pclsWPiecemealMinorityInterestDisposal.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsWPiecemealMinorityInterestDisposal.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If

        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The journal date follows the chosen period and is set to that period's end date. With
        ' no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        If cboEntity.Text <> "" Then
            ' With an entity chosen, the shareholding lookup is reloaded for that entity's
            ' Fin_Entity_Main_Code and becomes selectable. Clearing the entity disables it
            ' instead.
            pclsWPiecemealMinorityInterestDisposal.gf_IntializeForm(cboPercentageShareholding, cboEntity.Text("Fin_Entity_Main_Code"))
            cboPercentageShareholding.Enabled = True
        Else
            cboPercentageShareholding.Enabled = False
        End If

        ' Both dependent pickers are cleared on every entity change, so a group or shareholding
        ' chosen for the previous entity cannot carry over.
        cboGroup.Text = ""
        cboPercentageShareholding.Text = ""

    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' Both the closing and the average rate are fetched from the same entity and period
        ' pickers. Each result fills its own rate, code and description controls.
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, numDispClosingRate, numDispClosingCode, numDispClosingDesc, cboPeriod, "Closing")
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, numDispAvrRate, numDispAvrCode, numDispAvrDesc, cboPeriod, "Average")
    End Sub

    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMinorityInterest.DataCompleteBinding, cboOtherGoodwill.DataCompleteBinding
        ' One handler serves both account pickers. It reaches the grid through the sender, so the
        ' sender must be a FMerge_LookUpDGV or the conversion fails.
        Dim cboLookUp As DrateTix.FMerge_LookUpDGV = sender
        With cboLookUp.dgvLookUp

            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105

        End With
    End Sub

    Private Sub cboPercentageShareholding_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareholding.DataCompleteBinding
        With cboPercentageShareholding.frmLookUpDGV.dgvLookUp

            .Columns("Type").Width = 150
            .Columns("PercentageShare").HeaderText = "% of Shareholding"

        End With
    End Sub

    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            ' Only changes in the tick-box column trigger a recount. Edits to other columns leave
            ' the totals as they are.
            Case 10 'Select Column
                ' The totals are rebuilt from zero on each change rather than adjusted by one row.
                ' For example, ticked rows costing 100 and 250.5 give 350.5, and unticking the
                ' second gives 100.
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0
                For intRowCount As Integer = 0 To dgInvestment.RowCount - 1
                    If dgInvestment.Rows(intRowCount).Cells(10).Value Then
                        ' The text box is read as a number, the row's value is added, and the sum
                        ' is written back as text. Formatting is applied once, after the loop.
                        numCost.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                numCost.Text = FMergeBusiness.clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = FMergeBusiness.clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text = FMergeBusiness.clsExtended.FormatNumber(numSharePurchase.Text, False)
        End Select
    End Sub

    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Select Case e.ColumnIndex
            Case 5  'Select Column
                ' The same recount from zero applies here. The TotalShareIssued values of ticked
                ' rows are summed, and an empty selection leaves 0.
                numShareholding.Text = 0
                For intRowCount As Integer = 0 To dgShareholding.RowCount - 1
                    If dgShareholding.Rows(intRowCount).Cells(5).Value Then
                        numShareholding.Text += CDbl(dgShareholding.Rows(intRowCount).Cells("TotalShareIssued").Value)
                        ' Unlike the investment totals, the running text is formatted after each
                        ' addition, so the next addition starts from the formatted value.
                        numShareholding.Text = FMergeBusiness.clsExtended.FormatNumber(numShareholding.Text, False)
                    End If
                Next
        End Select
    End Sub

    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                ' The selected cell's column index, together with the entity and group pickers,
                ' decides which lookup gf_DatagridLookupColumn attaches. With no cell selected,
                ' the edit is cancelled.
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            ' Any error during lookup setup is shown in a message box instead of escaping the
            ' event.
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region
End Class
