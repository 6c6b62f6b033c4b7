' Handles the toolbar buttons of the advanced intercompany associate elimination setup form: save
' and new, close, copy, export to a template, and import from a file. The handlers pass the form's
' own controls to business objects for validation and persistence: pclsMAdvIntercoEliminationAsso,
' pclsTrxInterco, and the automation object pclsAutomationAdvIntercoEliminationAsso. Shared form
' fields connect the handlers: sInterCoCode holds the current record's code, sInterCoCopyCode
' switches on copy mode, mblnDirty tracks unsaved edits, and bIsFormLoad is raised while controls
' are refilled. The save, export and import handlers run BackgroundProcessBar on a separate thread
' and later switch it off through SplashFrom.LoadingCircle1.Active.
Imports ValsaNo.clsMAdvIntercoEliminationAsso
Imports ValsaNo.clsAutomationAdvIntercoEliminationAsso
Imports FMergeBusiness.clsError
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsCode
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness
Imports FMergeControl
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits DrateTix.bsForm

    ' Flag to indicate the close form button was clicked

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' Show the wait cursor while saving.
        Me.Cursor = Cursors.WaitCursor
        ' BackgroundProcessBar runs on its own background thread while this UI thread does the
        ' save synchronously. IsBackground means the thread does not keep the process alive. The
        ' thread is never joined; the indicator is stopped by clearing
        ' SplashFrom.LoadingCircle1.Active at subExit.
        Dim pthProcessingBar As System.Threading.Thread = Nothing
        pthProcessingBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        pthProcessingBar.Priority = Threading.ThreadPriority.Highest
        pthProcessingBar.IsBackground = True
        pthProcessingBar.Start()

        ' Security is checked first, then the whole form is validated. Either failure jumps to
        ' subExit, which skips the save but still restores the cursor and stops the indicator.
        With pclsMAdvIntercoEliminationAsso
            'Check Security Setting
            If .gf_ValidateUserSecurities(True) = False Then
                '-------------------------------------------
                ' Save clicked, but failed!!
                '-------------------------------------------
                GoTo subExit
            End If

            'Validation
            If .gf_Validate(objErrorProvider, _
                txtIntercoDesc, cboInvestingCo, cboAggregate, txtUnrealProfitAggregateCode, dgDetailEntry, _
                sInterCoCode, dgCOASelect, TabEntityCOASelection, cboAllocateSegment, dgvShareholding, dgCOA, btnAutoGen _
                , cboTaxRateCategory, dgvEffectivePercentage) = False Then
                GoTo subExit
            End If
            '----------------------------------------------------------------------------------

            If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, dgCOAExclude) Then
                ' The COA exclusion grid is validated separately by pclsTrxInterco, and the record
                ' is saved only if it passes. If it fails, the Else branch switches to the
                ' exclusion tab so the user sees the flagged rows.
                .gf_SaveRecord(dgDetailEntry, dgCOAAll, dgCOASelect, _
                    sInterCoCode, _
                    txtIntercoDesc, cboInvestingCo, cboAggregate, chkIsGroup, txtUnrealProfitAggregateCode, txtUPIntercoDesc, _
                    ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, dgCOAExclude, cboAllocateSegment _
                    , dgvShareholding, cboTaxRateCategory, dgvEffectivePercentage, Me.Name, txtUPRemarks, chkIncludeAssoOnEntOrEntRef, chkRevenueEntitySegment)
                '-------------------------------------------
                ' Save and New clicked!!
                '-------------------------------------------

                'Re-Initialize Controls
                bIsFormLoad = True
                ' After a save the form is reset for a new entry, with bIsFormLoad held True while
                ' the controls are reinitialized and cleared. Emptying sInterCoCode means the next
                ' save is a new record, matching the copy handler's own comment about doing a new
                ' save.
                .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgvShareholding, _
                   cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvEffectivePercentage)
                ClearForm()
                bIsFormLoad = False
                sInterCoCode = ""
                iDeleteDirty = 0

                ' Copy Mode implies Save and New is like a "Save As".
                If sInterCoCopyCode <> "" Then
                    ' Copy the details from last record.
                    RetrieveFormData(sInterCoCopyCode)

                    ' Intercompany description is empty (we are doing a new save).
                    txtIntercoDesc.Text = ""
                    iDeleteDirty = 0
                End If

                ' Whether or not copy mode reloaded data, the form returns to the setting tab and
                ' both lock-unselect boxes are re-checked. mblnDirty is cleared so a close right
                ' after Save and New does not ask to save.
                txtIntercoDesc.Focus()
                TabEntityCOASelection.SelectTab("TabpSetting")
                chkLockUnselect.Checked = True
                chkInvLockUnselect.Checked = True
                mblnDirty = clsData.Modified.No

            Else
                TabEntityCOASelection.SelectTab("TabpCOAExclude")
            End If
        End With
' subExit is reached on both a successful save and a failed check. The DoEvents calls around
' switching off the loading circle let pending window messages run so the cursor and indicator
' update at once.
subExit:
        ' Reset the cursor so the hour glass does not stay after saving.
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' iClickTime is 1 only while the close prompt and any save-and-close it triggers are
        ' running. It is set back to 0 afterwards.
        iClickTime = 1

        ' Save before exiting?
        Dim dlgClose As DialogResult = gf_CloseForm(Me, mblnDirty)
        ' gf_CloseForm receives mblnDirty to decide the prompt. Yes reuses the save-and-close
        ' handler, and No discards the edits by clearing the flag. Any other result leaves
        ' mblnDirty as it was.
        If dlgClose = DialogResult.Yes Then
            'Call Save Function Here
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            ' The flag is cleared only when the user declines to save, which discards the changes
            ' without asking again.
            mblnDirty = clsData.Modified.No
        End If

        iClickTime = 0

    End Sub

    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click

        ' Copy needs batch-process security and a loaded record (non-empty sInterCoCode);
        ' otherwise the button does nothing.
        If pclsMAdvIntercoEliminationAsso.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        Dim iResponse As DialogResult

        If sInterCoCode <> "" Then
            '--------------------------
            ' Copy Mode Clicked
            '--------------------------
            iResponse = gclsError.gf_ErrorHandler("Copy", System.Windows.Forms.MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Information, False)
            ' On Yes, the loaded record's code moves to sInterCoCopyCode, which turns on copy
            ' mode: every later Save and New reloads that record into the fresh form. The other
            ' controls keep the copied values; only the description is cleared so the user must
            ' enter a new one.
            If iResponse = DialogResult.Yes Then
                ' Save the current record ID
                sInterCoCopyCode = sInterCoCode

                ' InterCompany Code is empty (we are doing a new save).
                sInterCoCode = ""
                iDeleteDirty = 0

                ' Intercompany description is empty (we are doing a new save).
                txtIntercoDesc.Text = ""

                mblnDirty = clsData.Modified.No

                ' Focus
                txtIntercoDesc.Focus()
            End If
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        With pclsMAdvIntercoEliminationAsso
            ' Export requires batch-process security and passes True to
            ' pclsTrxInterco.gf_Validate, while import passes False for the same check.
            If .gf_ValidateBatchProcessUserSecurities() = True Then
                'Validation
                If pclsTrxInterco.gf_Validate(objErrorProvider, _
                txtIntercoDesc, True) = True Then

                    Dim sSelectedPath As String
                    sSelectedPath = ""
                    form.RootFolder = Environment.SpecialFolder.Desktop
                    If IsDBStrNull(sSelectedPath) <> "" Then
                        If System.IO.Directory.Exists(sSelectedPath) = True Then
                            form.SelectedPath = sSelectedPath
                        End If
                    End If
                    ' Only OK in the folder dialog continues. Cancel returns before the indicator
                    ' thread is started, so no cleanup is needed on that path.
                    If form.ShowDialog() = DialogResult.OK Then
                        sSelectedPath = form.SelectedPath

                        Me.BringToFront()
                        Me.Refresh()


                        Dim pthProcessingBar As System.Threading.Thread = Nothing
                        pthProcessingBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        Me.Cursor = Cursors.WaitCursor
                        pthProcessingBar.Priority = Threading.ThreadPriority.Highest
                        pthProcessingBar.IsBackground = True
                        pthProcessingBar.Start()

                        Try
                            ' When CheckFolderExists yields False, nothing is exported and no
                            ' message is shown. The success message appears only when
                            ' gf_ExportTemplate returns True.
                            If CBool(CheckFolderExists(sSelectedPath)) = True Then

                                If pclsAutomationAdvIntercoEliminationAsso.gf_ExportTemplate(sSelectedPath, txtIntercoDesc, cboInvestingCo, chkIsGroup _
                                    , cboAggregate, ChkUnrealProfReminder, chkUnrealProfAutoReversal _
                                    , chkUnrealProfReclassType, cboAllocateSegment, cboTaxRateCategory, dgDetailEntry, dgCOASelect, dgCOAExclude _
                                    , dgvEffectivePercentage, txtUPRemarks, chkIncludeAssoOnEntOrEntRef, chkRevenueEntitySegment) = True Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", System.Windows.Forms.MessageBoxButtons.OK, _
                                                     MessageBoxIcon.Information, False)
                                End If

                            End If
                            Application.DoEvents()
                            Me.BringToFront()
                            Me.Activate()
                            ' The one-second sleep blocks the UI thread before the form is
                            ' re-enabled and brought to the front again after the export.
                            System.Threading.Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Catch ex As Exception
                            ' If an abort was requested on this thread, ResetAbort cancels it so
                            ' the catch block can finish and report the error. Without it, the
                            ' ThreadAbortException would be raised again at the end of the catch.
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
                            ' The Finally block repeats the cleanup, so the cursor, indicator and
                            ' form state are restored whether the export succeeded, was skipped or
                            ' threw.
                            Me.Cursor = Cursors.Default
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

    Private Sub tlbBsForm_ToolBarbtnImport_Click() Handles tlbBsForm.ToolBarbtnImport_Click
        Dim sTemplate_Destination_Path As String
        Try

            'Processing bar
            Dim pthProcessingBar As System.Threading.Thread = Nothing
            pthProcessingBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            ' Here the indicator and wait cursor start before the security check and the file
            ' dialog, so they stay active while the user picks a file and on paths where
            ' validation fails.
            Me.Cursor = Cursors.WaitCursor
            pthProcessingBar.Priority = Threading.ThreadPriority.Highest
            pthProcessingBar.IsBackground = True
            pthProcessingBar.Start()

            With pclsMAdvIntercoEliminationAsso
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    'Validation
                    If pclsTrxInterco.gf_Validate(objErrorProvider, _
                    txtIntercoDesc, False) = True Then

                        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

                            sTemplate_Destination_Path = OpenFileDialog.FileName

                            ' The five empty tables are filled by
                            ' gf_ImportAdvIntercoAssoEliminationSetup from the chosen file. They
                            ' are then handed to pf_ToolBarbtnImportSub to load into the form.
                            Dim dtTrxInterco As New DataTable
                            Dim dtTrxInterco_Associate As New DataTable
                            Dim dtEqtyInterco_AllocateShare As New DataTable
                            Dim dtTaxRateCategory As New DataTable
                            Dim dtTaxRateCategoryHis As New DataTable


                            If pclsAutomationAdvIntercoEliminationAsso.gf_ImportAdvIntercoAssoEliminationSetup(sTemplate_Destination_Path, dtTrxInterco, dtTrxInterco_Associate, dtEqtyInterco_AllocateShare, dtTaxRateCategory, dtTaxRateCategoryHis) = True Then

                                ' bIsFormLoad stays True while the imported tables are applied. It
                                ' is cleared afterwards even when pf_ToolBarbtnImportSub returns
                                ' False, and the Catch block clears it too so an exception cannot
                                ' leave it set.
                                bIsFormLoad = True


                                If pf_ToolBarbtnImportSub(dtTrxInterco, dtTrxInterco_Associate, dtEqtyInterco_AllocateShare, dtTaxRateCategory, dtTaxRateCategoryHis) = True Then

                                    ' Import success
                                    txtIntercoDesc.Focus()

                                    gclsError.gf_ErrorHandler(resourcesError.GetString("ImportSuccess"), System.Windows.Forms.MessageBoxButtons.OK, _
                                                              MessageBoxIcon.Information, True)

                                End If

                                bIsFormLoad = False

                            End If

                        End If
                    End If

                End If
            End With
            ' This cleanup runs only on the normal path. The Catch block repeats it, checking
            ' SplashFrom for Nothing before touching the loading circle.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False

        Catch ex As Exception
            bIsFormLoad = False
            Cursor = Cursors.Default
            Application.DoEvents()
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

End Class
