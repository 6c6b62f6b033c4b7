' Runs a Windows Forms screen where a named batch of grid rows is loaded, edited, saved, deleted,
' copied and then processed row by row through the business helper's import call. mblnDirty tracks
' unsaved edits. It is checked before closing and when the batch name changes. sBatchName
' remembers the last settled batch name so cboBatch_Validated can tell a real switch from a
' repeat, and can put the old name back on cancel. blnCopy and dsCFTranDesc carry copy mode and
' the transaction-description data from the editing handlers into the save and process paths. The
' grid is set up in Load before any toolbar action can use it.
Imports DralaNorBusiness
Imports DrateTix

Public Class Trx_CFTranDescExtend_Batch
    ''' <summary>
    ''' Business helper that sets up the controls and validates, retrieves, saves and processes this
    ''' screen's batch rows.
    ''' </summary>
    Private pclsTrxCFTranDescExtendBatch As New clsTrxCFTranDescExtendBatch
    ''' <summary>
    ''' Shared batch helper used for grid setup, user security checks and the copy comparison.
    ''' </summary>
    Private pclsTrxExtendBatchCommon As New clsTrxExtendBatchCommon
    ''' <summary>
    ''' Receives validation messages from gf_Validate and is cleared whenever the batch or
    ''' transaction description text changes.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-change state. Edits set it to Changed. A successful load, save or clear sets it to
    ''' NoChanged. Close and batch switching read it to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Private blnDirty As Boolean
    ''' <summary>
    ''' True after a confirmed Copy, until clearForm resets it. While it is set, typing the name of
    ''' an existing batch is rejected instead of loaded.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Name of the batch last settled by cboBatch_Validated. Empty means no batch has been named
    ''' yet.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Data for the chosen transaction description, filled by gf_IntializeForm and passed to each
    ''' row's import. It is recreated on load and on clear.
    ''' </summary>
    Private dsCFTranDesc As DataSet

    Private Sub Trx_CFTranDescExtend_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The summary tab is removed, so only the remaining tabs are shown.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        pclsTrxCFTranDescExtendBatch.gf_IntializeForm(cboBatch, cboTransactionDesc, cboHeader, dgvSubCategory)
        dgvDetails.Visible = True
        pclsTrxExtendBatchCommon.gf_dgvInitialize(dgvDetails, Me.Name)
        pf_SourceTargetFile()

        ChkAll.Checked = True
        blnCopy = False
        blnDirty = True
        dsCFTranDesc = New DataSet
        ' Reset after all setup so that change events raised while the controls were filled do not
        ' leave the new form marked dirty.
        mblnDirty = clsData.Modified.NoChanged

        ' Users outside the admin-only check see the form close straight after loading.
        If Not clsData.gf_ValidateJustAdminAllowViewForm(clsData.UserGroupId) Then
            Me.Close()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' On Yes, runs the save path, which closes the form only if security, validation and save
        ' all succeed.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' Existing-record check for the named batch. NoRecord ends the delete with no prompt.
        Dim intDirty As Integer = pclsTrxCFTranDescExtendBatch.gf_RetrieveDeleteRecord(cboBatch.Text)

        If intDirty = RecordState.NoRecord Then
            Exit Sub
        End If

        'Set the animation
        Dim objAnimation As System.Threading.Thread = Nothing
        ' Starts a background animation thread for the wait indicator. The Finally block sets
        ' SplashFrom.LoadingCircle1 inactive and restores the cursor on every exit.
        objAnimation = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        objAnimation.Priority = System.Threading.ThreadPriority.Highest
        objAnimation.IsBackground = True
        objAnimation.Start()
        'ended of set animation

        Try

            With pclsTrxCFTranDescExtendBatch

                If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(False) Then

                    If clsData.gf_DeleteTrans(intDirty) = Windows.Forms.DialogResult.Yes Then

                        ' Every row's Select flag is cleared and the batch is saved. Deleting is
                        ' therefore a save of the batch with nothing selected, followed by a form
                        ' reset.
                        For intCounter As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(intCounter).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.Name) Then
                            clearForm()
                            pclsTrxExtendBatchCommon.gf_dgvInitialize(dgvDetails, Me.Name)
                            mblnDirty = clsData.Modified.NoChanged
                        End If

                    End If

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False

        End Try

    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        If Not pclsTrxExtendBatchCommon.gf_ValidateBatchProcessUserSecurities Then
            Exit Sub
        End If

        ' The form stays disabled for the whole run, so no edits or clicks can happen while rows
        ' are imported. Both exit paths below re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        'Set the animation
        Dim objAnimation As System.Threading.Thread = Nothing
        objAnimation = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        objAnimation.Priority = System.Threading.ThreadPriority.Highest
        objAnimation.IsBackground = True
        objAnimation.Start()
        'ended of set animation


        Try
            With dgvDetails

                If .Rows.Count > 0 Then

                    ' Selects the Select cell of the first visible row. When row 0 is hidden, it
                    ' scans for the first row that is visible.
                    If .Rows(0).Visible Then
                        .Rows(0).Cells("Select").Selected = True

                    Else
                        For intI As Integer = 0 To .RowCount - 1

                            If .Rows(intI).Visible Then
                                .Rows(intI).Cells("Select").Selected = True
                                Exit For
                            End If

                        Next

                    End If

                    ' Clears each row's error, status text, progress and status colour from any
                    ' earlier run before processing starts.
                    For intC As Integer = 0 To .RowCount - 1

                        .Rows(intC).Cells(1).ErrorText = ""
                        .Rows(intC).Cells("Status").Value = ""
                        .Rows(intC).Cells("Progress").Value = 0
                        .Rows(intC).Cells("Status").Style.BackColor = Color.White

                    Next

                End If

            End With

            ' If ChkAll was already False, setting it raises no event, so the handler is also
            ' called directly. This ensures unselected rows are hidden and only the rows to be
            ' processed stay visible.
            ChkAll.Checked = False

            chkAll_CheckedChanged(Nothing, Nothing)
            ' Saves the user's scroll position, which is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsTrxCFTranDescExtendBatch

                If .gf_Validate(objError, dgvDetails, cboBatch, cboTransactionDesc, cboHeader, "Process") Then

                    System.Windows.Forms.Application.DoEvents()

                    ' Imports rows in grid order, only those whose Select is True. For each one it
                    ' scrolls the row into view and pumps messages so its Status and Progress
                    ' updates appear as it goes.
                    For intI As Integer = 0 To dgvDetails.Rows.Count - 1

                        If dgvDetails.Rows(intI).Cells("Select").Value Then

                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intI)

                            System.Windows.Forms.Application.DoEvents()
                            Me.BringToFront()
                            System.Windows.Forms.Application.DoEvents()
                            Me.Refresh()
                            System.Windows.Forms.Application.DoEvents()

                            .gf_ImportCFTranDescExtend(dgvDetails, dsCFTranDesc, cboTransactionDesc, intI, Me.Name)

                        End If

                    Next

                    ' Pauses one second after the last row, before the scroll position is restored
                    ' and the form re-enabled.
                    Threading.Thread.Sleep(1000)

                End If

            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()


        Catch ex As Threading.ThreadAbortException


            ' ResetAbort stops the abort from being raised again at the end of the Catch, so the
            ' form is restored instead. Other exceptions are not caught here and pass upward once
            ' Finally has run.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False


            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Repeats the restore steps so the form is re-enabled and the indicator stopped on
            ' every way out.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try

    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Try
            With pclsTrxCFTranDescExtendBatch

                ' The save order is security check, then validation in "Save" mode, then save. The
                ' form closes only if all three pass.
                If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, cboTransactionDesc, cboHeader, "Save") Then

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.Name) Then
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
            With pclsTrxCFTranDescExtendBatch

                If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, cboTransactionDesc, cboHeader, "Save") Then

                        ' After a successful save the form is cleared and the grid rebuilt. The
                        ' state is marked unchanged last, because clearing the text boxes can flag
                        ' changes.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.Name) Then

                            clearForm()
                            pclsTrxExtendBatchCommon.gf_dgvInitialize(dgvDetails, Me.Name)
                            mblnDirty = clsData.Modified.NoChanged

                        End If

                    End If

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click

        Try

            With pclsTrxExtendBatchCommon

                If .gf_ValidateBatchProcessUserSecurities Then

                    If .gf_ValidateCompareCommonCopy(dgvDetails) Then

                        ' After the Yes answer, the grid rows stay, and the batch name and
                        ' sBatchName are blanked with the state marked unchanged. The next name
                        ' typed is treated as a new batch, and blnCopy makes an existing name be
                        ' rejected in cboBatch_Validated.
                        Dim dg As Windows.Forms.DialogResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                        If dg = Windows.Forms.DialogResult.Yes Then

                            blnCopy = True

                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.NoChanged
                            sBatchName = ""

                        End If

                    End If


                End If

            End With


        Catch ex As Exception

        Finally
        End Try

    End Sub
    Private Sub cboTransactionDesc_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransactionDesc.DataCompleteBinding

        ' Shapes the lookup grid: the internal header code column is hidden, and the code and
        ' description columns get short captions.
        With cboTransactionDesc.frmLookUpDGV.dgvLookUp
            .Columns("Fin_TransactionHeaderCode").Visible = False
            .Columns("TransactionHeaderCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboTransactionDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTransactionDesc.TextChanged

        objError.Clear()

        mblnDirty = clsData.Modified.Changed

        ' A new transaction description marks the form dirty and rebuilds the header and
        ' subcategory controls from dsCFTranDesc.
        pclsTrxCFTranDescExtendBatch.gf_IntializeForm(cboTransactionDesc, dsCFTranDesc, cboHeader, dgvSubCategory)


    End Sub

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        ' Nothing happens for an empty name or for the name that is already settled.
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub

        Try

            Dim DoSave As Boolean
            Dim DoSearchAfterSave As Boolean
            Dim blnRecord As Boolean
            Dim Rec As DialogResult
            Dim SaveBool As Boolean
            Dim strBatchName As String = ""

            With pclsTrxCFTranDescExtendBatch

                ' With no unsaved edits the new name is simply looked up.
                If mblnDirty = clsData.Modified.NoChanged Then

                    DoSearchAfterSave = True

                Else

                    ' A batch is already loaded and has edits. The user is asked to save it,
                    ' except in copy mode, where the new name is just looked up.
                    If Not sBatchName = "" Then

                        If Not blnCopy Then
                            DoSave = True
                            DoSearchAfterSave = False
                        Else
                            DoSave = False
                            DoSearchAfterSave = True
                        End If


                    Else

                        ' No batch has been named, but the grid is dirty. If the typed name is
                        ' found, the user is asked to save, or in copy mode it is looked up so the
                        ' existing-name rule can reject it. If it is not found, nothing is saved
                        ' or loaded.
                        blnRecord = .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, Me.Name, SaveBool, chkShowAll, True)

                        If blnRecord Then

                            If Not blnCopy Then
                                DoSave = True
                            Else
                                DoSearchAfterSave = True
                            End If

                        Else

                            DoSave = False

                        End If

                    End If

                    If DoSave Then

                        ' The old name is put back while saving, so that validation and save apply
                        ' to the old batch. Example: batch "A" is loaded and edited, then "B" is
                        ' typed. The text becomes "A". Yes saves "A", then sets "B" and loads it.
                        ' No discards the edits and loads "B". Cancel stays on "A".
                        strBatchName = cboBatch.Text
                        cboBatch.Text = sBatchName

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        If lngMessage = MsgBoxResult.Yes Then

                            If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(True) Then

                                If .gf_Validate(objError, dgvDetails, cboBatch, cboTransactionDesc, cboHeader, "Save") Then

                                    If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.Name) Then
                                        cboBatch.Text = strBatchName
                                        DoSearchAfterSave = True
                                    End If

                                End If

                            Else
                                ' If the security check fails, the old name stays and no lookup
                                ' follows. A failed validation or save leaves the old name in the
                                ' same way.
                                cboBatch.Text = sBatchName
                                DoSearchAfterSave = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then

                            cboBatch.Text = strBatchName
                            DoSearchAfterSave = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            DoSearchAfterSave = False
                        End If

                    End If

                End If

                If DoSearchAfterSave Then

                    ' The first call only decides whether the name was found. For a normal load,
                    ' the grid is then hidden and the call is repeated with False to fill it, and
                    ' SaveBool from that call sets the dirty state.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, Me.Name, SaveBool, chkShowAll, True) Then

                        If Not blnCopy Then

                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, Me.Name, SaveBool, chkShowAll, False)

                            If SaveBool Then
                                mblnDirty = clsData.Modified.NoChanged
                            Else
                                mblnDirty = clsData.Modified.Changed
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True

                        Else

                            ' In copy mode, an existing name is refused and the name box is
                            ' blanked.
                            Rec = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), _
                                                  "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""

                        End If

                    Else

                        ' An unknown new name is marked dirty, so it will be saved as a new batch.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Changed
                        End If

                    End If

                Else

                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Changed
                    End If

                End If


                ' Records whatever name is now shown, including a blank after a refusal or the old
                ' name after a cancel, as the settled name.
                sBatchName = cboBatch.Text

            End With


        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        End Try

    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged

        objError.Clear()

    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged

        Try
            With dgvDetails

                If .SelectedCells.Count > 0 Then

                    ' Status and Progress changes written during processing do not count as edits.
                    ' Only changes made while some cell is selected mark the form dirty.
                    If Not (e.ColumnIndex = .Columns("Progress").Index) And Not (e.ColumnIndex = .Columns("Status").Index) Then
                        mblnDirty = clsData.Modified.Changed
                    End If

                End If

            End With

        Catch ex As Exception


        End Try


    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        Try

            For intI As Integer = 0 To dgvDetails.Rows.Count - 1
                ' Sets every row's Select to the checkbox state. ChkAll is mirrored, so its
                ' handler then shows all rows or filters to the selected ones, and the form is
                ' marked dirty.
                dgvDetails.Rows(intI).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked Then
                ChkAll.Checked = True


            Else
                ChkAll.Checked = False

            End If

            mblnDirty = clsData.Modified.Changed

        Catch ex As Exception


        End Try

    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged

        Try

            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            If ChkAll.Checked Then

                For intI As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intI).Visible = True
                Next

            Else

                ' The current cell is cleared first, because DataGridView does not allow the row
                ' that holds the current cell to be hidden.
                dgvDetails.CurrentCell = Nothing

                Dim blnFlag As Boolean = False

                For intI As Integer = 0 To dgvDetails.RowCount - 1

                    If dgvDetails.Rows(intI).Cells("Select").Value = True Then

                        blnFlag = True
                        Exit For

                    End If

                Next

                ' Rows are hidden only when at least one row is selected. With none selected,
                ' every row stays visible rather than emptying the grid.
                If blnFlag = True Then

                    For intI As Integer = 0 To dgvDetails.RowCount - 1

                        If dgvDetails.Rows(intI).Cells("Select").Value = False Then
                            dgvDetails.Rows(intI).Visible = False
                        End If

                    Next
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the form to a fresh batch: blank names, all rows shown, copy mode off, new
    ''' transaction data. It leaves mblnDirty alone, so callers reset that afterwards.
    ''' </summary>
    Private Sub clearForm()

        cboBatch.Text = ""
        cboBatch.Focus()
        pf_SourceTargetFile()
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        dsCFTranDesc = New DataSet
        cboTransactionDesc.Text = ""
        cboHeader.Text = ""
        pclsTrxCFTranDescExtendBatch.gf_IntializeForm(dgvSubCategory)

    End Sub

    Private Sub pf_SourceTargetFile()

        ' The source group file box is locked and shows the current group name, with its text
        ' validation turned off.
        With cboSourceGroupFile
            .Enabled = False
            .AllowTextValidating = False
            .Text = clsData.GroupName
        End With

    End Sub

End Class
