' Edits a named batch of rows in dgvDetails and turns the selected rows into journal entries or a
' report. Loading and saving go through pclsTrxInvTELNODORBatch, while pclsTrxInvtranSetupBatch
' supplies the security checks, validation and default NCI values. When the batch name changes,
' cboBatch_Validated decides whether to prompt, save the old batch and load the new one. The
' Process button walks the selected pending rows, alone or grouped by investing company, opens one
' database transaction per row or group, builds results in dgResult and hands them to a journal
' entry form created by reflection. Shared flags link the handlers: mblnDirty records unsaved
' edits, blnLoadForm marks programmatic grid loads, sBatchName holds the last accepted batch name
' and blnCopy marks copy mode.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class Trx_InvTELNODOR_Batch

    ''' <summary>
    ''' Batch business object that retrieves and saves the batch, saves each row's NCI percentage,
    ''' runs gf_BatchProcess per row, fills dgResult and produces the printed report.
    ''' </summary>
    Dim pclsTrxInvTELNODORBatch As New clsTrxInvTELNODORBatch
    ''' <summary>
    ''' Supplies user security checks, the save/process/generate validation, lookup columns for cell
    ''' editing, default NCI values per period and the reversal of a previous journal.
    ''' </summary>
    Dim pclsTrxInvtranSetupBatch As New clsTrxInvtranSetupBatch
    ''' <summary>
    ''' Used only while processing, to reset dgResult and cboEntity before each row or group is
    ''' built.
    ''' </summary>
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Saves the aggregate code taken from a row's Item cell (or the default aggregate in grouped
    ''' mode) before the row's NCI percentage is saved.
    ''' </summary>
    Dim pclsInvTranAgrCodeSetup As New clsInvTranAgrCodeSetup
    ''' <summary>
    ''' Reads the period end date that is given to the journal reversal and to the journal entry
    ''' form.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' True while code fills or rebuilds dgvDetails, so dgvDetails_CellValueChanged skips its
    ''' GroupBy tracking. Each loader sets it before filling the grid and clears it afterwards.
    ''' </summary>
    Dim blnLoadForm As Boolean
    ''' <summary>
    ''' Set by dgvDetails_CellValueChanged when a GroupBy cell is turned off after the form has
    ''' loaded.
    ''' </summary>
    Dim bCellIsChange As Boolean
    ''' <summary>
    ''' Modified.Yes after a user edit. gf_NavigateRecord and gf_CloseForm receive it to decide
    ''' whether to offer a save. Only a successful load of an empty batch, a save or a reset puts it
    ''' back to Modified.No.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private sFinCode As String
    ''' <summary>
    ''' Set by the Copy button. In cboBatch_Validated it turns a lookup of an existing batch name
    ''' into a refusal, so copied rows can only go under a new name. clearForm resets it.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Name last accepted by cboBatch_Validated. An empty value means no saved batch is loaded. It
    ''' is compared with the typed name to detect a change and written back to cboBatch when a
    ''' switch is cancelled or refused.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Collects field errors from gf_Validate and gf_ProcessReport. It is cleared before each
    ''' validation and on every default text change.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Answer to the unsaved-changes prompt in cboBatch_Validated: Yes saves the old batch, No
    ''' discards it and Cancel stays on it.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    Private Sub Trx_InvTELNODOR_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'avoid call trigger validate
        blnLoadForm = True

        'Hide tabpage
        tabInfomation.TabPages.Remove(tabpSummary)

        'assume form has not loaded yet so that the dgv will not compute
        blnLoadForm = True

        'Call to initialize form's data once it is load
        Dim bln As Boolean
        ' The summary tab is already removed at this point. This call binds the batch, period and
        ' minority interest lookups. The grid setup below needs the period lookup to exist,
        ' because it reads cboPeriod's Fin_Period_Code for the default NCI values.
        pclsTrxInvTELNODORBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)

        'Initialize the dgv
        pclsTrxInvTELNODORBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)

        'Initialize the dgv

        pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCI(dgvDetails, cboPeriod.Text("Fin_Period_Code"))

        ' Fills the group, entity and aggregation group lookups. The Process button later sets
        ' them by ID for each row.
        pclsTrxInvtranSetupBatch.gf_IntializeForm(cboGroup, cboEntity, cboAgrGroup)

        ' Checking ChkAll runs chkAll_CheckedChanged, which makes every grid row visible.
        ChkAll.Checked = True
        blnCopy = False
        ' Reset after all initialisation, because the setup calls can raise the change events that
        ' set mblnDirty to Modified.Yes.
        mblnDirty = Modified.No 'Use to track changing on data fields
        blnLoadForm = False 'allow change state of current record

        ' The view permission is checked only after the form is built. On refusal the form closes
        ' before the user can work with it.
        bln = FMergeBusiness.clsData.gf_ValidateAllowViewForm("AdvInterCoTrans", UserGroupId, False)
        If bln = False Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Runs each time the period lookup grid binds. It hides key columns and renames headers,
    ''' depending on which column the lookup returns.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        'Show data that want to dispaly only
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Only these three return columns are adjusted. Any other ReturnValue leaves the
            ' lookup grid exactly as it was bound.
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

    ''' <summary>
    ''' After a period is chosen, refreshes the NCI of every row whose DefaultNCI is ticked from
    ''' that period's defaults. A blank period leaves the grid untouched.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        If Not cboPeriod.Text.Trim = "" Then
            'Return Fin_Period_Code
            Dim iRow As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' Rows with DefaultNCI off keep whatever NCI the user typed.
                        If .Rows(iRow).Cells("DefaultNCI").Value = True Then
                            pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetails, iRow, cboPeriod.Text("Fin_Period_Code"))
                        End If
                    Next
                End If
            End With
        End If
    End Sub

    Private Sub cboBatch_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        ' Returns at once while dgvDetails has exactly eight columns, on an empty name, or when
        ' the name equals sBatchName, so revalidating the same batch does nothing.
        If dgvDetails.Columns.Count = 8 Then Exit Sub

        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub
        Dim iRow As Integer
        Dim sTag As String
        Try
            ' sTag keeps the newly typed name while the combo temporarily shows the old one during
            ' a save.
            sTag = ""
            With dgvDetails
                For iRow = 0 To .RowCount - 1
                    .Rows(iRow).Cells("Item").ErrorText = ""
                Next
            End With
            objError.Clear()
            With pclsTrxInvtranSetupBatch
                Dim blnNoData As Boolean
                Dim blnRetrieve As Boolean
                Dim blnSave As Boolean
                ' blnSave means "go on and load the typed batch", and blnRetrieve means "ask the
                ' user about unsaved changes first". With no pending edits the typed batch is
                ' loaded straight away.
                If mblnDirty = Modified.No Then 'Save successful or no data changed
                    blnSave = True
                Else
                    ' A previous batch name exists, so its edits are at stake. Outside copy mode
                    ' the user is asked. In copy mode the edits are not saved and the lookup goes
                    ' ahead, where an existing name is refused.
                    If Not sBatchName = "" Then 'New record
                        If Not blnCopy = True Then
                            blnRetrieve = True
                            blnSave = False
                        Else
                            blnRetrieve = False
                            blnSave = True
                        End If
                    Else
                        'Check current batch is exist or not
                        If pclsTrxInvTELNODORBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnNoData, chkShowAll, True) Then
                            If blnCopy = False Then
                                blnRetrieve = True
                            Else
                                blnSave = True
                            End If
                        Else
                            blnRetrieve = False
                        End If
                    End If
                    If blnRetrieve = True Then
                        ' The old name goes back into the combo so that the save below writes the
                        ' edits under the batch they belong to. The typed name is restored from
                        ' sTag only once the save succeeds.
                        sTag = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            ' When validation or the save fails, blnSave stays False and the combo
                            ' keeps the old name, so the form remains on the unsaved batch.
                            If .gf_ValidateUserSecurities(True) Then 'User must be allow in add/edit
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                                    If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then 'Save Successfull
                                        cboBatch.Text = sTag
                                        blnSave = True
                                    End If
                                End If
                            Else 'If user have no permission to save then remain to current tabpage to avoid save other record
                                cboBatch.Text = sBatchName
                                blnSave = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            ' No discards the edits and moves on to the typed batch.
                            cboBatch.Text = sTag
                            blnSave = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnSave = False
                        End If
                    End If
                End If

                If blnSave = True Then
                    ' First call only checks that the batch exists (last argument True). The
                    ' second call with False refills the grid while blnLoadForm suppresses GroupBy
                    ' tracking.
                    If pclsTrxInvTELNODORBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnNoData, chkShowAll, True) Then
                        If Not blnCopy = True Then
                            With dgvDetails
                                .SuspendLayout()
                                .CurrentCell = Nothing
                                ' Unchecking can raise chkShowAll_CheckedChanged, which clears
                                ' every Select cell and marks the form dirty. The retrieve that
                                ' follows refills the grid, and mblnDirty is set explicitly
                                ' afterwards.
                                chkShowAll.Checked = False
                                blnLoadForm = True
                                pclsTrxInvTELNODORBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnNoData, chkShowAll, False)
                                .ClearSelection()
                                blnLoadForm = False
                                ' An empty batch unchecks ChkAll and counts as unmodified. A batch
                                ' with rows is left marked Modified.Yes after loading.
                                If blnNoData = True Then
                                    ChkAll.Checked = False
                                    mblnDirty = Modified.No
                                Else
                                    mblnDirty = Modified.Yes
                                End If
                                .ResumeLayout()
                                .Visible = True
                            End With
                        Else
                            ' In copy mode an existing name is refused and the combo is emptied,
                            ' so the copied rows keep waiting for a new name.
                            Dim sMsg = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), _
                                                       "", _
                                                       MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A new, unknown name differing from the previous one marks the form
                        ' dirty, so the batch will be offered for saving.
                        If Not cboBatch.Text.Trim = sBatchName Then
                            mblnDirty = Modified.Yes
                        End If
                    End If
                Else
                    ' When the switch was not completed, a non-empty name in the combo still marks
                    ' the form dirty.
                    If Not cboBatch.Text.Trim = "" Then
                        mblnDirty = Modified.Yes
                    End If

                End If
                ' Records whatever the combo now shows: the typed name, the old name after a
                ' refusal or cancel, or empty.
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboMIBS_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMIBS.DataCompleteBinding
        cboMinorityInterestDataBinding(cboMIBS)
    End Sub

    Private Sub cboMIPL_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMIPL.DataCompleteBinding
        cboMinorityInterestDataBinding(cboMIPL)
    End Sub

    ''' <summary>
    ''' Shared by both minority interest lookups. It hides the key and row-number columns and
    ''' relabels COA_Code for display.
    ''' </summary>
    Private Sub cboMinorityInterestDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The lookup column is chosen from the first selected cell, not from e.ColumnIndex. With no
    ''' selected cell the edit is cancelled. Any exception is shown in a message box instead of
    ''' propagating.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsTrxInvtranSetupBatch.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the batch dirty on user-visible edits. Progress and Status are excluded because
    ''' processing writes them on every step. Changes made while no cell is selected do not set the
    ''' flag.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    If Not e.ColumnIndex = .Columns("Progress").Index And Not e.ColumnIndex = .Columns("Status").Index Then
                        mblnDirty = Modified.Yes
                    End If
                Catch
                End Try
            End If

            ' Tracked only outside programmatic loads, and only when GroupBy is switched off.
            If blnLoadForm = False Then
                If e.ColumnIndex = .Columns("GroupBy").Index Then
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the row's locking rules after an edit: beige cells are read-only and filled by the
    ''' form, white cells are editable.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' With DefaultNCI ticked, NCI is locked and refilled from the selected period's
                ' default. Unticking unlocks it but keeps the current value.
                If .Rows(e.RowIndex).Cells("DefaultNCI").Value = True Then
                    .Rows(e.RowIndex).Cells("NCI").ReadOnly = True
                    .Rows(e.RowIndex).Cells("NCI").Style.BackColor = Color.Beige

                    pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetails, e.RowIndex, cboPeriod.Text("Fin_Period_Code"))
                Else
                    .Rows(e.RowIndex).Cells("NCI").ReadOnly = False
                    .Rows(e.RowIndex).Cells("NCI").Style.BackColor = Color.White
                End If

                ' Grouped rows share the default remark, so Remark is locked and overwritten with
                ' the trimmed default. MainDataTextChanged keeps it in sync when the default
                ' changes later.
                If .Rows(e.RowIndex).Cells("GroupBy").Value = True Then
                    .Rows(e.RowIndex).Cells("Remark").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Remark").Style.BackColor = Color.Beige
                    .Rows(e.RowIndex).Cells("Remark").Value = clsExtended.IsDBStrNull(txtDefaultRemark.Text.Trim)
                Else
                    .Rows(e.RowIndex).Cells("Remark").ReadOnly = False
                    .Rows(e.RowIndex).Cells("Remark").Style.BackColor = Color.White
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Only a Yes answer saves, through the Save and Close path. A save that fails validation
        ' or permissions leaves the form open.
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub
    ''' <summary>
    ''' Exceptions are reported, and a failed save leaves the form open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' Three gates run in order: add/edit permission, field validation in "Save" mode, then the
        ' save itself. The form closes only when all three pass.
        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities(True) Then 'User must be allow in add/edit
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then 'Save Successfull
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
    ''' Runs the same three gates as Save and Close. After a successful save it resets the form to a
    ''' fresh batch, like the Load handler.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities(True) Then 'User must be allow in add/edit
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then 'Save Successfull
                            ' clearForm changes the default text boxes, which raises
                            ' MainDataTextChanged and sets mblnDirty. For that reason the flag is
                            ' reset to Modified.No only after the grid is rebuilt.
                            clearForm()
                            pclsTrxInvTELNODORBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)
                            blnLoadForm = True
                            pclsTrxInvTELNODORBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                            pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCI(dgvDetails, cboPeriod.Text("Fin_Period_Code"))
                            blnLoadForm = False
                            mblnDirty = Modified.No
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim iDelTran As Integer
        Dim thrdDelete As Threading.Thread
        Dim iRow As Integer

        ' A blank batch name or a zero result from gf_RetrieveDeleteRecord returns before the
        ' progress thread starts or the cursor changes.
        If cboBatch.Text = "" Then Exit Sub

        'Function will validate data usersecurities. Delete recordset and user security if exist
        iDelTran = pclsTrxInvTELNODORBatch.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)

        If iDelTran = 0 Then Exit Sub

        thrdDelete = Nothing
        ' Starts the shared progress display on a background thread. It is stopped in Finally by
        ' deactivating SplashFrom.LoadingCircle1, whatever the outcome.
        thrdDelete = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor
        thrdDelete.Priority = System.Threading.ThreadPriority.Highest
        thrdDelete.IsBackground = True
        thrdDelete.Start()

        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities(False) Then  'User must be allow in add/edit
                    ' gf_DeleteTrans receives the count from gf_RetrieveDeleteRecord and returns
                    ' the user's confirmation.
                    If FMergeBusiness.clsData.gf_DeleteTrans(iDelTran) = DialogResult.Yes Then 'User confirm to delete the transaction
                        ' Every row's Select is cleared, and the batch is then saved through the
                        ' same gf_SaveRecordDefault call used by the save buttons. On success the
                        ' form is reset to a fresh batch.
                        For iRow = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(iRow).Cells("Select").Value = False
                        Next
                        If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then 'Save Successfull
                            clearForm()
                            pclsTrxInvTELNODORBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)
                            blnLoadForm = True
                            pclsTrxInvTELNODORBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                            pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCI(dgvDetails, cboPeriod.Text("Fin_Period_Code"))
                            blnLoadForm = False
                            mblnDirty = Modified.No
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

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thrdProcess As Threading.Thread
        Dim blnNoError As Boolean
        Dim iRow, j As Integer
        Dim sInvTELNODOR As String
        Dim sInvTELNODORTrnsID As String
        Dim sUsedNCI As String
        Dim sDefaultRemark As String
        Dim blnTransOpen As Boolean

        'to verify user's usersecurities        
        If Not pclsTrxInvtranSetupBatch.gf_ValidateBatchProcessUserSecurities Then
            Exit Sub
        End If

        Dim sAssemblyName As String
        Dim sClassName As String
        Dim objAssembly As System.Reflection.Assembly
        Dim assmName As System.Reflection.AssemblyName
        Dim frmCallObject As Windows.Forms.Form
        Dim typeX As System.Type

        If dgvDetails.RowCount = 0 Then Exit Sub
        ' The form stays disabled for the whole run. Finally re-enables it on every exit path,
        ' including the early Return after a failed audit insert.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        thrdProcess = Nothing
        thrdProcess = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor
        thrdProcess.Priority = System.Threading.ThreadPriority.Highest
        thrdProcess.IsBackground = True
        thrdProcess.Start()

        Try
            With dgvDetails
                ' Every row is reset to Progress 0 with no status or error text. Progress 0 is
                ' what marks a row as pending below: once StatusProgress raises a group member's
                ' Progress, later loop passes skip that row.
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Item").ErrorText = ""
                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Select").ErrorText = ""
                    .Rows(iRow).Cells("NCI").ErrorText = ""
                Next
            End With
            clearErrorText()
            objError.Clear()
            Dim sTELNODORSetupCode As String = ""
            Dim sAggregateCode As String = ""
            sInvTELNODOR = ""
            sInvTELNODORTrnsID = ""
            sUsedNCI = ""
            sDefaultRemark = ""
            blnNoError = True

            ' The handler is called directly because setting Checked to False raises no event when
            ' ChkAll is already unchecked. If any row is selected, unselected rows are hidden.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Both validations must pass: gf_Validate in "Process" mode for the form
                    ' fields, then gf_ProcessValidate for the rows. Otherwise no row is processed.
                    If pclsTrxInvtranSetupBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Process", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_ProcessValidate(dgvDetails, cboPeriod, "Process") Then
                            For iRow = 0 To .Rows.Count - 1
                                ' A row starts work only if it is selected, still pending and has
                                ' no error text on Item, Select or NCI. A failed group sets Select
                                ' error text on all its rows, which keeps its later rows out.
                                If dgvDetails.Rows(iRow).Cells("Select").Value Then
                                    If dgvDetails.Rows(iRow).Cells("Progress").Value = 0 Then 'Only process new row, if any rows have error during processing, then it will be int for retry purpose
                                        If clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("Item").ErrorText) = "" And _
                                            clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("Select").ErrorText) = "" And _
                                            clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("NCI").ErrorText) = "" Then
                                            ' Selects the current row's InvetingCoDesc cell, which
                                            ' also keeps SelectedCells non-empty for
                                            ' dgvDetails_CellValueChanged while the row is
                                            ' processed.
                                            dgvDetails.Rows(iRow).Cells("InvetingCoDesc").Selected = True
                                            sInvTELNODOR = ""
                                            sInvTELNODORTrnsID = ""
                                            ' sUsedNCI always starts with a lone "0" entry
                                            ' followed by code|percent pairs. For example, code 12
                                            ' with NCI 30 and code 15 with NCI 0 give "0,12|" plus
                                            ' the formatted 30. Code 15 is left out because zero
                                            ' NCI is skipped.
                                            sUsedNCI = "0,"
                                            blnNoError = True
                                            ' One transaction covers the whole row or group.
                                            ' blnTransOpen tells Finally whether a rollback is
                                            ' still owed if the loop is left early.
                                            FMergeBusiness.clsConnection.gf_BeginTrans()
                                            blnTransOpen = True
                                            ' Grouped rows use the form's default aggregate and
                                            ' remark instead of their own Item and Remark cells.
                                            If dgvDetails.Rows(iRow).Cells("GroupBy").Value Then 'Retrieve used NCI from same investing company and not allow to used for second time
                                                sAggregateCode = txtDefaultAggregate.Text
                                                sDefaultRemark = txtDefaultRemark.Text

                                                ' The scan starts at iRow itself, and the current
                                                ' row passes every filter, so the group always holds
                                                ' at least this row and sInvTELNODORTrnsID is never
                                                ' empty.
                                                For j = iRow To dgvDetails.Rows.Count - 1
                                                    ' A group is every later row that is selected,
                                                    ' grouped, has the same InvestingCo, is pending and
                                                    ' has no error text. Rows above iRow are never
                                                    ' added, because they were already handled when the
                                                    ' loop passed them.
                                                    If dgvDetails.Rows(j).Cells("Select").Value Then
                                                        If dgvDetails.Rows(j).Cells("GroupBy").Value Then
                                                            If dgvDetails.Rows(j).Cells("InvestingCo").Value = dgvDetails.Rows(iRow).Cells("InvestingCo").Value Then
                                                                If dgvDetails.Rows(j).Cells("Progress").Value = 0 Then 'Only process new row, if any rows have error during processing, then it will be int for retry purpose
                                                                    If clsExtended.IsDBStrNull(dgvDetails.Rows(j).Cells("Item").ErrorText) = "" And _
                                                                    clsExtended.IsDBStrNull(dgvDetails.Rows(j).Cells("Select").ErrorText) = "" And _
                                                                    clsExtended.IsDBStrNull(dgvDetails.Rows(j).Cells("NCI").ErrorText) = "" Then
                                                                        ' Setup codes are collected comma-separated; codes
                                                                        ' 12 and 15 give "12,15" once the trailing comma is
                                                                        ' removed below.
                                                                        sInvTELNODOR = sInvTELNODOR & dgvDetails.Rows(j).Cells("Fin_InvTELNODORSetupCode").Value & ","
                                                                        ' sInvTELNODORTrnsID holds grid row indexes; rows 2, 5
                                                                        ' and 7 give "2,5,7". StatusProgress and
                                                                        ' gf_BatchProcess use these to reach the rows again.
                                                                        sInvTELNODORTrnsID += j.ToString & ","
                                                                        'check NCI Percentage value and check with investing co with used NCI percentage
                                                                        If Not clsExtended.IsDBNumberNull(dgvDetails.Rows(j).Cells("NCI").Value) = 0.0 Then
                                                                            sUsedNCI = sUsedNCI & dgvDetails.Rows(j).Cells("Fin_InvTELNODORSetupCode").Value & "|" & DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dgvDetails.Rows(j).Cells("NCI").Value)) & ","
                                                                        End If

                                                                        'InvTranAgrCode Setup                         
                                                                        If blnNoError = True Then
                                                                            If clsExtended.IsDBStrNull(dgvDetails.Rows(j).Cells("Item").Value) <> "" Then
                                                                                ' The Item cell's aggregate code is saved only when
                                                                                ' it is non-empty. The failure message goes to every
                                                                                ' row collected so far.
                                                                                If Not pclsInvTranAgrCodeSetup.gf_SaveRecord("", clsExtended.IsDBStrNull(dgvDetails.Rows(j).Cells("Item").Value), True, "M_InvTran_AgrCode_Setup") Then
                                                                                    StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("AggregateCode2Err"), False)
                                                                                    blnNoError = False
                                                                                    Activate()
                                                                                    Application.DoEvents()
                                                                                    Me.BringToFront()
                                                                                    Activate()
                                                                                End If
                                                                            End If
                                                                        End If

                                                                        'Save Percentage Used on investing TELNODOR Sheet
                                                                        If blnNoError = True Then
                                                                            sTELNODORSetupCode = dgvDetails.Rows(j).Cells("Fin_InvTELNODORSetupCode").Value
                                                                            ' Saves this setup code's NCI percentage for the
                                                                            ' selected period, reading a blank NCI through
                                                                            ' IsDBNumberNull.
                                                                            If pclsTrxInvTELNODORBatch.gf_SaveRecord(sTELNODORSetupCode, cboPeriod, clsExtended.IsDBNumberNull(dgvDetails.Rows(j).Cells("NCI").Value)) = False Then
                                                                                StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("NCIPercentageErr"), False)
                                                                                blnNoError = False
                                                                                Activate()
                                                                                Application.DoEvents()
                                                                                Me.BringToFront()
                                                                                Activate()
                                                                            End If
                                                                        End If

                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                                If sInvTELNODOR.Length > 0 Then
                                                    sInvTELNODOR = sInvTELNODOR.Remove(sInvTELNODOR.Length - 1)
                                                End If
                                                If sInvTELNODORTrnsID.Length > 0 Then
                                                    sInvTELNODORTrnsID = sInvTELNODORTrnsID.Remove(sInvTELNODORTrnsID.Length - 1)
                                                End If

                                                ' Each element is a grid row index as text. The
                                                ' Visual Basic implicit conversion turns it into an
                                                ' integer when it is used as a row index or passed
                                                ' on.
                                                Dim sArrID As String() = sInvTELNODORTrnsID.Split(",")
                                                'noted if data with same investing company, then those data will be same NCI% and same defaultAggregate
                                                If blnNoError Then
                                                    ' A gf_BatchProcess failure does not stop the loop:
                                                    ' the remaining group rows are still processed, but
                                                    ' blnNoError stays False and the group is rolled
                                                    ' back.
                                                    For j = 0 To sArrID.Length - 1
                                                        If Not pclsTrxInvTELNODORBatch.gf_BatchProcess(dgvDetails, sArrID(j)) Then
                                                            StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("TaxMovementCalculateFail"), False)
                                                            blnNoError = False
                                                            Activate()
                                                            Application.DoEvents()
                                                            Me.BringToFront()
                                                            Activate()
                                                        End If
                                                    Next
                                                End If
                                                ' A failed group marks all its rows, so that its later rows
                                                ' do not start a group of their own.
                                                If Not blnNoError Then
                                                    For j = 0 To sArrID.Length - 1
                                                        ' The status text that StatusProgress wrote to the
                                                        ' first row becomes Select error text on every group
                                                        ' row.
                                                        dgvDetails.Rows(sArrID(j)).Cells("Select").ErrorText = dgvDetails.Rows(iRow).Cells("Status").Value
                                                    Next
                                                End If
                                            Else 'No GroupBy
                                                ' A single row's index, converted to text, so
                                                ' StatusProgress can address it the same way as a
                                                ' group list.
                                                sInvTELNODORTrnsID = iRow

                                                sInvTELNODOR = dgvDetails.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value
                                                'check NCI Percentage value and check with investing co with used NCI percentage
                                                If Not clsExtended.IsDBNumberNull(dgvDetails.Rows(iRow).Cells("NCI").Value) = 0.0 Then
                                                    sUsedNCI = sUsedNCI & dgvDetails.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & "|" & DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dgvDetails.Rows(iRow).Cells("NCI").Value)) & ","
                                                End If

                                                'InvTranAgrCode Setup
                                                If clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("Item").Value) <> "" Then
                                                    If Not pclsInvTranAgrCodeSetup.gf_SaveRecord("", clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("Item").Value), True, "M_InvTran_AgrCode_Setup") Then
                                                        StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("AggregateCode2Err"), False)
                                                        blnNoError = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()
                                                    End If
                                                End If

                                                If blnNoError = True Then
                                                    sTELNODORSetupCode = dgvDetails.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value
                                                    If pclsTrxInvTELNODORBatch.gf_SaveRecord(sTELNODORSetupCode, cboPeriod, clsExtended.IsDBNumberNull(dgvDetails.Rows(iRow).Cells("NCI").Value)) = False Then
                                                        StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("NCIPercentageErr"), False)
                                                        blnNoError = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()
                                                    End If
                                                End If

                                                If blnNoError = True Then
                                                    If Not pclsTrxInvTELNODORBatch.gf_BatchProcess(dgvDetails, iRow) Then
                                                        StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("TaxMovementCalculateFail"), False)
                                                        blnNoError = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()
                                                    End If
                                                End If
                                                sAggregateCode = clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("Item").Value)
                                                sDefaultRemark = clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("Remark").Value)
                                            End If

                                            'Retrieve raw data using investing company principal currency and combine #0 code base
                                            If sUsedNCI.Length > 0 Then
                                                ' sUsedNCI always holds at least "0,", so trimming
                                                ' leaves at least "0". When no row has an NCI value,
                                                ' the list is just "0".
                                                sUsedNCI = sUsedNCI.Remove(sUsedNCI.Length - 1)
                                            End If

                                            ' A non-empty default remark fills in only when the
                                            ' row itself gave none. In grouped mode sDefaultRemark
                                            ' already equals the default text.
                                            If Not txtDefaultRemark.Text = "" Then
                                                If sDefaultRemark = "" Then
                                                    sDefaultRemark = txtDefaultRemark.Text
                                                End If
                                            End If


                                            ' On success Progress rises in 25-point steps through
                                            ' StatusProgress: 25 here, 50 after the journal
                                            ' reversal check and 75 after commit. Completion then
                                            ' sets it to 100 and colours the row green.
                                            If blnNoError = True Then
                                                StatusProgress(sInvTELNODORTrnsID, "")
                                                Me.BringToFront()
                                                ' dgResult and cboEntity are reset before each row
                                                ' or group, so results never carry over from the
                                                ' previous one.
                                                pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
                                                ' The hidden lookups are set by ID from the row.
                                                ' Both the group and the aggregation group take the
                                                ' InvestingCo value.
                                                cboEntity.ReturnID(dgvDetails.Rows(iRow).Cells("SellingEntityCode").Value, "Fin_Entity_Main_Code")
                                                cboGroup.ReturnID(dgvDetails.Rows(iRow).Cells("InvestingCo").Value, "Fin_Entity_Main_Code")
                                                cboAgrGroup.ReturnID(dgvDetails.Rows(iRow).Cells("InvestingCo").Value, "Fin_Entity_Main_Code")

                                                ' A date picker that is never shown carries the
                                                ' period end date into the reversal and the journal
                                                ' entry form.
                                                Dim dtmPicker As New FMergeControl.FMerge_DatePicker
                                                dtmPicker.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

                                                Dim sYearCode As String = ""
                                                Dim sPeriodCode As String = ""
                                                ' sYearCode and sPeriodCode start empty and are
                                                ' passed on unchanged by this code to
                                                ' gf_LoadWizardResult.
                                                blnNoError = pclsTrxInvtranSetupBatch.gf_ReversePrevJournal_SupportSchedule(cboGroup, cboAgrGroup, dtmPicker, sAggregateCode, cboPeriod, "", sYearCode, True, sPeriodCode)
                                                ' This step counts even when the reversal failed,
                                                ' because the failure message written next replaces
                                                ' the status.
                                                StatusProgress(sInvTELNODORTrnsID, "") 'Display success message when no error genarated
                                                If blnNoError = False Then
                                                    StatusProgress(sInvTELNODORTrnsID, "The previous journal could not be checked.", False)
                                                ElseIf pclsTrxInvTELNODORBatch.gf_RetrieveBatchData(dgResult, sInvTELNODOR, cboPeriod, sUsedNCI, cboMIBS, cboMIPL, txtTotalCredit, txtTotalDebit) = False Then
                                                    StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("RetrieveAmoscheduleFail"), False)
                                                    blnNoError = False
                                                    Activate()
                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                    Activate()
                                                End If
                                                If blnNoError Then
                                                    StatusProgress(sInvTELNODORTrnsID, "")
                                                    ' The commit comes before the balance check and the
                                                    ' journal form. A zero, unbalanced or unsaved
                                                    ' journal afterwards does not undo the rows' saved
                                                    ' data.
                                                    FMergeBusiness.clsConnection.gf_CommitTrans()
                                                    blnTransOpen = False

                                                    'Check total debt n cre only insert rows more than zero
                                                    Dim dblTotalDebit As Double = 0.0, dblTotalCredit As Double = 0.0
                                                    ' Both totals start at zero because TotalBalance
                                                    ' adds onto the values it is given.
                                                    TotalBalance(dblTotalDebit, dblTotalCredit)
                                                    ' A result with no amounts keeps Progress at 75 and
                                                    ' shows the message in yellow, as StatusProgress
                                                    ' does for any message.
                                                    If dblTotalDebit = 0.0 And dblTotalCredit = 0.0 Then
                                                        StatusProgress(sInvTELNODORTrnsID, "No data to process")
                                                    Else
                                                        ' The two totals are compared as exact Double
                                                        ' values, so any difference at all counts as
                                                        ' unbalanced.
                                                        If clsExtended.IsDBNumberNull(dblTotalDebit) <> clsExtended.IsDBNumberNull(dblTotalCredit) Then
                                                            StatusProgress(sInvTELNODORTrnsID, FMergeBusiness.clsError.resourcesError.GetString("TotalDebCreNotBalance"), False)
                                                            blnNoError = False
                                                            Activate()
                                                            Application.DoEvents()
                                                            Me.BringToFront()
                                                            Activate()
                                                        End If

                                                        If blnNoError Then
                                                            If dgResult.RowCount > 0 Then
                                                                Dim sYear, sPeriod As String
                                                                sYear = ""
                                                                sPeriod = ""
                                                                ' Splits the period code into a year and a period
                                                                ' for the audit record.
                                                                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)

                                                                Dim sGrpBy As String
                                                                If dgvDetails.Rows(iRow).Cells("GroupBy").Value = True Then
                                                                    sGrpBy = "Group By"
                                                                Else
                                                                    sGrpBy = "No Group By"
                                                                End If
                                                                'Call AuditTrail Insert
                                                                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, sGrpBy, "", "", sAggregateCode, "", "", cboGroup.Text, dgvDetails.Rows(iRow).Cells("SellingEntity").Value(), "", "", sYear, sPeriod, "", "Process Data", False, "") = False Then
                                                                    Return
                                                                End If

                                                                Dim message As String
                                                                sAssemblyName = "ObreRix"
                                                                sClassName = "Trx_JournalEntry"
                                                                assmName = New System.Reflection.AssemblyName()
                                                                ' The journal entry form is loaded by reflection
                                                                ' from ObreRix.exe in the application startup
                                                                ' folder.
                                                                assmName.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & sAssemblyName & ".exe"
                                                                ' Assembly.Load with a CodeBase path loads the
                                                                ' executable by file location.
                                                                objAssembly = System.Reflection.Assembly.Load(assmName)
                                                                Me.BringToFront()
                                                                frmCallObject = Nothing
                                                                ' The throwOnError argument is True, so a missing
                                                                ' type raises an exception here. The name match
                                                                ' ignores case.
                                                                typeX = objAssembly.GetType(sAssemblyName & "." & sClassName, True, True)
                                                                Me.BringToFront()
                                                                If Not typeX Is Nothing Then
                                                                    frmCallObject = CType(Activator.CreateInstance(typeX), Form)
                                                                    Me.BringToFront()
                                                                    frmCallObject.StartPosition = FormStartPosition.CenterScreen
                                                                    Me.BringToFront()
                                                                    ' A late-bound call: the thirteen arguments must
                                                                    ' match gf_LoadWizardResult's parameter order
                                                                    ' exactly, because CallByName cannot check them at
                                                                    ' compile time.
                                                                    CallByName(frmCallObject, "gf_LoadWizardResult", CallType.Method, dgResult, cboAgrGroup, cboGroup, dtmPicker, sAggregateCode, True, False, False, False, sDefaultRemark, sYearCode, False, sPeriodCode)
                                                                    Me.BringToFront()

                                                                    'Check has calling error recorded from called form. Eg. Sum of tax percentage in F.S. item must equal to 100%
                                                                    message = CallByName(frmCallObject, "gf_LoadWizardResultBatch", CallType.Method)
                                                                    ' The journal form is created, filled and disposed
                                                                    ' without being shown by this code.
                                                                    frmCallObject.Dispose()
                                                                    'The journal was not saved: the message stays as the status
                                                                    Me.BringToFront()
                                                                    If Not message = "" Then
                                                                        StatusProgress(sInvTELNODORTrnsID, message)
                                                                    Else
                                                                        StatusProgress(sInvTELNODORTrnsID, "", True) 'Display completed 
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' gf_RetrieveBatchData, or an earlier step, failed,
                                                    ' so this row's or group's saves are undone and the
                                                    ' row keeps its yellow status.
                                                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                                                    blnTransOpen = False
                                                End If
                                            Else
                                                FMergeBusiness.clsConnection.gf_RollbackTrans()
                                                blnTransOpen = False
                                            End If
                                            ' Reactivates the form after each row or group,
                                            ' because the journal form and the progress thread can
                                            ' take the focus.
                                            Activate()
                                            Application.DoEvents()
                                            Me.BringToFront()
                                            Activate()
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End With
            ' A one-second pause before re-enabling the form.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' A row's or group's transaction still open after an error is rolled back here.
            If blnTransOpen Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Builds lists of the selected rows and passes them to gf_ProcessReport. Only Select is
    ''' checked, so rows are not filtered by progress or error text as they are when processing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Dim sInvTELNODORSetupCode As String
        Dim sPercentageUsed As String
        Dim sInvBy As String
        Dim thrdProcess As Threading.Thread
        Dim iRow As Integer
        'Check whether user he can access to active form before print        
        If Not FMergeBusiness.clsData.gf_ValidateViewOnlyForm("AdvInterCoRpt", UserGroupId) Then
            Exit Sub
        End If

        If dgvDetails.RowCount = 0 Then Exit Sub
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        thrdProcess = Nothing
        thrdProcess = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor
        thrdProcess.Priority = System.Threading.ThreadPriority.Highest
        thrdProcess.IsBackground = True
        thrdProcess.Start()

        sInvTELNODORSetupCode = ""
        sPercentageUsed = ""
        sInvBy = ""

        Try
            With dgvDetails
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Item").ErrorText = ""
                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Select").ErrorText = ""
                    .Rows(iRow).Cells("NCI").ErrorText = ""
                Next
            End With

            clearErrorText()
            objError.Clear()
            With dgvDetails
                If .Rows.Count > 0 Then
                    If pclsTrxInvtranSetupBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Generate", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_ProcessValidate(dgvDetails, cboPeriod, "Generate") Then

                            ' Each list starts with a lone "0" entry, so a run with nothing
                            ' selected still passes "0".
                            sInvTELNODORSetupCode = "0,"
                            sPercentageUsed = "0,"
                            sInvBy = "0,"

                            For iRow = 0 To .Rows.Count - 1
                                If dgvDetails.Rows(iRow).Cells("Select").Value Then
                                    sInvTELNODORSetupCode = sInvTELNODORSetupCode & dgvDetails.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & ","
                                    ' Rows 12 (NCI 30, grouped) and 15 (NCI 0, not grouped) give
                                    ' "0,12,15", "0,12|" plus the formatted 30 and ",15|" plus the
                                    ' formatted 0, and "0,12|True,15|False". Unlike processing,
                                    ' zero NCI values are kept in the percentage list.
                                    sPercentageUsed = sPercentageUsed & dgvDetails.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & "|" & DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dgvDetails.Rows(iRow).Cells("NCI").Value)) & ","
                                    sInvBy = sInvBy & dgvDetails.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & "|"
                                    If dgvDetails.Rows(iRow).Cells("GroupBy").Value Then
                                        sInvBy += "True,"
                                    Else
                                        sInvBy += "False,"
                                    End If
                                End If
                            Next

                            If sInvTELNODORSetupCode.Length > 0 Then
                                sInvTELNODORSetupCode = sInvTELNODORSetupCode.Remove(sInvTELNODORSetupCode.Length - 1)
                            End If

                            If sPercentageUsed.Length > 0 Then
                                sPercentageUsed = sPercentageUsed.Remove(sPercentageUsed.Length - 1)
                            End If

                            If sInvBy.Length > 0 Then
                                sInvBy = sInvBy.Remove(sInvBy.Length - 1)
                            End If


                            ' A new report container instance is created for each print.
                            pclsTrxInvTELNODORBatch.gf_ProcessReport(objError, New MelbeTor.Rpt_Container, cboPeriod, sInvTELNODORSetupCode, sPercentageUsed, sInvBy)
                        End If
                    End If
                End If
            End With

            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsTrxInvtranSetupBatch
                ' Copying needs the batch-process permission, gf_ValidateCopy must accept the
                ' grid, and the user must confirm.
                If Not .gf_ValidateBatchProcessUserSecurities Then
                    Exit Sub
                End If
                If .gf_ValidateCopy(dgvDetails) Then
                    Dim dlgMsg As DialogResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False)
                    If dlgMsg = DialogResult.Yes Then
                        ' The grid rows stay as they are. Clearing the name and sBatchName makes
                        ' the next name typed count as a new batch, and blnCopy makes
                        ' cboBatch_Validated refuse names that already exist.
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = Modified.No
                        sBatchName = ""
                    End If
                End If
            End With

        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' sRow is a comma list of grid row indexes. Each index is converted implicitly to an integer
    ''' when used as a row number. The ByRef parameters are only read, never changed.
    ''' </summary>
    Private Sub StatusProgress(ByRef sRow As String, ByRef sStatusMsg As String, Optional ByRef blnComplete As Boolean = False)
        ' A group's list still ends in a comma while its rows are being collected.
        Dim sRowId As String() = sRow.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

        Me.BringToFront()
        Dim iRow As Integer
        For iRow = 0 To sRowId.Length - 1

            ' Three outcomes: empty message with blnComplete sets 100, "Completed" and green.
            ' Empty message alone sets "Processing..." and adds 25, so 0 becomes 25. A non-empty
            ' message replaces the status, colours it light yellow and leaves Progress as it was.
            If sStatusMsg = "" Then
                If blnComplete Then
                    dgvDetails.Rows(sRowId(iRow)).Cells("Progress").Value = 100
                    dgvDetails.Rows(sRowId(iRow)).Cells("Status").Value = "Completed"
                    dgvDetails.Rows(sRowId(iRow)).Cells("Status").Style.BackColor = Color.LimeGreen
                Else
                    dgvDetails.Rows(sRowId(iRow)).Cells("Status").Value = "Processing..."
                    dgvDetails.Rows(sRowId(iRow)).Cells("Progress").Value = dgvDetails.Rows(sRowId(iRow)).Cells("Progress").Value + 25
                End If
            Else
                dgvDetails.Rows(sRowId(iRow)).Cells("Status").Value = sStatusMsg
                dgvDetails.Rows(sRowId(iRow)).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            End If

        Next
        ' Lets the grid repaint while the UI thread is busy with processing.
        Application.DoEvents()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Adds dgResult's Debit and Credit cells onto the caller's values, each read through
    ''' IsDBNumberNull. Only an empty dgResult forces both totals to zero.
    ''' </summary>
    Private Sub TotalBalance(ByRef TotalDebit As Double, ByRef TotalCredit As Double)
        Dim iRow As Integer
        With dgResult
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    TotalDebit += FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                    TotalCredit += FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                Next
            Else
                TotalDebit = 0.0
                TotalCredit = 0.0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets the editable fields, sBatchName and blnCopy. mblnDirty is left alone because the text
    ''' changes here raise MainDataTextChanged; callers reset the flag afterwards.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboPeriod.Text = ""
        txtDefaultRemark.Text = ""
        txtDefaultAggregate.Text = ""
        ' Checking ChkAll runs chkAll_CheckedChanged, which makes any hidden rows visible again.
        ChkAll.Checked = True
        cboMIBS.Text = ""
        cboMIPL.Text = ""
        sBatchName = ""
        blnCopy = False

    End Sub

    ''' <summary>
    ''' Sets every row's Select to match the box and mirrors it into ChkAll. That shows all rows, or
    ''' hides the unselected ones when at least one is selected. Any exception is swallowed.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim iRow As Integer
            With dgvDetails
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Select").Value = chkShowAll.Checked
                Next

                If chkShowAll.Checked Then
                    ChkAll.Checked = True
                Else
                    ChkAll.Checked = False
                End If
                mblnDirty = Modified.Yes
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides the unselected rows, but only when at least one row
    ''' is selected. With nothing selected, visibility is left unchanged. Any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim iRow As Integer
            Dim blnVisible As Boolean
            With dgvDetails
                If .Rows.Count > 0 Then

                    If ChkAll.Checked Then
                        For iRow = 0 To .Rows.Count - 1
                            .Rows(iRow).Visible = True
                        Next
                    Else
                        ' DataGridView refuses to hide the row that holds the current cell, so the
                        ' current cell is cleared before any row is hidden.
                        .CurrentCell = Nothing
                        For iRow = 0 To .RowCount - 1
                            If .Rows(iRow).Cells("Select").Value = True Then
                                blnVisible = True
                                Exit For
                            End If
                        Next

                        If blnVisible = True Then
                            For iRow = 0 To .RowCount - 1
                                If .Rows(iRow).Cells("Select").Value = False Then
                                    .Rows(iRow).Visible = False
                                End If
                            Next
                        End If
                    End If

                End If
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears the Item, Select and NCI error text that processing and validation leave on rows. The
    ''' process and print handlers call it only after checking that the grid has rows.
    ''' </summary>
    Private Sub clearErrorText()
        With dgvDetails
            Dim iRow As Integer

            .Rows(0).Cells("Select").ErrorText = ""
            For iRow = 0 To .RowCount - 1
                .Rows(iRow).Cells("Item").ErrorText = ""
                .Rows(iRow).Cells("Select").ErrorText = ""
                .Rows(iRow).Cells("Select").ErrorText = ""
                .Rows(iRow).Cells("NCI").ErrorText = ""
            Next
        End With
    End Sub

    ''' <summary>
    ''' Handles both default text boxes. Any change re-copies the trimmed default remark into the
    ''' Remark cell and Tag of every grouped row, marks the form dirty and clears the field errors.
    ''' </summary>
    Private Sub MainDataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultRemark.TextChanged, txtDefaultAggregate.TextChanged
        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim iRow As Integer
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("GroupBy").Value = True Then
                            .Rows(iRow).Cells("Remark").Value = clsExtended.IsDBStrNull(txtDefaultRemark.Text.Trim)
                            .Rows(iRow).Cells("Remark").Tag = clsExtended.IsDBStrNull(txtDefaultRemark.Text.Trim)
                        End If
                    Next
                End If
            End With
        Catch
        End Try

        mblnDirty = Modified.Yes
        objError.Clear()
    End Sub
End Class
