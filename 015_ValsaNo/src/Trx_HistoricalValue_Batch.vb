''' <summary>
''' A form for choosing a batch in cboBatch, loading its rows into dgvDetails, and then saving,
''' deleting or processing them through pclsTrxHistoricalValueBatch. Two fields hold the shared
''' state. mblnDirty records unsaved edits, and sBatchName records the last batch name handled, so
''' that a change of batch can be detected and undone. On load the controls are initialised and then
''' cleared. A change of batch may ask whether to save before the new rows are retrieved. Each
''' toolbar action checks user securities first, then runs validation, and only then saves, deletes
''' or processes. Grid edits, text edits and the select-all checkbox set the dirty flag, and ChkAll
''' limits the visible rows to the selected ones.
''' </summary>
Public Class Trx_HistoricalValue_Batch
    ''' <summary>
    ''' Holds Modified.Yes or Modified.No and is compared with those values throughout. Load,
    ''' save-and-new and delete reset it to No, and edits to the grid, the text box and chkShowAll
    ''' set it to Yes.
    ''' </summary>
    Public mblnDirty As Object = FMergeBusiness.clsData.Modified.No
    Private pclsTrxHistoricalValueBatch As New clsTrxHistoricalValueBatch
    Private blnDirty As Boolean
    ''' <summary>
    ''' An empty value means no batch is loaded yet. After delete and save-and-new it is reset to
    ''' empty, so the next batch chosen loads without a save prompt.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' The same provider is passed to gf_Validate on every save and process, and it is cleared
    ''' whenever the batch text changes.
    ''' </summary>
    Dim ErrorProvider As New Windows.Forms.ErrorProvider 'Initiating error provider
    Dim lngMessage As MsgBoxResult

#Region "Form Event"

    Private Sub Trx_HistoricalValue_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False
        ' Sets up the grid, period lookup, label, batch and entity controls before any batch is
        ' chosen.
        pclsTrxHistoricalValueBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboEntity)
        dgvDetails.Enabled = True
        blnDirty = True
        ' clearForm changes txtAggregateCode2, and that fires textbox_TextChanged, which sets the
        ' flag to Yes. For this reason the flag is set back to No on the next line.
        clearForm()
        mblnDirty = FMergeBusiness.clsData.Modified.No
        ' Closes the form at once when the user's group may not view the "ReinstateHistVal" form.
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("ReinstateHistVal", FMergeBusiness.clsData.UserGroupId) = False Then
            Me.Close()
        End If

    End Sub
#End Region

#Region "Control Event"
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        ' Adjusts the lookup grid to whichever period column cboPeriod returns: code columns are
        ' hidden and the visible column is relabelled (and widened for year and period).
        With cboPeriod.frmLookUpDGV.dgvLookUp
            Select Case cboPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105

                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub

    Private Sub cboBatch_Validated(sender As Object, e As System.EventArgs) Handles cboBatch.Validated
        Dim blnPrompt As Boolean
        Dim lblnProceedLoad As Boolean
        Dim blnRecExist As Boolean
        Dim strConString As String

        ' When the grid has exactly 8 columns, the whole batch change is skipped.
        If dgvDetails.Columns.Count = 8 Then Exit Sub
        If cboBatch.Text = "" Then Exit Sub
        ' Keeps repeated focus loss on an unchanged batch name from prompting or reloading again.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            strConString = ""
            With pclsTrxHistoricalValueBatch
                If mblnDirty = FMergeBusiness.clsData.Modified.No Then
                    lblnProceedLoad = True
                Else
                    ' With a batch already loaded and unsaved edits, the user is always asked.
                    ' With no batch loaded yet, the user is asked only when gf_RetrieveRecord
                    ' finds something for the typed name.
                    If sBatchName <> "" Then
                        blnPrompt = True
                    Else
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, blnRecExist, chkShowAll, True) Then
                            blnPrompt = True
                        Else
                            blnPrompt = False
                        End If
                    End If
                    If blnPrompt Then
                        ' Keeps the newly typed name in strConString and puts the previous batch
                        ' back in the combo. The validation and save below then read the batch
                        ' being left, not the one being entered.
                        strConString = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty)
                        If lngMessage = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                            ' On Yes, the switch happens only if securities, validation and save
                            ' all succeed. If validation or save fails, the combo stays on the old
                            ' batch and lblnProceedLoad stays False.
                            If .gf_ValidateUserSecurities(True) Then
                                If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2) Then
                                    If .gf_SaveRecordDefault(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.txtAggregateCode2, False, Me.Name) Then
                                        cboBatch.Text = strConString
                                        lblnProceedLoad = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                lblnProceedLoad = False
                            End If

                        ElseIf lngMessage = Microsoft.VisualBasic.MsgBoxResult.No Then
                            cboBatch.Text = strConString
                            lblnProceedLoad = True
                        ElseIf lngMessage = Microsoft.VisualBasic.MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            lblnProceedLoad = False
                        End If
                    End If
                End If

                If lblnProceedLoad Then
                    ' Retrieval runs twice: first with True as the last argument, then, if that
                    ' succeeds, with False. Between the two calls the current cell is cleared and
                    ' chkShowAll is unchecked. If chkShowAll was checked, unchecking it runs its
                    ' handler, which deselects every row.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, blnRecExist, chkShowAll, True) Then
                        Me.dgvDetails.SuspendLayout()
                        Me.dgvDetails.CurrentCell = Nothing
                        chkShowAll.Checked = False
                        .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, blnRecExist, chkShowAll, False)
                        ' An existing batch loads clean. A name with no stored records is flagged
                        ' as modified, so it counts as unsaved work.
                        If blnRecExist Then
                            ChkAll.Checked = False
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                        Else
                            mblnDirty = FMergeBusiness.clsData.Modified.Yes
                        End If
                        Me.dgvDetails.ResumeLayout()
                        Me.dgvDetails.Visible = True
                    Else
                        If cboBatch.Text.Trim() <> sBatchName Then mblnDirty = FMergeBusiness.clsData.Modified.Yes
                    End If
                Else
                    ' For example, after Cancel the combo holds the old non-empty batch name, so
                    ' the flag is set to Yes and the pending edits still count.
                    If Not cboBatch.Text.Trim() = "" Then mblnDirty = FMergeBusiness.clsData.Modified.Yes
                End If
                ' Stores the final combo text, which after Cancel or a failed save is the old
                ' name. The next Validated with that text then returns early.
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ErrorProvider.Clear()
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With Me.dgvDetails
                ' An edit can start only when some cell is selected. The lookup setup uses the
                ' column of the first selected cell and the row being edited.
                If .SelectedCells.Count > 0 Then
                    pclsTrxHistoricalValueBatch.gf_DatagridLookupColumn(Me.dgvDetails, .SelectedCells(0).ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                ' If the Progress or Status column is missing, reading its Index fails. The empty
                ' Catch then leaves the flag unchanged.
                Try
                    '-- Skipped checking on columns that have changed due to process
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = FMergeBusiness.clsData.Modified.Yes
                    End If
                Catch ex As Exception
                End Try
            End If
        End With
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            Me.dgvDetails.SelectedCells(0).ErrorText = ""
            With Me.dgvDetails
                If Me.dgvDetails.SelectedCells.Count > 0 Then
                    ' A row whose All cell is True has GroupingPlan locked, shaded beige and
                    ' emptied, including its Tag. Otherwise GroupingPlan becomes editable again on
                    ' a white background.
                    If .Rows(e.RowIndex).Cells("All").Value = True Then
                        .Rows(e.RowIndex).Cells("GroupingPlan").ReadOnly = True
                        .Rows(e.RowIndex).Cells("GroupingPlan").Style.BackColor = Color.Beige
                        .Rows(e.RowIndex).Cells("GroupingPlan").Value = ""
                        .Rows(e.RowIndex).Cells("GroupingPlan").Tag = ""
                    Else
                        .Rows(e.RowIndex).Cells("GroupingPlan").ReadOnly = False
                        .Rows(e.RowIndex).Cells("GroupingPlan").Style.BackColor = Color.White
                    End If
                End If
            End With
        End If
    End Sub
#End Region

#Region "Tool Event"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' When gf_CloseForm answers Yes, the full save-and-close path runs. Any other answer is
        ' left to gf_CloseForm.
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngNoRecordDeleted As Integer
        Dim bg As System.Threading.Thread
        Dim i As Integer

        If cboBatch.Text = "" Then Exit Sub

        With pclsTrxHistoricalValueBatch
            ' The count returned here is shown in the delete confirmation, and a count of zero
            ' ends the delete before the progress thread starts.
            lngNoRecordDeleted = .gf_RetrieveDeleteRecord(cboBatch.Text)
        End With
        If lngNoRecordDeleted = 0 Then
            Exit Sub
        End If

        Dim ErrorProvider As New Windows.Forms.ErrorProvider
        bg = Nothing
        ' BackgroundProcessBar runs on a high-priority background thread during the delete. The
        ' Finally block turns off SplashFrom.LoadingCircle1 whatever the outcome.
        bg = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor

        bg.Priority = System.Threading.ThreadPriority.Highest
        bg.IsBackground = True
        bg.Start()

        Try
            With pclsTrxHistoricalValueBatch

                If .gf_ValidateUserSecurities(False) Then
                    If FMergeBusiness.clsData.gf_DeleteTrans(lngNoRecordDeleted) = Windows.Forms.DialogResult.Yes Then
                        ' Every row's Select is cleared before the save, which is called with True
                        ' as its fifth argument. On success the form is re-initialised and
                        ' cleared, and the dirty flag and sBatchName are reset after clearForm has
                        ' set the flag.
                        For i = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecordDefault(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.txtAggregateCode2, True, Me.Name) Then
                            .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod, Me.lblPeriod, Me.cboBatch, Me.cboEntity)
                            clearForm()
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxHistoricalValueBatch
                ' Each step must return True before the next one runs. Any failure leaves the form
                ' open, and exceptions go to gf_ErrorHandler.
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2) Then
                        If .gf_SaveRecordDefault(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.txtAggregateCode2, False, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxHistoricalValueBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2) Then
                        ' The grid is hidden while it is re-initialised. The flag is reset after
                        ' clearForm, because clearForm's text change sets it to Yes.
                        If .gf_SaveRecordDefault(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.txtAggregateCode2, False, Me.Name) Then
                            clearForm()
                            Me.dgvDetails.Visible = False
                            .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod, Me.lblPeriod, Me.cboBatch, Me.cboEntity)
                            Me.dgvDetails.Visible = True
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                            sBatchName = ""
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form stays disabled for the whole process. Both the Try path and the Finally block
        ' re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim bg As System.Threading.Thread

        bg = Nothing
        bg = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        bg.Priority = System.Threading.ThreadPriority.Highest
        bg.IsBackground = True
        bg.Start()

        Try
            With pclsTrxHistoricalValueBatch
                If .gf_ValidateBatchProcessUserSecurities Then
                    ' The handler is called explicitly because setting Checked to a value it
                    ' already has raises no event. The grid is therefore always narrowed to the
                    ' selected rows before validation and processing.
                    ChkAll.Checked = False
                    chkAll_CheckedChanged(Nothing, Nothing)
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Process", txtAggregateCode2) Then
                        Me.BringToFront()

                        ' Processing gets the form, entity, grid, batch, period and description,
                        ' and dgResult as the target for results.
                        .gf_ProcessData(Me, Me.cboEntity, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.txtAggregateCode2, Me.dgResult)

                        Me.BringToFront()
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort was requested for this thread, ResetAbort cancels it so the cleanup
            ' lines below can still run.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Programmatic changes, such as the default text set by clearForm, also mark the form
    ''' modified.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode2.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
#End Region

#Region "Sub Routine"
    Private Sub clearForm()
        ' Setting the combo text fires cboBatch_TextChanged, which clears the error provider.
        ' Checking ChkAll makes every grid row visible through its handler.
        Me.cboBatch.Text = ""
        Me.txtAggregateCode2.Text = "Reinstatement of Hist Rate"
        Me.ChkAll.Checked = True
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim l_index As Integer
        Try
            For l_index = 0 To Me.dgvDetails.Rows.Count - 1
                ' Copies the checkbox state into every row's Select cell, then mirrors it into
                ' ChkAll, whose handler shows all rows or filters them. Errors are ignored.
                Me.dgvDetails.Rows(l_index).Cells("Select").Value = Me.chkShowAll.Checked
            Next l_index
            If Me.chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            Me.mblnDirty = FMergeBusiness.clsData.Modified.Yes
        Catch : End Try
    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim l_index As Integer
        Dim l_blnAllHidden As Boolean

        Try

            ' An empty grid leaves visibility unchanged.
            If Me.dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If
            ' The current cell is cleared before any row is hidden, because DataGridView cannot
            ' make the row holding the current cell invisible.
            If Me.ChkAll.Checked = True Then
                '-- Show All
                For l_index = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(l_index).Visible = True
                Next l_index
            Else
                '-- Show only Selected 
                '-- De-Select current cell
                Me.dgvDetails.CurrentCell = Nothing
                '-- Check if any Select = True
                For l_index = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(l_index).Cells("Select").Value = True Then
                        ' The flag actually means "at least one row is selected". For example,
                        ' with Select values True, False, False, rows 2 and 3 are hidden. With all
                        ' False, every row stays visible.
                        l_blnAllHidden = True
                        Exit For
                    End If
                Next
                If l_blnAllHidden = True Then
                    For l_index = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(l_index).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(l_index).Visible = False
                        End If
                    Next l_index
                End If
            End If
        Catch : End Try
    End Sub
#End Region

End Class
