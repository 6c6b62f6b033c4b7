' Lets the user pick a group or entity, a period and two account lookups, and fills the date and
' currency rate boxes to match. It keeps running totals of the ticked rows in the investment and
' shareholding grids. It also handles edits in the acquisition and trial balance journal grids.
' The investment grid's tick column is index 10 and the shareholding grid's is index 5; totals are
' held as text in the number boxes and re-read with CDbl on each addition. Grid edits flow from
' the account lookup, to filling the account description and type, and then to recalculating the
' whole grid.
Imports FMergeBusiness
Imports DrateTix
Imports System.ComponentModel

Partial Public Class W_ComputationMIExchangeReservePMAcqTB
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents NumPrevTBClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox


#Region "Add On For Mid Year Adjustment Walkthrough"

    Private Sub W_ComputationMIExchangeReservePMAcqTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holds the result of the access check, which decides whether the form stays open.
        Dim bFormLoad As Boolean

        ' Set up with the group and period combos and the period label; the unused slots are
        ' passed as Nothing.
        pclsWMinorityInterestForexExchangeReserve.gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)

        ' Called a second time with a different argument set, for the entity combo and the two
        ' account lookups.
        pclsWMinorityInterestForexExchangeReserve.gf_IntializeForm(cboEntity, cboMinorityInterest, cboExchangeReserve)

        ' All three journal grids start read-only, so their CellBeginEdit handlers can only fire
        ' after ReadOnly is switched off.
        dgAcquisitionII.ReadOnly = True
        dgTrialBalance.ReadOnly = True
        dgTrialBalance2.ReadOnly = True

        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' Fixed caption for the second aggregate code box; it is written on every load.
        txtAggregateCode2.Text = "NCI's share of forex - PM Disp"

        ' Runs after all set-up, so the form is fully built before it may be closed; a False
        ' result closes it straight from Load.
        bFormLoad = clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False)
        If bFormLoad = False Then
            Me.Close()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Hides the key columns of the group lookup and relabels Description, once its grid has
    ''' finished binding.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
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

    ''' <summary>
    ''' Which columns exist depends on the transaction year type, so each branch touches only that
    ''' mode's columns. "Year" hides both code columns and shows FiscalYear; "Quarter" hides only
    ''' the period code and relabels the quarter column; any other value shows FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp

            If pclsWMinorityInterestForexExchangeReserve.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWMinorityInterestForexExchangeReserve.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboPeriod_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The date follows the end date of the chosen period. With no period chosen,
        ' Fin_Period_Code is empty and the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")
    End Sub
    ''' <summary>
    ''' Any change to the entity text clears the group, so a group chosen earlier is not kept
    ''' alongside a newly typed entity.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboGroup.Text = ""
    End Sub

    ''' <summary>
    ''' Fills three rate blocks (disposal, current trial balance and previous trial balance), each
    ''' with a closing and an average call. Each call writes the rate, code and description boxes
    ''' for the entity and the current period. A later change of period alone does not re-run these
    ''' calls.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        clsExtended.gf_RetrieveCurrency(cboEntity, numDispClosingRate, numDispClosingCode, numDispClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numDispAvrRate, numDispAvrCode, numDispAvrDesc, cboPeriod, "Average")

        clsExtended.gf_RetrieveCurrency(cboEntity, numTBClosingRate, numTBClosingCode, numTBClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numTBAvrRate, numTBAvrCode, numTBAvrDesc, cboPeriod, "Average")

        clsExtended.gf_RetrieveCurrency(cboEntity, numPrevTBClosingRate, NumPrevTBClosingCode, numPrevTBClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numPrevAvrRate, numPrevTBAvrCode, numPrevAvrDesc, cboPeriod, "Average")
    End Sub
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMinorityInterest.DataCompleteBinding, cboExchangeReserve.DataCompleteBinding
        ' The shared handler reaches the grid through sender, which here is the lookup control
        ' itself. The group, entity and period handlers instead reach their grid through the
        ' combo's frmLookUpDGV.
        Dim cbo As DrateTix.FMerge_LookUpDGV = sender
        With cbo.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Only edits to the tick column (index 10) trigger a recount. The three totals are reset to 0,
    ''' and then every row is rescanned.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            Case 10
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0
                For intRowNumber As Integer = 0 To dgInvestment.RowCount - 1
                    ' Example: ticked rows with EntityAssociateCost 100 and 250 and one unticked
                    ' row with 40 give numCost 0 → 100 → 350. The unticked row is skipped.
                    If CBool(dgInvestment.Rows(intRowNumber).Cells(10).Value) Then
                        numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intRowNumber).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intRowNumber).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(intRowNumber).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                ' Formatting is done only after the loop, so the sum is built from plain numbers.
                numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        End Select
    End Sub

    ''' <summary>
    ''' Same recount as the investment grid, but over the tick column at index 5. Only
    ''' TotalShareIssued is summed.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Select Case e.ColumnIndex
            Case 5
                numShareholding.Text = 0
                For intRowNumber As Integer = 0 To dgShareholding.RowCount - 1
                    If CBool(dgShareholding.Rows(intRowNumber).Cells(5).Value) Then
                        numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intRowNumber).Cells("TotalShareIssued").Value)
                        ' Here the total is formatted inside the loop, so the next row's CDbl
                        ' reads back the formatted text.
                        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                    End If
                Next
        End Select
    End Sub

#Region "Sub for Piecemeal Acquisition of Minority Group by Accounting Treatment"

    ''' <summary>
    ''' Before editing, hands the lookup helper the column of the first selected cell along with the
    ''' entity and group combos. This lets the helper prepare that column's lookup.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try

            If dgAcquisitionII.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, _
                        dgAcquisitionII.SelectedCells(0).ColumnIndex, _
                        cboEntity, _
                        cboGroup)
            Else
                ' With nothing selected the edit is refused.
                e.Cancel = True
            End If
        Catch ex As Exception
            ' On an exception the message is shown but e.Cancel is left unset, so the edit still
            ' goes ahead.
            MsgBox(ex.Message)

        End Try
    End Sub
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        ' The work uses the cell in e, whatever the selection. The account description and
        ' type are filled first, and the grid is recalculated last.
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            ' Clears the error mark of the first selected cell. This can be a different cell from
            ' the one in e.
            dgAcquisitionII.SelectedCells(0).ErrorText = ""

            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, _
            e.ColumnIndex, _
            True)

            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, _
            e.ColumnIndex, _
            True)

            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)

        End If
    End Sub

    ''' <summary>
    ''' CellLeave reuses the end-edit path. As a result, description, type and totals are refreshed
    ''' whenever focus leaves a cell, even without an edit.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Mirrors the acquisition grid. The lookup is prepared for the first selected column, and the
    ''' edit is cancelled when nothing is selected.
    ''' </summary>
    Private Sub dgTrialBalance_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTrialBalance.CellBeginEdit
        Try

            If dgTrialBalance.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(dgTrialBalance, _
                        dgTrialBalance.SelectedCells(0).ColumnIndex, _
                        cboEntity, _
                        cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Same order as the acquisition grid: clear the error, fill the account description, then the
    ''' type, then recalculate the whole trial balance grid.
    ''' </summary>
    Private Sub dgTrialBalance_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellEndEdit
        If dgTrialBalance.SelectedCells.Count > 0 Then
            dgTrialBalance.SelectedCells(0).ErrorText = ""

            pclsJournal.gf_GetChartOfAccDesc(dgTrialBalance, _
            e.ColumnIndex, _
            True)
            pclsJournal.gf_GetChartOfAccType(dgTrialBalance, _
        e.ColumnIndex, _
            True)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgTrialBalance)
        End If
    End Sub

    ''' <summary>
    ''' As with the acquisition grid, leaving a cell runs the full end-edit refresh.
    ''' </summary>
    Private Sub dgTrialBalance_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellLeave
        dgTrialBalance_CellEndEdit(sender, e)
    End Sub


#End Region

    ''' <summary>
    ''' The totals are zeroed before the branch. Unticking therefore leaves all three at 0 while
    ''' clearing every row's mark.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0

        If chkCostCheck.Checked = True Then

            ' Ticking marks every row and sums all of them in the same pass. Example: rows costing
            ' 100, 250 and 40 give numCost 390.
            For intRowNumber As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowNumber).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intRowNumber).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intRowNumber).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(intRowNumber).Cells("NoOfSharePurchased").Value)
            Next

            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        Else
            For intRowNumber As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowNumber).Cells(10).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Zeroed first, so unticking leaves the shareholding total at 0.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        numShareholding.Text = 0

        If chkShareCheck.Checked = True Then

            For intRowNumber As Integer = 0 To dgShareholding.RowCount - 1
                ' Each row is marked ticked and added to the total. The running text is
                ' reformatted after every row.
                dgShareholding.Rows(intRowNumber).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intRowNumber).Cells("TotalShareIssued").Value)
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next
        Else
            ' The untick loop bounds on Rows.Count, while the tick loop uses RowCount.
            For intRowNumber As Integer = 0 To dgShareholding.Rows.Count - 1
                dgShareholding.Rows(intRowNumber).Cells(5).Value = False
            Next

        End If
    End Sub
    ''' <summary>
    ''' Manual entries pass through IsDBNumberNull and FormatNumber, so they end up in the same
    ''' format as the computed totals.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost.Text), False)
    End Sub
    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub
    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

End Class
