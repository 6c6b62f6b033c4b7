' Runs a batch screen for InterCoDiv batches. Choosing a period reloads the details grid, a group
' filter narrows it, and the Process button works through each selected row in grid order. For
' each row it reverses the previous journal, loads the batch lines into dgResult, checks the debit
' and credit totals and writes an audit trail. It then loads the Trx_JournalEntry form from
' ObreRix.exe by reflection and calls its wizard methods to post the lines. StatusProgress records
' every stage in the row's Status and Progress cells, and the shared flag blnLoadForm stops the
' text and checkbox handlers from reacting while code changes those controls.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeControl
Imports RalviRel


Public Class Trx_InterCoDiv_Batch
    Inherits DrateTix.bsForm
    ''' <summary>
    ''' Business object behind form setup, group filtering, validation, reversal of the previous
    ''' journal and batch retrieval.
    ''' </summary>
    Private pclsTrxInterCoDivBatch As New clsTrxInterCoDivBatch
    ''' <summary>
    ''' Used only to reset dgResult and cboEntity before each row is processed.
    ''' </summary>
    Private pclsWProcessOBTB As New clsWProcessOBTB
    ''' <summary>
    ''' Used only to look up the period's EndDate, which becomes the journal date.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Guard flag: while True, cboPeriod_TextChanged, cboFilterGroup_TextChanged and
    ''' chkAll_CheckedChanged return without acting, so setting those controls from code does not
    ''' start a reload or refilter.
    ''' </summary>
    Private blnLoadForm As Boolean
    ''' <summary>
    ''' Holds validation errors from gf_Validate; cleared whenever the period or filter changes and
    ''' when processing starts.
    ''' </summary>
    Private objError As New System.Windows.Forms.ErrorProvider

#Region "Events"
    ''' <summary>
    ''' The guard stays True through all three initialization calls, so the combo text they set does
    ''' not reload the grid.
    ''' </summary>
    Private Sub Trx_InterCoDiv_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnLoadForm = True

        'Hide Tab Summary
        Me.tabInfomation.TabPages.Remove(tabpSummary)
        blnLoadForm = True

        'Initialize the Form
        With pclsTrxInterCoDivBatch
            .gf_IntializeForm(cboPeriod, lblPeriod, cboFilterGroup)
            .gf_IntializeForm(dgvDetails, cboPeriod)
            .gf_IntializeForm(cboGroup, cboEntity, cboAgrEntity)
        End With
        ' The guard is still set, so this only ticks the box; chkAll_CheckedChanged exits at once.
        ChkAll.Checked = True
        blnLoadForm = False

        'Validate User Security On Screen
        If clsData.gf_ValidateAllowViewForm("InterCoDiv", clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The lookup grid's columns depend on which column cboPeriod returns; each of the three period
    ''' kinds hides its code columns and renames the visible one.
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
    ''' ReturnID resolves the typed text to the chosen period, the details grid is reloaded for it,
    ''' and the group filter is applied again so the new rows match cboFilterGroup.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        If blnLoadForm = False Then
            Me.objError.Clear()
            cboPeriod.ReturnID(cboPeriod.Text, cboPeriod.ReturnValue)
            With pclsTrxInterCoDivBatch
                .gf_IntializeForm(dgvDetails, cboPeriod)
                Call ps_FilterGrp()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Hides the code column so the lookup shows only the group description.
    ''' </summary>
    Private Sub cboFilterGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFilterGroup.DataCompleteBinding
        With cboFilterGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFilterGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterGroup.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        End If
        Me.objError.Clear()
        Call ps_FilterGrp()
    End Sub

    ''' <summary>
    ''' ChkAll is unchecked under the guard, so chkAll_CheckedChanged neither clears the filter text
    ''' nor reshows every row before gs_InitializeGroupFilter filters the grid.
    ''' </summary>
    Private Sub ps_FilterGrp()
        blnLoadForm = True
        Me.ChkAll.Checked = False

        With pclsTrxInterCoDivBatch
            'Get Group Filter
            .gs_InitializeGroupFilter(dgvDetails, cboFilterGroup)
        End With
        blnLoadForm = False
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Processing starts only if the batch-process security check passes and the grid has rows;
    ''' clearErrorText depends on that row check.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If pclsTrxInterCoDivBatch.gf_ValidateBatchProcessUserSecurities = False Then
            Exit Sub
        End If

        If Me.dgvDetails.RowCount = 0 Then
            Exit Sub
        End If
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim ThreadBody As Threading.ThreadStart
        Dim thread As Threading.Thread = Nothing

        ' The progress display runs on a background thread, so it cannot keep the application
        ' alive. The posting loop stays on the UI thread, which is why DoEvents is called
        ' throughout to let the grid repaint.
        ThreadBody = AddressOf GlobalModule.BackgroundProcessBar
        thread = New Threading.Thread(ThreadBody)

        Me.Cursor = Cursors.WaitCursor

        thread.Priority = Threading.ThreadPriority.Highest
        thread.IsBackground = True
        thread.Start()

        ' Only ThreadAbortException is caught; any other exception leaves the handler after
        ' Finally has restored the cursor and re-enabled the form.
        Try
            With dgvDetails
                ' Every row is reset to Progress 0. This makes every row eligible again, because
                ' the loop below only processes rows whose Progress is 0.
                For intGrRow As Integer = 0 To .Rows.Count - 1
                    .Rows(intGrRow).Cells("Status").Value = ""
                    .Rows(intGrRow).Cells("Progress").Value = 0
                    .Rows(intGrRow).Cells("Status").Style.BackColor = Color.White
                    .Rows(intGrRow).Cells("Select").ErrorText = ""
                Next
            End With

            Call clearErrorText()
            Me.objError.Clear()

            Dim strBatchCode As String = "", strRemarks As String = "", strRow As String = "", strAggregateCode As String = "", strError As String = ""
            Dim blnSuccess As Boolean

            blnSuccess = True

            ' The direct call is needed because setting Checked to False raises the event only if
            ' the box was ticked. With ChkAll unchecked, the handler hides unselected rows,
            ' provided at least one row is selected.
            Me.ChkAll.Checked = False
            Call Me.chkAll_CheckedChanged(Nothing, Nothing)

            With Me.dgvDetails
                If .Rows.Count > 0 Then
                    ' gf_Validate may set error text on a row's Select cell; such rows are skipped
                    ' in the loop below.
                    If pclsTrxInterCoDivBatch.gf_Validate(Me.objError, dgvDetails, cboPeriod) = True Then
                        For ikRow As Integer = 0 To .Rows.Count - 1
                            If .Rows(ikRow).Cells("Select").Value Then
                                If .Rows(ikRow).Cells("Progress").Value = 0 Then
                                    If clsExtended.IsDBStrNull(.Rows(ikRow).Cells("Select").ErrorText) = "" Then
                                        .Rows(ikRow).Cells("Code").Selected = True
                                        strRow = ""
                                        blnSuccess = True
                                        ' The row index is kept as a string because StatusProgress
                                        ' splits it on commas; "3" updates row 3 alone.
                                        strRow = ikRow
                                        strBatchCode = CStr(Me.dgvDetails.Rows(ikRow).Cells("Fin_InterCoDiv_Code").Value)
                                        strAggregateCode = CStr(dgvDetails.Rows(ikRow).Cells("AggregateCode").Value)
                                        strRemarks = CStr(dgvDetails.Rows(ikRow).Cells("Remarks").Value)

                                        If blnSuccess = True Then
                                            ' Each call with an empty message and no completion
                                            ' flag adds 25 to Progress. After this call, the one
                                            ' after reversal and the one after retrieval, a row
                                            ' reads 75; completion sets it to 100.
                                            Call Me.StatusProgress(strRow, "")
                                            Me.BringToFront()

                                            'Retrieve Amo Schedule
                                            Call pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
                                            ' cboGroup and cboAgrEntity take this row's
                                            ' SubGroupCode and AggregateEntityCode and carry that
                                            ' context into the reversal and the wizard calls.
                                            cboGroup.ReturnID(CStr(Me.dgvDetails.Rows(ikRow).Cells("SubGroupCode").Value), "Fin_Entity_Main_Code")
                                            cboAgrEntity.ReturnID(CStr(Me.dgvDetails.Rows(ikRow).Cells("AggregateEntityCode").Value), "Fin_Entity_Main_Code")

                                            ' dtpTemp is never shown; it carries the period end
                                            ' date into the reversal and into gf_LoadWizardResult.
                                            Dim dtpTemp As New FMergeControl.FMerge_DatePicker
                                            dtpTemp.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                                            Dim strPeriodEntry As String = "", strEntryDesc As String = ""

                                            With pclsTrxInterCoDivBatch
                                                ' strPeriodEntry and strEntryDesc go to this call
                                                ' and later to gf_LoadWizardResult in the same
                                                ' order.
                                                blnSuccess = .gf_ReversePrevJournal_SupportSchedule(cboGroup, cboAgrEntity, dtpTemp, strAggregateCode, cboPeriod, "", strPeriodEntry, True, strEntryDesc)
                                            End With

                                            Call Me.StatusProgress(strRow, "")

                                            ' Batch data is retrieved only when the reversal
                                            ' succeeded; either failure leaves a yellow message
                                            ' and skips the rest of the row.
                                            If blnSuccess = False Then
                                                Call Me.StatusProgress(strRow, "The previous journal could not be checked.")
                                            ElseIf pclsTrxInterCoDivBatch.gf_RetrieveBatchData(dgResult, strBatchCode, cboPeriod, txtTotalCredit, txtTotalDebit) = False Then
                                                Call Me.StatusProgress(strRow, FMergeBusiness.clsError.resourcesError.GetString("RetrieveAmoscheduleFail"))
                                                blnSuccess = False
                                                Me.Activate()
                                                System.Windows.Forms.Application.DoEvents()
                                                Me.BringToFront()
                                                Me.Activate()
                                            End If

                                            If blnSuccess = True Then
                                                Call Me.StatusProgress(strRow, "")

                                                Dim dTotalDebit As Double = 0, dTotalCredit As Double = 0
                                                Call Me.TotalBalance(dTotalCredit, dTotalDebit)

                                                ' When both totals are zero, the row shows "No data
                                                ' to process" and keeps Progress at 75 instead of
                                                ' reaching Completed.
                                                If dTotalCredit = 0 And dTotalDebit = 0 Then
                                                    Call Me.StatusProgress(strRow, "No data to process")
                                                Else

                                                    'Do some check
                                                    If clsExtended.IsDBNumberNull(dTotalCredit) <> clsExtended.IsDBNumberNull(dTotalDebit) Then
                                                        Call Me.StatusProgress(strRow, FMergeBusiness.clsError.resourcesError.GetString("TotalDebCreNotBalance"))
                                                        blnSuccess = False
                                                        Me.Activate()
                                                        System.Windows.Forms.Application.DoEvents()
                                                        Me.BringToFront()
                                                        Me.Activate()

                                                    End If

                                                    If blnSuccess = True Then
                                                        ' Nothing is posted when dgResult has no lines, even
                                                        ' if the totals passed.
                                                        If dgResult.RowCount > 0 Then
                                                            'Get Financial Year & Financial Period
                                                            Dim strFinYear As String = "", strFinPeriod As String = ""
                                                            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinYear, strFinPeriod)

                                                            'Start of Audit Trail
                                                            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", strAggregateCode, "", "", cboGroup.Text, dgvDetails.Rows(ikRow).Cells("Entity").Value, "", "", strFinYear, strFinPeriod, "", "Process Data", False, "") = False Then
                                                                Exit Sub
                                                            End If
                                                            'End of Audit

                                                            'Load Wizard
                                                            Dim name As String = "ObreRix"
                                                            Dim form As String = "Trx_JournalEntry"
                                                            Dim objAsmbNamePrev As New System.Reflection.AssemblyName ' create a new instance of the class that will hold a name for an assembly
                                                            ' The assembly is located by file path, as
                                                            ' ObreRix.exe in the application's startup folder,
                                                            ' rather than by a reference.
                                                            objAsmbNamePrev.CodeBase = System.Windows.Forms.Application.StartupPath() & "\" & name & ".exe" ' append the project's physical path with its name
                                                            Dim objAsmbPrev As System.Reflection.Assembly = System.Reflection.Assembly.Load(objAsmbNamePrev)
                                                            Me.BringToFront()
                                                            Dim FormPrev As System.Windows.Forms.Form = Nothing
                                                            ' With throwOnError and ignoreCase both True, a
                                                            ' missing type raises an exception, and the type
                                                            ' name is matched without regard to case.
                                                            Dim TypePrev As System.Type = objAsmbPrev.GetType(name & "." & form, True, True)
                                                            Me.BringToFront()
                                                            If Not TypePrev Is Nothing Then
                                                                FormPrev = CType(System.Activator.CreateInstance(TypePrev), System.Windows.Forms.Form)
                                                                Me.BringToFront()
                                                                FormPrev.StartPosition = FormStartPosition.CenterScreen
                                                                Me.BringToFront()
                                                                'Load the Result to Wizard Processing
                                                                'Load form to list
                                                                CallByName(FormPrev, "gf_LoadWizardResult", CallType.Method, dgResult, cboAgrEntity, cboGroup, dtpTemp, strAggregateCode, False, False, False, False, strRemarks, strPeriodEntry, False, strEntryDesc)
                                                                Me.BringToFront()
                                                                'Start Updating
                                                                strError = CStr(CallByName(FormPrev, "gf_LoadWizardResultBatch", CallType.Method))
                                                                FormPrev.Dispose()

                                                                ' An empty string means the batch posted without
                                                                ' error; any other text stays as the row's status.
                                                                Me.BringToFront()
                                                                If strError <> "" Then
                                                                    Call Me.StatusProgress(strRow, strError)
                                                                Else
                                                                    ' Passing True marks the row Completed, sets
                                                                    ' Progress to 100 and colours the Status cell green.
                                                                    Call Me.StatusProgress(strRow, "", True)
                                                                End If
                                                            End If 'End of Wizard
                                                        End If
                                                    End If
                                                End If
                                            Else

                                            End If

                                        Else

                                        End If

                                        ' Runs after every processed row, so the grid repaints and
                                        ' the form takes focus again before the next row starts.
                                        Me.Activate()
                                        System.Windows.Forms.Application.DoEvents()
                                        Me.BringToFront()
                                        Me.Activate()
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            ' The form stays disabled for one second after the last row; Finally then repeats the
            ' re-enable and also stops the splash loading circle.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            ' ResetAbort stops the abort from being raised again at the end of the Catch block, so
            ' the handler finishes normally.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' sRow is a comma-separated list of row indexes, and each row is updated the same way. With an
    ''' empty message and blnComplete set, the row shows Completed, Progress 100 and a green cell.
    ''' With an empty message alone, it shows "Processing..." and Progress rises by 25, so row "2"
    ''' after three such calls reads 75. With a message, the row shows it on yellow and Progress is
    ''' left unchanged.
    ''' </summary>
    Private Sub StatusProgress(ByRef sRow As String, ByRef sStatusMsg As String, Optional ByRef blnComplete As Boolean = False)
        Dim strArr() As String = sRow.Split(",")

        'Foreground 
        Me.BringToFront()

        For intInc As Integer = 0 To strArr.Length - 1
            If sStatusMsg = "" Then
                If blnComplete = True Then
                    Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Progress").Value = 100
                    Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Status").Value = "Completed"
                    Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Status").Style.BackColor = System.Drawing.Color.LimeGreen
                Else
                    Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Status").Value = "Processing..."
                    Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Progress").Value = Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Progress").Value + 25
                End If
            Else
                Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Status").Value = sStatusMsg
                Me.dgvDetails.Rows(CInt(strArr(intInc))).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
            End If
        Next

        System.Windows.Forms.Application.DoEvents()

        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' The totals are added onto whatever the caller passes in, so the variables must start at
    ''' zero. Null cells count as 0 through IsDBNumberNull, and an empty grid sets both totals to 0.
    ''' </summary>
    Private Sub TotalBalance(ByRef TotalDebit As Double, ByRef TotalCredit As Double)
        With Me.dgResult
            If .Rows.Count > 0 Then
                For intRow As Integer = 0 To .Rows.Count - 1
                    TotalDebit = TotalDebit + clsExtended.IsDBNumberNull(.Rows(intRow).Cells("Debit").Value)
                    TotalCredit = TotalCredit + clsExtended.IsDBNumberNull(.Rows(intRow).Cells("Credit").Value)
                Next
            Else
                TotalDebit = 0
                TotalCredit = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ticks or unticks Select on visible rows only, so rows hidden by the filter keep their
    ''' selection; any error is swallowed.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Me.objError.Clear()
            With Me.dgvDetails
                For intRow As Integer = 0 To .Rows.Count - 1
                    If .Rows(intRow).Visible = True Then
                        .Rows(intRow).Cells("Select").Value = chkShowAll.Checked
                    End If
                Next
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When ticked, the filter text is cleared under the guard so cboFilterGroup_TextChanged does
    ''' not refilter, and every row is shown again. When unticked, unselected rows are hidden only
    ''' if at least one row is selected; otherwise the grid is left as it is.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If blnLoadForm = True Then
                Exit Sub
            End If

            If Me.dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            Dim blnFound As Boolean
            If Me.ChkAll.Checked = True Then
                blnLoadForm = True
                Me.cboFilterGroup.Text = ""
                For intRow As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(intRow).Visible = True
                Next
                blnLoadForm = False
            Else
                With Me.dgvDetails
                    ' The current cell is cleared first because a DataGridView cannot hide the row
                    ' that holds its current cell.
                    .CurrentCell = Nothing

                    For intFoundRow As Integer = 0 To .RowCount - 1
                        If .Rows(intFoundRow).Cells("Select").Value = True Then
                            blnFound = True
                            Exit For
                        End If
                    Next

                    If blnFound = True Then
                        For intRow As Integer = 0 To Me.dgvDetails.RowCount - 1
                            If Me.dgvDetails.Rows(intRow).Cells("Select").Value = False Then
                                Me.dgvDetails.Rows(intRow).Visible = False
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the Select error text on every row before gf_Validate runs. It reads Rows(0)
    ''' directly, so it relies on the caller having checked that the grid has rows.
    ''' </summary>
    Private Sub clearErrorText()
        With dgvDetails
            ''Assigning the first Row to avoid the Cell.ErrorText was null
            .Rows(0).Cells("Select").ErrorText = ""

            For intRow As Integer = 0 To .RowCount - 1
                .Rows(intRow).Cells("Select").ErrorText = ""
                .Rows(intRow).Cells("Select").ErrorText = ""
            Next
        End With
    End Sub
#End Region

End Class
