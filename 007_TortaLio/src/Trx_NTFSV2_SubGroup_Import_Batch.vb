' Manages a named batch of spreadsheet imports. The user picks a period and a batch name, lists
' file names in a grid under an import folder, and then saves, deletes, copies or runs the batch.
' Nearly all data work goes to the one helper object, pclsTrxNTFSV2SubGroupImportBatch, which
' fills the combos and grid, validates, retrieves, saves and imports. The form itself only carries
' state between events. mblnDirty records unsaved changes and drives the save prompts, sBatchName
' holds the batch last settled in cboBatch_Validated, and blnCopy marks that the current rows are
' being carried to a new name. Delete and Process start a background progress thread and switch
' the shared loading indicator off in their Finally blocks.
Imports FMergeBusiness.clsData
Imports FMergeBusiness
Imports System.IO

Public Class Trx_NTFSV2_SubGroup_Import_Batch
    Inherits DrateTix.bsForm

#Region "Common Declaration"
    ''' <summary>
    ''' The single helper instance used by every handler. It also exposes state read by the form,
    ''' such as pgTransactionYearType in the period lookup.
    ''' </summary>
    Private pclsTrxNTFSV2SubGroupImportBatch As New clsTrxNTFSV2SubGroupImportBatch
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set to No after load, save, clear and copy, and to Yes after edits. It is passed to
    ''' gf_CloseForm and gf_NavigateRecord to decide whether to prompt, and cboPeriod_Validated
    ''' converts it to Boolean to restore it.
    ''' </summary>
    Private mblnDirty As clsData.Modified
#End Region
    ''' <summary>
    ''' Stays False until the end of Load. While it is False, entering a FileName cell does not open
    ''' the file dialog, so the grid setup during Load cannot pop it up.
    ''' </summary>
    Private blnDirty As Boolean
#Region "Form Declaration"
    ''' <summary>
    ''' Set to True by Copy after the user confirms. In cboBatch_Validated it makes an existing
    ''' batch name be rejected, while a new name keeps the current rows.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' The batch name settled by the last cboBatch_Validated, or empty after clearForm and Copy.
    ''' Matching text makes validation exit early. A non-empty value makes a dirty form prompt
    ''' before switching.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' The default import folder loaded for this form name and assembly. Browse falls back to it,
    ''' and clearForm restores the import location from it.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    Private currentAssemblyFullName As String = ""
#End Region


    ''' <summary>
    ''' The order matters: combos and grid are set up first, then the default folder is loaded, then
    ''' blnDirty and mblnDirty are set, and the permission check runs last and may close the form.
    ''' </summary>
    Private Sub Trx_NTFSV2_SubGroup_Import_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strTab As String
        tabInfomation.TabPages.Remove(tabpSummary)

        blnDirty = False

        Call pclsTrxNTFSV2SubGroupImportBatch.gf_IntializeForm(cboPeriod, lblPeriod)
        Call pclsTrxNTFSV2SubGroupImportBatch.gf_IntializeForm(cboBatch)

        Call pclsTrxNTFSV2SubGroupImportBatch.gf_dgvInitialize(dgvDetails)
        ' This overload fills the grid for the period currently in cboPeriod. The helper picks its
        ' overload by argument types.
        Call pclsTrxNTFSV2SubGroupImportBatch.gf_IntializeForm(dgvDetails, cboPeriod)

        dgvDetails.Visible = True
        ' Checking ChkAll makes every grid row visible through chkAll_CheckedChanged.
        ChkAll.Checked = True

        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        gf_LoadLocalSaveFormDefaultDir(Name, sConsoleDefaultDir, currentAssemblyFullName)

        ' A non-empty value here raises TextChanged, which marks the form dirty. That is why
        ' mblnDirty is reset to No a few lines later.
        txtImportLocation.Text = sConsoleDefaultDir

        blnCopy = False

        blnDirty = True

        mblnDirty = clsData.Modified.No
        strTab = "NTFSTrans"

        ' Permission is checked against the "NTFSTrans" key. When it is refused, the form closes
        ' right after loading.
        If Not (gf_ValidateAllowViewForm(strTab, UserGroupId, False)) Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Only a Yes answer from gf_CloseForm leads to the save path. That path closes the form only
    ''' if security, validation and the save all succeed, so a failed save leaves the form open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    ''' <summary>
    ''' Nothing happens when no batch is named or when gf_RetrieveDeleteRecord returns 0. Otherwise
    ''' that returned number is passed to gf_DeleteTrans for the confirmation.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        If Me.cboBatch.Text = "" Then

        Else

            Dim iResp As Integer
            Dim oThread As System.Threading.Thread
            Dim iLoop As Integer

            iResp = pclsTrxNTFSV2SubGroupImportBatch.gf_RetrieveDeleteRecord(Me.cboBatch.Text)

            If iResp = 0 Then

            Else
                oThread = Nothing
                ' The progress thread is started but not joined. The Finally block ends the
                ' visible progress by setting SplashFrom.LoadingCircle1.Active to False.
                oThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

                Me.Cursor = Cursors.WaitCursor

                oThread.Priority = System.Threading.ThreadPriority.Highest

                oThread.IsBackground = True

                oThread.Start()
                Try
                    With pclsTrxNTFSV2SubGroupImportBatch

                        If pclsTrxNTFSV2SubGroupImportBatch.gf_ValidateUserSecurities(False) Then
                            If gf_DeleteTrans(iResp) = Windows.Forms.DialogResult.Yes Then
                                ' The delete is carried out by clearing every Select cell and then
                                ' saving the batch through gf_SaveRecord. There is no separate
                                ' delete call.
                                For iLoop = 0 To Me.dgvDetails.Rows.Count - 1

                                    Me.dgvDetails.Rows(iLoop).Cells("Select").Value = False

                                Next
                                ' After a successful save the form is reset. mblnDirty is set to
                                ' No last, because clearForm rewrites the import location and that
                                ' marks the form dirty.
                                If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.Name) Then
                                    Call clearForm()
                                    Call pclsTrxNTFSV2SubGroupImportBatch.gf_dgvInitialize(Me.dgvDetails)
                                    Call pclsTrxNTFSV2SubGroupImportBatch.gf_IntializeForm(Me.dgvDetails, cboPeriod)

                                    mblnDirty = clsData.Modified.No
                                End If
                            End If

                        End If

                    End With

                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    Me.Cursor = Cursors.Default

                    ' Lets queued window messages run before the loading indicator is turned off.
                    Application.DoEvents()

                    SplashFrom.LoadingCircle1.Active = False

                End Try


            End If


        End If
    End Sub

    ''' <summary>
    ''' Runs the import for each selected row. It checks security, locks the form, resets each row's
    ''' status, hides unselected rows, validates in "Import" mode and imports row by row. It then
    ''' restores the scroll position and unlocks the form.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim iLoop As Integer
        Dim oThread As System.Threading.Thread
        Dim iLoop_Access As Integer
        oThread = Nothing

        ' The permission check runs before the form is disabled, so a refusal leaves the form
        ' usable.
        If Not pclsTrxNTFSV2SubGroupImportBatch.gf_ValidateBatchProcessUserSecurities() Then Exit Sub
        ' The form stays disabled for the whole run. Both the ThreadAbortException handler and
        ' Finally enable it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()


        oThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor

        oThread.Priority = System.Threading.ThreadPriority.Highest

        oThread.IsBackground = True

        oThread.Start()

        Try

            With Me.dgvDetails

                ' Puts the selection on the Select cell of the first visible row before rows are
                ' reset and filtered.
                If (.Rows.Count > 0) Then
                    If (.Rows(0).Visible) Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For iLoop = 0 To .RowCount - 1

                            If (.Rows(iLoop).Visible) Then
                                .Rows(iLoop).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If


                    ' Clears the error text in column index 1, the Status text and colour, and
                    ' Progress for every row, so results from an earlier run do not remain.
                    For iLoop = 0 To .RowCount - 1

                        .Rows(iLoop).Cells(1).ErrorText = ""
                        .Rows(iLoop).Cells("Status").Value = ""
                        .Rows(iLoop).Cells("Progress").Value = 0
                        .Rows(iLoop).Cells("Status").Style.BackColor = Color.White
                    Next
                End If

            End With

            Me.ChkAll.Checked = False

            ' The handler is also called directly because CheckedChanged does not fire if ChkAll
            ' was already unchecked. With at least one row selected, this hides every unselected
            ' row.
            Me.chkAll_CheckedChanged(Nothing, Nothing)



            ' Saves the user's scroll position. It is restored after the loop and again in
            ' Finally.
            Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsTrxNTFSV2SubGroupImportBatch
                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, txtImportLocation, "Import") Then
                    Application.DoEvents()
                    ' Rows are processed in grid order. A row is imported only while its Select
                    ' cell is True. Before each import the grid scrolls to that row and DoEvents
                    ' lets it repaint.
                    For iLoop_Access = 0 To Me.dgvDetails.Rows.Count - 1

                        If Me.dgvDetails.Rows(iLoop_Access).Cells("Select").Value Then

                            Me.dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iLoop_Access)
                            Application.DoEvents()

                            Me.BringToFront()
                            Application.DoEvents()
                            Me.Refresh()
                            Application.DoEvents()

                            ' The helper receives the grid and the row index, so each call works
                            ' on one row. chkAllowReimport is passed along with the folder text.
                            Call .gf_ImportNTFSSubGroupTrans(Me.dgvDetails, Me.cboPeriod, Me.txtImportLocation.Text, iLoop_Access, Me.chkAllowReimport, Me.Name)

                        End If

                    Next
                    System.Threading.Thread.Sleep(1000)
                End If

            End With
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default

            Application.DoEvents()

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub
#Region "Save and New"

    ''' <summary>
    ''' Saves and closes only when user security, "Save" validation and gf_SaveRecord all succeed in
    ''' that order. Any exception is shown in a message box and the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try

            With pclsTrxNTFSV2SubGroupImportBatch
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(objError, Me.dgvDetails, cboBatch, cboPeriod, txtImportLocation, "Save") Then

                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, txtImportLocation, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same checks and save as Save and Close. On success the form is cleared and the grid is
    ''' rebuilt for the current period instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try

            With pclsTrxNTFSV2SubGroupImportBatch

                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, Me.dgvDetails, cboBatch, cboPeriod, txtImportLocation, "Save") Then

                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.Name) Then

                            Call clearForm()
                            Call pclsTrxNTFSV2SubGroupImportBatch.gf_dgvInitialize(Me.dgvDetails)
                            Call pclsTrxNTFSV2SubGroupImportBatch.gf_IntializeForm(Me.dgvDetails, cboPeriod)

                            mblnDirty = clsData.Modified.No


                        End If
                    End If
                End If

            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Copy keeps the grid rows but drops the batch identity. On confirmation it clears the batch
    ''' text and sBatchName and marks the form clean, so the next name typed is treated as a new
    ''' batch. Exceptions are ignored.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim iResp As DialogResult
        Try
            With pclsTrxNTFSV2SubGroupImportBatch
                If .gf_ValidateBatchProcessUserSecurities() Then
                    If (.gf_ValidateCopy(dgvDetails)) Then

                        ' gf_ErrorHandler with the "Copy" key and Yes/No buttons serves as the
                        ' confirmation prompt.
                        iResp = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                        If iResp = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.No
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

    ''' <summary>
    ''' Shapes the period lookup grid to match pgTransactionYearType: "Year", "Quarter", or
    ''' otherwise a plain period. The column names used must exist in the lookup data for that type.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxNTFSV2SubGroupImportBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxNTFSV2SubGroupImportBatch.pgTransactionYearType = "Quarter" Then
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
    ''' Reloading the grid for a new period can raise cell changes, so the dirty state is saved
    ''' first and restored afterwards. For example, a clean form stays No after choosing another
    ''' period.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        Dim blnOldDirtyBox As Boolean

        If cboPeriod.Text <> "" Then
            blnOldDirtyBox = CBool(mblnDirty)
            pclsTrxNTFSV2SubGroupImportBatch.gf_IntializeForm(Me.dgvDetails, Me.cboPeriod)

            If blnOldDirtyBox Then
                mblnDirty = clsData.Modified.Yes
            Else
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub
    ''' <summary>
    ''' Decides whether a newly entered batch name loads that batch, prompts to save the current one
    ''' first, or is refused. At the end, sBatchName records whatever text is left in the combo.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles cboBatch.Validated

        Dim blnExcludeCurrentBatch As Boolean

        Dim blnRetrieve As Boolean
        Dim blnClearForm As Boolean
        Dim strBatchText As String

        If Me.cboBatch.Text = "" Then
        Else
            ' Leaving the combo without changing the name does nothing, so the batch is not
            ' reloaded.
            If Me.cboBatch.Text = sBatchName Then
                Exit Sub
            End If

            Try
                strBatchText = ""

                With pclsTrxNTFSV2SubGroupImportBatch

                    ' A clean form loads the new name directly. A dirty form that already has a
                    ' batch and is not copying must prompt first.
                    If mblnDirty = clsData.Modified.No Then
                        blnRetrieve = True
                    Else
                        If Not sBatchName = "" Then
                            If Not blnCopy Then
                                blnExcludeCurrentBatch = True
                                blnRetrieve = False

                            Else
                                blnExcludeCurrentBatch = False
                                blnRetrieve = True
                            End If
                        Else
                            ' The first call, with its last argument True, acts as a check. The
                            ' actual load further down passes False.
                            If pclsTrxNTFSV2SubGroupImportBatch.gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.ChkAll, Me.Name, blnClearForm, Me.chkShowAll, True) Then
                                If Not blnCopy Then
                                    blnExcludeCurrentBatch = True
                                Else
                                    blnRetrieve = True
                                End If
                            Else
                                blnExcludeCurrentBatch = False
                            End If


                        End If
                    End If

                    ' The combo is set back to the old name while the prompt runs, so a Yes saves
                    ' the old batch under sBatchName. The new name is then restored for loading.
                    If blnExcludeCurrentBatch Then
                        strBatchText = Me.cboBatch.Text
                        Me.cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            ' If security or validation fails, the old name stays and blnRetrieve
                            ' keeps its value. The Else branch belongs to the security check.
                            If .gf_ValidateUserSecurities(True) Then
                                If .gf_Validate(objError, Me.dgvDetails, cboBatch, cboPeriod, txtImportLocation, "Save") Then
                                    If .gf_SaveRecord(Me.dgvDetails, sBatchName, txtImportLocation, Me.Name) Then
                                        Me.cboBatch.Text = strBatchText
                                        blnRetrieve = True
                                    End If
                                End If
                            Else
                                Me.cboBatch.Text = sBatchName
                                blnRetrieve = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            Me.cboBatch.Text = strBatchText
                            blnRetrieve = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            Me.cboBatch.Text = sBatchName
                            blnRetrieve = False
                        End If

                    End If


                    If blnRetrieve Then
                        ' When the check succeeds outside copy mode, the grid is hidden and its
                        ' layout suspended during the real load. blnClearForm, as left by the
                        ' calls, decides whether the result counts as clean.
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.ChkAll, Me.Name, blnClearForm, Me.chkShowAll, True) Then

                            If Not blnCopy Then

                                Me.dgvDetails.Visible = False
                                Me.dgvDetails.SuspendLayout()
                                Call .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.ChkAll, Me.Name, blnClearForm, Me.chkShowAll, False)
                                Call .gf_IntializeForm(Me.dgvDetails, cboPeriod)

                                If blnClearForm Then
                                    mblnDirty = clsData.Modified.No
                                Else
                                    mblnDirty = clsData.Modified.Yes
                                End If
                                Me.dgvDetails.ResumeLayout()
                                Me.dgvDetails.Visible = True
                            Else
                                ' In copy mode a name that passes the check is refused and the
                                ' combo is cleared. sBatchName then becomes empty below.
                                MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Me.cboBatch.Text = ""
                            End If

                        Else
                            ' A name that does not load as a batch but differs from the current
                            ' one is treated as an unsaved new batch.
                            If Me.cboBatch.Text.Trim <> sBatchName Then
                                mblnDirty = clsData.Modified.Yes
                            End If

                        End If
                    Else
                        If Me.cboBatch.Text.Trim <> "" Then
                            mblnDirty = clsData.Modified.Yes
                        End If

                    End If

                    ' Clearing the dialog's path makes the next Browse take its start folder from
                    ' the import location again.
                    Me.FolderBrowserDialog.SelectedPath = ""
                    sBatchName = cboBatch.Text
                End With
            Finally
                Me.Cursor = Cursors.Default

                Application.DoEvents()
            End Try
        End If
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged

        Me.objError.Clear()

    End Sub

    ''' <summary>
    ''' Marks the form dirty only while the grid has at least one selected cell.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub

    ''' <summary>
    ''' An edit with no selected cell is cancelled. Otherwise the helper prepares the column of the
    ''' first selected cell for the row being edited.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit

        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsTrxNTFSV2SubGroupImportBatch.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Entering a FileName cell opens a file picker. It is skipped during Load and when no import
    ''' folder is set, and it starts in the import folder with the .xls filter first.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With Me.dgvDetails
            If Me.dgvDetails.Columns(e.ColumnIndex).Name = "FileName" Then
                If Not blnDirty Then Exit Sub
                If Me.txtImportLocation.Text = "" Then Exit Sub

                OpenFileDialog.InitialDirectory = Me.txtImportLocation.Text

                OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                OpenFileDialog.DefaultExt = "xls"
                OpenFileDialog.FilterIndex = 1
                OpenFileDialog.RestoreDirectory = False

                ' A non-empty cell value compares greater than the empty string, so the picker
                ' starts with the file already chosen for that row.
                If (Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "") Then OpenFileDialog.FileName = Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

                If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Me.dgvDetails.Select()
                    ' Only the file name is stored; the folder comes from txtImportLocation when
                    ' the import runs. Cancelling the dialog keeps the cell.
                    Me.dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                End If
            End If
        End With
    End Sub


#Region "Browse"

    ''' <summary>
    ''' The dialog starts from the folder chosen earlier in this session. Otherwise it starts from
    ''' the import location if that folder exists, and otherwise from the default folder. Cancel
    ''' leaves the location unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If FolderBrowserDialog.SelectedPath = "" Then
            If Not clsExtended.IsDBStrNull(txtImportLocation.Text) = "" Then
                If IO.Directory.Exists(txtImportLocation.Text) Then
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

        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only a non-empty location marks the form dirty, so clearing the box does not.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged

        If Me.txtImportLocation.Text = "" Then Exit Sub

        mblnDirty = clsData.Modified.Yes
    End Sub
#End Region

    ''' <summary>
    ''' Sets every row's Select cell to match chkShowAll and copies the state into ChkAll, which
    ''' then shows or filters rows. When unchecked, no row is selected, so chkAll_CheckedChanged
    ''' hides nothing.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim iLoop As Integer
            For iLoop = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(iLoop).Cells("Select").Value = Me.chkShowAll.Checked
            Next
            If Me.chkShowAll.Checked Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.Yes
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checked makes every row visible. Unchecked hides rows whose Select is False, but only if at
    ''' least one row is selected. With none selected, visibility is left unchanged.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnSearch As Boolean
        Dim iLoop As Integer
        Dim iLoop1 As Integer

        Try
            With Me.dgvDetails

                If .Rows.Count <= 0 Then Exit Sub

                If (Me.ChkAll.Checked) Then

                    For iLoop = 0 To .Rows.Count - 1
                        .Rows(iLoop).Visible = True
                    Next

                Else
                    ' The current cell is cleared first so that it does not sit on a row about to
                    ' be hidden.
                    .CurrentCell = Nothing
                    For iLoop = 0 To .RowCount - 1

                        If (.Rows(iLoop).Cells("Select").Value = True) Then
                            blnSearch = True
                            Exit For

                        End If
                    Next
                    If blnSearch Then


                        For iLoop1 = 0 To .RowCount - 1

                            If (.Rows(iLoop1).Cells("Select").Value = False) Then
                                .Rows(iLoop1).Visible = False
                            End If
                        Next

                    End If
                End If
            End With


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the batch, folder, filters, sBatchName and blnCopy. Setting the import location marks
    ''' the form dirty, so callers set mblnDirty to No after calling this.
    ''' </summary>
    Private Sub clearForm()
        Me.FolderBrowserDialog.SelectedPath = ""
        Me.cboBatch.Text = ""
        Me.cboBatch.Focus()

        gf_LoadLocalSaveFormDefaultDir(Name, sConsoleDefaultDir, currentAssemblyFullName)

        Me.txtImportLocation.Text = sConsoleDefaultDir

        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
    End Sub

    ''' <summary>
    ''' Stores a validated import location as the default for this form and assembly. It also
    ''' updates the cached value so later clears and browses use it.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        If pclsTrxNTFSV2SubGroupImportBatch.gf_Validate(objError, Me.txtImportLocation) = True Then

            gf_SetDefaultDir(Me.txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = Me.txtImportLocation.Text

        End If

    End Sub
End Class
