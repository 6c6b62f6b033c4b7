' Handles edits in result grids 5 to 8 of the goodwill schedule form and drives recomputation
' through the shared helper pclsTrxGoodwillScheduleMain. Each grid follows one pattern: a
' begin-edit step prepares the lookup column or cancels the edit, an end-edit step runs the
' account description lookup, the forex step for the edited row and then the full debit/credit
' totals, and a value change marks the form dirty through mblnDirty. Leaving a cell reruns the
' end-edit path, so totals are refreshed on every cell exit and not only after a typed change.
Partial Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

#Region "'Result 5 : Disposal : Shares - not complete disposal - Deconsolidate : OCI Reclass "

    ''' <summary>
    ''' Recomputes the schedule after a Result 5 edit. Column and row come from e, so the lookup,
    ''' forex and totals act on the edited cell whatever the selection.
    ''' </summary>
    Private Sub dgResult5_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult5.CellEndEdit
        ' With no selected cell the handler does nothing, so neither the row's forex nor the
        ' totals are refreshed; this also covers the CellLeave call below.
        If dgResult5.SelectedCells.Count > 0 Then
            ' The error text is cleared on the first selected cell, while the calls below take
            ' their column and row from e.
            dgResult5.SelectedCells(0).ErrorText = ""
            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult5, e.ColumnIndex, False)
                .ForexComputationResult(dgResult5, e.RowIndex, cboType, True)
                ' Totals run last, after the row-level calls, and get the same long argument list
                ' from every grid's handler, so the call is identical whichever of grids 5 to 8
                ' was edited. The period argument is built from the date picker by
                ' clsExtended.gf_Period.
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), clsExtended.gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
            End With
        End If
    End Sub
    Private Sub dgResult5_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult5.CellLeave
        ' The same e is passed on, so the recomputation targets the cell being left. A cell exit
        ' recomputes even without an edit, and an edited cell reaches this path from both
        ' CellEndEdit and CellLeave.
        dgResult5_CellEndEdit(sender, e)
    End Sub
    Private Sub dgResult5_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult5.CellValueChanged
        ' CellValueChanged fires for programmatic value changes as well as user edits, so any
        ' write into this grid's cells marks the form modified.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

#Region "'Result 6 : Acquisition : Piecemeal acquisition of associate - equity method"

    Private Sub dgResult6_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult6.CellBeginEdit
        Try
            ' An edit only starts when at least one cell is selected; otherwise it is cancelled
            ' before the cell enters edit mode.
            If dgResult6.SelectedCells.Count > 0 Then
                With pclsTrxGoodwillScheduleMain
                    ' The lookup column is prepared from the first selected cell's column, not
                    ' e.ColumnIndex, with the same cboType and flag used by the end-edit calls.
                    .gf_DatagridLookupColumnResult(dgResult6, dgResult6.SelectedCells(0).ColumnIndex, cboType, True)
                End With
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            ' An exception is only shown to the user. e.Cancel stays False here, so the edit still
            ' begins.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the Result 5 handler for grid 6: description lookup for e's column, forex for e's
    ''' row, then the shared totals.
    ''' </summary>
    Private Sub dgResult6_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult6.CellEndEdit
        If dgResult6.SelectedCells.Count > 0 Then
            dgResult6.SelectedCells(0).ErrorText = ""
            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult6, e.ColumnIndex, False)
                .ForexComputationResult(dgResult6, e.RowIndex, cboType, True)
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), clsExtended.gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
            End With
        End If
    End Sub
    Private Sub dgResult6_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult6.CellLeave
        ' Rerunning end-edit on leave keeps grid 6 totals current when the user tabs through cells
        ' without changing them.
        dgResult6_CellEndEdit(sender, e)
    End Sub
    Private Sub dgResult6_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult6.CellValueChanged
        ' Same dirty flag as the other grids, so a change in any of them counts as one unsaved
        ' form state.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

#Region "'Result 7 : Acquisition : Piecemeal acquisition of associate - HFS"

    ''' <summary>
    ''' Same begin-edit rule as grid 6: no selection cancels the edit, and a lookup failure is
    ''' reported but does not block it.
    ''' </summary>
    Private Sub dgResult7_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult7.CellBeginEdit
        Try
            If dgResult7.SelectedCells.Count > 0 Then
                With pclsTrxGoodwillScheduleMain
                    .gf_DatagridLookupColumnResult(dgResult7, dgResult7.SelectedCells(0).ColumnIndex, cboType, True)
                End With
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Grid 7 end-edit follows the same order, description lookup, row forex and then totals, keyed
    ''' to e's column and row.
    ''' </summary>
    Private Sub dgResult7_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult7.CellEndEdit
        If dgResult7.SelectedCells.Count > 0 Then
            dgResult7.SelectedCells(0).ErrorText = ""
            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult7, e.ColumnIndex, False)
                .ForexComputationResult(dgResult7, e.RowIndex, cboType, True)
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), clsExtended.gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
            End With
        End If
    End Sub
    ''' <summary>
    ''' The leave handler forwards to end-edit, so the grid 7 recomputation can run twice for one
    ''' edited cell.
    ''' </summary>
    Private Sub dgResult7_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult7.CellLeave
        dgResult7_CellEndEdit(sender, e)
    End Sub
    Private Sub dgResult7_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult7.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

#Region "'Result 8 : Disposal : Piecemeal Disposal of subsidiary - Deconsolidate"

    ''' <summary>
    ''' Grid 8 begin-edit prepares the lookup for the selected column, cancels when nothing is
    ''' selected and shows any exception without cancelling.
    ''' </summary>
    Private Sub dgResult8_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult8.CellBeginEdit
        Try
            If dgResult8.SelectedCells.Count > 0 Then
                With pclsTrxGoodwillScheduleMain
                    .gf_DatagridLookupColumnResult(dgResult8, dgResult8.SelectedCells(0).ColumnIndex, cboType, True)
                End With
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Grid 8 is also passed inside the totals argument list, so an edit here feeds its own values
    ''' back into the recomputation.
    ''' </summary>
    Private Sub dgResult8_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult8.CellEndEdit
        If dgResult8.SelectedCells.Count > 0 Then
            dgResult8.SelectedCells(0).ErrorText = ""
            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult8, e.ColumnIndex, False)
                .ForexComputationResult(dgResult8, e.RowIndex, cboType, True)
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), clsExtended.gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
            End With
        End If
    End Sub
    Private Sub dgResult8_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult8.CellLeave
        ' Leaving a grid 8 cell recomputes through the same end-edit path, whether or not the
        ' value changed.
        dgResult8_CellEndEdit(sender, e)
    End Sub
    Private Sub dgResult8_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult8.CellValueChanged
        ' Marks the form modified for any grid 8 value change, user or programmatic.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

#End Region

End Class
