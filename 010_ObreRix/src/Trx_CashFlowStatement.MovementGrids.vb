' Handles the editing events of the movement grids on a cash flow statement form (cash flow
' movement, transfer in/out, non-cash income and MI acquisition/disposal), plus the summary grid's
' add and double-click actions. The editable grids share one pattern: CellBeginEdit prepares the
' lookup column and records the starting amount in numPrevious, and CellValueChanged raises the
' shared bCellIsChange flag when a real change is seen. CellEndEdit, also run from CellLeave, acts
' only while that flag is set, and RowsRemoved recomputes in the same way. Each recompute rebuilds
' the grid total, derives that grid's reconciliation textbox and then calls ComputeReconcilation.
' bIsLoadForm silences this recompute work while the form is being filled, and mblnDirty records
' unsaved changes.
Imports FMergeBusiness.clsCashFlowStatement
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeWizard
Imports System.Threading
Partial Public Class Trx_CashFlowStatement
    Inherits bsForm

    ''' <summary>
    ''' Judges the change by SelectedCells(0), not by e, so the column tested is the selected
    ''' cell's. Columns 0 and 1 hold the account text and column 2 holds the amount.
    ''' </summary>
    Private Sub dgvCashFlowMovement_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCashFlowMovement.CellValueChanged

        With dgvCashFlowMovement

            ' While the form is loading, values are written by code, so no change is flagged.
            If Not bIsLoadForm Then
                'Boolean Variable change upon change of new row.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    ' With late-bound comparison, a Nothing value equals "", so clearing an
                    ' account cell does not raise the flag.
                    If .SelectedCells(0).Value <> "" Then
                        bCellIsChange = True
                    End If
                End If
                '-Compare old value with new value if the amount is change.
                If .SelectedCells(0).ColumnIndex = 2 Then
                    ' numPrevious holds the amount recorded when the edit began. For example, if
                    ' it is 100, typing 100 again leaves the flag alone, but typing 150 sets it.
                    If IsDBNumberNull(.SelectedCells(0).Value) <> numPrevious Then
                        bCellIsChange = True
                    End If
                End If

            End If
        End With
        ' Runs outside the bIsLoadForm check, so loading also marks the form dirty;
        ' dgvSummary_labelAdd resets mblnDirty to No after its load finishes.
        mblnDirty = Modified.Yes
    End Sub

    Private Sub dgvCashFlowMovement_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvCashFlowMovement.RowsRemoved

        Try
            ' The order matters: the grid total is computed first, the reconciliation textbox is
            ' derived from that total, and ComputeReconcilation then reads both.
            If bIsLoadForm = False Then
                mblnDirty = Modified.Yes

                pclsCashFlowStatement.gf_TotalDebitCredit(dgvCashFlowMovement, txtCashFlowTotal)
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtCashFlowTotal, txtReconciliationMovement)
                pf_RetreiveDataImpactOnForex()
                ComputeReconcilation()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dgvTransferInOut_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTransferInOut.CellBeginEdit

        ' Later handlers index SelectedCells(0), so the edit is cancelled when nothing is selected
        ' rather than left to fail there.
        If dgvTransferInOut.SelectedCells.Count > 0 Then
            ' Prepares the lookup for whichever column the selected cell is in before the user
            ' types.
            pclsCashFlowStatement.gf_TrasferDatagridLookupColumn(dgvTransferInOut, dgvTransferInOut.SelectedCells(0).ColumnIndex)
            If e.ColumnIndex = 2 Then
                ' Only the amount column needs a starting value, and CellValueChanged compares
                ' against it to detect a real change.
                numPrevious = IsDBNumberNull(dgvTransferInOut.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            End If

        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Does the recompute work only when CellValueChanged has flagged a change, so a cell that was
    ''' entered and left untouched triggers nothing.
    ''' </summary>
    Private Sub dgvTransferInOut_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferInOut.CellEndEdit

        With dgvTransferInOut
            If .SelectedCells.Count > 0 Then
                ' Any error text shown on the selected cell is cleared, even when nothing changed.
                .SelectedCells(0).ErrorText = ""
                If bCellIsChange = True Then

                    pclsCashFlowStatement.gf_GetChartOfAccDesc(dgvTransferInOut, .SelectedCells(0).ColumnIndex)


                    ' False is passed as the number of decimal digits and converts to 0, so the
                    ' amount is rounded to a whole number; under comma grouping, 1234.56 becomes
                    ' 1,235. The write raises CellValueChanged again.
                    .CurrentRow.Cells(2).Value = FormatNumber(.CurrentRow.Cells(2).Value, False)

                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvTransferInOut, txtTransferTotal)


                    'Codes below is to compute the value for the 
                    'reconciliation vs number objects
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtReconciliationTrf)
                    ComputeReconcilation()


                    ' The flag is cleared only after the writes above, so the CellValueChanged
                    ' raised by formatting cannot leave it set. A second call from CellLeave then
                    ' only clears error text.
                    bCellIsChange = False
                End If

            End If
        End With
    End Sub

    Private Sub dgvTransferInOut_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferInOut.CellLeave
        ' CellLeave reuses the end-edit logic so totals also update when focus moves away. The
        ' bCellIsChange check keeps the work from running twice.
        dgvTransferInOut_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvTransferInOut_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferInOut.CellValueChanged
        With dgvTransferInOut
            If Not bIsLoadForm Then
                'Boolean Variable change upon change of new row.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    If .SelectedCells(0).Value <> "" Then
                        bCellIsChange = True
                    End If
                End If
                '-Compare old value with new value if the amount is change.
                If .SelectedCells(0).ColumnIndex = 2 Then
                    If IsDBNumberNull(.SelectedCells(0).Value) <> numPrevious Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
        mblnDirty = Modified.Yes
    End Sub

    ''' <summary>
    ''' Unlike the non-cash income grid, this grid's recompute does not call
    ''' pf_RetreiveDataImpactOnForex.
    ''' </summary>
    Private Sub dgvTransferInOut_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTransferInOut.RowsRemoved

        Try
            If bIsLoadForm = False Then
                mblnDirty = Modified.Yes

                pclsCashFlowStatement.gf_TotalDebitCredit(dgvTransferInOut, txtTransferTotal)
                'Codes below is to compute the value for the 
                'reconciliation vs number objects
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtReconciliationTrf)

                ComputeReconcilation()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dgvNonCashIncome_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvNonCashIncome.CellBeginEdit

        If dgvNonCashIncome.SelectedCells.Count > 0 Then
            ' Uses the income/expenditure lookup setup in place of the transfer lookup.
            pclsCashFlowStatement.gf_IncomeExpenditureDatagridLookupColumn(dgvNonCashIncome, dgvNonCashIncome.SelectedCells(0).ColumnIndex)
            If e.ColumnIndex = 2 Then
                numPrevious = IsDBNumberNull(dgvNonCashIncome.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            End If

        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the transfer grid, but pf_RetreiveDataImpactOnForex also runs before
    ''' ComputeReconcilation, so forex figures are refreshed before the final reconciliation.
    ''' </summary>
    Private Sub dgvNonCashIncome_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellEndEdit

        With dgvNonCashIncome
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If bCellIsChange = True Then

                    pclsCashFlowStatement.gf_GetChartOfAccDesc(dgvNonCashIncome, .SelectedCells(0).ColumnIndex)

                    .CurrentRow.Cells(2).Value = FormatNumber(.CurrentRow.Cells(2).Value, False)

                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvNonCashIncome, txtIncomeTotal)
                    'Codes below is to compute the value for the 
                    'reconciliation vs number objects
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtIncomeTotal, txtReconciliationNonCash)
                    pf_RetreiveDataImpactOnForex()
                    ComputeReconcilation()

                    bCellIsChange = False
                End If

            End If
        End With

    End Sub

    Private Sub dgvNonCashIncome_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellLeave
        dgvNonCashIncome_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvNonCashIncome_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellValueChanged
        With dgvNonCashIncome
            If Not bIsLoadForm Then
                'Boolean Variable change upon change of new row.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    If .SelectedCells(0).Value <> "" Then
                        bCellIsChange = True
                    End If
                End If
                '-Compare old value with new value if the amount is change.
                If .SelectedCells(0).ColumnIndex = 2 Then
                    If IsDBNumberNull(.SelectedCells(0).Value) <> numPrevious Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
        mblnDirty = Modified.Yes
    End Sub

    Private Sub dgvNonCashIncome_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvNonCashIncome.RowsRemoved

        Try
            If bIsLoadForm = False Then
                mblnDirty = Modified.Yes

                pclsCashFlowStatement.gf_TotalDebitCredit(dgvNonCashIncome, txtIncomeTotal)
                'Codes below is to compute the value for the 
                'reconciliation vs number objects
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtIncomeTotal, txtReconciliationNonCash)
                pf_RetreiveDataImpactOnForex()
                ComputeReconcilation()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Column 3 works as a fetch button: clicking it fills the row's amount from stored figures and
    ''' then recomputes everything.
    ''' </summary>
    Private Sub dgvNonCashIncome_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellClick
        With dgvNonCashIncome
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = 3 Then
                    ' Parsed as (Value Is Nothing) = False. The amount is fetched only when an
                    ' account is present, but the totals are recomputed either way.
                    If .CurrentRow.Cells(0).Value Is Nothing = False Then
                        ' The account is passed by its cell Tag, not its displayed Value, together
                        ' with the period, group and entity chosen in the combos.
                        .CurrentRow.Cells(2).Value = FormatNumber(pclsCashFlowStatement.gf_NonCashIncomeExpenditureAmount(.CurrentRow.Cells(0).Tag, cboPeriod, cboGroup, cboEntity), False)
                    End If
                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvNonCashIncome, txtIncomeTotal)
                    'Codes below is to compute the value for the 
                    'reconciliation vs number objects
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtIncomeTotal, txtReconciliationNonCash)
                    pf_RetreiveDataImpactOnForex()
                    ComputeReconcilation()
                End If
            End If
        End With
    End Sub

    Private Sub dgvMIAcqDisp_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMIAcqDisp.CellBeginEdit
        With dgvMIAcqDisp
            If .SelectedCells.Count > 0 Then

                ' This lookup also depends on the selected main category in cboMainCat.
                pclsCashFlowStatement.gf_MIAcqDispDatagridLookupColumn(dgvMIAcqDisp, cboMainCat, .SelectedCells(0).ColumnIndex, False)
                If e.ColumnIndex = 2 Then
                    numPrevious = IsDBNumberNull(dgvMIAcqDisp.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                End If
            Else
                e.Cancel = True
            End If
        End With
    End Sub

    Private Sub dgvMIAcqDisp_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellEndEdit

        With dgvMIAcqDisp
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If bCellIsChange = True Then

                    ' Descriptions come from the MI acquisition/disposal lookup here, not from the
                    ' chart of accounts.
                    pclsCashFlowStatement.gf_GetMiAcqDispDesc(dgvMIAcqDisp, .SelectedCells(0).ColumnIndex)

                    .CurrentRow.Cells(2).Value = FormatNumber(.CurrentRow.Cells(2).Value, False)

                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvMIAcqDisp, txtMIAcqDispTotal)
                    'Codes below is to compute the value for the 
                    'reconciliation vs number objects
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtMIAcqDispTotal, txtReconciliationMIAcqDisp)
                    ComputeReconcilation()

                    bCellIsChange = False
                End If

            End If
        End With
    End Sub

    Private Sub dgvMIAcqDisp_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellLeave
        dgvMIAcqDisp_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvMIAcqDisp_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellValueChanged
        With dgvMIAcqDisp
            If Not bIsLoadForm Then
                'Boolean Variable change upon change of new row.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    If .SelectedCells(0).Value <> "" Then
                        bCellIsChange = True
                    End If
                End If
                '-Compare old value with new value if the amount is change.
                If .SelectedCells(0).ColumnIndex = 2 Then
                    If IsDBNumberNull(.SelectedCells(0).Value) <> numPrevious Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
        mblnDirty = Modified.Yes
    End Sub

    Private Sub dgvMIAcqDisp_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvMIAcqDisp.RowsRemoved

        Try
            If bIsLoadForm = False Then
                mblnDirty = Modified.Yes

                pclsCashFlowStatement.gf_TotalDebitCredit(dgvMIAcqDisp, txtMIAcqDispTotal)
                'Codes below is to compute the value for the 
                'reconciliation vs number objects
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtMIAcqDispTotal, txtReconciliationMIAcqDisp)

                ComputeReconcilation()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same fetch-and-recompute as the non-cash grid, but cboSubCat is also passed. A
    ''' progress display is shown while the work runs on the UI thread.
    ''' </summary>
    Private Sub dgvMIAcqDisp_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellClick
        Dim BckProcess As System.Threading.Thread
        Try
            With dgvMIAcqDisp
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex = 3 Then
                        mdiMain.Cursor = Cursors.WaitCursor
                        'START THE BACKGROUND PROCESS
                        BckProcess = Nothing
                        ' BackgroundProcessBar runs on a separate thread. IsBackground means the
                        ' thread will not keep the process alive once the form closes.
                        BckProcess = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        BckProcess.Priority = ThreadPriority.Highest
                        BckProcess.IsBackground = True
                        BckProcess.Start()
                        If .CurrentRow.Cells(0).Value Is Nothing = False Then
                            .CurrentRow.Cells(2).Value = FormatNumber(pclsCashFlowStatement.gf_MIAcqDispAmount(.CurrentRow.Cells(0).Tag, cboPeriod, cboGroup, cboEntity, cboSubCat), False)
                        End If
                        pclsCashFlowStatement.gf_TotalDebitCredit(dgvMIAcqDisp, txtMIAcqDispTotal)
                        'Codes below is to compute the value for the 
                        'reconciliation vs number objects
                        pclsCashFlowStatement.gf_ComputeReconciliationObj(txtMIAcqDispTotal, txtReconciliationMIAcqDisp)
                        ComputeReconcilation()

                        mdiMain.Cursor = Cursors.Default
                        ' DoEvents lets the UI thread handle pending messages so the cursor change
                        ' takes effect before the loading circle is stopped.
                        Windows.Forms.Application.DoEvents()


                        ' Stops the loading circle after the recompute, so it stays active for the
                        ' length of the fetch.
                        SplashFrom.LoadingCircle1.Active = False
                        Windows.Forms.Application.DoEvents()

                    End If
                End If
            End With
        Catch ex As Exception
            ' On failure, the cursor and loading circle are restored first, so the form is not
            ' left looking busy, and the error is then passed to gclsError.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new record: the key is cleared, DeleteDirty is set to 0, and the grids
    ''' and combos are re-initialised.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click

        sFinCode = ""
        DeleteDirty = 0

        ' Holding bIsLoadForm True while the form is cleared and re-initialised keeps the
        ' value-change and row-removal handlers from recomputing on partial data.
        bIsLoadForm = True


        With pclsCashFlowStatement
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, dgvTransferInOut, _
            dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
        End With
        tabInfomation.SelectTab("tabpDetails")
        Call ClearForm()

        bIsLoadForm = False

        cboPeriod.Focus()
        ' Set last because CellValueChanged marks the form dirty even during loading; the fresh
        ' form starts out clean.
        mblnDirty = Modified.No

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' With an empty summary grid, CurrentRow would be Nothing, so the handler stops first.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        ' The row index and the filter text are remembered along with the record's key.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text

        ' Cells 0 and 1 give the fin code and period that RetrieveFormData uses to load the
        ' record.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        sPeriod = dgvSummary.dgvData.CurrentRow.Cells(1).Value

        RetrieveFormData()

        ' Set to 1 for a record loaded from the summary, while dgvSummary_labelAdd sets it to 0
        ' for a new one.
        DeleteDirty = 1

        tabInfomation.SelectTab("tabpDetails")


    End Sub


End Class
