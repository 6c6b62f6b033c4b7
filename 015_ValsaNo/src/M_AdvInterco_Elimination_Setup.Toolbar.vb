' Handles the toolbar of the intercompany elimination setup form: delete, save and close, save and
' new, close, copy and export. Each action first checks the user's rights through
' pclsclsMAdvIntercoEliminationSetup, and validation, saving and deletion also go through that
' object. The handlers share form-level state: sInterCoCode holds the code of the loaded record,
' sInterCoCopyCode holds the source code for a pending copy, and mblnDirty and iDeleteDirty are
' the change flags. bIsFormLoad is raised while the form is reinitialised. The save and export
' actions run BackgroundProcessBar on a separate thread and switch off SplashFrom.LoadingCircle1
' when they finish.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports RalviRel.clsConstant
Imports RalviRel.clsConstant.Command
Imports RalviRel.clsConstant.DefaultValue
Imports RalviRel.clsConstant.Interface
Imports RalviRel.clsConstant.UserAccess
Imports DrateTix
Imports FMergeControl.Enhancement.FMergeControl
Imports MelbeTor
Imports System.Threading
Imports FMergeBusiness.clsFundamentals.clsTrxShareCapitals


Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

#Region "Group Validation Function"

    ''' <summary>
    ''' Deletes the loaded record in a fixed order: a rights check, a confirmation prompt through
    ''' gf_DeleteInfo, a check that the code may be deleted, and then the delete itself. The form is
    ''' reset only if gf_DeleteRecord returns True, so a failed delete leaves the screen as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsclsMAdvIntercoEliminationSetup
            ' Delete passes False here, while both save handlers pass True to the same check.
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteInfo(iDeleteDirty, False) = MsgBoxResult.Yes Then
                    If .gf_ValidateDeleteRecord(sInterCoCode) Then
                        If .gf_DeleteRecord(sInterCoCode, True, Me.Name) Then
                            ' bIsFormLoad is held True while the grids and combo boxes are
                            ' rebuilt, as in Save and New, so that combo selection events do not
                            ' reload the form partway through.
                            bIsFormLoad = True
                            .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgvElimination, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvUserDefinePercentage)
                            Call ClearForm()
                            bIsFormLoad = False
                            ' Both codes are emptied, so the deleted record is neither the current
                            ' record nor a pending copy source after the reset.
                            sInterCoCode = ""
                            sInterCoCopyCode = ""
                            iDeleteDirty = IntegrityFlag.False
                            mblnDirty = IntegrityFlag.False
                            ' Returns the user to the first tab of each tab control.
                            Call TabEntityCOASelection.SelectTab("TabpSetting")
                            Call tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Starts the progress indicator, then validates and saves, and closes the form only after a
    ''' successful save. The cursor and spinner reset at the end runs whether validation passes or
    ''' fails.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Cursor = Cursors.WaitCursor
        ' The progress thread starts before validation, so the spinner shows during validation as
        ' well as during the save.
        Dim thread As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thread.Priority = ThreadPriority.Highest
        thread.IsBackground = True
        thread.Start() ' Start BackGroudProcessBar()

        With pclsclsMAdvIntercoEliminationSetup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtIntercoDesc, cboInvestingCo, cboAggregate _
                                , txtRevenueAggregateCode, txtUnrealProfitAggregateCode, dgDetailEntry, sInterCoCode _
                                , numTracehold, dgCOASelect, TabEntityCOASelection, cboAllocateSegment, cboSegmentAllocateVariance, dgCOAJournal, dgvElimination, dgCOA, btnAutoGen, cboTaxRateCategory, dgvUserDefinePercentage) Then
                    ' The exclusion grid is validated separately through pclsTrxInterco, after the
                    ' main validation succeeds.
                    If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, dgCOAExclude) Then
                        .gf_SaveRecord(dgDetailEntry, dgCOAAll, dgCOAJournal, dgCOASelect, sInterCoCode, txtIntercoDesc, cboInvestingCo, cboAggregate _
                                            , chkIsGroup, txtRevenueAggregateCode, txtRevenueIntercoDesc, chkRevenueSegment, ChkRevenueReminder _
                                            , chkRevenueAutoReversal, chkRevenueReclassType, txtUnrealProfitAggregateCode, txtUPIntercoDesc _
                                            , ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, dgCOAExclude _
                                            , numTracehold, cboAllocateSegment, cboSegmentAllocateVariance, dgvElimination, cboTaxRateCategory, dgvUserDefinePercentage, Me.Name, txtRevRemarks, txtUPRemarks, chkRevenueEntitySegment)
                        'Dirty Flag
                        mblnDirty = IntegrityFlag.False

                        ' mblnDirty is cleared first, so the form no longer counts as having
                        ' unsaved changes when it closes.
                        Call Me.Close()
                    Else
                        ' When the exclusion grid fails validation, its tab is brought forward so
                        ' the error provider marks are visible.
                        Call TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If
                End If
            End If
        End With

        Cursor = Cursors.Default
        ' The DoEvents calls around switching off the spinner let the UI process pending messages
        ' before and after the change.
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Follows the same validation and save as Save and Close, but then resets the form for a new
    ''' entry instead of closing. If a copy is pending, the form is refilled from the source record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click


        Cursor = Cursors.WaitCursor
        Dim thread As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thread.Priority = ThreadPriority.Highest
        thread.IsBackground = True
        thread.Start() ' Start BackGroudProcessBar()

        With pclsclsMAdvIntercoEliminationSetup
            If .gf_ValidateUserSecurities(True) Then

                If .gf_Validate(objErrorProvider, txtIntercoDesc, cboInvestingCo, cboAggregate _
                                , txtRevenueAggregateCode, txtUnrealProfitAggregateCode, dgDetailEntry, sInterCoCode _
                                , numTracehold, dgCOASelect, TabEntityCOASelection, cboAllocateSegment, cboSegmentAllocateVariance, dgCOAJournal, dgvElimination, dgCOA, btnAutoGen, cboTaxRateCategory, dgvUserDefinePercentage) Then
                    If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, dgCOAExclude) Then
                        .gf_SaveRecord(dgDetailEntry, dgCOAAll, dgCOAJournal, dgCOASelect, sInterCoCode, txtIntercoDesc, cboInvestingCo, cboAggregate _
                                            , chkIsGroup, txtRevenueAggregateCode, txtRevenueIntercoDesc, chkRevenueSegment, ChkRevenueReminder _
                                            , chkRevenueAutoReversal, chkRevenueReclassType, txtUnrealProfitAggregateCode, txtUPIntercoDesc _
                                            , ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, dgCOAExclude _
                                            , numTracehold, cboAllocateSegment, cboSegmentAllocateVariance, dgvElimination, cboTaxRateCategory, dgvUserDefinePercentage, Me.Name, txtRevRemarks, txtUPRemarks, chkRevenueEntitySegment)
                        'Disable FormLoad when initialize Form to avoid when ComboBox's SelectedIndex change will trigger Form Reload
                        bIsFormLoad = True
                        Call .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgvElimination, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvUserDefinePercentage)
                        Call ClearForm()
                        'Enable FormLoad when all initialize complete
                        bIsFormLoad = False
                        ' With sInterCoCode empty, no record is current, so the next save is not
                        ' tied to the record just saved.
                        sInterCoCode = ""
                        iDeleteDirty = IntegrityFlag.False
                        'Copy
                        If sInterCoCopyCode <> "" Then
                            ' Refills the fresh form from the copy source and blanks only the
                            ' description. sInterCoCopyCode is not cleared here, so later Save and
                            ' New runs keep reloading the same source until a delete clears it.
                            RetrieveFormData(sInterCoCopyCode)
                            txtIntercoDesc.Text = ""
                            iDeleteDirty = IntegrityFlag.False
                        End If
                        ' Focus moves to the description, the field the copy branch leaves blank.
                        txtIntercoDesc.Focus()

                        Call TabEntityCOASelection.SelectTab("TabpSetting")

                        'Set Lock UnSelected Rows to Check by Default 
                        chkLockUnselect.Checked = True
                        chkInvLockUnselect.Checked = True

                        'Dirty Flag
                        mblnDirty = IntegrityFlag.False

                    Else
                        Call TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If

                End If


            End If
        End With


        Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Asks through gf_CloseForm whether to save pending changes. Yes runs the full Save and Close
    ''' path, and No discards by clearing mblnDirty. Any other answer leaves the flags unchanged.
    ''' iClickTime stays True only while this handler runs.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = IntegrityFlag.True
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = MsgBoxResult.Yes Then
            ' If validation fails inside Save and Close, the form stays open with mblnDirty still
            ' set.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = MsgBoxResult.No Then
            mblnDirty = IntegrityFlag.False
        End If
        iClickTime = IntegrityFlag.False
    End Sub

    ''' <summary>
    ''' Works only when a record is loaded and the user confirms the "Copy" prompt. It moves the
    ''' current code into sInterCoCopyCode and empties sInterCoCode, so the loaded data stays on
    ''' screen while no record is current. The description is blanked so a new one must be entered.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        ' Copy and Export use the batch-process rights check, not gf_ValidateUserSecurities.
        If pclsclsMAdvIntercoEliminationSetup.gf_ValidateBatchProcessUserSecurities Then
            Dim result As DialogResult
            If sInterCoCode <> "" Then
                result = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                If result = Windows.Forms.DialogResult.Yes Then
                    sInterCoCopyCode = sInterCoCode
                    sInterCoCode = ""
                    iDeleteDirty = IntegrityFlag.False
                    txtIntercoDesc.Text = ""
                    'DirtyFlag
                    mblnDirty = IntegrityFlag.False
                    txtIntercoDesc.Focus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exports the on-screen setup to a folder the user picks. Only the description is validated
    ''' first. The progress thread starts only after the folder dialog returns OK, so cancelling the
    ''' dialog does nothing further.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        With pclsclsMAdvIntercoEliminationSetup
            If .gf_ValidateBatchProcessUserSecurities Then

                If pclsTrxInterco.gf_Validate(objErrorProvider, txtIntercoDesc, True) Then
                    Dim sPath As String
                    sPath = ""
                    ' The folder dialog is rooted at the Desktop, so the user can browse only
                    ' beneath it.
                    form.RootFolder = Environment.SpecialFolder.Desktop
                    If clsExtended.IsDBStrNull(sPath) <> "" Then
                        If System.IO.Directory.Exists(sPath) Then
                            form.SelectedPath = sPath
                        End If
                    End If

                    ' The form is brought forward and refreshed after the dialog closes, so it is
                    ' not left behind other windows.
                    If form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        sPath = form.SelectedPath
                        Me.BringToFront()
                        Me.Refresh()
                        Dim thread As System.Threading.Thread = Nothing
                        thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)

                        Cursor = Cursors.WaitCursor
                        thread.Priority = ThreadPriority.Highest
                        thread.IsBackground = True
                        thread.Start() ' Start BackGroudProcessBar()

                        Try
                            ' The success message appears only when the folder exists and
                            ' gf_ExportTemplate returns True. Otherwise the export ends silently
                            ' apart from the cleanup below.
                            If clsExtended.CheckFolderExists(sPath) Then
                                If pclsAutomationAdvIntercoElimination.gf_ExportTemplate(sPath, txtIntercoDesc, cboInvestingCo, chkIsGroup _
                                    , cboAggregate, ChkRevenueReminder, chkRevenueSegment, chkRevenueAutoReversal, chkRevenueReclassType _
                                    , ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, numTracehold _
                                    , cboAllocateSegment, cboSegmentAllocateVariance, cboTaxRateCategory, dgDetailEntry, dgCOASelect _
                                    , dgCOAExclude, dgvUserDefinePercentage, dgCOAJournal, txtRevRemarks, txtUPRemarks, chkRevenueEntitySegment) Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If
                            Application.DoEvents()

                            Me.BringToFront()
                            Me.Activate()
                            ' Pauses one second on the UI thread before re-enabling the form.
                            Threading.Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()

                        Catch ex As Exception
                            ' ResetAbort stops a ThreadAbortException from being rethrown at the
                            ' end of the Catch block, so the error is reported through gclsError
                            ' instead.
                            If TypeOf ex Is ThreadAbortException Then
                                Threading.Thread.ResetAbort()
                            End If
                            Threading.Thread.Sleep(1000)
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                            gclsError.gf_ErrorHandler(ex)

                        Finally
                            ' The Finally block restores the cursor, stops the spinner and
                            ' re-enables the form on every path, including after an error.
                            Cursor = Cursors.Default
                            Application.DoEvents()
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        End Try

                    End If
                End If
            End If
        End With
    End Sub

#End Region


End Class
