' Windows form that edits a named batch of rows in dgvDetails for one period, and saves, deletes,
' copies, prints or processes that batch. Loading a batch runs through cboBatch_Validated, which
' may first offer to save the batch being left. Grid edits, the default text boxes and the select
' checkboxes all feed the shared mblnDirty flag, while blnLoadForm mutes grid event logic during
' bulk loads. Processing walks the selected rows and joins rows that share an InvestingCo when
' GroupBy is set. For each group it saves setup values, runs batch calculations and builds journal
' lines in dgResult inside one transaction, then hands the result to a journal form loaded by
' reflection. StatusProgress writes each row's Status and Progress cells, and the processing loop
' reads them back to skip rows it has already handled.
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsExcel
Imports FMergeControl.FMerge_DataGridView
Imports FMergeBusiness.clsGeneral
Imports DrateTix.clsExtend
Imports System.Threading

''' <summary>
''' Holds its working state in fields shared by the event handlers, so the order in which handlers
''' run matters: sBatchName and blnCopy steer how cboBatch_Validated treats a newly typed name, and
''' mblnDirty decides whether closing or switching batch asks to save.
''' </summary>
Public Class Trx_InvTELNODOR_AssoBatch
    ''' <summary>
    ''' Does the batch-specific work: form and grid setup, record retrieval, saving defaults and NCI
    ''' values, per-row batch calculation, journal data retrieval and the report.
    ''' </summary>
    Private pclsTrxInvTELNODORBatch As New clsTrxInvTELNODORBatch
    ''' <summary>
    ''' Supplies the security checks, the field validation used before save, process and print,
    ''' lookup column setup, copy checks and the reversal of earlier journals.
    ''' </summary>
    Private pclsTrxInvtranSetupBatch As New clsTrxInvtranSetupBatch
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsInvTranAgrCodeSetup As New clsInvTranAgrCodeSetup
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' True while the grid is filled in code, so that dgvDetails_CellValueChanged does not treat
    ''' the fill as a user change to GroupBy.
    ''' </summary>
    Private blnLoadForm As Boolean
    Private bCellIsChange As Boolean
    ''' <summary>
    ''' Dirty flag read by the close, batch-switch and save prompts; grid edits, the checkboxes and
    ''' the default text boxes set it to Yes, and each successful save, new or delete resets it to
    ''' No.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private sFinCode As String
    ''' <summary>
    ''' Set only by the copy command and cleared by clearForm; while True, cboBatch_Validated
    ''' rejects a name for which retrieval succeeds, instead of loading that batch over the current
    ''' rows.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Name of the batch last accepted by cboBatch_Validated; a validation with the same text is
    ''' ignored, and a save prompt is only offered when this is non-empty or the typed batch can be
    ''' retrieved.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Receives field errors from gf_Validate; it is cleared before each validation and whenever a
    ''' default text box changes.
    ''' </summary>
    Private objError As New ErrorProvider
    Private lngMessage As MsgBoxResult

    ''' <summary>
    ''' Sets up the lookups and grid, applies period defaults to any rows, and only then resets the
    ''' dirty flag and checks view permission.
    ''' </summary>
    Private Sub Trx_InvTELNODOR_AssoBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        blnLoadForm = True
        ' The summary tab is taken off the tab control for this form and is not added back
        ' anywhere in this class.
        tabInfomation.TabPages.Remove(tabpSummary)

        blnLoadForm = True
        ' Each initialization step stops loading the rest of the form if it fails.
        If Not pclsTrxInvTELNODORBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name) Then Exit Sub
        If Not pclsTrxInvTELNODORBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name) Then Exit Sub

        If Not pclsTrxInvtranSetupBatch.gf_IntializeForm(cboGroup, cboEntity, cboAgrGroup) Then Exit Sub
        ' Called directly so the period default NCI values and editable NCI cells are applied to
        ' rows loaded during initialization, without waiting for the user to leave the period box.
        cboPeriod_Validated(Nothing, Nothing)

        ' Fires chkAll_CheckedChanged whenever the value actually changes, which makes every grid
        ' row visible.
        ChkAll.Checked = True
        blnCopy = False
        ' Reset after the setup calls so that nothing done during loading leaves the form marked
        ' as modified.
        mblnDirty = clsData.Modified.No

        blnLoadForm = False

        ' The permission check runs after all setup, so a user without view rights sees the form
        ' load and then close.
        If Not gf_ValidateAllowViewForm("AdvInterCoTrans", UserGroupId) Then Me.Close()

    End Sub
    ''' <summary>
    ''' Shapes the period lookup grid according to the field the lookup returns: internal code
    ''' columns are hidden and the visible columns get readable headers. A ReturnValue not listed
    ''' here leaves the grid as bound.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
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
    ''' <summary>
    ''' When a period is chosen, every row gets the period's default NCI detail through
    ''' gf_IntializeDGVDefaultNCIDetail and its NCI cell is made editable. An empty period leaves
    ''' the rows untouched.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        Dim iRow As Integer

        If cboPeriod.Text.Trim <> "" Then
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' cboPeriod.Text("Fin_Period_Code") reads the code column of the chosen
                        ' lookup entry rather than the displayed text; the same call supplies the
                        ' period code in the processing code below.
                        pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetails, iRow, cboPeriod.Text("Fin_Period_Code"))
                        .Rows(iRow).Cells("NCI").ReadOnly = False
                        .Rows(iRow).Cells("NCI").Style.BackColor = Color.White
                    Next
                End If

            End With
        End If

    End Sub
    ''' <summary>
    ''' Switches the form to the batch typed in cboBatch. An unchanged form loads it at once. A
    ''' modified form first asks, through gf_NavigateRecord, whether to save the batch being left.
    ''' In copy mode a name that can be retrieved is refused. Example: with batch A loaded and
    ''' edited, typing B prompts; Yes saves A under its own name and then loads B, No loads B and
    ''' discards the edits, and Cancel keeps A on screen.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        Dim sBatchNameList As String
        Dim i As Integer
        Dim dlgResults As DialogResult
        Dim blnError As Boolean
        Dim blnSaveInc As Boolean, blnLoadDefault As Boolean

        If dgvDetails.Columns.Count = 8 Then Exit Sub

        If cboBatch.Text = "" Then Exit Sub
        ' Repeated validation of the same text, such as focus leaving the box twice, does nothing.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            sBatchNameList = ""
            With dgvDetails
                ' Clears leftover Item errors from an earlier validation before the grid may be
                ' reloaded or saved.
                For i = 0 To .RowCount - 1
                    .Rows(i).Cells("Item").ErrorText = ""
                Next
            End With

            objError.Clear()
            With pclsTrxInvtranSetupBatch
                ' An unmodified form has nothing to lose, so it goes straight to loading the typed
                ' batch.
                If mblnDirty = clsData.Modified.No Then
                    blnSaveInc = True
                Else
                    ' A batch was already open: outside copy mode the user is asked about saving
                    ' it, while in copy mode the new name is checked directly by the load step
                    ' below.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnLoadDefault = True
                            blnSaveInc = False
                        Else
                            blnLoadDefault = False
                            blnSaveInc = True
                        End If
                    Else
                        ' No earlier name: the typed batch is retrieved with True as the last
                        ' argument, and only when that succeeds does it matter what happens to the
                        ' current edits. When it fails, blnSaveInc stays False and the name is
                        ' simply marked as changed below.
                        If pclsTrxInvTELNODORBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnError, chkShowAll, True) Then
                            If blnCopy = False Then blnLoadDefault = True Else blnSaveInc = True
                        Else
                            blnLoadDefault = False
                        End If
                    End If

                    If blnLoadDefault Then
                        ' The new name is kept aside and the old one put back into cboBatch,
                        ' because the save below stores the grid under cboBatch.Text; this way the
                        ' edits go to the batch they belong to.
                        sBatchNameList = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            ' If security, validation or the save fails, blnSaveInc keeps its
                            ' False value from the start of the handler, so the old name remains
                            ' and the typed batch is not loaded.
                            If .gf_ValidateUserSecurities(True) Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                                    If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then
                                        cboBatch.Text = sBatchNameList
                                        blnSaveInc = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnSaveInc = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = sBatchNameList
                            blnSaveInc = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnSaveInc = False
                        End If
                    End If
                End If

                ' Loads the typed batch. The call with True decides whether loading goes ahead; a
                ' second call with False then fills the grid while layout is suspended and
                ' blnLoadForm mutes the grid event logic.
                If blnSaveInc Then
                    If pclsTrxInvTELNODORBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnError, chkShowAll, True) Then
                        If blnCopy = False Then
                            With dgvDetails
                                .SuspendLayout()

                                .CurrentCell = Nothing
                                ' Clearing chkShowAll fires its handler, which unticks Select on
                                ' the current rows and marks the form dirty; the flag is set again
                                ' after the load anyway.
                                chkShowAll.Checked = False
                                blnLoadForm = True
                                pclsTrxInvTELNODORBatch.gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnError, chkShowAll, False)
                                .ClearSelection()
                                blnLoadForm = False
                                ' blnError comes back from the retrieval call. With an error, the
                                ' ChkAll filter is switched off and the form counts as unmodified;
                                ' otherwise the loaded batch is marked as modified.
                                If blnError Then
                                    ChkAll.Checked = False
                                    mblnDirty = clsData.Modified.No
                                Else
                                    mblnDirty = clsData.Modified.Yes
                                End If

                                .ResumeLayout()
                                .Visible = True
                            End With
                        Else
                            ' Copy mode and the name can be retrieved: the user is told the name
                            ' already exists and the box is emptied, so the copied rows are not
                            ' overwritten by a load.
                            dlgResults = MessageBox.Show(resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' Retrieval failed, so the typed text is treated as a new name for the
                        ' rows on screen. In copy mode this is how the copied rows get their new
                        ' batch name.
                        If cboBatch.Text.Trim <> sBatchName Then mblnDirty = clsData.Modified.Yes
                    End If
                Else
                    ' Reached after a Cancel, a refused security check or a failed save; the text
                    ' is then the old name, and a non-empty name keeps the form marked dirty.
                    If cboBatch.Text.Trim <> "" Then mblnDirty = clsData.Modified.Yes
                End If

                ' Remembers whatever name ended up in the box, which is the old name when the
                ' switch was refused and empty when a copy name was rejected.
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
    ''' Shared by the two minority interest account lookups: hides their internal code and row
    ''' number columns and gives the account code column a header and width.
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
    ''' Lets the setup class turn the edited cell into a lookup for the column of the first selected
    ''' cell. With no selected cell the edit is cancelled. An exception is shown in a message box
    ''' and the edit still goes ahead.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit

        Try
            If dgvDetails.SelectedCells.Count > 0 Then
                pclsTrxInvtranSetupBatch.gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, e.RowIndex)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Any value change outside the Progress and Status columns marks the form dirty, so status
    ''' updates written by processing do not count as user edits. A missing column or other error in
    ''' this check is swallowed.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged

        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = Modified.Yes
                    End If

                Catch ex As Exception
                End Try

            End If

            ' Outside code-driven loads, a GroupBy cell that becomes False sets bCellIsChange.
            If Not blnLoadForm Then
                If e.ColumnIndex = .Columns("GroupBy").Index Then
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then bCellIsChange = True

                End If

            End If
        End With

    End Sub
    ''' <summary>
    ''' After an edit the first selected cell's error text is cleared and the row's Remark follows
    ''' GroupBy: a grouped row takes the trimmed default remark in a locked beige cell, and an
    ''' ungrouped row gets an editable white cell that keeps its current text.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit

        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If .Rows(e.RowIndex).Cells("GroupBy").Value = True Then
                    .Rows(e.RowIndex).Cells("Remark").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Remark").Style.BackColor = Color.Beige
                    .Rows(e.RowIndex).Cells("Remark").Value = IsDBStrNull(DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text.Trim)
                Else
                    .Rows(e.RowIndex).Cells("Remark").ReadOnly = False
                    .Rows(e.RowIndex).Cells("Remark").Style.BackColor = Color.White
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' gf_CloseForm decides from mblnDirty what to ask; only a Yes goes on to the save-and-close
    ''' path, which closes the form only once the save succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then tlbBsForm_SaveNClose_Click()
    End Sub
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' Exceptions are reported, and a failed save leaves the form open.
        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then Me.Close()
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Saves the batch and, on success, clears and re-initializes the form for a new batch. A
    ''' failed security check, validation or save leaves the form as it was.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        Try

            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then

                            ' Clearing the default text boxes fires MainDataTextChanged, which
                            ' marks the form dirty; the flag is reset to No only after
                            ' re-initialization for that reason.
                            clearForm()

                            pclsTrxInvTELNODORBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)
                            blnLoadForm = True
                            pclsTrxInvTELNODORBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                            blnLoadForm = False
                            mblnDirty = clsData.Modified.No
                        End If
                    End If
                End If
            End With
            Exit Sub

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Deletes the current batch after confirmation. gf_RetrieveDeleteRecord returns the value
    ''' later shown to gf_DeleteTrans, and a result equal to Modified.No ends the command with
    ''' nothing to delete. The delete itself is done by unticking Select on every row and saving the
    ''' batch defaults, after which the form is cleared for a new batch.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim iDirty As Integer
        If cboBatch.Text = "" Then Exit Sub
        iDirty = pclsTrxInvTELNODORBatch.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)
        If iDirty = Modified.No Then Exit Sub

        Dim Threader As Thread
        Dim i As Integer
        Threader = Nothing
        ' A background thread runs BackgroundProcessBar while the delete runs on the UI thread;
        ' IsBackground means it cannot keep the application running, and the Finally block
        ' switches the loading circle off whatever the outcome.
        Threader = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Threader.Priority = ThreadPriority.Highest
        Threader.IsBackground = True
        Threader.Start()

        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities(False) Then
                    If gf_DeleteTrans(iDirty) = Windows.Forms.DialogResult.Yes Then
                        With dgvDetails
                            For i = 0 To .Rows.Count - 1
                                .Rows(i).Cells("Select").Value = False
                            Next
                        End With

                        If pclsTrxInvTELNODORBatch.gf_SaveRecordDefault(dgvDetails, cboBatch.Text, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, Me.Name) Then
                            clearForm()

                            pclsTrxInvTELNODORBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)
                            blnLoadForm = True
                            pclsTrxInvTELNODORBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                            blnLoadForm = False
                            mblnDirty = clsData.Modified.No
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
    ''' <summary>
    ''' Processes every selected, error-free and pending row, one group at a time, each group in its
    ''' own transaction. Saving aggregate codes and NCI values and running gf_BatchProcess must all
    ''' succeed before the group moves on to journal work; a failure rolls the group back and marks
    ''' its rows. On success the previous journal is checked, dgResult is filled, the transaction is
    ''' committed, debit and credit are compared, an audit entry is written and the journal form is
    ''' opened. Only exceptions of type ThreadAbortException are caught.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim iIncomeRowIndex As Integer
        Dim iIncomeRow As Integer
        Dim sIncomeSelected As String, sSalesNInsertRqt As String, sUPDNCI As String, sRatioNCI As String
        Dim sArrIncomeRowIndex() As String
        Dim Threader As Thread
        Dim blnSuccess As Boolean
        Dim iRow As Integer

        Dim dblTotalDebit As Double
        Dim sGroupRemark As String
        Dim dblTotalCredit As Double
        Dim blnTransOpen As Boolean

        Dim sAgrGroup As String, sGrpRemark As String, sGroupBy As String
        Dim sReportName As String, sFormName As String, sAssemblyName As String, sNameSpace As String
        Dim Asm As System.Reflection.Assembly
        Dim ASN As System.Reflection.AssemblyName
        Dim Inst As Object = Nothing, Typ As Type
        Dim sItemList As String

        Dim calForm As FMergeControl.FMerge_DatePicker

        If Not pclsTrxInvtranSetupBatch.gf_ValidateBatchProcessUserSecurities Then Exit Sub
        If dgvDetails.RowCount = 0 Then Exit Sub


        ' The form is disabled for the whole run so the grid cannot be edited while rows are read
        ' and written; the Catch and Finally blocks re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Threader = Nothing
        Threader = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Threader.Priority = ThreadPriority.Highest
        Threader.IsBackground = True
        Threader.Start()

        Try
            ' Progress 0 marks a row as pending, and the loop below picks up only pending rows.
            ' Rows already handled in an earlier group carry a non-zero Progress and are skipped.
            ' A group that fails before its first progress step gives all its rows Select error
            ' text, so its later members are skipped too.
            With dgvDetails
                ' Every row starts the run as pending with an empty white status and no error
                ' text, so results from an earlier run cannot cause rows to be skipped.
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Select").ErrorText = ""
                    .Rows(iRow).Cells("Item").ErrorText = ""
                    .Rows(iRow).Cells("NCI").ErrorText = ""

                Next
            End With
            ' clearErrorText reads row 0 before its loop; the RowCount check above ensures that
            ' row exists.
            clearErrorText()
            objError.Clear()

            sIncomeSelected = ""
            sSalesNInsertRqt = ""
            sUPDNCI = ""
            sRatioNCI = ""

            blnSuccess = True

            ChkAll.Checked = False
            ' Called directly because setting Checked to False raises no event when it is already
            ' False; this way the grid always shows only the selected rows, if any are selected,
            ' before processing.
            chkAll_CheckedChanged(Nothing, Nothing)

            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Validation for "Process" and the batch's own process checks must both pass,
                    ' or no row is processed.
                    If pclsTrxInvtranSetupBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Process", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_ProcessValidate(dgvDetails, cboPeriod, "Process") Then
                            For iIncomeRow = 0 To .Rows.Count - 1
                                If .Rows(iIncomeRow).Cells("Select").Value Then
                                    If DirectCast(.Rows(iIncomeRow).Cells("Progress").Value, Integer) = 0 Then
                                        If IsDBStrNull(.Rows(iIncomeRow).Cells("Item").ErrorText) = "" And IsDBStrNull(.Rows(iIncomeRow).Cells("Select").ErrorText) = "" And IsDBStrNull(.Rows(iIncomeRow).Cells("NCI").ErrorText) = "" Then
                                            ' Selecting a cell in the row moves the grid's
                                            ' selection to the row being processed.
                                            .Rows(iIncomeRow).Cells("InvetingCoDesc").Selected = True
                                            sSalesNInsertRqt = ""
                                            sIncomeSelected = ""
                                            sUPDNCI = ""
                                            ' sRatioNCI is reset for each group.
                                            sRatioNCI = "0,"
                                            blnSuccess = True
                                            ' One database transaction covers everything written
                                            ' for this group until the commit or rollback below;
                                            ' blnTransOpen tells the Finally block whether one is
                                            ' still open.
                                            gf_BeginTrans()
                                            blnTransOpen = True

                                            ' With GroupBy set, the group uses the default
                                            ' aggregate and remark text boxes and collects every
                                            ' later row that is selected, grouped, pending, free
                                            ' of errors and has the same InvestingCo. Example:
                                            ' rows 0, 2 and 5 share InvestingCo A with GroupBy on,
                                            ' so sIncomeSelected becomes "0,2,5," and
                                            ' sSalesNInsertRqt lists their three setup codes in
                                            ' the same order.
                                            If .Rows(iIncomeRow).Cells("GroupBy").Value Then
                                                sGrpRemark = DirectCast(txtDefaultAggregate, System.Windows.Forms.TextBox).Text
                                                sGroupRemark = DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text
                                                For iRow = iIncomeRow To .Rows.Count - 1
                                                    If .Rows(iRow).Cells("Select").Value Then
                                                        If .Rows(iRow).Cells("GroupBy").Value Then
                                                            If .Rows(iRow).Cells("InvestingCo").Value = .Rows(iIncomeRow).Cells("InvestingCo").Value Then
                                                                If .Rows(iRow).Cells("Progress").Value = 0 Then
                                                                    If IsDBStrNull(.Rows(iRow).Cells("Item").ErrorText) = "" And IsDBStrNull(.Rows(iRow).Cells("Select").ErrorText) = "" And IsDBStrNull(.Rows(iRow).Cells("NCI").ErrorText) = "" Then
                                                                        sSalesNInsertRqt += .Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & ","
                                                                        sIncomeSelected += iRow.ToString & ","

                                                                        ' Only non-zero NCI values are listed in sUPDNCI, as
                                                                        ' "setupcode|formatted NCI," pieces; rows with a
                                                                        ' zero or null NCI leave no entry.
                                                                        If IsDBNumberNull(.Rows(iRow).Cells("NCI").Value) <> 0 Then
                                                                            sUPDNCI += .Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & "|" & gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)) & ","
                                                                        End If
                                                                        ' After the first failure in a group, later rows are
                                                                        ' still added to the index and code lists but no
                                                                        ' longer saved. Example: if row 2 of the group 0, 2,
                                                                        ' 5 fails, the message goes to rows 0 and 2, and row
                                                                        ' 5 is still added to the lists, so it is marked by
                                                                        ' the loop after the group.
                                                                        If blnSuccess Then
                                                                            If IsDBStrNull(.Rows(iRow).Cells("Item").Value) <> "" Then
                                                                                ' A non-empty Item value is first saved as an
                                                                                ' aggregate code through the setup class.
                                                                                If Not pclsInvTranAgrCodeSetup.gf_SaveRecord("", IsDBStrNull(.Rows(iRow).Cells("Item").Value), True, "M_InvTran_AgrCode_Setup") Then
                                                                                    StatusProgress(sIncomeSelected, resourcesError.GetString("AggregateCode2Err"))
                                                                                    blnSuccess = False
                                                                                    Activate()
                                                                                    Application.DoEvents()
                                                                                    Me.BringToFront()
                                                                                    Activate()

                                                                                End If
                                                                            End If

                                                                        End If
                                                                        If blnSuccess Then
                                                                            sFinCode = .Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value
                                                                            ' Then the row's NCI value is saved for the chosen
                                                                            ' period under its setup code; a failure stops the
                                                                            ' group before any batch calculation.
                                                                            If Not pclsTrxInvTELNODORBatch.gf_SaveRecord(sFinCode, cboPeriod, IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)) Then
                                                                                StatusProgress(sIncomeSelected, resourcesError.GetString("NCIPercentageErr"))
                                                                                blnSuccess = False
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

                                                ' Drops the trailing comma so the split below gives
                                                ' exactly one entry per row, as in "0,2,5" becoming
                                                ' three entries.
                                                If sSalesNInsertRqt.Length > 0 Then sSalesNInsertRqt = sSalesNInsertRqt.Remove(sSalesNInsertRqt.Length - 1)
                                                If sIncomeSelected.Length > 0 Then sIncomeSelected = sIncomeSelected.Remove(sIncomeSelected.Length - 1)
                                                sArrIncomeRowIndex = sIncomeSelected.Split(",")

                                                If blnSuccess Then
                                                    ' gf_BatchProcess runs once per grouped row, in grid
                                                    ' order, and keeps running for the rest after one
                                                    ' fails; the status message goes to the whole group
                                                    ' each time.
                                                    For iIncomeRowIndex = 0 To sArrIncomeRowIndex.Length - 1
                                                        If Not pclsTrxInvTELNODORBatch.gf_BatchProcess(dgvDetails, sArrIncomeRowIndex(iIncomeRowIndex)) Then
                                                            StatusProgress(sIncomeSelected, resourcesError.GetString("TaxMovementCalculateFail"))
                                                            blnSuccess = False
                                                            Activate()
                                                            Application.DoEvents()
                                                            Me.BringToFront()
                                                            Activate()

                                                        End If

                                                    Next

                                                End If
                                                ' A failed group marks all its rows, so that its later rows
                                                ' do not start a group of their own.
                                                If Not blnSuccess Then
                                                    For iIncomeRowIndex = 0 To sArrIncomeRowIndex.Length - 1
                                                        ' Each row of the failed group gets its Select error
                                                        ' text from the first row's status message, which is
                                                        ' the failure text StatusProgress wrote there.
                                                        .Rows(sArrIncomeRowIndex(iIncomeRowIndex)).Cells("Select").ErrorText = .Rows(iIncomeRow).Cells("Status").Value
                                                    Next
                                                End If
                                            Else
                                                ' Without GroupBy the row forms a group of its own:
                                                ' the index and code lists hold only this row, and
                                                ' its own Item and Remark become the group's
                                                ' aggregate and remark text.
                                                sIncomeSelected = iIncomeRow
                                                sSalesNInsertRqt = .Rows(iIncomeRow).Cells("Fin_InvTELNODORSetupCode").Value
                                                If IsDBNumberNull(.Rows(iIncomeRow).Cells("NCI").Value) <> 0 Then sUPDNCI += .Rows(iIncomeRow).Cells("Fin_InvTELNODORSetupCode").Value & "|" & gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iIncomeRow).Cells("NCI").Value)) & ","

                                                If IsDBStrNull(.Rows(iIncomeRow).Cells("Item").Value) <> "" Then
                                                    If Not pclsInvTranAgrCodeSetup.gf_SaveRecord("", IsDBStrNull(.Rows(iIncomeRow).Cells("Item").Value), True, "M_InvTran_AgrCode_Setup") Then
                                                        StatusProgress(sIncomeSelected, resourcesError.GetString("AggregateCode2Err"))
                                                        blnSuccess = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()

                                                    End If
                                                End If
                                                If blnSuccess Then
                                                    sFinCode = .Rows(iIncomeRow).Cells("Fin_InvTELNODORSetupCode").Value
                                                    If Not pclsTrxInvTELNODORBatch.gf_SaveRecord(sFinCode, cboPeriod, IsDBNumberNull(.Rows(iIncomeRow).Cells("NCI").Value)) Then
                                                        StatusProgress(sIncomeSelected, resourcesError.GetString("NCIPercentageErr"))
                                                        blnSuccess = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()

                                                    End If
                                                End If

                                                If blnSuccess Then
                                                    If Not pclsTrxInvTELNODORBatch.gf_BatchProcess(dgvDetails, iIncomeRow) Then
                                                        StatusProgress(sIncomeSelected, resourcesError.GetString("TaxMovementCalculateFail"))
                                                        blnSuccess = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()

                                                    End If
                                                End If
                                                sGrpRemark = IsDBStrNull(.Rows(iIncomeRow).Cells("Item").Value)
                                                sGroupRemark = IsDBStrNull(.Rows(iIncomeRow).Cells("Remark").Value)
                                            End If

                                            ' Drops the trailing comma from sUPDNCI, which was
                                            ' built the same way for both branches.
                                            If sUPDNCI.Length > 0 Then sUPDNCI = sUPDNCI.Remove(sUPDNCI.Length - 1)
                                            ' When the row or group has no remark of its own, the
                                            ' default remark text box is used, so an ungrouped row
                                            ' with an empty Remark still gets the default.
                                            If DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text <> "" Then
                                                If sGroupRemark = "" Then sGroupRemark = DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text
                                            End If

                                            If blnSuccess Then
                                                ' Each empty-message call without the completion
                                                ' flag adds 25 to Progress; this first one makes the
                                                ' group non-pending, so the outer loop will not
                                                ' start it again even if a later step fails.
                                                StatusProgress(sIncomeSelected, "")
                                                Me.BringToFront()
                                                ' Prepares dgResult and the entity lookup for the
                                                ' journal data; the lookups are then set by code:
                                                ' the selling entity from the row and both group
                                                ' lookups from InvestingCo.
                                                pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
                                                cboEntity.ReturnID(.Rows(iIncomeRow).Cells("SellingEntityCode").Value, "Fin_Entity_Main_Code")

                                                cboGroup.ReturnID(.Rows(iIncomeRow).Cells("InvestingCo").Value, "Fin_Entity_Main_Code")
                                                cboAgrGroup.ReturnID(.Rows(iIncomeRow).Cells("InvestingCo").Value, "Fin_Entity_Main_Code")
                                                calForm = New FMergeControl.FMerge_DatePicker
                                                With calForm
                                                    ' The journal date is the end date of the chosen
                                                    ' financial period.
                                                    .Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

                                                End With

                                                ' Both values are emptied before being passed to the
                                                ' reversal call together with the group's setup
                                                ' codes.
                                                sAgrGroup = ""
                                                sGrpRemark = ""

                                                ' The result of checking earlier journals becomes
                                                ' the group's success flag; a failure is reported
                                                ' here and, like a failed data retrieval, goes to
                                                ' the commit in the Else branch further down.
                                                blnSuccess = pclsTrxInvtranSetupBatch.gf_ReversePrevJournal_SupportSchedule(cboGroup, cboAgrGroup, calForm, sSalesNInsertRqt, cboPeriod, "", sAgrGroup, True, sGrpRemark)

                                                StatusProgress(sIncomeSelected, "")

                                                If Not blnSuccess Then
                                                    StatusProgress(sIncomeSelected, "The previous journal could not be checked.")
                                                ElseIf Not pclsTrxInvTELNODORBatch.gf_RetrieveBatchData(dgResult, sSalesNInsertRqt, cboPeriod, sIncomeSelected, cboMIBS, cboMIPL, txtTotalCredit, txtTotalDebit) Then
                                                    StatusProgress(sIncomeSelected, resourcesError.GetString("RetrieveAmoscheduleFail"))
                                                    blnSuccess = False
                                                    Activate()
                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                    Activate()

                                                End If
                                                If blnSuccess Then
                                                    StatusProgress(sIncomeSelected, "")

                                                    ' The group's work is committed here, before the
                                                    ' balance check and the journal form, so an
                                                    ' unbalanced or empty result leaves the saved values
                                                    ' in place.
                                                    gf_CommitTrans()
                                                    blnTransOpen = False
                                                    dblTotalDebit = 0 : dblTotalCredit = 0
                                                    ' TotalBalance adds to the values it is given, so
                                                    ' both are zeroed first.
                                                    TotalBalance(dblTotalDebit, dblTotalCredit)
                                                    ' Totals of zero on both sides are reported as "No
                                                    ' data to process" without clearing the success
                                                    ' flag; the journal step then runs only if dgResult
                                                    ' still has rows.
                                                    If dblTotalDebit = 0 And dblTotalCredit = 0 Then
                                                        StatusProgress(sIncomeSelected, "No data to process")

                                                    ElseIf IsDBNumberNull(dblTotalDebit) <> IsDBNumberNull(dblTotalCredit) Then
                                                        StatusProgress(sIncomeSelected, resourcesError.GetString("TotalDebCreNotBalance"))
                                                        blnSuccess = False
                                                        Activate()
                                                        Application.DoEvents()
                                                        Me.BringToFront()
                                                        Activate()
                                                    End If

                                                    If blnSuccess Then
                                                        If dgResult.RowCount > 0 Then
                                                            Dim sFinancialPeriod As String = "", sFinancialYear As String = ""
                                                            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinancialYear, sFinancialPeriod)

                                                            ' The audit entry records whether the row was
                                                            ' processed grouped or ungrouped, along with the row
                                                            ' list, the group, the selling entity and the
                                                            ' period's year and period.
                                                            If .Rows(iIncomeRow).Cells("GroupBy").Value = True Then
                                                                sGroupBy = "Group By"
                                                            Else
                                                                sGroupBy = "No Group By"
                                                            End If
                                                            ' A failed audit insert ends the whole run: the
                                                            ' group is already committed, and the remaining rows
                                                            ' stay pending, while the Finally block restores the
                                                            ' form.
                                                            If gf_AuditTrialInsert(Me.Name, sGroupBy, "", "", sIncomeSelected, "", "", cboGroup.Text, .Rows(iIncomeRow).Cells("SellingEntity").Value, "", "", sFinancialYear, sFinancialPeriod, "", "Process Data", False, "") = False Then Exit Sub

                                                            sAssemblyName = "ObreRix"
                                                            sNameSpace = "Trx_JournalEntry"

                                                            ASN = New System.Reflection.AssemblyName
                                                            ' The journal form is loaded by reflection from
                                                            ' ObreRix.exe in the application's startup
                                                            ' folder.
                                                            ASN.CodeBase = Application.StartupPath & "\" & sAssemblyName & ".exe"
                                                            Asm = System.Reflection.Assembly.Load(ASN)
                                                            Me.BringToFront()

                                                            sFormName = Nothing
                                                            ' With throwOnError set to True, GetType throws if
                                                            ' the type cannot be found; that exception is not
                                                            ' caught by this method, so it leaves the method
                                                            ' after the Finally block has restored the form.
                                                            Typ = Asm.GetType(sAssemblyName & "." & sNameSpace, True, True)
                                                            Me.BringToFront()
                                                            If Not Typ Is Nothing Then
                                                                ' The instance is late bound, so the members called
                                                                ' below are resolved at run time on the loaded
                                                                ' journal form type.
                                                                Inst = Activator.CreateInstance(Typ)
                                                                Me.BringToFront()
                                                                Inst.StartPosition = FormStartPosition.CenterScreen
                                                                Me.BringToFront()

                                                                ' Hands dgResult, the group lookups, the journal
                                                                ' date, the row list and the remark to the journal
                                                                ' form.
                                                                Inst.gf_LoadWizardResult(dgResult, cboAgrGroup, cboGroup, calForm, sIncomeSelected, False, False, False, False, sGroupRemark, "", False, sAgrGroup)
                                                                Me.BringToFront()
                                                                ' A non-empty return becomes the status text of
                                                                ' every row in the group, which is then not marked
                                                                ' completed.
                                                                sItemList = Inst.gf_LoadWizardResultBatch()
                                                                ' The journal form is disposed as soon as its result
                                                                ' text has been read.
                                                                Inst.Dispose()

                                                                Me.BringToFront()

                                                                If sItemList <> "" Then
                                                                    StatusProgress(sIncomeSelected, sItemList)
                                                                Else
                                                                    ' Success: every row in the group is set to Progress
                                                                    ' 100, "Completed" and a green status.
                                                                    StatusProgress(sIncomeSelected, "", True)
                                                                End If

                                                            End If

                                                        End If
                                                    End If
                                                Else
                                                    ' Reached when the reversal check or data retrieval
                                                    ' failed; the transaction is committed here as well,
                                                    ' which also closes it so the Finally block does not
                                                    ' roll it back.
                                                    gf_CommitTrans()
                                                    blnTransOpen = False
                                                End If

                                            Else
                                                ' A failure before the journal work undoes
                                                ' everything written for the group.
                                                gf_RollbackTrans()
                                                blnTransOpen = False
                                            End If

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

            ' Waits one second on the UI thread before the form is re-enabled; the Finally block
            ' then repeats the restoring steps.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            ' ResetAbort cancels the thread abort so the method can finish normally and restore
            ' the form.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' A group's transaction still open after an error is rolled back here.
            If blnTransOpen Then gf_RollbackTrans()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try

    End Sub
    ''' <summary>
    ''' Produces the report for the selected rows instead of processing them: after the "Generate"
    ''' validation, all selected rows go into one report call. Row status and error text are reset
    ''' first.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click

        Dim iIncomeRowIndex As Integer
        Dim iIncomeRow As Integer
        Dim sIncomeSelected As String, sSalesNInsertRqt As String, sUPDNCI As String, sRatioNCI As String
        Dim sArrIncomeRowIndex() As String
        Dim rptContainer As MelbeTor.Rpt_Container
        Dim Threader As Thread
        Dim blnSuccess As Boolean
        Dim iRow As Integer

        ' Printing is gated by the report view permission rather than the batch process security
        ' used by processing.
        If Not gf_ValidateViewOnlyForm("AdvInterCoRpt", UserGroupId) Then Exit Sub
        If dgvDetails.RowCount = 0 Then Exit Sub


        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Threader = Nothing
        Threader = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Threader.Priority = ThreadPriority.Highest
        Threader.IsBackground = True
        Threader.Start()
        sIncomeSelected = ""
        sSalesNInsertRqt = ""
        sUPDNCI = ""

        Try
            With dgvDetails
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Select").ErrorText = ""
                    .Rows(iRow).Cells("Item").ErrorText = ""
                    .Rows(iRow).Cells("NCI").ErrorText = ""

                Next
            End With


            clearErrorText()
            objError.Clear()

            With dgvDetails
                If .Rows.Count > 0 Then
                    If pclsTrxInvtranSetupBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Generate", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If pclsTrxInvTELNODORBatch.gf_ProcessValidate(dgvDetails, cboPeriod, "Generate") Then
                            ' Each list starts with "0," so it is never empty even when no row is
                            ' selected. Unlike in processing, sIncomeSelected here holds setup
                            ' codes, not row indices.
                            sIncomeSelected = "0,"
                            sUPDNCI = "0,"
                            sSalesNInsertRqt = "0,"
                            For iIncomeRow = 0 To .Rows.Count - 1
                                If .Rows(iIncomeRow).Cells("Select").Value Then
                                    ' Example: codes 12 (GroupBy on) and 15 (off) selected give
                                    ' sIncomeSelected "0,12,15", sUPDNCI "0,12|n1,15|n2" with each
                                    ' formatted NCI, and sSalesNInsertRqt "0,12|True,15|False"
                                    ' once trailing commas are dropped.
                                    sIncomeSelected = sIncomeSelected & .Rows(iIncomeRow).Cells("Fin_InvTELNODORSetupCode").Value & ","

                                    ' Every selected row's NCI is listed here, zeros included,
                                    ' whereas processing lists only non-zero values.
                                    sUPDNCI += .Rows(iIncomeRow).Cells("Fin_InvTELNODORSetupCode").Value & "|" & gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iIncomeRow).Cells("NCI").Value)) & ","
                                    sSalesNInsertRqt = sSalesNInsertRqt & .Rows(iIncomeRow).Cells("Fin_InvTELNODORSetupCode").Value & "|"
                                    If .Rows(iIncomeRow).Cells("GroupBy").Value Then
                                        sSalesNInsertRqt += "True,"
                                    Else
                                        sSalesNInsertRqt += "False,"
                                    End If
                                End If

                            Next

                            If sIncomeSelected.Length > 0 Then sIncomeSelected = sIncomeSelected.Remove(sIncomeSelected.Length - 1)
                            If sUPDNCI.Length > 0 Then sUPDNCI = sUPDNCI.Remove(sUPDNCI.Length - 1)
                            If sSalesNInsertRqt.Length > 0 Then sSalesNInsertRqt = sSalesNInsertRqt.Remove(sSalesNInsertRqt.Length - 1)

                            rptContainer = New MelbeTor.Rpt_Container
                            ' A new report container is created for each print and passed to
                            ' gf_ProcessReport with the period, the three lists and the error
                            ' provider.
                            pclsTrxInvTELNODORBatch.gf_ProcessReport(objError, rptContainer, cboPeriod, sIncomeSelected, sUPDNCI, sSalesNInsertRqt)

                        End If
                    End If
                End If

            End With

            System.Threading.Thread.Sleep(1000)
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
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try

    End Sub
    ''' <summary>
    ''' After a security check, gf_ValidateCopy and a Yes to the confirmation, turns on copy mode.
    ''' The grid rows stay, and the batch name, sBatchName and dirty flag are cleared, so the next
    ''' name typed is handled by cboBatch_Validated as the name for the copy. Exceptions are
    ''' swallowed silently.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim dlgResults As DialogResult
        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateCopy(dgvDetails) Then
                        dlgResults = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If dlgResults = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = Modified.No
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
            Exit Sub

        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Writes a status to every grid row whose index is in the comma-separated sRow. An empty
    ''' message adds 25 to Progress and shows "Processing...", unless blnComplete sets 100,
    ''' "Completed" and green. A non-empty message becomes the status on a yellow background and
    ''' leaves Progress unchanged. Example: "0,2," updates rows 0 and 2.
    ''' </summary>
    Private Sub StatusProgress(ByRef sRow As String, ByRef sStatusMsg As String, Optional ByRef blnComplete As Boolean = False)
        Dim iSelectedReqRow() As String
        Dim iRow As Integer
        ' A group's list still ends in a comma while its rows are being collected.
        iSelectedReqRow = sRow.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        Me.BringToFront()
        For iRow = 0 To iSelectedReqRow.Length - 1
            If sStatusMsg = "" Then
                If blnComplete Then
                    ' Completion sets Progress to 100 outright, whatever the earlier steps had
                    ' added.
                    dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Progress").Value = 100
                    dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Status").Value = "Completed"
                    dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Status").Style.BackColor = Color.LimeGreen
                Else
                    dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Status").Value = "Processing..."
                    ' Progress values 25, 50 and 75 come from the three empty-message calls made
                    ' during a successful group run.
                    dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Progress").Value += 25

                End If
            Else
                dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Status").Value = sStatusMsg
                dgvDetails.Rows(iSelectedReqRow(iRow)).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

            End If

        Next
        ' DoEvents lets the grid repaint the new status while the UI thread is busy processing.
        Application.DoEvents()
        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' Adds the Debit and Credit columns of every dgResult row to the values passed in, treating
    ''' null cells as zero. An empty dgResult sets both to zero instead.
    ''' </summary>
    Private Sub TotalBalance(ByRef TotalDebit As Double, ByRef TotalCredit As Double)
        Dim iRow As Integer

        With dgResult
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    TotalDebit = TotalDebit + IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                    TotalCredit = TotalCredit + IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                Next
            Else
                TotalDebit = 0
                TotalCredit = 0

            End If

        End With

    End Sub
    ''' <summary>
    ''' Resets the header fields, the batch name memory and copy mode; the grid and the dirty flag
    ''' are left to the caller, which re-initializes the grid and then resets the flag.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboPeriod.Text = ""
        DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text = ""
        DirectCast(txtDefaultAggregate, System.Windows.Forms.TextBox).Text = ""
        ' Setting ChkAll to True shows all rows again through its CheckedChanged handler.
        ChkAll.Checked = True
        cboMIBS.Text = ""
        cboMIPL.Text = ""
        sBatchName = ""
        blnCopy = False

    End Sub
    ''' <summary>
    ''' Ticks or unticks Select on every row to match the box and sets ChkAll to the same value,
    ''' whose handler then shows all rows or filters them. Changing the selection marks the form
    ''' dirty, and errors are swallowed.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim iRow As Integer

        Try
            With dgvDetails
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Select").Value = chkShowAll.Checked

                Next

                If chkShowAll.Checked Then
                    ChkAll.Checked = True
                Else
                    ' With every Select just cleared, the ChkAll handler finds no selected row and
                    ' hides nothing.
                    ChkAll.Checked = False

                End If


                mblnDirty = Modified.Yes


            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Checked shows every row. Unchecked hides the unselected rows, but only when at least one row
    ''' is selected, so the grid is never emptied by the filter. Errors are swallowed.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim bSelected As Boolean
        Dim iRow As Integer

        Try
            With dgvDetails
                If .Rows.Count <= 0 Then Exit Sub
                If ChkAll.Checked = True Then
                    For iRow = 0 To .Rows.Count - 1
                        .Rows(iRow).Visible = True
                    Next
                Else
                    ' The current cell is cleared first because a DataGridView cannot hide the row
                    ' that holds its current cell.
                    .CurrentCell = Nothing
                    For iRow = 0 To .RowCount - 1
                        If .Rows(iRow).Cells("Select").Value = True Then
                            bSelected = True
                            Exit For
                        End If
                    Next

                    If bSelected = True Then
                        For iRow = 0 To .RowCount - 1
                            If .Rows(iRow).Cells("Select").Value = False Then
                                .Rows(iRow).Visible = False
                            End If
                        Next
                    End If
                End If

            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears Item, Select and NCI error text on every row. The grid must have at least one row,
    ''' since row 0 is read before the loop.
    ''' </summary>
    Private Sub clearErrorText()
        Dim iRow As Integer
        With dgvDetails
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
    ''' Either default text box changing copies the trimmed default remark into the Remark value and
    ''' Tag of every grouped row, so grouped rows always carry the current default. The form is then
    ''' marked dirty and field errors are cleared, even when the grid is empty.
    ''' </summary>
    Private Sub MainDataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultRemark.TextChanged, txtDefaultAggregate.TextChanged
        Dim iRow As Integer

        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("GroupBy").Value = True Then
                            .Rows(iRow).Cells("Remark").Value = IsDBStrNull(DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text.Trim)
                            .Rows(iRow).Cells("Remark").Tag = IsDBStrNull(DirectCast(txtDefaultRemark, System.Windows.Forms.TextBox).Text.Trim)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try

        mblnDirty = Modified.Yes
        objError.Clear()

    End Sub

End Class
