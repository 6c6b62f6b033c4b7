Imports RalviRel.clsTools
Imports FMergeBusiness.clsApp
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeReport.clsReportwithRddlc
Imports FMergeBusiness.clsError
Imports System.Data.SqlClient

''' <summary>
''' Batch form for comparison trial balances. It holds one batch at a time, and its rows are
''' imported or exported per selected row.
''' </summary>
Public Class Trx_Compare_TB_Batch

    Private pclsTrxCompareTBBatch As New clsTrxCompareTBBatch
    Private pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon
    Private objError As System.Windows.Forms.ErrorProvider = New ErrorProvider 'Declare error provider

    ''' <summary>
    ''' mblnDirty drives the save prompts on close and on batch change. blnDirty only gates the file
    ''' dialog in dgvDetails_CellEnter once Load has finished.
    ''' </summary>
    Private mblnDirty As Modified            'System data change status
    Private blnDirty As Boolean              'Form change status
    ''' <summary>
    ''' Set only by Copy and cleared only by clearForm, so it stays True across later batch changes
    ''' until the form is cleared.
    ''' </summary>
    Private blnCopy As Boolean               'If used copy button
    Private sBatchName As String = ""        'Keep current batch name
    Private lngMessage As MsgBoxResult        'For the message returned by yes or no button

    Private Sub Trx_Compare_TB_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bln_Accessible As Boolean
        ' Only the details tab is used on this form.
        tabInfomation.TabPages.Remove(tabpSummary)

        blnDirty = False 'Initialize data changed flag

        'Call business to set attribute for screen and initialize essential variable
        pclsTrxCompareTBBatch.gf_IntializeForm(cboPeriod, lblPeriod, cboVersion, cboBatch)
        'Show detail grid
        dgvDetails.Visible = True
        'Intialize from screen
        pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
        'Set radio button import/export defaults to "Import"
        rdnImport.Checked = True
        ChkAll.Checked = True
        'Initialize copy status to no action
        blnCopy = False
        'Set form changed flag as processing
        blnDirty = True
        'Set system data state to unchanged
        mblnDirty = Modified.No
        ' Check allow to view Form 
        bln_Accessible = gf_ValidateAllowViewForm("CompareModuleTranx", UserGroupId, False)
        ' The access check runs after setup; a user without view rights has the form closed during
        ' Load.
        If bln_Accessible = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim dlgResult As DialogResult

        'Check whether data has been changed and give user opportunity to save via a dialog box.
        dlgResult = gf_CloseForm(Me, mblnDirty)

        If dlgResult = DialogResult.Yes Then
            'Save and close
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'Retrieve record for cftiCode to the selected record.
        Dim intResult As Integer
        Dim trd As Threading.Thread

        If cboBatch.Text = "" Then Exit Sub

        intResult = pclsTrxCompareTBBatch.gf_RetrieveDeleteRecord(cboBatch.Text)

        ' A Modified.No result from gf_RetrieveDeleteRecord ends the delete before the spinner
        ' starts.
        If intResult = Modified.No Then Exit Sub

        trd = Nothing
        ' The spinner thread runs while the UI thread does the work. As a background thread it
        ' cannot keep the process alive, and Finally turns the spinner off.
        trd = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        trd.Priority = Threading.ThreadPriority.Highest
        trd.IsBackground = True
        trd.Start()
        Try
            'Exit if user does not have necessary rights for this function
            With pclsTrxCompareTBBatch
                'Check all rights appropriately
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(False, "CompareModuleTranx") = True Then
                    'Confirm deletion with the user.
                    If gf_DeleteTrans(intResult) = DialogResult.Yes Then
                        'Perform the deletion and reset the screen
                        Dim i As Integer
                        ' No separate delete call is made here. Every Select flag is cleared and
                        ' the batch is then saved through gf_SaveRecord.
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        ' clearForm and gf_dgvInitialize raise change events that set
                        ' Modified.Yes, so the flag is reset only after them.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) Then
                            'Clear the form.
                            clearForm()
                            'Intialize from screen
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            'Set system data state to unchanged.
                            mblnDirty = Modified.No
                        End If
                    End If
                End If
                'Reset object
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim trd As Threading.Thread, i As Integer, sMessage As String

        If pclsTrxCompareBatchCommon.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        ' Disabling the form keeps the user from starting other actions while DoEvents runs inside
        ' the loops. Every exit path below enables it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        trd = Nothing
        trd = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        trd.Priority = Threading.ThreadPriority.Highest
        trd.IsBackground = True
        trd.Start()
        Try
            With dgvDetails
                'Lets first preset all rows progress and status to blank/0 
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        Dim rowIdx As Integer
                        For rowIdx = 0 To .RowCount - 1
                            If .Rows(rowIdx).Visible Then
                                .Rows(rowIdx).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Every row is reset, hidden ones included, so results from an earlier run do
                    ' not remain.
                    For i = 0 To .RowCount - 1
                        'Reset values
                        .Rows(i).Cells(1).ErrorText = ""
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With
            ' The explicit call runs the filter even when ChkAll was already unchecked and no
            ' change event fires. With any row selected, unselected rows are hidden for the run;
            ' with none selected, all rows stay visible.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the user's scroll position. The loops scroll to each processed row, and
            ' the position is put back at the end and again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            With pclsTrxCompareTBBatch
                If rdnImport.Checked Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Import") Then
                        System.Windows.Forms.Application.DoEvents()
                        For i = 0 To dgvDetails.Rows.Count - 1
                            If CBool(dgvDetails.Rows(i).Cells("Select").Value) = True Then
                                ' The UI thread does the import itself, so DoEvents between steps
                                ' lets the grid repaint the row's status and progress.
                                Call dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                System.Windows.Forms.Application.DoEvents()
                                Me.BringToFront()
                                System.Windows.Forms.Application.DoEvents()
                                Me.Refresh()
                                System.Windows.Forms.Application.DoEvents()
                                .gf_ImportCompareTBTrans(dgvDetails, cboPeriod, txtImportLocation.Text, i, chkAllowReimport, Me.Name, cboVersion)
                            End If
                        Next
                        Call Threading.Thread.Sleep(1000)
                    End If
                End If

                If rdnExport.Checked Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Export") Then
                        For i = 0 To dgvDetails.Rows.Count - 1
                            If CBool(dgvDetails.Rows(i).Cells("Select").Value) = True Then
                                Call dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                System.Windows.Forms.Application.DoEvents()
                                ' Progress goes to 0, then to 50 before the export call, then to
                                ' 100 on success. A failed row stays at 50 with a yellow status.
                                dgvDetails.Rows(i).Cells("Progress").Value = 0
                                'Star to update record
                                dgvDetails.Rows(i).Cells("Status").Value = "Export Comparison TB data template"
                                dgvDetails.Rows(i).Cells("Progress").Value = 50
                                sMessage = ""
                                If .gf_ExportTemplate(dgvDetails, cboPeriod, txtImportLocation.Text, i, cboVersion, Me.Name, chkAllowReimport, sMessage) Then
                                    dgvDetails.Rows(i).Cells("FileName").ErrorText = ""
                                    dgvDetails.Rows(i).Cells("Status").Value = "Export completed"
                                    dgvDetails.Rows(i).Cells("Progress").Value = dgvDetails.Rows(i).Cells("Progress").Value + 50
                                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                Else
                                    ' Used when gf_ExportTemplate fails without filling sMessage.
                                    If sMessage = "" Then sMessage = "Export template excel file failed - File is opened. Please close it."
                                    dgvDetails.Rows(i).Cells("Status").Value = sMessage
                                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            'Finally, exit from transaction process.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub


    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxCompareTBBatch
                'Check all rights appropriately
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") = True Then
                    'Call validate function
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Save") Then
                        'Save record
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) Then
                            ' Closes only after rights, validation and save all succeed.
                            Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxCompareTBBatch

                'Check all rights appropriately
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") = True Then
                    'Call validate function
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Save") Then
                        ' As in delete, the flag is reset after clearForm because its change
                        ' events mark the form changed.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) Then
                            'Record saved
                            clearForm()
                            'Intialize from screen
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            'Set dirty status to false
                            mblnDirty = Modified.No
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim result As System.Windows.Forms.DialogResult

        Try
            With pclsTrxCompareBatchCommon
                'Validate user security
                If .gf_ValidateBatchProcessUserSecurities Then
                    'Validate selected rows
                    If .gf_ValidateCompareCommonCopy(dgvDetails) Then
                        'Confirm the copy with user
                        result = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                        If result = Windows.Forms.DialogResult.Yes Then
                            'Clear form
                            blnCopy = True
                            ' Copy keeps the grid rows and empties the name. With sBatchName
                            ' cleared and mblnDirty at No, the next name typed goes straight to
                            ' the copy check in cboBatch_Validated.
                            cboBatch.Text = ""
                            'Set data changed flag
                            mblnDirty = Modified.No
                            'Kap current batch name
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        Finally

        End Try
    End Sub
    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CompareVer_Code").Visible = False
        End With
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Each branch's column names must exist in the lookup data for that type. A missing
            ' name returns Nothing from Columns, and the property access then throws.
            If pclsTrxCompareTBBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCompareTBBatch.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With 'cboPeriod.frmLookUpDGV.dgvLookUp
    End Sub

    ''' <summary>
    ''' Runs when the batch name is left. If nothing has been edited, the named batch loads at once.
    ''' If there are pending edits, the user is first asked whether to save the batch held in
    ''' sBatchName, unless the copy path is active.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnExist As Boolean, blnOkay As Boolean, blnContinue As Boolean

        If cboBatch.Text = "" Then Exit Sub
        ' Leaving the box without changing the name must not reload the grid or prompt again.
        If cboBatch.Text = sBatchName Then Exit Sub
        Try
            Dim sTmpBatchName As String = ""
            With pclsTrxCompareTBBatch
                'Initialize
                If mblnDirty = Modified.No Then
                    'If data has not been changed then continue
                    blnContinue = True
                Else
                    If sBatchName <> "" Then
                        'Check whether copy function actioned
                        If blnCopy = False Then
                            'If copy not used retrieve record and update
                            blnOkay = True
                            blnContinue = False
                        Else
                            'If copy used then do not retrieve record; just update
                            blnOkay = False
                            blnContinue = True
                        End If
                    Else
                        'Retrieve selected crost rate record to the detail grid.
                        blnOkay = .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, blnExist, chkShowAll, True)

                        If blnOkay = True Then
                            If blnCopy = False Then blnOkay = True
                        Else
                            blnOkay = False
                        End If
                    End If
                    If blnOkay = True Then
                        'If copy was not used then prompt user to save current record
                        sTmpBatchName = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)

                        If lngMessage = MsgBoxResult.Yes Then
                            'User saves changes to record
                            If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") = True Then
                                'Check all rights appropriately
                                'Call validate function
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Save") Then
                                    blnOkay = .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, cboVersion)
                                    If blnOkay Then
                                        'The save was successful, so get ready to retrieve a new record
                                        cboBatch.Text = sTmpBatchName
                                        blnContinue = True
                                    End If
                                End If
                            Else
                                'The save is not permitted, so do not retrieve a new record
                                cboBatch.Text = sBatchName
                                blnContinue = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            ''If user does not want to save then retrieve a new record
                            cboBatch.Text = sTmpBatchName
                            blnContinue = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            'If user cancel this action, then instant return to original and do not retrieve a new record
                            cboBatch.Text = sBatchName
                            blnContinue = False
                        End If
                    End If
                End If

                'Execute code depending on whether a new record is to be retrieved
                If blnContinue = True Then

                    'Retrieve selected EDI record to the detail grid.
                    blnOkay = .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, blnExist, chkShowAll, True)

                    If blnOkay = True Then
                        'If copy was used then clear form otherwise retrieve record and set form change status
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, blnExist, chkShowAll, False)
                            ' blnExist is filled by gf_RetrieveRecord. An existing batch loads as
                            ' unchanged; otherwise the form is marked changed so the rows get
                            ' saved under the new name.
                            If blnExist Then
                                'Set form changed flag commencing processing
                                mblnDirty = Modified.No
                            Else
                                'Set form data change flag to changed as this is a copied record
                                mblnDirty = Modified.Yes
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            'No records are selected for copy
                            Dim result As DialogResult = MessageBox.Show(resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    ElseIf cboBatch.Text.Trim <> sBatchName Then
                        'Reference to this record prior to calling function later to determine change status
                        mblnDirty = Modified.Yes
                    End If
                ElseIf cboBatch.Text.Trim <> "" Then
                    'Reference to this record prior to calling function later to determine change status
                    mblnDirty = Modified.Yes
                End If

                'Store new batch no as reference to the previous one
                sBatchName = cboBatch.Text

            End With 'pocsTrxCompareTBBatch
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Changes made while no cell is selected leave the flag as it is.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = Modified.Yes
        End If
    End Sub

    Private Sub dgvDetails_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        If rdnImport.Checked Then
            With dgvDetails
                If .Columns(e.ColumnIndex).Name = "FileName" Then
                    ' Opens only after Load has finished and a default folder is set.
                    If blnDirty = False Then Exit Sub
                    If txtImportLocation.Text = "" Then Exit Sub
                    OpenFileDialog.InitialDirectory = txtImportLocation.Text
                    OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                    OpenFileDialog.DefaultExt = "xls"
                    OpenFileDialog.FilterIndex = 1
                    OpenFileDialog.RestoreDirectory = False
                    If dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                        OpenFileDialog.FileName = dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                    If OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        dgvDetails.Select()
                        ' Only the file name is stored; Process passes txtImportLocation.Text
                        ' separately as the folder. Cancelling the dialog keeps the cell.
                        dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If IsDBStrNull(txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(txtImportLocation.Text) Then FolderBrowserDialog.SelectedPath = txtImportLocation.Text
        End If
        ' The text changes only on a confirmed, non-empty choice, so Cancel keeps the current folder.
        If FolderBrowserDialog.ShowDialog(Me) = DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then txtImportLocation.Text = FolderBrowserDialog.SelectedPath
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            mblnDirty = Modified.Yes
        End If
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer

            For i = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next i
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = Modified.Yes
        Catch ex As Exception
        End Try
    End Sub

    'STARTER RETRIEVE-----------------------------------------------------------
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim i As Integer, j As Integer, k As Integer
            Dim blnCheck As Boolean

            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' Clearing the current cell first lets the row that held it be hidden.
                dgvDetails.CurrentCell = Nothing
                For j = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(j).Cells("Select").Value = True Then
                        blnCheck = True
                        Exit For
                    End If
                Next

                ' Rows are hidden only when at least one is selected, so this filter never empties
                ' the grid.
                If blnCheck Then
                    For k = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(k).Cells("Select").Value = False Then
                            dgvDetails.Rows(k).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    'CUSTOMISE USEFUL FUNCTIONS-------------------------------------------------
    Private Sub clearForm()
        'Clear Batch no
        cboBatch.Text = ""
        cboBatch.Focus()
        'Clear all existing info
        txtImportLocation.Text = ""
        ' Unchecking clears every Select value, and through ChkAll shows all rows again.
        chkShowAll.Checked = False
        ChkAll.Checked = True
        'Clear batch no sore variable
        sBatchName = ""
        'Set change status to "false" as no current form data
        blnCopy = False
        'Clear exchange info
        cboVersion.Text = ""
    End Sub

    ''' <summary>
    ''' Also handles txtImportLocation, so any change there, clearing included, marks the record
    ''' changed.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged, txtImportLocation.TextChanged
        objError.Clear()
        'Set record changed
        mblnDirty = Modified.Yes
    End Sub
    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsTrxCompareBatchCommon.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub

    ''' <summary>
    ''' AI Select is shown only in import mode.
    ''' </summary>
    Private Sub rdnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        If rdnExport.Checked = False Then
            btnAISelect.Visible = True
        Else
            btnAISelect.Visible = False
        End If
    End Sub
End Class
