' Posts the piecemeal-disposal goodwill results when the wizard finishes and exports the
' remeasurement gain/loss report on request. On finish, the permission check runs first, then one
' transaction wraps the reversal of earlier journals and four goodwill saves; blnInTrans tells the
' catch block whether a rollback is still owed. After the commit, and only when dgResult has rows,
' an audit entry is written and a journal-entry form from a separate executable is built by
' reflection, handed the result grid and the same error and event variables, and the wizard
' closes. The report button picks a folder, runs a progress thread alongside the export, and
' restores the form whatever happens.
Option Explicit On
Partial Public Class W_PiecemealDisposalGainLoss
    Inherits System.Windows.Forms.Form

    'Report Folder

    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' Stays False until gf_BeginTrans succeeds and goes back to False straight after the
        ' commit, so the catch block rolls back only a transaction that is still open.
        Dim blnInTrans As Boolean = False
        Try
            'Secuity validation
            If FMergeBusiness.clsData.gf_ValidateAllowProcessForm("GrpRestructuring", FMergeBusiness.clsData.UserGroupId) = False Then
                Me.WizardProgress.IsValidating = False
                Exit Sub
            End If

            FMergeBusiness.clsConnection.gf_BeginTrans()
            blnInTrans = True

            'delete previous data when user refresh
            Dim ErrorMesg As String = ""
            Dim gsEvent As String = ""
            Dim chkReversal As New CheckBox
            chkReversal.Checked = False
            ' A new, unchecked CheckBox is built only to carry the reversal option. ErrorMesg and
            ' gsEvent are the same variables later passed to gf_LoadWizardResult, so anything the
            ' reversal leaves in them goes on to the journal form.
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkReversal, Me.Name, ErrorMesg, False, gsEvent)


            ' All five values start as zero or "0" and only the branch for the checked option
            ' overwrites its own. With rbtnGainLoss checked, only dblAmortised is read, and the
            ' equity amounts stay 0 with both COA codes "0". With rbtnEquity checked, the two COA
            ' codes and the two amounts are read, and dblAmortised stays 0.
            Dim dblAmortised As Double = 0
            Dim numOtherGoodwillImpairmentAmt As Double = 0
            Dim dblRemeasureGainLossAmt As Double = 0

            Dim strOtherGoodwillCOA As String = "0"
            Dim strOtherGoodwillSubsi As String = "0"

            If Me.rbtnGainLoss.Checked = True Then
                dblAmortised = FMergeBusiness.clsExtended.IsDBNumberNull(numAmortised.Text)
            End If

            If Me.rbtnEquity.Checked = True Then
                ' The Fin_COA_Code value is taken from the combo's current selection, which
                ' therefore has to be set when the equity option is chosen.
                strOtherGoodwillCOA = Me.cboOtherGoodwill.Text("Fin_COA_Code")
                numOtherGoodwillImpairmentAmt = FMergeBusiness.clsExtended.IsDBNumberNull(numGoodwillImpairmentAmt.Text)


                strOtherGoodwillSubsi = Me.cboInvestmentSubsi.Text("Fin_COA_Code")
                dblRemeasureGainLossAmt = FMergeBusiness.clsExtended.IsDBNumberNull(numRemeasureGainLossAmt.Text)
            End If

            ' Saves the Result grid with the disposal proceeds and amortised amount. CDbl throws
            ' on text it cannot convert, such as an empty box, and the catch then rolls back the
            ' reversal already done in this transaction.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgResult, _
                                                              "Result", _
                                                              cboPeriod, _
                                                              cboEntity, _
                                                              Me.Name, _
                                                              numInvestmentCost, _
                                                              numPercentage, _
                                                              0, _
                                                              iGoodWillCode, _
                                                              dtpDate, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              CDbl(numDisposalProceed.Text), _
                                                              0, _
                                                              dblAmortised, _
                                                              0, _
                                                              0, _
                                                              numGoodwillAcquisition, _
                                                              0, _
                                                              txtAggregateCode2.Text, _
                                                              False, _
                                                              "", _
                                                              0)

            ' Saves the NewAcq grid with zeros and empty strings in place of every amount the
            ' Result save supplied.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgAcquisitionII, _
                                                              "NewAcq", _
                                                              cboPeriod, _
                                                              cboEntity, _
                                                              Me.Name, _
                                                              numInvestmentCost, _
                                                              numPercentage, _
                                                              0, _
                                                              iGoodWillCode, _
                                                              dtpDate, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              "", _
                                                              False, _
                                                              "", _
                                                              0)

            ' Saves the AddDisposal grid with the same zero arguments as the NewAcq save.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgDisposalII, _
                                                              "AddDisposal", _
                                                              cboPeriod, _
                                                              cboEntity, _
                                                              Me.Name, _
                                                              numInvestmentCost, _
                                                              numPercentage, _
                                                              0, _
                                                              iGoodWillCode, _
                                                              dtpDate, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              "", _
                                                              False, _
                                                              "", _
                                                              0)

            ' This call takes iGoodWillCode first instead of a grid and carries the option flags,
            ' the values chosen above, the accretion from txtAcceretion and numPostAcq. It is the
            ' last step inside the transaction.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(iGoodWillCode, _
                                                              0, _
                                                              Me.rbtnEquity.Checked, _
                                                              Me.rbtnGainLoss.Checked, _
                                                              strOtherGoodwillCOA, _
                                                              numOtherGoodwillImpairmentAmt, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              False, _
                                                              FMergeBusiness.clsExtended.IsDBNumberNull(txtAcceretion.Text), _
                                                              numPostAcq, _
                                                              0, _
                                                              0, _
                                                              0, _
                                                              dblRemeasureGainLossAmt, _
                                                              strOtherGoodwillSubsi, _
                                                              0, _
                                                              0, _
                                                              0)

            ' Everything after the commit runs outside the transaction. A failure in the audit
            ' entry or in loading the journal form leaves the saved goodwill data in place,
            ' because blnInTrans is already False when the catch runs.
            FMergeBusiness.clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' With an empty result grid the data stays committed, but no audit entry is written
            ' and no journal form opens, so the wizard remains open.
            If dgResult.RowCount > 0 Then
                Dim iYear As String = ""
                Dim iMonth As String = ""

                ' The period code is read from cboPeriod and split into year and month through the
                ' two ByRef strings for the audit entry.
                Dim strPeriodCode As String = cboPeriod.Text("Fin_Period_Code")
                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(strPeriodCode, _
                                                                           iYear, _
                                                                           iMonth)

                ' audit trail
                Dim sformname As String = Me.Name
                Dim sfield As String = ""
                Dim staskno As String = ""
                Dim sNewvalue As String = ""
                ' The audit entry records the aggregate code as its old value and tags the action
                ' as Process Data.
                Dim soldvalue As String = txtAggregateCode2.Text
                Dim sreasofchang As String = ""
                Dim sOldVFullName As String = ""
                Dim sNewVFullName As String = ""
                Dim scomments As String = ""
                Dim sremarks As String = ""
                Dim sformmode As String = "Process Data"
                Dim bstatus As Boolean = False
                Dim serrormsg As String = ""

                ' On an audit failure the wizard stays open with IsValidating cleared, even though
                ' the postings are already committed.
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sformname, sfield, staskno, sNewvalue, soldvalue, sreasofchang, sOldVFullName, cboGroup.Text, cboEntity.Text, sNewVFullName, sremarks, iYear, iMonth, scomments, sformmode, bstatus, serrormsg) = False Then
                    Me.WizardProgress.IsValidating = False
                    Exit Sub
                End If
                'end audit trail 

                Dim strAssembly As String = "ObreRix"
                Dim strFormName As String = "Trx_JournalEntry"
                Dim asmName As System.Reflection.Assembly
                Dim tType As System.Type
                Dim fForm As Form
                ' The executable is located by a path built from the startup folder and
                ' strAssembly, so it must sit beside this application.
                Dim assemName As New System.Reflection.AssemblyName()

                ' ObreRix.exe is loaded from the application's own startup folder.
                assemName.CodeBase = Application.StartupPath + "\" + strAssembly + ".exe"

                asmName = System.Reflection.Assembly.Load(assemName)
                fForm = Nothing
                ' With throwOnError set to True, a missing type raises an exception into the catch
                ' instead of returning Nothing, and the lookup ignores case.
                tType = asmName.GetType(strAssembly + "." + strFormName, True, True)

                If Not tType Is Nothing Then
                    fForm = CType(Activator.CreateInstance(tType), Form)
                    fForm.StartPosition = FormStartPosition.CenterScreen

                    ' The call is late-bound, so the target form must expose a public
                    ' gf_LoadWizardResult whose parameters match these thirteen arguments in
                    ' order. A mismatch only shows up at run time, as an exception caught below.
                    CallByName(fForm, "gf_LoadWizardResult", CallType.Method, _
                                                        dgResult, _
                                                        cboEntity, _
                                                        cboGroup, _
                                                        dtpDate, _
                                                        txtAggregateCode2.Text, _
                                                        False, _
                                                        False, _
                                                        False, _
                                                        True, _
                                                        "", _
                                                        ErrorMesg, _
                                                        False, _
                                                        gsEvent)

                    ' The wizard closes only after the journal form has been created and
                    ' gf_LoadWizardResult has returned.
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            If blnInTrans Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            Me.WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The report is produced only when gf_ValidateReportUserSecurities returns True. Otherwise the
    ''' click does nothing.
    ''' </summary>
    Private Sub btnRemeasureGainLossReport_Click(ByVal sender As System.Object) Handles btnRemeasureGainLossReport.Click
        'Security validation
        If pclsWPiecemealDisposalGainLoss.gf_ValidateReportUserSecurities() = True Then
            Dim strReportPath As String = ""
            ' The folder dialog held in form opens at the desktop. It preselects strReportPath
            ' only if that string is non-empty and names an existing directory.
            form.RootFolder = Environment.SpecialFolder.Desktop

            If FMergeBusiness.clsExtended.IsDBStrNull(strReportPath) <> "" Then
                If System.IO.Directory.Exists(strReportPath) Then
                    form.SelectedPath = strReportPath
                End If
            End If

            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                strReportPath = form.SelectedPath
                Me.BringToFront()
                Me.Refresh()

                'start background process
                Dim thr As System.Threading.Thread = Nothing
                ' BackgroundProcessBar runs on its own thread while the export below runs on the
                ' UI thread. IsBackground lets the process exit without waiting for that thread.
                thr = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                Me.Cursor = Cursors.WaitCursor
                thr.Priority = System.Threading.ThreadPriority.Highest
                thr.IsBackground = True
                thr.Start()
                'end background process
                Try
                    ' The export runs only if CheckFolderExists accepts the chosen path. A False
                    ' result from the export shows the ExportFail message rather than raising an
                    ' exception.
                    If FMergeBusiness.clsExtended.CheckFolderExists(strReportPath) Then
                        If pclsWPiecemealDisposalGainLoss.gf_ExportRemeasureGainLoss(strReportPath, cboGroup, cboEntity, cboPeriod, dgInvestment) = False Then
                            'if there is not report export successful
                            gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If
                    End If

                    ' Pending window messages are handled so the form can repaint and come to the
                    ' front before it is re-enabled.
                    Application.DoEvents()
                    Me.BringToFront()

                    'stop the background thread
                    Me.Activate()
                    ' The one-second pause comes before the form is re-enabled. The catch block
                    ' waits the same way.
                    System.Threading.Thread.Sleep(1000)
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()
                    'end stop the bacground thread
                Catch ex As Exception
                    ' If an abort is pending on this thread, ResetAbort cancels it so the cleanup
                    ' and the error report below can still run.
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
                    ' Runs on success and failure alike, so the cursor, the loading circle and the
                    ' enabled state are always restored even after the catch has done the same.
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()
                End Try
            End If

        End If
    End Sub
End Class
