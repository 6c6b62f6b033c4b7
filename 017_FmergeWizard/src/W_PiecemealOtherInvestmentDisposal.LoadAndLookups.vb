' Sets up the form's lookup combos and grids on load, then keeps summary fields in step with the
' rows a user ticks. Each lookup combo's DataCompleteBinding handler hides code columns and
' relabels the shown column once its dropdown grid is bound, and the period lookup's layout
' depends on pclsWPiecemealOtherInvestmentDisposal.pgTransactionYearType. Choosing a period moves
' dtpDate to that period's end date. Ticking column 10 in dgInvestment or dgDisposal, or toggling
' chkCostCheck, rebuilds cost and share totals from zero, while column 5 of dgShareholding acts as
' a single-choice tick feeding numShareholding. Editing or leaving a dgAcquisitionII cell runs
' chart-of-account checks through pclsJournal and recalculates that grid.
Partial Public Class W_PiecemealOtherInvestmentDisposal
    Inherits System.Windows.Forms.Form


#Region "Form Load"
    Private Sub W_PiecemealAssociatedDisposal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the group, entity and period lookups and the period label; the gain-account lookup
        ' is set up by a separate call that takes only that combo.
        pclsWPiecemealOtherInvestmentDisposal.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, Nothing, lblPeriod)
        pclsWPiecemealOtherInvestmentDisposal.gf_IntializeForm(cboGain)


        'Set Process DTP
        pclsJournal.gf_RetrieveRecord(dtpDate)
        'Set DataGrid Properties
        dgAcquisitionII.ReadOnly = True
        ' Both grids start read-only, so cell edits in them are blocked until ReadOnly is set back
        ' to False.
        dgJournalII.ReadOnly = True
        rbtnProcess.Checked = True

    End Sub
#End Region

#Region "Group , Entity , Period Column Initialize"
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        ' Columns are looked up by name here, so this must run after binding has created them; the
        ' code columns are hidden and the description is labelled as the investing name.
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns.Item("Imediate_Holding_Company_Code").Visible = False
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("Description").HeaderText = "Investing Name"
            .Columns.Item("Description").Width = 105
        End With

    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        ' Same layout as the group lookup, except that the description is labelled as the entity
        ' name.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns.Item("Imediate_Holding_Company_Code").Visible = False
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("Description").HeaderText = "Entity Name"
            .Columns.Item("Description").Width = 105
        End With

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With cboPeriod.frmLookUpDGV.dgvLookUp

            ' The layout follows the transaction type: Year shows FiscalYear, Quarter relabels
            ' Fin_Quater_Code, and any other value is treated as a period list showing
            ' FiscalPeriod. Every name used in a branch must be a column of the bound data, or the
            ' property set fails.
            If pclsWPiecemealOtherInvestmentDisposal.pgTransactionYearType = "Year" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Year_Code").Visible = False
                .Columns.Item("FiscalYear").HeaderText = "Financial Year"
                .Columns.Item("FiscalYear").Width = 105
            ElseIf pclsWPiecemealOtherInvestmentDisposal.pgTransactionYearType = "Quarter" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else

                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("RowNo").Visible = False
                .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                .Columns.Item("FiscalPeriod").Width = 105

            End If

        End With


    End Sub
#End Region

#Region "Goodwill Column Initialize"

    Private Sub cboGoodwill_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGain.DataCompleteBinding

        ' The gain-account lookup hides its internal code and row number and shows COA_Code as the
        ' accounts code.
        With cboGain.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_COA_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("COA_Code").HeaderText = "Accounts Code"
            .Columns.Item("COA_Code").Width = 105
        End With

    End Sub
#End Region

#Region "Process Date"
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        '****************************************************************************
        '   Date & Period
        '****************************************************************************

        'Get Process DTP from Period Code 
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' An empty period code exits above and leaves the date unchanged; otherwise the period's
        ' EndDate is fetched by its integer code, so a non-numeric code would fail in CInt.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")
    End Sub
#End Region

#Region "Form Data Binding and Control Initialize"
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any text change in the entity combo, including one made in code, clears the group combo.
        cboGroup.Text = ""
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating

    End Sub
#End Region

#Region "Sum Column"
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Dim intRowCounter As Integer

        ' Only column 10, whose value is read as a Boolean tick, triggers a recount.
        Select Case e.ColumnIndex
            Case 10
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numNoofshareP.Text = 0
                ' Totals restart at zero and are rebuilt from every row, so unticking a row drops
                ' its amounts without any subtraction. For example, ticked rows with
                ' EntityAssociateCost 100 and 250 give numCost 350 before formatting.
                For intRowCounter = 0 To dgInvestment.RowCount - 1
                    If dgInvestment.Rows(intRowCounter).Cells.Item(10).Value Then
                        numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intRowCounter).Cells.Item("EntityAssociateCost").Value)
                        numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intRowCounter).Cells.Item("ForexInvestmentCost").Value)
                        numNoofshareP.Text = CDbl(numNoofshareP.Text) + CDbl(dgInvestment.Rows(intRowCounter).Cells.Item("NoOfSharePurchased").Value)
                    End If
                Next
                ' Formatting is applied once, after all three sums are complete.
                numCost.Text = FMergeBusiness.clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = FMergeBusiness.clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numNoofshareP.Text = FMergeBusiness.clsExtended.FormatNumber(numNoofshareP.Text, False)

        End Select
    End Sub

    Private Sub dgDisposal_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposal.CellValidated
        Dim intRowCounter As Integer

        Select Case e.ColumnIndex
            Case 10
                numCost2.Text = 0
                numShareDisp.Text = 0
                numCostDisp.Text = 0
                ' Same recount as dgInvestment: numCost2 takes EntityAssociateCost, numCostDisp
                ' takes ForexInvestmentCost and numShareDisp takes NoOfSharePurchased from each
                ' ticked row.
                For intRowCounter = 0 To dgDisposal.RowCount - 1
                    If dgDisposal.Rows(intRowCounter).Cells.Item(10).Value Then
                        numCost2.Text = CDbl(numCost2.Text) + CDbl(dgDisposal.Rows(intRowCounter).Cells.Item("EntityAssociateCost").Value)
                        numCostDisp.Text = CDbl(numCostDisp.Text) + CDbl(dgDisposal.Rows(intRowCounter).Cells.Item("ForexInvestmentCost").Value)
                        numShareDisp.Text = CDbl(numShareDisp.Text) + CDbl(dgDisposal.Rows(intRowCounter).Cells.Item("NoOfSharePurchased").Value)
                    End If
                Next
                numCost2.Text = FMergeBusiness.clsExtended.FormatNumber(numCost2.Text, False)
                numCostDisp.Text = FMergeBusiness.clsExtended.FormatNumber(numCostDisp.Text, False)
                numShareDisp.Text = FMergeBusiness.clsExtended.FormatNumber(numShareDisp.Text, False)

        End Select
    End Sub

#End Region

#Region "Shareholding"

    Private Sub dgShareholding_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgShareholding.CellBeginEdit
        Dim intRowCounter As Integer

        ' Starting an edit on the column 5 tick clears every row's tick and zeroes the total
        ' first, so only the row being edited can end up ticked.
        Select Case e.ColumnIndex
            Case 5
                For intRowCounter = 0 To dgShareholding.Rows.Count - 1
                    dgShareholding.Rows(intRowCounter).Cells.Item(5).Value = False
                Next
                numShareholding.Text = 0
        End Select
    End Sub
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Dim intRowCounter As Integer

        Select Case e.ColumnIndex
            Case 5
                ' If the edited row ends unticked, numShareholding keeps the zero set in
                ' CellBeginEdit.
                If dgShareholding.Rows(e.RowIndex).Cells.Item(5).Value Then
                    numShareholding.Text = 0
                    ' All rows are still scanned, but after CellBeginEdit's reset only the edited
                    ' row is ticked, so the total is normally that row's TotalShareIssued.
                    For intRowCounter = 0 To dgShareholding.RowCount - 1
                        If dgShareholding.Rows(intRowCounter).Cells.Item(5).Value Then


                            numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intRowCounter).Cells.Item("TotalShareIssued").Value)
                            numShareholding.Text = FMergeBusiness.clsExtended.FormatNumber(numShareholding.Text, False)


                        End If
                    Next
                End If
        End Select
    End Sub

#End Region

#Region "Acquisition"


    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            ' A selected cell is required: its column decides which lookup gf_DatagridLookupColumn
            ' attaches, given the entity and group combos. With no selection the edit is
            ' cancelled, and any exception is shown in a message box rather than raised.
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)

            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If dgAcquisitionII.SelectedCells.Count > 0 Then


            ' Clears the selected cell's error text before the COA description and type checks run
            ' on the edited column; the grid totals are recomputed last.
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            'Validate COA Description
            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)

            'Validate COA Type
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)

            'sum amount column
            pclsWPiecemealOtherInvestmentDisposal.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub


    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        ' Leaving a cell reruns the end-edit checks, so validation and totals are refreshed even
        ' when the user moves on without editing.
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub
#End Region

#Region "Check Box Cost"
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        Dim intRowCounter As Integer

        ' Totals are zeroed first. Ticking marks column 10 on every row and sums all rows;
        ' unticking clears every row's tick and leaves the totals at zero.
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numNoofshareP.Text = 0
        If chkCostCheck.Checked Then
            For intRowCounter = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowCounter).Cells.Item(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intRowCounter).Cells.Item("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intRowCounter).Cells.Item("ForexInvestmentCost").Value)
                numNoofshareP.Text = CDbl(numNoofshareP.Text) + CDbl(dgInvestment.Rows(intRowCounter).Cells.Item("NoOfSharePurchased").Value)
            Next
            numCost.Text = FMergeBusiness.clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = FMergeBusiness.clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numNoofshareP.Text = FMergeBusiness.clsExtended.FormatNumber(numNoofshareP.Text, False)
        Else
            For intRowCounter = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowCounter).Cells.Item(10).Value = False
            Next
        End If
    End Sub
#End Region

End Class
