' Drives a batch of "OCI - Associate/JV - Exchange Reserve" rows. Each grid row pairs an investing
' company with an entity and a shareholding percentage. The form loads, saves, copies or deletes a
' named batch through pclsOCIAssociateForex, using the batch name typed in cboBatch. The Process
' button then posts journals for each selected row: it copies the row into the header combos,
' reverses the previous journal, generates new lines into dgResult and loads them through
' Trx_OthersComprehensiveIcome. The handlers share three pieces of form state: mblnDirty,
' sBatchName and blnCopy. Every save, switch or close path checks mblnDirty first.
Imports System.Threading
Imports System.Windows.Forms.Application
Imports VB = Microsoft.VisualBasic
Imports DrateTix

Public Class W_BatchOCI_AssociateForex
    ''' <summary>
    ''' These business objects are created once with the form and reused by every handler. None of
    ''' them is rebuilt per batch or per processed row.
    ''' </summary>
    Dim pclsWProcessAssociate As New FMergeBusiness.clsWProcessAssociate
    Dim pclsOCIAssociateForex As New clsOCIAssociateForex
    Dim pclsW_BatchProcessAssociate As New clsW_BatchProcessAssociate
    Dim pclsW_OCIMinorityShareofprofit As New clsW_OCIMinorityShareofProfit
    Dim pclsJournalEntry As New FMergeBusiness.clsJournalEntry
    Dim pclsOthersComprehensiveIncome As New clsOthersComprehensiveIncome

    ''' <summary>
    ''' Validators write their messages to this provider. Editing the batch name or the aggregate
    ''' text clears it.
    ''' </summary>
    Dim objError As New System.Windows.Forms.ErrorProvider()
    Dim blnCheckGroup As Boolean
    ''' <summary>
    ''' Set only by the Copy button and cleared by clearForm. While it is True, cboBatch_Validated
    ''' refuses a name that already exists, so the copied rows must get a new name.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Holds the last batch name cboBatch_Validated accepted. It tells the handler whether the name
    ''' really changed, and it is the name restored when a switch is cancelled or when unsaved rows
    ''' are saved first.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Public so code outside the form can read or set it. It is Modified when the grid, the
    ''' aggregate text or the batch name changed since the last load or save.
    ''' </summary>
    Public mblnDirty As FMergeBusiness.clsData.Modified
    Dim lngMessage As MsgBoxResult

    ''' <summary>
    ''' Sets up the lookups and the grid, fills the default aggregate text and checks view
    ''' permission. If permission is refused, the form closes from inside Load.
    ''' </summary>
    Private Sub W_BatchOCI_AssociateForex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Remove HideTab from aspm Temporary
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        Dim blnEndLoad As Boolean
        With pclsWProcessAssociate
            ' Binds the group, entity and period lookups. The entity argument is left as Nothing
            ' here.
            .gf_IntializeForm(Me.cboGroup, Me.cboEntity, Me.cboPeriod, Nothing, Me.lblPeriod)
        End With
        Me.dgvDetails.Visible = True
        With pclsOCIAssociateForex
            .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.Name)
        End With
        Me.txtAggregate.Text = "OCI - Associate/JV - Exchange Reserve"
        Me.ChkAll.Checked = True
        blnCopy = False
        ' This reset must come after the aggregate text is set. txtAggregate_TextChanged marks the
        ' form Modified, so a fresh form would otherwise ask to save.
        Me.mblnDirty = FMergeBusiness.clsData.Modified.NotModified

        blnEndLoad = (FMergeBusiness.clsData.gf_ValidateAllowViewForm("OCIWizardBatch", FMergeBusiness.clsData.UserGroupId, False))
        If Not blnEndLoad Then Me.Close()
    End Sub

    ''' <summary>
    ''' Runs after the group lookup grid binds. It hides the key column and renames the description
    ''' column for display.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same tidy-up for the entity lookup. The holding company, key and row-number columns are
    ''' hidden.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' The period lookup has different columns depending on pgTransactionYearType. Each branch only
    ''' touches the columns that layout has. Any value other than "Year" or "Quarter" falls to the
    ''' period layout.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessAssociate.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessAssociate.pgTransactionYearType = "Quarter" Then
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
    ''' Clears the error markers as soon as the user edits the batch name.
    ''' </summary>
    Private Sub cboBatch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves cboBatch. It decides whether the typed name loads an existing batch,
    ''' names the current rows, or must be refused. When there are unsaved changes under an old
    ''' name, the user is asked first whether to save them.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim strTempBatch As String
        Dim blnUserChoose As Boolean
        Dim blnContinue As Boolean
        Dim blnExist As Boolean
        Dim iRes As DialogResult
        ' An empty name or an unchanged name needs no work. sBatchName is left as it was.
        If Me.cboBatch.Text = "" Then
            Exit Sub
        End If
        If Me.cboBatch.Text = Me.sBatchName Then
            Exit Sub
        End If

        Try
            strTempBatch = ""

            With pclsOCIAssociateForex
                ' With nothing unsaved, the code goes straight to the retrieve below and no prompt
                ' is shown.
                If mblnDirty = FMergeBusiness.clsData.Modified.NotModified Then
                    blnContinue = True
                Else
                    ' The current rows already belong to a named batch. Outside copy mode, their
                    ' unsaved changes must be dealt with before another batch replaces them. In
                    ' copy mode the rows simply move on to the new name.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnExist = True
                            blnContinue = False
                        Else
                            blnExist = False
                            blnContinue = True
                        End If
                    Else
                        ' The rows have no name yet. A prompt is needed only if the typed name
                        ' already exists and this is not a copy. A copy goes on to the check below,
                        ' which refuses an existing name; otherwise the rows take the new name.
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtAggregate, Me.ChkAll, blnUserChoose, Me.chkShowAll, True) Then
                            If blnCopy = False Then
                                blnExist = True
                            Else
                                blnContinue = True
                            End If
                        Else
                            blnExist = False
                        End If
                    End If

                    ' The text is briefly set back to the old name so that the validate and save
                    ' below write the unsaved rows under the batch they came from. After a
                    ' successful save it is set to the new name again. If validation or the save
                    ' fails, blnContinue stays False and the old name remains.
                    If blnExist Then
                        strTempBatch = Me.cboBatch.Text
                        Me.cboBatch.Text = Me.sBatchName
                        lngMessage = FMergeBusiness.clsData.gf_NavigateRecord(Me.mblnDirty)
                        ' Yes means save, then switch. No means drop the changes and switch.
                        ' Cancel means stay on the old batch. A failed security check also stays
                        ' on the old batch.
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True) Then
                                If pclsW_BatchProcessAssociate.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") Then
                                    If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtAggregate, Me.Name) Then
                                        Me.cboBatch.Text = strTempBatch
                                        blnContinue = True
                                    End If
                                End If
                            Else
                                Me.cboBatch.Text = Me.sBatchName
                                blnContinue = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            Me.cboBatch.Text = strTempBatch
                            blnContinue = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            Me.cboBatch.Text = Me.sBatchName
                            blnContinue = False
                        End If
                    End If
                End If

                If blnContinue Then
                    ' The first call, with True, acts as the existence test for the typed name.
                    ' Outside copy mode, a second call with False follows, and its blnUserChoose
                    ' result decides whether the loaded batch counts as clean.
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtAggregate, Me.ChkAll, blnUserChoose, Me.chkShowAll, True) Then
                        If blnCopy = False Then
                            ' The grid is hidden and its layout suspended while it reloads. It is
                            ' shown again after the dirty flag is set.
                            Me.dgvDetails.Visible = False
                            Me.dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtAggregate, Me.ChkAll, blnUserChoose, Me.chkShowAll, False)

                            If blnUserChoose Then
                                Me.mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                            Else
                                Me.mblnDirty = FMergeBusiness.clsData.Modified.Modified
                            End If

                            Me.dgvDetails.ResumeLayout()
                            Me.dgvDetails.Visible = True
                        Else
                            ' Copy mode with a name that already exists: the name is refused and
                            ' cleared. For example, after Copy the user types the name of a saved
                            ' batch. mblnDirty is NotModified, the True call succeeds, blnCopy is
                            ' True, so this message appears and cboBatch becomes empty.
                            iRes = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.cboBatch.Text = ""
                        End If
                    Else
                        ' A new name that matches no stored batch becomes the name of the rows on
                        ' screen. The form is marked Modified so that the rows get saved under it.
                        If Me.cboBatch.Text.Trim <> Me.sBatchName Then
                            Me.mblnDirty = FMergeBusiness.clsData.Modified.Modified
                        End If
                    End If
                Else
                    If Me.cboBatch.Text.Trim <> "" Then
                        Me.mblnDirty = FMergeBusiness.clsData.Modified.Modified
                    End If
                End If
                ' Whatever the text ends up as, including empty or reverted, is recorded. The next
                ' Validated compares against it.
                sBatchName = Me.cboBatch.Text
            End With
        Finally
            ' Restores the cursor and pumps messages on every exit path, including an exception.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Before a cell edit starts, gf_DatagridLookupColumn is called with the column of the first
    ''' selected cell and the edited row.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                pclsW_BatchProcessAssociate.gf_DatagridLookupColumn(Me.dgvDetails, .SelectedCells.Item(0).ColumnIndex, e.RowIndex)
            End If
        End With
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                ' The column index is shifted down by one before matching. Editing column 1 or
                ' column 3 gives 0 or 2, and column 5 is refilled with the entity's shareholder
                ' percentage. The entity is read from the tag of cell 1. Editing column 5 gives 4,
                ' and the value the user typed is just reformatted. For example, editing column 3
                ' gives 2, so column 5 is recalculated.
                Select Case e.ColumnIndex - 1
                    Case 0, 2
                        ' IsDBNumberNull is applied before formatting, so a missing percentage
                        ' still goes through gf_NumBoxFormatNumber.
                        .Item(5, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(pclsW_BatchProcessAssociate.gf_EntityShareHolderPercentage(.Rows(e.RowIndex).Cells(1).Tag)))
                    Case 4
                        .Item(5, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(5).Value))
                End Select
            End If
        End With
    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' The Progress and Status columns are left out because the Process button
                    ' writes to them on every run. Without this exclusion, processing alone would
                    ' mark the batch unsaved.
                    If e.ColumnIndex <> .Columns.Item("Progress").Index And e.ColumnIndex <> .Columns.Item("Status").Index Then
                        mblnDirty = FMergeBusiness.clsData.Modified.Modified
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any error while checking the edited column is ignored, and the dirty flag keeps its
            ' current value.
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' gf_CloseForm takes the form and its dirty state. Only a Yes result goes on to save and
    ''' close. Every other result returns here and leaves the close to gf_CloseForm.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim iRes As DialogResult

        iRes = FMergeBusiness.clsData.gf_CloseForm(Me, Me.mblnDirty)
        If iRes = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_SaveNClose_Click()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The form closes only after the security check, validation and save all succeed. A failure at
    ''' any step leaves the form open with its rows intact.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With Me.pclsOCIAssociateForex
                If .gf_ValidateUserSecurities(True) Then
                    If Me.pclsW_BatchProcessAssociate.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtAggregate, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' After a successful save, the grid is re-initialised and the form cleared. The dirty flag is
    ''' reset last because clearForm changes the aggregate text, and that change marks the form
    ''' Modified.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With Me.pclsOCIAssociateForex
                If .gf_ValidateUserSecurities(True) Then
                    If Me.pclsW_BatchProcessAssociate.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtAggregate, Me.Name) Then
                            With pclsOCIAssociateForex
                                .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.Name)
                            End With
                            Call clearForm()
                            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' gf_RetrieveDeleteRecord returns a number that is handed to gf_DeleteTrans for confirmation.
    ''' Zero ends the delete with no prompt.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngMessage As Integer
        Dim pclsProcessTrans As Thread
        If Me.cboBatch.Text = "" Then Exit Sub
        Try
            lngMessage = Me.pclsOCIAssociateForex.gf_RetrieveDeleteRecord(Me.cboBatch.Text)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Exit Sub
        End Try
        If lngMessage = 0 Then Exit Sub
        With Me.pclsOCIAssociateForex
            If .gf_ValidateUserSecurities(False) Then
                If FMergeBusiness.clsData.gf_DeleteTrans(lngMessage) = Windows.Forms.DialogResult.Yes Then
                    'prepare process progress bar
                    pclsProcessTrans = Nothing
                    ' A background thread runs GlobalModule.BackgroundProcessBar while the delete
                    ' runs. Because it is a background thread, it does not keep the application
                    ' alive. The Finally block below sets SplashFrom.LoadingCircle1.Active to
                    ' False.
                    pclsProcessTrans = New Thread(AddressOf GlobalModule.BackgroundProcessBar)
                    Me.Cursor = Cursors.WaitCursor
                    pclsProcessTrans.Priority = ThreadPriority.Highest
                    pclsProcessTrans.IsBackground = True
                    pclsProcessTrans.Start()
                    Try
                        'Process All Selected Entity Records
                        For iCount As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows.Item(iCount).Cells("Select").Value = False
                        Next iCount
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtAggregate, Me.Name) Then
                            Call clearForm()
                            With Me.pclsOCIAssociateForex
                                Call .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch, cboPeriod, Me.Name)
                            End With
                            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                        End If

                    Catch ex As Exception
                        gclsError.gf_ErrorHandler(ex)
                    Finally
                        Me.Cursor = Cursors.Default
                        Application.DoEvents()

                        SplashFrom.LoadingCircle1.Active = False
                    End Try
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Posts OCI journals for each selected row in turn. For each row it reverses the previous
    ''' journal, generates new lines into dgResult and loads them. Progress and status are shown in
    ''' the row itself. The form stays disabled until the loop ends.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim pclsProcessData As Thread
        Dim iCount As Integer
        Dim strErr, strDateCode, strReverseErr As String
        Dim pclsNumberBox, pclsSharePercentage As DrateTix.FMerge_NumberBox
        Dim rclsOthersComprehensiveIcome As Trx_OthersComprehensiveIcome
        Dim pstTransactionDateCode, PstrPeriodCode As String

        ' Checks batch-process permission before anything on the form changes.
        If Not Me.pclsOCIAssociateForex.gf_ValidateBatchProcessUserSecurities Then Exit Sub

        With Me.dgvDetails

            ' An empty grid ends the click before the form is disabled or the progress thread
            ' starts.
            If .RowCount = 0 Then Exit Sub
            Me.Enabled = False
            Me.BringToFront()
            Me.Refresh()

            'prepare process progress bar
            pclsProcessData = Nothing
            pclsProcessData = New Thread(AddressOf GlobalModule.BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            pclsProcessData.Priority = ThreadPriority.Highest
            pclsProcessData.IsBackground = True
            pclsProcessData.Start()

            Try
                'reset rows
                With Me.dgvDetails
                    For iCount = 0 To .Rows.Count - 1
                        .Rows(iCount).Cells("Status").Value = ""
                        .Rows(iCount).Cells("Progress").Value = 0
                        .Rows(iCount).Cells("Status").Style.BackColor = Color.White
                    Next iCount
                End With

                Me.ChkAll.Checked = False
                ' The handler is called directly as well as through the property. If ChkAll was
                ' already unchecked, setting it raises no event, and the unselected rows would
                ' stay visible.
                Call chkAll_CheckedChanged(Nothing, Nothing)
                .Get_UserChoose_first_VerticalScrollRowIndex_Display()
                If pclsWProcessAssociate.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Process") Then
                    ' Exit Sub inside the Try still runs the Finally block, so the form is
                    ' re-enabled and the cursor restored.
                    If Not FMergeBusiness.clsData.gf_ValidateYearLock(Me.objError, Me.cboPeriod) Then Exit Sub
                    With Me.dgvDetails
                        'Process All Selected Entity Records
                        For iCount = 0 To .Rows.Count - 1
                            ' Only rows whose Select cell is True are processed. The others keep
                            ' the cleared status from the reset above.
                            If .Rows(iCount).Cells("Select").Value Then

                                Me.BringToFront()

                                pclsW_OCIMinorityShareofprofit.gf_IntializeForm(Me.dgResult)

                                Me.chkIsGroup.Checked = False
                                pclsJournalEntry.gf_IntializeForm(Me.chkIsGroup, Me.cboEntity)
                                ' The header combos are loaded from the row's tags. The journal
                                ' classes read entity, group and percentage from these controls,
                                ' so the header values change with each row.
                                Me.cboEntity.Text = Me.cboEntity.ReturnID(.Rows(iCount).Cells("Entity").Tag, "Fin_Entity_Main_Code")
                                Me.cboGroup.Text = Me.cboGroup.ReturnID(.Rows(iCount).Cells("InvestingCompany").Tag, "Fin_Entity_Main_Code")

                                pclsOthersComprehensiveIncome.gf_IntializeForm(Me.cboPercentageShareholding, Me.cboEntity, Nothing, Nothing, Nothing, Nothing)
                                Me.cboPercentageShareholding.Text = .Rows(iCount).Cells("Percentage").Value

                                ' The reversal outputs are reset for each row so that the previous
                                ' row's values are not passed to gf_LoadWizardResult for this one.
                                strReverseErr = ""
                                strDateCode = ""
                                pclsW_OCIMinorityShareofprofit.gf_ReversePreviousJournal(Me.chkIsGroup, Me.cboEntity, Me.cboGroup, Me.cboPeriod, Me.txtAggregate.Text, Me.Name, strReverseErr, True, strDateCode)

                                Me.BringToFront()

                                'progress bar  Initialize progress status
                                .Rows(iCount).Cells("Status").Value = "Processing..."
                                ' Progress rises by 25 for each stage: before the journal is
                                ' generated, after it, and once more. A row that completes cleanly
                                ' reaches 75 and is then set to 100 below.
                                .Rows(iCount).Cells("Progress").Value += 25
                                Application.DoEvents()
                                Me.BringToFront()

                                'Generate Journal Entry
                                pclsNumberBox = New DrateTix.FMerge_NumberBox
                                pclsSharePercentage = New DrateTix.FMerge_NumberBox
                                pclsSharePercentage.Text = Me.cboPercentageShareholding.Text

                                Me.pclsOCIAssociateForex.gf_Generate_Journal(Me.dgResult, pclsSharePercentage, Me.cboEntity, Me.cboPeriod, Me.cboGroup, pclsNumberBox)

                                pclsSharePercentage.Dispose()

                                Me.BringToFront()

                                'progress bar
                                .Rows(iCount).Cells("Progress").Value += 25
                                Application.DoEvents()
                                Me.BringToFront()

                                Me.BringToFront()
                                'progress bar
                                .Rows(iCount).Cells("Progress").Value += 25
                                Application.DoEvents()
                                Me.BringToFront()

                                ' Only a row that produced journal lines is audited and posted. An
                                ' empty result marks the row "No data to process".
                                If Me.dgResult.RowCount > 0 Then

                                    rclsOthersComprehensiveIcome = New Trx_OthersComprehensiveIcome
                                    Me.BringToFront()
                                    PstrPeriodCode = "" : pstTransactionDateCode = ""
                                    FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(Me.cboPeriod.Text("Fin_Period_Code"), PstrPeriodCode, pstTransactionDateCode)

                                    ' If the audit trail insert fails, the whole batch stops. Rows
                                    ' not yet reached keep their cleared status.
                                    If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", Me.txtAggregate.Text, "", "", Me.cboGroup.Text, Me.cboEntity.Text, "", "", PstrPeriodCode, pstTransactionDateCode, "", "Process Data", False, "") Then
                                        Exit Sub
                                    End If
                                    rclsOthersComprehensiveIcome.gf_LoadWizardResult(Me.dgResult, Me.cboEntity, Me.cboGroup, Me.cboPeriod, 0, Me.txtAggregate.Text, Me.chkIsGroup.Checked, False, "", strReverseErr, strDateCode, pclsNumberBox, "OCI", True)

                                    Me.BringToFront()
                                    ' gf_LoadWizardResultBatch is read after the load. A non-empty
                                    ' string replaces "Processing..." as the row status, resets
                                    ' progress to 0 and colours the row yellow.
                                    strErr = rclsOthersComprehensiveIcome.gf_LoadWizardResultBatch
                                    rclsOthersComprehensiveIcome.Dispose()
                                    If strErr <> "" Then
                                        'progress bar
                                        .Rows(iCount).Cells("Progress").Value = 0
                                        .Rows(iCount).Cells("Status").Value = strErr
                                        .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                        Me.BringToFront()
                                    End If
                                    Me.BringToFront()
                                Else
                                    .Rows(iCount).Cells("Progress").Value = 0
                                    .Rows(iCount).Cells("Status").Value = "No data to process"
                                    .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    Application.DoEvents()
                                    Me.BringToFront()
                                End If

                                Activate()
                                ' The status is still "Processing..." only if no error or no-data
                                ' message replaced it. For example, a row whose
                                ' gf_LoadWizardResultBatch returned "" goes from 75 to 100 and
                                ' turns green.
                                If (.Rows(iCount).Cells("Status").Value = "Processing...") Then
                                    .Rows(iCount).Cells("Status").Value = "Completed"
                                    .Rows(iCount).Cells("Status").Style.BackColor = Color.LimeGreen
                                    .Rows(iCount).Cells("Progress").Value = 100
                                Else
                                    .Rows(iCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If

                                Application.DoEvents()
                                Me.BringToFront()
                                Activate()
                            End If

                        Next iCount
                    End With
                End If
                ' The UI thread pauses for one second before re-enabling the form.
                Thread.Sleep(1000)
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Catch ex As ThreadAbortException
                Thread.ResetAbort()
                Thread.Sleep(1000)

                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Finally
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' After permission and gf_ValidateAssociateCopy pass and the user answers Yes, the rows stay
    ''' on screen but lose their batch name. The next name typed is checked in cboBatch_Validated,
    ''' which refuses names that already exist while blnCopy is True.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsW_BatchProcessAssociate
                If .gf_ValidateBatchProcessUserSecurities("OCIWizardBatch") Then
                    If .gf_ValidateAssociateCopy(Me.dgvDetails) Then
                        Select Case GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                            Case Windows.Forms.DialogResult.Yes
                                Me.blnCopy = True

                                Me.cboBatch.Text = ""
                                ' The form is set to NotModified so the next name goes straight to
                                ' the retrieve check, with no save prompt for the copied rows.
                                Me.mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                                sBatchName = ""
                        End Select
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any error during copy is dropped without a message, and the form state is left
            ' unchanged.
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' When ChkAll is checked, every row is shown. When it is unchecked, the unselected rows are
    ''' hidden, but only if at least one row is selected. With nothing selected, all rows stay
    ''' visible.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnUserChoose As Boolean
        Try
            If Me.dgvDetails.Rows.Count <= 0 Then Exit Sub
            If Me.ChkAll.Checked Then
                For iCount As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(iCount).Visible = True
                Next iCount
            Else
                ' The current cell is cleared first because DataGridView cannot hide the row that
                ' holds the current cell.
                Me.dgvDetails.CurrentCell = Nothing
                For iCount As Integer = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows.Item(iCount).Cells("Select").Value = True Then
                        blnUserChoose = True
                        Exit For
                    End If
                Next
                If blnUserChoose = True Then
                    For iCount As Integer = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows.Item(iCount).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows.Item(iCount).Visible = False
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets or clears Select on every row, then sets ChkAll to match. Unchecking it clears every
    ''' selection, so the ChkAll handler finds nothing selected and hides no rows.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For iCount As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(iCount).Cells("Select").Value = Me.chkShowAll.Checked
            Next iCount

            If chkShowAll.Checked Then
                Me.ChkAll.Checked = True

            Else
                Me.ChkAll.Checked = False
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the batch name, the default aggregate text and both checkboxes, and ends copy mode.
    ''' It leaves mblnDirty alone, so callers set that flag themselves afterwards.
    ''' </summary>
    Private Sub clearForm()
        Me.cboBatch.Text = ""
        Me.txtAggregate.Text = "OCI - Associate/JV - Exchange Reserve"
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        sBatchName = ""
        Me.blnCopy = False
    End Sub

    ''' <summary>
    ''' Any change to the aggregate text, including one made in code, clears the error markers and
    ''' marks the batch unsaved.
    ''' </summary>
    Private Sub txtAggregate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged
        objError.Clear()
        Me.mblnDirty = FMergeBusiness.clsData.Modified.Modified
    End Sub
End Class
