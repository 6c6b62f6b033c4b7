' Four button handlers on the cash flow statement form each export one report into a folder the
' user picks. Every handler follows the same sequence: pclsCashFlowStatement checks report
' security, then validates the period, group, entity and category combos, then the shared folder
' dialog `form` opens at the Desktop. On OK, a background thread runs BackgroundProcessBar while
' the export itself runs on the UI thread. The handlers differ only in which pclsCashFlowStatement
' export method they call and which controls they pass. A False result shows "ExportFail", an
' exception goes through gclsError, and Finally always turns off SplashFrom.LoadingCircle1 and
' re-enables the form.
Imports System.Threading
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConstant
Imports FMergeControl.StringDefinition
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class Trx_CashFlowStatement
    Inherits DrateTix.bsForm

#Region "     --------------------------------- EXPORT ------------------------------"

    ''' <summary>
    ''' Exports the reconciliation report and passes the most controls of the four handlers: the
    ''' begin and end balance text boxes, the reconciliation and forex totals, the variance, the
    ''' forex edit check box and the four movement grids. If either security or validation fails,
    ''' the handler returns at once with no dialog and no message from this code.
    ''' </summary>
    Private Sub btnReconciliationReport_Click(ByVal sender As System.Object) Handles btnReconciliationReport.Click
        Dim strFolderName As String
        Dim TrdThd As Threading.Thread

        With pclsCashFlowStatement
            If .gf_ValidateReportUserSecurities Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat) Then
                    strFolderName = ""
                    ' Setting RootFolder to the Desktop means the dialog can only browse within
                    ' the Desktop tree.
                    form.RootFolder = System.Environment.SpecialFolder.Desktop
                    If IsDBStrNull(strFolderName) <> "" Then
                        If System.IO.Directory.Exists(strFolderName) Then
                            form.SelectedPath = strFolderName
                        End If
                    End If

                    ' Cancelling the dialog ends the handler before the wait cursor or thread is
                    ' touched, so nothing needs restoring.
                    If form.ShowDialog() = DialogResult.OK Then
                        strFolderName = form.SelectedPath

                        ' The form is pulled back in front and repainted after the dialog closes,
                        ' before the UI thread is occupied by the export.
                        Me.BringToFront()
                        Me.Refresh()

                        TrdThd = Nothing
                        ' A new thread is created on every click, so two quick exports each get
                        ' their own BackgroundProcessBar thread.
                        TrdThd = New Threading.Thread(AddressOf BackgroundProcessBar)

                        ' The wait cursor is set before the Try, and Finally resets it to Default,
                        ' so every path after this line restores it.
                        Me.Cursor = Cursors.WaitCursor
                        TrdThd.Priority = ThreadPriority.Highest
                        ' Because it is a background thread, it does not keep the process alive if
                        ' the application exits during an export.
                        TrdThd.IsBackground = True
                        TrdThd.Start()

                        Try
                            ' If CheckFolderExists returns False, no export runs and no message is
                            ' shown; control falls straight to the restore steps.
                            If CheckFolderExists(strFolderName) Then
                                ' The controls themselves are passed rather than their values, so
                                ' the export receives the grids and text boxes as they stand at
                                ' the moment of the click.
                                If .gf_ExportCFReconciliation(strFolderName, cboGroup, cboEntity, cboSubCat, txtTBBegin, txtJournalEntries, txtPreAcqBegin, txtDisposalBegin, txtTotalBegin, txtTBEndPeriod, txtJournalEntriesEnd, txtEndPreAcq, txtDisposal, txtTotalEnd, txtReconciliationMovement, txtReconciliationTrf, txtReconciliationNonCash, txtReconciliationMIAcqDisp, txtTBForex, txtCashFlowForex, chkEditCFForexDifference, txtForexTotal, txtVariance, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, dgvMIAcqDisp, cboPeriod, txtCashFlowSubGroupForex) = False Then
                                    ' Only a False return shows "ExportFail". An exception goes to
                                    ' Catch, which shows the error.
                                    Call gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                                End If
                            End If
                            ' Pending window messages are processed before the form is brought
                            ' forward again, so it repaints after the long export.
                            Application.DoEvents()
                            Me.BringToFront()
                            Me.Activate()
                            ' This sleep blocks the UI thread for one second on the success path
                            ' before the form is re-enabled.
                            Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Catch ex As Exception
                            ' If an abort has been requested on this UI thread, ResetAbort cancels
                            ' it; otherwise, a ThreadAbortException would be raised again when the
                            ' Catch block ends, and the error handler call would be skipped.
                            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                                Thread.ResetAbort()
                            End If
                            Thread.Sleep(1000)
                            ' The loading circle is switched off before the error message is
                            ' shown, so it is not left active while the message box waits.
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                            gclsError.gf_ErrorHandler(ex)
                        Finally
                            ' Finally runs after both the success path and Catch, so the re-enable
                            ' and circle-off steps repeat on failure; they are plain property
                            ' sets, so repeating them is harmless.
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

    ''' <summary>
    ''' Exports the trial balance forex report using the same validate, dialog, thread and restore
    ''' sequence as the reconciliation export. Only group, entity, sub-category and period are
    ''' passed to gf_ExportCFTBForex.
    ''' </summary>
    Private Sub btnTBForexReport_Click(ByVal sender As System.Object) Handles btnTBForexReport.Click
        Dim strFolderName As String
        Dim TrdThd As Threading.Thread

        With pclsCashFlowStatement
            If .gf_ValidateReportUserSecurities Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat) Then
                    strFolderName = ""
                    form.RootFolder = System.Environment.SpecialFolder.Desktop
                    If IsDBStrNull(strFolderName) <> "" Then
                        If System.IO.Directory.Exists(strFolderName) Then
                            form.SelectedPath = strFolderName
                        End If
                    End If

                    If form.ShowDialog() = DialogResult.OK Then
                        strFolderName = form.SelectedPath

                        Me.BringToFront()
                        Me.Refresh()

                        TrdThd = Nothing
                        TrdThd = New Threading.Thread(AddressOf BackgroundProcessBar)

                        ' The cursor is set before Try, just as in the reconciliation handler, so
                        ' Finally is what restores it.
                        Me.Cursor = Cursors.WaitCursor
                        TrdThd.Priority = ThreadPriority.Highest
                        TrdThd.IsBackground = True
                        TrdThd.Start()

                        Try
                            If CheckFolderExists(strFolderName) Then
                                If .gf_ExportCFTBForex(strFolderName, cboGroup, cboEntity, cboSubCat, cboPeriod) = False Then
                                    Call gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                                End If
                            End If
                            Application.DoEvents()
                            Me.BringToFront()
                            Me.Activate()
                            Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Catch ex As Exception
                            ' This is the same abort reset as in the reconciliation handler; the
                            ' Catch body must finish for gf_ErrorHandler(ex) to report the error.
                            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                                Thread.ResetAbort()
                            End If
                            Thread.Sleep(1000)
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
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Exports the cash flow forex report, passing the non-cash income grid, the constant 5 and a
    ''' Boolean flag to gf_ExportCFCFForex in addition to the selection combos.
    ''' </summary>
    Private Sub btnCFForexReport_Click(ByVal sender As System.Object) Handles btnCFForexReport.Click
        Dim strFolderName As String
        Dim TrdThd As Threading.Thread

        With pclsCashFlowStatement
            If .gf_ValidateReportUserSecurities Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat) Then
                    strFolderName = ""
                    form.RootFolder = System.Environment.SpecialFolder.Desktop
                    If IsDBStrNull(strFolderName) <> "" Then
                        If System.IO.Directory.Exists(strFolderName) Then
                            form.SelectedPath = strFolderName
                        End If
                    End If

                    If form.ShowDialog() = DialogResult.OK Then
                        strFolderName = form.SelectedPath

                        Me.BringToFront()
                        Me.Refresh()

                        TrdThd = Nothing
                        TrdThd = New Threading.Thread(AddressOf BackgroundProcessBar)

                        Me.Cursor = Cursors.WaitCursor
                        TrdThd.Priority = ThreadPriority.Highest
                        TrdThd.IsBackground = True
                        TrdThd.Start()

                        ' The flag is declared outside Try and starts False, so it is only True
                        ' once the folder check has passed.
                        Dim booDeemedDispotition As Boolean = False
                        Try
                            If CheckFolderExists(strFolderName) Then
                                ' The flag is set True just before the export call; it decides
                                ' below whether a False return shows the failure message.
                                booDeemedDispotition = True
                                If .gf_ExportCFCFForex(strFolderName, cboGroup, cboEntity, cboSubCat, cboPeriod, dgvNonCashIncome, 5, booDeemedDispotition) = False Then
                                    ' "ExportFail" appears only when the export returns False and
                                    ' the flag still reads True. If gf_ExportCFCFForex takes the
                                    ' flag ByRef and clears it, a False return ends silently.
                                    If booDeemedDispotition Then
                                        Call gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                                    End If
                                End If
                            End If
                            Application.DoEvents()
                            Me.BringToFront()
                            Me.Activate()
                            Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Catch ex As Exception
                            ' The abort reset here works the same way as in the other handlers, so
                            ' the exception still reaches gf_ErrorHandler.
                            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                                Thread.ResetAbort()
                            End If
                            Thread.Sleep(1000)
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                            gclsError.gf_ErrorHandler(ex)
                        Finally
                            ' Cleanup matches the other handlers: cursor, message pump, loading
                            ' circle, enable and repaint, run on every path after the thread
                            ' starts.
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

    ''' <summary>
    ''' Exports the cash flow sub-group forex report through gf_ExportCFSubGroupForex with group,
    ''' entity, sub-category and period, using the same sequence as the TB forex handler.
    ''' </summary>
    Private Sub btnCFSubGroupForexReport_Click(ByVal sender As System.Object) Handles btnCFSubGroupForexReport.Click
        Dim strFolderName As String
        Dim TrdThd As Threading.Thread

        With pclsCashFlowStatement
            If .gf_ValidateReportUserSecurities Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat) Then
                    strFolderName = ""
                    form.RootFolder = System.Environment.SpecialFolder.Desktop
                    If IsDBStrNull(strFolderName) <> "" Then
                        If System.IO.Directory.Exists(strFolderName) Then
                            form.SelectedPath = strFolderName
                        End If
                    End If

                    If form.ShowDialog() = DialogResult.OK Then
                        strFolderName = form.SelectedPath

                        Me.BringToFront()
                        Me.Refresh()

                        TrdThd = Nothing
                        TrdThd = New Threading.Thread(AddressOf BackgroundProcessBar)

                        Me.Cursor = Cursors.WaitCursor
                        TrdThd.Priority = ThreadPriority.Highest
                        TrdThd.IsBackground = True
                        TrdThd.Start()

                        Try
                            ' As in the other handlers, a missing folder by CheckFolderExists's
                            ' test skips the export without any message.
                            If CheckFolderExists(strFolderName) Then
                                If .gf_ExportCFSubGroupForex(strFolderName, cboGroup, cboEntity, cboSubCat, cboPeriod) = False Then
                                    Call gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                                End If
                            End If
                            Application.DoEvents()
                            Me.BringToFront()
                            Me.Activate()
                            ' The one-second sleep keeps the form disabled or covered briefly
                            ' after a successful export before it is re-enabled.
                            Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Catch ex As Exception
                            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                                Thread.ResetAbort()
                            End If
                            Thread.Sleep(1000)
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                            gclsError.gf_ErrorHandler(ex)
                        Finally
                            ' Finally resets the cursor set before Try and turns off the loading
                            ' circle whether the export succeeded, returned False or threw.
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

#End Region
End Class
