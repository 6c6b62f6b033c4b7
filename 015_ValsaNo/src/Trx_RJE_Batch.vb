' Edits and processes one batch on a Windows form: the user picks a batch in cboBatch, its rows
' load into dgvDetails, and toolbar buttons save, delete or process it through pclsTrxRJEBatch.
' Change tracking runs through mblnDirty: edit handlers set it to Modified.Yes, and a successful
' save, a delete, or a load left unchanged sets it back to No. The batch switch and close handlers
' read it to decide whether to ask about saving. sBatchName remembers the batch on screen, so
' re-validating the same text does nothing and a cancelled switch can restore it. Save and Close,
' Save and New, and a Yes answer when switching batch all call gf_ValidateUserSecurities, then
' gf_Validate, then gf_SaveRecord, and go on only while each returns True.
Imports FMergeBusiness.clsCommonUseCode
Public Class Trx_RJE_Batch
    ''' <summary>
    ''' Holds a clsData.Modified value rather than a Boolean; it is compared with Modified.No and
    ''' Modified.Yes everywhere, never with True or False.
    ''' </summary>
    Dim mblnDirty = FMergeBusiness.clsData.Modified.No
    Dim pclsTrxRJEBatch As New clsTrxRJEBatch
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' Only Load assigns this field; cboBatch_Validated declares a local of the same name, which
    ''' hides it there.
    ''' </summary>
    Dim blnDirty As Boolean
    ''' <summary>
    ''' Name of the batch last accepted by cboBatch_Validated; an empty string means no batch has
    ''' been loaded since the form was cleared, and it is reset to empty after a delete or Save and
    ''' New.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' A single provider shared by every gf_Validate call, so any text or checkbox edit can clear
    ''' all flagged errors at once.
    ''' </summary>
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Answer from gf_NavigateRecord; only Yes, No and Cancel are acted on in cboBatch_Validated.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    ''' <summary>
    ''' Order matters: gf_IntializeForm fills the controls before clearForm sets their defaults.
    ''' clearForm changes text and checkboxes whose handlers set mblnDirty to Yes, so mblnDirty is
    ''' reset to No only after clearForm runs.
    ''' </summary>
    Private Sub Trx_RJE_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        pclsTrxRJEBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup, cboEntity, cboGrpAllocateSegment, cboEntityAllocateSegment)
        dgvDetails.Enabled = True
        blnDirty = True
        clearForm()
        mblnDirty = FMergeBusiness.clsData.Modified.No

        ' Without view rights for "RJETranx" the form closes here, so the opening-year check below
        ' does not run.
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("RJETranx", FMergeBusiness.clsData.UserGroupId, False) Then
            Me.Close()
            Exit Sub
        End If

        validateOpeningYear()
    End Sub
    ''' <summary>
    ''' When gf_checkOpeningYear returns True, the form shows the resource message and closes once
    ''' the user presses OK. Any exception is swallowed, so the form then stays open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Try
            Dim blnOpeningYear As Boolean = False
            Dim strError As String = ""
            blnOpeningYear = pclsCommonUseCode.gf_checkOpeningYear
            If blnOpeningYear = True Then
                strError = FMergeBusiness.clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
                Dim result As DialogResult = MessageBox.Show(strError, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                If result = DialogResult.OK Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs after the period lookup grid is bound. ReturnValue decides which code columns to hide
    ''' and which column to relabel and widen. Any other ReturnValue leaves the grid as bound.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgvLookup As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp

        Select Case cboPeriod.ReturnValue
            Case "FiscalYear"
                dgvLookup.Columns("Fin_Period_Code").Visible = False
                dgvLookup.Columns("Fin_Year_Code").Visible = False
                dgvLookup.Columns("FiscalYear").HeaderText = "Financial Year"
                dgvLookup.Columns("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgvLookup.Columns("Fin_Period_Code").Visible = False
                dgvLookup.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgvLookup.Columns("Fin_Period_Code").Visible = False
                dgvLookup.Columns("RowNo").Visible = False
                dgvLookup.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgvLookup.Columns("FiscalPeriod").Width = 105
        End Select
        dgvLookup = Nothing
    End Sub

    ''' <summary>
    ''' Handles switching batches. Example: batch "A" is loaded and edited (mblnDirty Yes), and the
    ''' user types "B". The text is set back to "A" so that a Yes answer saves A under its own name,
    ''' and then the text becomes "B" again. No loads B without saving. Cancel keeps "A" and loads
    ''' nothing.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub
        Dim blnDirty As Boolean
        Dim blnCancel As Boolean
        Dim strHolder As String = ""
        Dim blnSaveNRetrieve As Boolean
        Try
            If mblnDirty = FMergeBusiness.clsData.Modified.No Then
                blnSaveNRetrieve = True
            Else
                ' With no batch loaded yet, the prompt appears only when gf_RetrieveRecord returns
                ' True for the typed batch. When it returns False, blnSaveNRetrieve stays False
                ' and nothing is loaded below.
                If sBatchName <> "" Then
                    blnDirty = True
                Else
                    If pclsTrxRJEBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, cboGrpAllocateSegment, blnCancel, chkShowAll) = True Then
                        blnDirty = True
                    Else
                        blnDirty = False
                    End If
                End If
                If blnDirty = True Then
                    strHolder = cboBatch.Text
                    cboBatch.Text = sBatchName
                    lngMessage = FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty)
                    If lngMessage = MsgBoxResult.Yes Then 'for users wanted to save - refer E15.1
                        ' If the security check fails, the old batch name is restored. If
                        ' validation or saving fails, the text also stays on the old name and
                        ' blnSaveNRetrieve stays False, so no retrieve follows.
                        If pclsTrxRJEBatch.gf_ValidateUserSecurities(True) = True Then
                            If pclsTrxRJEBatch.gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2, cboGrpAllocateSegment) = True Then
                                If pclsTrxRJEBatch.gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) = True Then
                                    cboBatch.Text = strHolder
                                    blnSaveNRetrieve = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnSaveNRetrieve = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then 'for users dont want to save - refer E15.2
                        cboBatch.Text = strHolder
                        blnSaveNRetrieve = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then 'for users cancel action - refer E15.3
                        cboBatch.Text = sBatchName
                        blnSaveNRetrieve = False
                    End If
                End If
            End If
            ' The first gf_RetrieveRecord call decides whether to go on; on True the grid is reset
            ' and the record is retrieved again with the extra False argument. The value of
            ' blnCancel after these calls decides whether the loaded batch counts as unchanged.
            If blnSaveNRetrieve = True Then
                If pclsTrxRJEBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, cboGrpAllocateSegment, blnCancel, chkShowAll) = True Then
                    dgvDetails.SuspendLayout()
                    dgvDetails.CurrentCell = Nothing
                    ' Clearing chkShowAll raises its CheckedChanged handler only if it was ticked;
                    ' that handler unticks Select in every row and marks the form dirty, and the
                    ' assignments below then overwrite mblnDirty.
                    chkShowAll.Checked = False
                    pclsTrxRJEBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, cboGrpAllocateSegment, blnCancel, chkShowAll, False)
                    If blnCancel = True Then
                        ChkAll.Checked = False
                        mblnDirty = FMergeBusiness.clsData.Modified.No
                    Else
                        mblnDirty = FMergeBusiness.clsData.Modified.Yes
                    End If
                    dgvDetails.ResumeLayout()
                    dgvDetails.Visible = True
                Else
                    ' A False retrieve for a name other than the previous batch is treated as a
                    ' new, unsaved batch, so the form is marked dirty.
                    If cboBatch.Text.Trim <> sBatchName Then
                        mblnDirty = FMergeBusiness.clsData.Modified.Yes
                    End If
                End If
            Else
                If cboBatch.Text.Trim <> "" Then
                    mblnDirty = FMergeBusiness.clsData.Modified.Yes
                End If
            End If
            ' After a Cancel or a failed save, the text was restored, so sBatchName keeps the old
            ' name.
            sBatchName = cboBatch.Text
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Both allocate-segment lookups share this handler; sender tells which one was bound, and each
    ''' hides the same two parameter columns.
    ''' </summary>
    Private Sub cboAllocateSegment_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGrpAllocateSegment.DataCompleteBinding, cboEntityAllocateSegment.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With cbo.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
        End With
    End Sub
    ''' <summary>
    ''' An edit starts only when the grid has a selected cell; otherwise it is cancelled. Errors
    ''' from gf_DatagridLookupColumn are shown in a message box, not rethrown.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If dgvDetails.SelectedCells.Count > 0 Then
                    pclsTrxRJEBatch.gf_DatagridLookupColumn(dgvDetails, e.ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Any value change outside the Progress and Status columns marks the form dirty. Errors, such
    ''' as a missing column, are ignored.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    If (e.ColumnIndex = .Columns("Progress").Index) = False _
                        And (e.ColumnIndex = .Columns("Status").Index) = False Then
                        mblnDirty = FMergeBusiness.clsData.Modified.Yes
                    End If
                Catch ex As Exception
                End Try
            End If
        End With
    End Sub
    ''' <summary>
    ''' When a row's All cell is True, its SetupGrouping cell is locked, shaded beige, and its value
    ''' and Tag are emptied. When All is False, the cell is unlocked and turned white, but its
    ''' existing value is kept.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells.Item(0).ErrorText = ""
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If .Rows(e.RowIndex).Cells("All").Value = True Then
                        .Rows(e.RowIndex).Cells("SetupGrouping").ReadOnly = True
                        .Rows(e.RowIndex).Cells("SetupGrouping").Style.BackColor = Color.Beige
                        .Rows(e.RowIndex).Cells("SetupGrouping").Value = ""
                        .Rows(e.RowIndex).Cells("SetupGrouping").Tag = ""
                    Else
                        .Rows(e.RowIndex).Cells("SetupGrouping").ReadOnly = False
                        .Rows(e.RowIndex).Cells("SetupGrouping").Style.BackColor = Color.White

                    End If
                End If
            End With

        End If
    End Sub
    ''' <summary>
    ''' Only a Yes answer from gf_CloseForm leads to Save and Close; if validation or saving then
    ''' fails, the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens for an empty batch name or when gf_RetrieveDeleteRecord returns 0. Only then
    ''' are the wait cursor and the progress thread started, and the Finally block turns the loading
    ''' indicator off again.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intNoOfRecordAffected As Integer
        If cboBatch.Text = "" Then Exit Sub
        intNoOfRecordAffected = pclsTrxRJEBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
        If intNoOfRecordAffected = 0 Then Exit Sub
        Dim td1 As System.Windows.Forms.ErrorProvider
        td1 = New System.Windows.Forms.ErrorProvider
        Dim myThread As System.Threading.Thread
        myThread = Nothing
        myThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        myThread.Priority = Threading.ThreadPriority.Highest
        myThread.IsBackground = True
        myThread.Start()

        Try
            With pclsTrxRJEBatch
                If .gf_ValidateUserSecurities(False) = True Then
                    ' After the user confirms with Yes, every row's Select flag is cleared and the
                    ' batch is saved through gf_SaveRecord; gf_Validate is not called on this
                    ' path. On success the form is reinitialised and cleared, and the dirty flag
                    ' and sBatchName are reset.
                    If FMergeBusiness.clsData.gf_DeleteTrans(intNoOfRecordAffected) = Windows.Forms.DialogResult.Yes Then
                        For i As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) = True Then
                            .gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup, cboEntity, cboGrpAllocateSegment, cboEntityAllocateSegment)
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
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    ''' <summary>
    ''' Closes the form only when the security check, validation and save all return True; an
    ''' exception goes to gclsError and the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxRJEBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2, cboGrpAllocateSegment) = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) = True Then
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

    ''' <summary>
    ''' The grid is hidden while gf_IntializeForm reloads it. mblnDirty is reset after clearForm,
    ''' because clearForm's changes mark the form dirty.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxRJEBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2, cboGrpAllocateSegment) = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, chkReminder, chkAutoReversal, chkReclassType, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) = True Then
                            clearForm()
                            dgvDetails.Visible = False
                            .gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup, cboEntity, cboGrpAllocateSegment, cboEntityAllocateSegment)
                            dgvDetails.Visible = True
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

    ''' <summary>
    ''' The form is disabled and a progress thread runs while processing. Both Exit Sub statements
    ''' still pass through Finally, which re-enables the form, turns the loading indicator off and
    ''' brings the form to the front.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim myThread As System.Threading.Thread
        myThread = Nothing
        myThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        myThread.Priority = Threading.ThreadPriority.Highest
        myThread.IsBackground = True
        myThread.Start()
        Try
            With pclsTrxRJEBatch
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    ' chkAll_CheckedChanged is also called directly because CheckedChanged does
                    ' not fire if ChkAll was already unchecked. Either way, rows whose Select is
                    ' False are hidden when at least one row is selected, before validation and
                    ' processing.
                    ChkAll.Checked = False
                    chkAll_CheckedChanged(Nothing, Nothing)
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Process", txtAggregateCode2, cboGrpAllocateSegment) = True Then
                        Me.BringToFront()
                        .gf_ProcessData(Me)
                        Me.BringToFront()
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            Exit Sub
        Catch exp As Exception
            ' ResetAbort cancels a pending abort on this thread, so the error handling and the
            ' Finally block below can finish.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(exp)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Typing in the aggregate code or either allocate-segment box marks the form dirty and clears
    ''' shown validation errors.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode2.TextChanged, cboGrpAllocateSegment.TextChanged, cboEntityAllocateSegment.TextChanged
        ErrorProvider.Clear()
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    ''' <summary>
    ''' Default values for a new batch. chkAutoReversal ends up ticked, and through
    ''' chkAutoReversalDetail that disables chkReminder and chkReclassType. Setting ChkAll to True
    ''' makes every grid row visible.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        txtAggregateCode2.Text = "System Reclass JE"
        cboGrpAllocateSegment.Text = ""
        ChkAll.Checked = True
        chkReminder.Checked = False
        chkAutoReversal.Checked = False
        chkReclassType.Checked = False
        chkAutoReversal.Checked = True

    End Sub

    Private Sub chkAutoReversal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoReversal.CheckedChanged
        chkAutoReversalDetail(chkAutoReversal)
    End Sub

    Private Sub chkReclassType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReclassType.CheckedChanged
        chkAutoReversalDetail(chkReclassType)
    End Sub
    ''' <summary>
    ''' Checking chkObj disables chkReminder and the other of the two reversal-type boxes, and
    ''' unchecking enables them again. The other box is chosen by comparing chkObj.Name with
    ''' "chkAutoReversal".
    ''' </summary>
    Private Sub chkAutoReversalDetail(ByRef chkObj As CheckBox)
        If chkObj.Checked = True Then
            chkReminder.Enabled = False
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = False
            Else
                chkAutoReversal.Enabled = False
            End If
        Else
            chkReminder.Enabled = True
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = True
            Else
                chkAutoReversal.Enabled = True
            End If
        End If
        ErrorProvider.Clear()
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    ''' <summary>
    ''' Ticking the reminder disables both auto reversal and reclass type, and unticking enables
    ''' both.
    ''' </summary>
    Private Sub chkReminderSegment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReminder.CheckedChanged
        If chkReminder.Checked = True Then
            chkAutoReversal.Enabled = False
            chkReclassType.Enabled = False
        Else
            chkAutoReversal.Enabled = True
            chkReclassType.Enabled = True
        End If
        ErrorProvider.Clear()
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Copies chkShowAll's state into every row's Select cell and into ChkAll. Example: unticking
    ''' it while ChkAll is ticked clears all Select cells and unticks ChkAll, whose handler then
    ''' finds no selected row and hides nothing.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            ErrorProvider.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' An empty grid exits at once. Ticked shows every row. Unticked hides the rows whose Select is
    ''' False, but only when at least one row is selected, so with nothing selected no row is
    ''' hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            Dim blnShowDataCheck As Boolean
            If ChkAll.Checked = True Then
                For i As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else
                dgvDetails.CurrentCell = Nothing
                For i As Integer = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnShowDataCheck = True
                        Exit For
                    End If
                Next
                If blnShowDataCheck = True Then
                    For j As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(j).Cells("Select").Value = False Then
                            dgvDetails.Rows(j).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
