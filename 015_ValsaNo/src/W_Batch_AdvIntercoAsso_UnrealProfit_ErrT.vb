' A batch-setup and processing form: the user names a batch, picks a period and ticks rows in
' dgvDetails, where each row is a report code with either AllEntity or a pair of entity cells
' whose Tag holds "code|flag". The batch can be saved, deleted, copied or processed. Processing
' runs gs_ProcessData and then gs_ProcessReport for each ticked row and writes the outcome into
' that row's Status and Progress cells. All handlers share mblnDirty, which tracks unsaved
' changes, and sBatchName, the last accepted batch name. blnLoadForm is raised around programmatic
' loads so CellValueChanged ignores them, and bCellIsChange passes an edit from CellValueChanged
' to CellEndEdit.
Imports FMergeBusiness

Public Class W_Batch_AdvIntercoAsso_UnrealProfit_ErrT
    ''' <summary>
    ''' Used for form setup, lookups, retrieving, saving, deleting and the per-row processing calls;
    ''' the object on the next line is used only for security, validation and copy checks.
    ''' </summary>
    Private pclsBatchAdvIntercoAssoUnrealProfErrT As New clsBatchAdvIntercoAssoUnrealProfErrT
    Private pclsBatchAdvIntercoUnrealProfErrorTrack As New clsBatchAdvIntercoUnrealProfErrorTrack
    ''' <summary>
    ''' One dialog instance is reused across Browse clicks; btnBrowse_Click resets its root and
    ''' preselects the folder from the import location each time.
    ''' </summary>
    Private form As New FolderBrowserDialog
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set to Yes by grid, checkbox and import-location changes, and back to No only after a load,
    ''' save or clear. It is handed to gf_CloseForm and gf_NavigateRecord so they can decide whether
    ''' to offer a save.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set by the Copy button and reset by clearForm. While it is set, cboBatch_Validated loads no
    ''' batch over the grid, and it rejects a name for which gf_RetrieveRecord succeeds.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' The batch name that cboBatch_Validated last accepted; retyping the same name skips
    ''' validation, and "" marks a new, unsaved form.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' While True, CellValueChanged records nothing, so grid fills done by gf_IntializeForm or
    ''' gf_RetrieveRecord neither mark the form dirty nor arm bCellIsChange.
    ''' </summary>
    Private blnLoadForm As Boolean
    ''' <summary>
    ''' Armed in CellValueChanged and consumed in CellEndEdit, so the entity-cell reset runs only
    ''' after a real user change.
    ''' </summary>
    Private bCellIsChange As Boolean = False


#Region "Button & Text Box Events"

    ''' <summary>
    ''' Puts one empty row back if the grid was emptied, so it never closes with zero rows.
    ''' </summary>
    Private Sub W_Batch_AdvIntercoAsso_UnrealProfit_ErrT_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With dgvDetails
            If .Rows.Count = 0 Then .Rows.Add()
        End With
    End Sub

    ''' <summary>
    ''' The load flag wraps the whole setup so grid events raised by gf_IntializeForm are ignored.
    ''' Ticking ChkAll runs chkAll_CheckedChanged, which makes every row visible; it does not touch
    ''' mblnDirty, which is then set to No anyway.
    ''' </summary>
    Private Sub W_Batch_AdvIntercoAsso_UnrealProfit_ErrT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        blnLoadForm = True
        Me.tabInfomation.TabPages.Remove(tabpSummary)
        pclsBatchAdvIntercoAssoUnrealProfErrT.gf_IntializeForm(cboPeriod, cboBatch, dgvDetails, lblPeriod)
        dgvDetails.Visible = True

        ChkAll.Checked = True
        blnCopy = False

        mblnDirty = clsData.Modified.No
        blnLoadForm = False
    End Sub

    ''' <summary>
    ''' Runs after Load has finished filling the form; if the user's group may not view
    ''' "AdvInterCoRpt", the form closes straight away.
    ''' </summary>
    Private Sub W_Batch_AdvIntercoAsso_UnrealProfit_ErrT_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        cboBatch.Focus()

        Dim blnAllow As Boolean = clsData.gf_ValidateAllowViewForm("AdvInterCoRpt", clsData.UserGroupId)

        If blnAllow = False Then Me.Close()
    End Sub

#End Region

#Region "DataGridView Events"
    ''' <summary>
    ''' Hands the first selected cell's column and row to gf_DatagridLookupColumn before editing
    ''' starts. With no selected cell the edit is cancelled. An exception is shown in a message box
    ''' and the edit is not cancelled.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsBatchAdvIntercoAssoUnrealProfErrT.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the first selected cell's error text. After a user change to AllEntity, both entity
    ''' cells are emptied (Value and Tag). Ticking AllEntity makes them read-only and beige;
    ''' unticking makes them editable and white. For example, a row whose EntityI Tag is "E01|No"
    ''' loses that Tag when AllEntity is ticked, so Process then sends "0" for both entities.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("AllEntity").Index Then
                    If bCellIsChange = True Then
                        If .Rows(e.RowIndex).Cells("AllEntity").Value = True Then
                            .Rows(e.RowIndex).Cells("EntityI").Value = ""
                            .Rows(e.RowIndex).Cells("EntityI").Tag = ""
                            .Rows(e.RowIndex).Cells("EntityI").ReadOnly = True
                            .Rows(e.RowIndex).Cells("EntityI").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("EntityII").Value = ""
                            .Rows(e.RowIndex).Cells("EntityII").Tag = ""
                            .Rows(e.RowIndex).Cells("EntityII").ReadOnly = True
                            .Rows(e.RowIndex).Cells("EntityII").Style.BackColor = Color.Beige
                        Else
                            .Rows(e.RowIndex).Cells("EntityI").Value = ""
                            .Rows(e.RowIndex).Cells("EntityI").Tag = ""
                            .Rows(e.RowIndex).Cells("EntityI").ReadOnly = False
                            .Rows(e.RowIndex).Cells("EntityI").Style.BackColor = Color.White
                            .Rows(e.RowIndex).Cells("EntityII").Value = ""
                            .Rows(e.RowIndex).Cells("EntityII").Tag = ""
                            .Rows(e.RowIndex).Cells("EntityII").ReadOnly = False
                            .Rows(e.RowIndex).Cells("EntityII").Style.BackColor = Color.White
                        End If
                        bCellIsChange = False
                    End If
                End If

                ' An edit to an entity cell only consumes the flag, so a later end-edit on
                ' AllEntity does not act on that stale change.
                If e.ColumnIndex = .Columns("EntityI").Index Or e.ColumnIndex = .Columns("EntityII").Index Then
                    If bCellIsChange = True Then bCellIsChange = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Repeats the end-edit handling when focus leaves a cell, so the AllEntity reset also runs
    ''' even if no edit session ended.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        Call dgvDetails_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Writing "" into the entity cells in CellEndEdit raises this event again. Because only
    ''' non-empty entity values arm bCellIsChange, that clearing does not re-arm the flag. Any
    ''' AllEntity change always counts.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            If blnLoadForm = False Then

                If e.ColumnIndex = .Columns("AllEntity").Index Then
                    mblnDirty = clsData.Modified.Yes
                    bCellIsChange = True
                End If
                If e.ColumnIndex = .Columns("EntityI").Index Or e.ColumnIndex = .Columns("EntityII").Index Then
                    If clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> "" Then
                        mblnDirty = clsData.Modified.Yes
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "Tool Bar"
    ''' <summary>
    ''' A Yes answer from gf_CloseForm goes through the Save &amp; Close path, which validates and
    ''' saves before it closes.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim dig As System.Windows.Forms.DialogResult

        dig = clsData.gf_CloseForm(Me, mblnDirty)
        If dig = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Needs a batch name, and gf_RetrieveDeleteRecord must return a non-zero number, which is then
    ''' passed to gf_DeleteTrans for confirmation. After the security check and a Yes, every row's
    ''' Select cell is unticked and the batch is saved through gf_SaveRecord. On success the form is
    ''' reinitialised and cleared.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intDeleteRecord As Integer

        If cboBatch.Text = "" Then Exit Sub

        intDeleteRecord = pclsBatchAdvIntercoAssoUnrealProfErrT.gf_RetrieveDeleteRecord(cboBatch.Text)
        If intDeleteRecord = 0 Then
            Exit Sub
        End If

        ' BackgroundProcessBar runs on a separate background thread, so it cannot keep the process
        ' alive; the Finally block turns SplashFrom.LoadingCircle1 off again.
        Dim thProcessBar As Threading.Thread = Nothing
        thProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thProcessBar.Priority = Threading.ThreadPriority.Highest
        thProcessBar.IsBackground = True
        thProcessBar.Start()
        Try

            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(intDeleteRecord) = Windows.Forms.DialogResult.Yes Then
                    For i As Integer = 0 To dgvDetails.Rows.Count - 1
                        dgvDetails.Rows(i).Cells("Select").Value = False
                    Next

                    If pclsBatchAdvIntercoAssoUnrealProfErrT.gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) Then
                        blnLoadForm = True
                        pclsBatchAdvIntercoAssoUnrealProfErrT.gf_IntializeForm(cboPeriod, cboBatch, dgvDetails, lblPeriod)

                        ' clearForm changes checkboxes and the import location, and those handlers
                        ' mark the form dirty, so mblnDirty must be reset after it rather than
                        ' before.
                        clearForm()

                        mblnDirty = clsData.Modified.No
                        blnLoadForm = False
                    End If
                End If
            End If
        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False

        End Try

    End Sub

    ''' <summary>
    ''' The form is disabled for the whole run and re-enabled in every exit path, including the
    ''' early return after a failed audit insert, because that return still passes through Finally.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If Not pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateBatchProcessUserSecurities Then Exit Sub

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim thProcessBar As Threading.Thread = Nothing
        Dim bDebug, bCredit As Boolean
        Dim iCountRow As Integer
        Dim sEntityI, sEntityII As String
        Dim blnAllEntity, blnErrFound, blnNoRowFound, blnProcess, blnBreakECA, blnBreakECB, blnError, blnInvalidExp, blnBreakCIT As Boolean


        thProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thProcessBar.Priority = Threading.ThreadPriority.Highest
        thProcessBar.IsBackground = True
        thProcessBar.Start()

        Try
            Dim sEntityCodeI = "0"
            Dim sEntityCodeII = "0"
            Dim dsReport As DataSet
            Dim sEntityIFixedValue() As String
            Dim sEntityIIFixedValue() As String


            ' Every row's status is cleared before validation, so stale results from an earlier
            ' run never remain. The handler is called directly because setting Checked to a value
            ' it already has raises no event. This hides unticked rows whenever at least one row
            ' is ticked.
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Status").Value = ""
                dgvDetails.Rows(i).Cells("Progress").Value = 0
                dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.White
            Next
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Saves the user's scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, False) Then

                With dgvDetails
                    For iCount As Integer = 0 To .Rows.Count - 1
                        If .Rows(iCount).Cells("Select").Value = True Then
                            Me.BringToFront()
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iCount)

                            Dim sRptCode = .Rows(iCount).Cells("Fin_AdvIntercoAsso_Code").Value
                            Dim sRptDesc = .Rows(iCount).Cells("Fin_Interco_Description").Value
                            blnAllEntity = .Rows(iCount).Cells("AllEntity").Value
                            ' An entity Tag is split on "|" into code and flag: "E01|No" gives
                            ' code "E01" with break False, and "E01|Yes" gives "E01" with break
                            ' True. With AllEntity, or an empty EntityII Tag, the code is "0" and
                            ' the break is False.
                            If blnAllEntity Then
                                sEntityCodeI = "0"
                                sEntityCodeII = "0"
                                blnBreakECA = False
                                blnBreakECB = False
                            Else
                                sEntityIFixedValue = Split(Trim(clsExtended.IsDBStrNull(.Rows(iCount).Cells("EntityI").Tag)), "|")
                                If sEntityIFixedValue.Length > 0 Then
                                    sEntityCodeI = sEntityIFixedValue(0)
                                    If sEntityIFixedValue(1) = "No" Then
                                        blnBreakECA = False
                                    Else
                                        blnBreakECA = True
                                    End If
                                End If

                                If clsExtended.IsDBStrNull(.Rows(iCount).Cells("EntityII").Tag) = "" Then
                                    sEntityCodeII = "0"
                                    blnBreakECB = False
                                Else
                                    sEntityIIFixedValue = Split(Trim(.Rows(iCount).Cells("EntityII").Tag), "|")
                                    If sEntityIIFixedValue.Length > 0 Then
                                        sEntityCodeII = sEntityIIFixedValue(0)
                                        If sEntityIIFixedValue(1) = "No" Then
                                            blnBreakECB = False
                                        Else
                                            blnBreakECB = True
                                        End If
                                    End If
                                End If

                            End If


                            ' The flags are reset for every row so values left from the previous
                            ' row cannot leak into the checks that follow gs_ProcessData.
                            dsReport = New DataSet
                            blnNoRowFound = True
                            blnErrFound = False
                            iCountRow = 0
                            bDebug = False
                            bCredit = False
                            blnProcess = False
                            blnError = False
                            blnInvalidExp = False
                            blnBreakCIT = False

                            Me.BringToFront()
                            .Rows(iCount).Cells("Status").Value = "Processing..."
                            ' Progress steps 0 → 25 before processing and → 70 after it. Success
                            ' sets 100, and every error path resets it to 0.
                            .Rows(iCount).Cells("Progress").Value = .Rows(iCount).Cells("Progress").Value + 25
                            Application.DoEvents()
                            Me.BringToFront()


                            Call pclsBatchAdvIntercoAssoUnrealProfErrT.gs_ProcessData(sRptCode, blnAllEntity, sEntityCodeI, sEntityCodeII, cboPeriod, dsReport, blnNoRowFound, blnErrFound, bDebug, bCredit, blnProcess, blnInvalidExp, blnNoRowFound, blnBreakCIT, blnBreakECA, blnBreakECB)
                            Me.BringToFront()
                            .Rows(iCount).Cells("Progress").Value = .Rows(iCount).Cells("Progress").Value + 45
                            Application.DoEvents()
                            Me.BringToFront()
                            ' Outcome by flags: blnNoRowFound False after processing gives a
                            ' generic error. If blnInvalidExp is True, a status still reading
                            ' "Processing..." becomes green "No error found". Otherwise
                            ' gs_ProcessReport runs, and its result together with blnProcess and
                            ' blnErrFound selects the yellow message.
                            If blnNoRowFound = True Then
                                If blnInvalidExp = False Then
                                    Dim strMessage As String = ""


                                    If pclsBatchAdvIntercoAssoUnrealProfErrT.gs_ProcessReport(dsReport, sRptDesc, clsExtended.IsDBStrNull(Me.txtImportLocation.Text), cboPeriod, blnNoRowFound, blnErrFound, blnBreakCIT, blnNoRowFound, strMessage) Then

                                        Dim sFYear As String = ""
                                        Dim sPeriod As String = ""
                                        ' The selected period's Fin_Period_Code is split into a
                                        ' financial year and a period for the audit record.
                                        Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFYear, sPeriod)

                                        Dim sAllEntity As String = ""
                                        Dim sNote As String = ""

                                        If blnAllEntity Then
                                            sAllEntity = "Yes"
                                        Else
                                            sAllEntity = "No"
                                            ' Builds the audit note with quoted entity names, for
                                            ' example Between "Alpha" and "Beta".
                                            sNote = "Between " & Chr(34) & .Rows(iCount).Cells("EntityI").Value & Chr(34) & " and " & Chr(34) & .Rows(iCount).Cells("EntityII").Value & Chr(34)
                                        End If

                                        ' A failed audit insert returns from the whole procedure,
                                        ' so the remaining ticked rows are not processed in this
                                        ' run.
                                        If clsExtended.gf_AuditTrialInsert(Me.Name, sRptDesc, sAllEntity, sNote, "", "", "", "", "", "", "", sFYear, sPeriod, "", "Process Report", False, "") = False Then
                                            blnNoRowFound = False
                                            Exit Sub
                                        End If

                                        ' Message priority: blnProcess gives "No journal entry",
                                        ' then blnErrFound gives the multiple-entries text, and
                                        ' otherwise the generic exported-file text.
                                        If blnNoRowFound Then
                                            If blnProcess = True Then
                                                strMessage = "No journal entry"
                                            ElseIf blnErrFound = True Then
                                                strMessage = "Multiple journal entries found, please refer to exported excel file"
                                            Else
                                                strMessage = "Error found, please refer to exported excel file"
                                            End If

                                            Me.BringToFront()
                                            Application.DoEvents()
                                            Me.BringToFront()
                                            .Rows(iCount).Cells("Progress").Value = 0
                                            .Rows(iCount).Cells("Status").Value = strMessage
                                            .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Me.BringToFront()
                                        Else
                                            .Rows(iCount).Cells("Progress").Value = 0
                                            .Rows(iCount).Cells("Status").Value = "Error occur while process data"
                                            .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Me.BringToFront()
                                        End If
                                    Else
                                        ' Keeps any message gs_ProcessReport returned and falls
                                        ' back to the generic text only when it returned none.
                                        If strMessage = "" Then strMessage = "Error occur while process data"
                                        .Rows(iCount).Cells("Progress").Value = 0
                                        .Rows(iCount).Cells("Status").Value = strMessage
                                        .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                        Me.BringToFront()
                                    End If
                                Else
                                    Me.Activate()
                                    ' Only a row whose status was left at "Processing..." counts
                                    ' as clean; any other status written during processing keeps
                                    ' its text and is marked yellow.
                                    If .Rows(iCount).Cells("Status").Value = "Processing..." Then
                                        .Rows(iCount).Cells("Status").Value = "No error found"
                                        .Rows(iCount).Cells("Status").Style.BackColor = Color.LimeGreen
                                        .Rows(iCount).Cells("Progress").Value = 100
                                    Else
                                        .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    End If
                                    Me.BringToFront()
                                    Application.DoEvents()
                                    Me.BringToFront()
                                    Me.Activate()
                                End If
                            Else
                                .Rows(iCount).Cells("Progress").Value = 0
                                .Rows(iCount).Cells("Status").Value = "Error occur while process data"
                                .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                Application.DoEvents()
                                Me.BringToFront()
                            End If
                        End If
                    Next
                    .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                End With


            End If

            ' A one-second pause before the form is re-enabled.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch exN As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' The form closes only if the security check, validation and save all succeed; any failure
    ''' leaves it open with its data.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            '執行
            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateUserSecurities(True) = True Then
                If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, True) Then
                    If pclsBatchAdvIntercoAssoUnrealProfErrT.gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) Then

                        Me.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as Save &amp; Close. After saving, the form is reinitialised under the load flag
    ''' and cleared, and mblnDirty is reset last because clearForm marks the form dirty.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            '保留
            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateUserSecurities(True) = True Then
                If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, True) Then
                    If pclsBatchAdvIntercoAssoUnrealProfErrT.gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) Then

                        blnLoadForm = True
                        pclsBatchAdvIntercoAssoUnrealProfErrT.gf_IntializeForm(cboPeriod, cboBatch, dgvDetails, lblPeriod)

                        clearForm()
                        mblnDirty = clsData.Modified.No
                        blnLoadForm = False
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' After gf_ValidateCopy and a Yes answer, the grid keeps its rows while the batch name and
    ''' sBatchName are blanked. The next name typed is therefore handled as a new batch in copy
    ''' mode. Exceptions are swallowed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        '複製
        Dim dig As System.Windows.Forms.DialogResult

        Try
            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateBatchProcessUserSecurities() Then
                If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateCopy(dgvDetails) Then

                    dig = GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If dig = Windows.Forms.DialogResult.Yes Then
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = clsData.Modified.No
                        sBatchName = ""
                    End If

                End If
            End If
        Catch ex As Exception
        Finally

        End Try

    End Sub
#End Region

#Region "lookup Events"
    ''' <summary>
    ''' Sets up the period lookup's columns for the pgTransactionYearType value: "Year" shows
    ''' FiscalYear, "Quarter" renames Fin_Quater_Code, and any other value shows FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsBatchAdvIntercoAssoUnrealProfErrT.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsBatchAdvIntercoAssoUnrealProfErrT.pgTransactionYearType = "Quarter" Then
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

    ''' <summary>
    ''' Decides whether a newly typed batch name loads that batch, first offers to save the current
    ''' one, or only marks the form dirty. An empty name or a name equal to sBatchName does nothing.
    ''' There is no Catch, so exceptions propagate after Finally runs.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnSaved, blnLoadTrans, blnCancel As Boolean
        Dim strBatchName As String
        Dim dig As System.Windows.Forms.DialogResult

        If cboBatch.Text = "" Then Exit Sub

        '檢查如果值謀沒有改變，則離開
        If cboBatch.Text = sBatchName Then
            Exit Sub

        End If

        Try
            strBatchName = ""
            With pclsBatchAdvIntercoAssoUnrealProfErrT
                '檢查現在Form dirty flag為 No或不是
                If mblnDirty = clsData.Modified.No Then
                    blnCancel = True
                Else
                    '檢查現在Form是新的一筆(No batch loaded)
                    If sBatchName = "" Then
                        'Load the batch
                        blnLoadForm = True
                        ' On a dirty new form, the name is probed with gf_RetrieveRecord. Success
                        ' asks the user to save first, unless in copy mode, which loads directly.
                        ' Failure leaves both flags False, so the name is treated as a new batch
                        ' and the form marked dirty.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnLoadTrans, chkShowAll, True) Then
                            If blnCopy = False Then
                                blnSaved = True
                            Else
                                blnCancel = True
                            End If
                        Else
                            blnSaved = False
                        End If
                        blnLoadForm = False
                    Else
                        If blnCopy = False Then
                            blnSaved = True
                            blnCancel = False
                        Else
                            blnSaved = False
                            blnCancel = True
                        End If
                    End If


                    '如果Form已經存在一個,詢問是否save changes
                    If blnSaved Then

                        ' The combo briefly shows the old name so that validation and saving act
                        ' on the batch already on screen.
                        strBatchName = cboBatch.Text
                        cboBatch.Text = sBatchName

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)


                        ' Yes saves the old batch and loads the new one only if security,
                        ' validation and the save all pass; otherwise the old name stays. No
                        ' discards the changes and loads the new name, and Cancel keeps the old
                        ' one. For example, with sBatchName "B1", typing "B2" and answering No
                        ' loads "B2".
                        If lngMessage = MsgBoxResult.Yes Then

                            'Save the current form record
                            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateUserSecurities(True) = True Then
                                If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, True) Then
                                    If .gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) Then
                                        cboBatch.Text = strBatchName
                                        blnCancel = True
                                        'Load the new batch to the existing screen
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnCancel = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = strBatchName
                            blnCancel = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnCancel = False
                        End If 'End If for lngMessage
                    End If 'End if for blnSaved
                End If
                'End if for mblnDirty = clsData.Modified.No
                If blnCancel Then
                    'Load the batch

                    blnLoadForm = True
                    ' In copy mode a successful retrieval shows the ExistBatchName message and
                    ' blanks the name. Otherwise the grid is hidden and its layout suspended, and
                    ' the data is retrieved a second time with False. blnLoadTrans from that call
                    ' decides whether the loaded batch starts clean or dirty.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnLoadTrans, chkShowAll, True) Then
                        If blnCopy = False Then

                            Me.dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            '再load 以取得檢查 Revised Columns
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnLoadTrans, chkShowAll, False)
                            If blnLoadTrans Then

                                mblnDirty = clsData.Modified.No

                            Else
                                mblnDirty = clsData.Modified.Yes

                            End If
                            dgvDetails.ResumeLayout()
                            Me.dgvDetails.Visible = True


                        Else
                            dig = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            'Clear the Batch Name 
                            cboBatch.Text = ""
                        End If
                    Else
                        ' When retrieval fails, a name that differs from the previous one leaves
                        ' unsaved changes.
                        If cboBatch.Text.Trim <> sBatchName Then mblnDirty = clsData.Modified.Yes

                    End If

                    blnLoadForm = False
                Else
                    If cboBatch.Text.Trim <> "" Then mblnDirty = clsData.Modified.Yes

                End If

            End With
            ' Whatever name remains in the combo (new, old or blank) becomes the baseline for the
            ' next Validated event.
            sBatchName = cboBatch.Text
        Finally

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try

    End Sub

    ''' <summary>
    ''' Clears the validation marks whenever the batch name changes.
    ''' </summary>
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub


#End Region

#Region "Check Box "

    ''' <summary>
    ''' The import location is saved as the chosen folder plus "\Export". Removing its last 7
    ''' characters, the length of "\Export", recovers that folder so the dialog reopens there; for
    ''' example "C:\Out\Export" gives "C:\Out".
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        form.RootFolder = Environment.SpecialFolder.Desktop
        Dim strFolderName As String
        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            strFolderName = txtImportLocation.Text
            strFolderName = strFolderName.Substring(0, txtImportLocation.Text.Length - 7)
            If IO.Directory.Exists(strFolderName) Then
                form.SelectedPath = strFolderName
            End If
        End If
        If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
            txtImportLocation.Text = form.SelectedPath & "\Export"
        End If

    End Sub

    ''' <summary>
    ''' Ticks or unticks every row's Select cell and sets ChkAll to match, which runs
    ''' chkAll_CheckedChanged. When unticking, no row stays ticked, so that handler hides nothing
    ''' and every row remains visible. The form is always marked dirty.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        Try
            For iRow As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(iRow).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True

            Else
                ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.Yes


        Catch ex As Exception


        End Try
    End Sub
    ''' <summary>
    ''' Checked shows every row. Unchecked first clears the current cell, because the grid does not
    ''' allow the row holding it to be hidden. It then hides unticked rows only if at least one row
    ''' is ticked, so a selection with nothing ticked never produces an empty grid. Exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnRowSelects As Boolean
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                For iRow As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(iRow).Visible = True
                Next
            Else
                dgvDetails.CurrentCell = Nothing
                For iRow As Integer = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(iRow).Cells("Select").Value = True Then
                        blnRowSelects = True
                        Exit For
                    End If
                Next

                If blnRowSelects Then
                    For iRow As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(iRow).Cells("Select").Value = False Then
                            dgvDetails.Rows(iRow).Visible = False
                        End If
                    Next
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Functions & Subs"
    ''' <summary>
    ''' Unticking chkShowAll, when it was ticked, unticks every Select cell through its handler.
    ''' Blanking the import location marks the form dirty, so callers reset mblnDirty afterwards.
    ''' </summary>
    Private Sub clearForm()

        'To clear the form for next entry
        cboBatch.Text = ""
        cboBatch.Focus()
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        Me.txtImportLocation.Text = ""
    End Sub
#End Region

    ''' <summary>
    ''' Runs for programmatic changes too, such as a Browse result or clearForm, so any change to
    ''' the import location marks the form dirty.
    ''' </summary>
    Private Sub obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged

        objError.Clear()
        mblnDirty = clsData.Modified.Yes
    End Sub
End Class
