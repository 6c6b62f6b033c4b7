' Windows Forms screen for defining, saving, deleting, copying and running named NTFS report
' batches. Each batch holds an output folder, a file name, a group or an entity, a period type,
' report options and a grid of rows to export. Loading, saving and exporting go through
' pclsRptPackageNTFSBatch, while pclsRptPackageCommon supplies security checks, workbook creation
' and worksheet cleanup. Edit handlers set mblnDirty to 1, and load, save, delete and copy reset
' it to 0; cboBatch_Validated reads it together with sBatchName and blnCopy to decide whether to
' prompt, save, load or treat a typed name as new.
Imports System.IO
Imports FMergeBusiness
Imports MelbeTor

Public Class Rpt_Package_NTFS_Batch
    Inherits DrateTix.bsForm
    ''' <summary>
    ''' Owns the batch record: form initialisation, grid setup, validation, retrieval, saving,
    ''' deletion and the per-row export.
    ''' </summary>
    Private pclsRptPackageNTFSBatch As New clsRptPackageNTFSBatch
    Private pclsEntity As New clsEntity
    ''' <summary>
    ''' Supplies the shared checks and workbook steps: user and batch-process security, copy
    ''' validation, folder validation, Excel file creation and removal of unwanted worksheets.
    ''' </summary>
    Private pclsRptPackageCommon As New clsRptPackageCommon
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Tracks unsaved edits; the code here only ever assigns 0 after a load, save, delete or copy
    ''' and 1 after an edit, and cboBatch_Validated and the close button read it.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Private blnDirty As Boolean

    ''' <summary>
    ''' True after a confirmed Copy until clearForm runs; it makes cboBatch_Validated treat an
    ''' existing batch name as a clash instead of loading it.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Name of the batch last handled by cboBatch_Validated; an empty value means no batch is
    ''' loaded, and an equal name makes validation return early.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Holds the answer from gf_NavigateRecord so cboBatch_Validated can branch on Yes, No or
    ''' Cancel.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    ''' <summary>
    ''' Default output folder loaded by clearForm and updated by btnSetDefaultDir; btnBrowse falls
    ''' back to it when the import location is empty or missing.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Simple name of the running assembly, passed with the form name when the default folder is
    ''' loaded or stored.
    ''' </summary>
    Private currentAssemblyFullName As String = ""

    Private Sub Rpt_Package_NTFS_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The Summary tab is removed before anything else, so it is never shown on this form.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        pclsRptPackageNTFSBatch.gf_IntializeForm(cboFromPeriod, lblFromPeriod, cboGroup, cboEntity, cboTransaction, cboCategory, cboView, cboBatch)

        dgvDetails.Visible = True

        pclsRptPackageNTFSBatch.gf_dgvInitialize(dgvDetails)

        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName.Name

        ' clearForm changes many controls whose change handlers set mblnDirty to 1, so the flags
        ' are reset only after it returns.
        Call clearForm()
        ChkAll.Checked = True 'To allow user Choose detail for selection or not
        blnCopy = False
        blnDirty = True
        mblnDirty = 0

        ' Runs after the form is fully set up; if the user group may not view this form, the form
        ' closes straight away.
        If (clsData.gf_ValidateAllowViewForm("RptPackageNTFS", clsData.UserGroupId, False) = False) Then
            Me.Close()
        End If

    End Sub
#Region "Tool Bar"

    ''' <summary>
    ''' Asks gf_CloseForm about unsaved changes, passing mblnDirty, and on Yes runs the
    ''' save-and-close path, which closes the form only when validation and saving succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' Nothing is deleted without a batch name, and gf_RetrieveDeleteRecord returning
        ' RecordState.NoRecord ends the handler before the progress thread starts.
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        Dim lngStatus As Integer

        lngStatus = pclsRptPackageNTFSBatch.gf_RetrieveDeleteRecord(cboBatch.Text)

        If lngStatus = RecordState.NoRecord Then
            Return
        End If


        ' The progress thread runs BackgroundProcessBar at highest priority as a background
        ' thread, so it cannot keep the process alive after the form closes.
        Dim thrProcessBar As System.Threading.Thread
        thrProcessBar = Nothing
        thrProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = Threading.ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()

        Try

            With pclsRptPackageNTFSBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(False, "RptPackageNTFS") = True Then

                    ' The deletion prompt is built from the status returned by
                    ' gf_RetrieveDeleteRecord, and nothing changes unless the answer is Yes.
                    If (clsData.gf_DeleteTrans(lngStatus) = Windows.Forms.DialogResult.Yes) Then

                        ' Every row's Select flag is cleared first, so the record passed to
                        ' gf_SaveRecord carries no selected rows.
                        For intcounter As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(intcounter).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove) = True Then
                            ' After a successful save the form goes back to its defaults and the
                            ' grid is rebuilt; mblnDirty is reset last because clearForm sets it
                            ' through change handlers.
                            clearForm()
                            pclsRptPackageNTFSBatch.gf_dgvInitialize(dgvDetails)
                            mblnDirty = 0
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on every exit path, including the early return after a failed security check or
            ' prompt, so the cursor and the loading circle are always restored.
            Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try


    End Sub

    ''' <summary>
    ''' Exports every selected grid row into one workbook at import location\file name.xlsx and
    ''' writes each row's outcome into its Status and Progress cells. The form stays disabled during
    ''' the run, and the Finally block enables it again even when an early Exit Sub leaves the Try.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If pclsRptPackageCommon.gf_ValidateBatchProcessUserSecurities("RptPackageNTFS") = False Then
            Exit Sub
        End If


        Dim thrProgressBar As System.Threading.Thread
        Dim intCounter As Int32
        Dim blnIsCreated As Boolean
        Dim intCounters As Integer
        Dim strGroupCode As String
        Dim strEntityCode As String
        Dim strCategoryID As String
        Dim strPeriodCode As String
        Dim strTransactionID As String
        Dim strViewID As String
        Dim strMessage As String

        Me.Enabled = False
        Me.BringToFront()

        'Refresh form
        Me.Refresh()

        thrProgressBar = Nothing
        thrProgressBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        thrProgressBar.Priority = Threading.ThreadPriority.Highest
        thrProgressBar.IsBackground = True
        thrProgressBar.Start()

        Try

            With dgvDetails

                ' Puts the Select cell of the first visible row in focus, then clears any error
                ' text, status, colour and progress left by a previous run.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For intCounter = 0 To .RowCount - 1
                            If .Rows(intCounter).Visible = True Then
                                .Rows(intCounter).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    For intCounter = 0 To .RowCount - 1
                        .Rows(intCounter).Cells(1).ErrorText = ""
                        .Rows(intCounter).Cells("Status").Value = ""
                        .Rows(intCounter).Cells("Progress").Value = 0
                        .Rows(intCounter).Cells("Status").Style.BackColor = Color.White
                    Next
                End If

            End With
            ' The handler is called explicitly because CheckedChanged does not fire when ChkAll is
            ' already unchecked; either way the grid then shows only the selected rows, if any are
            ' selected.
            chkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display() 'It helps user to get previous location when user start process or save the form

            With pclsRptPackageNTFSBatch
                ' The "Export" mode of gf_Validate is used here, while the save paths pass "Save".
                If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, txtImportLocation, "Export") = True Then
                    blnIsCreated = False
                    ' blnIsCreated is cleared before gf_CreateExcelFile and read after the loop;
                    ' if creation fails the export stops, and Finally re-enables the form.
                    If pclsRptPackageCommon.gf_CreateExcelFile(txtImportLocation, txtFileName, blnIsCreated) = False Then
                        Exit Sub
                    End If

                    strMessage = ""
                    ' The export stops with a warning when clsExtended reports that the target
                    ' workbook is open, the path being built as folder, backslash, file name and
                    ' .xlsx.
                    If clsExtended.gf_ValidateExcelFileIsOpen(Trim(txtImportLocation.Text) & "\" & Trim(txtFileName.Text) & ".xlsx", strMessage) = False Then
                        gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Exit Sub
                    End If

                    strMessage = ""
                    intCounters = 0
                    ' The lookup values are read once before the loop, because they are the same
                    ' for every row.
                    strPeriodCode = cboFromPeriod.Text("Fin_Period_Code")
                    ' Exactly one of the two codes is real and the other is "0". With a group
                    ' chosen, the group box's code goes into strEntityCode and strGroupCode is
                    ' "0"; otherwise strEntityCode is "0" and strGroupCode comes from the entity
                    ' box. In the gf_ExportRpt call each code follows the text of the box it came
                    ' from.
                    If cboGroup.Text.Trim <> "" Then
                        strEntityCode = cboGroup.Text("Fin_Entity_Main_Code")
                        strGroupCode = "0"
                    Else
                        strEntityCode = "0"
                        strGroupCode = cboEntity.Text("Fin_Entity_Main_Code")
                    End If

                    strCategoryID = cboCategory.Text("ParameterID")
                    strTransactionID = cboTransaction.Text("ParameterID")
                    strViewID = cboView.Text("ParameterID")

                    ' Only rows whose Select cell is True are exported, and every row is attempted
                    ' even after an earlier row fails.
                    For intCounter = 0 To dgvDetails.Rows.Count - 1
                        If dgvDetails.Rows(intCounter).Cells("Select").Value = True Then

                            'Added on 3 Jan 2011 to automatically scrooll down the datagrid coordinate with export progress
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intCounter) 'This Application Doevent is beter put inside this function to solve make scrooll down auto
                            ' Scrolls the grid to the current row and lets the UI repaint between
                            ' rows while the form is disabled.
                            Application.DoEvents()

                            dgvDetails.Rows(intCounter).Cells("Progress").Value = 0
                            dgvDetails.Rows(intCounter).Cells("Status").Value = "Retrive NTFS report data"
                            dgvDetails.Rows(intCounter).Cells("Progress").Value = 20

                            strMessage = ""
                            ' intCounters is passed in with every row and read after the loop to
                            ' decide what happens to the workbook; strMessage can come back
                            ' holding the reason for a failure.
                            If .gf_ExportRpt(dgvDetails, cboFromPeriod.Text, strPeriodCode, txtImportLocation, cboGroup.Text, strEntityCode, cboEntity.Text, strGroupCode, txtFileName, strCategoryID, strTransactionID, strViewID, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove, intCounter, strMessage, intCounters) = True Then

                                dgvDetails.Rows(intCounter).Cells("Status").Value = "The NTFS report has been successfully updated in the master Excel file"
                                dgvDetails.Rows(intCounter).Cells("Progress").Value = 100
                                dgvDetails.Rows(intCounter).Cells("Status").Style.BackColor = Color.LimeGreen
                            Else
                                ' A failure message is written only when gf_ExportRpt has left the
                                ' Status cell empty; otherwise the cell keeps its current text.
                                ' The long generic message is used when strMessage comes back
                                ' empty.
                                If dgvDetails.Rows(intCounter).Cells("Status").Value = "" Then
                                    If strMessage = "" Then
                                        strMessage = "The error occurs during one of the following processes: exporting the NTFS report Excel file, formatting the exported file, or copying the worksheet from the exported NTFS report file into the master Excel workbook."
                                    End If

                                    dgvDetails.Rows(intCounter).Cells("Status").Value = strMessage
                                    dgvDetails.Rows(intCounter).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    dgvDetails.Rows(intCounter).Cells("Progress").Value = 0
                                End If
                            End If
                        End If
                    Next

                    ' Cleanup applies only to a workbook created in this run. If intCounters is
                    ' non-zero after the loop, unwanted worksheets are removed using the
                    ' Notes_Main_Description column. If it is still zero, the new file is deleted,
                    ' and any error during the delete is ignored.
                    If blnIsCreated = True Then
                        If intCounters <> 0 Then
                            pclsRptPackageCommon.gf_RemoveUnwantedWorksheet(dgvDetails, "Notes_Main_Description", txtImportLocation, txtFileName)

                        Else
                            Try
                                If File.Exists(Me.txtImportLocation.Text & "\" & Me.txtFileName.Text & ".xlsx") = True Then
                                    File.Delete(Me.txtImportLocation.Text & "\" & Me.txtFileName.Text & ".xlsx")
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                End If
            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display() 'It helps user to get previous location when user start process or save the form

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True 'Added on 22 Nov 2011
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' The grid scroll position is restored again here, so it comes back even after an
            ' early exit.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display() 'It helps user to get previous location when user start process or save the form

            Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True 'Added on 22 Nov 2011
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub

    ''' <summary>
    ''' Security, then "Save" validation, then the save; the form closes only when all three
    ''' succeed, and any exception goes to gf_ErrorHandler.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click


        Try

            With pclsRptPackageNTFSBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageNTFS") = True Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, txtImportLocation, "Save") = True Then

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove) = True Then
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
    ''' Same checks and save as save-and-close, but on success the form is cleared and the grid
    ''' rebuilt for a new batch, and mblnDirty is reset after clearForm has set it.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try

            With pclsRptPackageNTFSBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageNTFS") = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove) = True Then
                            clearForm()
                            pclsRptPackageNTFSBatch.gf_dgvInitialize(dgvDetails)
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
    ''' Copy keeps the grid and every field but drops the batch name. After this, typing a name that
    ''' already exists shows ExistBatchName and clears the box; a new name only sets mblnDirty to 1,
    ''' so the copied settings are saved under it. Any exception here is swallowed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try

            With pclsRptPackageCommon
                If .gf_ValidateBatchProcessUserSecurities("RptPackageNTFS") = True Then
                    If .gf_ValidateCommonCopy(dgvDetails) = True Then
                        If gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False) = Windows.Forms.DialogResult.Yes Then
                            ' sBatchName is cleared along with the text so the next name typed is
                            ' not skipped by the early return in cboBatch_Validated.
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = 0 'Value Modified or Not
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
#Region "Lookup"

    ''' <summary>
    ''' Hides the code column in the group lookup grid so only the description is shown.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Group and entity exclude each other. Any non-empty group clears the entity, which in turn
    ''' fires cboEntity_TextChanged, and the entity box stays disabled until the group is emptied.
    ''' The default file name is rebuilt first, because it depends on both boxes.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        Call pf_DefaultFileNameDetail()
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
        Else
            Me.cboEntity.Enabled = False

        End If

    End Sub
    ''' <summary>
    ''' Hides the code column in the entity lookup grid and labels the description column Entity
    ''' Name.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Choosing an entity clears and disables the group and also fixes the view to ParameterID "1"
    ''' and disables it; emptying the entity enables both boxes again.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        Call pf_DefaultFileNameDetail()
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        If Me.cboEntity.Text.Trim = "" Then
            Me.cboGroup.Enabled = True
            Me.cboView.Enabled = True
        Else
            Me.cboGroup.Enabled = False
            Me.cboView.ReturnID("1", "ParameterID")
            Me.cboView.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' One handler serves the transaction, view and category lookups, which share the same
    ''' parameter columns, so only the Description column is shown.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransaction.DataCompleteBinding, cboView.DataCompleteBinding, cboCategory.DataCompleteBinding
        Dim oSender As DrateTix.FMerge_LookUpDGV

        oSender = CType(sender, DrateTix.FMerge_LookUpDGV)
        With oSender.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With

        oSender = Nothing
    End Sub

    ''' <summary>
    ''' The period lookup's ReturnValue selects one of three column layouts: fiscal year, quarter or
    ''' fiscal period; any other value leaves the grid as bound.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            Select Case cboFromPeriod.ReturnValue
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
#End Region

    ''' <summary>
    ''' Decides what a newly entered batch name means. With no unsaved edits (mblnDirty 0) the name
    ''' is loaded directly. With edits on a loaded batch, the user is asked to save first unless in
    ''' copy mode. With edits but no loaded batch, the name is checked with gf_RetrieveRecord: a
    ''' match asks to save (or loads in copy mode), and no match leaves the name to be treated as
    ''' new.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        Dim strBatchName As String
        Dim blnNavigate As Boolean
        Dim blnConfirm As Boolean
        Dim blnRetrieve As Boolean
        Dim intResult As DialogResult

        If cboBatch.Text = "" Then
            Exit Sub
        End If
        ' Re-validating the same name does nothing, because sBatchName is set to cboBatch.Text at
        ' the end of every pass.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            strBatchName = ""

            With pclsRptPackageNTFSBatch

                If mblnDirty = 0 Then
                    'When it is the first time return the form
                    blnRetrieve = True
                Else
                    If sBatchName <> "" Then 'to handle if user enter data in form with clicking the New Buttom
                        If blnCopy = False Then
                            blnConfirm = True
                            blnRetrieve = False
                        Else
                            blnConfirm = False
                            blnRetrieve = True
                        End If
                    Else
                        ' The True final argument is also used in the second stage below, where
                        ' only the Boolean result decides the branch before the False call does
                        ' the loading.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove, blnNavigate, chkShowAll, True) = True Then
                            If blnCopy = False Then 'For copy do not need to run because finvalid
                                blnConfirm = True
                            Else
                                blnRetrieve = True
                            End If
                        Else
                            blnConfirm = False
                        End If
                    End If

                    If blnConfirm = True Then
                        ' The typed name is stashed and the old name put back, so any save made
                        ' from the prompt goes to the batch being left, not to the new one.
                        strBatchName = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageNTFS") = True Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboFromPeriod, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, txtImportLocation, "Save") = True Then
                                    ' If validation or saving fails, the box keeps the old name
                                    ' and blnRetrieve stays False, so the user remains on the
                                    ' unsaved batch.
                                    If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove) = True Then
                                        cboBatch.Text = strBatchName
                                        blnRetrieve = True
                                    End If
                                End If
                            Else
                                ' Without save rights the old name is kept and nothing is loaded.
                                cboBatch.Text = sBatchName
                                blnRetrieve = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = strBatchName
                            blnRetrieve = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnRetrieve = False
                        End If
                    End If
                End If
            End With


            If blnRetrieve = True Then
                With pclsRptPackageNTFSBatch
                    ' Example: an existing name typed with mblnDirty 0 and blnCopy False returns
                    ' True here. The grid is then hidden and its layout suspended, so the change
                    ' handlers fired while controls are filled do not redraw it, and the call with
                    ' False loads the record. blnNavigate then sets mblnDirty to 0 or 1.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove, blnNavigate, chkShowAll, True) = True Then
                        If blnCopy = False Then 'Added To avoid recursive flow to look for that current batch name when copy procees is call because batch name already put in and that batchname may exist already thus infinite recursive process occur
                            ' Avoide Txtchange event performance for the following task
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboGroup, cboEntity, txtSuffix, chkDefaultName, txtFileName, cboTransaction, cboCategory, cboView, rdYearToPeriod, rdYearToQuarter, rdYearToDate, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, chkDoNotRemove, blnNavigate, chkShowAll, False)
                            If blnNavigate = True Then
                                mblnDirty = 0
                            Else
                                mblnDirty = 1
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' In copy mode an existing name is refused and cleared, so copied
                            ' settings never overwrite another batch.
                            intResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If

                    Else
                        ' A name that is not found is a new batch, and it counts as a change only
                        ' when it differs from the last handled name.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = 1
                        End If
                    End If

                End With

            Else
                If cboBatch.Text.Trim <> "" Then
                    mblnDirty = 1
                End If
            End If

            ' Clearing SelectedPath makes the next Browse start from the import location or the
            ' default folder rather than from an older selection.
            FolderBrowserDialog.SelectedPath = ""
            sBatchName = cboBatch.Text
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
        End Try


    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Any validation error markers are cleared as soon as the batch name is edited.
        objError.Clear()
    End Sub

#Region "Field"

    ''' <summary>
    ''' Picks the dialog's starting folder in this order: the previous selection while SelectedPath
    ''' is non-empty, then the import location if that folder exists, then sConsoleDefaultDir.
    ''' Cancelling leaves txtImportLocation unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        If FolderBrowserDialog.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If Directory.Exists(txtImportLocation.Text) = True Then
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

        If FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only a non-empty location marks the form modified here; control_TextChanged also handles
    ''' this event and sets mblnDirty to 1 either way.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            mblnDirty = 1
        End If
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        'Check or uncheck all the checkboxes in the dg when the show all is clicked
        Dim intCounter As Int32
        ' Sets every row's Select cell to match chkShowAll and then mirrors it into ChkAll, whose
        ' handler shows every row or filters to the selected ones. Any exception is swallowed.
        Try
            For intCounter = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(intCounter).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = 1

        Catch ex As Exception
        End Try

    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged

        'Displays all the categories that have been selected to be displayed
        Dim intCounter As Int32
        Dim blnFound As Boolean
        Dim intCounters As Integer

        Try
            ' An empty grid leaves visibility alone.
            If (dgvDetails.Rows.Count <= 0) Then
                Exit Sub
            End If

            If (ChkAll.Checked = True) Then 'Added on 27 Dec 2010
                For intCounter = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intCounter).Visible = True
                Next
            Else
                ' The current cell is cleared first because DataGridView refuses to hide the row
                ' that holds the current cell.
                dgvDetails.CurrentCell = Nothing
                For intCounter = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intCounter).Cells("Select").Value = True Then
                        blnFound = True
                        Exit For
                    End If
                Next

                ' Unselected rows are hidden only when at least one row is selected; with nothing
                ' selected, row visibility stays as it was rather than the grid going empty.
                If blnFound = True Then
                    For intCounters = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intCounters).Cells("Select").Value = False Then
                            dgvDetails.Rows(intCounters).Visible = False
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' While default naming is on, the file name box is locked and refilled from group, entity and
    ''' suffix through the four-argument gf_IntializeForm; turning it off keeps the current name and
    ''' allows editing.
    ''' </summary>
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            pclsRptPackageNTFSBatch.gf_IntializeForm(cboGroup, cboEntity, txtSuffix, txtFileName)
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If

        mblnDirty = 1
    End Sub


#End Region
    ''' <summary>
    ''' Puts every field back to its defaults: no batch, the saved default folder, the default
    ''' group, suffix V1 with default naming, fixed category, transaction and view IDs,
    ''' year-to-period, and the default option ticks. It also clears blnCopy and sBatchName. The
    ''' control changes fire handlers that set mblnDirty to 1, so callers reset it afterwards.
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

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir

        cboGroup.Text = ""
        cboEntity.Text = ""

        ' The default group is set before the file name is generated, so the default name can take
        ' the group into account.
        pclsEntity.DefaultGroup(cboGroup) ' Share the same Defaulting method with entity form .
        chkShowHiddenRow.Checked = True

        txtSuffix.Text = "V1"
        chkDefaultName.Checked = True
        pclsRptPackageNTFSBatch.gf_IntializeForm(cboGroup, cboEntity, txtSuffix, txtFileName)

        cboCategory.ReturnID("4", "ParameterID")
        cboTransaction.ReturnID("4", "ParameterID")
        cboView.ReturnID("1", "ParameterID")

        rdYearToPeriod.Checked = True
        rdYearToQuarter.Checked = False
        rdYearToDate.Checked = False
        ' Called directly because CheckedChanged does not fire when rdYearToPeriod was already
        ' checked, and the period lookup and label still have to be reloaded.
        Call rdCheck_Others(rdYearToPeriod, Nothing)

        chkRemoveZero.Checked = True
        chkCategoryAlternateText.Checked = False
        chkTranxAlternateText.Checked = False
        chkShowHideCol.Checked = False
        chkShowHiddenRow.Checked = True
        chkShowHiddenDesc.Checked = False
        chkDoNotRemove.Checked = False
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set, so the
    ''' Checked test makes the lookup reload run once per switch. Year-to-period loads the "Monthly"
    ''' lookup and the Period label; year-to-date loads the lookup with an empty type and takes its
    ''' label from clsData.TransactionYearType.
    ''' </summary>
    Private Sub rdCheck_Others(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged

        objError.Clear()
        mblnDirty = 1

        Dim rdButton As RadioButton

        rdButton = CType(sender, RadioButton)

        If rdButton.Checked = True Then

            If rdYearToPeriod.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Monthly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType
            End If

            cboFromPeriod.Focus()

            ' Keeps group and entity mutually exclusive: both are enabled only when both are
            ' empty, otherwise only the filled one stays enabled.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            ElseIf cboGroup.Text.Trim <> "" Then
                cboGroup.Enabled = True
                cboEntity.Enabled = False
            Else
                cboGroup.Enabled = False
                cboEntity.Enabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as rdCheck_Others for the quarter option. The label is set to "Quarter" before
    ''' it is passed as the lookup type, so this order has to be kept.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
        objError.Clear()
        mblnDirty = 1

        Dim rdButton As RadioButton

        rdButton = CType(sender, RadioButton)

        If rdButton.Checked = True Then
            Me.lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, Me.lblFromPeriod.Text)
            cboFromPeriod.Focus()

            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            ElseIf cboGroup.Text.Trim <> "" Then
                cboGroup.Enabled = True
                cboEntity.Enabled = False
            Else
                cboGroup.Enabled = False
                cboEntity.Enabled = True

            End If
        End If

    End Sub

    Private Sub txtSuffix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuffix.TextChanged
        Call pf_DefaultFileNameDetail()
    End Sub

    ''' <summary>
    ''' Shared by the group, entity and suffix handlers. It marks the form modified and rebuilds the
    ''' file name only while default naming is on.
    ''' </summary>
    Private Sub pf_DefaultFileNameDetail()
        objError.Clear()
        mblnDirty = 1
        If chkDefaultName.Checked = True Then
            pclsRptPackageNTFSBatch.gf_IntializeForm(cboGroup, cboEntity, txtSuffix, txtFileName)
        End If
    End Sub

    ''' <summary>
    ''' A single handler for the remaining settings, so any change to them clears error markers and
    ''' marks the form modified.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged, chkDoNotRemove.CheckedChanged, _
                                                                                             cboTransaction.TextChanged, cboCategory.TextChanged, cboView.TextChanged, chkShowHideCol.CheckedChanged, chkTranxAlternateText.CheckedChanged, _
                                                                                             chkCategoryAlternateText.CheckedChanged, chkShowHiddenRow.CheckedChanged, chkShowHiddenDesc.CheckedChanged, chkRemoveZero.CheckedChanged
        objError.Clear()
        mblnDirty = 1
    End Sub
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSuffix.KeyPress, txtFileName.KeyPress

        Try
            ' Suppresses a fixed set of eleven characters, given by their Asc codes, in the suffix
            ' and file name boxes by marking the key press handled. Text pasted into the boxes is
            ' not checked here.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try


    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The folder is stored as the default for this form and assembly only after gf_Validate
        ' accepts it, and sConsoleDefaultDir is updated so Browse uses it at once.
        If (pclsRptPackageCommon.gf_Validate(objError, txtImportLocation) = True) Then
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
End Class
