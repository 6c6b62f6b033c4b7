' A Windows Forms screen that keeps named batches of GL transaction export settings and runs them,
' writing each ticked grid row into a master Excel workbook. Typing a batch name into cboBatch and
' leaving the box loads that batch or starts a new one. The toolbar buttons save, delete, copy and
' process batches, all through pclsRptPackageGLTranxBatch and pclsRptPackageCommon. Form-level
' state ties the handlers together: mblnDirty tracks unsaved edits and drives the save prompts,
' sBatchName remembers the last batch name handled, and blnCopy marks copy mode. clearForm sets
' many controls, and their change handlers mark the form dirty, so callers reset mblnDirty after
' calling it.
#Region "Imports "
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsCommonUseCode
#End Region

''' <summary>
''' The form holds no export logic itself; it passes its controls to the business classes and reacts
''' to their Boolean results.
''' </summary>
Public Class Rpt_Package_GLTranx_Batch

#Region "Properties "

    ''' <summary>
    ''' Batch-specific operations for this screen: initialising, validating, retrieving, saving and
    ''' exporting.
    ''' </summary>
    Dim pclsRptPackageGLTranxBatch As New clsRptPackageGLTranxBatch
    ''' <summary>
    ''' Helpers shared by the report-package screens: security checks, Excel file creation and
    ''' worksheet clean-up.
    ''' </summary>
    Dim pclsRptPackageCommon As New clsRptPackageCommon

    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' Passed to the gf_Validate calls, which show field errors on it; edit handlers clear it once
    ''' the user changes input.
    ''' </summary>
    Private objError As New ErrorProvider()
    ''' <summary>
    ''' Unsaved-changes flag, compared with 0 and set to 0 or 1; gf_CloseForm and gf_NavigateRecord
    ''' read it to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As Modified

    Dim blnDirty As Boolean
    ''' <summary>
    ''' Set by the Copy button so the next batch name entered is treated as a new name for the
    ''' current grid, not a batch to load.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Last batch name handled by cboBatch_Validated; compared with the combo text to skip
    ''' reprocessing and to find the batch to save before switching.
    ''' </summary>
    Dim sBatchName As String = ""
    Dim lngMessage As MsgBoxResult
    Dim blnIsOpeningYear As Boolean = False
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Holds the assembly's simple name (GetName().Name), not its full name. It is passed with
    ''' Me.Name when loading and saving the form's default directory.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

#End Region

    Private Sub Rpt_Package_GLTranx_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is removed at load, so the user only sees the detail tab.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False
        ' The opening-year flag is read once and reused by clearForm when it resets the period
        ' lookups.
        blnIsOpeningYear = pclsCommonUseCode.gf_checkOpeningYear
        pclsRptPackageGLTranxBatch.gf_IntializeForm(blnIsOpeningYear, cboFromPeriod, lblFromPeriod, cboToPeriod, lblToPeriod, cboEntity, cboLevel, cboExcludeActivity, cboBatch)
        dgvDetails.Visible = True
        pclsRptPackageGLTranxBatch.gf_dgvInitialize(dgvDetails)

        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        ' clearForm fires TextChanged handlers that set mblnDirty to 1, so mblnDirty is reset to
        ' False below, after these assignments.
        clearForm()
        ChkAll.Checked = True
        blnCopy = False
        blnDirty = True
        mblnDirty = False
        ' The permission check runs after initialisation, and Me.Close is called when the user
        ' group may not view the form.
        Dim bStatus1 As Boolean = gf_ValidateAllowViewForm("RptPackageGLTranx", UserGroupId, False)
        If bStatus1 = False Then
            Me.Close()
        End If
    End Sub

#Region "Toolbar "

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm asks about unsaved changes using mblnDirty. A Yes answer routes to Save &
        ' Close, which closes the form only when validation and the save both succeed.
        If gf_CloseForm(Me, mblnDirty) = System.Windows.Forms.DialogResult.Yes Then tlbBsForm_SaveNClose_Click()
    End Sub

    ''' <summary>
    ''' Deletes by unticking every grid row and saving the batch through gf_SaveRecord. Nothing
    ''' happens when no batch name is entered or gf_RetrieveDeleteRecord reports no record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intDeleteRecordStatus As Integer
        If cboBatch.Text = "" Then Exit Sub

        intDeleteRecordStatus = pclsRptPackageGLTranxBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
        If intDeleteRecordStatus = RecordState.NoRecord Then Exit Sub
        Dim splashThreads As System.Threading.Thread = Nothing
        ' The progress indicator runs on its own background thread so it keeps animating while
        ' this handler blocks the UI thread. IsBackground means the thread does not keep the
        ' process alive, and the Finally block stops it by deactivating LoadingCircle1.
        splashThreads = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        splashThreads.Priority = System.Threading.ThreadPriority.Highest
        splashThreads.IsBackground = True
        splashThreads.Start()

        Try
            With pclsRptPackageGLTranxBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(False, "RptPackageGLTranx") Then
                    ' gf_DeleteTrans receives the record state from gf_RetrieveDeleteRecord and
                    ' returns the user's answer; only Yes continues.
                    If gf_DeleteTrans(intDeleteRecordStatus) = System.Windows.Forms.DialogResult.Yes Then
                        For i As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove) Then
                            clearForm()
                            pclsRptPackageGLTranxBatch.gf_dgvInitialize(dgvDetails)
                            ' After the batch is cleared, the grid is reinitialised and the form
                            ' is marked clean so closing does not prompt.
                            mblnDirty = 0
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs the export for every ticked row. It checks batch-process rights, resets row statuses,
    ''' filters the grid to ticked rows, validates input and creates the workbook. Each row is
    ''' exported in turn, and finally the workbook is trimmed or deleted depending on whether any
    ''' data was written.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        With pclsRptPackageCommon
            If .gf_ValidateBatchProcessUserSecurities("RptPackageGLTranx") = False Then Exit Sub

            ' The form is disabled so the user cannot edit the batch during the long export; the
            ' Catch and Finally blocks re-enable it.
            Me.Enabled = False
            Me.BringToFront()
            Me.Refresh()
            Dim splashThreads As System.Threading.Thread = Nothing
            splashThreads = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            splashThreads.Priority = System.Threading.ThreadPriority.Highest
            splashThreads.IsBackground = True
            splashThreads.Start()

            Try
                With dgvDetails
                    ' The Select cell of the first visible row is selected before rows are hidden,
                    ' because hidden rows are skipped when looking for one.
                    If dgvDetails.Rows.Count > 0 Then
                        If dgvDetails.Rows(0).Visible Then
                            dgvDetails.Rows(0).Cells("Select").Selected = True
                        Else
                            For i As Integer = 0 To dgvDetails.RowCount - 1
                                If dgvDetails.Rows(i).Visible Then
                                    dgvDetails.Rows(i).Cells("Select").Selected = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' Clears earlier run results (error text, status, progress and colour) on
                        ' every row so each run starts from a blank status column.
                        For i = 0 To dgvDetails.RowCount - 1
                            .Rows(i).Cells(1).ErrorText = ""
                            .Rows(i).Cells("Status").Value = ""
                            .Rows(i).Cells("Progress").Value = 0
                            .Rows(i).Cells("Status").Style.BackColor = Color.White
                        Next
                    End If

                End With
                ChkAll.Checked = False
                ' Setting Checked to False raises the event only when the value changes, so the
                ' handler is also called directly. This hides unticked rows even when ChkAll was
                ' already unchecked.
                chkAll_CheckedChanged(Nothing, Nothing)

                ' Saves the user's scroll position; it is restored after the loop and again in
                ' Finally, since the loop scrolls row by row.
                dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
                With pclsRptPackageGLTranxBatch
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboToPeriod, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, txtImportLocation, "Export") Then
                        Dim bCheckStatus As Boolean = False
                        ' gf_CreateExcelFile also sets bCheckStatus, which decides the clean-up
                        ' after the loop. Exit Sub here still runs Finally, so the form is
                        ' re-enabled.
                        If pclsRptPackageCommon.gf_CreateExcelFile(txtImportLocation, txtFileName, bCheckStatus) = False Then Exit Sub

                        Dim errMessageExcelFileName As String = ""
                        ' The target path is location + "\" + filename + ".xlsx", with both parts
                        ' trimmed. If another process holds the file, the run stops with a warning
                        ' before any row is exported.
                        If gf_ValidateExcelFileIsOpen(Trim(txtImportLocation.Text) & "\" & Trim(txtFileName.Text) & ".xlsx", errMessageExcelFileName) = False Then
                            gclsError.gf_ErrorHandler(errMessageExcelFileName, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                            Exit Sub
                        Else
                            errMessageExcelFileName = ""
                        End If

                        Dim LTransaction As New DataSet
                        ' A single dataset from gf_IniDSL4L1MinMax is shared by every row's export
                        ' call.
                        LTransaction = .gf_IniDSL4L1MinMax()

                        Dim iCountNoDataExcel As Integer = 0

                        ' The lookup values are read once before the loop, so every row is
                        ' exported with the same periods, entity, level and activity filter.
                        Dim sFromFinPeriod As String = cboFromPeriod.Text("Fin_Period_Code")
                        Dim sToFinPeriod As String = cboToPeriod.Text("Fin_Period_Code")
                        Dim sEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")
                        Dim sLevel As String = cboLevel.Text("bGroupOnly")
                        Dim sExcludeNoActivity As String = cboExcludeActivity.Text("bExcludeNoActivity")
                        ' Only rows whose Select cell converts to True are exported. The grid is
                        ' scrolled to each one and DoEvents lets the status and progress updates
                        ' repaint.
                        For iDetail As Integer = 0 To dgvDetails.Rows.Count - 1
                            If CBool(dgvDetails.Rows(iDetail).Cells("Select").Value) = True Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iDetail)
                                System.Windows.Forms.Application.DoEvents()

                                dgvDetails.Rows(iDetail).Cells("Progress").Value = 0
                                dgvDetails.Rows(iDetail).Cells("Status").Value = "Retrive GL Tranx data"
                                System.Windows.Forms.Application.DoEvents()
                                ' Progress moves 0 → 20 while retrieving, then 100 on success, or
                                ' back to 0 on failure.
                                dgvDetails.Rows(iDetail).Cells("Progress").Value = 20

                                Dim sStr As String = ""
                                ' gf_ExportRpt may fill sStr with a failure reason and may write
                                ' the Status cell itself. It also receives iCountNoDataExcel,
                                ' which is checked after the loop.
                                If .gf_ExportRpt(dgvDetails, LTransaction, _
                                    sFromFinPeriod, sToFinPeriod, _
                                    txtImportLocation, sEntityCode, sLevel, txtFileName, sExcludeNoActivity, chkDoNotRemove, _
                                    iDetail, sStr, iCountNoDataExcel) Then

                                    dgvDetails.Rows(iDetail).Cells("Status").Value = "The GL Transaction has been successfully updated in the master Excel file"
                                    dgvDetails.Rows(iDetail).Cells("Progress").Value = 100
                                    dgvDetails.Rows(iDetail).Cells("Status").Style.BackColor = Color.LimeGreen

                                Else
                                    ' A status that gf_ExportRpt already wrote is kept. Otherwise
                                    ' sStr is shown, or a generic message naming the three export
                                    ' stages when sStr is empty, on a yellow background.
                                    If dgvDetails.Rows(iDetail).Cells("Status").Value = "" Then
                                        If sStr = "" Then sStr = "The error occurs during one of the following processes: exporting the GL Transaction Excel file, formatting the exported file, or copying the worksheet from the exported GL Transaction file into the master Excel workbook."
                                        dgvDetails.Rows(iDetail).Cells("Status").Value = sStr

                                        dgvDetails.Rows(iDetail).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        dgvDetails.Rows(iDetail).Cells("Progress").Value = 0
                                    End If
                                End If

                            End If
                        Next

                        ' Clean-up depends on bCheckStatus from gf_CreateExcelFile. A non-zero
                        ' counter removes unwanted worksheets keyed on "L1ShortDesc"; a counter
                        ' still at 0 deletes the workbook file.
                        If bCheckStatus Then
                            If iCountNoDataExcel <> 0 Then
                                pclsRptPackageCommon.gf_RemoveUnwantedWorksheet(dgvDetails, "L1ShortDesc", txtImportLocation, txtFileName)
                            Else
                                Try
                                    ' Deletion failures are swallowed, so a locked or missing file
                                    ' does not interrupt the end of the run.
                                    If File.Exists(txtImportLocation.Text & "\" & txtFileName.Text & ".xlsx") Then
                                        File.Delete(txtImportLocation.Text & "\" & txtFileName.Text & ".xlsx")
                                    End If

                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If

                End With

                dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Catch ex As System.Threading.ThreadAbortException
                System.Threading.Thread.ResetAbort()
                System.Threading.Thread.Sleep(1000)

                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()

            Finally
                dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Requires save rights, validates with the "Save" mode and closes the form only when
    ''' gf_SaveRecord returns True. Any failure leaves the form open with the entered data.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsRptPackageGLTranxBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageGLTranx") Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboToPeriod, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, txtImportLocation, "Save") Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same validate-and-save sequence as Save &amp; Close. On success the form is cleared for a
    ''' new batch and marked clean, because clearForm itself sets the dirty flag.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsRptPackageGLTranxBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageGLTranx") Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboToPeriod, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, txtImportLocation, "Save") Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove) Then
                            clearForm()
                            pclsRptPackageGLTranxBatch.gf_dgvInitialize(dgvDetails)
                            mblnDirty = 0

                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Copy mode keeps the grid and settings but blanks the batch name and sBatchName. The next
    ''' name typed is handled by cboBatch_Validated, which rejects a name that already exists.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsRptPackageCommon
                If .gf_ValidateBatchProcessUserSecurities("RptPackageGLTranx") Then
                    If .gf_ValidateCommonCopy(dgvDetails) Then
                        ' gclsError.gf_ErrorHandler is called with the "Copy" key and Yes/No
                        ' buttons, and its return value is used as the confirmation answer.
                        If gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = 0
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Hides the code column in the entity lookup grid and shows only the description.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Entity, level and suffix changes all regenerate the default file name through
    ''' pf_DefaultFileNameDetail.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        pf_DefaultFileNameDetail()
    End Sub

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("bGroupOnly").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboLevel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel.TextChanged
        pf_DefaultFileNameDetail()
    End Sub

    Private Sub cboExcludeActivity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExcludeActivity.DataCompleteBinding
        With cboExcludeActivity.frmLookUpDGV.dgvLookUp
            .Columns("bExcludeNoActivity").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Shared by the From and To period lookups. The sender is cast to the lookup control, the code
    ''' and row-number columns are hidden, and only the fiscal period is shown under a readable
    ''' header.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding, cboToPeriod.DataCompleteBinding
        Dim cboAccPeriod As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With cboAccPeriod.dgvLookUp
            .Columns("Fin_Period_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("FiscalPeriod").HeaderText = "Financial Period"
            .Columns("FiscalPeriod").Width = 105

        End With

    End Sub

#End Region

#Region "Control "

    ''' <summary>
    ''' Runs when the batch name box loses focus. It decides whether to prompt about unsaved edits,
    ''' then loads an existing batch, rejects a copy onto an existing name, or treats the name as
    ''' new. An empty name or the same name as sBatchName is ignored.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then Exit Sub

        If cboBatch.Text = sBatchName Then Exit Sub

        Dim blnSave As Boolean
        Dim blnFound As Boolean
        Dim bStatus As Boolean

        Try
            Dim sCurrentBatchText = ""
            With pclsRptPackageGLTranxBatch
                ' A clean form skips the prompt and goes straight to lookup and load.
                If mblnDirty = 0 Then
                    blnSave = True
                Else
                    ' When a batch was already in use and the user is not copying, the old batch
                    ' must be offered for saving before switching.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnFound = True
                            blnSave = False
                        Else
                            blnFound = False
                            blnSave = True
                        End If
                    Else
                        ' With no previous name, the new name is looked up first: an existing name
                        ' triggers the prompt unless in copy mode, where loading proceeds. An
                        ' unknown name falls through with blnSave False and is marked dirty below.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove, bStatus, chkShowAll, True) Then
                            If blnCopy = False Then
                                blnFound = True
                            Else
                                blnSave = True
                            End If
                        Else
                            blnFound = False
                        End If
                    End If

                    If blnFound Then
                        sCurrentBatchText = cboBatch.Text
                        ' The old name is put back in the combo while the prompt is shown and
                        ' while saving, so validation and gf_SaveRecord act on the batch being
                        ' left.
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageGLTranx") Then
                                ' If validation fails, blnSave stays False and the combo keeps the
                                ' old name, so the switch is abandoned.
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboToPeriod, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, txtImportLocation, "Save") Then
                                    blnSave = .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove)
                                    If blnSave Then
                                        cboBatch.Text = sCurrentBatchText
                                        blnSave = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnSave = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = sCurrentBatchText
                            blnSave = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnSave = False
                        End If
                    End If
                End If

                If blnSave Then
                    ' The call with the final argument True is used as the existence test. A True
                    ' result loads the batch, or in copy mode shows ExistBatchName and clears the
                    ' name, since a copy needs a new name.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove, bStatus, chkShowAll, True) Then
                        If blnCopy = False Then
                            ' The grid is hidden and its layout suspended while it is refilled,
                            ' then shown again; bStatus from the load decides whether the form
                            ' starts clean or dirty.
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboEntity, cboLevel, txtSuffix, chkDefaultName, txtFileName, cboExcludeActivity, chkEdit, chkDoNotRemove, bStatus, chkShowAll, False)
                            If bStatus Then
                                mblnDirty = 0
                            Else
                                mblnDirty = 1
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            Dim t As DialogResult = MessageBox.Show(resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that is not found counts as a new batch, so the form is marked
                        ' dirty when it differs from the last one.
                        If Not cboBatch.Text.Trim = sBatchName Then
                            mblnDirty = 1
                        End If
                    End If
                Else
                    If Not cboBatch.Text.Trim = "" Then
                        mblnDirty = 1
                    End If
                End If
                ' Clearing the browse path makes the next Browse start from the import location or
                ' default directory, not the previous batch's folder.
                FolderBrowserDialog.SelectedPath = ""

                ' Recorded for every path, including a cancelled switch where the text was
                ' reverted, so the next Validated event compares against the name now shown.
                sBatchName = cboBatch.Text

            End With
        Finally
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Chooses the dialog's starting folder in this order: the folder picked in this session, then
    ''' the import location if it exists, then the saved default directory. A cancelled dialog
    ''' leaves the import location unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If FolderBrowserDialog.SelectedPath = "" Then
            If IsDBStrNull(txtImportLocation.Text) <> "" Then
                If Directory.Exists(txtImportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = txtImportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If
        If FolderBrowserDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text = "" Then Exit Sub
        mblnDirty = 1
    End Sub

    ''' <summary>
    ''' Ticks or unticks every row and copies the state to ChkAll. That change fires
    ''' chkAll_CheckedChanged, which shows all rows or hides unticked ones.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = 1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides unticked rows, but only when at least one row is
    ''' ticked; with none ticked, every row stays visible.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                For i As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView cannot hide the row
                ' that holds the current cell.
                dgvDetails.CurrentCell = Nothing

                Dim blnFound As Boolean
                For i As Integer = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnFound = True
                        Exit For
                    End If
                Next
                If blnFound = True Then
                    For i As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(i).Cells("Select").Value = False Then
                            dgvDetails.Rows(i).Visible = False
                        End If
                    Next
                Else

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turning Edit off locks the exclude-activity lookup and resets it to "TRUE", so only an
    ''' explicit edit can change that setting.
    ''' </summary>
    Private Sub chkEdit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEdit.CheckedChanged
        objError.Clear()
        mblnDirty = 1

        If chkEdit.Checked Then
            cboExcludeActivity.Enabled = True
        Else
            cboExcludeActivity.Enabled = False
            cboExcludeActivity.ReturnID("TRUE", "bExcludeNoActivity")
        End If
    End Sub

    ''' <summary>
    ''' With the default-name option on, the file name box is locked and rebuilt from entity, level
    ''' and suffix. Turning it off lets the user type a name and keeps the current text.
    ''' </summary>
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            pclsRptPackageGLTranxBatch.gf_IntializeForm(cboEntity, cboLevel, txtSuffix, txtFileName)
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = 1
    End Sub

#End Region

#Region "Sub & Function "

    ''' <summary>
    ''' Resets every input to its new-batch state. The saved default directory becomes the import
    ''' location, the suffix becomes "V1" and the default file name is rebuilt. The period lookups
    ''' are reset with the opening-year flag and the exclude-activity lookup is locked at "TRUE".
    ''' </summary>
    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboBatch.Text = ""
        cboBatch.Focus()
        txtImportLocation.Text = ""

        chkShowAll.Checked = False
        ChkAll.Checked = True

        sBatchName = ""
        blnCopy = False

        ' sConsoleDefaultDir is refreshed from the per-form saved setting before it is copied into
        ' the import location.
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir

        cboEntity.Text = ""
        cboLevel.Text = ""
        txtSuffix.Text = "V1"
        chkDefaultName.Checked = True
        pclsRptPackageGLTranxBatch.gf_IntializeForm(cboEntity, cboLevel, txtSuffix, txtFileName)
        pclsRptPackageGLTranxBatch.gf_IntializeForm(blnIsOpeningYear, cboFromPeriod, cboToPeriod)

        cboExcludeActivity.ReturnID("TRUE", "bExcludeNoActivity")
        cboExcludeActivity.Enabled = False
        chkEdit.Checked = False
        chkDoNotRemove.Checked = False
    End Sub

    Private Sub txtSuffix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuffix.TextChanged
        pf_DefaultFileNameDetail()
    End Sub

    ''' <summary>
    ''' Shared by the entity, level and suffix handlers. Any change marks the form dirty, but the
    ''' file name is regenerated only while the default-name option is on.
    ''' </summary>
    Private Sub pf_DefaultFileNameDetail()
        objError.Clear()
        mblnDirty = 1
        If chkDefaultName.Checked Then
            pclsRptPackageGLTranxBatch.gf_IntializeForm(cboEntity, cboLevel, txtSuffix, txtFileName)
        End If
    End Sub

    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged, cboExcludeActivity.TextChanged
        objError.Clear()
        mblnDirty = 1
    End Sub

    ''' <summary>
    ''' Blocks typing of the double quote, colon, question mark, pipe, backslash, slash, angle
    ''' brackets, asterisk, period and apostrophe in the file name and suffix, since both end up in
    ''' the workbook file name. Pasted text is not filtered here.
    ''' </summary>
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress, txtSuffix.KeyPress
        Try
            If (Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42) Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the import location as this form's default directory only after it passes validation,
    ''' and updates the cached copy so clearForm and Browse use the new value immediately.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        If pclsRptPackageCommon.gf_Validate(objError, txtImportLocation) = False Then Exit Sub
        gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
        sConsoleDefaultDir = txtImportLocation.Text
    End Sub

#End Region

End Class
