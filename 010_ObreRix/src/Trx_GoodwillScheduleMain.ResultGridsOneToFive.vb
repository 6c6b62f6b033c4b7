' Recalculates the goodwill schedule whenever cells in the result grids dgResult1, dgResult3 and
' dgResult4 are edited, and prepares lookups and rates before edits in dgResult3, dgResult4 and
' dgResult5. Each end-edit runs three helper steps on pclsTrxGoodwillScheduleMain in a fixed
' order: account description for the edited column, forex computation for the edited row, then the
' schedule-wide debit and credit totals. Leaving a cell runs the same end-edit routine. Any cell
' value change in grids 1, 3 and 4 sets the shared mblnDirty flag.
Imports FMergeBusiness
Imports MelbeTor
Imports DrateTix.DrateTix
Imports FMergeControl
Imports FMerge.clsUI
Partial Public Class Trx_GoodwillScheduleMain
    Inherits bsForm

    'PrivateClasses

#Region "Event Handlers"

    ''' <summary>
    ''' Recalculates after a dgResult1 edit. Works on the event's cell whatever the selection, and
    ''' does nothing when no cell is selected.
    ''' </summary>
    Private Sub dgResult1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellEndEdit
        ' With no selected cell the whole recalculation is skipped, even though the event's own
        ' row and column indexes would still be valid.
        If dgResult1.SelectedCells.Count > 0 Then
            ' Clears any earlier validation message on the first selected cell before the helpers
            ' recompute, so only errors they set now remain.
            dgResult1.SelectedCells(0).ErrorText = ""

            With pclsTrxGoodwillScheduleMain
                ' Description first, then the forex figure, then totals: the totals read the row
                ' after the forex step has updated it.
                .gf_GetChartOfAccDesc(dgResult1, e.ColumnIndex, False)
                .ForexComputationResult(dgResult1, e.RowIndex, cboType, True)
                ' The same long argument list is passed from every grid, so totals are rebuilt
                ' across grids 1, 3, 4, 5, 6 and 8 and all the summary text boxes, whichever grid
                ' was edited. The entity code and the period derived from dtpDate go in as text.
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), CStr(clsExtended.gf_Period(dtpDate.Value)), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)

            End With

        End If
    End Sub

    ''' <summary>
    ''' Leaving any cell recalculates, edited or not, so an actual edit can trigger the
    ''' recalculation twice, once here and once from CellEndEdit.
    ''' </summary>
    Private Sub dgResult1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellLeave
        dgResult1_CellEndEdit(sender, e)
    End Sub

    Private Sub dgResult1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellValueChanged
        ' CellValueChanged fires for values set by code as well as by typing, so writes made into
        ' this grid also mark the form modified.
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgResult3_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult3.CellBeginEdit
        ' Only dgResult3, dgResult4 and dgResult5 prepare lookups before an edit; dgResult1 has no
        ' begin-edit handler.
        Try
            If dgResult3.SelectedCells.Count > 0 Then
                With pclsTrxGoodwillScheduleMain
                    ' Unlike the end-edit handlers, begin-edit takes its column and row from the
                    ' first selected cell, not from the event arguments. The final True marks this
                    ' grid's mode; dgResult4 passes False to the same helpers.
                    .gf_DatagridLookupColumnResult(dgResult3, dgResult3.SelectedCells(0).ColumnIndex, cboType, True)
                    .DefineRateToDgResult(dgResult3, dgResult3.SelectedCells(0).RowIndex, cboType, numTB1ClosingRate, numTB2ClosingRate, numTB3ClosingRate, numTB2AvrRate, numTB3AvrRate, cboPerentageShareHolding, cboPercentageInv, True)
                End With
            Else
                ' Without a selected cell there is no row or column to prepare, so the edit is
                ' refused rather than started unprepared.
                e.Cancel = True
            End If

        Catch ex As Exception
            ' A failure is only shown to the user; e.Cancel stays False, so the edit still opens
            ' with whatever the helpers managed to set.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgResult3_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult3.CellEndEdit

        If dgResult3.SelectedCells.Count > 0 Then
            dgResult3.SelectedCells(0).ErrorText = ""

            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult3, e.ColumnIndex, False)
                ' dgResult3 passes True to the forex step, the same as dgResult1.
                .ForexComputationResult(dgResult3, e.RowIndex, cboType, True)
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), CStr(clsExtended.gf_Period(dtpDate.Value)), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)

            End With

        End If

    End Sub

    Private Sub dgResult3_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult3.CellLeave
        ' Routes to the end-edit handler so leaving a cell recalculates as in dgResult1.
        dgResult3_CellEndEdit(sender, e)
    End Sub

    Private Sub dgResult3_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult3.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgResult4_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult4.CellBeginEdit
        Try
            If dgResult4.SelectedCells.Count > 0 Then
                With pclsTrxGoodwillScheduleMain
                    .gf_DatagridLookupColumnResult(dgResult4, dgResult4.SelectedCells(0).ColumnIndex, cboType, False)
                    ' Passes False where dgResult3 passes True, so both the lookup and the rate
                    ' definition run in the other mode.
                    .DefineRateToDgResult(dgResult4, dgResult4.SelectedCells(0).RowIndex, cboType, numTB1ClosingRate, numTB2ClosingRate, numTB3ClosingRate, numTB2AvrRate, numTB3AvrRate, cboPerentageShareHolding, cboPercentageInv, False)
                End With
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgResult4_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult4.CellEndEdit

        If dgResult4.SelectedCells.Count > 0 Then
            dgResult4.SelectedCells(0).ErrorText = ""

            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult4, e.ColumnIndex, False)
                ' False here, matching the mode dgResult4 uses in its begin-edit calls, while
                ' dgResult1 and dgResult3 pass True.
                .ForexComputationResult(dgResult4, e.RowIndex, cboType, False)
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), CStr(clsExtended.gf_Period(dtpDate.Value)), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)

            End With

        End If

    End Sub

    ''' <summary>
    ''' Same leave-to-end-edit routing as the other result grids, with the same possible double
    ''' recalculation.
    ''' </summary>
    Private Sub dgResult4_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult4.CellLeave
        dgResult4_CellEndEdit(sender, e)
    End Sub

    Private Sub dgResult4_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult4.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' dgResult5 is only prepared with a lookup column; no rates are defined for it here.
    ''' </summary>
    Private Sub dgResult5_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult5.CellBeginEdit

        Try
            If dgResult5.SelectedCells.Count > 0 Then
                With pclsTrxGoodwillScheduleMain
                    ' Uses True, the same mode as dgResult3.
                    .gf_DatagridLookupColumnResult(dgResult5, dgResult5.SelectedCells(0).ColumnIndex, cboType, True)
                End With
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

End Class
