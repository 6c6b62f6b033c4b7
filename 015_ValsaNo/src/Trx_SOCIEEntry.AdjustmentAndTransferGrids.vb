' Event handlers for the prior-year adjustment, transfer, summary and OCI grids of the SOCIE entry
' form. In each grid, picking a value in column 0 or 1 sets bCellIsChange in CellValueChanged.
' CellEndEdit, or CellLeave acting through it, then uses the flag to clear and lock or unlock the
' dependent cells, so a row is filled in the order main, sub, then amount. After each edit or row
' removal, the grid total is written to a textbox, copied to a reconciliation textbox, and
' ComputeReconcilation runs. bIsLoadForm is raised while code fills the grids so those writes do
' not count as user changes.
Option Explicit On

Imports FMergeBusiness

Partial Public Class Trx_SOCIEEntry
    Inherits bsForm

#Region "PYAdjustment"
    ''' <summary>
    ''' Also runs from CellLeave, so it fires when a cell is left even if it was not edited; the
    ''' totals at the end are recomputed on every pass.
    ''' </summary>
    Private Sub dgvPYAdj_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPYAdj.CellEndEdit
        With dgvPYAdj
            ' The reset branches below only run when bCellIsChange is set, and they clear it. A
            ' second pass for the same cell, such as CellLeave after CellEndEdit, therefore only
            ' reformats and re-totals and does not wipe the row again.
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 0 Then 'SOCIE main 
                    If bCellIsChange Then

                        ' A new main category makes the old sub-category, amount and
                        ' carried-forward values meaningless, so they are reset. Sub is unlocked
                        ' only when a main is chosen; Amount stays locked (Beige) until a sub is
                        ' picked.
                        .Rows(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIEMain").Value <> "" Then
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = False
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("IncludeBF").Value = False
                        .Rows(e.RowIndex).Cells("IncludeBF").ReadOnly = True
                        .Rows(e.RowIndex).Cells("BFAmount").Value = "0"

                        bCellIsChange = False
                    End If
                End If
                ' A new sub-category zeroes Amount and BFAmount and unlocks Amount and IncludeBF
                ' for entry.
                If e.ColumnIndex = 1 Then
                    If bCellIsChange Then
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White
                        .Rows(e.RowIndex).Cells("IncludeBF").ReadOnly = False

                        .Rows(e.RowIndex).Cells("BFAmount").Value = "0"
                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 2 Then 'Amount
                    ' Rewrites the typed amount through clsExtended's number helpers, so the
                    ' totals and the BFAmount sign flip below read the normalised value.
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value), False)
                End If
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then 'Amount or IncludeBF
                    ' BFAmount mirrors Amount with its sign reversed when IncludeBF is ticked. For
                    ' example, an Amount of 1500 with the box ticked gives a BFAmount of -1500,
                    ' and unticking it gives 0.
                    If .Rows(e.RowIndex).Cells("IncludeBF").Value = True Then
                        .Rows(e.RowIndex).Cells("BFAmount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * -1, False)
                    Else
                        .Rows(e.RowIndex).Cells("BFAmount").Value = 0
                    End If
                End If
                'compute Debit - Credit
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
                ' Two totals come from this grid. The Amount total feeds txtTotalPYAdj and the
                ' BFAmount total feeds txtTotalAdjustment, and ComputeReconcilation runs after
                ' both so it sees current figures.
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjTotal, txtTotalPYAdj)

                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjBFTotal, txtTotalAdjustment)
                ComputeReconcilation()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Routes cell exit through the end-edit logic so that moving between cells without committing
    ''' an edit still refreshes the totals.
    ''' </summary>
    Private Sub dgvPYAdj_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPYAdj.CellLeave
        dgvPYAdj_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Reads the column from SelectedCells(0) rather than e. Only columns 0 and 1 raise the flag,
    ''' and only outside form loading. The dirty mark is set on every value change, including during
    ''' loading.
    ''' </summary>
    Private Sub dgvPYAdj_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPYAdj.CellValueChanged
        With dgvPYAdj
            If bIsLoadForm = False Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    bCellIsChange = True
                End If
            End If
        End With
        mblnDirty = clsData.Modified.Dirty
    End Sub

    ''' <summary>
    ''' Removing rows changes both totals, so the same recomputation chain as in CellEndEdit runs
    ''' here; it is skipped while the grid is being filled.
    ''' </summary>
    Private Sub dgvPYAdj_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvPYAdj.RowsRemoved
        Try
            If Not bIsLoadForm Then
                mblnDirty = clsData.Modified.Dirty
                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjTotal, txtTotalPYAdj)

                pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjBFTotal, txtTotalAdjustment)
                ComputeReconcilation()
            End If
        Catch ex As Exception
            ' Errors from the recomputation are discarded, which leaves the totals as they were
            ' before the removal.
            Exit Try
        End Try
    End Sub

#End Region

#Region "Transfer"

#Region "Transfer Top Datagrid"

    ''' <summary>
    ''' Before an edit starts, gf_TransferDatagridLookupColumn is given the column being edited and
    ''' the row's SOCIEMain Tag. The edit is cancelled when no cell is selected.
    ''' </summary>
    Private Sub dgvTransferTop_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTransferTop.CellBeginEdit
        With dgvTransferTop
            If .SelectedCells.Count > 0 Then
                pclsTrxSOCIEEntry.gf_TransferDatagridLookupColumn(dgvTransferTop, e.ColumnIndex, .Rows(e.RowIndex).Cells("SOCIEMain").Tag)
            Else
                e.Cancel = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as the prior-year grid, with a deeper chain: main, then sub, then the DrCOA and
    ''' CrCOA accounts and Amount.
    ''' </summary>
    Private Sub dgvTransferTop_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferTop.CellEndEdit
        With dgvTransferTop
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 0 Then 'SOCIE Main 
                    If bCellIsChange Then
                        .Rows(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows(e.RowIndex).Cells("SOCIESub").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIEMain").Value <> "" Then
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = False
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                            .Rows(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige
                        End If

                        ' Changing the main clears both account cells and their Tags and locks
                        ' them together with Amount, so stale accounts cannot survive a category
                        ' change.
                        .Rows(e.RowIndex).Cells("DrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("DrCOA").Tag = ""
                        .Rows(e.RowIndex).Cells("DrCOA").ReadOnly = True
                        .Rows(e.RowIndex).Cells("DrCOA").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("CrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("CrCOA").Tag = ""
                        .Rows(e.RowIndex).Cells("CrCOA").ReadOnly = True
                        .Rows(e.RowIndex).Cells("CrCOA").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = 1 Then 'SOCIE Sub cat
                    If bCellIsChange Then
                        ' Changing the sub clears both accounts and zeroes Amount. All three are
                        ' unlocked only when a sub value is present; otherwise they are locked and
                        ' shown Beige.
                        .Rows(e.RowIndex).Cells("DrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("DrCOA").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIESub").Value <> "" Then
                            .Rows(e.RowIndex).Cells("DrCOA").ReadOnly = False
                            .Rows(e.RowIndex).Cells("DrCOA").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("DrCOA").ReadOnly = True
                            .Rows(e.RowIndex).Cells("DrCOA").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("CrCOA").Value = ""
                        .Rows(e.RowIndex).Cells("CrCOA").Tag = ""
                        If .Rows(e.RowIndex).Cells("SOCIESub").Value <> "" Then
                            .Rows(e.RowIndex).Cells("CrCOA").ReadOnly = False
                            .Rows(e.RowIndex).Cells("CrCOA").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("CrCOA").ReadOnly = True
                            .Rows(e.RowIndex).Cells("CrCOA").Style.BackColor = Color.Beige
                        End If

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        If .Rows(e.RowIndex).Cells("SOCIESub").Value <> "" Then
                            .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                            .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White
                        Else
                            .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        End If
                        bCellIsChange = False
                    End If
                End If
                ' Only column 4 is reformatted; the other columns are left as entered.
                If e.ColumnIndex = 4 Then 'Amount
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value), False)
                End If
                'compute Debit - Credit
                pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                ' The net figure comes from gs_Compute_Net, which also receives cboSubCat, rather
                ' than from the plain total used in the prior-year grid.
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)
                ComputeReconcilation()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sends cell exit through the end-edit logic, as for the prior-year grid.
    ''' </summary>
    Private Sub dgvTransferTop_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferTop.CellLeave
        dgvTransferTop_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvTransferTop_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferTop.CellValueChanged
        With dgvTransferTop
            If bIsLoadForm = False Then
                ' Raises the flag that lets CellEndEdit reset dependent cells, ignoring values
                ' written while bIsLoadForm is set.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    bCellIsChange = True
                End If
            End If
        End With
        mblnDirty = clsData.Modified.Dirty
    End Sub

    ''' <summary>
    ''' Recomputes the transfer net and the reconciliation after a row is deleted. Any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub dgvTransferTop_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTransferTop.RowsRemoved
        Try
            If Not bIsLoadForm Then
                mblnDirty = clsData.Modified.Dirty
                pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)
                ComputeReconcilation()
            End If
        Catch ex As Exception
            Exit Try
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Clicking a Posting cell in the bottom grid fills the top grid, but only after the
    ''' batch-process security check passes.
    ''' </summary>
    Private Sub dgvTransferBottomCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferBottom.CellClick
        Try
            With dgvTransferBottom
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex = .Columns("Posting").Index Then
                        If pclsTrxSOCIEEntry.gf_ValidateBatchProcessUserSecurities() = True Then
                            ' bIsLoadForm is held on while the top grid is filled, so
                            ' CellValueChanged does not raise bCellIsChange and the next
                            ' CellEndEdit does not clear the loaded cells.
                            bIsLoadForm = True
                            pclsTrxSOCIEEntry.gs_TransferDataGridCellClick(dgvTransferTop, e.RowIndex, dgvTransferBottom, cboPeriod, cboSubCat)
                            pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                            pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)
                            ComputeReconcilation()
                            bIsLoadForm = False
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Drops load mode after a failure; otherwise user edits would stop raising the change
            ' flag.
            bIsLoadForm = False
            Exit Try
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Starts a new entry: sFinCode is emptied and iDeleteDirty is set to 0. The form is cleared
    ''' and its combos and grids are reinitialised with load mode on, then the details tab is shown.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        iDeleteDirty = 0
        bIsLoadForm = True
        With pclsTrxSOCIEEntry
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)
        End With
        tabInfomation.SelectTab("tabpDetails")

        Call ClearForm()
        bIsLoadForm = False
        cboPeriod.Focus()

        ' Set last, so any Dirty flags raised by the clearing and grid events above are
        ' overwritten and a fresh form counts as unchanged.
        mblnDirty = clsData.Modified.Clean

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With no rows, CurrentRow would have nothing to read.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        ' The current row and the filter text are kept before loading.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text

        sFinCode = CStr(dgvSummary.dgvData.CurrentRow.Cells("Fin_SOCIE_Code").Value)

        ' iDeleteDirty becomes 1 and the details tab opens only when RetrieveFormData succeeds; a
        ' failed load leaves the previous state.
        If RetrieveFormData() = False Then Exit Sub

        iDeleteDirty = 1
        tabInfomation.SelectTab("tabpDetails")

    End Sub

    ''' <summary>
    ''' Refetches the amount of each OCI row that has both a main and a sub value, using the sub's
    ''' Tag and the period, group, entity and main-category combos. Rows missing either value keep
    ''' their current amount.
    ''' </summary>
    Private Sub llblOCITranx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles llblOCITranx.Click
        Try
            With dgvOCITranx
                If .Rows.Count > 0 Then
                    bIsLoadForm = True
                    For i As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("OCIMain").Value) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("OCISub").Value) <> "" Then
                                .Rows(i).Cells("Amount").Value = clsExtended.FormatNumber(pclsTrxSOCIEEntry.gf_OCITranxAmount(.Rows(i).Cells("OCISub").Tag, cboPeriod, cboGroup, cboEntity, cboMainCat), False)
                            End If
                        End If
                    Next
                    ' Load mode ends before totalling, and the total and reconciliation are
                    ' computed once after all rows are refreshed rather than once per row.
                    bIsLoadForm = False
                    pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvOCITranx, "Amount", txtOCITranxTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtOCITranxTotal, txtTotalOCITranx)
                    ComputeReconcilation()
                End If
            End With
        Catch ex As Exception
            bIsLoadForm = False
            Exit Try
        End Try
    End Sub
End Class
