' Windows form that manages a named batch of entity rows for the advanced intercompany report: it
' loads the batch into dgvDetails, lets the user tick rows, saves or deletes the batch, and
' generates reports for the ticked rows. Validation goes through pclsBatchRptIntercoDetails, while
' loading, saving, security checks and data and report generation go through
' pclsBatchRptAdvIntercoDetails. The fields mblnDirty, sBatchName and blnCopy are shared state.
' Text and check handlers mark the form changed, and cboBatch_Validated compares the typed batch
' name with sBatchName to decide whether to prompt, save or load. The copy button sets blnCopy,
' and an existing batch name is then rejected. Processing runs on the UI thread and reports each
' row's result in its Status and Progress cells, while a separate background thread runs
' BackgroundProcessBar.
Imports System.Windows.Forms
Imports System.Data
Imports RalviRel
Imports FMergeBusiness
Imports MelbeTor
Imports FMergeControl
Imports DrateTix
Imports System.Threading
Imports System.Text
Imports Microsoft.Office.Interop


Public Class W_Batch_RptAdvInterco_Details

#Region " Objects "
    ''' <summary>
    ''' Business object used for loading, saving, security checks and the per-entity data and report
    ''' processing.
    ''' </summary>
    Dim pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails
    ''' <summary>
    ''' Used here only for gf_Validate and gf_ValidateCopy, with a mode string of "Process" or
    ''' "Save".
    ''' </summary>
    Dim pclsBatchRptIntercoDetails As New clsBatchRptIntercoDetails()
    ''' <summary>
    ''' Reads the elimination setup for the chosen type so its Tracehold value can fill
    ''' numTracehold.
    ''' </summary>
    Dim pclsMAdvIntercoEliminationSetup As New clsMAdvIntercoEliminationSetup()


#End Region

#Region " Public Variables "

#End Region

#Region " Private Constants "

#End Region

#Region " Private Variables "
    Dim form As New FolderBrowserDialog
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Takes the value NoData or Change. Every edit handler sets it to Change, and the save and
    ''' clear paths reset it to NoData. Close and batch navigation read it to decide whether to ask
    ''' about unsaved work.
    ''' </summary>
    Dim mblnDirty As clsData.Modified '0 nodata 1 change
    ''' <summary>
    ''' Set by the copy button and cleared by clearForm. While it is True, typing a batch name that
    ''' already exists is rejected with the ExistBatchName message.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Holds the batch name as of the last pass through cboBatch_Validated. The navigation prompt
    ''' compares the new text against it, and the Cancel answer restores it.
    ''' </summary>
    Dim sBatchName As String = ""
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Advanced intercompany code from the selected cboType row, used as the key for the
    ''' elimination setup lookup.
    ''' </summary>
    Dim sFinAdvIntercoCode As String

#End Region

#Region " Form Methods "

    ''' <summary>
    ''' Removes the summary tab, fills the lookups and prepares the grid. The dirty flag is reset to
    ''' NoData last because filling the controls can fire their TextChanged handlers, which set it
    ''' to Change.
    ''' </summary>
    Private Sub W_Batch_RptAdvInterco_Details_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        tabInfomation.TabPages.Remove(tabpSummary)

        With pclsBatchRptAdvIntercoDetails
            .gf_IntializeForm(Me.cboEntity, Me.cboPeriod, Me.cboBatch, Me.cboType, Me.lblPeriod)
        End With
        dgvDetails.Visible = True
        'entity grid
        With pclsBatchRptAdvIntercoDetails
            .gf_dgvInitialize(Me.dgvDetails)
        End With

        ChkAll.Checked = True
        blnCopy = False

        'set value
        mblnDirty = clsData.Modified.NoData
    End Sub

    ''' <summary>
    ''' The form closes itself if the user group may not view "AdvInterCoRpt".
    ''' </summary>
    Private Sub W_Batch_RptAdvInterco_Details_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.cboBatch.Focus()

        'validate for show form process and toolbar can or cannot press
        If clsData.gf_ValidateAllowViewForm("AdvInterCoRpt", clsData.UserGroupId, False) Then

        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' gf_CloseForm gets the dirty state. A Yes answer runs the save-and-close path, which closes
    ''' the form only if validation and the save succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens without a batch name. gf_RetrieveDeleteRecord returns a code, and a code of
    ''' 0 ends the delete. Any other code is passed to gf_DeleteTrans for the Yes/No confirmation.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        If Me.cboBatch.Text = "" Then
            Exit Sub
        End If

        Dim lngMsgBox As Integer = pclsBatchRptAdvIntercoDetails.gf_RetrieveDeleteRecord(Me.cboBatch.Text)
        If lngMsgBox = 0 Then
            Exit Sub
        End If

        ' The background thread is marked IsBackground so it cannot keep the process alive. The
        ' Finally block turns off SplashFrom.LoadingCircle1 and restores the cursor whatever the
        ' outcome.
        Dim BPT As New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        BPT.Priority = ThreadPriority.Highest
        BPT.IsBackground = True
        BPT.Start()

        Try

            'validate user rights
            With pclsBatchRptAdvIntercoDetails
                If .gf_ValidateUserSecurities(False) = True Then
                    If clsData.gf_DeleteTrans(lngMsgBox) = Windows.Forms.DialogResult.Yes Then
                        'uncheck all check box
                        For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(i).Cells("Select").Value = False
                        Next i

                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.cboType, Me.numTracehold, Me.Name) Then
                            clearForm()  'clear screen
                            .gf_dgvInitialize(Me.dgvDetails)

                            mblnDirty = clsData.Modified.NoData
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


    End Sub

    ''' <summary>
    ''' Runs the data step and then the report step for each ticked row. Progress is 25 after the
    ''' row starts, 70 after gf_ProcessData, and 100 only when the report and the audit entry both
    ''' succeed. Any failure sets Progress to 0 and shows the returned message, or a default one, on
    ''' a yellow background.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click


        'validate for show form process and toolbar can or cannot press
        If clsData.gf_ValidateViewOnlyForm("AdvInterCoRpt", clsData.UserGroupId) = False Then
            Exit Sub
        End If

        ' The form is disabled for the whole run so the user cannot change the grid or start
        ' another action. Both the normal path and the Finally block enable it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim BPT As New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        BPT.Priority = ThreadPriority.Highest
        BPT.IsBackground = True
        BPT.Start()

        Try
            'initialize first
            With dgvDetails
                ' Clears the results of any earlier run so that each row's status reflects only
                ' this run.
                For iSearch As Integer = 0 To .Rows.Count - 1
                    .Rows(iSearch).Cells("Status").Value = ""
                    .Rows(iSearch).Cells("Progress").Value = 0
                    .Rows(iSearch).Cells("Status").Style.BackColor = Color.White
                Next
            End With
            ' Unchecking ChkAll raises its CheckedChanged event only if it was checked. The
            ' handler is then called directly so that unticked rows are hidden even when the box
            ' was already unchecked.
            Me.ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            'quick set display scroll row index
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsBatchRptIntercoDetails
                ' Rows are processed only when validation in "Process" mode passes. Otherwise the
                ' grid keeps its reset state and the form is simply re-enabled.
                If .gf_Validate(Me.objError, Me.dgvDetails, _
                                Me.cboBatch, _
                                Me.txtImportLocation, _
                                Me.cboPeriod, _
                                Me.cboType, _
                                Nothing, Me.numTracehold, "Process") = True Then

                    Dim lngCntIndex As Integer
                    Dim strDynamicFilterValue As String
                    Dim dsTemp As DataSet
                    Dim blnRunProcess As Boolean
                    Dim strMSG As String

                    'loop only if user choose
                    With dgvDetails
                        For lngCntIndex = 0 To .Rows.Count - 1
                            ' Only rows whose Select cell is True are processed. The grid scrolls
                            ' to each one so the user can watch its status change.
                            If .Rows(lngCntIndex).Cells("Select").Value Then

                                Me.BringToFront()
                                'quick set display scroll row index
                                .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(lngCntIndex)

                                ' EntityCode and EnReference are joined with a pipe, for example
                                ' "E01|R1", and handed to cboEntity.ReturnID with "FinCode". This
                                ' happens before the processing calls, which take cboEntity as
                                ' their entity input.
                                strDynamicFilterValue = .Rows(lngCntIndex).Cells("EntityCode").Value & "|" & .Rows(lngCntIndex).Cells("EnReference").Value
                                cboEntity.ReturnID(strDynamicFilterValue, "FinCode")

                                dsTemp = New DataSet
                                blnRunProcess = True
                                strMSG = ""
                                Me.BringToFront()
                                .Rows(lngCntIndex).Cells("Status").Value = "Processing..."
                                ' Progress goes from 0, after the reset, to 25.
                                ' Application.DoEvents lets the grid repaint, because the work
                                ' runs on the UI thread.
                                .Rows(lngCntIndex).Cells("Progress").Value += 25
                                Application.DoEvents()
                                Me.BringToFront()

                                ' gf_ProcessData fills dsTemp and reports its outcome through
                                ' blnRunProcess and strMSG. These are reset just above so that a
                                ' failure on one row does not carry over to the next.
                                pclsBatchRptAdvIntercoDetails.gf_ProcessData(Me.cboEntity, Me.cboPeriod, Me.cboType, FMergeBusiness.clsExtended.IsDBNumberNull(Me.numTracehold.Text), dsTemp, blnRunProcess, strMSG)
                                Me.BringToFront()
                                ' 25 + 45 = 70 once the data step has returned.
                                .Rows(lngCntIndex).Cells("Progress").Value += 45
                                Application.DoEvents()
                                Me.BringToFront()

                                If blnRunProcess = True Then
                                    strMSG = ""

                                    'Process Report
                                    pclsBatchRptAdvIntercoDetails.gf_ProcessReport(dsTemp, Me.cboEntity, FMergeBusiness.clsExtended.IsDBStrNull(Me.txtImportLocation.Text), Me.cboType, Me.cboPeriod, blnRunProcess, strMSG)
                                    Me.BringToFront()
                                    Application.DoEvents()
                                    Me.BringToFront()

                                    ' The report step failed. The row shows its message, or the
                                    ' default text if the message is empty.
                                    If blnRunProcess = False Then
                                        .Rows(lngCntIndex).Cells("Progress").Value = 0
                                        If strMSG = "" Then
                                            strMSG = "Error occur while process data"
                                        End If
                                        .Rows(lngCntIndex).Cells("Status").Value = strMSG
                                        .Rows(lngCntIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                        Me.BringToFront()
                                    Else
                                        'insert audit trial
                                        Dim strYear As String = ""
                                        Dim strPeriod As String = ""
                                        ' The financial year and period are split out of the
                                        ' selected period's Fin_Period_Code so the audit entry is
                                        ' recorded against them.
                                        FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(Me.cboPeriod.Text("Fin_Period_Code"), strYear, strPeriod)
                                        ' If the audit insert fails, the sub returns at once, so
                                        ' any later ticked rows are not processed in this run. The
                                        ' Finally block still restores the cursor, the spinner and
                                        ' the form.
                                        If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", Me.cboEntity.Text, "", "", strYear, strPeriod, "", "Process Report", False, "") = False Then
                                            blnRunProcess = False
                                            Exit Sub
                                        End If

                                        Application.DoEvents()
                                        Me.BringToFront()

                                        If blnRunProcess = True Then
                                            Me.Activate()
                                            ' A row is marked Completed in green with Progress 100
                                            ' only if its status text is still "Processing...". If
                                            ' the text has changed, it is left as it is and only
                                            ' the background turns yellow.
                                            If .Rows(lngCntIndex).Cells("Status").Value = "Processing..." Then
                                                .Rows(lngCntIndex).Cells("Status").Value = "Completed"
                                                .Rows(lngCntIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                                                .Rows(lngCntIndex).Cells("Progress").Value = 100
                                            Else
                                                .Rows(lngCntIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            End If
                                            Me.BringToFront()
                                            Application.DoEvents()
                                            Me.BringToFront()
                                            Me.Activate()
                                        Else
                                            .Rows(lngCntIndex).Cells("Progress").Value = 0
                                            If strMSG = "" Then
                                                strMSG = "Error occur while process data"
                                            End If
                                            .Rows(lngCntIndex).Cells("Status").Value = strMSG
                                            .Rows(lngCntIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Me.BringToFront()
                                        End If

                                    End If


                                Else
                                    ' The data step failed, so the report step is skipped for this
                                    ' row and its failure is shown the same way.
                                    .Rows(lngCntIndex).Cells("Progress").Value = 0
                                    If strMSG = "" Then
                                        strMSG = "Error occur while process data"
                                    End If
                                    .Rows(lngCntIndex).Cells("Status").Value = strMSG
                                    .Rows(lngCntIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    Application.DoEvents()
                                    Me.BringToFront()

                                End If

                            End If
                        Next

                        'quick set display scroll row index
                        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

                    End With
                End If
            End With 'pbusinessbatch
            ' Runs after the row loop ends normally. The Finally block below repeats the re-enable
            ' and refresh steps.
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch TAEx As ThreadAbortException
            ' Thread.ResetAbort cancels the pending abort so this handler and the Finally block
            ' can run to the end and restore the form.
            Thread.ResetAbort()
            Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            'quick set display scroll row index
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Checks security first, then validates in "Save" mode. The form closes only when
    ''' gf_SaveRecord reports success, so a failed save leaves the user's entries on screen.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try

            With pclsBatchRptIntercoDetails
                If pclsBatchRptAdvIntercoDetails.gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.objError, Me.dgvDetails, _
                                    Me.cboBatch, _
                                    Me.txtImportLocation, _
                                    Me.cboPeriod, _
                                    Me.cboType, _
                                    Nothing, Me.numTracehold, "Save") = True Then

                        If pclsBatchRptAdvIntercoDetails.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.cboType, Me.numTracehold, Me.Name) Then
                            Me.Close()
                        End If

                    End If
                End If
            End With 'pbusinessbatch

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same checks and save as save-and-close, but then clears the screen for a new batch.
    ''' The dirty flag is reset afterwards because clearing the controls sets it to Change.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try

            With pclsBatchRptIntercoDetails
                If pclsBatchRptAdvIntercoDetails.gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.objError, Me.dgvDetails, _
                                    Me.cboBatch, _
                                    Me.txtImportLocation, _
                                    Me.cboPeriod, _
                                    Me.cboType, _
                                    Nothing, Me.numTracehold, "Save") = True Then

                        If pclsBatchRptAdvIntercoDetails.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.cboType, Me.numTracehold, Me.Name) Then
                            clearForm()  'clear screen
                            pclsBatchRptAdvIntercoDetails.gf_dgvInitialize(Me.dgvDetails)

                            mblnDirty = clsData.Modified.NoData
                        End If

                    End If
                End If
            End With 'pbusinessbatch

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Copy needs process rights and a grid that passes gf_ValidateCopy. On Yes, the batch name is
    ''' blanked and sBatchName is cleared, so the next name typed is handled as a new batch.
    ''' Exceptions are caught and not reported.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try


            'validate for show form process and toolbar can or cannot press
            If clsData.gf_ValidateAllowProcessForm("AdvInterCoRpt", clsData.UserGroupId) Then

                With pclsBatchRptIntercoDetails
                    If .gf_ValidateCopy(Me.dgvDetails) = True Then

                        Dim dlgResult As DialogResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If dlgResult = Windows.Forms.DialogResult.Yes Then

                            blnCopy = True
                            Me.cboBatch.Text = ""
                            mblnDirty = clsData.Modified.NoData

                            sBatchName = ""

                        End If
                    End If

                End With 'pbusinessbatch
            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Sets the lookup columns by pgTransactionYearType. "Year" shows the fiscal year, "Quarter"
    ''' relabels the quarter column, and any other value shows the fiscal period. Fin_Period_Code is
    ''' hidden in all three cases.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        ''declare
        Dim dgvLookUp As DataGridView
        dgvLookUp = cboPeriod.frmLookUpDGV.dgvLookUp

        With dgvLookUp

            If pclsBatchRptAdvIntercoDetails.pgTransactionYearType = "Year" Then

                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsBatchRptAdvIntercoDetails.pgTransactionYearType = "Quarter" Then

                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else

                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105

            End If

        End With
        dgvLookUp = Nothing
    End Sub

    ''' <summary>
    ''' Hides the code column and labels the description column as "Category" in the type lookup.
    ''' </summary>
    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        ''declare
        Dim dgvLookUp As DataGridView
        dgvLookUp = cboType.frmLookUpDGV.dgvLookUp

        With dgvLookUp

            .Columns("Fin_AdvInterco_Code").Visible = False
            .Columns("Fin_Interco_Description").HeaderText = "Category"
            .Columns("Fin_Interco_Description").Width = 105

        End With
        dgvLookUp = Nothing
    End Sub

    ''' <summary>
    ''' A type change marks the form changed and reloads the elimination setup for the type's
    ''' Fin_AdvInterco_Code. numTracehold is filled from the Tracehold column of the first row only.
    ''' If no table or row comes back, the current value stays.
    ''' </summary>
    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        'Display tracehold and set label
        objError.Clear()
        Me.mblnDirty = clsData.Modified.Change
        sFinAdvIntercoCode = cboType.Text("Fin_AdvInterco_Code")

        With pclsMAdvIntercoEliminationSetup
            Dim dsTemp As DataSet = .gf_RetrieveRecord(sFinAdvIntercoCode, "Main")
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Setting numTracehold also fires obj_TextChanged, which sets the
                                ' dirty flag again.
                                Me.numTracehold.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("Tracehold")), False)

                            End With
                        End If
                    End With
                End If
            End With
        End With

    End Sub

    ''' <summary>
    ''' Runs when a batch name has been entered and differs from sBatchName. It decides whether the
    ''' user must first be asked about unsaved changes to the previous batch, and then loads the new
    ''' batch. Exceptions are not caught here, so they propagate after the Finally block.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnCopyRecord As Boolean
        Dim blnNavigate As Boolean
        Dim blnNext As Boolean
        Dim dlgResult As DialogResult

        If cboBatch.Text = "" Then
            Exit Sub
        End If
        If Me.cboBatch.Text = Me.sBatchName Then
            Exit Sub
        End If

        Try
            'check for exist batch for different batch name
            'for different for process/save/newbatch/unchange
            Dim CboBatchText As String = ""
            With pclsBatchRptAdvIntercoDetails
                '==============================================================================

                If Me.mblnDirty = clsData.Modified.NoData Then
                    blnNext = True
                Else
                    ''for different batch name and isdirty
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnNavigate = True
                            blnNext = False
                        Else
                            blnNavigate = False
                            blnNext = True
                        End If
                    Else
                        'not yet save or edit mode 
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboType, Me.numTracehold, ChkAll, blnCopyRecord, chkShowAll, True) = True Then
                            If blnCopy = False Then
                                'not edit mode
                                blnNavigate = True
                            Else
                                blnNext = True
                            End If
                        Else
                            blnNavigate = False
                        End If

                    End If

                    ' The old name is put back into cboBatch so the validation and the save act on
                    ' the previous batch. For example, with "B1" edited and "B2" typed: Yes saves
                    ' B1 and then returns to B2, No discards the edits and returns to B2, and
                    ' Cancel stays on B1.
                    If blnNavigate = True Then
                        CboBatchText = Me.cboBatch.Text
                        Me.cboBatch.Text = sBatchName
                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True) = True Then
                                With pclsBatchRptIntercoDetails
                                    If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboPeriod, Me.cboType, Nothing, Me.numTracehold, "Save") = True Then

                                        ' If validation or the save fails, blnNext stays False, so
                                        ' cboBatch keeps the old name and nothing new is loaded.
                                        If pclsBatchRptAdvIntercoDetails.gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.cboType, Me.numTracehold, Me.Name) Then
                                            Me.cboBatch.Text = CboBatchText  'replace back
                                            blnNext = True
                                        End If

                                    End If
                                End With

                            Else
                                Me.cboBatch.Text = sBatchName
                                blnNext = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            Me.cboBatch.Text = CboBatchText  'replace back

                            blnNext = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            Me.cboBatch.Text = sBatchName
                            blnNext = False

                        End If

                    End If
                End If

                If blnNext = True Then

                    ' When this call returns True and copy mode is off, the batch is loaded with
                    ' the False argument while the grid is hidden and its layout suspended, so the
                    ' grid does not scroll back to row 0. Copy mode turns the True result into the
                    ' ExistBatchName message and blanks the name.
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboType, Me.numTracehold, ChkAll, blnCopyRecord, chkShowAll, True) = True Then

                        'If not copy , then disabled dgv for load data without scorll up dgv going to index row 0, after finish load data visible back 
                        If blnCopy = False Then
                            Me.dgvDetails.Visible = False
                            Me.dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboType, Me.numTracehold, ChkAll, blnCopyRecord, chkShowAll, False)

                            ' The dirty flag follows blnCopyRecord, which the load sets: True
                            ' leaves the form unchanged and False marks it changed.
                            If blnCopyRecord = True Then
                                mblnDirty = clsData.Modified.NoData
                            Else
                                mblnDirty = clsData.Modified.Change
                            End If

                            Me.dgvDetails.ResumeLayout()
                            Me.dgvDetails.Visible = True
                        Else
                            dlgResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.cboBatch.Text = ""
                        End If

                    Else
                        ' The name is not found, so a new name counts as a change to be saved.
                        If Me.cboBatch.Text.Trim <> Me.sBatchName Then
                            mblnDirty = clsData.Modified.Change
                        End If
                    End If

                Else
                    If Me.cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Change

                    End If
                End If
                ' This runs on every path that gets past the early exits, so the next validation
                ' compares against the name now in the box. That name may be an empty string or a
                ' restored old name.
                sBatchName = cboBatch.Text

                '================================================================================
            End With 'pbusinessbatch

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        End Try

    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' The stored location ends in "\Export", which is added below. Its last 7 characters are
    ''' removed to get the folder to preselect, for example "C:\Data\Export" becomes "C:\Data". The
    ''' folder is preselected only if it still exists.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        form.RootFolder = System.Environment.SpecialFolder.Desktop
        If FMergeBusiness.clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            Dim sComponentPath As String = Me.txtImportLocation.Text
            sComponentPath = sComponentPath.Substring(0, Me.txtImportLocation.Text.Length - 7) 'remove \Export (7 characters)
            If System.IO.Directory.Exists(sComponentPath) Then
                form.SelectedPath = sComponentPath
            End If
        End If

        ' SelectedPath > "" is a string comparison that is true for any non-empty path.
        If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
            Me.txtImportLocation.Text = form.SelectedPath & "\" & "Export"

        End If

    End Sub

    ''' <summary>
    ''' Sets every row's Select cell to match this box and sets ChkAll the same way. The change in
    ''' ChkAll can fire its handler, which shows or hides rows. Exceptions are caught and not
    ''' reported.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        Try

            For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next i

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.Change

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checked makes every row visible. Unchecked hides the unticked rows, but only if at least one
    ''' row is ticked, so with nothing ticked all rows stay visible.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            If ChkAll.Checked = True Then
                'visible all
                For iSearch As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(iSearch).Visible = True
                Next
            Else
                ' The current cell is cleared first because DataGridView will not hide the row
                ' that holds the current cell.
                dgvDetails.CurrentCell = Nothing
                Dim blnLast As Boolean
                For iSearch As Integer = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(iSearch).Cells("Select").Value = True Then
                        blnLast = True
                        Exit For
                    End If
                Next
                If blnLast = True Then
                    'hide the rows that are not selected
                    For iSearch As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(iSearch).Cells("Select").Value = False Then
                            dgvDetails.Rows(iSearch).Visible = False
                        End If
                    Next
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the batch, type, location, threshold and check boxes and leaves copy mode. Several of
    ''' these assignments fire handlers that set the dirty flag to Change, so callers reset it to
    ''' NoData afterwards.
    ''' </summary>
    Private Sub clearForm()


        Me.cboType.Text = ""
        Me.cboBatch.Text = ""
        Me.cboBatch.Focus()
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True

        sBatchName = ""
        blnCopy = False
        numTracehold.Text = "0"
        txtImportLocation.Text = ""
    End Sub

    ''' <summary>
    ''' Any edit to the threshold or the import location clears earlier validation errors and marks
    ''' the form changed.
    ''' </summary>
    Private Sub obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTracehold.TextChanged, txtImportLocation.TextChanged
        objError.Clear()
        Me.mblnDirty = clsData.Modified.Change
    End Sub

#End Region

End Class
