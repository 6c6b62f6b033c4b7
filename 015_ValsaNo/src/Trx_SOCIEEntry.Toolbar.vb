' Runs the toolbar commands of the SOCIE entry form: delete, save and close, save and new, close,
' step up or down through records, and load or save a recurring template. Each command that writes
' data first passes a user-security check and a validation through pclsTrxSOCIEEntry. Only if both
' pass does it call the delete or save method. After a successful write, the form is reset the
' same way each time: bIsLoadForm is held True, gf_ClearForm and ClearForm run, gf_IntializeForm
' reloads the grids and combos, and sFinCode is emptied. sFinCode is the current record's code,
' and mblnDirty and iDeleteDirty carry the unsaved-change state between these handlers.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports FMergeBusiness.clsExtended
Partial Public Class Trx_SOCIEEntry
    Inherits FMergeControl.bsForm


    '**********************************************************************
    'Description: Handle Delete button clicked event of the toolbar
    'Create Date: 31 Dec 2010
    '----------------------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' The delete goes ahead only when gf_DeleteInfo, given iDeleteDirty, returns Yes; any
        ' other answer leaves both the record and the form untouched.
        If gf_DeleteInfo(iDeleteDirty) = MsgBoxResult.Yes Then
            With pclsTrxSOCIEEntry

                ' The security check is passed False here, while every save path passes True.
                If .gf_ValidateUserSecurities(False) Then

                    ' The record is validated against sFinCode and cboPeriod before deletion; a
                    ' False result stops the whole delete with the form unchanged.
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) Then

                        ' The form is reset only on a successful delete; on failure sFinCode and
                        ' both dirty flags keep their values, so the user can try again.
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            ' bIsLoadForm stays True through the clear and re-initialise steps and
                            ' goes back to False only after focus has moved to cboPeriod.
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            tabInfomation.SelectTab("tabpDetails")
                            ' sFinCode is emptied so that the form no longer points at the deleted
                            ' record before the blank entry is rebuilt.
                            sFinCode = ""
                            ClearForm()
                            .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)
                            cboPeriod.Focus()
                            bIsLoadForm = False
                            ' Both flags are reset last, so the freshly cleared form is not marked
                            ' as having unsaved changes.
                            iDeleteDirty = clsData.Modified.No
                            mblnDirty = clsData.Modified.No
                        End If

                    End If

                End If

            End With
        End If
    End Sub

    '**********************************************************************
    'Description: Handle SaveNClose button clicked event of bsform
    'Create Date: 31 Dec 2010
    '----------------------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxSOCIEEntry


            If .gf_ValidateUserSecurities(True) Then

                ' All checks finish before the cursor changes or the progress thread starts, so a
                ' failed validation shows no wait cursor or progress display.
                If .gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, tabSOCIEInput, sFinCode) Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim ProcessThread As Threading.Thread = Nothing
                    'Create a seperate thread to show process form to avoid the process form non-stop flashing during save time
                    ProcessThread = New Threading.Thread(AddressOf BackgroundProcessBar)
                    ' BackgroundProcessBar runs on its own thread while the save blocks the UI
                    ' thread; IsBackground means this thread does not keep the process running
                    ' once the form closes.
                    ProcessThread.Priority = System.Threading.ThreadPriority.Highest
                    ProcessThread.IsBackground = True
                    ' Start the thread.
                    ProcessThread.Start()

                    ' The save runs on the UI thread. Only when it returns True is mblnDirty
                    ' cleared before Me.Close, so the form is no longer marked dirty as it closes.
                    If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, txtPLTotal, dgvPYAdj, dgvTransferTop, Me.Name) Then
                        mblnDirty = clsData.Modified.No
                        Me.Close()
                    End If

                    ' The cursor reset and the stop of SplashFrom.LoadingCircle1 run whether the
                    ' save succeeded or failed. DoEvents lets pending UI messages run before and
                    ' after the indicator is switched off.
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If

            End If

        End With
    End Sub

    '**********************************************************************
    'Description: Handle SaveNNew button clicked event of bsform
    'Create Date: 31 Dec 2010
    '----------------------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' This handler shares its security, validation and progress steps with save and close, but
        ' on success it keeps the form open for a new entry.
        With pclsTrxSOCIEEntry


            If .gf_ValidateUserSecurities(True) Then

                If .gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, tabSOCIEInput, sFinCode) Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim ProcessThread As Threading.Thread = Nothing
                    'Create a seperate thread to show process form to avoid the process form non-stop flashing during save time
                    ProcessThread = New Threading.Thread(AddressOf BackgroundProcessBar)
                    ProcessThread.Priority = System.Threading.ThreadPriority.Highest
                    ProcessThread.IsBackground = True
                    ' Start the thread.
                    ProcessThread.Start()

                    ' After a successful save, the form is reset to a blank entry using the same
                    ' sequence as after a delete, and both dirty flags are cleared.
                    If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, txtPLTotal, dgvPYAdj, dgvTransferTop, Me.Name) Then
                        bIsLoadForm = True
                        .gf_ClearForm(Me)

                        .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)

                        tabInfomation.SelectTab("tabpDetails")
                        sFinCode = ""
                        iDeleteDirty = 0
                        ClearForm()
                        bIsLoadForm = False
                        cboPeriod.Focus()
                        mblnDirty = clsData.Modified.No
                    End If

                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If

            End If

        End With
    End Sub

    '**********************************************************************
    'Description: Handle Close button clicked event of bsform
    'Create Date: 31 Dec 2010
    '----------------------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' iClickTime is held at 1 only while the close prompt and any save it triggers are
        ' running.
        iClickTime = 1
        ' gf_CloseForm is given mblnDirty. A Yes answer goes through the full save-and-close path,
        ' so the form closes only if security, validation and the save all succeed.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = MsgBoxResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = MsgBoxResult.No Then
            ' The dirty flag is cleared only when the user chose not to save.
            mblnDirty = clsData.Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxSOCIEEntry


            ' A Yes means save before moving. Any other answer moves at once without saving. If
            ' the user says Yes but validation or the save fails, NavigateUp never runs and the
            ' current record stays on screen.
            If gf_NavigateRecord(mblnDirty) = MsgBoxResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, tabSOCIEInput, sFinCode) Then

                        ' No progress thread or wait cursor is used on this path; the save runs
                        ' with the normal cursor.
                        If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, txtPLTotal, dgvPYAdj, dgvTransferTop, Me.Name) Then
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)

                            tabInfomation.SelectTab("tabpDetails")
                            sFinCode = ""
                            ClearForm()
                            bIsLoadForm = False
                            ' NavigateUp runs only after the reset, so the next record is loaded
                            ' into a cleared form.
                            NavigateUp()
                        End If

                    End If

                End If
            Else
                NavigateUp()
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxSOCIEEntry

            ' Works like the up button: Yes saves first and moves only if the save succeeds, and
            ' any other answer moves straight down.
            If gf_NavigateRecord(mblnDirty) = MsgBoxResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, tabSOCIEInput, sFinCode) Then

                        If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, txtPLTotal, dgvPYAdj, dgvTransferTop, Me.Name) Then
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)

                            tabInfomation.SelectTab("tabpDetails")
                            sFinCode = ""
                            ClearForm()
                            bIsLoadForm = False
                            NavigateDown()
                        End If

                    End If

                End If

            Else
                NavigateDown()
            End If

        End With
    End Sub

    Private Sub tlbBsForm_UseRecurringMenuItem_Click() Handles tlbBsForm.UseRecurringMenuItem_Click
        ' Using a template needs the batch-process permission. The template form opens modally
        ' with blnUseRecuring set and an empty template code.
        If pclsTrxSOCIEEntry.gf_ValidateBatchProcessUserSecurities Then
            Dim objFrom As New Trx_SOCIEEntry_Template
            With objFrom
                .blnUseRecuring = True
                .sUseRecuringFinTemplateCode = ""

                .ShowDialog()

                ' An empty code after the dialog returns means no template was chosen, and the
                ' current entry is left as it is.
                If .sUseRecuringFinTemplateCode <> "" Then
                    bIsLoadForm = True
                    pclsTrxSOCIEEntry.gf_ClearForm(Me)
                    sFinCode = ""
                    ClearForm()
                    pclsTrxSOCIEEntry.gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)
                    ' The template data is loaded after the reset while sFinCode is still empty,
                    ' so the form holds the data with no current record code.
                    pclsTrxSOCIEEntry.gf_RetrieveRecord(.sUseRecuringFinTemplateCode, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom)

                    ' Each grid total is written to its total box and then passed with
                    ' gf_ComputeReconciliationObj into its matching reconciliation box. All of
                    ' these are filled before ComputeReconcilation runs at the end.
                    pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvOCITranx, "Amount", txtOCITranxTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtOCITranxTotal, txtTotalOCITranx)
                    pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvSOCIETranx, "Amount", txtSOCIETranxTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtSOCIETranxTotal, txtTotalSOCIETranx)
                    ' The P&L amount is recalculated from the period, group, entity and categories
                    ' only when txtPLTotal is enabled; otherwise its cleared value is what goes
                    ' into txtTotalPL.
                    If txtPLTotal.Enabled Then
                        txtPLTotal.Text = FormatNumber(pclsTrxSOCIEEntry.gf_SOCIEPLAmount(cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat))
                    End If
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPLTotal, txtTotalPL)
                    pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjTotal, txtTotalPYAdj)

                    ' dgvPYAdj is totalled twice: the Amount column feeds txtTotalPYAdj and the
                    ' BFAmount column feeds txtTotalAdjustment.
                    pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjBFTotal, txtTotalAdjustment)

                    ' The transfer total comes from gs_Compute_Net over dgvTransferTop with
                    ' cboSubCat, not from gf_TotalDebitCredit.
                    pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)

                    ComputeReconcilation()

                    bIsLoadForm = False

                    .Close()
                End If
            End With

        End If
    End Sub

    Private Sub tlbBsForm_SaveRecurringMenuItem_Click() Handles tlbBsForm.SaveRecurringMenuItem_Click
        With pclsTrxSOCIEEntryTemplate

            ' The template class validates the entry, passing "" in the position where the entry
            ' validation passes sFinCode.
            If .gf_Validate(ErrorProvider, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, tabSOCIEInput, cboGroup, cboEntity, dgvTransferTop, "") Then
                ' The save-recurring form gets the current combos and grids through its
                ' constructor and is shown modally in the centre of the screen; nothing on this
                ' form changes afterwards.
                Dim objFrom As New Trx_SOCIEEntry_SaveRecurring(cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransferTop)
                With objFrom
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                End With
            End If

        End With
    End Sub

End Class
