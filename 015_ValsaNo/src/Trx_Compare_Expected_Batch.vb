' A Windows Forms batch screen lists comparison expected-result Excel files in a grid and, for
' each ticked row, either imports the file or exports a blank template, then saves the batch under
' the name in cboBatch. Validation, retrieval, saving, importing and exporting are handed to
' pclsTrxCompareExpectedBatch, while pclsTrxCompareBatchCommon sets up the grid and checks user
' rights. mblnDirty is set by edits, cleared after loads and saves, and consulted when the form
' closes or the batch name changes. sBatchName holds the last accepted batch name, and blnCopy
' marks that the rows on screen will be saved under a new name.
Option Strict Off
Option Explicit On
Public Class Trx_Compare_Expected_Batch
    Inherits bsForm
    ''' <summary>
    ''' Handles validation, retrieval, save, import and export for this screen; every toolbar action
    ''' goes through it.
    ''' </summary>
    Dim pclsTrxCompareExpectedBatch As New clsTrxCompareExpectedBatch
    ''' <summary>
    ''' Holds the grid setup and the user-rights and copy checks that this screen shares with its
    ''' sibling batch screens.
    ''' </summary>
    Dim pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon
    ''' <summary>
    ''' Passed to every gf_Validate call to flag the failing controls; the text-changed handlers
    ''' clear it.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-changes state: Yes after any edit, No after a successful load or save; gf_CloseForm
    ''' and gf_NavigateRecord read it to decide whether to ask about saving.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' False until Load has finished; dgvDetails_CellEnter opens no file dialog while it is False,
    ''' so no dialog appears while the grid is being built.
    ''' </summary>
    Dim blnDirty As Boolean
    ''' <summary>
    ''' True after a confirmed Copy and until clearForm runs; it changes how cboBatch_Validated
    ''' treats a name that already exists.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated; a value equal to it is not reloaded, and it
    ''' is the name restored when the user backs out of switching batches.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Answer to the save-before-switching prompt in cboBatch_Validated.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

   Private Sub Trx_Compare_Expected_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
     
        '============================================================================================
        ' Purpose       :   This part handles the creation of the form. Used to initialize the form.
        '============================================================================================
        '---------------------------------------------
        'Declaration part
        '- Declare and initialize all required variables here.
        '---------------------------------------------
        Dim blnAllowView As Boolean
        ' The summary tab is removed, so only the remaining tabs are shown.
        tabInfomation.TabPages.Remove(tabpSummary)

        blnDirty = False

        'Call function to retrieve record
        pclsTrxCompareExpectedBatch.gf_IntializeForm(cboPeriod, lblPeriod, cboVersion, cboBatch)

        '------------------------------------------------------------------------------------------
        'Initialize GridView Setup
        '------------------------------------------------------------------------------------------
        dgvDetails.Visible = True

        ' Builds the empty grid columns before any batch is loaded; the later retrieve and process
        ' steps fill these cells by column name.
        pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)

        ' Import is the default mode, so the AI select button stays visible and the FileName cell
        ' opens the file picker.
        rdnImport.Checked = True
        ChkAll.Checked = True
        blnCopy = False
        ' From here on, entering a FileName cell opens the file dialog.
        blnDirty = True
        ' The setup above can fire change handlers such as control_TextChanged, which set the flag
        ' to Yes, so it is reset last to leave a newly opened form marked unmodified.
        mblnDirty = FMergeBusiness.clsData.Modified.No


         '------------------------------------------------------------------------------------------
        'Perform User Group validation
        '------------------------------------------------------------------------------------------
        blnAllowView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("CompareModuleTranx", FMergeBusiness.clsData.UserGroupId, False)
        ' Users without view rights for the compare module see the form close during Load.
        If blnAllowView = False Then
            Me.Close()
        Else

        End If


    End Sub


#Region "Toolbar"

    ''' <summary>
    ''' Only a Yes answer to the close prompt goes through save-and-close, which validates and saves
    ''' first and closes only if that succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the batch by unticking Select on every row and saving the batch, after a lookup and
    ''' a confirmation prompt, and then resets the screen to add-new mode.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim i, lnResult As Integer
        Dim pProgress As System.Threading.Thread
        ' Nothing is deleted when no batch name has been entered.
        If cboBatch.Text = "" Then Exit Sub
        ' A result of zero ends the action; any other value is passed to gf_DeleteTrans to build
        ' the confirmation prompt.
        lnResult = pclsTrxCompareExpectedBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
        If lnResult = 0 Then Exit Sub
        '====================================================
        'Initialize Progress Bar 
        '====================================================
        pProgress = Nothing
        ' Starts GlobalModule.BackgroundProcessBar on a background thread for the busy indicator;
        ' the Finally block stops the indicator by setting SplashFrom.LoadingCircle1.Active to
        ' False.
        pProgress = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        pProgress.Priority = System.Threading.ThreadPriority.Highest
        pProgress.IsBackground = True
        pProgress.Start()

        Try
            With pclsTrxCompareExpectedBatch
                ' The user-rights check comes before the confirmation prompt, so a user without
                ' rights is never asked to confirm.
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(False, "CompareModuleTranx") Then
                    If FMergeBusiness.clsData.gf_DeleteTrans(lnResult) = DialogResult.Yes Then
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        '-------------------------------
                        'Save it, leave the form OPEN
                        '-------------------------------
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) = True Then
                            '-------------------------------
                            'Successfully Saved
                            '=> Clear form to add NEW mode
                            '=> Set the form to Add New Mode.
                            '-------------------------------
                            Call clearForm()
                            ' clearForm leaves the grid's rows in place, so the columns are
                            ' rebuilt empty here.
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            ' Must follow clearForm, because clearing the text boxes fires
                            ' control_TextChanged, which sets the flag back to Yes.
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any failure during the lookup, prompt or save is reported through the shared error
            ' handler; the cursor and busy indicator are still reset in Finally.
            gclsError.gf_ErrorHandler(ex)
        Finally
            '----------------------------------------------------------
            'End Progress Bar Thread
            '----------------------------------------------------------
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs the import or the export for every ticked row, writing each row's progress and status
    ''' into its own cells while the form is disabled.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim pProgress As System.Threading.Thread
        Dim j As Integer
        Dim exAbort As System.Threading.ThreadAbortException
        ' The batch rights check runs before the form is disabled, so a refusal leaves the screen
        ' untouched.
        If Not pclsTrxCompareBatchCommon.gf_ValidateBatchProcessUserSecurities() Then Exit Sub

        ' The form stays disabled for the whole run; both the Catch and the Finally block
        ' re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        '====================================================
        'Initialize Progress Bar 
        '====================================================
        pProgress = Nothing
        pProgress = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        pProgress.Priority = System.Threading.ThreadPriority.Highest
        pProgress.IsBackground = True
        pProgress.Start()

        Try
            With dgvDetails

                'scroll 1st column of datagridview
                If .Rows.Count > 0 Then
                    ' Places the selection on the Select cell of the first visible row, so the
                    ' grid starts at the top of the rows the user can see.
                    If .Rows(0).Visible Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For j = 0 To .RowCount - 1
                            If .Rows(j).Visible Then
                                .Rows(j).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Clears results from any earlier run so each row starts at status "",
                    ' progress 0 and a white background.
                    For j = 0 To .RowCount - 1
                        .Rows(j).Cells(1).ErrorText = "" 'clear error when re-processing
                        .Rows(j).Cells("Status").Value = ""
                        .Rows(j).Cells("Progress").Value = 0
                        .Rows(j).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
                
            End With
            ' Unticks ChkAll and also calls its handler directly, so unselected rows are hidden
            ' even when the box was already unticked and no CheckedChanged event fires; with no
            ' ticked rows nothing is hidden.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Saves the user's scroll position; both the normal path and Finally restore it with
            ' SetBack_UserChoose_first_VerticalScrollRowIndex_Display.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsTrxCompareExpectedBatch
                If rdnImport.Checked Then
                    ' The "Import" mode of gf_Validate must pass before any row is touched; if it
                    ' fails, the loop is skipped and the form is simply re-enabled.
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Import") = True Then
                        Application.DoEvents()
                        '---------------------------------
                        'Import data from Excel
                        '---------------------------------
                        For j = 0 To dgvDetails.Rows.Count - 1
                            ' Only rows whose Select cell is ticked are processed; each is
                            ' scrolled into view and the message queue is pumped, so the grid
                            ' repaints between files while the form is disabled.
                            If dgvDetails.Rows(j).Cells("Select").Value Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(j)
                                Application.DoEvents()
                                Me.BringToFront()
                                Application.DoEvents()
                                Me.Refresh()
                                Application.DoEvents()
                                ' The row index j tells the import which grid row to read its file
                                ' name from and write its results to.
                                .gf_ImportCompareExpected(dgvDetails, cboPeriod, txtImportLocation.Text, j, chkAllowReimport, Me.Name, cboVersion)
                            End If
                        Next
                        ' Keeps the finished status visible for one second before the form is
                        ' re-enabled.
                        Threading.Thread.Sleep(1000)
                    End If
                End If

                If rdnExport.Checked Then
                    ' The "Export" mode of gf_Validate is checked before any template is written.
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Export") = True Then
                        '---------------------------------
                        'Export the data into excel
                        '---------------------------------
                        Dim sMsg As String = ""
                        For j = 0 To dgvDetails.Rows.Count - 1
                            If dgvDetails.Rows(j).Cells("Select").Value Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(j)
                                '---------------------------------
                                'Export the data into excel
                                Application.DoEvents()
                                ' Progress moves 0 to 50 before the export and adds 50 on success,
                                ' so a finished row shows 100, and a failed row stays at 50.
                                dgvDetails.Rows(j).Cells("Progress").Value = 0
                                dgvDetails.Rows(j).Cells("Status").Value = "Export Comparison Expected Results data template"
                                dgvDetails.Rows(j).Cells("Progress").Value = 50
                                sMsg = ""
                                ' gf_ExportExpectedTemplate may fill sMsg with a reason; sMsg is
                                ' cleared before each row so one row's message is not carried over
                                ' to the next.
                                If .gf_ExportExpectedTemplate(dgvDetails, cboPeriod, txtImportLocation.Text, j, chkAllowReimport, cboVersion, Me.Name, sMsg) Then
                                    dgvDetails.Rows(j).Cells("FileName").ErrorText = ""
                                    dgvDetails.Rows(j).Cells("Status").Value = "Export completed"
                                    dgvDetails.Rows(j).Cells("Progress").Value = dgvDetails.Rows(j).Cells("Progress").Value + 50
                                    dgvDetails.Rows(j).Cells("Status").Style.BackColor = Color.LimeGreen
                                Else
                                    ' If the export fails without giving a reason, the row shows a
                                    ' default message about the file being open.
                                    If sMsg = "" Then
                                        sMsg = "Export template excel file failed - File is opened. Please close it."
                                    End If
                                    dgvDetails.Rows(j).Cells("Status").Value = sMsg
                                    ' Failed rows are coloured light yellow and successful ones
                                    ' lime green, so the outcome can be read at a glance.
                                    dgvDetails.Rows(j).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                                
                            End If
                        Next
                    End If
                End If
            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch exAbort
            ' ResetAbort cancels the automatic re-raise of a ThreadAbortException at the end of
            ' this Catch, so the handler can finish and re-enable the form.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Finally runs on every path, including other exceptions, which are not caught here,
            ' so the scroll position, cursor, busy indicator and enabled state are always
            ' restored.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            '----------------------------------------------------------
            'End Progress Bar Thread
            '----------------------------------------------------------
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Saves and closes only when the rights check, the "Save" validation and the save all succeed;
    ''' any failure leaves the form open with its data intact.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        '------------------------------------------
        'Insert into the database                                 
        '------------------------------------------
        Try
            With pclsTrxCompareExpectedBatch
                ' Passing True asks for the save-level rights check, while the delete action
                ' passes False.
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) = True Then
                            '----------------------------------
                            'Successfully Inserted
                            '   => Close form
                            '----------------------------------
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Exceptions from validation or saving are reported and the form stays open.
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same checks and save as save-and-close, but on success the screen is reset for a new batch
    ''' instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxCompareExpectedBatch
               
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) = True Then
                            '----------------------------------------------------------
                            'Successfully Inserted
                            '   => Maintain screen in add mode
                            '       1. disable all controls
                            '       2. enable all the related button
                            '----------------------------------------------------------
                            Call clearForm()
                            ' Rebuilds the grid empty, since clearForm leaves the rows in place.
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            ' Set after clearForm, whose text changes mark the form modified.
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
           
        Finally
            'nothing happened
        End Try
    End Sub

    ''' <summary>
    ''' After the user confirms, the rows on screen are kept and the batch name is blanked, so the
    ''' next name entered in cboBatch saves these rows as a new batch.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsTrxCompareBatchCommon
                If .gf_ValidateBatchProcessUserSecurities() Then
                    ' gf_ValidateCompareCommonCopy must accept the grid before the confirmation
                    ' prompt is shown.
                    If .gf_ValidateCompareCommonCopy(dgvDetails) = True Then
                        Dim lngMessage As MsgBoxResult
                        lngMessage = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If lngMessage = MsgBoxResult.Yes Then
                            blnCopy = True
                            ' sBatchName and the dirty flag are also cleared, so
                            ' cboBatch_Validated treats the next name as a fresh entry and does
                            ' not offer to save the old batch.
                            cboBatch.Text = ""
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                            sBatchName = ""
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        Finally

        End Try
    End Sub

#End Region

#Region "Main_Toolbar_Control"

    ''' <summary>
    ''' Hides the code column of the version lookup grid once it is bound, so the user sees only the
    ''' remaining columns.
    ''' </summary>
    Private Sub cboVersion_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CompareVer_Code").Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Shapes the period lookup columns for the year type reported by pgTransactionYearType.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                             Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' "Year" hides both codes and shows FiscalYear, "Quarter" hides the period code and
            ' renames the quarter column, and any other value is treated as a monthly period list.
            If pclsTrxCompareExpectedBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsTrxCompareExpectedBatch.pgTransactionYearType = "Quarter" Then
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

#End Region

#Region "cboBatch / Text Box Event Handler"

    ''' <summary>
    ''' Decides, when the batch name is confirmed, whether to load that batch, offer to save the
    ''' current one first, or treat the name as new, and finally records the result in sBatchName.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnMessage As Boolean, blnMessageN As Boolean, blnMessageY As Boolean
        Dim strEmployeeName As String

        '-----------------------------------------------------
        'if user key in the enter directly without querrying,
        'return false
        '-----------------------------------------------------
        If cboBatch.Text = "" Then Exit Sub

        ' Re-validating an unchanged name, for example when the combo loses focus again, does not
        ' reload the batch or prompt.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            '----------------------------------------------------
            'Leave the process for synchronised the form when 
            'Lookup of Employee ID
            '----------------------------------------------------

            strEmployeeName = ""

            '----------------------------------------------------
            'RetrieveRecord                                    
            '----------------------------------------------------

            With pclsTrxCompareExpectedBatch
                ' With no unsaved changes, the flow goes straight to loading the new name.
                If mblnDirty = FMergeBusiness.clsData.Modified.No Then
                    blnMessageY = True
                Else
                    ' A previously accepted batch with unsaved changes leads to the save prompt,
                    ' unless a copy is in progress, in which case the flow goes straight to
                    ' loading.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnMessageN = True
                            blnMessageY = False
                        Else
                            blnMessageN = False
                            blnMessageY = True
                        End If
                    Else
                        'To ensure that value binded can be updated into the database
                        'when user key in the value, it will be shown no changes.
                        'If new record cannot be found then return false.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, _
                                        ChkAll, Me.Name, cboVersion, blnMessage, chkShowAll, True) = True Then
                            If blnCopy = False Then
                                blnMessageN = True
                            Else
                                blnMessageY = True
                            End If
                        Else
                            blnMessageN = False
                        End If
                    End If

                    ' For example, after editing batch B1 and typing B2, the box is set back to B1
                    ' for the prompt. Yes saves B1 and then loads B2, No loads B2 without saving,
                    ' and Cancel leaves B1 in the box with no load.
                    If blnMessageN = True Then
                        strEmployeeName = cboBatch.Text  'to store current text
                        cboBatch.Text = sBatchName
                        lngMessage = CType(FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty), MsgBoxResult)
                        If lngMessage = MsgBoxResult.Yes Then
                            ' If the rights check passes but validation or saving fails,
                            ' blnMessageY stays False and the previous name remains in the box.
                            If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, rdnImport, cboVersion, txtImportLocation, "Save") = True Then
                                    ' Saves under sBatchName, the previous batch, not under the
                                    ' newly typed name.
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, cboVersion) = True Then
                                        cboBatch.Text = strEmployeeName
                                        blnMessageY = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnMessageY = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = strEmployeeName
                            blnMessageY = True 'to avoid retrieve record when duplicate name
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnMessageY = False
                        End If
                    End If
                End If

            End With
            If blnMessageY = True Then
                With pclsTrxCompareExpectedBatch
                    ' The call with True only tests whether the name exists. When it does and no
                    ' copy is pending, a second call with False fills the grid; during a copy the
                    ' same result means the new name is already in use.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, _
                                          ChkAll, Me.Name, cboVersion, blnMessage, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            ' The grid is hidden and its layout suspended while rows are filled,
                            ' which avoids a redraw for each row.
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, _
                                                   ChkAll, Me.Name, cboVersion, blnMessage, chkShowAll, False)

                            ' blnMessage, as it stands after the fill, decides whether the freshly
                            ' loaded batch counts as unmodified.
                            If blnMessage = True Then
                                mblnDirty = FMergeBusiness.clsData.Modified.No
                            Else
                                mblnDirty = FMergeBusiness.clsData.Modified.Yes
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            Dim lngResultMessage As DialogResult
                            ' The copy target name must be new; an existing name is rejected and
                            ' cleared, so sBatchName becomes "" below.
                            lngResultMessage = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            '------------------------------------------
                            'Clear the batch name in the form
                            '------------------------------------------
                            cboBatch.Text = ""
                        End If

                    Else
                        ' An unknown name is a new batch; it is marked modified only when it
                        ' differs from the last accepted name.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = FMergeBusiness.clsData.Modified.Yes
                        End If
                    End If
                End With
            Else
                ' Reached after Cancel, a refused rights check or a failed save; a non-empty name
                ' still marks the form modified.
                If cboBatch.Text.Trim <> "" Then
                    mblnDirty = FMergeBusiness.clsData.Modified.Yes
                End If
            End If
            ' Records whatever name is now in the box, including a restored or cleared one, as the
            ' baseline for the next validation.
            sBatchName = cboBatch.Text

        Finally
            '----------------------------------
            'Cursor turns back to default
            '----------------------------------
            Me.Cursor = Cursors.Default
            '----------------------------------
            'Execute events waiting in the message
            'queue
            '----------------------------------
            Application.DoEvents()
        End Try

    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Typing in the batch box removes any validation markers left by the last gf_Validate.
        objError.Clear()
    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' A value change counts as an edit only while some cell is selected.
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
        End If
    End Sub

    ''' <summary>
    ''' In import mode, entering a FileName cell opens a file picker in the import folder and writes
    ''' back only the chosen file's name.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        If rdnImport.Checked = True Then
            With dgvDetails
                If .Columns(e.ColumnIndex).Name = "FileName" Then

                    ' No dialog opens before Load has finished or while no import folder is set.
                    If blnDirty = False Then Exit Sub
                    If txtImportLocation.Text = "" Then Exit Sub

                    OpenFileDialog.InitialDirectory = txtImportLocation.Text
                    OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|" & _
                                             "Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"

                    OpenFileDialog.DefaultExt = "xls"
                    ' Index 1 makes the .xls filter the initial choice; the .xlsx filter is the
                    ' second entry.
                    OpenFileDialog.FilterIndex = 1
                    OpenFileDialog.RestoreDirectory = False

                    ' An existing name in the cell is preselected in the dialog.
                    If dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                        OpenFileDialog.FileName = dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If

                    If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
                        dgvDetails.Select()
                        ' Only the name part is stored, because the folder is kept separately in
                        ' txtImportLocation.
                        dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the import or export folder, starting from the current one when it exists
    ''' on disk.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog's tree starts at the desktop, so any folder beneath it can be reached.
        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        ' The current text is used as the starting selection only when it is non-empty and names
        ' an existing folder.
        If FMergeBusiness.clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(txtImportLocation.Text) Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If

        ' On Cancel SelectedPath still holds an earlier value, so only a confirmed choice is written back.
        If FolderBrowserDialog.ShowDialog(Me) = DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            ' control_TextChanged also handles this event and sets the flag whatever the text, so
            ' clearing the box also counts as a change.
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
        End If
    End Sub
#End Region

#Region "Check / UnCheck All Handler"

    ''' <summary>
    ''' Ticks or unticks Select on every row and mirrors the state into ChkAll, whose handler then
    ''' shows or hides rows.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer
            For i = 0 To dgvDetails.Rows.Count - 1
                ' Each assignment raises CellValueChanged, but the form is marked modified
                ' explicitly below in any case.
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next

            ' Changing ChkAll runs chkAll_CheckedChanged. Unticking here clears every Select cell
            ' first, so that handler finds no ticked row and hides nothing.
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
        Catch ex As Exception
            'nothing happened
        End Try
    End Sub

    ''' <summary>
    ''' Shows every row when ChkAll is ticked; when it is unticked, hides the rows whose Select cell
    ''' is unticked.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        '------------------------------------------
        '   Show all checkbox
        '------------------------------------------
        Try

            Dim blnHide As Boolean
            Dim inti, intC, intj As Integer

            ' An empty grid needs no work.
            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            If ChkAll.Checked = True Then
                '---------------------------------------------
                'Show all the row which is hidden
                'Change the group item => show up
                '---------------------------------------------
                For inti = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(inti).Visible = True
                Next
            Else
                ' The current cell is cleared first, because a DataGridView does not allow the row
                ' that holds the current cell to be hidden.
                dgvDetails.CurrentCell = Nothing
                ' Hiding happens only if at least one row is ticked, so the grid is never left
                ' with every row hidden; for example, three rows with only row 1 ticked leave only
                ' row 1 visible.
                For intC = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intC).Cells("Select").Value = True Then
                        blnHide = True
                        Exit For
                    End If
                Next

                If blnHide = True Then
                    For intj = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intj).Cells("Select").Value = False Then
                            dgvDetails.Rows(intj).Visible = False
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            'nothing happened
        End Try
    End Sub

#End Region

    '----------------------------------------
    'clear form
    '-   to set to default 
    '----------------------------------------
    Private Sub clearForm()
        ' Resets the header fields for a new batch; callers rebuild the grid and reset mblnDirty
        ' afterwards, since these assignments fire change handlers.
        cboBatch.Text = ""
        cboBatch.Focus()
        txtImportLocation.Text = ""
        ' Unticking fires chkShowAll_CheckedChanged, which unticks every Select cell; ticking
        ' ChkAll next then makes every row visible again.
        chkShowAll.Checked = False
        ChkAll.Checked = True
        ' With no remembered name and no copy pending, the next name typed is handled as a fresh
        ' entry by cboBatch_Validated.
        sBatchName = ""
        blnCopy = False
        cboVersion.Text = ""
    End Sub

    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged, cboVersion.TextChanged
        ' Any edit to the folder or the version clears the validation markers and marks the form
        ' modified.
        objError.Clear()
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub


    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        ' Passes the folder box, grid and ChkAll to the shared gf_AISelect routine, with objError
        ' for reporting problems.
        pclsTrxCompareBatchCommon.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)

    End Sub

    Private Sub rdnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        ' The AI select button is shown only in import mode, because CheckedChanged fires whenever
        ' the export option is switched on or off.
        If rdnExport.Checked = False Then
            btnAISelect.Visible = True
        Else
            btnAISelect.Visible = False
        End If
    End Sub

End Class
