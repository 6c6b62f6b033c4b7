' Maintains and runs small-balance elimination batches: the user names a batch, picks a period,
' exclusion list, account type and thresholds, ticks grid rows, and then saves, deletes or
' processes the batch through clsTrxSmallBalEliBatch, which fills, validates and persists every
' control handed to it. Edit state lives in mblnDirty: the TextChanged, CellValueChanged and check
' handlers set it to Modified, and successful loads, saves and resets set it back to Not_Modified.
' sBatchName remembers the batch now on screen, so cboBatch_Validated can tell when the user moves
' to another batch and offer to save first. The save, delete and process toolbar actions run a
' security check first; save and process then call gf_Validate, and the form is reset or closed
' only when gf_SaveRecord reports success.
Imports FMergeBusiness.clsData

Public Class Trx_SmallBalEli_Batch

    ''' <summary>
    ''' Declared as Object but holds Modified enum values; every handler compares it against
    ''' Modified.Not_Modified or Modified.Modified.
    ''' </summary>
    Dim mblnDirty As Object = Modified.Not_Modified
    Dim pclsTrxSmallBalEliBatch As New clsTrxSmallBalEliBatch
    Dim blnDirty As Boolean
    ''' <summary>
    ''' Batch name last loaded or settled on; empty means no batch is loaded, and the save actions
    ''' and delete reset it to empty after reinitialising the form.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Shared with gf_Validate so its error markers can be cleared by the TextChanged handlers once
    ''' the user edits an input.
    ''' </summary>
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Holds the Yes/No/Cancel answer from gf_NavigateRecord when switching batches with unsaved
    ''' edits.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    Private Sub Trx_SmallBalEli_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        Call pclsTrxSmallBalEliBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup, cboEntity, cboExclList, cboAccType, cboGrpAllocateSegment, cboEntityAllocateSegment)

        dgvDetails.Enabled = True
        blnDirty = True

        clearForm()
        ' clearForm changes several texts, which fires the TextChanged handlers and sets Modified,
        ' so the flag is reset only after it.
        mblnDirty = Modified.Not_Modified

        ' The view permission is checked after initialisation; a user without it sees the form
        ' close right away.
        If Not gf_ValidateAllowViewForm("SmallBalElimination", UserGroupId) Then
            Me.Close()
            Exit Sub
        End If

    End Sub


#Region "Combo Events"

    ''' <summary>
    ''' Tidies the period lookup grid after binding; which columns exist depends on ReturnValue, so
    ''' each case hides only that mode's code columns and relabels its display column.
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

    ''' <summary>
    ''' Hides the code column so the lookup shows only descriptive columns.
    ''' </summary>
    Private Sub cboPostAccCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPostAccCode.DataCompleteBinding

        Dim dgv As DataGridView = cboPostAccCode.frmLookUpDGV.dgvLookUp
        dgv.Columns("Fin_COA_Code").Visible = False
        dgv = Nothing

    End Sub

    Private Sub cboExclList_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExclList.DataCompleteBinding

        Dim dgv As DataGridView = cboExclList.frmLookUpDGV.dgvLookUp
        dgv.Columns("Fin_SmallBalExclList_Code").Visible = False
        dgv = Nothing

    End Sub

    Private Sub cboAccType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAccType.DataCompleteBinding

        Dim dgv As DataGridView = cboAccType.frmLookUpDGV.dgvLookUp
        dgv.Columns("ParameterID").Visible = False
        dgv = Nothing

    End Sub

    ''' <summary>
    ''' A non-blank account type reveals the post account and aggregate code inputs and refills them
    ''' for that type through the three-control overload of gf_IntializeForm; blanking it hides them
    ''' again.
    ''' </summary>
    Private Sub cboAccType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccType.TextChanged

        ErrorProvider.Clear()
        mblnDirty = Modified.Modified

        If cboAccType.Text.Trim <> "" Then
            gf_AccTypeControlHide(True)

            Call pclsTrxSmallBalEliBatch.gf_IntializeForm(cboAccType, cboPostAccCode, txtAggregateCode2)

        Else
            gf_AccTypeControlHide(False)
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the four posting-related controls together so labels and inputs never get out
    ''' of step.
    ''' </summary>
    Private Sub gf_AccTypeControlHide(ByRef blnVisible As Boolean)

        lblPostAccCode.Visible = blnVisible
        cboPostAccCode.Visible = blnVisible
        lblAggregateCode2.Visible = blnVisible
        txtAggregateCode2.Visible = blnVisible

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the batch combo with a name different from sBatchName. With no
    ''' pending edits the named batch is loaded directly. With pending edits the user is asked
    ''' whether to save when a batch was already loaded, or, when none was, when gf_RetrieveRecord
    ''' returns True for the typed name.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub

        Try

            Dim strBatchName As String = ""
            ' Local alias of the form field; setting it to Nothing at the end clears only this
            ' alias.
            Dim pclsTrxSmallBalEliBatch As clsTrxSmallBalEliBatch = Me.pclsTrxSmallBalEliBatch
            Dim blnExit As Boolean
            Dim blnRetrieve As Boolean
            Dim blnRecordFound As Boolean

            If mblnDirty = Modified.Not_Modified Then
                blnRetrieve = True
            Else
                If sBatchName <> "" Then
                    blnExit = True
                Else
                    If pclsTrxSmallBalEliBatch.gf_RetrieveRecord(dgvDetails, cboBatch, cboExclList, ChkAll, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, cboGrpAllocateSegment, blnRecordFound, chkShowAll, True) Then
                        blnExit = True
                    Else
                        blnExit = False
                    End If
                End If

                If blnExit = True Then

                    ' The new name is kept aside and the old one restored, so the prompt and any
                    ' save act on the batch being left.
                    strBatchName = cboBatch.Text
                    cboBatch.Text = sBatchName
                    lngMessage = gf_NavigateRecord(mblnDirty)

                    If lngMessage = MsgBoxResult.Yes Then
                        ' Yes: the old batch must pass security, validation and save before the
                        ' switch happens; if validation or save fails, blnRetrieve stays False and
                        ' the old name remains.
                        If pclsTrxSmallBalEliBatch.gf_ValidateUserSecurities(True) Then
                            If pclsTrxSmallBalEliBatch.gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboExclList, cboPeriod, "Save", cboAccType, cboPostAccCode, txtAggregateCode2, cboGrpAllocateSegment, txtMinThres, txtMaxThres) Then
                                If pclsTrxSmallBalEliBatch.gf_SaveRecord(dgvDetails, cboBatch, cboExclList, cboPeriod, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then
                                    cboBatch.Text = strBatchName
                                    blnRetrieve = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnRetrieve = False
                        End If

                    ElseIf lngMessage = MsgBoxResult.No Then
                        cboBatch.Text = strBatchName
                        blnRetrieve = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        blnRetrieve = False
                    End If


                End If
            End If

            If blnRetrieve = True Then
                ' The first retrieval (last argument True) decides whether loading goes ahead; the
                ' second, with chkShowAll cleared, fills the grid and reports through
                ' blnRecordFound whether the batch already exists.
                If pclsTrxSmallBalEliBatch.gf_RetrieveRecord(dgvDetails, cboBatch, cboExclList, ChkAll, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, cboGrpAllocateSegment, blnRecordFound, chkShowAll, True) Then
                    dgvDetails.SuspendLayout()

                    dgvDetails.CurrentCell = Nothing

                    ' Clearing chkShowAll fires chkShowAll_CheckedChanged when it was ticked,
                    ' which unticks every row and sets Modified; the flag is therefore settled
                    ' after the second retrieval.
                    chkShowAll.Checked = False
                    pclsTrxSmallBalEliBatch.gf_RetrieveRecord(dgvDetails, cboBatch, cboExclList, ChkAll, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, cboGrpAllocateSegment, blnRecordFound, chkShowAll, False)
                    ' An existing batch loads clean; a name with no record is a new batch and
                    ' counts as unsaved.
                    If blnRecordFound Then
                        ChkAll.Checked = False
                        mblnDirty = Modified.Not_Modified
                    Else
                        mblnDirty = Modified.Modified
                    End If

                    dgvDetails.ResumeLayout()
                    dgvDetails.Visible = True
                Else
                    ' Retrieval refused: a changed name is still treated as an edit to be saved.
                    If cboBatch.Text.Trim <> sBatchName Then
                        mblnDirty = Modified.Modified
                    End If
                End If
            Else

                If cboBatch.Text.Trim <> "" Then
                    mblnDirty = Modified.Modified
                End If
            End If
            ' Recorded in every branch, so revalidating the same text exits early at the top of
            ' the handler.
            sBatchName = cboBatch.Text

            pclsTrxSmallBalEliBatch = Nothing
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Shared by both allocate-segment lookups; sender is cast to the lookup control so one body
    ''' serves either.
    ''' </summary>
    Private Sub cboAllocateSegment_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGrpAllocateSegment.DataCompleteBinding, cboEntityAllocateSegment.DataCompleteBinding

        Dim pcboLookup As DrateTix.FMerge_LookUpDGV = sender
        Dim dgv As DataGridView = pcboLookup.dgvLookUp
        dgv.Columns("ParameterType").Visible = False
        dgv.Columns("ParameterID").Visible = False
        dgv = Nothing

    End Sub

#End Region


    ''' <summary>
    ''' Any cell edit marks the form modified except edits in the Progress and Status columns, and
    ''' only while some cell is selected; an exception here is swallowed and leaves the flag
    ''' unchanged.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try

                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then mblnDirty = Modified.Modified
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' gf_CloseForm decides from the dirty flag whether to prompt; Yes runs the full save-and-close
    ''' path, which closes only if the save succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' gf_RetrieveDeleteRecord yields a code for the named batch; 0 ends the delete before the busy
    ''' indicator starts.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then Exit Sub

        Dim intCode As Integer = pclsTrxSmallBalEliBatch.gf_RetrieveDeleteRecord(cboBatch.Text)

        If intCode = 0 Then Exit Sub

        Dim ErrorProvider As New ErrorProvider
        Dim ThreadA As Threading.Thread = Nothing
        ThreadA = New Threading.Thread(AddressOf BackgroundProcessBar) ' declare thread 
        Me.Cursor = Cursors.WaitCursor
        ThreadA.Priority = System.Threading.ThreadPriority.Highest
        ThreadA.IsBackground = True
        ' A background thread runs BackgroundProcessBar while the UI thread does the work; the
        ' Finally block turns the loading circle off again.
        ThreadA.Start() 'start SplashForm thread

        Try

            Dim pclsTrxSmallBalEliBatch As clsTrxSmallBalEliBatch = Me.pclsTrxSmallBalEliBatch

            If pclsTrxSmallBalEliBatch.gf_ValidateUserSecurities(False) Then
                If gf_DeleteTrans(intCode) = Windows.Forms.DialogResult.Yes Then
                    ' Deletion is carried out by unticking every row's Select cell and saving the
                    ' batch in that state through gf_SaveRecord.
                    For i As Integer = 0 To dgvDetails.Rows.Count - 1 Step 1
                        dgvDetails.Rows(i).Cells("Select").Value = False
                    Next
                    If pclsTrxSmallBalEliBatch.gf_SaveRecord(dgvDetails, cboBatch, cboExclList, cboPeriod, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then

                        ' After a successful delete the lookups are rebuilt and the form cleared,
                        ' with the flag and sBatchName reset so the next name is treated as new.
                        Call pclsTrxSmallBalEliBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup, cboEntity, cboExclList, cboAccType, cboGrpAllocateSegment, cboEntityAllocateSegment)
                        clearForm()
                        mblnDirty = Modified.Not_Modified
                        sBatchName = ""
                    End If
                End If
            End If

            pclsTrxSmallBalEliBatch = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False

        End Try
    End Sub

    ''' <summary>
    ''' Security, validation and save must each succeed before the form closes; failures leave it
    ''' open, and exceptions go to the shared error handler.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            Try

                Dim pclsTrxSmallBalEliBatch As clsTrxSmallBalEliBatch = Me.pclsTrxSmallBalEliBatch

                If pclsTrxSmallBalEliBatch.gf_ValidateUserSecurities(True) Then
                    If pclsTrxSmallBalEliBatch.gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboExclList, cboPeriod, "Save", cboAccType, cboPostAccCode, txtAggregateCode2, cboGrpAllocateSegment, txtMinThres, txtMaxThres) Then
                        If pclsTrxSmallBalEliBatch.gf_SaveRecord(dgvDetails, cboBatch, cboExclList, cboPeriod, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then Me.Close()
                    End If
                End If

                pclsTrxSmallBalEliBatch = Nothing
            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)
            End Try

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' After a successful save the grid is hidden while gf_IntializeForm rebuilds it, then the form
    ''' is cleared for a fresh batch entry.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            Try

                Dim pclsTrxSmallBalEliBatch As clsTrxSmallBalEliBatch = Me.pclsTrxSmallBalEliBatch

                If pclsTrxSmallBalEliBatch.gf_ValidateUserSecurities(True) Then
                    If pclsTrxSmallBalEliBatch.gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboExclList, cboPeriod, "Save", cboAccType, cboPostAccCode, txtAggregateCode2, cboGrpAllocateSegment, txtMinThres, txtMaxThres) Then
                        If pclsTrxSmallBalEliBatch.gf_SaveRecord(dgvDetails, cboBatch, cboExclList, cboPeriod, txtAggregateCode2, cboAccType, cboPostAccCode, txtMinThres, txtMaxThres, Me.Name, cboGrpAllocateSegment, cboEntityAllocateSegment) Then
                            dgvDetails.Visible = False

                            Call pclsTrxSmallBalEliBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch, cboGroup, cboEntity, cboExclList, cboAccType, cboGrpAllocateSegment, cboEntityAllocateSegment)

                            dgvDetails.Visible = True
                            clearForm()
                            mblnDirty = Modified.Not_Modified
                            sBatchName = ""
                        End If
                    End If
                End If

                pclsTrxSmallBalEliBatch = Nothing
            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)
            End Try

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The form is disabled and a busy indicator thread started before processing; the Catch and
    ''' Finally blocks both re-enable and refresh the form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim ThreadA As Threading.Thread = Nothing
        ThreadA = New Threading.Thread(AddressOf BackgroundProcessBar) ' declare thread 
        Me.Cursor = Cursors.WaitCursor
        ThreadA.Priority = System.Threading.ThreadPriority.Highest
        ThreadA.IsBackground = True
        ThreadA.Start() 'start SplashForm thread

        Try

            Dim pclsTrxSmallBalEliBatch As clsTrxSmallBalEliBatch = Me.pclsTrxSmallBalEliBatch

            If pclsTrxSmallBalEliBatch.gf_ValidateBatchProcessUserSecurities = True Then
                ' Setting Checked to False fires the handler only when the value changes, so it is
                ' also called directly to make sure unselected rows are filtered before
                ' validation.
                ChkAll.Checked = False
                chkAll_CheckedChanged(Nothing, Nothing)
                ' Validation runs in "Process" mode rather than "Save"; gf_ProcessData receives
                ' the form itself.
                If pclsTrxSmallBalEliBatch.gf_Validate(ErrorProvider, dgvDetails, cboBatch, cboExclList, cboPeriod, "Process", cboAccType, cboPostAccCode, txtAggregateCode2, cboGrpAllocateSegment, txtMinThres, txtMaxThres) Then
                    Me.BringToFront()
                    pclsTrxSmallBalEliBatch.gf_ProcessData(Me)
                    Me.BringToFront()
                End If
            End If

            pclsTrxSmallBalEliBatch = Nothing
            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            ' Waits one second before re-enabling the form.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort was requested on this thread, ResetAbort cancels it; otherwise a
            ' ThreadAbortException would be raised again at the end of the Catch block.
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
    ''' Common handler for the remaining editable inputs: any text change clears validation markers
    ''' and marks the batch modified.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAggregateCode2.TextChanged _
                                                                                                        , cboEntityAllocateSegment.TextChanged _
                                                                                                        , cboExclList.TextChanged _
                                                                                                        , cboGrpAllocateSegment.TextChanged _
                                                                                                        , txtMaxThres.TextChanged _
                                                                                                        , cboPostAccCode.TextChanged, txtMinThres.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.Modified
    End Sub

    ''' <summary>
    ''' Resets the inputs to their defaults: blank batch, exclusion list and account type, account
    ''' type reselected by ParameterID "1000", thresholds -1 and 1, and all rows shown. Callers
    ''' reset mblnDirty afterwards because these assignments fire TextChanged handlers.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboExclList.Text = ""
        cboAccType.Text = ""
        cboAccType.ReturnID("1000", "ParameterID") ' Post Acc Code
        txtMinThres.Text = "-1"
        txtMaxThres.Text = "1"
        ChkAll.Checked = True
    End Sub

    ''' <summary>
    ''' Ticks or unticks Select on every row to match the box, then sets ChkAll the same way, which
    ''' fires chkAll_CheckedChanged to show or filter rows.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1 Step 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            ErrorProvider.Clear()
            mblnDirty = Modified.Modified
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides unselected rows, but only when at least one row is
    ''' selected; for example, with three rows and only row 1 ticked, rows 0 and 2 are hidden, while
    ''' with none ticked all stay visible. An empty grid exits at once.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged

        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                For i As Integer = 0 To dgvDetails.Rows.Count - 1 Step 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first because DataGridView will not hide the row
                ' holding the current cell.
                dgvDetails.CurrentCell = Nothing
                Dim istatus As Boolean
                For i As Integer = 0 To dgvDetails.RowCount - 1 Step 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        istatus = True
                        Exit For
                    End If
                Next
                If istatus = True Then

                    For i As Integer = 0 To dgvDetails.RowCount - 1 Step 1

                        If dgvDetails.Rows(i).Cells("Select").Value = False Then

                            dgvDetails.Rows(i).Visible = False

                        End If

                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
