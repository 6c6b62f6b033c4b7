' Drives a batch form that lists setup rows in dgvDetails, lets the user choose a batch and a
' period, and then saves, deletes, reports on or processes the selected rows. The form holds
' little logic of its own: it passes its controls to a clsTrxInvtranSetupBatch instance for
' initialising, validating, saving, fetching and batch processing, and uses
' clsInvTranAgrCodeSetup, clsWProcessOBTB and clsPeriod for single processing steps. State shared
' between handlers lives in mblnDirty, which the save prompts read, sBatchName, the batch last
' loaded, blnCopy, which the Copy button sets until the form is cleared, and blnLoadForm, raised
' while the grid is refilled. Processing takes each selected row, or a group of rows sharing an
' investing company, through its own database transaction, then passes journal lines to a form
' loaded by reflection and reports the outcome in the Status and Progress cells.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsVariables
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports ValsaNo.GlobalModule
''' <summary>
''' Inherits bsForm, whose tlbBsForm toolbar raises the Close, Save and Close, Save and New, Delete,
''' Process, Print and Copy events handled below.
''' </summary>
Public Class Trx_InvtranAsso_Batch
    Inherits bsForm

    ''' <summary>
    ''' Owns the grid and batch operations; nearly every handler passes this form's controls into it
    ''' rather than reading the data itself.
    ''' </summary>
    Private pclsTrxInvtranSetupBatch As New clsTrxInvtranSetupBatch
    ''' <summary>
    ''' Used only during processing, to prepare dgResult and cboEntity before the journal lines for
    ''' a unit are fetched.
    ''' </summary>
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Saves a row's Item value during processing; a failed save stops the unit that row belongs
    ''' to.
    ''' </summary>
    Private pclsInvTranAgrCodeSetup As New clsInvTranAgrCodeSetup
    ''' <summary>
    ''' Supplies the period end date, read with the "EndDate" key, which becomes the journal date
    ''' for each processed unit.
    ''' </summary>
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Raised around grid refills so that dgvDetails_CellValueChanged does not treat GroupBy values
    ''' written by the refill as user edits; it is set back to False once each refill is done.
    ''' </summary>
    Private blnLoadForm As Boolean 'Check form that is loading
    ''' <summary>
    ''' Set True when a GroupBy cell changes to False outside loading.
    ''' </summary>
    Private bCellIsChange As Boolean 'Check whether Cell Value Changed
    ''' <summary>
    ''' Read by gf_NavigateRecord and gf_CloseForm to decide whether to offer a save; cell edits,
    ''' check boxes and default text changes set it, while successful saves and batch loads clear
    ''' it.
    ''' </summary>
    Private mblnDirty As Modified 'Control save when leaving form
    Private sFinCode As String 'This variable is for Period Variable
    ''' <summary>
    ''' True from a confirmed Copy until clearForm runs; while it is set, cboBatch_Validated skips
    ''' the save prompt and refuses a batch name that the fetch reports as existing.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Name of the batch last loaded into the grid. Empty means nothing is loaded, which
    ''' cboBatch_Validated uses to choose between prompting to save and fetching first.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' One ErrorProvider shared by gf_Validate and gf_ProcessReport; it is cleared before each new
    ''' validation or batch change so old marks do not linger.
    ''' </summary>
    Private objError As New ErrorProvider()
    ''' <summary>
    ''' Holds the answer to the save prompt in cboBatch_Validated.
    ''' </summary>
    Private lngMessage As Microsoft.VisualBasic.MsgBoxResult

    ''' <summary>
    ''' Hides the summary tab, checks view rights, then initialises the header lookups, the grid and
    ''' the group and entity lookups in that order, and finally leaves the form unmodified.
    ''' </summary>
    Private Sub Trx_InvtranAsso_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnLoadForm = True
        tabInfomation.TabPages.Remove(Me.tabpSummary)

        'Initialise Tablemain
        blnLoadForm = True
        ' Without view rights the form closes before any lookup or grid is initialised.
        If Not gf_ValidateAllowViewForm("AdvInterCoTrans", UserGroupId) Then
            Me.Close() : Exit Sub
        End If
        ' Three gf_IntializeForm overloads, chosen by their argument lists, fill the batch, period
        ' and account lookups, then the grid, then cboGroup, cboEntity and cboAgrGroup.
        pclsTrxInvtranSetupBatch.gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)
        pclsTrxInvtranSetupBatch.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
        pclsTrxInvtranSetupBatch.gf_IntializeForm(cboGroup, cboEntity, cboAgrGroup)

        'Initialise checkbox
        ChkAll.Checked = True

        'Initialise copy button function
        blnCopy = False

        ' Set last, so the control changes made during loading do not leave the form marked
        ' modified.
        mblnDirty = Modified.Unmodified
        blnLoadForm = False

    End Sub

#Region "Control List EVENT"
    ''' <summary>
    ''' Configures the period lookup's grid once binding completes. Which columns are hidden and
    ''' relabelled depends on the value the lookup returns; for example "FiscalPeriod" hides
    ''' Fin_Period_Code and RowNo, relabels the period column and sets its width to 105.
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
    ''' Once a period is chosen, every row flagged DefaultNCI has its NCI detail filled again for
    ''' that period, while rows without the flag keep the value the user typed. An empty period
    ''' leaves the grid untouched.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        If cboPeriod.Text.Trim <> "" Then
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("DefaultNCI").Value = True Then
                            pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetails, iRow, cboPeriod.Text("Fin_Period_Code"))
                        End If
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs after the batch box is validated. It either loads the chosen batch or, when there are
    ''' unsaved edits, first offers to save them under the batch already loaded. In copy mode it
    ''' instead checks whether the new name already exists and refuses it if so.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        If dgvDetails.Columns.Count = 8 Then
            Exit Sub
        End If

        If cboBatch.Text = "" Then Exit Sub
        ' Validating the batch that is already loaded does nothing, so leaving the box without a
        ' change keeps both the grid and the dirty flag as they are.
        If cboBatch.Text = sBatchName Then Exit Sub

        'This only for Copy Number button use, when click copy will create new batchname and rewrite into existing record with the same new batchname.
        'Display only 1 messagebox.
        Dim iRow As Integer
        Dim strOldBatchName As String = ""
        Dim blnRecordExist As Boolean
        Dim blnAskSave As Boolean
        Dim blnSaveStatus As Boolean
        Try
            With dgvDetails
                ' Clears old Item errors and the ErrorProvider so that messages from the previous
                ' batch do not stay on the reloaded grid.
                For iRow = 0 To .RowCount - 1
                    .Rows(iRow).Cells("Item").ErrorText = ""
                Next
            End With
            objError.Clear()
            With pclsTrxInvtranSetupBatch
                ' blnSaveStatus decides whether the record is fetched further down; an unmodified
                ' form goes straight to the fetch.
                If mblnDirty = Modified.Unmodified Then
                    blnSaveStatus = True
                Else
                    ' With a batch already loaded, a normal change leads to the save prompt; in
                    ' copy mode the prompt is skipped and the fetch goes ahead.
                    If sBatchName <> "" Then
                        If Not blnCopy Then
                            blnAskSave = True
                            blnSaveStatus = False
                        Else
                            blnAskSave = False
                            blnSaveStatus = True
                        End If
                    Else
                        Dim blnReturn As Boolean
                        ' Nothing is loaded yet, so a fetch decides. A True result outside copy
                        ' mode leads to the save prompt; otherwise blnSaveStatus stays False and
                        ' the fetch below is skipped.
                        blnReturn = .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnRecordExist, chkShowAll)
                        If blnReturn = True Then
                            If Not blnCopy Then blnAskSave = True
                        Else
                            blnAskSave = False
                        End If
                    End If

                    If blnAskSave Then
                        'New batch name, but mblnDirty = True
                        'This case might: Change field data.
                        strOldBatchName = cboBatch.Text
                        ' The box is switched back to the loaded name so that a save writes the
                        ' edits under that batch. The new name is kept in strOldBatchName and put
                        ' back when the answer allows moving on.
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)

                        ' Yes moves on only if security, validation and the save all pass; a
                        ' failure leaves the loaded name in the box and blnSaveStatus False. No
                        ' discards the edits and moves on, and Cancel stays on the loaded batch.
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities() Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                                    If .gf_SaveRecordDefault(dgvDetails, cboBatch, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, False, Me.Name) Then
                                        'Return Old BatchName to insert new record
                                        cboBatch.Text = strOldBatchName
                                        blnSaveStatus = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnSaveStatus = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            'Return Old BatchName to insert new record
                            cboBatch.Text = strOldBatchName
                            blnSaveStatus = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnSaveStatus = False
                        End If
                    End If
                End If

                ' Fetch for the chosen name. Outside copy mode the grid is reloaded and that name
                ' becomes the current batch. In copy mode a True result means the name already
                ' exists, so it is refused and the box is cleared.
                If blnSaveStatus = True Then
                    Dim blnReturn As Boolean
                    blnReturn = .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnRecordExist, chkShowAll)
                    If blnReturn = True Then
                        If Not blnCopy Then
                            dgvDetails.SuspendLayout()
                            dgvDetails.CurrentCell = Nothing

                            'Error: When button Copy Batch, then click button Copy Number again, deadline appeared
                            chkShowAll.Checked = False
                            ' Unchecking chkShowAll on the line above runs its handler, which
                            ' unselects every row and marks the form modified; blnLoadForm is
                            ' raised for the second fetch so that GroupBy values written during
                            ' the refill are not taken as edits.
                            blnLoadForm = True
                            .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, cboPeriod, Me.Name, blnRecordExist, chkShowAll, False)
                            dgvDetails.ClearSelection()

                            blnLoadForm = False
                            sBatchName = cboBatch.Text

                            ' The dirty flag is assigned only after the reload, so the changes
                            ' raised by unchecking chkShowAll and by the refill do not stick. An
                            ' existing batch starts unmodified with ChkAll off, while a new batch
                            ' starts modified, so leaving the form prompts to save it.
                            If blnRecordExist Then
                                ChkAll.Checked = False
                                mblnDirty = Modified.Unmodified
                            Else
                                mblnDirty = Modified.Modified
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            'MessageBox
                            Dim objMsgBox As DialogResult
                            objMsgBox = MessageBox.Show(resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            cboBatch.Text = ""
                        End If
                    Else
                        ' A fetch that returns False leaves the typed name in place and marks the
                        ' form modified when that name differs from the loaded one.
                        If cboBatch.Text.Trim <> sBatchName Then mblnDirty = Modified.Modified
                    End If
                Else
                    ' When the fetch was skipped, any non-empty name still marks the form
                    ' modified, so leaving the form offers a save.
                    If cboBatch.Text.Trim <> "" Then mblnDirty = Modified.Modified
                End If
            End With
        Finally
            ' Runs on every exit; exceptions are not caught in this handler, so they still pass on
            ' to the caller after the cursor is reset.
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
    ''' Shared by both account lookups: it hides the code and RowNo columns and relabels COA_Code
    ''' with a width of 105.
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
    ''' An edit can start only while a cell is selected; otherwise it is cancelled. The lookup
    ''' column is set up from the first selected cell's column together with e.RowIndex. Exceptions
    ''' are shown in a message box and the edit goes ahead.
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
    ''' A value change in any column other than Progress and Status marks the form modified.
    ''' Processing and printing write only to those two columns, so running them does not make the
    ''' form dirty. The change is ignored when no cell is selected.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    ' If either column is missing, the lookup throws and the exception is
                    ' swallowed, leaving the flag unchanged.
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then mblnDirty = Modified.Modified
                Catch ex As Exception
                End Try
            End If

            If Not blnLoadForm Then
                If e.ColumnIndex = .Columns("GroupBy").Index Then
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then bCellIsChange = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' After an edit the row's locks are brought in line with its flags. DefaultNCI makes NCI
    ''' read-only in beige and fills it again for the current period; GroupBy makes Remark read-only
    ''' and copies the default remark into it. Clearing a flag unlocks the cell in white but keeps
    ''' its value.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""

                If .Rows(e.RowIndex).Cells("DefaultNCI").Value = True Then
                    .Rows(e.RowIndex).Cells("NCI").ReadOnly = True
                    .Rows(e.RowIndex).Cells("NCI").Style.BackColor = Color.Beige

                    pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetails, e.RowIndex, cboPeriod.Text("Fin_Period_Code"))
                Else
                    .Rows(e.RowIndex).Cells("NCI").ReadOnly = False
                    .Rows(e.RowIndex).Cells("NCI").Style.BackColor = Color.White
                End If

                If .Rows(e.RowIndex).Cells("GroupBy").Value = True Then
                    .Rows(e.RowIndex).Cells("Remark").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Remark").Style.BackColor = Color.Beige
                    ' Grouped rows take the header's trimmed default remark, the same value
                    ' MainDataTextChanged writes when that text changes.
                    .Rows(e.RowIndex).Cells("Remark").Value = IsDBStrNull(txtDefaultRemark.Text.Trim)
                Else
                    .Rows(e.RowIndex).Cells("Remark").ReadOnly = False
                    .Rows(e.RowIndex).Cells("Remark").Style.BackColor = Color.White
                End If
            End If
        End With
    End Sub
#End Region

#Region "TOOLBAR NEW VERSION HANDLER"
    'Handle close event
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm decides from mblnDirty. A Yes answer saves through the Save and Close
        ' handler, which closes the form only after a successful save.
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Security, validation and the save run in order, each gated on the one before, and the form
    ''' closes only when all three succeed. Errors go to the shared error handler and the form stays
    ''' open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities() Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If .gf_SaveRecordDefault(dgvDetails, cboBatch, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, False, Me.Name) Then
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
    ''' Uses the same three gates as Save and Close. On success the header is cleared, the lookups
    ''' and the grid are initialised again, with blnLoadForm raised only around the grid refill, and
    ''' the form starts unmodified.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateUserSecurities() Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Save", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                        If .gf_SaveRecordDefault(dgvDetails, cboBatch, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, False, Me.Name) Then
                            clearForm()
                            .gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)

                            blnLoadForm = True
                            .gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                            blnLoadForm = False

                            mblnDirty = Modified.Unmodified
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
    ''' gf_RetrieveDeleteRecord gives the delete option for the current batch. Zero, which is
    ''' Nothing for an Integer, ends the handler before the busy indicator starts.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then Exit Sub

        Dim iDeleteOption, iRow As Integer
        Dim thrProcessBar As Threading.Thread

        With pclsTrxInvtranSetupBatch
            iDeleteOption = .gf_RetrieveDeleteRecord(cboBatch, Me.Name)

            If iDeleteOption = Nothing Then Exit Sub

            thrProcessBar = Nothing
            ' BackgroundProcessBar runs on its own background thread while the delete itself runs
            ' on the UI thread; Finally restores the cursor and turns off
            ' SplashFrom.LoadingCircle1.
            thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            thrProcessBar.Priority = System.Threading.ThreadPriority.Highest
            thrProcessBar.IsBackground = True
            thrProcessBar.Start()

            Try
                With pclsTrxInvtranSetupBatch
                    If .gf_ValidateUserSecurities(False) Then
                        ' After confirmation every row is unselected, then gf_SaveRecordDefault
                        ' runs with its flag set to True. On success the form is reset with the
                        ' same steps that Save and New uses.
                        If gf_DeleteTrans(iDeleteOption) = Windows.Forms.DialogResult.Yes Then
                            For iRow = 0 To dgvDetails.Rows.Count - 1
                                dgvDetails.Rows(iRow).Cells("Select").Value = False
                            Next
                            If .gf_SaveRecordDefault(dgvDetails, cboBatch, cboPeriod, txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL, True, Me.Name) Then
                                clearForm()
                                .gf_IntializeForm(cboBatch, cboPeriod, lblPeriod, cboMIBS, cboMIPL, Me.Name)

                                blnLoadForm = True
                                .gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                                blnLoadForm = False
                                mblnDirty = Modified.Unmodified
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
        End With
    End Sub
    ''' <summary>
    ''' Processes the selected rows one unit at a time. A unit is either a single ungrouped row, or
    ''' a grouped row together with all later selected grouped rows that share its InvestingCo. Each
    ''' unit saves its Item codes and NCI values, runs gf_BatchProcess for each row, reverses the
    ''' previous journal, fetches journal lines into dgResult, checks that debits equal credits,
    ''' commits, and hands the lines to a journal form loaded at run time.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If Not pclsTrxInvtranSetupBatch.gf_ValidateBatchProcessUserSecurities() Then Exit Sub
        If dgvDetails.RowCount = 0 Then Exit Sub

        ' The form stays disabled for the whole run; Finally enables it again on every exit path.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim thrProcessBar As Threading.Thread
        Dim blnTransOpen As Boolean
        thrProcessBar = Nothing
        ' This is the same busy-indicator thread as in Delete. The work itself stays on the UI
        ' thread, which is why Application.DoEvents follows the status updates so that the grid
        ' can repaint.
        thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = System.Threading.ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()

        Try

            Dim iRow, iDetail, iIndex As Integer
            Dim SelectBatchIndex, InvTranCode, InvTranNCICode, InvTranNCI, Item, Remark As String
            Dim strStatus As String
            Dim blnIsError As Boolean
            Dim dblCredit, dblDebit As Double

            With dgvDetails
                ' Status, Progress and the error texts are reset on every row, so a row that
                ' failed or completed in an earlier run can be processed again; the Progress = 0
                ' test further down depends on this reset.
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Select").ErrorText = ""
                    .Rows(iRow).Cells("Item").ErrorText = ""
                    .Rows(iRow).Cells("NCI").ErrorText = ""
                Next
                clearErrorText()
                objError.Clear()

                SelectBatchIndex = ""
                Item = ""
                InvTranNCICode = ""
                strStatus = ""
                InvTranCode = ""
                Remark = ""

                ' blnIsError stays True while the current unit succeeds and turns False once a
                ' step fails. The next line unchecks ChkAll and also calls its handler directly,
                ' so that unselected rows are hidden even when ChkAll was already unchecked and
                ' setting the property raises no event.
                blnIsError = True

                'Check/uncheck checkbox selectall
                ChkAll.Checked = False : chkAll_CheckedChanged(Nothing, Nothing)

                With dgvDetails
                    If .Rows.Count > 0 Then
                        ' Both checks must pass before any row is touched. The row loop then skips
                        ' any row whose Item, Select or NCI cell has error text.
                        If pclsTrxInvtranSetupBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Process", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                            If pclsTrxInvtranSetupBatch.gf_ProcessValidate(dgvDetails, cboPeriod, "Process") Then
                                For iRow = 0 To .Rows.Count - 1
                                    If .Rows(iRow).Cells("Select").Value Then
                                        ' Progress 0 marks a row not yet handled in this run. Rows
                                        ' already taken into an earlier group have either a raised
                                        ' Progress from StatusProgress or error text on Select, so
                                        ' they are skipped here.
                                        If .Rows(iRow).Cells("Progress").Value = 0 Then
                                            If IsDBStrNull(.Rows(iRow).Cells("Item").ErrorText) = "" And IsDBStrNull(.Rows(iRow).Cells("Select").ErrorText) = "" And IsDBStrNull(.Rows(iRow).Cells("NCI").ErrorText) = "" Then
                                                .Rows(iRow).Cells("InvetingCoDesc").Selected = True

                                                ' InvTranNCICode starts with a "0," entry, so the
                                                ' list passed on is never empty. SelectBatchIndex
                                                ' collects grid row indexes as text.
                                                InvTranCode = "" : SelectBatchIndex = "" : InvTranNCICode = "0," : blnIsError = True

                                                ' One transaction per processing unit, which is
                                                ' either a single row or a row plus every later
                                                ' grouped row of the same investing company. It is
                                                ' committed or rolled back below.
                                                gf_BeginTrans() : blnTransOpen = True
                                                ' Grouped units use the header's default Item and
                                                ' Remark instead of the row's own values.
                                                If .Rows(iRow).Cells("GroupBy").Value Then
                                                    Item = txtDefaultAggregate.Text : Remark = txtDefaultRemark.Text
                                                    ' The scan starts at the current row, so only this
                                                    ' row and later rows can join its group. Example:
                                                    ' rows 2 and 5, selected and grouped with the same
                                                    ' InvestingCo and setup codes 11 and 14, give
                                                    ' InvTranCode "11,14," and SelectBatchIndex "2,5,"
                                                    ' before the trailing commas are removed.
                                                    For iDetail = iRow To .Rows.Count - 1
                                                        If .Rows(iDetail).Cells("Select").Value Then
                                                            If .Rows(iDetail).Cells("GroupBy").Value Then
                                                                If .Rows(iDetail).Cells("InvestingCo").Value = .Rows(iRow).Cells("InvestingCo").Value Then
                                                                    If .Rows(iDetail).Cells("Progress").Value = 0 Then
                                                                        If IsDBStrNull(.Rows(iDetail).Cells("Item").ErrorText) = "" And IsDBStrNull(.Rows(iDetail).Cells("Select").ErrorText) = "" And IsDBStrNull(.Rows(iDetail).Cells("NCI").ErrorText) = "" Then
                                                                            InvTranCode &= .Rows(iDetail).Cells("Fin_InvTranSetupCode").Value & "," : SelectBatchIndex &= iDetail.ToString & ","

                                                                            ' An entry "code|formatted NCI," is added only when
                                                                            ' the IsDBNumberNull result tests True, which for a
                                                                            ' number means nonzero. In the example above, with
                                                                            ' NCI set only on row 2, InvTranNCICode becomes
                                                                            ' "0,11|" followed by the formatted NCI and a comma.
                                                                            If IsDBNumberNull(.Rows(iDetail).Cells("NCI").Value) Then
                                                                                InvTranNCICode &= .Rows(iDetail).Cells("Fin_InvTranSetupCode").Value & "|" & gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iDetail).Cells("NCI").Value)) & ","
                                                                            End If

                                                                            ' Once a step fails, later rows of the group still
                                                                            ' add their codes and indexes but skip the saves, so
                                                                            ' the whole group is reported and marked together.
                                                                            If blnIsError Then
                                                                                If IsDBStrNull(.Rows(iDetail).Cells("Item").Value) <> "" Then
                                                                                    ' The Item value is saved with the table name
                                                                                    ' M_InvTran_AgrCode_Setup. A failure writes the
                                                                                    ' error to every row collected so far.
                                                                                    If Not pclsInvTranAgrCodeSetup.gf_SaveRecord("", IsDBStrNull(.Rows(iDetail).Cells("Item").Value), , "M_InvTran_AgrCode_Setup") Then
                                                                                        StatusProgress(SelectBatchIndex, resourcesError.GetString("AggregateCode2Err"))
                                                                                        blnIsError = False : Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                                                    End If
                                                                                End If
                                                                            End If

                                                                            If blnIsError Then
                                                                                InvTranNCI = .Rows(iDetail).Cells("Fin_InvTranSetupCode").Value

                                                                                ' Saves the row's NCI value for the chosen period
                                                                                ' against its setup code; a failure marks the rows
                                                                                ' collected so far and stops the later saves.
                                                                                If Not pclsTrxInvtranSetupBatch.gf_SaveRecord(InvTranNCI, cboPeriod, IsDBNumberNull(.Rows(iDetail).Cells("NCI").Value)) Then
                                                                                    StatusProgress(SelectBatchIndex, resourcesError.GetString("NCIPercentageErr")) : blnIsError = False
                                                                                    Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Next

                                                    ' Trailing commas are removed before splitting, so
                                                    ' sBatchIndex holds one index per collected row, and
                                                    ' at least the current row, which met the same
                                                    ' tests.
                                                    If InvTranCode.Length > 0 Then InvTranCode = InvTranCode.Remove(InvTranCode.Length - 1)
                                                    If SelectBatchIndex.Length > 0 Then SelectBatchIndex = SelectBatchIndex.Remove(SelectBatchIndex.Length - 1)
                                                    Dim sBatchIndex() As String = SelectBatchIndex.Split(",")

                                                    If blnIsError Then
                                                        ' gf_BatchProcess runs for each row of the group in
                                                        ' turn. A failure marks the whole group, but the
                                                        ' loop still visits the remaining rows.
                                                        For iIndex = 0 To sBatchIndex.Length - 1
                                                            If Not pclsTrxInvtranSetupBatch.gf_BatchProcess(dgvDetails, cboPeriod, sBatchIndex(iIndex)) Then
                                                                StatusProgress(SelectBatchIndex, resourcesError.GetString("TaxMovementCalculateFail")) : blnIsError = False
                                                                Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                            End If
                                                        Next
                                                    End If
                                                    ' A failed group marks all its rows, so that its later rows
                                                    ' do not start a group of their own.
                                                    If Not blnIsError Then
                                                        For iIndex = 0 To sBatchIndex.Length - 1
                                                            ' The Status text of the unit's first row holds the
                                                            ' failure message that StatusProgress wrote for the
                                                            ' group.
                                                            .Rows(sBatchIndex(iIndex)).Cells("Select").ErrorText = .Rows(iRow).Cells("Status").Value
                                                        Next
                                                    End If
                                                Else
                                                    ' Ungrouped unit: SelectBatchIndex becomes the row
                                                    ' index alone, as text, so StatusProgress updates
                                                    ' just this row.
                                                    SelectBatchIndex = iRow : InvTranCode = .Rows(iRow).Cells("Fin_InvTranSetupCode").Value

                                                    If IsDBNumberNull(.Rows(iRow).Cells("NCI").Value) Then
                                                        InvTranNCICode &= .Rows(iRow).Cells("Fin_InvTranSetupCode").Value & "|" & gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)) & ","
                                                    End If

                                                    If IsDBStrNull(.Rows(iRow).Cells("Item").Value) <> "" Then
                                                        If Not pclsInvTranAgrCodeSetup.gf_SaveRecord("", IsDBStrNull(.Rows(iRow).Cells("Item").Value), , "M_InvTran_AgrCode_Setup") Then
                                                            StatusProgress(SelectBatchIndex, resourcesError.GetString("AggregateCode2Err")) : blnIsError = False
                                                            Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                        End If
                                                    End If

                                                    If blnIsError Then
                                                        InvTranNCI = .Rows(iRow).Cells("Fin_InvTranSetupCode").Value
                                                        If Not pclsTrxInvtranSetupBatch.gf_SaveRecord(InvTranNCI, cboPeriod, IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)) Then
                                                            StatusProgress(SelectBatchIndex, resourcesError.GetString("NCIPercentageErr")) : blnIsError = False
                                                            Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                        End If
                                                    End If

                                                    If blnIsError Then
                                                        'Start validate process

                                                        If Not pclsTrxInvtranSetupBatch.gf_BatchProcess(dgvDetails, cboPeriod, iRow) Then
                                                            StatusProgress(SelectBatchIndex, resourcesError.GetString("TaxMovementCalculateFail")) : blnIsError = False
                                                            Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                        End If

                                                    End If

                                                    ' Ungrouped units take Item and Remark from the row
                                                    ' itself; an empty Remark falls back to the header
                                                    ' default just below.
                                                    Item = IsDBStrNull(.Rows(iRow).Cells("Item").Value) : Remark = IsDBStrNull(.Rows(iRow).Cells("Remark").Value)
                                                End If

                                                ' Drops the last comma; the list keeps at least its
                                                ' leading "0" entry.
                                                If InvTranNCICode.Length > 0 Then InvTranNCICode = InvTranNCICode.Remove(InvTranNCICode.Length - 1)

                                                If txtDefaultRemark.Text <> "" Then If Remark = "" Then Remark = txtDefaultRemark.Text

                                                'Show only batchindex reocrord even have mulitple row of record.
                                                'Set false avoiding when process only 1 record, show 1 record only.

                                                If blnIsError Then
                                                    ' Each StatusProgress call with an empty message and
                                                    ' no completion flag adds 25 to Progress. This call
                                                    ' and the two below take a row from 0 through 25 and
                                                    ' 50 to 75, and the final completion sets it to 100.
                                                    StatusProgress(SelectBatchIndex, "", False)
                                                    Me.BringToFront()

                                                    'Retrieve data to create JE entry.
                                                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity)
                                                    ' The lookups are set with ReturnID on
                                                    ' Fin_Entity_Main_Code: cboEntity to the selling
                                                    ' entity, and cboGroup and cboAgrGroup to the
                                                    ' investing company of the unit's first row.
                                                    cboEntity.ReturnID(.Rows(iRow).Cells("SellingEntityCode").Value, "Fin_Entity_Main_Code")
                                                    cboGroup.ReturnID(.Rows(iRow).Cells("InvestingCo").Value, "Fin_Entity_Main_Code")
                                                    cboAgrGroup.ReturnID(.Rows(iRow).Cells("InvestingCo").Value, "Fin_Entity_Main_Code")

                                                    Dim dtp As New FMergeControl.FMerge_DatePicker
                                                    ' The journal date is the end date of the chosen
                                                    ' period.
                                                    dtp.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

                                                    Dim sJERegnNo As String = "", sChkCode As String = ""
                                                    ' The previous journal is reversed first. Its
                                                    ' registration number and check code come back
                                                    ' through sJERegnNo and sChkCode and are later
                                                    ' passed to the journal form. A False result skips
                                                    ' the fetch and leads to a rollback.
                                                    blnIsError = pclsTrxInvtranSetupBatch.gf_ReversePrevJournal_SupportSchedule(cboGroup, cboAgrGroup, dtp, Item, cboPeriod, , sJERegnNo, True, sChkCode)

                                                    StatusProgress(SelectBatchIndex, "")
                                                    If Not blnIsError Then
                                                        StatusProgress(SelectBatchIndex, "The previous journal could not be checked.")
                                                    ElseIf Not pclsTrxInvtranSetupBatch.gf_RetrieveBatchData(dgResult, InvTranCode, cboPeriod, InvTranNCICode, cboMIBS, cboMIPL, txtTotalCredit, txtTotalDebit) Then
                                                        StatusProgress(SelectBatchIndex, resourcesError.GetString("RetrieveAmoscheduleFail")) : blnIsError = False
                                                        Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                    End If

                                                    'Validate process
                                                    If blnIsError Then
                                                        StatusProgress(SelectBatchIndex, "")
                                                        ' The commit comes after the balance check and
                                                        ' before the journal form is loaded. A failure while
                                                        ' creating the journal leaves this unit's aggregate
                                                        ' codes, NCI values and batch processing committed.

                                                        'Retrieve Des Credit & Debit and then validate which account are equal occured that
                                                        'Forced to break while loop.

                                                        dblCredit = 0 : dblDebit = 0
                                                        ' TotalBalance adds onto the values passed in, so
                                                        ' both are set to zero just before the call.
                                                        TotalBalance(dblCredit, dblDebit)
                                                        ' Both totals at zero means nothing to post. The
                                                        ' unit is committed and labelled, and the journal
                                                        ' step below still runs if dgResult has rows.
                                                        If dblCredit = 0 And dblDebit = 0 Then
                                                            gf_CommitTrans() : blnTransOpen = False
                                                            StatusProgress(SelectBatchIndex, "No data to process")
                                                        Else
                                                            ' Example: lines with debits of 100 and 50 and a
                                                            ' credit of 150 give equal totals and commit, while
                                                            ' a credit of 140 rolls the unit back and marks it
                                                            ' as unbalanced.
                                                            If IsDBNumberNull(dblCredit) <> IsDBNumberNull(dblDebit) Then
                                                                gf_RollbackTrans() : blnTransOpen = False
                                                                StatusProgress(SelectBatchIndex, resourcesError.GetString("TotalDebCreNotBalance")) : blnIsError = False
                                                                Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                                            Else
                                                                gf_CommitTrans() : blnTransOpen = False
                                                            End If

                                                            ' The journal form is created only after a commit,
                                                            ' and only when dgResult holds lines.
                                                            If blnIsError Then
                                                                If dgResult.RowCount > 0 Then
                                                                    Dim sFinYear As String = "", sFinPeriodCode As String = ""
                                                                    gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinYear, sFinPeriodCode)

                                                                    Dim sGroupByDesc As String
                                                                    If .Rows(iRow).Cells("GroupBy").Value = True Then
                                                                        sGroupByDesc = "Group By"
                                                                    Else
                                                                        sGroupByDesc = "No Group By"
                                                                    End If

                                                                    ' A failed audit insert leaves the handler at once.
                                                                    ' Finally still enables the form again, but the
                                                                    ' remaining selected rows are not processed.
                                                                    If gf_AuditTrialInsert(Me.Name, sGroupByDesc, , , Item, , , cboGroup.Text, dgvDetails.Rows(iRow).Cells("SellingEntity").Value, , "", sFinYear, sFinPeriodCode, , "Process Data", False) = False Then Exit Sub

                                                                    Dim strAssemblyName As String
                                                                    strAssemblyName = "ObreRix"

                                                                    Dim strClassName As String
                                                                    strClassName = "Trx_JournalEntry"

                                                                    ' Create an assembly object referencing the already loaded assembly.
                                                                    Dim asmName As System.Reflection.AssemblyName
                                                                    asmName = New System.Reflection.AssemblyName
                                                                    ' The journal form's assembly is located by path in
                                                                    ' the application folder; both the assembly name and
                                                                    ' the class name are fixed strings.
                                                                    asmName.CodeBase = Application.StartupPath & "\" & strAssemblyName & ".exe"
                                                                    ' Loads ObreRix.exe from the application folder
                                                                    ' at run time. The type name is matched ignoring
                                                                    ' case, and an unknown type throws instead of
                                                                    ' returning Nothing. Only ThreadAbortException is
                                                                    ' caught below, so such an exception leaves the
                                                                    ' handler after Finally, with this unit already
                                                                    ' committed.
                                                                    Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.Load(asmName)
                                                                    Me.BringToFront()
                                                                    Dim myIns As Form = Nothing, myType As Type

                                                                    ' Get the Type object.
                                                                    myType = asm.GetType(strAssemblyName & "." & strClassName, True, True)
                                                                    Me.BringToFront()
                                                                    ' If the type is found in the assembly, create an instance of it.
                                                                    If Not (myType Is Nothing) Then
                                                                        ' Call the CreateInstance method to create an object
                                                                        ' of this type. 
                                                                        ' The returned object must be cast to a 
                                                                        ' Form object before it can be used.
                                                                        myIns = CType(Activator.CreateInstance(myType), Form)
                                                                        Me.BringToFront()
                                                                        myIns.StartPosition = FormStartPosition.CenterScreen
                                                                        Me.BringToFront()
                                                                        ' gf_LoadWizardResult is called late-bound through
                                                                        ' CallByName with the journal lines, the lookups,
                                                                        ' the date, Item, Remark, the registration number
                                                                        ' and the check code. gf_LoadWizardResultBatch then
                                                                        ' returns a status text.
                                                                        Call CallByName(myIns, "gf_LoadWizardResult", CallType.Method, dgResult, cboAgrGroup, cboGroup, dtp, Item, True, False, False, False, Remark, sJERegnNo, False, sChkCode)

                                                                        ' Call the custom initialize method (if there is one).
                                                                        Me.BringToFront()
                                                                        strStatus = CallByName(myIns, "gf_LoadWizardResultBatch", CallType.Method)
                                                                        ' The instance is disposed right after the batch
                                                                        ' call and is never shown by this code.
                                                                        myIns.Dispose()

                                                                        Me.BringToFront()

                                                                        ' An empty status from the journal form means
                                                                        ' success, so the rows are set to 100 and Completed.
                                                                        ' Any other text is shown as the rows' status on
                                                                        ' yellow.
                                                                        If strStatus <> "" Then
                                                                            StatusProgress(SelectBatchIndex, strStatus, False)
                                                                        Else
                                                                            StatusProgress(SelectBatchIndex, "", True)
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Else
                                                        ' Reached when the previous journal could not be
                                                        ' reversed or the journal lines could not be
                                                        ' fetched.
                                                        gf_RollbackTrans() : blnTransOpen = False
                                                    End If
                                                Else
                                                    ' Reached when an Item save, an NCI save or a
                                                    ' gf_BatchProcess step of the unit failed.
                                                    gf_RollbackTrans() : blnTransOpen = False
                                                End If

                                                ' Lets the grid repaint between units, so each row's
                                                ' status is visible while later units run.
                                                Activate() : Application.DoEvents() : Me.BringToFront() : Activate()
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End With

                ' Pauses for one second on the UI thread before the form is enabled again.
                System.Threading.Thread.Sleep(1000)
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            End With
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort cancels the abort, so the thread carries on through Finally and after
            ' this handler.
            Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' A unit's transaction still open after an error is rolled back here.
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
    ''' Needs report view rights and at least one row. It builds three comma lists from the selected
    ''' rows and passes them, with a new report container, to gf_ProcessReport after the "Generate"
    ''' validations.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        If Not gf_ValidateViewOnlyForm("AdvInterCoRpt", UserGroupId) Then Exit Sub
        If dgvDetails.RowCount = 0 Then Exit Sub

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim thrProcessBar As Threading.Thread
        thrProcessBar = Nothing
        thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = System.Threading.ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()

        Dim strBatchIndex As String = "", strInvTranCode As String = "", strGroupBy As String = ""

        Try
            Dim iRow, iIndex As Integer
            Dim objNCI As Object

            With dgvDetails
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Status").Value = ""
                    .Rows(iRow).Cells("Progress").Value = 0
                    .Rows(iRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Select").ErrorText = ""
                    .Rows(iRow).Cells("Item").ErrorText = ""
                    .Rows(iRow).Cells("NCI").ErrorText = ""
                Next

                clearErrorText()
                objError.Clear()

                With dgvDetails
                    If .Rows.Count > 0 Then
                        If pclsTrxInvtranSetupBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, "Generate", txtDefaultAggregate, txtDefaultRemark, cboMIBS, cboMIPL) Then
                            If pclsTrxInvtranSetupBatch.gf_ProcessValidate(dgvDetails, cboPeriod, "Generate") Then
                                ' Each list starts with a "0" entry. Example: selected rows with
                                ' setup codes 11 (grouped) and 14 (not grouped) give strBatchIndex
                                ' "0,11,14", strInvTranCode "0,11|" plus the formatted NCI and
                                ' then ",14|" plus its formatted NCI, and strGroupBy
                                ' "0,11|True,14|False". Here every selected row gets an NCI entry,
                                ' and strBatchIndex holds setup codes, not row indexes.
                                strBatchIndex = "0," : strInvTranCode = "0," : strGroupBy = "0,"
                                For iRow = 0 To .Rows.Count - 1
                                    If .Rows(iRow).Cells("Select").Value Then
                                        strBatchIndex &= .Rows(iRow).Cells("Fin_InvTranSetupCode").Value & ","
                                        objNCI = IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)
                                        strInvTranCode &= .Rows(iRow).Cells("Fin_InvTranSetupCode").Value & "|" & gf_NumBoxFormatNumber(objNCI) & ","
                                        strGroupBy &= .Rows(iRow).Cells("Fin_InvTranSetupCode").Value & "|"
                                        If .Rows(iRow).Cells("GroupBy").Value Then strGroupBy &= "True," Else strGroupBy &= "False,"
                                    End If
                                Next
                                If strBatchIndex.Length > 0 Then strBatchIndex = strBatchIndex.Remove(strBatchIndex.Length - 1)
                                If strInvTranCode.Length > 0 Then strInvTranCode = strInvTranCode.Remove(strInvTranCode.Length - 1)
                                If strGroupBy.Length > 0 Then strGroupBy = strGroupBy.Remove(strGroupBy.Length - 1)

                                Dim myForm As New MelbeTor.Rpt_Container()

                                pclsTrxInvtranSetupBatch.gf_ProcessReport(objError, myForm, cboPeriod, cboMIBS, cboMIPL, strBatchIndex, strInvTranCode, strGroupBy)
                            End If
                        End If
                    End If
                    System.Threading.Thread.Sleep(1000)
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()
                End With
            End With
        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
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
    ''' After the security check and gf_ValidateCopy pass and the user confirms, copy mode starts:
    ''' the batch name and sBatchName are cleared and the form is marked unmodified, while the grid
    ''' is left as it is. The next name entered is then checked in cboBatch_Validated. Exceptions
    ''' are swallowed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsTrxInvtranSetupBatch
                If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_ValidateCopy(dgvDetails) Then
                        Dim myResult As DialogResult
                        myResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                        If myResult = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True : cboBatch.Text = "" : mblnDirty = Modified.Unmodified
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        Finally
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Writes one outcome to every row index listed in sRow. An empty message without blnComplete
    ''' shows Processing... and adds 25 to Progress; an empty message with blnComplete sets Progress
    ''' to 100 and Status to Completed in green; any other message becomes the status on yellow and
    ''' leaves Progress unchanged.
    ''' </summary>
    Private Sub StatusProgress(ByRef sRow As String, ByRef sStatusMsg As String, Optional ByRef blnComplete As Boolean = False)
        ' A group's list still ends in a comma while its rows are being collected.
        Dim item() As String = sRow.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        Me.BringToFront()
        For i As Integer = 0 To item.Length - 1
            If sStatusMsg = "" Then
                If blnComplete Then
                    dgvDetails.Rows(item(i)).Cells("Progress").Value = 100
                    dgvDetails.Rows(item(i)).Cells("Status").Value = "Completed"
                    dgvDetails.Rows(item(i)).Cells("Status").Style.BackColor = Color.LimeGreen
                Else
                    dgvDetails.Rows(item(i)).Cells("Status").Value = "Processing..."
                    dgvDetails.Rows(item(i)).Cells("Progress").Value = dgvDetails.Rows(item(i)).Cells("Progress").Value + 25
                End If
            Else
                dgvDetails.Rows(item(i)).Cells("Status").Value = sStatusMsg
                dgvDetails.Rows(item(i)).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            End If
        Next
        Application.DoEvents()
        Me.BringToFront()
    End Sub
#Region "TotalBalance"
    ''' <summary>
    ''' Sums the Debit and Credit columns of dgResult onto the values passed in; only an empty
    ''' result grid resets them to zero.
    ''' </summary>
    Private Sub TotalBalance(ByRef TotalDebit As Double, ByRef TotalCredit As Double)
        With dgResult
            If .Rows.Count > 0 Then
                For iRow As Integer = 0 To .Rows.Count - 1
                    TotalDebit = TotalDebit + IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                    TotalCredit = TotalCredit + IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                Next
            Else
                TotalDebit = 0
                TotalCredit = 0
            End If
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Resets the header fields and the batch state, including copy mode. Callers initialise the
    ''' grid again themselves afterwards.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = "" : cboPeriod.Text = "" : txtDefaultRemark.Text = "" : txtDefaultAggregate.Text = "" : ChkAll.Checked = True
        cboMIBS.Text = "" : cboMIPL.Text = "" : sBatchName = "" : blnCopy = False
    End Sub

#Region "ChkAll_CheckedChanged Event"
    ''' <summary>
    ''' Sets Select on every row to match the box, then copies the state to ChkAll, whose handler
    ''' shows all rows or hides the unselected ones. The form is then marked modified, so a change
    ''' made by code, as in cboBatch_Validated, needs the flag set again afterwards.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = Modified.Modified
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides the rows whose Select is False, but only when at
    ''' least one row is selected, so a grid with no selection stays fully visible. The current cell
    ''' is cleared first, because DataGridView will not hide the row that holds it. An empty grid
    ''' returns at once, and exceptions are swallowed.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                Dim iRow As Integer
                For iRow = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(iRow).Visible = True
                Next
            Else
                'Create a code here, check column "select" if it get check then it will set to display otherwise hide
                Dim isTrue As Boolean
                ' loop thru the detail rows
                dgvDetails.CurrentCell = Nothing
                Dim i As Integer = 0
                For i = 0 To dgvDetails.RowCount - 1
                    ' if any cell is true then break
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        isTrue = True
                        Exit For
                    End If
                Next
                ' after the loop is finish and there is one cell value is true
                ' then hide the row which cells value is false
                If isTrue Then
                    For x As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(x).Cells("Select").Value = False Then
                            dgvDetails.Rows(x).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Clears the Item, Select and NCI error texts on all rows. It reads Rows(0) first, so it needs
    ''' at least one row; both callers return early on an empty grid before reaching it.
    ''' </summary>
    Private Sub clearErrorText()
        With dgvDetails
            .Rows(0).Cells("Select").ErrorText = "" : Dim i As Integer = 0
            For i = 0 To .RowCount - 1
                .Rows(i).Cells("Item").ErrorText = ""
                .Rows(i).Cells("Select").ErrorText = ""
                .Rows(i).Cells("Select").ErrorText = ""
                .Rows(i).Cells("NCI").ErrorText = ""
            Next
        End With
    End Sub
    ''' <summary>
    ''' A change in either default text box copies the trimmed default remark into the Remark cell
    ''' and Tag of every grouped row, then marks the form modified and clears the validation marks.
    ''' Grid errors are swallowed, and the dirty flag is set even then.
    ''' </summary>
    Private Sub MainDataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultAggregate.TextChanged, txtDefaultRemark.TextChanged
        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        If .Rows(iRow).Cells("GroupBy").Value = True Then
                            .Rows(iRow).Cells("Remark").Value = IsDBStrNull(txtDefaultRemark.Text.Trim) : .Rows(iRow).Cells("Remark").Tag = IsDBStrNull(txtDefaultRemark.Text.Trim)
                        End If

                    Next

                End If
            End With
        Catch ex As Exception

        End Try
        mblnDirty = Modified.Modified
        objError.Clear()
    End Sub
End Class
