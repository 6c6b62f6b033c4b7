' Lets the user pick a saved batch of intercompany unrealised-profit checks, choose which rows and
' entity ranges to run, and then process each selected row in turn, writing a status and progress
' value into the grid. The form keeps three pieces of shared state: mblnDirty marks unsaved edits,
' sBatchName holds the last accepted batch name, and blnLoadForm stops code-driven grid changes
' from being counted as edits. Grid edits flow from CellValueChanged, which raises bCellIsChange,
' to CellEndEdit, which reacts to the flag. Saving, retrieving, validating and processing are all
' handed to the pclsBatchAdvIntercoUnrealProfErrorTrack instance, while this form handles control
' state and user prompts.
Imports System.Threading
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

Public Class W_Batch_AdvInterco_UnrealProfit_ErrorTrack
    ''' <summary>
    ''' Single helper instance used for every load, validate, save and process call, so any state it
    ''' keeps lasts for the whole life of the form.
    ''' </summary>
    Dim pclsBatchAdvIntercoUnrealProfErrorTrack As New clsBatchAdvIntercoUnrealProfErrorTrack

#Region "Variable Declaration"
    ''' <summary>
    ''' One folder dialog is reused, so a later Browse opens with whatever SelectedPath was last
    ''' set.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Shared with gf_Validate to mark invalid controls; it is cleared whenever the batch name or
    ''' export location text changes.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-changes flag; it drives the close prompt, the save-before-switching prompt in
    ''' cboBatch_Validated, and is reset to UnChanged after every load or save.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' True after Copy is confirmed, until clearForm runs; while it is set, cboBatch_Validated
    ''' treats the typed name as the target of a copy instead of a batch to open.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated; an empty value means no saved batch is
    ''' current.
    ''' </summary>
    Dim sBatchName As String = ""
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Set around code-driven loads so CellValueChanged does not mark the form dirty or raise
    ''' bCellIsChange.
    ''' </summary>
    Dim blnLoadForm As Boolean
    ''' <summary>
    ''' Raised by CellValueChanged and cleared by CellEndEdit, so the entity-column reset runs once
    ''' per real edit rather than on every cell leave.
    ''' </summary>
    Private bCellIsChange As Boolean = False
#End Region

#Region "Form Base Function"
    ''' <summary>
    ''' Makes sure the grid holds at least one row when the form closes by adding a blank row if it
    ''' is empty.
    ''' </summary>
    Private Sub W_Batch_AdvInterco_UnrealProfit_ErrorTrack_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With dgvDetails
            If .Rows.Count = 0 Then
                .Rows.Add()
            End If
        End With
    End Sub
    ''' <summary>
    ''' blnLoadForm stays True while gf_IntializeForm fills the period, batch and grid, so those
    ''' value changes leave mblnDirty at UnChanged.
    ''' </summary>
    Private Sub W_Batch_AdvInterco_UnrealProfit_ErrorTrack_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnLoadForm = True

        ' The summary tab page is removed from the tab control, so only the detail grid is shown.
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsBatchAdvIntercoUnrealProfErrorTrack.gf_IntializeForm(cboPeriod, cboBatch, dgvDetails, lblPeriod)
        dgvDetails.Visible = True
        ' Setting ChkAll here fires chkAll_CheckedChanged, which makes every row visible.
        ChkAll.Checked = True
        blnCopy = False
        mblnDirty = clsData.Modified.UnChanged
        blnLoadForm = False
    End Sub
    ''' <summary>
    ''' The view-permission check runs on Shown, after the form is visible, and closes the form when
    ''' the user's group may not view AdvInterCoRpt.
    ''' </summary>
    Private Sub W_Batch_AdvInterco_UnrealProfit_ErrorTrack_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        cboBatch.Focus()

        If Not clsData.gf_ValidateAllowViewForm("AdvInterCoRpt", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Before a cell is edited, the helper sets up the lookup for the selected column and row; if
    ''' no cell is selected, the edit is cancelled.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsBatchAdvIntercoUnrealProfErrorTrack.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Works on bCellIsChange that was set by CellValueChanged, and clears the error text of the
    ''' selected cell first.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""


                ' Toggling AllEntity always clears both entity cells and their Tag. Tag is what
                ' processing reads, so clearing it stops a stale range from being used. When
                ' AllEntity is checked, the cells are locked and shaded Beige; when it is
                ' unchecked, they are unlocked and set back to White.
                If e.ColumnIndex = .Columns("AllEntity").Index Then
                    If bCellIsChange Then
                        If .Rows(e.RowIndex).Cells("AllEntity").Value = True Then
                            ' Writing an empty value here fires CellValueChanged, but that handler
                            ' ignores empty entity values, so bCellIsChange is not raised again.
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
                ' For the entity columns, only the flag is consumed here; the Value and Tag set by
                ' the lookup are kept as they are.
                If e.ColumnIndex = .Columns("EntityI").Index Or e.ColumnIndex = .Columns("EntityII").Index Then
                    If bCellIsChange Then
                        bCellIsChange = False
                    End If

                End If


            End If
        End With
    End Sub
    ''' <summary>
    ''' Leaving a cell runs the same logic as ending an edit, so a pending AllEntity change is
    ''' applied even if the edit did not formally end.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            ' Changes made while blnLoadForm is True are ignored, so only user edits mark the form
            ' dirty.
            If Not blnLoadForm Then
                If e.ColumnIndex = .Columns("AllEntity").Index Then
                    mblnDirty = clsData.Modified.Changed
                    bCellIsChange = True
                End If
                ' An entity cell counts as changed only when its new value is not empty, so the
                ' clearing done in CellEndEdit does not count.
                If e.ColumnIndex = .Columns("EntityI").Index Or e.ColumnIndex = .Columns("EntityII").Index Then
                    If IsDBStrNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> "" Then
                        mblnDirty = clsData.Modified.Changed
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm decides from mblnDirty whether to prompt; a Yes result runs the full
        ' save-and-close path, and that path closes the form only after it saves.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngDelete As Integer
        Dim thrProcessBar As Thread
        Dim iDeleteRowNo As Integer
        Dim objException As Exception

        ' With no batch name there is nothing to delete.
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' The value returned for the batch goes to gf_DeleteTrans for confirmation; a result of 0
        ' ends the delete without any prompt.
        lngDelete = pclsBatchAdvIntercoUnrealProfErrorTrack.gf_RetrieveDeleteRecord(cboBatch.Text)

        If lngDelete = 0 Then
            Exit Sub
        Else
            thrProcessBar = Nothing
            ' BackgroundProcessBar runs on a background thread at Highest priority; IsBackground
            ' means it does not keep the process alive if the form closes.
            thrProcessBar = New Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            thrProcessBar.Priority = System.Threading.ThreadPriority.Highest
            thrProcessBar.IsBackground = True
            thrProcessBar.Start()

            Try
                With pclsBatchAdvIntercoUnrealProfErrorTrack
                    If .gf_ValidateUserSecurities(False) = True Then
                        If clsData.gf_DeleteTrans(lngDelete) = Windows.Forms.DialogResult.Yes Then
                            ' Delete works by clearing the Select flag on every row and then
                            ' saving the grid through gf_SaveRecord, not by a separate delete
                            ' call.
                            For iDeleteRowNo = 0 To dgvDetails.Rows.Count - 1
                                dgvDetails.Rows(iDeleteRowNo).Cells("Select").Value = False
                            Next

                            If .gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) = True Then

                                ' After a successful save the form is reloaded and cleared under
                                ' blnLoadForm, so the reload does not mark it dirty.
                                blnLoadForm = True
                                pclsBatchAdvIntercoUnrealProfErrorTrack.gf_IntializeForm(cboPeriod, cboBatch, dgvDetails, lblPeriod)
                                clearForm()
                                mblnDirty = clsData.Modified.UnChanged
                                blnLoadForm = False

                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
                objException = ex
                gclsError.gf_ErrorHandler(ex)
            Finally
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                ' The Finally block always stops the loading circle and restores the cursor,
                ' whether the delete was confirmed, refused or failed.
                SplashFrom.LoadingCircle1.Active = False
            End Try
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thrProcessBar As Thread

        ' A user without batch-process rights stops here, before the form is disabled or the
        ' progress thread starts.
        If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_ValidateBatchProcessUserSecurities() = False Then
            Exit Sub
        End If

        ' The form is disabled for the whole run, and the Finally block always enables it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        thrProcessBar = Nothing
        '=========================================================
        thrProcessBar = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = System.Threading.ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        '=========================================================
        Try
            Dim iRowNo As Integer
            Dim strBatchCode As String
            Dim strBatchDesc As String
            Dim blnAllEntity As Boolean
            Dim strEntityI As String
            Dim strEntityII As String
            Dim blnEntityICheck As Boolean
            Dim blnEntityIICheck As Boolean

            strEntityI = "0"
            strEntityII = "0"

            ' Every row's status, progress and status colour are reset before the run, so results
            ' from an earlier run are not shown next to new ones.
            With dgvDetails
                For iRowNo = 0 To .Rows.Count - 1
                    .Rows(iRowNo).Cells("Status").Value = ""
                    .Rows(iRowNo).Cells("Progress").Value = 0
                    .Rows(iRowNo).Cells("Status").Style.BackColor = Color.White
                Next iRowNo
            End With

            ' The handler is also called directly, because CheckedChanged does not fire when
            ' ChkAll was already False; this hides the unselected rows either way.
            chkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' The user's scroll position is saved here; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            ' Only a successful gf_Validate of batch, export location, period and grid lets any
            ' row be processed; otherwise the run ends with no row touched.
            If pclsBatchAdvIntercoUnrealProfErrorTrack.gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, False) Then
                With dgvDetails
                    For iRowNo = 0 To .Rows.Count - 1
                        ' Each row is processed one after another on the UI thread; rows whose
                        ' Select is not True are skipped.
                        If CBool(.Rows(iRowNo).Cells("Select").Value) = True Then
                            'Start on each batch from grid view

                            Me.BringToFront()

                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iRowNo)
                            strBatchCode = CStr(.Rows(iRowNo).Cells("Fin_AdvInterco_Code").Value)
                            strBatchDesc = CStr(.Rows(iRowNo).Cells("Fin_Interco_Description").Value)
                            blnAllEntity = CBool(.Rows(iRowNo).Cells("AllEntity").Value)

                            ' With AllEntity set, both entity codes fall back to "0" and both
                            ' checks to False.
                            If blnAllEntity Then
                                strEntityI = "0"
                                strEntityII = "0"
                                blnEntityICheck = False
                                blnEntityIICheck = False
                            Else



                                Dim strTemp() As String
                                ' The entity Tag is parsed as code|flag. For example, "E01|No"
                                ' gives strEntityI "E01" with blnEntityICheck False, and any flag
                                ' other than "No" gives True.
                                strTemp = Split(Trim(IsDBStrNull(.Rows(iRowNo).Cells("EntityI").Tag)), "|")
                                If strTemp.Length > 0 Then

                                    strEntityI = CStr(strTemp(0))
                                    If strTemp(1) = "No" Then
                                        blnEntityICheck = False
                                    Else
                                        blnEntityICheck = True
                                    End If
                                End If

                                ' An empty EntityII Tag means no upper entity, giving code "0" and
                                ' check False.
                                If IsDBStrNull(.Rows(iRowNo).Cells("EntityII").Tag) = "" Then
                                    strEntityII = "0"
                                    blnEntityIICheck = False
                                Else
                                    Dim strTemp2() As String
                                    strTemp2 = Split(Trim(CStr(.Rows(iRowNo).Cells("EntityII").Tag)), "|")

                                    If strTemp2.Length > 0 Then
                                        strEntityII = CStr(strTemp2(0))
                                        If strTemp2(1) = "No" Then
                                            blnEntityIICheck = False
                                        Else
                                            blnEntityIICheck = True
                                        End If
                                    End If
                                End If


                            End If

                            ' A new DataSet and a fresh set of flags are made for each row, so
                            ' nothing from one row's processing carries over to the next.
                            Dim dtsData As New DataSet
                            Dim blnDataTransfer, blnNoJE, blnMultipleJE, blnExportExcel, blnExportText, blnExportDoc, blnMultipleDoc As Boolean

                            blnNoJE = False
                            blnDataTransfer = True
                            blnMultipleJE = False
                            blnExportExcel = False
                            blnExportText = False
                            blnExportDoc = False
                            blnMultipleDoc = False

                            Dim strProcessStatus As String

                            Me.BringToFront()


                            .Rows(iRowNo).Cells("Status").Value = "Processing..."
                            ' Progress rises in steps: from 0 it becomes 25 before gs_ProcessData
                            ' and 70 after it (25 + 45); only the multiple-document path with no
                            ' error sets it to 100.
                            .Rows(iRowNo).Cells("Progress").Value = .Rows(iRowNo).Cells("Progress").Value + 25
                            ' DoEvents lets the grid repaint the status and progress while the
                            ' long call runs on this thread.
                            System.Windows.Forms.Application.DoEvents()

                            Me.BringToFront()

                            pclsBatchAdvIntercoUnrealProfErrorTrack.gs_ProcessData(strBatchCode, blnAllEntity, strEntityI, strEntityII, cboPeriod, dtsData, blnNoJE, blnMultipleJE, blnExportExcel, blnExportText, blnExportDoc, blnMultipleDoc, blnDataTransfer, blnEntityICheck, blnEntityIICheck)

                            Me.BringToFront()


                            .Rows(iRowNo).Cells("Progress").Value = .Rows(iRowNo).Cells("Progress").Value + 45
                            System.Windows.Forms.Application.DoEvents()

                            Me.BringToFront()

                            ' blnDataTransfer, set True before the call, is read after it; False
                            ' here makes the row show a processing error.
                            If blnDataTransfer Then

                                ' When blnMultipleDoc is False, the report is produced through
                                ' gs_ProcessReport and then recorded in the audit trail.
                                If blnMultipleDoc = False Then

                                    strProcessStatus = ""
                                    pclsBatchAdvIntercoUnrealProfErrorTrack.gs_ProcessReport(dtsData, strBatchDesc, IsDBStrNull(txtImportLocation.Text), cboPeriod, blnNoJE, blnMultipleJE, blnExportExcel, blnDataTransfer, strProcessStatus)

                                    ' blnDataTransfer is checked again after gs_ProcessReport; if
                                    ' it is False, any strProcessStatus left by the report is
                                    ' shown, falling back to a generic error message.
                                    If blnDataTransfer Then
                                        Dim strYear As String
                                        Dim strMonth As String

                                        strYear = ""
                                        strMonth = ""

                                        ' Splits the selected period's Fin_Period_Code into the
                                        ' year and month written to the audit trail.
                                        gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strYear, strMonth)

                                        Dim sAll As String
                                        Dim sEntity As String

                                        sAll = ""
                                        sEntity = ""

                                        If blnAllEntity Then
                                            sAll = "Yes"
                                        Else
                                            sAll = "No"
                                            ' Builds text such as Between "A" and "B" from the
                                            ' displayed entity values, using Chr(34) for the
                                            ' double quotes.
                                            sEntity = "Between " & Chr(34) & dgvDetails.Rows(iRowNo).Cells("EntityI").Value & Chr(34) & " and " & Chr(34) & dgvDetails.Rows(iRowNo).Cells("EntityII").Value & Chr(34)
                                        End If

                                        ' If the audit insert fails, Exit Sub leaves the loop, so
                                        ' later selected rows are not processed; the Finally block
                                        ' still restores the form.
                                        If gf_AuditTrialInsert(Me.Name, strBatchDesc, sAll, sEntity, "", "", "", "", "", "", "", strYear, strMonth, "", "Process Report", False, "") = False Then
                                            blnDataTransfer = False
                                            Exit Sub
                                        End If

                                        If blnDataTransfer Then
                                            ' The status follows the report flags: no journal
                                            ' entry, multiple journal entries, or otherwise an
                                            ' error with details in the exported file. Each of
                                            ' these statuses is shaded LightGoldenrodYellow.
                                            If blnNoJE Then : strProcessStatus = "No journal entry"
                                            ElseIf blnMultipleJE Then : strProcessStatus = "Multiple journal entries found, please refer to exported excel file"
                                            Else : strProcessStatus = "Error found, please refer to exported excel file"
                                            End If

                                            Me.BringToFront()
                                            System.Windows.Forms.Application.DoEvents()
                                            Me.BringToFront()

                                            dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0
                                            dgvDetails.Rows(iRowNo).Cells("Status").Value = strProcessStatus
                                            dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                            System.Windows.Forms.Application.DoEvents()
                                            Me.BringToFront()

                                        Else
                                            dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0
                                            dgvDetails.Rows(iRowNo).Cells("Status").Value = "Error occur while process data"
                                            dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                            System.Windows.Forms.Application.DoEvents()
                                            Me.BringToFront()
                                        End If
                                    Else

                                        dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0

                                        If strProcessStatus = "" Then
                                            strProcessStatus = "Error occur while process data"
                                        End If

                                        dgvDetails.Rows(iRowNo).Cells("Status").Value = strProcessStatus
                                        dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                        System.Windows.Forms.Application.DoEvents()
                                        Me.BringToFront()

                                    End If
                                Else
                                    ' In the multiple-document path, a row still showing
                                    ' "Processing..." had no other status written during the run,
                                    ' so it is marked "No error found" in LimeGreen at 100; any
                                    ' other status keeps its text and is shaded yellow.
                                    Me.Activate()

                                    If dgvDetails.Rows(iRowNo).Cells("Status").Value = "Processing..." Then
                                        dgvDetails.Rows(iRowNo).Cells("Status").Value = "No error found"
                                        dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.LimeGreen
                                        dgvDetails.Rows(iRowNo).Cells("Progress").Value = 100
                                    Else
                                        dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    End If

                                    Me.BringToFront()
                                    System.Windows.Forms.Application.DoEvents()
                                    Me.BringToFront()
                                    Me.Activate()

                                End If


                            Else
                                dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0
                                dgvDetails.Rows(iRowNo).Cells("Status").Value = "Error occur while process data"
                                dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                System.Windows.Forms.Application.DoEvents()
                                Me.BringToFront()

                            End If
                        End If ' End If for checking the process batch if select.
                    Next
                    ' Puts back the scroll position saved before the loop.
                    .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                End With
            End If

            ' After a one-second pause the form is enabled and brought to the front again.
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch threadEx As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on every exit path, including the Exit Sub after a failed audit insert, so the
            ' form is never left disabled and the loading circle never left active.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub
    ''' <summary>
    ''' Save and close runs three checks in order: security, then validation, then save. The form
    ''' closes only when all three pass, and any exception is caught into a local so the form stays
    ''' open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            Dim objException As Exception

            Try

                With pclsBatchAdvIntercoUnrealProfErrorTrack
                    If .gf_ValidateUserSecurities(True) = True Then

                        If .gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, True) = True Then

                            If .gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) = True Then
                                Me.Close()
                            End If
                        End If
                    End If
                End With

            Catch ex As Exception
                objException = ex
            End Try
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same three-step save as SaveNClose, but on success the form is reloaded and cleared under
    ''' blnLoadForm, so it is ready for a new batch and not marked dirty.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            Dim objException As Exception
            Try


                With pclsBatchAdvIntercoUnrealProfErrorTrack
                    If .gf_ValidateUserSecurities(True) = True Then

                        If .gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, True) = True Then

                            If .gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) = True Then

                                blnLoadForm = True
                                pclsBatchAdvIntercoUnrealProfErrorTrack.gf_IntializeForm(cboPeriod, cboBatch, dgvDetails, lblPeriod)
                                clearForm()
                                mblnDirty = clsData.Modified.UnChanged
                                blnLoadForm = False
                            End If
                        End If
                    End If
                End With

            Catch ex As Exception
                objException = ex
            End Try
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' After a confirmed copy, the grid rows are kept but the batch name and sBatchName are
    ''' cleared, and the form is marked unchanged. The next name typed is then handled by
    ''' cboBatch_Validated in copy mode.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            Dim objException As Exception

            Try
                With pclsBatchAdvIntercoUnrealProfErrorTrack
                    If .gf_ValidateBatchProcessUserSecurities() = True Then

                        If .gf_ValidateCopy(dgvDetails) = True Then
                            Dim iValue As DialogResult
                            iValue = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                            If iValue = DialogResult.Yes Then
                                blnCopy = True
                                cboBatch.Text = ""
                                mblnDirty = clsData.Modified.UnChanged
                                sBatchName = ""
                            End If
                        End If


                    End If
                End With

            Catch ex As Exception
                objException = ex
            End Try
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Sets up the period lookup columns by pgTransactionYearType: "Year" shows FiscalYear,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod. The internal
    ''' code columns are hidden in every case.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsBatchAdvIntercoUnrealProfErrorTrack.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsBatchAdvIntercoUnrealProfErrorTrack.pgTransactionYearType = "Quarter" Then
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
    ''' Decides, when the batch name is left, whether to open the named batch, first offer to save
    ''' the current one, or reject the name while copying. An empty name, or a name equal to
    ''' sBatchName, does nothing.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnExist As Boolean
        Dim blnQuery As Boolean
        Dim blnRetrieve As Boolean

        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            Dim strBatchCode As String = ""

            With pclsBatchAdvIntercoUnrealProfErrorTrack
                ' With no unsaved edits, the named batch is retrieved straight away.
                If mblnDirty = clsData.Modified.UnChanged Then
                    blnRetrieve = True
                Else

                    ' With a saved batch current and edits pending, the user is asked to save
                    ' first, unless in copy mode, where retrieval goes ahead.
                    If sBatchName <> "" Then
                        If Not blnCopy Then
                            blnQuery = True
                            blnRetrieve = False
                        Else
                            blnQuery = False
                            blnRetrieve = True
                        End If
                    Else
                        ' With no saved batch current, a first gf_RetrieveRecord call with True
                        ' decides the path. A True result leads to the save prompt when not
                        ' copying, or to retrieval when copying.
                        blnLoadForm = True


                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnExist, chkShowAll, True) Then
                            If Not blnCopy Then
                                blnQuery = True
                            Else
                                blnRetrieve = True
                            End If
                        Else
                            blnQuery = False
                        End If
                        blnLoadForm = False
                    End If

                    If blnQuery Then

                        ' The new name is held in strBatchCode and the old name is put back into
                        ' the box, so a Yes answer validates and saves the old batch before
                        ' switching.
                        strBatchCode = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                        ' Yes saves the old batch and then switches to the new name, but only if
                        ' security, validation and save all pass. No drops the edits and switches.
                        ' Cancel stays on the old batch.
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True) = True Then

                                If .gf_Validate(objError, cboBatch, txtImportLocation, cboPeriod, dgvDetails, True) = True Then

                                    If .gf_SaveRecord(dgvDetails, txtImportLocation, cboBatch.Text, Me.Name) = True Then


                                        cboBatch.Text = strBatchCode

                                        blnRetrieve = True

                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnRetrieve = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = strBatchCode
                            blnRetrieve = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnRetrieve = False
                        End If
                    End If
                End If

                If blnRetrieve Then
                    blnLoadForm = True
                    ' When not copying, a True first call is followed by a second call with False
                    ' that loads the grid, with layout suspended. blnExist then sets whether the
                    ' loaded form counts as unchanged or changed.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnExist, chkShowAll, True) Then
                        If Not blnCopy Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnExist, chkShowAll, False)
                            If blnExist Then
                                mblnDirty = clsData.Modified.UnChanged
                            Else
                                mblnDirty = clsData.Modified.Changed
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' In copy mode, a True result is reported with the ExistBatchName
                            ' message and the name is cleared, so the copy cannot take that name.
                            Dim lngResult As DialogResult
                            lngResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A False result with a new name marks the form changed, so the name is
                        ' treated as a new batch still to be saved.
                        If Not cboBatch.Text.Trim = sBatchName Then
                            mblnDirty = clsData.Modified.Changed
                        End If

                    End If
                    blnLoadForm = False
                Else
                    If Not cboBatch.Text.Trim = "" Then
                        mblnDirty = clsData.Modified.Changed
                    End If
                End If

                ' Records the name that was accepted, which makes the early exit at the top of
                ' this handler skip it next time.
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub
    ''' <summary>
    ''' The Browse button opens the folder dialog and stores the chosen folder in txtImportLocation
    ''' with "\Export" added.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        form.RootFolder = Environment.SpecialFolder.Desktop

        If IsDBStrNull(txtImportLocation.Text) <> "" Then
            Dim strPath As String
            strPath = txtImportLocation.Text
            ' Browse appends "\Export", which is 7 characters, so removing the last 7 characters
            ' gets back the chosen folder. For example, "C:\Data\Export" becomes "C:\Data", which
            ' is preselected if it still exists.
            strPath = strPath.Substring(0, txtImportLocation.Text.Length - 7)
            If System.IO.Directory.Exists(strPath) Then form.SelectedPath = strPath
        End If

        If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
            txtImportLocation.Text = form.SelectedPath & "\Export"
        End If
    End Sub
    ''' <summary>
    ''' Sets Select on every row to match chkShowAll, copies the same state to ChkAll (which also
    ''' runs its row-visibility handler), and marks the form dirty.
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
            mblnDirty = clsData.Modified.Changed

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checked shows every row. Unchecked hides the rows that are not selected, but only if at
    ''' least one row is selected, so the grid never ends up with every row hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim intStartRow, intLastRow As Integer
            Dim blnDataExist As Boolean

            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked Then
                For intStartRow = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intStartRow).Visible = True
                Next
            Else
                ' The current cell is cleared first because the grid cannot hide the row that
                ' holds the current cell.
                dgvDetails.CurrentCell = Nothing
                For intLastRow = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intLastRow).Cells("Select").Value = True Then blnDataExist = True : Exit For
                Next


                If blnDataExist Then
                    For intStartRow = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intStartRow).Cells("Select").Value = False Then dgvDetails.Rows(intStartRow).Visible = False
                    Next intStartRow
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Forms Level Function Defination"
    ''' <summary>
    ''' Puts the form back to a blank new-batch state: it clears the batch name, sBatchName, copy
    ''' mode and export location, unticks Show All, and ticks ChkAll so every row is shown.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboBatch.Focus()
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        txtImportLocation.Text = ""
    End Sub
    ''' <summary>
    ''' Any change to the export location clears validation marks and counts as an unsaved edit.
    ''' </summary>
    Private Sub obj_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Changed
    End Sub
#End Region
End Class
