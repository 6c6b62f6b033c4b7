' Runs a wizard that copies selected journals into new key-financial journal entries for a
' reporting group and period. Load prepares the lookups and date and checks view rights. The pages
' then run in order: intro, options (group, period, copy mode, aggregate codes), journal selection
' and progress, and each page's Next handler validates before moving on. The blnSelectOptionChange
' flag is shared across pages so the journal grid is rebuilt only after an option changes. On the
' progress page, each copy reverses a previous journal, builds rows in dgResult and passes them to
' ps_SaveKeyFinancialJrEntry, which writes an audit record and hands the rows to a form loaded by
' reflection.
Imports DralaNorBusiness.clsExtended
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsConstant
Imports Microsoft.Office.Interop
Imports DralanorReport
Imports System.Threading

Public Class W_CopyJournalEntryData
    Private pclsWCopyJournalEntryData As New clsWCopyJournalEntryData
    Private pclsWProcessOBTB As New DralaNorBusiness.clsWProcessOBTB
    Private pclsJournal As New DralaNorBusiness.clsJournalEntry
    Private pclsPeriod As New DralaNorBusiness.clsPeriod
    Private pclsWReversalJournalEntryRatio As New DralaNorBusiness.clsWReversalJournalEntryRatio
    Private pclsCommonUseCode As New DralaNorBusiness.clsCommonUseCode
    ''' <summary>
    ''' Dirty flag for the journal grid. Combo text edits and mode radio changes set it.
    ''' WizardJournal_ShowFromNext rebuilds dgJournal only while it is True and then clears it, so
    ''' row ticks survive a Back/Next round trip when no option changed.
    ''' </summary>
    Private blnSelectOptionChange As Boolean

    Private Sub W_CopyJournalEntryData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnValid As Boolean

        pclsWCopyJournalEntryData.gf_IntializeForm(cboGroup, cboPeriod, lblPeriod)
        pclsJournal.gf_RetrieveRecord(dtpDate)

        Dim sTransactionType As String
        sTransactionType = pclsWCopyJournalEntryData.pgTransactionYearType
        ' The caption is built from pgTransactionYearType, so "Quarter" gives "Copy current
        ' quarter journal entry", then a line break, then the multiple-journals note split over
        ' two more lines.
        rbtnCurrentPeriod.Text = "Copy current " & sTransactionType.ToLower & " journal entry" & Chr(13) & Chr(10) & _
        "(Multiple journals to multiple " & Chr(13) & Chr(10) & " Journals)"
        ' If this changes the state it raises CheckedChanged, which runs rbtnProcessDetail to set
        ' field visibility for the current-period mode.
        rbtnCurrentPeriod.Checked = True

        'check user security
        blnValid = gf_ValidateAllowViewForm("KeyFinCopyJEWizard", UserGroupId, False)
        ' If cannot view form then close this form
        If blnValid = False Then
            ' The security check runs after the combos and date have already been loaded, so a
            ' failed check closes a form that is fully initialized.
            Me.Close()
        End If


    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Any transaction type other than "Year" or "Quarter" falls to the period-level layout
            ' in the Else branch.
            If pclsWCopyJournalEntryData.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWCopyJournalEntryData.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Every validation of the period resets the transaction date to that period's end date,
        ' replacing any date picked earlier. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboLookUp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged, cboPeriod.TextChanged
        ' Marking the options as changed makes the next entry to the journal page rebuild the grid
        ' for the new group or period.
        blnSelectOptionChange = True
    End Sub

    Private Sub chkJournal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJournal.CheckedChanged
        Dim i As Integer
        ' The header checkbox overwrites every row's Select cell, so rows ticked or unticked one
        ' by one lose their individual state.
        For i = 0 To dgJournal.Rows.Count() - 1
            If chkJournal.Checked = True Then
                dgJournal.Rows(i).Cells("Select").Value = True
            Else
                dgJournal.Rows(i).Cells("Select").Value = False
            End If
        Next
    End Sub

    Private Sub txtAggregateCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode.Validated
        ' Rebuilds the journal grid as soon as the aggregate code is validated, using the current
        ' mode radios and filter checkboxes. This does not clear blnSelectOptionChange, so
        ' entering the journal page can rebuild the grid again.
        pclsCommonUseCode.gf_WizardCopyConsoleJournalInitialize(dgJournal, cboPeriod, cboGroup, rbtnCurrentPeriod, rbtnCYTD, _
        rbtnPreviousYear, chkFilterExistingData, txtAggregateCode.Text, 0, cboGroup.Text("Fin_BI_ReportingCode"), _
        chkRptGrpExclu)
    End Sub

    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        ' Back from the options page returns to the intro page, where cancelling is turned off.
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Errors are cleared first and each check exits on its first failure, so only one error
        ' shows at a time. For example, with the group blank and code 2 blank, only the group
        ' error appears.
        ErrorProvider.Clear()
        If cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboReportingGrp"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        ' Only the CYTD and previous-year modes use typed aggregate codes. Current-period mode
        ' reads its codes from the grid rows.
        If rbtnCYTD.Checked Or rbtnPreviousYear.Checked Then
            If txtAggregateCode2.Text = "" Then
                ErrorProvider.SetError(txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
                WizardSubsi.IsValidating = False
                Exit Sub
            ElseIf txtAggregateCode3.Text = "" Then
                ErrorProvider.SetError(txtAggregateCode3, resourcesError.GetString("InvalidAggregateCode3"))
                WizardSubsi.IsValidating = False
                Exit Sub
            End If
        End If

        'period lock validation
        If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
            WizardSubsi.IsValidating = False
            Exit Sub
        End If
        ' Reached only after the group, the aggregate codes and the year lock have all passed.
        WizardSubsi.IsValidating = True
        WizardStep0.NextTo(WizardJournal)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardJournal_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournal.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardJournal_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardJournal.ShowFromNext
        Try
            ' Skipping the reload keeps the user's row selections when nothing has changed since
            ' the last build.
            If blnSelectOptionChange = False Then
                Exit Sub
            End If
            pclsCommonUseCode.gf_WizardCopyConsoleJournalInitialize(dgJournal, cboPeriod, cboGroup, rbtnCurrentPeriod, rbtnCYTD, _
                                                                        rbtnPreviousYear, chkFilterExistingData, txtAggregateCode.Text, 0, _
                                                                        cboGroup.Text("Fin_BI_ReportingCode"), chkRptGrpExclu)
            ' Only cleared after a successful rebuild. If the call throws, the flag stays True and
            ' the next entry to the page tries again.
            blnSelectOptionChange = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
        End Try
    End Sub

    Private Sub WizardJournal_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournal.CloseFromNext
        'change checking
        If Not pclsWReversalJournalEntryRatio.gf_ValidateRecords(dgJournal, ErrorProvider) Then
            WizardJournal.IsValidating = False
            Exit Sub
        End If
        WizardJournal.IsValidating = True
        WizardStep0.NextTo(WizardProgress)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardJournal)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext

        ' The batch-process security check comes before the splash thread and the cursor change,
        ' so a refusal leaves the UI untouched.
        If Not pclsWCopyJournalEntryData.gf_ValidateBatchProcessUserSecurities Then
            WizardProgress.IsValidating = False
            Exit Sub

        End If

        Me.Cursor = Cursors.WaitCursor
        Dim splash As Thread = Nothing
        splash = New Thread(AddressOf BackgroundProcessBar)
        splash.Priority = ThreadPriority.Highest
        ' As a background thread, the splash cannot keep the process alive. The Finally block
        ' stops it by deactivating SplashFrom.LoadingCircle1.
        splash.IsBackground = True
        splash.Start()

        Try

            Me.Cursor = Cursors.WaitCursor 'change the cursor

            'Copy reversal previous journal
            Dim sAcqJrnID As String = ""
            Dim sAggregateCode As String = ""
            ' In current-period mode each ticked row is copied on its own: dgResult is reset and a
            ' reversal, generation and save run per row.
            If rbtnCurrentPeriod.Checked = True Then
                With dgJournal
                    If .Rows.Count() > 0 Then
                        Dim i As Integer
                        For i = 0 To .Rows.Count() - 1
                            With .Rows.Item(i)
                                If .Cells("Select").Value = True Then
                                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, Nothing, Nothing, Nothing, 1, "", "")
                                    dgResult.Enabled = False
                                    ' Cleared per row so values from the previous row are not
                                    ' passed into this row's reversal and save.
                                    sAcqJrnID = ""
                                    sAggregateCode = ""
                                    Dim sConsuleNo As String = ""
                                    Dim sRemarks As String = ""
                                    Dim sJournalNo As String = ""

                                    ' The JournalNo cell goes into sConsuleNo and the
                                    ' AggregateCode cell into sJournalNo. For JournalNo "J1" and
                                    ' Remarks "abc", sRemarks becomes "Copy from Journal : J1
                                    ' {abc}".
                                    sConsuleNo = IsDBStrNull(.Cells("JournalNo").Value)
                                    sRemarks = "Copy from Journal : " & sConsuleNo
                                    sJournalNo = IsDBStrNull(.Cells("AggregateCode").Value)
                                    If IsDBStrNull(.Cells("Remarks").Value) <> "" Then
                                        sRemarks = sRemarks & " {" & .Cells("Remarks").Value & "}"
                                    End If

                                    pclsWCopyJournalEntryData.gf_ReversePreviousJournal(cboGroup, dtpDate, sConsuleNo, sJournalNo, cboPeriod, sAcqJrnID, True, sAggregateCode)
                                    ' The row index i tells the generator which dgJournal row to
                                    ' turn into result rows.
                                    pclsCommonUseCode.gf_WizardCopyConsoleJr_Generate_Journal_Current(dgResult, i, dgJournal)

                                    ' A failed save stops the loop, and rows saved earlier stay
                                    ' saved. Exit Sub inside the Try still runs the Finally block,
                                    ' so the cursor and spinner are reset twice.
                                    If ps_SaveKeyFinancialJrEntry(sJournalNo, sRemarks, sAcqJrnID, sAggregateCode, sConsuleNo) = False Then
                                        WizardProgress.IsValidating = False
                                        Cursor = System.Windows.Forms.Cursors.Default
                                        Application.DoEvents()
                                        SplashFrom.LoadingCircle1.Active = False
                                        Application.DoEvents()
                                        Exit Sub
                                    End If
                                End If
                            End With
                        Next i
                    End If
                End With
            End If

            ' CYTD and previous-year modes do a single combined pass. The reversal takes its codes
            ' from txtAggregateCode3 and txtAggregateCode2 instead of grid cells.
            If rbtnCYTD.Checked = True Or rbtnPreviousYear.Checked = True Then

                pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, Nothing, Nothing, Nothing, 1, "", "")
                dgResult.Enabled = False

                'reverse rate
                pclsWCopyJournalEntryData.gf_ReversePreviousJournal(cboGroup, dtpDate, txtAggregateCode3.Text, txtAggregateCode2.Text, cboPeriod, sAcqJrnID, True, sAggregateCode)

                If rbtnCYTD.Checked = True Then
                    ' The CYTD generator works from the two grids only. The previous-year
                    ' generator also needs cboPeriod.
                    pclsCommonUseCode.gf_WizardCopyConsoleJr_Generate_JournalCYTD(dgResult, dgJournal)
                Else
                    pclsCommonUseCode.gf_WizardCopyConsoleJr_Generate_JournalPreviousYear(dgResult, dgJournal, cboPeriod)
                End If

                If ps_SaveKeyFinancialJrEntry(txtAggregateCode2.Text, txtRemarks.Text, sAcqJrnID, sAggregateCode, txtAggregateCode3.Text) = False Then
                    WizardProgress.IsValidating = False
                    Cursor = System.Windows.Forms.Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ' Any exception is reported and the wizard stays on the progress page. The Finally
            ' block still restores the cursor and stops the spinner.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            WizardProgress.IsValidating = False
            Exit Sub
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default 'change the cursor
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
        End Try


        ' Reached only when every save in the chosen mode returned True. The wizard then closes.
        WizardProgress.IsValidating = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False when dgResult is empty, when the audit insert fails, when the viewer returns a
    ''' non-empty batch number, or when any exception occurs. Exceptions are caught here with no
    ''' message, and the caller stops on False.
    ''' </summary>
    Private Function ps_SaveKeyFinancialJrEntry(ByRef sAggregateCode As String, ByRef sRemarks As String, _
            ByRef sJournalNo As String, ByRef sFinJournalCode As String, ByRef sConsuleJournalNo As String) As Boolean
        Try
            'open viewer result
            ps_SaveKeyFinancialJrEntry = True
            Dim sBatchNo As String = ""
            ' An empty result grid means nothing was generated, so the user gets "No record to
            ' copy" and the caller aborts.
            If dgResult.RowCount > 0 Then
                Dim sAuditRemarks As String = ""
                ' With aggregate code "A1" and journal "J1", the audit remarks read "Aggregate
                ' Code: A1", a line break, then "Journal No: J1".
                sAuditRemarks = "Aggregate Code: " & sAggregateCode & Chr(13) & Chr(10) & "Journal No: " & sConsuleJournalNo

                Dim sProcessType As String = ""
                ' The process type is the checked radio's caption, so the current-period audit
                ' entry includes that caption's embedded line breaks.
                If rbtnCurrentPeriod.Checked = True Then
                    sProcessType = rbtnCurrentPeriod.Text
                End If
                If rbtnCYTD.Checked = True Then
                    sProcessType = rbtnCYTD.Text
                End If
                If rbtnPreviousYear.Checked = True Then
                    sProcessType = rbtnPreviousYear.Text
                End If

                'prepare parameter for audit
                Dim Fy As String = ""
                Dim Period As String = ""

                ' Fy and Period start empty, are passed here with the selected period code, and
                ' then go to the audit insert.
                gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), Fy, Period)
                'action saved in Audit
                If gf_AuditTrialInsert(Me.Name, sProcessType, "", "", "", _
                    "", "", cboGroup.Text, "", "", "", Fy, Period, sAuditRemarks, "Process Data", False) = False Then
                    ps_SaveKeyFinancialJrEntry = False
                    Exit Function
                End If
                Dim sAssemblyFileName As String = "CyneZo"
                Dim sFrmName As String = "Trx_KeyFinancial_JEntry"
                Dim frmSubViewer As Form
                Dim objTypeClass As System.Type
                Dim objAssemblyName As System.Reflection.AssemblyName
                Dim objAssembly As System.Reflection.Assembly
                objAssemblyName = New System.Reflection.AssemblyName()
                ' Loads CyneZo.dll from the application's startup folder.
                objAssemblyName.CodeBase = Application.StartupPath & "\" & sAssemblyFileName & ".dll"
                objAssembly = System.Reflection.Assembly.Load(objAssemblyName)
                frmSubViewer = Nothing
                ' With throwOnError set, a missing type raises an exception rather than returning
                ' Nothing, and the Catch turns that into a False result. ignoreCase allows any
                ' casing of the type name.
                objTypeClass = objAssembly.GetType(sAssemblyFileName & "." & sFrmName, True, True)
                If Not (objTypeClass Is Nothing) Then
                    frmSubViewer = CType(Activator.CreateInstance(objTypeClass), Form)
                    frmSubViewer.StartPosition = FormStartPosition.CenterScreen
                    ' The call is late-bound by name with thirteen arguments, so the target method
                    ' must accept them in this order. A mismatch raises an exception that ends in
                    ' a False result.
                    CallByName(frmSubViewer, "gf_LoadWizardResult", CallType.Method, dgResult, cboGroup, dtpDate, sAggregateCode, False, False, sRemarks, sJournalNo, False, sFinJournalCode, False, False, sConsuleJournalNo)
                    ' Keeps the wizard above the viewer form that was just created.
                    Me.BringToFront()
                    ' CStr turns a Nothing result into an empty string, so only a real batch
                    ' number makes the save report False.
                    sBatchNo = CStr(CallByName(frmSubViewer, "gf_LoadWizardResultBatch", CallType.Method))
                    If sBatchNo <> "" Then
                        ps_SaveKeyFinancialJrEntry = False
                    End If
                End If


            Else
                ps_SaveKeyFinancialJrEntry = False
                gclsError.gf_ErrorHandler("No record to copy", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If

        Catch ex As Exception
            ps_SaveKeyFinancialJrEntry = False
        End Try

    End Function

    Private Sub btnWorking_Click(ByVal sender As Object) Handles btnWorking.Click

        Dim blnValid As Boolean

        'validation
        blnValid = gf_ValidateAllowViewForm("KeyFinanceRpt", UserGroupId, True)

        If blnValid = False Then
            Exit Sub
        End If

        If pclsWReversalJournalEntryRatio.gf_ValidateRecords(dgJournal, ErrorProvider) = False Then
            Exit Sub
        End If

        Dim objRptContainer As New Rpt_Container
        ' The report is built from the same validated journal grid and reporting group that the
        ' copy uses.
        pclsWReversalJournalEntryRatio.gf_ProcessReport(ErrorProvider, objRptContainer, dgJournal, cboGroup)
    End Sub

    Private Sub rbtnCurrentPeriod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnCurrentPeriod.CheckedChanged
        ' Switching between radios fires CheckedChanged on both the old and the new button, so
        ' rbtnProcessDetail runs twice. Its result depends only on the current checked state.
        rbtnProcessDetail()
    End Sub

    Private Sub rbtnCYTD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnCYTD.CheckedChanged
        rbtnProcessDetail()
    End Sub

    Private Sub rbtnPreviousYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnPreviousYear.CheckedChanged
        rbtnProcessDetail()
    End Sub

    Private Sub rbtnProcessDetail()

        Try
            ' Current-period mode hides the typed aggregate codes and remarks and shows the
            ' existing-data filter. The other two modes do the reverse, matching the fields
            ' WizardSubsi_CloseFromNext requires.
            If rbtnCurrentPeriod.Checked = True Then
                lblAggregateCode2.Visible = False
                txtAggregateCode2.Visible = False
                lblAggregateCode3.Visible = False
                txtAggregateCode3.Visible = False
                lblRemarks.Visible = False
                txtRemarks.Visible = False
                chkFilterExistingData.Visible = True
            Else
                lblAggregateCode2.Visible = True
                txtAggregateCode2.Visible = True
                lblAggregateCode3.Visible = True
                txtAggregateCode3.Visible = True
                lblRemarks.Visible = True
                txtRemarks.Visible = True
                chkFilterExistingData.Visible = False
            End If
            ' A mode change alters which journals are listed, so the grid must be rebuilt on the
            ' next visit to the journal page.
            blnSelectOptionChange = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRptGrpExclu.CheckedChanged, chkFilterExistingData.CheckedChanged
        ' The grid is rebuilt here only when it already has rows. Otherwise the filter states are
        ' read at the next grid initialization.
        If dgJournal.Rows.Count > 0 Then
            txtAggregateCode_Validated(Nothing, Nothing)
        End If
    End Sub
End Class
