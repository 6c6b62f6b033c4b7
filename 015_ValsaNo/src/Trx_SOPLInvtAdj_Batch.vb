' Windows Forms screen for editing one batch of SOPL inventory adjustment lines, with nearly all
' data work passed to pclsTrxSOPLInvtAdjBatch. On load it sets up the controls, then closes itself
' if the user may not view the form, if gf_checkOpeningYear reports an opening year, or if the
' transaction year type is "Year". Picking a batch in cboBatch loads its lines into dgvDetails.
' Before switching away from unsaved changes, it asks whether to save, discard or stay. Edits set
' mblnDirty to Modified, and every successful load, save or delete sets it back to Saved. The
' toolbar save, delete and process actions each check user rights and then validate before calling
' the business object.
Imports FMergeBusiness

Public Class Trx_SOPLInvtAdj_Batch

#Region "Global Variable"
    ''' <summary>
    ''' Holds a clsData.Modified value for the whole form. It is passed to gf_NavigateRecord and
    ''' gf_CloseForm, which decide from it whether to offer a save before moving on.
    ''' </summary>
    Dim mblnDirty = clsData.Modified.Saved
    Dim pclsTrxSOPLInvtAdjBatch As New clsTrxSOPLInvtAdjBatch
    Dim pclsCommonUseCode As New clsCommonUseCode
    Dim blnDirty As Boolean
    ''' <summary>
    ''' Name of the batch last accepted by cboBatch_Validated. It is compared with the new text to
    ''' spot a real change, and written back into cboBatch when the user cancels or a save fails.
    ''' Delete and Save N New reset it to "".
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' One provider shared by every gf_Validate call. The TextChanged handlers and chkShowAll clear
    ''' it so old error marks vanish once the user edits.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Yes, No or Cancel answer from gf_NavigateRecord, read only inside cboBatch_Validated.
    ''' </summary>
    Dim lngMessage As MsgBoxResult
#End Region

#Region "Form Load"
    Private Sub Trx_SOPLInvtAdj_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMessage As String
        Dim strMessType As MsgBoxStyle
        ' The summary tab is taken out at load, so it never appears on this form.
        tabInfomation.TabPages.Remove(tabpSummary)
        Dim lngResult As MsgBoxResult
        blnDirty = False
        pclsTrxSOPLInvtAdjBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch,
                                        cboGroup, cboEntity, cboGrpAllocateSegment, cboEntityAllocateSegment)
        cboEntityAllocateSegment.Enabled = False
        dgvDetails.Enabled = True
        blnDirty = True
        ' clearForm writes txtAggregateCode2, and that fires textbox_TextChanged, which marks the
        ' form Modified. The next line sets it back to Saved, so a freshly opened form does not
        ' prompt on close.
        clearForm()
        mblnDirty = clsData.Modified.Saved
        ' The view-rights check runs before the year checks. A user without rights gets the form
        ' closed with no further messages.
        Dim blnIsValid As Boolean = clsData.gf_ValidateAllowViewForm("BatchSOPLInvAdjTrans", clsData.UserGroupId)
        If blnIsValid = False Then
            Me.Close()
            Exit Sub
        End If
        validateOpeningYear()
        If clsData.TransactionYearType = "Year" Then
            strMessage = ""
            strMessage = clsError.resourcesError.GetString("TransactionYearlyNotAllowTrans")
            ' strMessType is never assigned, so it keeps its default style value. That style shows
            ' only an OK button, so the answer is Ok and the form closes.
            lngResult = MsgBox(strMessage, strMessType)
            If lngResult = MsgBoxResult.Ok Then
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes the form when the business layer reports an opening year, after showing an
    ''' information box. Any exception is swallowed, which leaves the form open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Dim blnOpeningYear As Boolean
        Dim strIntegrateMessage As String
        Dim lngMessage As DialogResult
        Try
            blnOpeningYear = False
            strIntegrateMessage = ""
            blnOpeningYear = pclsCommonUseCode.gf_checkOpeningYear
            If blnOpeningYear = True Then
                strIntegrateMessage = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
                lngMessage = MessageBox.Show(strIntegrateMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If lngMessage = DialogResult.OK Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Combo Period Function"
    ''' <summary>
    ''' Shapes the period lookup grid to match the kind of value cboPeriod returns. It hides the
    ''' internal code columns and sets readable headers and widths. Setting dgv to Nothing only
    ''' drops this local reference.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgv As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp
        Select Case cboPeriod.ReturnValue
            Case "FiscalYear"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Year_Code").Visible = False
                dgv.Columns("FiscalYear").HeaderText = "Financial Year"
                dgv.Columns("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("RowNo").Visible = False
                dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgv.Columns("FiscalPeriod").Width = 105
        End Select
        dgv = Nothing
    End Sub
#End Region


#Region "BacthID"
    ''' <summary>
    ''' Runs when focus leaves the batch box. Empty text, or text equal to sBatchName, is ignored.
    ''' If the form is Saved, the new batch simply loads. Otherwise the user is asked whether to
    ''' keep the pending changes first. Yes saves them under the old batch and then loads the new
    ''' one. No drops them and loads the new one. Cancel, or failed rights, keeps the old batch.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnDetailValid, blnIsValid, blnHandleValidation As Boolean
        Dim rtnString As String
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        If cboBatch.Text = sBatchName Then
            Exit Sub
        Else
            Try
                rtnString = ""
                With pclsTrxSOPLInvtAdjBatch
                    If (mblnDirty = clsData.Modified.Saved) Then
                        blnHandleValidation = True
                    Else
                        '--- When Batch have the value, but Details not load to grid.
                        If (sBatchName <> "") Then
                            blnDetailValid = True
                        ' When no batch was loaded before, the new name must retrieve
                        ' successfully; otherwise the save prompt is skipped.
                        ElseIf .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, cboGrpAllocateSegment, blnIsValid, chkShowAll, True) Then
                            blnDetailValid = True
                        Else
                            blnDetailValid = False
                        End If
                        '--- When Batch Value is Changing, detect that the grid is have change.
                        If (blnDetailValid = True) Then
                            rtnString = cboBatch.Text
                            ' The old name goes back into cboBatch before asking, because
                            ' gf_SaveRecord and gf_Validate read cboBatch. A Yes answer therefore
                            ' saves the changes under the batch they belong to. The new name is
                            ' kept in rtnString and restored only after the save succeeds or on
                            ' No.
                            cboBatch.Text = sBatchName
                            lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                            If (lngMessage = MsgBoxResult.Yes) Then
                                If .gf_ValidateUserSecurities(True) Then
                                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2, cboGrpAllocateSegment) Then
                                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then
                                            cboBatch.Text = rtnString
                                            blnHandleValidation = True
                                        End If
                                    End If
                                Else
                                    cboBatch.Text = sBatchName
                                    blnHandleValidation = False
                                End If
                            ElseIf (lngMessage = MsgBoxResult.No) Then
                                cboBatch.Text = rtnString
                                blnHandleValidation = True
                            ElseIf (lngMessage = MsgBoxResult.Cancel) Then
                                cboBatch.Text = sBatchName
                                blnHandleValidation = False
                            End If
                        End If
                    End If

                    ' Retrieve Record When Bring Batch Value and Handle Validation
                    If (blnHandleValidation = True) Then
                        ' The batch is loaded in two calls. This first one uses True, and only if
                        ' it succeeds does the second run with False, after the current cell is
                        ' cleared and chkShowAll is unchecked.
                        blnDetailValid = .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, cboGrpAllocateSegment, blnIsValid, chkShowAll, True)
                        If (blnDetailValid = True) Then
                            Me.dgvDetails.SuspendLayout()
                            dgvDetails.CurrentCell = Nothing
                            ' Unchecking chkShowAll fires its handler, which clears every Select
                            ' cell, sets ChkAll False and marks the form Modified. mblnDirty is
                            ' decided again just below, so that side effect does not last.
                            chkShowAll.Checked = False
                            .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtAggregateCode2, cboGrpAllocateSegment, blnIsValid, chkShowAll, False)
                            ' The blnIsValid value seen after the second retrieve decides the
                            ' state: True counts as Saved and shows all rows through ChkAll, and
                            ' False leaves the form Modified.
                            If blnIsValid = True Then
                                ChkAll.Checked = False
                                mblnDirty = clsData.Modified.Saved
                            Else
                                mblnDirty = clsData.Modified.Modified
                            End If
                            Me.dgvDetails.ResumeLayout()
                            Me.dgvDetails.Visible = True
                        Else
                            ' The retrieve failed. For example, with sBatchName "B1" and typed
                            ' text "B9", the form becomes Modified so the unknown name is not
                            ' silently accepted.
                            If cboBatch.Text.Trim <> sBatchName Then
                                mblnDirty = clsData.Modified.Modified
                            End If
                        End If
                    Else
                        If cboBatch.Text.Trim <> "" Then
                            mblnDirty = clsData.Modified.Modified
                        End If
                    End If
                    ' Runs on every path through the block. After a Cancel, sBatchName still
                    ' equals the old name, so validating again with that text exits at once.
                    sBatchName = cboBatch.Text
                End With
            Finally
                Me.Cursor = Cursors.Default
                Application.DoEvents()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Typing in the batch box clears earlier validation marks.
    ''' </summary>
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ErrorProvider.Clear()
    End Sub
#End Region

#Region "Lookup AllocateSegment"
    ''' <summary>
    ''' One handler serves both allocate-segment lookups. It casts sender to find which lookup grid
    ''' just bound, then hides its ParameterType and ParameterID columns.
    ''' </summary>
    Private Sub cboAllocateSegment_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityAllocateSegment.DataCompleteBinding, cboGrpAllocateSegment.DataCompleteBinding
        Dim lookupObj As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With lookupObj.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
        End With
    End Sub

#End Region

#Region "DataGridView Function"
    ''' <summary>
    ''' An edit starts only while some cell is selected; otherwise it is cancelled. The business
    ''' object then prepares the lookup for that column and row, and any error is shown as a message
    ''' box instead of escaping the grid event.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With Me.dgvDetails
                If dgvDetails.SelectedCells.Count > 0 Then
                    pclsTrxSOPLInvtAdjBatch.gf_DatagridLookupColumn(dgvDetails, e.ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Changes to the Progress and Status columns do not mark the form dirty. All other cell
    ''' changes do. Exceptions, for example when a named column is absent, are ignored.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With Me.dgvDetails
            If (.SelectedCells.Count > 0) Then
                Try
                    If Not (e.ColumnIndex = .Columns("Progress").Index) And Not (e.ColumnIndex = .Columns("Status").Index) Then
                        mblnDirty = clsData.Modified.Modified
                    End If
                Catch ex As Exception
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the error on the first selected cell, then locks or unlocks SetupGrouping based on
    ''' the row's All cell. For example, ticking All in row 2 makes row 2's SetupGrouping read-only
    ''' and beige, and blanks its value and Tag. Unticking All makes it editable and white again,
    ''' but the cleared value is not restored.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            Me.dgvDetails.SelectedCells(0).ErrorText = ""
            With Me.dgvDetails
                If (Me.dgvDetails.SelectedCells.Count > 0) Then
                    If (.Rows(e.RowIndex).Cells("All").Value = True) Then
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
#End Region

#Region "Tool Button"

#Region "Close"
    ''' <summary>
    ''' The dirty state goes to gf_CloseForm as an Integer. A Yes answer runs Save N Close, which
    ''' closes the form only if validation and saving succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, CInt(mblnDirty)) = System.Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

#End Region

#Region "Delete"
    ''' <summary>
    ''' Nothing happens without a batch name or when gf_RetrieveDeleteRecord returns 0. Any other
    ''' value is passed to gf_DeleteTrans for the confirmation.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngReturn As Integer
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        lngReturn = pclsTrxSOPLInvtAdjBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
        If lngReturn = 0 Then
            Exit Sub
        End If
        Dim confirmData As New ErrorProvider
        Dim SplashThread As Threading.Thread = Nothing
        ' BackgroundProcessBar runs on a background thread while the delete runs on the UI thread.
        ' The Finally block turns off SplashFrom.LoadingCircle1 whether the delete succeeds or
        ' throws.
        SplashThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        SplashThread.Priority = System.Threading.ThreadPriority.Highest
        SplashThread.IsBackground = True
        SplashThread.Start()
        Try
            With pclsTrxSOPLInvtAdjBatch
                If .gf_ValidateUserSecurities(False) Then
                    If clsData.gf_DeleteTrans(lngReturn) = System.Windows.Forms.DialogResult.Yes Then
                        ' The delete is carried out by clearing every row's Select cell and then
                        ' saving through gf_SaveRecord, not by a separate delete call. On success
                        ' the form is reset to an empty Saved state.
                        For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then
                            .gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup,
                                              cboEntity, cboGrpAllocateSegment, cboEntityAllocateSegment)
                            clearForm()
                            mblnDirty = clsData.Modified.Saved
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
#End Region

#Region "Save N Close"
    ''' <summary>
    ''' Checks rights, validates in "Save" mode and saves, closing only when all three succeed.
    ''' Errors go to gf_ErrorHandler, and the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With Me.pclsTrxSOPLInvtAdjBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2, cboGrpAllocateSegment) Then
                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then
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
#End Region

#Region "Save N New"
    ''' <summary>
    ''' Saves, then resets the form for a new batch. The grid is hidden while it is reinitialised,
    ''' and sBatchName is cleared so the next batch name typed is treated as a change.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With Me.pclsTrxSOPLInvtAdjBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Save", txtAggregateCode2, cboGrpAllocateSegment) Then
                        If .gf_SaveRecord(dgvDetails, cboBatch, cboPeriod, txtAggregateCode2, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then
                            clearForm()
                            dgvDetails.Visible = False
                            .gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup,
                                              cboEntity, cboGrpAllocateSegment, cboEntityAllocateSegment)
                            dgvDetails.Visible = True
                            mblnDirty = clsData.Modified.Saved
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
#End Region

#Region "Process"
    ''' <summary>
    ''' Runs the batch process. The form is disabled and a progress thread started first. After
    ''' checking process rights, the row filter is reset, the data is validated in "Process" mode,
    ''' and gf_ProcessData runs with this form as argument. Every path ends in the Finally block,
    ''' which re-enables the form and stops the loading circle.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim ProcessThread As Threading.Thread
        'Common Settings
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        ProcessThread = Nothing
        ProcessThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        ProcessThread.Priority = System.Threading.ThreadPriority.Highest
        ProcessThread.IsBackground = True

        '----Using Background Process----
        ProcessThread.Start()
        '----Using Background Process----
        Try
            With pclsTrxSOPLInvtAdjBatch
                If .gf_ValidateBatchProcessUserSecurities Then
                    Me.ChkAll.Checked = False
                    ' The handler is called directly because setting Checked to False raises no
                    ' CheckedChanged event when it is already False. The direct call makes sure
                    ' the row filter matches the current Select values before validation.
                    chkAll_CheckedChanged(Nothing, Nothing)
                    If .gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboPeriod, "Process", txtAggregateCode2, cboGrpAllocateSegment) Then
                        Me.BringToFront()
                        .gf_ProcessData(Me)
                        Me.BringToFront()
                    End If
                End If
            End With
            ' Requires for prevent crash formula issue form.
            Application.DoEvents()
            'Common settings

            Me.BringToFront()
            Me.Activate()

            ' Delay to make sure frmProcessing able to finish closing
            System.Threading.Thread.Sleep(1000)

            ' Re-enabled the detail screen
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            '-----Using Aborting Process----
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            ' Delay to make sure frmProcessing able to finish closing
            System.Threading.Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False
            ' Re-enabled the detail screen
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' This runs after the Catch block too, so the form is re-enabled and the circle
            ' stopped again even when the Catch block already did so.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            ' Re-enabled the detail screen
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub


#End Region

#End Region

#Region "Textbox Change Text"
    ''' <summary>
    ''' Editing the aggregate code or either allocate-segment text clears errors and marks the form
    ''' Modified. clearForm's default text triggers this as well.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode2.TextChanged, cboGrpAllocateSegment.TextChanged, cboEntityAllocateSegment.TextChanged
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modified
    End Sub
#End Region

#Region "Subroutine"
    ''' <summary>
    ''' Resets the form to a new, empty batch. Setting ChkAll to True runs chkAll_CheckedChanged,
    ''' which makes every grid row visible again.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        txtAggregateCode2.Text = "SOPL Invt SP Adj"
        ChkAll.Checked = True
    End Sub
#End Region

#Region "Checkbox Function"
    ''' <summary>
    ''' Sets every row's Select cell to match Show All, then mirrors the value into ChkAll.
    ''' Unchecking therefore clears all Select cells. ChkAll's handler then finds no selected row,
    ''' so it hides nothing and all rows stay visible.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Modified
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With an empty grid, nothing happens. When checked, every row is shown. When unchecked, rows
    ''' are hidden only if at least one row has Select set. For example, with Select values True,
    ''' False, False, rows 2 and 3 are hidden; with all False, visibility is left unchanged.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnData As Boolean
        Try

            If Me.dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            If ChkAll.Checked = True Then
                For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView cannot hide the row
                ' that holds its current cell.
                Me.dgvDetails.CurrentCell = Nothing
                For i As Integer = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnData = True
                        Exit For
                    End If
                Next
                If (blnData = True) Then
                    For i As Integer = 0 To Me.dgvDetails.RowCount - 1
                        If (Me.dgvDetails.Rows(i).Cells("Select").Value = False) Then
                            Me.dgvDetails.Rows(i).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region


End Class
