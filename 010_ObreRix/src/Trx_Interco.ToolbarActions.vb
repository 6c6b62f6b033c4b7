' Toolbar handlers for the intercompany setup form: save and close, save and new, close, copy,
' export and import. Each save runs four checks in a fixed order: user security, field and grid
' validation, exclusion-grid validation, then gf_SaveRecord. The first one that fails stops the
' chain. Handlers that do long work start a background thread on BackgroundProcessBar first, then
' set LoadingCircle1 inactive and restore the cursor at the end. The form-level state they share
' is sInterCoCode (current record key), sInterCoCopyCode (copy source), mblnDirty, DeleteDirty and
' bIsFormLoad; Copy fills sInterCoCopyCode and Save & New reads it.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports ValsaNo
Imports FMergeControl.FMerge_LookUp
Imports FMergeSecurity.clsAdministration
Imports FMergeSecurity
Imports System.IO
Imports System.Math
Imports FMergeControl


Partial Public Class Trx_Interco
    Inherits bsForm

    
    ''' <summary>
    ''' Save &amp; Close. The form closes only when every check and the save itself return True;
    ''' otherwise it stays open with the user's entries intact.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Cursor = Cursors.WaitCursor
        Dim thrProcessBar As System.Threading.Thread = Nothing
        ' The thread starts before the checks so it runs alongside them. Setting IsBackground
        ' means it will not keep the process alive at exit.
        thrProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thrProcessBar.Priority = Threading.ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        With pclsTrxInterco
            ' Each gate wraps the next, so a record is never saved unless security, the main
            ' validation and the exclusion-grid validation all passed.
            If .gf_ValidateUserSecurities(ADD_BTN_SECURITY_CAPTION) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtIntercoDesc, cboInvestingCo, cboEntity, cboAggregate, numPercentage, _
                                dgDetailEntry, sInterCoCode, numTracehold, dgCOASelect, TabEntityCOASelection, _
                                cboAllocateSegment, cboSegmentAllocateVariance, _
                                dgCOAJournal, dgCOA, btnAutoGen, dgCOALedger) Then


                    If .gf_ValidateDgDetail_dgCOAExclude(fMdiForm.ErrorProvider, dgCOAExclude) Then

                        If .gf_SaveRecord(dgDetailEntry, dgCOAJournal, dgCOASelect, sInterCoCode, txtIntercoDesc, cboInvestingCo, cboEntity, cboAggregate, chkIsGroup, txtAggregate, numPercentage, chkSegment, ChkReminder, dgCOAExclude, _
                                                      numTracehold, chkAutoReversal, chkReclassType, cboAllocateSegment, cboSegmentAllocateVariance, dgCOALedger, _
                                                      dtCOA, dtCOAContra, Me.Name, txtRemarks, chkRevenueEntitySegment) Then

                            ' The dirty flag is reset before Close, so after a successful save the
                            ' flag no longer reports pending changes.
                            mblnDirty = clsData.Modified.Clean
                            Me.Close()
                        End If

                    Else
                        ' An exclusion-grid failure switches to that tab, so the rows the check
                        ' flagged are the ones in view.
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If

                End If
            End If
        End With
        ' The cursor and loading circle are reset on every path, including after Me.Close and
        ' after a failed check.
        Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Save &amp; New runs the same chain as Save &amp; Close, then resets the form for another
    ''' record instead of closing it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Cursor = Cursors.WaitCursor
        Dim thrProcessBar As System.Threading.Thread = Nothing
        thrProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thrProcessBar.Priority = Threading.ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        With pclsTrxInterco
            If .gf_ValidateUserSecurities(ADD_BTN_SECURITY_CAPTION) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtIntercoDesc, cboInvestingCo, cboEntity, cboAggregate, numPercentage, _
                                dgDetailEntry, sInterCoCode, numTracehold, dgCOASelect, TabEntityCOASelection, _
                                cboAllocateSegment, cboSegmentAllocateVariance, _
                                dgCOAJournal, dgCOA, btnAutoGen, dgCOALedger) Then

                    If .gf_ValidateDgDetail_dgCOAExclude(fMdiForm.ErrorProvider, dgCOAExclude) Then

                        If .gf_SaveRecord(dgDetailEntry, dgCOAJournal, dgCOASelect, sInterCoCode, txtIntercoDesc, cboInvestingCo, cboEntity, cboAggregate, chkIsGroup, txtAggregate, numPercentage, chkSegment, ChkReminder, dgCOAExclude, _
                                                  numTracehold, chkAutoReversal, chkReclassType, cboAllocateSegment, cboSegmentAllocateVariance, dgCOALedger, _
                                                  dtCOA, dtCOAContra, Me.Name, txtRemarks, chkRevenueEntitySegment) Then
                            ' The form is cleared only if re-initialising the grids and combos
                            ' succeeds; if it fails, the saved data stays on screen.
                            If .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAJournal, dgCOASelect, cboEntity, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, dgCOALedger) Then
                                ClearForm()
                                bIsFormLoad = False
                                ' An empty sInterCoCode marks the form as holding no existing
                                ' record, the same state Copy sets up.
                                sInterCoCode = ""
                                DeleteDirty = 0
                                ' After a Copy, the source record is loaded again into the blank
                                ' form with its description emptied. sInterCoCopyCode is not
                                ' cleared here, so each later Save & New reloads the same source.
                                If sInterCoCopyCode <> "" Then
                                    RetrieveFormData(sInterCoCopyCode)
                                    txtIntercoDesc.Text = ""
                                    ' DeleteDirty is reset again after RetrieveFormData, so
                                    ' loading the copy does not count as a delete-related change.
                                    DeleteDirty = 0
                                End If
                                txtIntercoDesc.Focus()
                                TabEntityCOASelection.SelectTab(0)
                                mblnDirty = clsData.Modified.Clean
                            End If
                        End If

                    Else
                        TabEntityCOASelection.SelectTab("TabpCOAExclude")
                    End If

                End If
            End If
        End With
        Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        Application.DoEvents()
        'Just to Solve focus issue on summary grid 
        chkLockUnselect.Checked = True
    End Sub

    ''' <summary>
    ''' ClickTime is 1 while the close prompt is open and 0 afterwards. Yes runs the full Save &amp;
    ''' Close path, No drops the changes, and any other answer leaves the state unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        Dim dlgAnswer As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgAnswer = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgAnswer = DialogResult.No Then
            ' The flag is reset only after No, so the pending changes are dropped.
            mblnDirty = clsData.Modified.Clean
        End If
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' Copy requires batch-process permission and a loaded record. With an empty sInterCoCode
    ''' nothing happens.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        If pclsTrxInterco.gf_ValidateBatchProcessUserSecurities() Then
            If sInterCoCode <> "" Then
                If gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = DialogResult.Yes Then
                    ' The record key moves into sInterCoCopyCode and is cleared, so the loaded
                    ' data stays in the controls but no longer points at the original record.
                    sInterCoCopyCode = sInterCoCode
                    sInterCoCode = ""
                    DeleteDirty = 0
                    txtIntercoDesc.Text = ""
                    mblnDirty = clsData.Modified.Clean
                    txtIntercoDesc.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Export needs batch-process permission and a passing description check (the overload called
    ''' with True) before the folder dialog opens.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        With pclsTrxInterco
            If .gf_ValidateBatchProcessUserSecurities() Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtIntercoDesc, True) Then
                    Dim sFileName As String
                    sFileName = ""
                    ' sFileName is empty here, so the preset-path branch below is skipped and the
                    ' dialog always opens at the Desktop root.
                    form.RootFolder = Environment.SpecialFolder.Desktop
                    If IsDBStrNull(sFileName) <> "" Then
                        If IO.Directory.Exists(sFileName) Then
                            form.SelectedPath = sFileName
                        End If
                    End If
                    If form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        sFileName = form.SelectedPath
                        Me.BringToFront()
                        Me.Refresh()
                        ' The progress thread starts only after a folder is chosen, so cancelling
                        ' the dialog shows no loading indicator.
                        Dim thrProcessBar As System.Threading.Thread = Nothing
                        thrProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        Me.Cursor = Cursors.WaitCursor
                        thrProcessBar.Priority = Threading.ThreadPriority.Highest
                        thrProcessBar.IsBackground = True
                        thrProcessBar.Start()
                        Try
                            ' The template is written only if CheckFolderExists passes. The
                            ' success message appears only when gf_ExportTemplate returns True.
                            If CheckFolderExists(sFileName) Then
                                With pclsAutomationIntercoElimination
                                    If .gf_ExportTemplate(sFileName, txtIntercoDesc, cboInvestingCo, cboEntity, chkIsGroup, cboAggregate, numPercentage, _
                                         cboAllocateSegment, txtAggregate, numTracehold, chkSegment, ChkReminder, chkAutoReversal, chkReclassType, _
                                         cboSegmentAllocateVariance, dgDetailEntry, dgCOASelect, dgCOALedger, dgCOAExclude, dgCOAJournal, txtRemarks, chkRevenueEntitySegment) Then
                                        gclsError.gf_ErrorHandler(FMergeBusiness.clsError.resourcesError.GetString("ExportSuccess"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                                    End If
                                End With
                            End If
                            Application.DoEvents()
                            Me.BringToFront()
                            Me.Activate()
                            ' A one-second pause before the form is re-enabled and brought to the
                            ' front.
                            Threading.Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Catch ex As System.Exception
                            ' A requested abort is cancelled with ResetAbort so the handler can
                            ' finish. No message is shown for the error, and the Finally block
                            ' repeats the UI reset on every path.
                            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                                Threading.Thread.ResetAbort()
                            End If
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
                    End If

                End If
            End If
        End With
    End Sub
    ''=====IMPORT AUTOMATION TEMPLATE======
    Private Sub tlbBsForm_ToolBarbtnImport_Click() Handles tlbBsForm.ToolBarbtnImport_Click
        ' The whole import sits in one Try. Any exception resets bIsFormLoad, the cursor and the
        ' loading circle, then reports through gclsError.
        Try
            Dim sFileName As String
            Dim thrProcessBar As New System.Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            thrProcessBar.Priority = Threading.ThreadPriority.Highest
            thrProcessBar.IsBackground = True
            thrProcessBar.Start()
            With pclsTrxInterco
                If .gf_ValidateBatchProcessUserSecurities Then
                    ' Import runs the description check with False, a different mode from the True
                    ' used by Export.
                    If .gf_Validate(fMdiForm.ErrorProvider, txtIntercoDesc, False) Then
                        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                            sFileName = OpenFileDialog.FileName
                            ' Six empty tables go to the import call, then to
                            ' pf_ToolBarbtnImportSub, which fills the form from them.
                            Dim dtIntragroupCOA As New DataTable
                            Dim dtIntragroupEntity As New DataTable
                            Dim dtIntragroupEliminationEntity As New DataTable
                            Dim dtInvestmentCOA As New DataTable
                            Dim dtInvestmentEntity As New DataTable
                            Dim dtIncomeStatement As New DataTable

                            If pclsAutomationIntercoElimination.gf_ImportIntercoEliminationSetup(sFileName, _
                            dtIntragroupCOA, dtIntragroupEntity, dtIntragroupEliminationEntity, dtInvestmentCOA, _
                            dtInvestmentEntity, dtIncomeStatement) Then
                                ' bIsFormLoad stays True only while the imported tables are
                                ' applied to the controls. It goes back to False whether or not
                                ' that step succeeds.
                                bIsFormLoad = True
                                If pf_ToolBarbtnImportSub(dtIntragroupCOA, dtIntragroupEntity, dtIntragroupEliminationEntity, _
                                dtInvestmentCOA, dtInvestmentEntity, dtIncomeStatement) Then
                                    txtIntercoDesc.Focus()
                                    gclsError.gf_ErrorHandler(FMergeBusiness.clsError.resourcesError.GetString("ImportSuccess"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                                End If
                                bIsFormLoad = False
                            End If
                        End If
                    End If
                End If
            End With
            ' On the normal path the loading circle is turned off directly. The Catch path checks
            ' SplashFrom for Nothing first.
            Cursor = Cursors.Default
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
