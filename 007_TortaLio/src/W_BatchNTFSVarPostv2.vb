' Holds one batch for variance posting: the user names a batch, picks a period, a template or
' template plan and the aggregate text, ticks entity rows in dgvDetails, then saves the batch or
' processes it. Processing walks each ticked row in turn. For each row it reverses the previous
' journal, builds result data into dgResult and hands it to an entry form loaded by reflection,
' writing status and progress back into the row. The event handlers share mblnDirty, sBatchName
' and blnCopy to decide when to prompt for saving on a batch change and whether an existing batch
' name may be used. Rows can also be copied, either from the current batch through the copy button
' or from a batch picked in cboNTFSBatch.
Imports DrateTix
Imports DrateTix.FMerge_LookUp
Imports DralaNorBusiness
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsExtended
Imports DralaNorControl
Imports ValsaNo
Imports RalviRel


Public Class W_BatchNTFSVarPostv2
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Does the batch work: form setup, validation, saving, retrieving and deleting, plus the
    ''' per-entity reversal and data processing during Process.
    ''' </summary>
    Private pclsBatchNTFSVarPostV2 As New clsBatchNTFSVarPostV2
    ''' <summary>
    ''' Used here only to reset dgResult before each row is processed and to delete a transaction
    ''' when processing finds no data.
    ''' </summary>
    Private pclsNTFSVarPostEntryV2 As New clsNTFSVarPostEntryV2
    ''' <summary>
    ''' Reads the rows of the batch chosen in cboNTFSBatch so they can be copied into this batch.
    ''' </summary>
    Private pclsW_BatchNTFS_Tranx As New clsW_BatchNTFS_Tranx
    ''' <summary>
    ''' Shadows the base form's objError; the validation calls receive it, and text changes in
    ''' cboBatch, cboNTFSBatch and txtAggregate clear it.
    ''' </summary>
    Private Shadows objError As New ErrorProvider
    ''' <summary>
    ''' Set to Yes by edits to grid cells, checkboxes, aggregate text or batch name, and reset to No
    ''' after load, save, copy setup or a clean retrieve; it is passed to the close and navigate
    ''' prompts.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Copy mode, set by the copy button or by loading rows from cboNTFSBatch and cleared by
    ''' clearForm. While it is on, an existing batch name is refused when cboBatch is validated, so
    ''' copied rows must be saved under a new name.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Default aggregate text, restored on load and by clearForm.
    ''' </summary>
    Private sAggregateCodeDefault As String = "Variance Posting"
    ''' <summary>
    ''' Batch name as of the last cboBatch validation. Validation returns early while the text still
    ''' equals it, and it is the name saved under when the user agrees to keep edits before
    ''' switching batch.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Answer from gf_NavigateRecord in cboBatch_Validated.
    ''' </summary>
    Private lngMessage As MsgBoxResult

    Private Shadows Sub W_BatchNTFSVarPostv2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is removed at load, so it never shows on this form.
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsBatchNTFSVarPostV2.gf_IntializeForm(Me.cboEntity, Me.cboPeriod, Me.cboBatch, Me.cboTemplate, Me.lblPeriod, Me.chkTemplatePlan)
        Me.dgvDetails.Visible = True
        ' The same grid setup call, with 2, is repeated after delete and after save-and-new to
        ' return to an empty batch.
        pclsBatchNTFSVarPostV2.gf_dgvInitialize(Me.dgvDetails, Me.cboBatch, 2)
        Me.chkNTFSBatch.Checked = False
        Me.ChkAll.Checked = True
        blnCopy = False
        ' Setting txtAggregate.Text fires txtAggregate_TextChanged, which marks the form dirty, so
        ' the flag is reset to No only after this line.
        Me.txtAggregate.Text = sAggregateCodeDefault
        mblnDirty = Modified.No
        ' If the user group may not view this form, it closes straight after loading.
        If gf_ValidateAllowViewForm("NTFSVarPostBatch", DralaNorBusiness.clsData.UserGroupId, False) = False Then Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' When the close prompt answers Yes, the save-and-close path runs, and it closes the form
        ' only if validation and saving succeed.
        If gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then tlbBsForm_SaveNClose_Click()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim iModified As Integer
        If Me.cboBatch.Text = "" Then Exit Sub
        ' gf_RetrieveDeleteRecord returns a Modified value. No ends the delete with no prompt; any
        ' other value is passed on to the confirmation in gf_DeleteTrans.
        iModified = pclsBatchNTFSVarPostV2.gf_RetrieveDeleteRecord(Me.cboBatch.Text)
        If iModified = Modified.No Then Exit Sub
        Dim ThreadStartJob As System.Threading.Thread = Nothing
        ' BackgroundProcessBar runs on its own thread while the delete runs on the UI thread. It
        ' is started before the security check and the confirmation, and Finally turns off
        ' SplashFrom.LoadingCircle1 whatever the outcome.
        ThreadStartJob = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        ThreadStartJob.Priority = System.Threading.ThreadPriority.Highest
        ThreadStartJob.IsBackground = True
        ThreadStartJob.Start()
        Try
            With pclsBatchNTFSVarPostV2
                If .gf_ValidateUserSecurities(False) = True Then
                    If gf_DeleteTrans(iModified) = DialogResult.Yes Then
                        Dim intCount As Integer

                        ' Delete works by clearing Select on every row and then saving the batch,
                        ' so the stored batch keeps no selected entities. With no rows the loop
                        ' does nothing and the save still runs.
                        For intCount = 0 To dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(intCount).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.cboTemplate, Me.chkAllTemplate, Me.chkTemplatePlan, Me.txtAggregate, Me.Name) Then
                            ' After a successful save the form goes back to a blank new batch, and
                            ' the dirty flag is reset after clearForm because clearing its
                            ' checkboxes can mark the form dirty.
                            clearForm()
                            .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch, 2)
                            mblnDirty = Modified.No
                        End If

                    End If

                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled for the whole run. Finally, and the ThreadAbortException catch,
        ' enable it again, including when Exit Sub leaves early on a year-lock failure.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim ThreadStartJob As System.Threading.Thread = Nothing
        ThreadStartJob = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        ThreadStartJob.Priority = System.Threading.ThreadPriority.Highest
        ThreadStartJob.IsBackground = True
        ThreadStartJob.Start()

        Try
            ' Status and progress from an earlier run are wiped from every row, visible or not,
            ' before any check runs.
            For intselect As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(intselect).Cells("Status").Value = ""
                dgvDetails.Rows(intselect).Cells("Progress").Value = 0
                dgvDetails.Rows(intselect).Cells("Status").Style.BackColor = Color.White
            Next
            ' CheckedChanged does not fire when ChkAll is already unchecked, so the handler is
            ' called directly. It hides unselected rows whenever at least one row is selected,
            ' leaving only the rows to process in view.
            Me.ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the first visible row so the grid can scroll back to it at the end of the
            ' loop and in Finally.
            Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            If pclsBatchNTFSVarPostV2.gf_ValidateBatchProcessUserSecurities() = True Then
                With pclsBatchNTFSVarPostV2
                    ' gf_Validate in Process mode must pass for anything to run; a failed security
                    ' or validation check leaves the grid with only its statuses cleared.
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkAllTemplate, Me.cboTemplate, Me.txtAggregate, "Process") Then
                        ' A locked year ends the run here; Finally still restores the form.
                        If gf_ValidateYearLock(objError, Me.cboPeriod) = False Then
                            Exit Sub
                        End If
                        Dim strTransCode As String = ""
                        With Me.dgvDetails
                            For intCount As Integer = 0 To .Rows.Count - 1
                                ' Only rows whose Select cell is True are processed, in grid
                                ' order, one at a time on the UI thread.
                                If CBool(.Rows(intCount).Cells("Select").Value) Then
                                    Me.BringToFront()
                                    .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intCount)
                                    ' Each row reuses the form's dgResult, reset here, and
                                    ' cboEntity, set just below from the row's
                                    ' Fin_Entity_Main_Code, so these shared controls hold only the
                                    ' current row's data.
                                    pclsNTFSVarPostEntryV2.gf_Initializeform(dgResult)
                                    Me.cboEntity.Text = Me.cboEntity.ReturnID(.Rows(intCount).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")
                                    Dim sRemark As String = IsDBStrNull(.Rows(intCount).Cells("Remark").Value)
                                    Dim sTransModifiedBy As String = ""
                                    Dim sBatchTranxCode As String = ""
                                    Dim DsResult As New DataSet
                                    Dim bGenerateData As Boolean = True
                                    Dim bNoData As Boolean = False
                                    Dim intRowCount As Integer = 0
                                    ' The previous journal for this entity, period and aggregate
                                    ' code is reversed before new data is generated.
                                    ' sTransModifiedBy and sBatchTranxCode are passed on to the
                                    ' posting form and to the delete below.
                                    ' A failed lookup of the previous journal skips posting for this row,
                                    ' so no second journal is posted beside the one it should replace.
                                    If pclsBatchNTFSVarPostV2.gf_ReversePreviousJournal(Me.cboEntity, Me.cboPeriod, Me.txtAggregate.Text, sTransModifiedBy, True, sBatchTranxCode) = False Then bGenerateData = False

                                    Me.BringToFront()
                                    .Rows(intCount).Cells("Status").Value = "Processing..."
                                    ' Progress grows by 25 per stage: 25 after the reversal, 50
                                    ' after gf_ProcessData, 75 after the result grid is built, and
                                    ' 100 when the row ends as Completed.
                                    .Rows(intCount).Cells("Progress").Value = .Rows(intCount).Cells("Progress").Value + 25
                                    ' DoEvents lets the grid repaint the new status while this
                                    ' loop keeps the UI thread busy.
                                    System.Windows.Forms.Application.DoEvents()
                                    Me.BringToFront()
                                    ' bGenerateData, bNoData and intRowCount are read after this
                                    ' call to choose the row's outcome, and DsResult supplies the
                                    ' data for the result grid.
                                    pclsBatchNTFSVarPostV2.gf_ProcessData(Me.cboEntity, Me.cboPeriod, Me.cboTemplate, Me.chkAllTemplate, Me.chkTemplatePlan, DsResult, bGenerateData, Me.rdYTD, Me.rdPeriod, bNoData, intRowCount)
                                    Me.BringToFront()
                                    .Rows(intCount).Cells("Progress").Value = .Rows(intCount).Cells("Progress").Value + 25
                                    System.Windows.Forms.Application.DoEvents()
                                    Me.BringToFront()
                                    If bGenerateData = True Then
                                        ' A failed grid build turns the row into No data to
                                        ' process, with progress 0.
                                        If pclsBatchNTFSVarPostV2.gf_GenerateDataGridView(dgResult, DsResult) = False Then
                                            bGenerateData = False
                                        End If
                                        Me.BringToFront()
                                        .Rows(intCount).Cells("Progress").Value = .Rows(intCount).Cells("Progress").Value + 25
                                        System.Windows.Forms.Application.DoEvents()
                                        Me.BringToFront()
                                        If bGenerateData = False Then
                                            .Rows(intCount).Cells("Progress").Value = 0
                                            .Rows(intCount).Cells("Status").Value = "No data to process"
                                            .Rows(intCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            System.Windows.Forms.Application.DoEvents()
                                            Me.BringToFront()
                                        Else
                                            ' With an empty dgResult nothing is posted, and the
                                            ' row, still showing Processing..., falls through to
                                            ' the Completed check below.
                                            If Me.dgResult.RowCount > 0 Then
                                                Dim sYear As String = ""
                                                Dim sPeriod As String = ""
                                                ' Year and period are taken from the selected
                                                ' period's Fin_Period_Code and go into the audit
                                                ' record.
                                                gs_RetrieveFinancialYearNPeriod(Me.cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)
                                                ' The audit record is written before posting; if
                                                ' writing it fails, the entry form is not opened.
                                                Dim bAuditTrailIsOk As Boolean = gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", Me.cboEntity.Text, "", "", sYear, sPeriod, "", "Process Data", False, "")
                                                If bAuditTrailIsOk = False Then bGenerateData = False
                                                If bGenerateData = True Then
                                                    Dim strAssemblyName As String = "TortaLio"
                                                    Dim strTypeName As String = "Trx_NTFSV2_VarPost_Entry"
                                                    Dim curAssemblyName As System.Reflection.AssemblyName = New System.Reflection.AssemblyName
                                                    ' The entry form is loaded by reflection from
                                                    ' TortaLio.dll in the startup folder. The assembly
                                                    ' and type names must match that file.
                                                    curAssemblyName.CodeBase = Application.StartupPath & "\" & strAssemblyName & ".dll"
                                                    Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.Load(curAssemblyName)
                                                    Me.BringToFront()
                                                    Dim frm As Form = Nothing
                                                    ' GetType is asked to throw on a missing type and to
                                                    ' ignore case, so a wrong name raises an exception,
                                                    ' which this handler does not catch, rather than
                                                    ' returning Nothing.
                                                    Dim frmType As Type = asm.GetType(strAssemblyName & "." & strTypeName, True, True)
                                                    Me.BringToFront()
                                                    If Not frmType Is Nothing Then
                                                        ' A new entry form instance is created for each row
                                                        ' and disposed after use; this handler drives it
                                                        ' only through CallByName and does not show it
                                                        ' itself.
                                                        frm = CType(Activator.CreateInstance(frmType), Form)
                                                        Me.BringToFront()
                                                        frm.StartPosition = FormStartPosition.CenterScreen
                                                        Me.BringToFront()

                                                        ' Arguments go by position to gf_LoadWizardResult:
                                                        ' result grid, entity, period, aggregate text,
                                                        ' False, the row's remark, and the modified-by value
                                                        ' and batch transaction code from the reversal step.
                                                        CallByName(frm, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboPeriod, Me.txtAggregate.Text, False, sRemark, sTransModifiedBy, sBatchTranxCode)
                                                        Me.BringToFront()
                                                        ' A non-empty return is shown in the row's Status
                                                        ' cell with progress 0; an empty return leaves
                                                        ' Processing... in place.
                                                        strTransCode = CallByName(frm, "gf_LoadWizardResultBatch", CallType.Method)
                                                        If strTransCode <> "" Then
                                                            .Rows(intCount).Cells("Progress").Value = 0
                                                            .Rows(intCount).Cells("Status").Value = strTransCode
                                                            .Rows(intCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                            System.Windows.Forms.Application.DoEvents()
                                                            Me.BringToFront()
                                                        End If
                                                        frm.Dispose()
                                                        Me.BringToFront()
                                                    End If

                                                End If
                                            End If
                                            Me.Activate()
                                            ' Status still showing Processing... means no code
                                            ' came back, so the row is marked Completed in green
                                            ' at 100. A returned code stays in the cell on yellow.
                                            If .Rows(intCount).Cells("Status").Value = "Processing..." Then
                                                .Rows(intCount).Cells("Status").Value = "Completed"
                                                .Rows(intCount).Cells("Status").Style.BackColor = Color.LimeGreen
                                                .Rows(intCount).Cells("Progress").Value = 100
                                            Else
                                                .Rows(intCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            End If
                                            Me.BringToFront()
                                            System.Windows.Forms.Application.DoEvents()
                                            Me.BringToFront()
                                            Me.Activate()
                                        End If
                                    Else
                                        ' When gf_ProcessData reports no data with zero rows and
                                        ' the reversal step found a batch transaction code, that
                                        ' transaction is deleted through the entry class.
                                        If bNoData = True Then
                                            If sBatchTranxCode <> "" Then
                                                If intRowCount = 0 Then
                                                    pclsNTFSVarPostEntryV2.gf_DeleteRecord(sBatchTranxCode, 0, True, True, False, "")
                                                End If

                                            End If
                                        End If
                                        .Rows(intCount).Cells("Progress").Value = 0
                                        .Rows(intCount).Cells("Status").Value = "No data to process"
                                        .Rows(intCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        System.Windows.Forms.Application.DoEvents()
                                        Me.BringToFront()
                                    End If
                                End If
                            Next
                            ' Scrolls back to the row remembered before the loop.
                            .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                        End With
                    End If
                End With
            End If
            ' A one-second pause before the form is enabled again.
            System.Threading.Thread.Sleep(1000)

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort stops the ThreadAbortException from being raised again at the end of this
            ' catch, and the form is restored. Any other exception is not caught here and leaves
            ' the handler after Finally runs.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsBatchNTFSVarPostV2
                If .gf_ValidateUserSecurities(True) = True Then
                    ' gf_Validate runs in Save mode here; the form closes only when gf_SaveRecord
                    ' returns True.
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkAllTemplate, Me.cboTemplate, Me.txtAggregate, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.cboTemplate, Me.chkAllTemplate, Me.chkTemplatePlan, Me.txtAggregate, Me.Name) Then Me.Close()

                    End If

                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try

    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsBatchNTFSVarPostV2
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkAllTemplate, Me.cboTemplate, Me.txtAggregate, "Save") Then
                        ' Same checks and save as save-and-close, but on success the form is
                        ' cleared for a new batch and the grid is set up again; the dirty reset
                        ' comes last because clearForm can mark the form dirty.
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.cboTemplate, Me.chkAllTemplate, Me.chkTemplatePlan, Me.txtAggregate, Me.Name) Then
                            clearForm()
                            .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch, 2)
                            mblnDirty = Modified.No
                        End If

                    End If

                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsBatchNTFSVarPostV2
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateCopy(Me.dgvDetails) = True Then
                        ' After confirmation the grid rows stay, but the batch name and sBatchName
                        ' are blanked and the form is marked clean, so the rows must be saved
                        ' under a name that does not already exist.
                        If gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            Me.cboBatch.Text = ""
                            mblnDirty = Modified.No
                            sBatchName = ""
                        End If
                    End If
                End If

            End With
        Catch ex As Exception

        Finally
        End Try
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Runs once the entity lookup grid finishes binding; it hides the code columns and
        ' relabels Description for display.
        With CType(Me.cboEntity.frmLookUpDGV, frmLookUp).dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With CType(Me.cboPeriod.frmLookUpDGV, frmLookUp).dgvLookUp
            ' The period lookup's column layout depends on pgTransactionYearType: Year, Quarter,
            ' or any other value treated as periods.
            If pclsBatchNTFSVarPostV2.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsBatchNTFSVarPostV2.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding

        ' The lookup's column set differs in template plan mode, so the layout is chosen by
        ' chkTemplatePlan at bind time.
        If Me.chkTemplatePlan.Checked Then
            cboTemplatePlanDataBinding(Me.cboTemplate)
        Else
            cboTemplateDataBinding(Me.cboTemplate)
        End If


    End Sub

    Private Sub cboTemplateDataBinding(ByRef cboLookup As FMerge_LookUp)
        ' Formats Me.cboTemplate's lookup grid directly, hiding the template code column.
        With CType(Me.cboTemplate.frmLookUpDGV, frmLookUp).dgvLookUp
            .Columns("Fin_Notes_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboTemplatePlanDataBinding(ByRef cboLookup As FMerge_LookUp)
        ' Formats Me.cboTemplate's lookup grid directly, hiding the template plan code column.
        With CType(Me.cboTemplate.frmLookUpDGV, frmLookUp).dgvLookUp
            .Columns("Fin_Notes_TemplatePlan_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        ' Blank text, or a name unchanged since the last validation, ends here, so re-entering the
        ' same name does nothing.
        If Me.cboBatch.Text = "" Then Exit Sub
        If Me.cboBatch.Text = sBatchName Then Exit Sub
        Try
            Dim sTemp As String = ""
            Dim bRetrieveData As Boolean
            Dim bRetrieveRecord As Boolean
            Dim bResult As Boolean
            ' A clean form goes straight to checking the new name.
            If mblnDirty = Modified.No Then
                bResult = True
            Else
                ' A dirty form with a previous name asks whether to save before switching, unless
                ' copy mode is on, where the edits carry over to the new name.
                If sBatchName <> "" Then
                    If blnCopy = False Then
                        bRetrieveData = True
                        bResult = False
                    Else
                        bRetrieveData = False
                        bResult = True
                    End If
                Else
                    ' A dirty form with no previous name lets the check call decide: an existing
                    ' name prompts outside copy mode and goes straight on in copy mode.
                    If pclsBatchNTFSVarPostV2.gf_RetrieveRecord(dgvDetails, cboBatch, cboTemplate, chkAllTemplate, ChkAll, chkTemplatePlan, bRetrieveRecord, chkShowAll, True) = True Then
                        If blnCopy = False Then bRetrieveData = True Else bResult = True
                    Else
                        bRetrieveData = False
                    End If

                End If
                If bRetrieveData = True Then
                    ' The old name is put back in cboBatch while prompting and saving, so
                    ' validation and saving apply to the batch being left; sTemp holds the name
                    ' that was typed.
                    sTemp = Me.cboBatch.Text
                    Me.cboBatch.Text = sBatchName
                    lngMessage = CType(gf_NavigateRecord(mblnDirty), MsgBoxResult)
                    ' Yes saves the old batch and switches only if the save succeeds; No drops the
                    ' edits and switches; Cancel restores the old name and stays. For example,
                    ' edit batch A, type B and choose Cancel: cboBatch shows A again and nothing
                    ' is loaded.
                    If lngMessage = MsgBoxResult.Yes Then
                        If pclsBatchNTFSVarPostV2.gf_ValidateUserSecurities(True) = True Then
                            If pclsBatchNTFSVarPostV2.gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkAllTemplate, Me.cboTemplate, Me.txtAggregate, "Save") Then
                                If pclsBatchNTFSVarPostV2.gf_SaveRecord(Me.dgvDetails, sBatchName, Me.cboTemplate, Me.chkAllTemplate, Me.chkTemplatePlan, Me.txtAggregate, Me.Name) Then
                                    Me.cboBatch.Text = sTemp
                                    bResult = True
                                End If
                            End If
                        Else
                            Me.cboBatch.Text = sBatchName
                            bResult = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then
                        Me.cboBatch.Text = sTemp
                        bResult = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        Me.cboBatch.Text = sBatchName
                        bResult = False
                    End If
                End If
            End If
            If bResult = True Then
                ' gf_RetrieveRecord is first called with True. Only when that returns True is it
                ' called again with False, with the grid hidden and its layout suspended, and that
                ' second call sets bRetrieveRecord.
                If pclsBatchNTFSVarPostV2.gf_RetrieveRecord(dgvDetails, cboBatch, cboTemplate, chkAllTemplate, ChkAll, chkTemplatePlan, bRetrieveRecord, chkShowAll, True) = True Then
                    If blnCopy = False Then
                        Me.dgvDetails.Visible = False
                        Me.dgvDetails.SuspendLayout()
                        pclsBatchNTFSVarPostV2.gf_RetrieveRecord(dgvDetails, cboBatch, cboTemplate, chkAllTemplate, ChkAll, chkTemplatePlan, bRetrieveRecord, chkShowAll, False)
                        ' bRetrieveRecord decides whether the loaded batch starts clean or already
                        ' marked dirty.
                        If bRetrieveRecord = True Then
                            mblnDirty = Modified.No
                        Else
                            mblnDirty = Modified.Yes
                        End If
                        Me.dgvDetails.ResumeLayout()
                        Me.dgvDetails.Visible = True

                    Else
                        Dim dlgResult As DialogResult
                        ' In copy mode an existing name is refused: the user is told and the name
                        ' is cleared, keeping the copied rows.
                        dlgResult = MessageBox.Show(resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.cboBatch.Text = ""
                    End If
                Else
                    ' A name that is not found is a new batch, and it marks the form dirty if it
                    ' differs from the previous name.
                    If Me.cboBatch.Text.Trim <> sBatchName Then
                        mblnDirty = Modified.Yes
                    End If
                End If
            Else
                ' When the prompt did not lead to a switch, a non-empty name keeps the form dirty.
                If Me.cboBatch.Text.Trim <> "" Then mblnDirty = Modified.Yes
            End If
            ' Stored for the early exit above and as the save name on the next switch.
            sBatchName = Me.cboBatch.Text

        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    Private Sub cboNTFSBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNTFSBatch.Validated

        If Me.cboNTFSBatch.Text = "" Then Exit Sub
        Try
            Dim bRetrieveRecord As Boolean
            ' A CheckBox that is never placed on the form; it only fills a parameter of
            ' gf_RetrieveRecord and is disposed below.
            Dim chkAllTemplateEnabled As New CheckBox

            With pclsW_BatchNTFS_Tranx
                ' Same check-then-load pattern as cboBatch: first with True, then with False while
                ' the grid layout is suspended.
                If .gf_RetrieveRecord(Me.dgvDetails, Nothing, Me.cboNTFSBatch, Me.cboTemplate, Me.chkAllTemplate, Nothing, Nothing, ChkAll, chkTemplatePlan, chkAllTemplateEnabled, Nothing, bRetrieveRecord, chkShowAll, True) = True Then
                    Me.dgvDetails.SuspendLayout()

                    .gf_RetrieveRecord(Me.dgvDetails, Nothing, Me.cboNTFSBatch, Me.cboTemplate, Me.chkAllTemplate, Nothing, Nothing, ChkAll, chkTemplatePlan, chkAllTemplateEnabled, Nothing, bRetrieveRecord, chkShowAll, False)
                    Me.dgvDetails.ResumeLayout()
                    Me.dgvDetails.Visible = True

                    ' The loaded rows become a copy, with a blank batch name, a clean state and
                    ' copy mode on, so they must be saved under a new name.
                    blnCopy = True
                    Me.cboBatch.Text = ""
                    mblnDirty = Modified.No
                    sBatchName = ""
                    ' Unchecking chkNTFSBatch fires its handler, which clears and disables
                    ' cboNTFSBatch.
                    Me.chkNTFSBatch.Checked = False

                End If
            End With
            chkAllTemplateEnabled.Dispose()

        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

    Private Sub cboNTFSBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNTFSBatch.TextChanged
        objError.Clear()
    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Changes made while no cell is selected do not mark the form dirty.
        If Me.dgvDetails.SelectedCells.Count > 0 Then mblnDirty = Modified.Yes
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim intCount As Integer
            ' Copies chkShowAll's state into every row's Select cell, then sets ChkAll to match; a
            ' change to ChkAll runs chkAll_CheckedChanged.
            For intCount = 0 To dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(intCount).Cells("Select").Value = chkShowAll.Checked
            Next
            If Me.chkShowAll.Checked Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If
            mblnDirty = Modified.Yes
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim intCount As Integer
            Dim bShowAllAvailable As Boolean
            Dim intCount2 As Integer
            ' With no rows, nothing changes.
            If Me.dgvDetails.Rows.Count <= 0 Then Exit Sub
            If Me.ChkAll.Checked Then
                For intCount = 0 To dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(intCount).Visible = True
                Next
            Else
                ' DataGridView cannot hide the row holding the current cell, so the current cell
                ' is cleared before any rows are hidden.
                Me.dgvDetails.CurrentCell = Nothing
                For intCount = 0 To dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(intCount).Cells("Select").Value = True Then
                        bShowAllAvailable = True
                        Exit For
                    End If
                Next
                ' Rows are hidden only when at least one row is selected. With three rows and only
                ' the second selected, just the second stays visible; with none selected, all
                ' three stay visible.
                If bShowAllAvailable = True Then
                    For intCount2 = 0 To dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(intCount2).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(intCount2).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Wired to both checkboxes, so a change to chkTemplatePlan also runs this and marks the form
    ''' dirty. Ticking all templates blanks and locks cboTemplate.
    ''' </summary>
    Private Sub chkAllTemplate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllTemplate.CheckedChanged, chkTemplatePlan.CheckedChanged

        If chkAllTemplate.Checked = True Then
            Me.cboTemplate.Text = ""
            Me.cboTemplate.Enabled = False
        Else
            Me.cboTemplate.Enabled = True
        End If
        mblnDirty = Modified.Yes
    End Sub

    Private Sub chkTemplatePlan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTemplatePlan.CheckedChanged
        Me.cboTemplate.Text = ""
        ' Template plan mode changes what cboTemplate lists, so its text is cleared and the lookup
        ' is set up again, passing only the template controls.
        pclsBatchNTFSVarPostV2.gf_IntializeForm(Nothing, Nothing, Nothing, Me.cboTemplate, Nothing, Me.chkTemplatePlan)

        If Me.chkTemplatePlan.Checked Then
            Me.lblTemplate.Text = "Template Plan"
            ' All templates applies only outside plan mode: it is hidden and unticked in plan
            ' mode, and it is also unticked when leaving plan mode.
            Me.chkAllTemplate.Visible = False
            Me.chkAllTemplate.Checked = False
        Else
            Me.lblTemplate.Text = "Template"
            Me.chkAllTemplate.Visible = True
            Me.chkAllTemplate.Checked = False
        End If
        mblnDirty = Modified.Yes
    End Sub

    Private Sub clearForm()
        ' Returns every input to its new-batch state and leaves copy mode. It does not touch the
        ' dgvDetails rows, which callers reset with gf_dgvInitialize.
        Me.cboTemplate.Text = ""

        Me.cboBatch.Text = ""
        cboBatch.Focus()
        Me.chkAllTemplate.Checked = False
        Me.chkTemplatePlan.Checked = False
        Me.txtAggregate.Text = sAggregateCodeDefault
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        Me.chkNTFSBatch.Checked = False
        ' Unchecking chkNTFSBatch fires no handler if it was already unchecked, so the combo is
        ' also cleared directly.
        clearcboNTFSBatch()
    End Sub

    Private Sub clearcboNTFSBatch()
        With Me.cboNTFSBatch
            .Text = ""
            ' cboNTFSBatch stays disabled until chkNTFSBatch is ticked.
            .Enabled = False
        End With

    End Sub


    Private Sub txtAggregate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged
        objError.Clear()
        ' Any edit of the aggregate text, including the default set at load and by clearForm,
        ' marks the form dirty.
        mblnDirty = Modified.Yes
    End Sub

    Private Sub chkNTFSBatch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNTFSBatch.CheckedChanged

        ' Ticking sets up the cboNTFSBatch lookup and enables the combo; unticking clears and
        ' disables it.
        If Me.chkNTFSBatch.Checked = False Then
            clearcboNTFSBatch()
        Else
            With pclsW_BatchNTFS_Tranx
                .gf_IntializeForm(Nothing, Nothing, Nothing, Me.cboNTFSBatch, Nothing, Nothing, Nothing, Nothing, Nothing)
                Me.cboNTFSBatch.Enabled = True
            End With
        End If

    End Sub
End Class
