''' <summary>
''' Lets a user build a named batch of entity rows in dgvDetails and then, for each ticked row,
''' either export a cash-flow template or import cash-flow transactions, depending on the
''' rbtnImport/rbtnExport choice. The form holds little logic of its own: it passes its controls to
''' the pclsBatchCashFlowExtra helper, which does the loading, validation, saving, deletion, export
''' and import. The form keeps three pieces of state between events: the accepted batch name in
''' sBatchName, copy mode in blnCopy, and unsaved changes in mblnDirty. A batch is loaded when
''' cboBatch is validated, and the user may first be asked to save pending changes. Processing runs
''' on the UI thread while a background thread shows the loading indicator, and Application.DoEvents
''' repaints each row's Status and Progress cells as the loop moves on.
''' </summary>
Public Class W_Batch_CashFlow_Extra

#Region "variable Declaration"
    ''' <summary>
    ''' Helper that every data operation goes through; handlers pass it the live controls rather
    ''' than values, so it reads and writes the grid and lookups directly.
    ''' </summary>
    Private pclsBatchCashFlowExtra As New clsBatchCashFlowExtra
    ''' <summary>
    ''' Folder picker kept between browses. Load, clearForm and each accepted batch change clear its
    ''' SelectedPath, so the next Browse starts from the text box or the default folder.
    ''' </summary>
    Private form As New FolderBrowserDialog
    ''' <summary>
    ''' Shared file dialog used when a FileName cell is entered in import mode; it keeps its last
    ''' FileName between rows unless the cell already holds a value.
    ''' </summary>
    Private OpenDialog As New OpenFileDialog
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-change state. Edits to the grid (other than Progress and Status), the option
    ''' lookups, the location text and the show-all box set it to Modified. Loading, saving, copying
    ''' and clearing reset it to UnModified. gf_CloseForm and gf_NavigateRecord read it to decide
    ''' whether to prompt.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set once a copy is confirmed and cleared only by clearForm. While it is set,
    ''' cboBatch_Validated treats the grid's rows as the content of a new batch instead of loading
    ''' one.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Batch name last accepted by cboBatch_Validated. It lets validation be skipped when the text
    ''' is unchanged, and it is the name put back into cboBatch when the user cancels or a save
    ''' fails.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Yes/No/Cancel answer from the navigate prompt in cboBatch_Validated.
    ''' </summary>
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Per-form default import folder, read back after gf_LoadLocalSaveFormDefaultDir is called
    ''' with it. It is also the fallback start folder for Browse.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Name of the running assembly; it is passed with the form name whenever the default folder is
    ''' loaded or saved, so the stored folder is tied to this form in this assembly.
    ''' </summary>
    Private currentAssemblyFullName As String = ""
#End Region

#Region " Form Events "

    ''' <summary>
    ''' Form Loading
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub W_Batch_CashFlow_Extra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab page is taken off at load, so it never appears on this form.
        Me.tabInfomation.TabPages.Remove(tabpSummary)

        ' Lookups are filled before the grid is set up, because the grid set-up is also given
        ' cboBatch.
        pclsBatchCashFlowExtra.gf_IntializeForm(cboEntity, cboPeriod, cboBatch, lblPeriod, cboExportOption, cboImportOption)

        'detail grid view
        dgvDetails.Visible = True
        ' The same call is repeated after Save & New and after Delete to rebuild an empty grid.
        pclsBatchCashFlowExtra.gf_dgvInitialize(dgvDetails, cboBatch, 2)
        'checkall
        ChkAll.Checked = True

        ' An empty SelectedPath makes Browse choose its start folder from the text box or the
        ' default folder.
        form.SelectedPath = ""

        'Get The default directory
        Me.currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        ' Loads the stored default folder for this form into sConsoleDefaultDir before the text
        ' box is filled from it.
        FMergeBusiness.clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, Me.sConsoleDefaultDir, Me.currentAssemblyFullName)
        Me.txtImportLocation.Text = sConsoleDefaultDir

        blnCopy = False

        ' Checking rbtnImport raises rbtnExport's CheckedChanged only if rbtnExport was checked
        ' before. The handler is therefore called directly so that the label and the option-lookup
        ' visibility always match import mode.
        rbtnImport.Checked = True
        rbtnExport_CheckedChanged(Nothing, Nothing)
        ' Reset last on purpose: filling txtImportLocation above fires control_TextChanged, which
        ' marks the form Modified, so the form would otherwise open dirty.
        mblnDirty = FMergeBusiness.clsData.Modified.UnModified

    End Sub

    ''' <summary>
    ''' Form Shown
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub W_Batch_CashFlow_Extra_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        cboBatch.Focus()
        Dim blnOK As Boolean
        ' The view-permission check runs on Shown rather than Load; when the user's group may not
        ' view "CFDataEntryBatch", the form closes right after it appears.
        blnOK = FMergeBusiness.clsData.gf_ValidateAllowViewForm("CFDataEntryBatch", FMergeBusiness.clsData.UserGroupId, False)
        If Not blnOK Then Me.Close()
    End Sub
#End Region

#Region "Toolbar Events"

    ''' <summary>
    ''' Close Form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm decides from the dirty state. Only a Yes answer goes through
        ' save-and-close, and that closes the form only if privilege checks, validation and the
        ' save all succeed.
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Delete Whole Record From Database
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        ' Without a batch name there is no record to delete.
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' The value returned for the batch is handed to the delete confirmation; a zero ends the
        ' delete before any prompt.
        Dim _intRetrieveDeleteRecord As Integer = pclsBatchCashFlowExtra.gf_RetrieveDeleteRecord(cboBatch.Text)
        If _intRetrieveDeleteRecord = 0 Then Exit Sub

        'set cursor
        Dim thrProgress As System.Threading.Thread = Nothing
        ' Starts the shared progress indicator on a background thread while the delete runs on the
        ' UI thread; the Finally block switches the loading circle off.
        thrProgress = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GlobalModule.BackgroundProcessBar))
        Me.Cursor = Cursors.WaitCursor
        thrProgress.Priority = Threading.ThreadPriority.Highest
        thrProgress.IsBackground = True
        thrProgress.Start()
        Try


            With pclsBatchCashFlowExtra
                Dim i As Integer
                'validate the user privileges
                If .gf_ValidateUserSecurities(False) Then

                    '1. delete table
                    If FMergeBusiness.clsData.gf_DeleteTrans(_intRetrieveDeleteRecord) = Windows.Forms.DialogResult.Yes Then


                        'change all grid to unchecked
                        For i = 0 To dgvDetails.Rows.Count - 1
                            ' Every row's Select cell is cleared before the batch is saved through
                            ' gf_SaveRecord, the same call the save buttons use.
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, cboExportOption, cboImportOption, Me.Name) Then
                            ' clearForm changes text boxes, which fires control_TextChanged and
                            ' marks the form dirty. For that reason the grid is rebuilt and
                            ' mblnDirty is reset afterwards, exactly as in Save & New.
                            clearForm()
                            pclsBatchCashFlowExtra.gf_dgvInitialize(dgvDetails, cboBatch, 2)
                            mblnDirty = FMergeBusiness.clsData.Modified.UnModified
                        End If

                    End If

                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            ' Runs on every exit path so the wait cursor and the loading circle never stay on
            ' after an error.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub

    ''' <summary>
    ''' Process Datagrid Details - file_name checking, col c & col d check
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        'validate user privilege
        If pclsBatchCashFlowExtra.gf_ValidateBatchProcessUserSecurities() = False Then
            Exit Sub
        End If

        ' The form is disabled during the loop because the repeated DoEvents calls would otherwise
        ' let the user click or edit rows while they are being processed.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        'set cursor
        Dim thrProgress As System.Threading.Thread = Nothing
        thrProgress = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GlobalModule.BackgroundProcessBar))
        Me.Cursor = Cursors.WaitCursor
        thrProgress.Priority = Threading.ThreadPriority.Highest
        thrProgress.IsBackground = True
        thrProgress.Start()

        Try

            ' Selects the Select cell of the first visible row; rows may already be hidden by the
            ' ChkAll filter, so the loop skips those.
            With Me.dgvDetails
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Errors, status text, progress and colour from any earlier run are cleared on
                    ' every row, so the results shown afterwards come only from this run.
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("FileName").ErrorText = ""
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next i

                End If
            End With

            ' Unchecking ChkAll may not raise its event if it is already unchecked, so the handler
            ' is also called directly. It hides the unticked rows when at least one row is ticked,
            ' leaving only the rows about to be processed.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Records the user's scroll position; the loop scrolls row by row, and the Finally
            ' block restores this position.
            Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()


            ' Validates the whole form in "Process" mode; on failure no row is processed, but the
            ' Finally block still re-enables the form.
            If pclsBatchCashFlowExtra.gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, cboExportOption, cboImportOption, "Process") Then
                With Me.dgvDetails

                    If .Rows.Count > 0 Then

                        Dim i As Integer
                        For i = 0 To .Rows.Count - 1

                            ' Only ticked rows are processed; an unticked row keeps the cleared
                            ' status set above.
                            If CBool(.Rows(i).Cells("Select").Value) = True Then

                                Me.dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)

                                System.Windows.Forms.Application.DoEvents()

                                ' Points cboEntity at the row's entity code, because the export
                                ' and import helpers are given the entity lookup rather than the
                                ' row's code.
                                Me.cboEntity.ReturnID(CStr(.Rows(i).Cells("Fin_Entity_Main_Code").Value), "Fin_Entity_Main_Code")
                                ' Progress for an export row goes 0, then 50 before the helper
                                ' call, then 100 on success (50 + 50, green). On failure it drops
                                ' back to 0 and the row turns light yellow with the message.
                                If rbtnExport.Checked Then
                                    Dim strStatusError As String

                                    Me.dgvDetails.Rows(i).Cells("Progress").Value = 0

                                    strStatusError = ""
                                    Me.dgvDetails.Rows(i).Cells("Status").Value = "Export Cash Flow transaction template"
                                    Me.dgvDetails.Rows(i).Cells("Progress").Value = 50
                                    System.Windows.Forms.Application.DoEvents()

                                    If pclsBatchCashFlowExtra.gf_LoadReport(dgvDetails, cboEntity, cboExportOption, cboPeriod, txtImportLocation.Text, i, strStatusError, Me.Name) Then

                                        .Rows(i).Cells("Status").Value = "Export completed"
                                        .Rows(i).Cells("Progress").Value = (.Rows(i).Cells("Progress").Value) + (50)
                                        .Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                        System.Windows.Forms.Application.DoEvents()
                                    Else
                                        .Rows(i).Cells("Progress").Value = 0

                                        ' When the helper reports no reason for a failed export,
                                        ' the row shows this fixed text as its status.
                                        If strStatusError = "" Then strStatusError = "Export template excel file failed - File is opened. Please close it."

                                        .Rows(i).Cells("Status").Value = strStatusError
                                        .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        System.Windows.Forms.Application.DoEvents()
                                    End If
                                End If

                                ' Import is handed entirely to gf_ImportCFTrans with the row
                                ' index, the folder and the rate/code/description controls; this
                                ' loop sets no status or progress for import rows.
                                If rbtnImport.Checked Then
                                    Me.BringToFront()
                                    System.Windows.Forms.Application.DoEvents()
                                    Me.Refresh()
                                    System.Windows.Forms.Application.DoEvents()
                                    pclsBatchCashFlowExtra.gf_ImportCFTrans(dgvDetails, cboPeriod, cboEntity, txtImportLocation.Text, i, _
                                                                            numAddAvrRate, numAddAvrCode, numAddAvrDesc, Me.Name, cboImportOption, _
                                                                            numAddCloRate, numAddCloCode, numAddCloDesc)
                                End If

                            End If
                        Next i

                    End If

                End With
            End If

            ' Restores the scroll position recorded before the loop.
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()


        Catch ex As System.Threading.ThreadAbortException

            ' Cancels the automatic re-raise of ThreadAbortException, so the form is re-enabled
            ' and stays usable instead of the abort ending the UI thread.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Repeats the restore and re-enable steps, so the form is usable again after any exit
            ' path, including an error raised mid-loop.
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Save and close Functions
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsBatchCashFlowExtra
                ' Privilege check, then validation in "Save" mode, then the save; the form closes
                ' only when gf_SaveRecord returns True.
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, cboExportOption, cboImportOption, "Save") Then

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, cboExportOption, cboImportOption, Me.Name) Then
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
    ''' Save and New Function 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsBatchCashFlowExtra

                ' Same checks as save-and-close; on success the form is reset for a new batch
                ' instead of closing.
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, cboExportOption, cboImportOption, "Save") Then

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, cboExportOption, cboImportOption, Me.Name) Then
                            ' Clearing fires text-change handlers that mark the form dirty, so the
                            ' grid is rebuilt and mblnDirty is reset after it.
                            clearForm()
                            pclsBatchCashFlowExtra.gf_dgvInitialize(dgvDetails, cboBatch, 2)
                            mblnDirty = FMergeBusiness.clsData.Modified.UnModified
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
    ''' Copy Function
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsBatchCashFlowExtra
                'validate the user privileges
                If .gf_ValidateBatchProcessUserSecurities() = False Then
                    Exit Try
                End If
                ' gf_ValidateCopy checks the grid first, and the "Copy" confirmation is shown only
                ' when it returns True.
                If .gf_ValidateCopy(dgvDetails) Then
                    Dim lngMessage As DialogResult
                    lngMessage = GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If lngMessage = Windows.Forms.DialogResult.Yes Then
                        ' The rows stay in the grid while the batch name and sBatchName are
                        ' emptied. The next name typed is then validated as a new batch in copy
                        ' mode. If gf_RetrieveRecord returns True for that name, the
                        ' ExistBatchName message is shown and the name is cleared.
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = FMergeBusiness.clsData.Modified.UnModified
                        sBatchName = ""
                    End If
                End If
            End With
        Catch ex As Exception

        Finally

        End Try

    End Sub

#End Region

#Region "FMerge_Look Up Events"

    ''' <summary>
    ''' Server Side Datasource Loading
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        ' Hides the code columns of the entity lookup, leaving the renamed Description column as
        ' the visible name.
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With Me.cboPeriod.frmLookUpDGV.dgvLookUp

            ' The period lookup's columns depend on pgTransactionCashFlowYearType: "Year" and
            ' "Quarter" get their own layouts, and any other value gets the period layout.
            If pclsBatchCashFlowExtra.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsBatchCashFlowExtra.pgTransactionCashFlowYearType = "Quarter" Then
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

    'ParameterID
    Private Sub cboOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExportOption.DataCompleteBinding, cboImportOption.DataCompleteBinding

        ' One handler serves both the export and the import option lookups, so the grid to adjust
        ' is taken from the sender.
        Dim lkControl As DrateTix.FMerge_LookUpDGV
        lkControl = CType(sender, DrateTix.FMerge_LookUpDGV)

        With lkControl.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False

        End With

    End Sub
    ''' <summary>
    ''' Checking for Batch Details saved.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        ' An empty name loads nothing and leaves sBatchName unchanged.
        If Me.cboBatch.Text = "" Then
            Exit Sub
        End If

        'If validate the cell, let cellvalue changed
        If Me.cboBatch.Text = sBatchName Then
            Exit Sub
        End If

        Try
            Dim strBatchCode As String = ""
            Dim blnSaveResult As Boolean
            Dim blnToSaveChanges As Boolean
            Dim blnDataExist As Boolean
            Dim blnError As Boolean
            Dim blnRetrieve As Boolean

            With pclsBatchCashFlowExtra
                ' Branch choice: an unmodified form loads directly. A dirty form with an accepted
                ' name prompts, unless in copy mode. A dirty form with no accepted name prompts
                ' only when the check call (last argument True) returns True and copy mode is off.
                ' Otherwise it loads nothing.
                If mblnDirty = FMergeBusiness.clsData.Modified.UnModified Then
                    blnToSaveChanges = True
                ElseIf sBatchName <> "" Then

                    If Not blnCopy Then
                        blnError = True
                        blnToSaveChanges = False
                    Else
                        blnError = False
                        blnToSaveChanges = True
                    End If
                ElseIf .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, _
                                                cboExportOption, cboImportOption, blnDataExist, chkShowAll, True) Then

                    If Not blnCopy Then
                        blnError = True
                    Else
                        blnToSaveChanges = True
                    End If

                Else
                    blnError = False
                End If

                If blnError Then

                    ' The typed name is kept aside and the old name put back, so that a Yes saves
                    ' the pending rows under the batch they belong to.
                    strBatchCode = cboBatch.Text
                    cboBatch.Text = sBatchName

                    lngMessage = FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty)

                    ' Yes saves under the old name and then switches to the new one. No discards
                    ' the edits and switches. Cancel stays on the old name. When validation fails
                    ' after Yes, the old name simply stays.
                    If lngMessage = MsgBoxResult.Yes Then

                        If .gf_ValidateUserSecurities(True) Then
                            If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, cboExportOption, cboImportOption, "Save") Then
                                blnSaveResult = .gf_SaveRecord(dgvDetails, _
                                                               cboBatch.Text, _
                                                               txtImportLocation, _
                                                               cboExportOption, _
                                                               cboImportOption, _
                                                               Me.Name)

                                If blnSaveResult Then
                                    cboBatch.Text = strBatchCode
                                    blnToSaveChanges = True
                                End If

                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnToSaveChanges = False
                        End If

                    ElseIf lngMessage = MsgBoxResult.No Then
                        cboBatch.Text = strBatchCode
                        blnToSaveChanges = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        blnToSaveChanges = False
                    End If

                End If

                ' Skipped after Cancel or a failed save; the first retrieve (last argument True)
                ' decides whether the full load below runs.
                If blnToSaveChanges Then
                    blnRetrieve = .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, _
                                                           ChkAll, _
                                                           cboExportOption, _
                                                           cboImportOption, _
                                                           blnDataExist, chkShowAll, True)

                    If blnRetrieve Then
                        If Not blnCopy Then

                            ' The grid is hidden and its layout suspended while the second
                            ' retrieve (last argument False) fills it, to avoid repainting row by
                            ' row.
                            Me.dgvDetails.Visible = False
                            Me.dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, _
                                                                  ChkAll, _
                                                                  cboExportOption, _
                                                                  cboImportOption, _
                                                                  blnDataExist, chkShowAll, False)

                            ' A batch that gf_RetrieveRecord reports through blnDataExist as
                            ' having data starts clean. One without data starts Modified, so
                            ' leaving it triggers the save prompt.
                            If blnDataExist Then
                                mblnDirty = FMergeBusiness.clsData.Modified.UnModified
                            Else
                                mblnDirty = FMergeBusiness.clsData.Modified.Modified
                            End If
                            Me.dgvDetails.ResumeLayout()
                            Me.dgvDetails.Visible = True
                        Else
                            ' In copy mode, a name for which the check returns True is rejected
                            ' and cleared, so the copied rows cannot be attached to it.
                            Dim Msg As Windows.Forms.DialogResult
                            Msg = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            cboBatch.Text = ""
                        End If
                    Else
                        ' When the check returns False, the name is kept as a new batch and marked
                        ' dirty if it differs from the last accepted one.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = FMergeBusiness.clsData.Modified.Modified
                        End If

                    End If

                Else
                    ' When no load happened, any non-empty name leaves the form dirty.
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = FMergeBusiness.clsData.Modified.Modified
                    End If
                End If

            End With

            ' Whatever the combo now shows (the new name, the restored old name or an empty one)
            ' becomes the accepted name for the next validation.
            form.SelectedPath = ""
            sBatchName = cboBatch.Text

        Finally
            ' There is no Catch here, so an exception reaches the caller only after the cursor is
            ' reset.
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        End Try

    End Sub

    ''' <summary>
    ''' Clear All error when text changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' clear all errors
        objError.Clear()
    End Sub


#End Region

#Region "Grid View Methods"

    ''' <summary>
    ''' Pop up FileOpenDialog
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter

        Dim RowselectionDiaOPd As New OpenFileDialog

        ' The file dialog opens as soon as a FileName cell is entered, but only in import mode.
        If rbtnImport.Checked = True Then
            If Me.dgvDetails.Columns(e.ColumnIndex).Name = "FileName" Then

                ' Without an import folder there is no starting directory, so no dialog is shown.
                If txtImportLocation.Text = "" Then
                    Exit Sub
                End If

                ' to show only the text selection
                With OpenDialog
                    .InitialDirectory = txtImportLocation.Text
                    ' FilterIndex 1 selects the .xls entry of this two-entry filter.
                    .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                    .DefaultExt = "xls"
                    .FilterIndex = 1
                    .RestoreDirectory = False
                End With

                With dgvDetails
                    ' Retrieve the file location from the text cell if it is not null.
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                        OpenDialog.FileName = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                    ' Only update file name if selection is not cancelled.	
                    If OpenDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Update file name and full path	
                        .Select()
                        ' Only the file name is stored in the cell; the folder comes from
                        ' txtImportLocation, which is what processing is given.
                        .CurrentCell.Value = System.IO.Path.GetFileName(OpenDialog.FileName)
                    End If
                End With


            End If
        End If

    End Sub


    ''' <summary>
    ''' Datagridview changed function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With dgvDetails

                ' Changes made while no cell is selected do not mark the form dirty. Progress and
                ' Status are excluded because processing writes them.
                If .SelectedCells.Count > 0 Then
                    If Not e.ColumnIndex = .Columns("Progress").Index And Not e.ColumnIndex = .Columns("Status").Index Then
                        'To update the row modified to be in Edit Mode.
                        mblnDirty = FMergeBusiness.clsData.Modified.Modified
                    End If

                End If
            End With
        Catch exp As Exception

        End Try
    End Sub

#End Region

#Region "Button Events"

    ''' <summary>
    ''' Import File Location - Browse
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' The default folder is passed to CheckFolderExists before it can be used as a start
        ' folder below.
        FMergeBusiness.clsExtended.CheckFolderExists(sConsoleDefaultDir)

        form.RootFolder = System.Environment.SpecialFolder.Desktop

        ' Start folder order: the folder picked in this session, then the text box folder if it
        ' exists on disk, then the default folder.
        If form.SelectedPath = "" Then
            If FMergeBusiness.clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtImportLocation.Text) Then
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

        ' Cancelling leaves the import location unchanged.
        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = form.SelectedPath
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Check/Uncheck All Function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            With dgvDetails
                Dim i As Integer
                ' Sets every row's Select cell to match the box. Ticking it ticks all rows and
                ' shows them all. Unticking it unticks all rows, and chkAll_CheckedChanged then
                ' finds no ticked row and leaves every row visible.
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Select").Value = chkShowAll.Checked
                Next

                If chkShowAll.Checked Then
                    ChkAll.Checked = True

                Else
                    ChkAll.Checked = False
                End If
            End With
            ' Ticking or unticking rows counts as a change even when no row value actually
            ' differs.
            mblnDirty = FMergeBusiness.clsData.Modified.Modified
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Show/Hide Checked/Uncheck Rows
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged

        Dim blnChecked As Boolean

        Try
            With dgvDetails

                'if no datasource
                If .Rows.Count <= 0 Then
                    Exit Sub
                End If

                If ChkAll.Checked Then

                    Dim i As Integer

                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Visible = True
                    Next i

                Else


                    Dim i As Integer

                    ' The current cell is cleared before rows are hidden, so that no hidden row
                    ' holds the current cell.
                    .CurrentCell = Nothing

                    ' Rows are filtered only when at least one is ticked. For example, with 5 rows
                    ' of which rows 1 and 3 are ticked, rows 0, 2 and 4 are hidden. With none
                    ' ticked, all 5 stay visible, so the grid never goes blank.
                    For i = 0 To .RowCount - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            blnChecked = True
                            Exit For
                        End If
                    Next i

                    If blnChecked Then

                        For i = 0 To .RowCount - 1
                            If .Rows(i).Cells("Select").Value = False Then .Rows(i).Visible = False
                        Next i

                    End If


                End If


            End With
        Catch ex As Exception

        End Try


    End Sub

#End Region

#Region "Other Methods"

    ''' <summary>
    ''' Clear Forms's Value
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub clearForm()

        ' Resets the session state used by Browse, batch validation and copy, and puts the
        ' show-all and filter boxes back to their load-time values.
        form.SelectedPath = ""
        cboBatch.Text = ""
        cboBatch.Focus()

        chkShowAll.Checked = False
        ChkAll.Checked = True

        sBatchName = ""
        blnCopy = False

        ' Reloads the stored default folder, since btnSetDefaultDir may have changed it during the
        ' session.
        Call FMergeBusiness.clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, Me.sConsoleDefaultDir, Me.currentAssemblyFullName)

        txtImportLocation.Text = sConsoleDefaultDir
        ' Both option lookups are returned to the entry whose ParameterID is "1".
        cboImportOption.ReturnID("1", "ParameterID")
        cboExportOption.ReturnID("1", "ParameterID")

    End Sub

    ''' <summary>
    ''' All datas changed, to make the form dirty
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExportOption.TextChanged, txtImportLocation.TextChanged, cboImportOption.TextChanged
        ' clear all errors
        objError.Clear()
        ' Any change to the options or the location clears validation marks and marks the form
        ' dirty.
        mblnDirty = FMergeBusiness.clsData.Modified.Modified
    End Sub

#End Region


    ''' <summary>
    ''' The import and export lookups share one position and one label, and only one is visible at a
    ''' time; the AI-select button exists only in import mode.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged
        If rbtnExport.Checked = False Then
            lblExportOption.Text = "Import Option"
            cboExportOption.Visible = False
            cboImportOption.Visible = True
            btnAISelect.Visible = True
        Else
            lblExportOption.Text = "Export Option"
            cboExportOption.Visible = True
            cboImportOption.Visible = False
            btnAISelect.Visible = False
        End If
    End Sub

    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        With pclsBatchCashFlowExtra
            ' Gives the helper the error provider, the import folder box, the grid and ChkAll for
            ' the AI selection.
            .gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
        End With
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim DefaultDir As String
        With pclsBatchCashFlowExtra
            ' The folder is validated with the two-argument overload before it can become the
            ' default.
            If .gf_Validate(objError, txtImportLocation) = False Then
                Exit Sub
            End If
        End With
        ' Stores the folder as this form's default and updates sConsoleDefaultDir, so later Browse
        ' fallbacks and clearForm use it.
        FMergeBusiness.clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, Me.currentAssemblyFullName)
        DefaultDir = txtImportLocation.Text
        Me.sConsoleDefaultDir = DefaultDir
    End Sub
End Class
