' Lets a user assemble a named batch of entity rows in a grid, then save, delete, copy or process
' it for a chosen period, or for every period of the current fiscal year up to that period.
' Toolbar and control events pass the form's controls to one shared clsBatchKeyFinancialData
' object, which does the work: form and grid setup, validation, retrieval, saving and per-entity
' processing. The form itself tracks only the accepted batch name, copy mode and the dirty flag,
' and cboBatch_Validated uses these to decide whether to prompt, save, reload or reject a batch
' name. Processing gives each selected row its own transaction, committed or rolled back on its
' own, and reports the result in the row's Status and Progress cells.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection

Public Class W_BatchKeyFinancialData

    ''' <summary>
    ''' Single business object shared by every handler; its pgTransactionYearType picks Year,
    ''' Quarter or per-period behaviour in Load, the period lookup layout and gf_MultiplePeriod.
    ''' </summary>
    Dim pclsBatchKeyFinancialData As New clsBatchKeyFinancialData
    ''' <summary>
    ''' Passed to gf_Validate and gf_ValidateYearLock to flag invalid controls, and cleared whenever
    ''' the batch name text changes.
    ''' </summary>
    Dim objError As System.Windows.Forms.ErrorProvider = New ErrorProvider
    ''' <summary>
    ''' Copy mode, set only after the Copy prompt is confirmed and reset by clearForm; while it is
    ''' set, cboBatch_Validated skips the save prompt when switching away, and a name whose lookup
    ''' succeeds is rejected with the ExistBatchName message instead of being loaded.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Batch name last accepted by cboBatch_Validated; it detects a real change of name and is the
    ''' name pending edits are saved under before another batch is loaded.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Set to yes by grid edits, Show All toggles and unsaved batch names, and to no after a load
    ''' of a saved batch, a save, a delete or a copy; the close and navigate prompts read it.
    ''' </summary>
    Public mblnDirty As Modified
    ''' <summary>
    ''' Holds the Yes/No/Cancel answer from the navigate prompt in cboBatch_Validated.
    ''' </summary>
    Private lngMessage As MsgBoxResult

    Private Sub W_BatchKeyFinancialData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsBatchKeyFinancialData.gf_IntializeForm(cboEntity, cboPeriod, lblPeriod, cboBatch)
        dgvDetails.Visible = True
        pclsBatchKeyFinancialData.gf_dgvInitialize(dgvDetails)
        ChkAll.Checked = True
        blnCopy = False

        ' Year mode has one period per year, so the option to run several periods is hidden.
        If pclsBatchKeyFinancialData.pgTransactionYearType = "Year" Then
            chkMultiplePeriod.Visible = False
        End If

        mblnDirty = Modified.no

        ' View permission is checked after setup; if it is denied the form closes straight away.
        If Not gf_ValidateAllowViewForm("KeyFinanceTrans", UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer goes through the Save & Close path, so validation and saving still decide
        ' whether the form actually closes.
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then Exit Sub

        ' A zero result ends the delete with no prompt; any other value is passed to
        ' gf_DeleteTrans for the confirmation dialog.
        Dim iResult As Integer = pclsBatchKeyFinancialData.gf_RetrieveDeleteRecord(cboBatch.Text)
        If iResult = 0 Then Exit Sub

        Dim Thread_Progressbar As System.Threading.Thread = Nothing
        ' Runs the busy animation on its own thread; as a background thread it cannot keep the
        ' process alive, and the Finally block stops the animation through
        ' SplashFrom.LoadingCircle1.
        Thread_Progressbar = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Thread_Progressbar.Priority = Threading.ThreadPriority.Highest
        Thread_Progressbar.IsBackground = True
        Thread_Progressbar.Start()

        Try
            With pclsBatchKeyFinancialData
                If .gf_ValidateUserSecurities(False) Then
                    If gf_DeleteTrans(iResult) = DialogResult.Yes Then
                        ' Deleting is done by unselecting every row and saving the batch in that
                        ' state; the form is reset only when that save succeeds.
                        For iIndex As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(iIndex).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, chkMultiplePeriod, Me.Name) Then
                            clearForm()
                            .gf_dgvInitialize(dgvDetails)
                            mblnDirty = Modified.no
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Runs whether the delete succeeded, was declined or threw, so the cursor and
            ' animation never stay in the busy state.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form stays disabled for the whole run; the Finally block re-enables it even after
        ' the Exit Sub on a year lock.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim Thread_Progressbar As System.Threading.Thread = Nothing
        Thread_Progressbar = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Thread_Progressbar.Priority = Threading.ThreadPriority.Highest
        Thread_Progressbar.IsBackground = True
        Thread_Progressbar.Start()

        Try
            With dgvDetails
                ' Clears results from any earlier run so only rows processed now show a status.
                For iRowIndex As Integer = 0 To .Rows.Count - 1
                    .Rows(iRowIndex).Cells("Status").Value = ""
                    .Rows(iRowIndex).Cells("Progress").Value = 0
                    .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.White
                Next
            End With

            ' Calling the handler directly makes the filter run even when ChkAll was already
            ' unchecked and no CheckedChanged event fires; it hides the unselected rows when at
            ' least one row is selected.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Stores the first visible row so the scroll position can be restored after the loop
            ' scrolls to each row it processes.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            If pclsBatchKeyFinancialData.gf_ValidateBatchProcessUserSecurities Then
                If pclsBatchKeyFinancialData.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Process") Then
                    If Not gf_ValidateYearLock(objError, cboPeriod) Then
                        Exit Sub
                    End If

                    With dgvDetails
                        For iRowIndex As Integer = 0 To .Rows.Count - 1
                            If .Rows(iRowIndex).Cells("Select").Value Then
                                Me.BringToFront()
                                .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iRowIndex)
                                ' Points the entity combo at this row's entity through ReturnID,
                                ' because gf_ProcessSaveData reads the entity from cboEntity
                                ' rather than from the row.
                                cboEntity.Text = cboEntity.ReturnID(.Rows(iRowIndex).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

                                Me.BringToFront()
                                .Rows(iRowIndex).Cells("Status").Value = "Processing..."
                                ' Progress goes 25 at start, then up to 65 more across periods in
                                ' multi-period mode, and is set to 100 on completion or back to 0
                                ' on failure.
                                .Rows(iRowIndex).Cells("Progress").Value += 25
                                Application.DoEvents()

                                Dim sErrorMsg As String
                                Me.BringToFront()
                                ' Each row gets its own transaction, so a failure rolls back only
                                ' that row's work and the loop carries on with the next selected
                                ' row.
                                gf_BeginTrans()
                                sErrorMsg = ""
                                If Not chkMultiplePeriod.Checked Then
                                    If pclsBatchKeyFinancialData.gf_ProcessSaveData(cboEntity, cboPeriod.Text("Fin_Period_Code"), sErrorMsg, Me.Name) Then
                                        gs_DataGridStatus(False, True, 0, iRowIndex)
                                        gf_CommitTrans()
                                    Else
                                        gf_RollbackTrans()
                                        .Rows(iRowIndex).Cells("Status").Value = sErrorMsg
                                        Application.DoEvents()

                                        gs_DataGridStatus(True, False, 0, iRowIndex)
                                    End If
                                Else
                                    ' In multi-period mode every period of the row runs inside
                                    ' this one transaction, so one failed period rolls back all of
                                    ' that row's periods.
                                    If gf_MultiplePeriod(iRowIndex, sErrorMsg) Then
                                        gs_DataGridStatus(False, True, 0, iRowIndex)
                                        gf_CommitTrans()
                                    Else
                                        gf_RollbackTrans()
                                        .Rows(iRowIndex).Cells("Status").Value = sErrorMsg
                                        Application.DoEvents()

                                        gs_DataGridStatus(True, False, 0, iRowIndex)
                                    End If
                                End If
                            End If
                        Next
                        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End With
                End If
            End If

            ' Pauses for a second before re-enabling the form, so the final statuses stay visible.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch exThreadAbort As Threading.ThreadAbortException
            ' ResetAbort stops the ThreadAbortException being raised again at the end of this
            ' handler, so the form is restored and the event completes.
            Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Restores the scroll position, cursor and enabled state on every exit path, including
            ' the early Exit Sub.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' An error sets Progress to 0 and colours the status yellow, completion writes Completed in
    ''' green with Progress 100, and any other call adds iIncreaseValue to the current Progress.
    ''' </summary>
    Private Sub gs_DataGridStatus(ByRef blnError As Boolean, ByRef bIsComplete As Boolean, ByRef iIncreaseValue As Integer, ByRef iRowIndex As Integer)
        With dgvDetails
            If Not blnError Then
                If bIsComplete Then
                    .Rows(iRowIndex).Cells("Status").Value = "Completed"
                    .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                    .Rows(iRowIndex).Cells("Progress").Value = 100
                Else
                    .Rows(iRowIndex).Cells("Progress").Value += iIncreaseValue
                End If
            Else
                .Rows(iRowIndex).Cells("Progress").Value = 0
                .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            End If
        End With

        ' DoEvents lets the grid repaint between steps, since the processing loop holds the UI
        ' thread.
        Me.BringToFront()
        Application.DoEvents()
        Me.BringToFront()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Returns False on the first period that fails, leaving sErrorMsg from gf_ProcessSaveData or
    ''' from the caught exception; it does not start or end transactions itself.
    ''' </summary>
    Private Function gf_MultiplePeriod(ByRef iRowIndex As Integer, ByRef sErrorMsg As String) As Boolean
        Try
            Dim dsPeriodList As New DataSet

            ' Limits the run to periods of the current fiscal year whose code is at or below the
            ' period selected in cboPeriod; every value put into the SQL has its single quotes
            ' doubled.
            Dim sCurrentYear As String = CurrentYear
            Dim sSQLSTMT As String = ""
            If pclsBatchKeyFinancialData.pgTransactionYearType = "Quarter" Then
                ' In Quarter mode each quarter is represented by its highest period code, so
                ' processing runs once per quarter rather than once per month. The quarters are
                ' ordered by period code, the other query's periods by StartDate.
                sSQLSTMT = ";WITH #Quarter (Fin_Year_Code, FiscalYear, Fin_Quater_Code, Fin_Period_Code) AS     (         SELECT M_Year.Fin_Year_Code, FiscalYear, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode         FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON              M_Year.Fin_Year_Code = M_Period.Fin_Year_Code         WHERE M_Period.GroupCode = '" & _
                           CStr(GroupId).Replace("'", "''") & _
                           "'         GROUP BY M_Year.Fin_Year_Code, FiscalYear, M_Period.Fin_Quater_Code      ) SELECT Fin_Period_Code FROM #Quarter WHERE FiscalYear = '" & _
                           sCurrentYear.Replace("'", "''") & _
                           "' AND       Fin_Period_Code <= '" & _
                           cboPeriod.Text("Fin_Period_Code").Replace("'", "''") & _
                           "' ORDER BY Fin_Period_Code"
            Else
                ' Outside Quarter mode there is one row per period of the group, in StartDate
                ' order.
                sSQLSTMT = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & _
                           CStr(GroupId).Replace("'", "''") & _
                           "' AND FiscalYear = '" & _
                           sCurrentYear.Replace("'", "''") & _
                           "' AND       Fin_Period_Code <= '" & _
                           cboPeriod.Text("Fin_Period_Code").Replace("'", "''") & _
                           "' ORDER BY A.StartDate"
            End If
            ' If the query returns no table or no rows, nothing is processed and True is returned,
            ' so the caller marks the row Completed.
            dsPeriodList = gf_ExecuteDataset(sSQLSTMT)

            With dsPeriodList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Spreads 65 progress points over the periods; each step adds
                            ' round(running total) minus round(previous total), so the steps add
                            ' up to 65 even when they are uneven. With 3 periods, totals of 21.67,
                            ' 43.33 and 65 give steps of 22, 21 and 22.
                            Dim iProgressIncrease As Double = 65 / .Rows.Count
                            Dim iTotalProgress As Double = 0, iMinusProgress As Double = 0
                            For iPeriodCount As Integer = 0 To .Rows.Count - 1
                                With .Rows(iPeriodCount)
                                    ' Each period code from the query replaces the combo's period,
                                    ' while the entity still comes from cboEntity as set by the
                                    ' caller.
                                    If Not pclsBatchKeyFinancialData.gf_ProcessSaveData(cboEntity, .Item("Fin_Period_Code"), sErrorMsg, Me.Name) Then
                                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = sErrorMsg
                                        Application.DoEvents()

                                        gs_DataGridStatus(True, False, 0, iRowIndex)
                                        Return False
                                    Else
                                        iTotalProgress += iProgressIncrease

                                        ' iMinusProgress trails iTotalProgress by one step, which
                                        ' makes the difference of their rounded values this
                                        ' period's share.
                                        If iPeriodCount <> 0 Then
                                            iMinusProgress += iProgressIncrease
                                        End If

                                        gs_DataGridStatus(False, False, CInt(Math.Round(iTotalProgress) - Math.Round(iMinusProgress)), iRowIndex)
                                    End If
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            Return True
        Catch ex As Exception
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try

            With pclsBatchKeyFinancialData
                ' The form closes only when security, validation and saving all succeed; any
                ' failure leaves it open with its data.
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save") Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, chkMultiplePeriod, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

        End Try
       
    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsBatchKeyFinancialData
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save") Then
                        ' On success the form is reset for a new batch instead of being closed.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, chkMultiplePeriod, Me.Name) Then
                            clearForm()
                            .gf_dgvInitialize(dgvDetails)
                            mblnDirty = Modified.no
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsBatchKeyFinancialData
                ' After confirmation the grid rows are kept but the batch name and sBatchName are
                ' blanked, so the next name typed is treated as a new batch; exceptions here are
                ' silently ignored.
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateCopy(dgvDetails) Then
                        Dim intmsg As DialogResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If intmsg = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = Modified.no
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        Finally

        End Try
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' Hides the code and row-number columns so the lookup shows only the entity name.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup columns depend on the mode: the fiscal year in Year mode, the quarter in
            ' Quarter mode, and the fiscal period otherwise.
            If pclsBatchKeyFinancialData.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsBatchKeyFinancialData.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        Dim blnExist As Boolean, bResult As Boolean, bFlag As Boolean
        Dim sBatchName2 As String
        Dim objResult As Windows.Forms.DialogResult

        ' An empty name does nothing, so clearing the combo leaves sBatchName and the grid as they
        ' were.
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' Validating the same name again skips the reload, so grid edits are not lost.
        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If
        Try
            sBatchName2 = ""
            With pclsBatchKeyFinancialData
                ' With nothing unsaved the new batch loads with no prompt; otherwise bResult
                ' decides whether the user is asked to save first.
                If mblnDirty = Modified.no Then
                    bFlag = True
                Else
                    ' With an earlier batch open, copy mode skips the prompt and goes straight to
                    ' the lookup; outside copy mode the user is asked to save.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            bResult = True
                            bFlag = False
                        Else
                            bResult = False
                            bFlag = True
                        End If
                    Else
                        ' With no earlier batch name, this lookup's result decides whether the
                        ' save prompt appears.
                        bResult = .gf_RetrieveRecord(dgvDetails, cboBatch, chkMultiplePeriod, ChkAll, blnExist, chkShowAll, True)
                        If bResult = True Then
                            If blnCopy = False Then
                                bResult = True
                            End If
                        Else
                            bResult = False
                        End If
                    End If

                    If bResult = True Then
                        ' The old name is put back while the prompt and save run, so they act on
                        ' the batch being left; the new name waits in sBatchName2.
                        sBatchName2 = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True) Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save") = True Then
                                    If .gf_SaveRecord(dgvDetails, sBatchName, chkMultiplePeriod, Me.Name) = True Then   'Save record before switch to next record
                                        ' The new name comes back only after the save succeeds; a
                                        ' failed save leaves the old name in place and nothing is
                                        ' loaded.
                                        cboBatch.Text = sBatchName2
                                        bFlag = True
                                    End If
                                Else
                                    cboBatch.Text = sBatchName
                                    bFlag = False
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                bFlag = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            ' No discards the pending edits and loads the new batch; Cancel keeps
                            ' the old batch in place.
                            cboBatch.Text = sBatchName2
                            bFlag = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            bFlag = False
                        End If
                    End If
                End If

                If bFlag = True Then
                    ' If the lookup succeeds outside copy mode, a second call with False loads the
                    ' batch details; in copy mode the same success shows ExistBatchName and blanks
                    ' the name.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, chkMultiplePeriod, ChkAll, blnExist, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            'Get batch detail
                            .gf_RetrieveRecord(dgvDetails, cboBatch, chkMultiplePeriod, ChkAll, blnExist, chkShowAll, False)
                            ' blnExist comes from the retrieval; when it is False the loaded batch
                            ' counts as unsaved.
                            If blnExist = True Then
                                mblnDirty = Modified.no
                            Else
                                mblnDirty = Modified.yes
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            objResult = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), _
                                                        "", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' If the lookup fails the name is taken as new, and it is marked dirty
                        ' when it differs from the previous name so closing prompts to save it.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = Modified.yes
                        End If
                    End If
                Else
                    ' When no switch happened the edits are still pending, so any non-empty name
                    ' keeps the dirty flag set.
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = Modified.yes
                    End If
                End If
                ' Records whichever name ended up in the combo, including the old name put back by
                ' Cancel or by a failed save.
                sBatchName = cboBatch.Text
            End With

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' A value change counts as a user edit only when some cell is selected; changes raised
        ' with no selection leave the dirty flag alone.
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = Modified.yes
        End If
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For iRowIndex As Integer = 0 To dgvDetails.Rows.Count - 1
                ' Sets every row's Select to match Show All, and the ChkAll change that follows
                ' shows or filters rows. Unchecking clears every Select, so the filter finds
                ' nothing selected and hides no rows.
                dgvDetails.Rows(iRowIndex).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = Modified.yes
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim iRowIndex As Integer
            Dim bFirst As Boolean
            Dim bDatagridHaveData As Boolean

            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If


            ' Checked shows every row; unchecked hides the unselected rows, but only when at least
            ' one row is selected, so the grid is never left empty.
            If ChkAll.Checked Then
                For iRowIndex = 0 To dgvDetails.Rows.Count - 1   'To Display All Invisible Row
                    dgvDetails.Rows(iRowIndex).Visible = True
                Next
            Else
                ' DataGridView cannot hide the row holding the current cell, so clearing it first
                ' lets any row be hidden.
                dgvDetails.CurrentCell = Nothing
                bFirst = False

                For iRowIndex = 0 To dgvDetails.RowCount - 1     'To Find Out Which Is had Record 
                    If dgvDetails.Rows(iRowIndex).Cells("Select").Value = True Then
                        bFirst = True
                        Exit For
                    End If
                Next


                bDatagridHaveData = bFirst
                If bDatagridHaveData = True Then
                    For iRowIndex = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(iRowIndex).Cells("Select").Value = False Then
                            dgvDetails.Rows(iRowIndex).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub chkMultiplePeriod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMultiplePeriod.CheckedChanged
        ' Multi-period runs use every period up to the chosen one, so the period is locked once
        ' checked, after being filled from the lookup if it is empty.
        If chkMultiplePeriod.Checked = False Then
            cboPeriod.Enabled = True
        Else
            If cboPeriod.Text.Trim = "" Then
                FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End If
            cboPeriod.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the batch name, options and copy mode; callers reset the grid separately with
    ''' gf_dgvInitialize.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        chkShowAll.Checked = False
        chkMultiplePeriod.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
    End Sub
End Class
