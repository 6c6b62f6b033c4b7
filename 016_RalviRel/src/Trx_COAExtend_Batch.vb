' A Windows Forms screen that loads, edits, saves, deletes, copies and processes a batch of
' chart-of-account rows shown in dgvDetails. The work itself is done by two helper objects:
' pclsTrxCOAExtendBatch handles setup, validation, retrieval, saving and the per-row
' gf_ImportExtendCOA call, and pclsTrxExtendBatchCommon handles grid setup and permission checks.
' Four pieces of form state tie the handlers together: mblnDirty records unsaved edits, sBatchName
' holds the last accepted batch name, blnCopy marks copy mode, and dsCOA is filled when the L4
' code changes and is later passed to the import. Every save path runs in the same order: a
' permission check, then gf_Validate, then gf_SaveRecord.
Imports FMergeBusiness
Imports DrateTix
Imports System.Threading

Public Class Trx_COAExtend_Batch


#Region "Declaration"
    ''' <summary>
    ''' Form-specific helper; it is also copied into locals inside several handlers, and those
    ''' locals are set to Nothing without touching this field.
    ''' </summary>
    Private pclsTrxCOAExtendBatch As New clsTrxCOAExtendBatch
    Private pclsTrxExtendBatchCommon As New clsTrxExtendBatchCommon
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set to Modified by edits and to Unmodified after a load or save. gf_CloseForm and
    ''' gf_NavigateRecord receive it to decide whether to ask about saving.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Private blnDirty As Boolean
    ''' <summary>
    ''' Becomes True once a copy is confirmed and is cleared by clearForm. While it is True,
    ''' cboBatch_Validated rejects a batch name that already exists instead of loading it, so copied
    ''' rows end up under a new name.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated; empty means no batch is loaded. Validation
    ''' exits early when the typed name equals this value.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Recreated empty on load and in clearForm. It is handed to gf_IntializeForm on every L4
    ''' change and to gf_ImportExtendCOA for each processed row.
    ''' </summary>
    Private dsCOA As DataSet

#End Region

#Region "Form Load"

    Private Sub Trx_COAExtend_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        pclsTrxCOAExtendBatch.gf_IntializeForm(Me.cboBatch, Me.cboL4AccountCode, Me.cboLevel2AccountCode, Me.cboLevel3AccountCode, Me.cboTypeOfAccount, Me.cboSubCategory)
        Me.dgvDetails.Visible = True

        pclsTrxExtendBatchCommon.gf_dgvInitialize(Me.dgvDetails, Me.Name)
        pf_SourceTargetFile()
        ' Checking ChkAll makes all grid rows visible through chkAll_CheckedChanged.
        Me.ChkAll.Checked = True
        blnCopy = False
        blnDirty = True
        dsCOA = New DataSet
        ' Reset last, so change events raised by the setup above (such as
        ' cboL4AccountCode_TextChanged) do not leave the form marked as edited.
        Me.mblnDirty = clsData.Modified.Unmodified

        ' The form closes after setup when the permission check fails.
        If Not clsData.gf_ValidateJustAdminAllowViewForm(clsData.UserGroupId) Then Me.Close()
    End Sub
#End Region



#Region "ToolBar Button Event"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim lngMessage As DialogResult

        ' Only a Yes answer runs the save-and-close path; every other answer is left to
        ' gf_CloseForm.
        lngMessage = clsData.gf_CloseForm(Me, Me.mblnDirty)
        If lngMessage = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngReturn As Integer
        Dim th As Thread

        ' An empty batch name makes Delete do nothing.
        If cboBatch.Text = "" Then

        Else
            ' The returned value decides whether there is anything to delete and is then passed to
            ' gf_DeleteTrans for the confirmation.
            lngReturn = pclsTrxCOAExtendBatch.gf_RetrieveDeleteRecord(Me.cboBatch.Text)
            If lngReturn = RecordState.NoRecord Then Exit Sub
            th = Nothing

            ' BackgroundProcessBar runs on a background thread while the delete runs on the UI
            ' thread; the Finally block switches LoadingCircle1 off whether or not the delete
            ' happened.
            th = New Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            th.Priority = ThreadPriority.Highest
            th.IsBackground = True
            th.Start()
            Try
                Dim pclsTrxCOAExtendBatch As clsTrxCOAExtendBatch = Me.pclsTrxCOAExtendBatch

                If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(False) Then
                    If clsData.gf_DeleteTrans(lngReturn) = DialogResult.Yes Then

                        'Unselect to avoid any UPDATE
                        Dim intLoop As Integer
                        For intLoop = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(intLoop).Cells("Select").Value = False
                        Next

                        ' The form is cleared and the grid reinitialised only when the save
                        ' reports success.
                        If pclsTrxCOAExtendBatch.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.Name) Then
                            clearForm()
                            pclsTrxExtendBatchCommon.gf_dgvInitialize(Me.dgvDetails, Me.Name)
                            Me.mblnDirty = clsData.Modified.Unmodified
                        End If
                    End If
                End If

                pclsTrxCOAExtendBatch = Nothing

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)

            Finally
                Me.Cursor = Cursors.Default : Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
            End Try

        End If
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim th As Thread


        If pclsTrxExtendBatchCommon.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        ' The form stays disabled while rows are processed and is re-enabled in both the Catch and
        ' the Finally blocks.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        th = Nothing

        th = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        th.Priority = ThreadPriority.Highest
        th.IsBackground = True
        th.Start()
        Try
            With Me.dgvDetails
                ' Puts the selection on the Select cell of the first visible row. For example, if
                ' rows 0 and 1 are hidden, row 2 gets it.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For intRow As Integer = 0 To .RowCount - 1
                            If .Rows(intRow).Visible = True Then
                                .Rows(intRow).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Clears last run's error text in column 1, the status, the progress and the
                    ' status colour on every row, hidden ones included.
                    For intIntialize As Integer = 0 To .RowCount - 1
                        .Rows(intIntialize).Cells.Item(1).ErrorText = ""
                        .Rows(intIntialize).Cells("Status").Value = ""
                        .Rows(intIntialize).Cells("Progress").Value = 0
                        .Rows(intIntialize).Cells("Status").Style.BackColor = System.Drawing.Color.White
                    Next
                End If

            End With

            ' The direct call makes the handler run even when ChkAll was already unchecked,
            ' because setting the same value raises no event. The handler hides unselected rows
            ' when at least one row is selected, so only the rows to process stay visible.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Saves the user's scroll position; it is restored after processing, and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            Dim pclsTrxCOAExtendBatch As clsTrxCOAExtendBatch = Me.pclsTrxCOAExtendBatch
            ' Rows are imported only when validation in "Process" mode passes.
            If pclsTrxCOAExtendBatch.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.cboL4AccountCode, Me.cboLevel2AccountCode, Me.cboLevel3AccountCode, Me.cboTypeOfAccount, Me.cboSubCategory, "Process") = True Then
                Application.DoEvents()
                For intLoop As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                    ' Selected rows are imported one at a time in grid order. Scrolling to each
                    ' row and calling DoEvents lets the grid repaint between rows, because this
                    ' loop runs on the UI thread.
                    If CBool(Me.dgvDetails.Rows(intLoop).Cells("Select").Value) Then
                        Me.dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intLoop)
                        Application.DoEvents()
                        Me.BringToFront()
                        Application.DoEvents()
                        Me.Refresh()
                        Application.DoEvents()
                        pclsTrxCOAExtendBatch.gf_ImportExtendCOA(Me.dgvDetails, dsCOA, Me.cboL4AccountCode, intLoop, Me.Name)
                    End If
                Next
                ' Waits one second after the last row before the cleanup steps run.
                System.Threading.Thread.Sleep(1000)
            End If
            pclsTrxCOAExtendBatch = Nothing

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default : Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            ' The form closes only when the permission check, the "Save" validation and the save
            ' all succeed; an exception goes to the error handler and the form stays open.
            If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(True) Then
                If pclsTrxCOAExtendBatch.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.cboL4AccountCode, Me.cboLevel2AccountCode, Me.cboLevel3AccountCode, Me.cboTypeOfAccount, Me.cboSubCategory, "Save") = True Then
                    If pclsTrxCOAExtendBatch.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.Name) = True Then Me.Close()
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try

    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(True) Then
                If pclsTrxCOAExtendBatch.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.cboL4AccountCode, Me.cboLevel2AccountCode, Me.cboLevel3AccountCode, Me.cboTypeOfAccount, Me.cboSubCategory, "Save") = True Then
                    ' Same chain as Save and Close, but on success the form is cleared and marked
                    ' unmodified for a new batch.
                    If pclsTrxCOAExtendBatch.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.Name) = True Then
                        clearForm()
                        pclsTrxExtendBatchCommon.gf_dgvInitialize(Me.dgvDetails, Me.Name)
                        Me.mblnDirty = clsData.Modified.Unmodified
                    End If
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click

        Dim dg As DialogResult
        Try
            ' Copy needs batch-process permission and a passing gf_ValidateCompareCommonCopy on
            ' the grid. On Yes, the grid rows stay but the batch name, sBatchName and the dirty
            ' flag are cleared, and blnCopy is set, so the next name typed is treated as a new
            ' batch.
            If pclsTrxExtendBatchCommon.gf_ValidateBatchProcessUserSecurities Then
                If pclsTrxExtendBatchCommon.gf_ValidateCompareCommonCopy(Me.dgvDetails) Then
                    dg = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, , False)
                    If dg = Windows.Forms.DialogResult.Yes Then
                        blnCopy = True : Me.cboBatch.Text = "" : Me.mblnDirty = clsData.Modified.Unmodified : Me.sBatchName = ""
                    End If
                End If
            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

#End Region

#Region "Lookup Event"

    Private Sub cboL4AccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboL4AccountCode.DataCompleteBinding

        ' Adjusts the lookup grid's columns each time its data binding completes.
        With Me.cboL4AccountCode.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "COA L4 Code"
            .Columns("Description").HeaderText = "COA L4 Description"
        End With
    End Sub

    Private Sub cboL4AccountCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboL4AccountCode.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Modified
        ' Each change to the L4 code clears errors, marks the form modified and reruns this
        ' overload of gf_IntializeForm with dsCOA and the four dependent combos.
        pclsTrxCOAExtendBatch.gf_IntializeForm(Me.cboL4AccountCode, Me.dsCOA, Me.cboLevel2AccountCode, Me.cboLevel3AccountCode, Me.cboTypeOfAccount, Me.cboSubCategory)
    End Sub

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnFound As Boolean, blnProceed As Boolean, blnOK As Boolean
        Dim sTemp As String
        Dim dlgResult As Windows.Forms.DialogResult
        Dim gclsTrxCOAExtendBatch As clsTrxCOAExtendBatch

        If cboBatch.Text = "" Then

        Else
            If cboBatch.Text = sBatchName Then
                Exit Sub
            End If

            Try
                sTemp = "" : gclsTrxCOAExtendBatch = Me.pclsTrxCOAExtendBatch
                ' Decides whether to prompt (blnProceed) and whether to load the typed name
                ' (blnOK). An unmodified form loads directly. A modified form with an earlier
                ' batch prompts, except in copy mode. A modified form with no earlier batch
                ' prompts only when the retrieval check passes; if that check fails, nothing is
                ' loaded.
                If Me.mblnDirty = clsData.Modified.Unmodified Then
                    blnOK = True
                ElseIf sBatchName <> "" Then
                    If blnCopy = False Then
                        blnProceed = True : blnOK = False
                    Else
                        blnProceed = False : blnOK = True
                    End If
                ElseIf gclsTrxCOAExtendBatch.gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.ChkAll, Me.Name, blnFound, Me.chkShowAll, True) = True Then
                    If blnCopy = False Then blnProceed = True Else blnOK = True
                Else
                    blnProceed = False
                End If

                If blnProceed = True Then
                    ' The combo is briefly set back to the old name so a Yes save stores the
                    ' pending edits under that name. The new name is put back only after a
                    ' successful save. If validation fails, the combo keeps the old name and blnOK
                    ' stays False.
                    sTemp = Me.cboBatch.Text
                    Me.cboBatch.Text = sBatchName
                    ' Example: sBatchName is "A", the form is modified and the user types "B".
                    ' Answering No discards the edits and loads "B", and Cancel puts "A" back.
                    lngMessage = CType(clsData.gf_NavigateRecord(Me.mblnDirty), MsgBoxResult)
                    If lngMessage = MsgBoxResult.Yes Then
                        If pclsTrxExtendBatchCommon.gf_ValidateUserSecurities(True) Then
                            If gclsTrxCOAExtendBatch.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.cboL4AccountCode, Me.cboLevel2AccountCode, Me.cboLevel3AccountCode, Me.cboTypeOfAccount, Me.cboSubCategory, "Save") = True Then
                                If gclsTrxCOAExtendBatch.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.Name) = True Then Me.cboBatch.Text = sTemp : blnOK = True
                            End If
                        Else
                            Me.cboBatch.Text = sBatchName : blnOK = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then
                        Me.cboBatch.Text = sTemp : blnOK = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        Me.cboBatch.Text = sBatchName : blnOK = False
                    End If
                End If

                If blnOK = True Then

                    ' The call with True acts as a check, and the call with False fills the grid.
                    ' The grid is hidden and its layout suspended during the fill. blnFound then
                    ' decides whether the loaded batch counts as unmodified.
                    If gclsTrxCOAExtendBatch.gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.ChkAll, Me.Name, blnFound, Me.chkShowAll, True) = True Then
                        If blnCopy = False Then
                            Me.dgvDetails.Visible = False : Me.dgvDetails.SuspendLayout()
                            gclsTrxCOAExtendBatch.gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.ChkAll, Me.Name, blnFound, Me.chkShowAll, False)
                            If blnFound = True Then
                                mblnDirty = clsData.Modified.Unmodified
                            Else
                                mblnDirty = clsData.Modified.Modified
                            End If
                            Me.dgvDetails.ResumeLayout() : Me.dgvDetails.Visible = True
                        ElseIf blnCopy = True Then
                            ' In copy mode an existing name is refused and the combo is blanked,
                            ' so sBatchName also becomes empty below.
                            dlgResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.cboBatch.Text = ""
                        End If
                    Else
                        ' A name the check does not accept counts as a new batch, so the form is
                        ' marked modified.
                        If Me.cboBatch.Text.Trim <> sBatchName Then
                            Me.mblnDirty = clsData.Modified.Modified
                        End If
                    End If
                Else
                    If Me.cboBatch.Text.Trim <> "" Then
                        Me.mblnDirty = clsData.Modified.Modified
                    End If
                End If

                ' Runs for every non-empty, changed name, so the next validation compares against
                ' whatever the combo now shows.
                sBatchName = Me.cboBatch.Text
                gclsTrxCOAExtendBatch = Nothing

            Finally
                Me.Cursor = Cursors.Default : Application.DoEvents()
            End Try
        End If
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged

        objError.Clear()
    End Sub

#End Region

#Region "Detail"
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' Changes to Progress and Status are ignored because processing writes those
                    ' columns. Changes made while no cell is selected do not mark the form either.
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = clsData.Modified.Modified
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        Try
            ' Sets Select on every row to match the checkbox and mirrors the state to ChkAll,
            ' which in turn shows or hides rows.
            For intLoop As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(intLoop).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.Modified

        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim intLoop As Integer
        Dim blnShow As Boolean

        Try
            If Me.dgvDetails.Rows.Count <= 0 Then Exit Sub

            ' Checked shows every row. Unchecked hides the unselected rows, but only if at least
            ' one row is selected; otherwise visibility is left unchanged.
            If Me.ChkAll.Checked = True Then
                For intLoop = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(intLoop).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView cannot hide the row
                ' that holds the current cell.
                Me.dgvDetails.CurrentCell = Nothing
                For intLoop = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(intLoop).Cells("Select").Value = True Then
                        blnShow = True : Exit For
                    End If
                Next
                If blnShow = True Then
                    For intLoop = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(intLoop).Cells("Select").Value = False Then Me.dgvDetails.Rows(intLoop).Visible = False
                    Next
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub


#End Region

#Region "Other Function"

    ''' <summary>
    ''' The dirty flag is not reset here; clearing cboL4AccountCode raises its TextChanged handler,
    ''' which marks the form modified, so callers set Unmodified after calling this.
    ''' </summary>
    Private Sub clearForm()

        pf_SourceTargetFile()
        Me.cboBatch.Text = "" : Me.cboBatch.Focus()
        Me.chkShowAll.Checked = False : Me.ChkAll.Checked = True
        sBatchName = "" : blnCopy = False
        dsCOA = New DataSet
        cboL4AccountCode.Text = "" : Me.cboLevel2AccountCode.Text = "" : Me.cboLevel3AccountCode.Text = ""
        cboTypeOfAccount.Text = "" : Me.cboSubCategory.Text = ""

    End Sub

    ''' <summary>
    ''' Locks the source group combo and shows clsData.GroupName; it is used on load and on every
    ''' clear.
    ''' </summary>
    Private Sub pf_SourceTargetFile()
        With cboSourceGroupFile
            .Enabled = False
            .AllowTextValidating = False
            .Text = clsData.GroupName
        End With
    End Sub

#End Region


End Class
