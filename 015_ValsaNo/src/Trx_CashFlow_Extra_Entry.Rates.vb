' Applies currency rates to the cash-flow entry grids on this form. The Rate button checks
' batch-process security and entity/period input, then loads closing and average rates into the
' add-rate number boxes. It disables the form while a background thread runs BackgroundProcessBar,
' and refreshes the movement grid and the transfer-in/out grid. Each refresh writes the closing
' rate to EquityRate and the average rate to Rate on rows not flagged manual, then recomputes
' LocalAmount and the grid total.
Imports DrateTix
Imports RalviRel
Imports FMergeBusiness.clsExtended

Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Handles the Rate button by validating, loading rates and refreshing both grids while the
    ''' form is disabled.
    ''' </summary>
    Private Sub btnRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRate.Click

        ' Failing the security check or the entity/period validation leaves before any rate is
        ' loaded or any grid is touched.
        If pclsTrxCashFlowExtraEntry.gf_ValidateBatchProcessUserSecurities = True Then
            If pclsTrxCashFlowExtraEntry.gf_Validate(ErrorProvider, cboEntity, cboPeriod) = False Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        ' These two calls must come before the grid refresh, because the refresh reads
        ' numAddCloRate.Text and numAddAvrRate.Text.
        Call gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
        Call gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
        Dim Thread As System.Threading.Thread
        ' The form is disabled for the whole refresh so the grids cannot be edited while rows are
        ' rewritten.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Thread = Nothing
        ' The thread is marked background, so it cannot keep the process alive once the form
        ' closes.
        Thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Thread.Priority = System.Threading.ThreadPriority.Highest
        Thread.IsBackground = True
        Thread.Start()
        Try
            Call ps_RefreshCFMovDGVRateDetail(dgvCFMovEntity, txtCFMvEntityTotal)
            Call ps_RefreshCFTrfDGVRateDetail(dgvTrfInOutEntity, txtCFTrfEntityTotal)
            ' The one-second pause happens after both grids are refreshed and before the form is
            ' enabled again.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' A pending abort request on this thread is cleared so that the error can be reported
            ' normally.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
            ' The Finally block still runs after this Exit Sub, so the cursor and loading circle
            ' are reset on the error path too.
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
            Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Updates the cash-flow movement grid, where a row counts as complete only when CDSubCat,
    ''' Header and TransDesc all carry tags.
    ''' </summary>
    Private Sub ps_RefreshCFMovDGVRateDetail(ByRef objDataGrid As FMerge_DataGridViewEntry, ByRef txtTotal As DrateTix.FMerge_NumberBox)
        If objDataGrid.Rows.Count > 0 Then
            Dim intRow As Integer
            For intRow = 0 To objDataGrid.Rows.Count - 1
                ' With ManualEquityRate set, the user's equity rate is kept. Otherwise a complete
                ' row takes the closing rate.
                If CBool(objDataGrid.Rows.Item(intRow).Cells("ManualEquityRate").Value) = False Then
                    If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("CDSubCat").Tag) <> "" And _
                         IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("Header").Tag) <> "" And _
                         IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("TransDesc").Tag) <> "" Then
                        objDataGrid.Rows.Item(intRow).Cells("EquityRate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(numAddCloRate.Text))
                    End If
                End If

                ' With ManualRate set, the row's rate, local amount and visibility are all left as
                ' they are.
                If CBool(objDataGrid.Rows.Item(intRow).Cells("ManualRate").Value) = False Then
                    If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("CDSubCat").Tag) <> "" And _
                        IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("Header").Tag) <> "" And _
                        IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("TransDesc").Tag) <> "" Then

                        objDataGrid.Rows.Item(intRow).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                    End If

                    ' LocalAmount is Amount times the Rate cell, which is the new average rate for
                    ' complete rows and the existing value otherwise. For example, 1000 at 3.5
                    ' gives 3500.
                    objDataGrid.Rows.Item(intRow).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(objDataGrid.Rows(intRow).Cells("Amount").Value) * IsDBNumberNull(objDataGrid.Rows.Item(intRow).Cells("Rate").Value), False)
                    ' Rows are made visible before the zero test, so clearing the hide option
                    ' shows rows that were hidden on an earlier run.
                    objDataGrid.Rows.Item(intRow).Visible = True

                    ' Zero local-amount rows are hidden only when the checkbox is both shown and
                    ' checked, and the row is complete.
                    If chkHideZeroAmt.Visible = True Then
                        If chkHideZeroAmt.Checked = True Then
                            If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("CDSubCat").Tag) <> "" And _
                               IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("Header").Tag) <> "" And _
                               IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("TransDesc").Tag) <> "" Then

                                If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("LocalAmount").Value) = 0 Then
                                    objDataGrid.Rows.Item(intRow).Visible = False
                                End If
                            End If
                        End If
                    End If
                End If

            Next

        End If

        ' The total is recomputed from LocalAmount even when the grid has no rows.
        Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(objDataGrid, "LocalAmount", txtTotal)

    End Sub

    ''' <summary>
    ''' Does the same work for the transfer grid, where a row counts as complete when both DrAccCode
    ''' and CrAccCode carry tags.
    ''' </summary>
    Private Sub ps_RefreshCFTrfDGVRateDetail(ByRef objDataGrid As FMerge_DataGridViewEntry, ByRef txtTotal As DrateTix.FMerge_NumberBox)
        If objDataGrid.Rows.Count > 0 Then
            Dim intRow As Integer
            For intRow = 0 To objDataGrid.Rows.Count - 1
                If CBool(objDataGrid.Rows.Item(intRow).Cells("ManualEquityRate").Value) = False Then
                    ' Only rows with both debit and credit account tags take the closing rate as
                    ' their equity rate.
                    If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("DrAccCode").Tag) <> "" And _
                         IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("CrAccCode").Tag) <> "" Then
                        objDataGrid.Rows.Item(intRow).Cells("EquityRate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(numAddCloRate.Text))
                    End If
                End If

                If CBool(objDataGrid.Rows.Item(intRow).Cells("ManualRate").Value) = False Then
                    If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("DrAccCode").Tag) <> "" And _
                        IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("CrAccCode").Tag) <> "" Then

                        objDataGrid.Rows.Item(intRow).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                    End If

                    objDataGrid.Rows.Item(intRow).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(objDataGrid.Rows(intRow).Cells("Amount").Value) * IsDBNumberNull(objDataGrid.Rows.Item(intRow).Cells("Rate").Value), False)
                    objDataGrid.Rows.Item(intRow).Visible = True

                    If chkHideZeroAmt.Visible = True Then
                        If chkHideZeroAmt.Checked = True Then
                            If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("DrAccCode").Tag) <> "" And _
                               IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("CrAccCode").Tag) <> "" Then

                                If IsDBStrNull(objDataGrid.Rows.Item(intRow).Cells("LocalAmount").Value) = 0 Then
                                    objDataGrid.Rows.Item(intRow).Visible = False
                                End If
                            End If
                        End If
                    End If
                End If

            Next

        End If

        ' The transfer total is summed from the LocalAmount values written above.
        Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(objDataGrid, "LocalAmount", txtTotal)

    End Sub
End Class
