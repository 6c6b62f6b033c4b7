' A Windows form for building a named batch of entities, saving it, and running a foreign cash
' flow simulation report for each ticked row of dgvDetails. The form passes its controls (batch
' combo, grid, period, method, level, output folder and option checkboxes) straight into
' pclsBatchCFSimulationForeign, which loads, validates, saves and processes them.
' pclsBatchCashFlowSimulation checks for a cash flow template and validates the processed data
' between the processing and report steps. The shared fields mblnDirty, sBatchName and blnCopy tie
' the toolbar handlers to cboBatch_Validated, which decides whether a typed batch name loads a
' saved batch, prompts to save, or starts a new one.
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports System.Threading
Public Class W_Batch_CF_SimulationForeign
    Inherits bsForm

    ''' <summary>
    ''' Main business object for this form: it fills the lookups, retrieves, validates, saves and
    ''' processes batches, and writes report results back into the grid.
    ''' </summary>
    Dim pclsBatchCFSimulationForeign As New clsBatchCFSimulationForeign
    ''' <summary>
    ''' Used by Process only, to check that an entity has a cash flow template and to validate the
    ''' DataSet produced by gf_ProcessData before the report runs.
    ''' </summary>
    Dim pclsBatchCashFlowSimulation As New clsBatchCashFlowSimulation
    ''' <summary>
    ''' Used only to fill the cboLevel lookup on load.
    ''' </summary>
    Dim pclsProfitLoss As New clsProfitLoss
    ''' <summary>
    ''' Folder dialog kept for the life of the form, so its SelectedPath carries over between Browse
    ''' clicks. clearForm and cboBatch_Validated reset it to an empty string, which makes the next
    ''' Browse pick its start folder again.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-change flag. Control change handlers set it to Yes; a successful save, load or clear
    ''' sets it back to No. gf_CloseForm and gf_NavigateRecord read it to decide whether to prompt.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set by Copy after the user confirms. cboBatch_Validated then treats the next batch name as
    ''' the target of a copy rather than a batch to load. clearForm resets it.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Batch name accepted by the last cboBatch_Validated run. Validation exits early when the
    ''' combo text still equals it, and it is the name restored when the user cancels leaving a
    ''' dirty batch.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Answer from gf_NavigateRecord; it chooses between save-then-load, load without saving, and
    ''' staying on the current batch.
    ''' </summary>
    Dim lngMessage As MsgBoxResult
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Holds only the short assembly name from GetName.Name. Together with Me.Name it keys the
    ''' per-form default directory that is loaded and saved through clsData.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

    ''' <summary>
    ''' The steps run in a set order. Setting the checkboxes and txtImportLocation fires
    ''' obj_TextChanged, which marks the form dirty. blnCopy and mblnDirty are therefore reset last,
    ''' so a freshly opened form has no unsaved changes.
    ''' </summary>
    Private Sub W_Batch_CF_SimulationForeign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '--- Remove unused tab ---
        tabInfomation.TabPages.Remove(tabpSummary)

        '--- Intial Screen data ---
        Call pclsBatchCFSimulationForeign.gf_IntializeForm(cboEntity, cboPeriod, cboBatch, lblPeriod, cboMethod)
        Call pclsProfitLoss.gf_IntializeForm(cboLevel)
        dgvDetails.Visible = True
        Call pclsBatchCFSimulationForeign.gf_dgvInitialize(dgvDetails)

        '--- Intialize control value ---
        ChkAll.Checked = True

        ' Must be set before the default directory is loaded, because that call uses it to find
        ' the saved folder for this form.
        currentAssemblyFullName = Reflection.Assembly.GetExecutingAssembly().GetName.Name
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir

        chkHideVariance.Checked = True
        chkHideSubEntityNoData.Checked = True
        chkExcludeErrorTrackingWS.Checked = False

        blnCopy = False
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub W_Batch_CF_SimulationForeign_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The rights check runs on Shown rather than Load, so it runs once the form is displayed.
        ' If the user's group may not view CFSimulation, the form closes straight away.
        Dim blnValidate As Boolean
        cboBatch.Focus()
        blnValidate = clsData.gf_ValidateAllowViewForm("CFSimulation", clsData.UserGroupId, False)
        If blnValidate = False Then
            Me.Close()
        End If
    End Sub

#Region "Tool Bar Handle"
    ''' <summary>
    ''' When the close prompt answers Yes, the save-and-close path runs. That path validates and
    ''' saves again, and it only closes the form if the save succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' A delete is carried out as a save. Every row's Select cell is cleared and gf_SaveRecord
    ''' writes the batch with nothing selected. The form is then cleared and mblnDirty is reset
    ''' after clearForm, because clearForm's control changes mark the form dirty.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then Exit Sub

        Dim intDelete As Integer
        ' A result of 0 ends the delete with no prompt. Any other value is cast to
        ' clsData.Modified and passed to gf_DeleteTrans, which asks for confirmation.
        intDelete = pclsBatchCFSimulationForeign.gf_RetrieveDeleteRecord(cboBatch.Text)
        If intDelete = 0 Then Exit Sub

        '//Start Running the process bar
        Dim Thr As Threading.Thread = Nothing
        ' The BackgroundProcessBar thread is a background thread, so it cannot keep the process
        ' alive. The Finally block clears LoadingCircle1.Active and restores the cursor whether
        ' the delete succeeds, is declined or throws.
        Thr = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Thr.Priority = ThreadPriority.Highest
        Thr.IsBackground = True
        Thr.Start()

        Try

            Dim clsCFModule As clsBatchCFSimulationForeign
            clsCFModule = pclsBatchCFSimulationForeign
            Dim blnValidate As Boolean
            With clsCFModule
                blnValidate = .gf_ValidateUserSecurities(False)

                If blnValidate = True Then
                    If clsData.gf_DeleteTrans(CType(intDelete, clsData.Modified)) = DialogResult.Yes Then
                        Dim i As Integer
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, chkHideVariance, Me.Name, chkHideSubEntityNoData, cboMethod, cboLevel, chkExcludeErrorTrackingWS) = True Then
                            clearForm()
                            Call .gf_dgvInitialize(dgvDetails)
                            mblnDirty = clsData.Modified.No
                        End If
                    End If
                End If
            End With
            clsCFModule = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs the simulation for each ticked row. Each row moves through these stages: template
    ''' check, gf_ProcessData, data validation, gf_ProcessReport, audit trail entry. Progress for a
    ''' successful row goes 0, 25, 30, 75, then 100 when it is marked Completed. Any failed stage
    ''' sets Progress back to 0, writes the message into Status and colours it LightGoldenrodYellow,
    ''' then moves on to the next row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim blnValidate As Boolean = clsData.gf_ValidateViewOnlyForm("CFSimulation", clsData.UserGroupId)
        If blnValidate = True Then
            ' The form is disabled for the whole run so the user cannot edit the grid or start
            ' another action. Both the ThreadAbortException handler and Finally enable it again.
            Me.Enabled = False
            Me.BringToFront()
            Me.Refresh()

            '//Start Running the process bar
            Dim Thr As Threading.Thread = Nothing
            Thr = New Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            Thr.Priority = ThreadPriority.Highest
            Thr.IsBackground = True
            Thr.Start()


            '//Declare Local Variable
            Dim intA As Integer
            Dim strEntityID As String
            Dim blnGotCashFlowTemplate As Boolean
            Dim dssData As DataSet
            Dim blnSuccessProcess As Boolean
            Dim strMessage As String
            Try

                ' Status, progress and colour from a previous run are cleared for every row, not
                ' just ticked ones, so old results never show beside untouched rows.
                With dgvDetails
                    For intA = 0 To .Rows.Count - 1
                        .Rows(intA).Cells("Status").Value = ""
                        .Rows(intA).Cells("Progress").Value = 0
                        .Rows(intA).Cells("Status").Style.BackColor = Color.White
                    Next
                End With


                ' Calling the handler directly hides all unticked rows when at least one row is
                ' ticked, leaving only the rows about to be processed. The scroll position is
                ' saved first and restored after the loop.
                ChkAll.Checked = False
                chkAll_CheckedChanged(Nothing, Nothing)
                dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

                If pclsBatchCFSimulationForeign.gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, cboLevel, cboMethod, "Process") = True Then

                    With dgvDetails
                        For intA = 0 To .Rows.Count - 1
                            If .Rows(intA).Cells("Select").Value Then
                                Me.BringToFront()
                                .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intA)
                                ' The entity ID is kept in the Entity cell's Tag. cboEntity is
                                ' pointed at that ID because gf_ProcessData takes the combo, not
                                ' the ID, so it processes this row's entity.
                                strEntityID = .Rows(intA).Cells("Entity").Tag
                                cboEntity.ReturnID(strEntityID, "Fin_Entity_Main_Code")

                                dssData = New DataSet
                                blnSuccessProcess = True
                                strMessage = ""

                                Me.BringToFront()
                                .Rows(intA).Cells("Status").Value = "Processing..."
                                ' The first step adds 25 to the cell value, giving 25 on a freshly
                                ' reset row. Later steps add 5 and 45, for 30 and then 75.
                                .Rows(intA).Cells("Progress").Value = .Rows(intA).Cells("Progress").Value + 25
                                Application.DoEvents()
                                Me.BringToFront()
                                '//1. Retrieve data
                                blnGotCashFlowTemplate = False
                                ' Without a cash flow template the row skips all processing. It
                                ' falls through to the "No cash flow template detected" branch at
                                ' the end of the loop body.
                                blnGotCashFlowTemplate = pclsBatchCashFlowSimulation.gf_IsGotCashFlowTemplate(strEntityID, False)
                                If blnGotCashFlowTemplate = True Then
                                    Me.BringToFront()
                                    .Rows(intA).Cells("Status").Value = "Processing..."
                                    .Rows(intA).Cells("Progress").Value = .Rows(intA).Cells("Progress").Value + 5
                                    Application.DoEvents()
                                    Me.BringToFront()

                                    ' Fills dssData and reports its outcome through
                                    ' blnSuccessProcess and strMessage. These were reset just
                                    ' before for this row, so a failure message from one row does
                                    ' not carry over to the next.
                                    Call pclsBatchCFSimulationForeign.gf_ProcessData(cboEntity _
                                                                            , cboPeriod _
                                                                            , dssData _
                                                                            , blnSuccessProcess _
                                                                            , strMessage _
                                                                            , chkHideSubEntityNoData _
                                                                            , cboMethod _
                                                                            , cboLevel _
                                                                            , chkExcludeErrorTrackingWS)
                                    Me.BringToFront()
                                    .Rows(intA).Cells("Progress").Value = .Rows(intA).Cells("Progress").Value + 45
                                    Application.DoEvents()
                                    Me.BringToFront()
                                    If blnSuccessProcess = False Then
                                        .Rows(intA).Cells("Progress").Value = 0
                                        ' An empty message from the business layer is replaced
                                        ' with a generic one, so a failed row never shows a blank
                                        ' yellow status.
                                        If strMessage = "" Then strMessage = "Error occur while process process CF simulation foreign subsi data"
                                        .Rows(intA).Cells("Status").Value = strMessage
                                        .Rows(intA).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                        Me.BringToFront()
                                    Else


                                        '//2. Check data validity
                                        strMessage = ""
                                        ' blnSuccessProcess and strMessage are reused as outputs
                                        ' here. A failure skips the report and ends in the "Error
                                        ' occur while process data" branch.
                                        pclsBatchCashFlowSimulation.gf_Validate(dssData, blnSuccessProcess, strMessage)
                                        Me.BringToFront()
                                        Application.DoEvents()
                                        Me.BringToFront()
                                        '//4. Processing data
                                        '//Run Template
                                        If blnSuccessProcess = True Then
                                            strMessage = ""
                                            ' The grid and row index are passed in, so the report
                                            ' step can write to this row's cells itself. The
                                            ' Status check after it depends on this.
                                            pclsBatchCFSimulationForeign.gf_ProcessReport(dgvDetails _
                                                                    , dssData _
                                                                    , intA _
                                                                    , clsExtended.IsDBStrNull(txtImportLocation.Text) _
                                                                    , cboPeriod _
                                                                    , blnSuccessProcess _
                                                                    , strMessage _
                                                                    , chkHideVariance _
                                                                    , chkExcludeErrorTrackingWS)

                                            Me.BringToFront()
                                            Application.DoEvents()
                                            Me.BringToFront()
                                            '//5. Insert data
                                            If blnSuccessProcess = False Then
                                                .Rows(intA).Cells("Progress").Value = 0
                                                If strMessage = "" Then strMessage = "Error occur while process process CF simulation foreign subsi data"
                                                .Rows(intA).Cells("Status").Value = strMessage
                                                .Rows(intA).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                Application.DoEvents()
                                                Me.BringToFront()
                                            Else
                                                Dim strFinYear As String = ""
                                                Dim strFinPeriod As String = ""
                                                ' Splits the selected period's Fin_Period_Code into
                                                ' year and period values for the audit trail entry.
                                                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinYear, strFinPeriod)


                                                ' If the audit insert fails, the whole Process run
                                                ' stops at this row and later ticked rows are not
                                                ' processed. The Finally block still re-enables the
                                                ' form and restores the scroll position.
                                                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", cboEntity.Text, "", "", strFinYear, strFinPeriod, "", "Process Report", False, "") = False Then
                                                    blnSuccessProcess = False
                                                    Exit Sub
                                                End If

                                                If blnSuccessProcess = True Then
                                                    Activate()
                                                    ' A row is marked Completed at 100 only if its
                                                    ' Status still reads "Processing...". If the report
                                                    ' step wrote its own text into Status, that text
                                                    ' stays and the row is only coloured
                                                    ' LightGoldenrodYellow.
                                                    If .Rows(intA).Cells("Status").Value = "Processing..." Then
                                                        .Rows(intA).Cells("Status").Value = "Completed"
                                                        .Rows(intA).Cells("Status").Style.BackColor = Color.LimeGreen
                                                        .Rows(intA).Cells("Progress").Value = 100
                                                    Else
                                                        .Rows(intA).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                    End If
                                                    Me.BringToFront()
                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                    Activate()
                                                Else
                                                    .Rows(intA).Cells("Progress").Value = 0
                                                    If strMessage = "" Then strMessage = "Error occur while process process CF simulation foreign subsi data"
                                                    .Rows(intA).Cells("Status").Value = strMessage
                                                    .Rows(intA).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                End If

                                            End If
                                        Else
                                            .Rows(intA).Cells("Progress").Value = 0
                                            If strMessage = "" Then strMessage = "Error occur while process data"
                                            .Rows(intA).Cells("Status").Value = strMessage
                                            .Rows(intA).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Me.BringToFront()
                                        End If
                                    End If
                                Else
                                    .Rows(intA).Cells("Progress").Value = 0
                                    If strMessage = "" Then strMessage = "No cash flow template detected"
                                    .Rows(intA).Cells("Status").Value = strMessage
                                    .Rows(intA).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    Application.DoEvents()
                                    Me.BringToFront()
                                End If
                            End If

                        Next
                        dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End With
                End If
                ' A one-second pause on the UI thread before the form is enabled again, so the
                ' final progress values stay visible briefly.
                Threading.Thread.Sleep(1000)
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Catch exT As Threading.ThreadAbortException
                ' ResetAbort stops the abort from being raised again at the end of this Catch, so
                ' the form is restored instead of the handler ending with the exception.
                Threading.Thread.ResetAbort()
                Threading.Thread.Sleep(1000)
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Finally
                dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            End Try


        End If

    End Sub

    ''' <summary>
    ''' Security check, field validation and save must each return True, in that order, before the
    ''' form closes. Any failure leaves the form open with its data, and exceptions go to gclsError.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            Dim clsCFModule As clsBatchCFSimulationForeign
            clsCFModule = pclsBatchCFSimulationForeign

            Dim blnValidate As Boolean

            With clsCFModule
                blnValidate = .gf_ValidateUserSecurities(True)

                If blnValidate = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, cboLevel, cboMethod, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, chkHideVariance, Me.Name, chkHideSubEntityNoData, cboMethod, cboLevel, chkExcludeErrorTrackingWS) = True Then
                            Me.Close()
                        End If
                    End If
                End If
            End With
            clsCFModule = Nothing
            Exit Sub
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Same chain as save-and-close. On success the form is cleared for a new batch and mblnDirty
    ''' is reset after clearForm, because clearForm's control changes mark the form dirty.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try

            Dim clsCFModule As clsBatchCFSimulationForeign
            clsCFModule = pclsBatchCFSimulationForeign

            Dim blnValidate As Boolean

            With clsCFModule
                blnValidate = .gf_ValidateUserSecurities(True)

                If blnValidate = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, cboLevel, cboMethod, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, chkHideVariance, Me.Name, chkHideSubEntityNoData, cboMethod, cboLevel, chkExcludeErrorTrackingWS) = True Then
                            clearForm()
                            Call .gf_dgvInitialize(dgvDetails)
                            mblnDirty = clsData.Modified.No
                        End If
                    End If
                End If
            End With
            clsCFModule = Nothing
            Exit Sub
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Copy keeps the grid contents and clears only the batch name, then sets blnCopy. When a new
    ''' name is validated, an existing name gives the ExistBatchName message and clears the text. An
    ''' unused name keeps the copied rows and marks the form dirty, so it can be saved as a new
    ''' batch. Exceptions here are ignored.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            Dim clsCFModule As clsBatchCFSimulationForeign
            clsCFModule = pclsBatchCFSimulationForeign

            If clsCFModule.gf_ValidateBatchProcessUserSecurities = True Then

                If clsCFModule.gf_ValidateCopy(dgvDetails) Then
                    Dim dr As DialogResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If dr = Windows.Forms.DialogResult.Yes Then
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = clsData.Modified.No
                        sBatchName = ""
                    End If
                End If
            End If
            clsCFModule = Nothing

        Catch ex As Exception
        Finally

        End Try
    End Sub

#End Region

#Region "Form Control Setting"
    ''' <summary>
    ''' Runs each time the entity lookup grid finishes binding, because the column layout has to be
    ''' applied again after every rebind.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The period lookup columns depend on pgTransactionCashFlowYearType. "Year" shows FiscalYear,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsBatchCFSimulationForeign.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsBatchCFSimulationForeign.pgTransactionCashFlowYearType = "Quarter" Then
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
    ''' One handler serves both cboLevel and cboMethod, so both lookups get the same hidden columns
    ''' and the "Detail Level" heading. The sender is cast to FMerge_LookUpDGV to reach its grid.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding, cboMethod.DataCompleteBinding
        Dim cbo As FMerge_LookUpDGV
        cbo = sender
        With cbo.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Decides what a newly entered batch name means. If nothing is unsaved, it loads. If a saved
    ''' batch is open with unsaved changes, it asks whether to save unless a copy is pending. If an
    ''' unsaved new batch has a name that already exists, it asks unless a copy is pending, in which
    ''' case it loads. If the name does not exist, it keeps the current grid and only marks the form
    ''' dirty. sBatchName is updated at the end in every case, so the same text does not trigger
    ''' this again.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        If cboBatch.Text = "" Then Exit Sub

        If cboBatch.Text = sBatchName Then Exit Sub
        Dim currentCaption As String
        Dim blnDialogResult As Boolean
        Dim blnLoadData As Boolean
        Dim blnLoadDont As Boolean
        Dim fCashFlow As clsBatchCFSimulationForeign
        Try

            currentCaption = ""
            fCashFlow = pclsBatchCFSimulationForeign
            If mblnDirty = clsData.Modified.No Then
                blnLoadData = True
            ElseIf sBatchName <> "" Then
                If blnCopy = False Then
                    blnLoadDont = True
                    blnLoadData = False
                Else
                    blnLoadDont = False
                    blnLoadData = True
                End If
            Else
                ' When a copy is pending, a True result here is treated as the name already
                ' existing (see the ExistBatchName message below). Here it decides whether leaving
                ' an unsaved new batch needs the save prompt.
                If fCashFlow.gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation _
                                               , ChkAll, chkHideVariance, chkHideSubEntityNoData _
                                               , cboMethod, cboLevel, chkExcludeErrorTrackingWS, blnDialogResult, chkShowAll, True) = True Then
                    If blnCopy = False Then
                        blnLoadDont = True
                    Else
                        blnLoadData = True
                    End If
                Else
                    blnLoadDont = False
                End If
            End If
            If blnLoadDont = True Then
                ' The old name is put back in the combo before saving, so unsaved edits are saved
                ' under the batch they belong to. The new name is restored only after a successful
                ' save.
                currentCaption = cboBatch.Text
                cboBatch.Text = sBatchName
                lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                If lngMessage = MsgBoxResult.Yes Then
                    If fCashFlow.gf_ValidateUserSecurities(True) = True Then
                        If fCashFlow.gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, cboLevel, cboMethod, "Save") = True Then
                            If fCashFlow.gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, chkHideVariance, Me.Name, chkHideSubEntityNoData, cboMethod, cboLevel, chkExcludeErrorTrackingWS) Then
                                cboBatch.Text = currentCaption
                                blnLoadData = True
                            End If
                        End If
                    Else
                        cboBatch.Text = sBatchName
                        blnLoadData = False
                    End If
                ElseIf lngMessage = MsgBoxResult.No Then
                    cboBatch.Text = currentCaption
                    blnLoadData = True
                ElseIf lngMessage = MsgBoxResult.Cancel Then
                    cboBatch.Text = sBatchName
                    blnLoadData = False
                End If
            End If
            If blnLoadData = True Then
                ' The retrieve is called twice. This first call, with True as its last argument,
                ' decides what happens. The second call, made with the grid hidden and layout
                ' suspended, returns blnDialogResult, which sets whether the loaded batch counts
                ' as unchanged.
                If fCashFlow.gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation _
                                               , ChkAll, chkHideVariance, chkHideSubEntityNoData _
                                               , cboMethod, cboLevel, chkExcludeErrorTrackingWS, blnDialogResult, chkShowAll, True) = True Then
                    If blnCopy = False Then

                        dgvDetails.Visible = False
                        dgvDetails.SuspendLayout()

                        fCashFlow.gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation _
                                                        , ChkAll, chkHideVariance, chkHideSubEntityNoData _
                                                        , cboMethod, cboLevel, chkExcludeErrorTrackingWS, blnDialogResult, chkShowAll, False)

                        If blnDialogResult = True Then
                            mblnDirty = clsData.Modified.No
                        Else
                            mblnDirty = clsData.Modified.Yes
                        End If
                        dgvDetails.ResumeLayout()
                        dgvDetails.Visible = True
                    Else
                        Dim msgResult As Windows.Forms.DialogResult
                        ' In copy mode an existing name cannot be reused. The text is cleared so
                        ' the copied rows are not saved over another batch.
                        msgResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        cboBatch.Text = ""
                    End If
                Else
                    ' A name that does not match any saved batch keeps the current grid, and the
                    ' form is marked dirty so the new name gets saved.
                    If cboBatch.Text.Trim <> sBatchName Then mblnDirty = clsData.Modified.Yes
                End If
            Else
                If cboBatch.Text.Trim <> "" Then mblnDirty = clsData.Modified.Yes
            End If

            form.SelectedPath = ""
            sBatchName = cboBatch.Text
            fCashFlow = Nothing

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Any typing in the batch combo clears the validation marks left by the last gf_Validate call.
    ''' </summary>
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Edits to Progress and Status are ignored because Process writes those cells. Only other
    ''' columns mark the batch dirty, and only when the grid has a selected cell. Exceptions are
    ''' ignored.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Start folder for the dialog. A path kept from an earlier browse is used first. Otherwise
    ''' txtImportLocation is used if that folder exists, and the saved default directory in any
    ''' other case. Cancelling leaves txtImportLocation unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim blnExit As Boolean

        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        form.RootFolder = Environment.SpecialFolder.Desktop
        If form.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                blnExit = IO.Directory.Exists(txtImportLocation.Text)
                If blnExit = True Then
                    form.SelectedPath = txtImportLocation.Text
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = sConsoleDefaultDir
            End If

        Else
            form.SelectedPath = form.SelectedPath
        End If

        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = form.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Ticks or unticks every row and sets ChkAll to match. When it is unchecked, no row is ticked,
    ''' so chkAll_CheckedChanged finds nothing selected and hides no rows.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer
            For i = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.Yes
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides the unticked rows, but only when at least one row
    ''' is ticked, so the grid is never emptied. The current cell is cleared first because
    ''' DataGridView refuses to hide the row that holds the current cell.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim I As Integer
        Dim blnFound As Boolean

        Try

            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                For I = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(I).Visible = True
                Next
            Else
                dgvDetails.CurrentCell = Nothing

                For I = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(I).Cells("Select").Value = True Then
                        blnFound = True
                        Exit For
                    End If
                Next
                If blnFound = True Then
                    For I = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(I).Cells("Select").Value = False Then
                            dgvDetails.Rows(I).Visible = False
                        End If
                    Next
                End If
            End If


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Restores the new-batch defaults, including level ID "4" and method ID "100". It reloads the
    ''' saved default directory instead of keeping the field value. It leaves mblnDirty alone;
    ''' callers reset it afterwards because these changes fire obj_TextChanged.
    ''' </summary>
    Private Sub clearForm()

        form.SelectedPath = ""
        cboBatch.Text = ""
        cboBatch.Focus()
        cboLevel.ReturnID("4", "ParameterID")
        cboMethod.ReturnID("100", "ParameterID")
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir

        chkHideVariance.Checked = True
        chkHideSubEntityNoData.Checked = True
        chkExcludeErrorTrackingWS.Checked = False
    End Sub

    ''' <summary>
    ''' Any change in these controls clears validation marks and flags unsaved changes. Toggling
    ''' cboPeriod alone leaves mblnDirty unchanged.
    ''' </summary>
    Private Sub obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHideVariance.CheckedChanged, chkHideSubEntityNoData.CheckedChanged, txtImportLocation.TextChanged, cboLevel.TextChanged, cboMethod.TextChanged, chkExcludeErrorTrackingWS.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Only the folder is validated here. When it passes, the folder is stored as this form's
    ''' default and copied into sConsoleDefaultDir, so Browse uses it as a fallback start folder.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        If pclsBatchCFSimulationForeign.gf_Validate(objError, txtImportLocation) = True Then
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
#End Region

End Class
