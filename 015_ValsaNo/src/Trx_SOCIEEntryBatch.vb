' Drives a batch screen that lists template rows in dgvDetails. The user picks a batch name, a
' period, a group or entity and a template source, and can then save, delete, copy or run the
' ticked rows. Nearly all data work goes through the one pclsTrxSOCIEEntryBatch instance, which
' fills the lookups and grid and retrieves, validates and saves records; the form routes events to
' it and keeps its own state. mblnDirty records unsaved edits, sBatchName holds the last accepted
' batch name, blnCopy marks a grid kept for a new name, and bIsFormLoad mutes the template-source
' handler during a batch load. Load must run gf_IntializeForm before the other handlers can use
' the lookups, and processing walks the ticked rows in grid order.
Imports DrateTix
Imports FMergeBusiness
Public Class Trx_SOCIEEntryBatch
    Inherits bsForm

#Region "Declare variable"
    ''' <summary>
    ''' Only Load sets this; the unsaved-change tracking that the toolbar and batch box use is
    ''' mblnDirty.
    ''' </summary>
    Private blnDirty As Boolean
    Private pclsTrxSOCIEEntryBatch As New clsTrxSOCIEEntryBatch
    ''' <summary>
    ''' Stays empty until cboBatch_Validated accepts a name. It is compared with cboBatch.Text to
    ''' skip revalidating the same name and to put the old name back on Cancel. The text-change
    ''' handlers mark the form dirty only while it is non-empty.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Most user edits set this to Yes, and a load, save, clear or copy sets it back to No.
    ''' gf_NavigateRecord and gf_CloseForm receive it, and their answer decides whether a save runs
    ''' first.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' True only while cboBatch_Validated makes its second retrieve, so that filling
    ''' cboSOCIETemptSource does not refilter and reset the grid.
    ''' </summary>
    Private bIsFormLoad As Boolean
    ''' <summary>
    ''' Set by the Copy button and cleared by clearForm. While True, pending edits under an accepted
    ''' name skip the save prompt, and a new name that retrieves successfully is refused.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Holds the Yes/No/Cancel answer from gf_NavigateRecord inside cboBatch_Validated.
    ''' </summary>
    Private lngMessage As Microsoft.VisualBasic.MsgBoxResult

#End Region

#Region "Form"
    ''' <summary>
    ''' Errors are swallowed so that a failure while clearing the columns cannot interrupt closing.
    ''' </summary>
    Private Sub Trx_SOCIEEntryBatch_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            'free resource
            Me.dgvDetails.Columns.Clear()
        Catch ex As Exception
            'skip
        End Try
    End Sub
    ''' <summary>
    ''' Runs BackgroundProcessBar on its own thread while the lookups and grid load, and switches
    ''' the loading circle off at the end.
    ''' </summary>
    Private Sub Trx_SOCIEEntryBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Declare
        Dim t1 As New Threading.Thread(AddressOf BackgroundProcessBar)

        'Event
        Cursor = Cursors.WaitCursor
        t1.Priority = Threading.ThreadPriority.Highest
        ' As a background thread, it cannot keep the process alive after the forms close.
        t1.IsBackground = True
        t1.Start()
        Me.blnDirty = False
        ' The caller must put the parent form in Tag before showing this form.
        Me.MdiParent = Me.Tag
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)

        ' Fills the lookups and grid before any handler relies on them. Save-and-new and Delete
        ' call it again to reset the screen.
        Call pclsTrxSOCIEEntryBatch.gf_IntializeForm(dgvDetails, cboGroup, cboPeriod, lblPeriod, cboEntity, cboBatch, cboSOCIETemptSource)
        Me.dgvDetails.Visible = True
        ' If the box was unchecked, this fires chkAll_CheckedChanged, which makes every grid row
        ' visible.
        Me.ChkAll.Checked = True

        Me.blnDirty = True
        Me.blnCopy = False
        ' mblnDirty is reset last, so no change event raised while the form was filled leaves it
        ' marked as edited.
        Me.mblnDirty = clsData.Modified.No
        SplashFrom.LoadingCircle1.Active = False
        Cursor = Cursors.Default
        ' The view permission is checked only after everything has loaded, so a user without
        ' rights sees the form built and then closed.
        If clsData.gf_ValidateAllowViewForm("SOCIEBatch", clsData.UserGroupId, False) = False Then Me.Close()
    End Sub

#End Region


#Region "Period"
    ''' <summary>
    ''' ReturnValue names the column that the lookup returns. Each case hides the code columns and
    ''' relabels the visible one, and any other value leaves the lookup grid unchanged.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgvLookup As DataGridView
        dgvLookup = cboPeriod.frmLookUpDGV.dgvLookup

        Select Case cboPeriod.ReturnValue
            Case "FiscalYear"
                dgvLookup.Columns("Fin_Period_Code").Visible = False
                dgvLookup.Columns("Fin_Year_Code").Visible = False
                dgvLookup.Columns("FiscalYear").HeaderText = "Financial Year"
                dgvLookup.Columns("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgvLookup.Columns("Fin_Period_Code").Visible = False
                dgvLookup.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgvLookup.Columns("Fin_Period_Code").Visible = False
                dgvLookup.Columns("RowNo").Visible = False
                dgvLookup.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgvLookup.Columns("FiscalPeriod").Width = 105
        End Select

        dgvLookup = Nothing
    End Sub


#End Region

#Region "Entity"
    ''' <summary>
    ''' Hides the code column and relabels Description; the group lookup below gets the same layout.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgvLookup As DataGridView
        dgvLookup = cboEntity.frmLookUpDGV.dgvLookup
        dgvLookup.Columns("Fin_Entity_Main_Code").Visible = False
        dgvLookup.Columns("Description").HeaderText = "Subsidiary"
        dgvLookup.Columns("Description").Width = 105
        dgvLookup = Nothing
    End Sub

    ''' <summary>
    ''' Group and entity exclude each other: typing an entity empties and locks the group, and
    ''' clearing it unlocks the group. Emptying the group raises cboGroup_TextChanged, which enables
    ''' this box; that does not undo the lock because it touches only cboEntity. The &gt; "" test is
    ''' true for spaces while the enable test trims, so text of only spaces empties the group yet
    ''' leaves it enabled.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

        ' Edits count as unsaved only after a batch name has been accepted.
        If sBatchName <> "" Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub
    ''' <summary>
    ''' Same layout as the entity lookup, since both lookups return Fin_Entity_Main_Code.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        Dim dgvLookup As DataGridView

        dgvLookup = Me.cboGroup.frmLookUpDGV.dgvLookup
        dgvLookup.Columns("Fin_Entity_Main_Code").Visible = False
        dgvLookup.Columns("Description").HeaderText = "Subsidiary"
        dgvLookup.Columns("Description").Width = 105
        dgvLookup = Nothing
    End Sub
    ''' <summary>
    ''' Mirrors cboEntity_TextChanged: a group empties and locks the entity box.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

        If sBatchName <> "" Then
            mblnDirty = clsData.Modified.Yes
        End If

    End Sub

    ''' <summary>
    ''' Hides the two code columns and shows the group flag next to the description.
    ''' </summary>
    Private Sub cboSOCIETemptSource_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSOCIETemptSource.DataCompleteBinding
        Dim dgvLookup As DataGridView

        dgvLookup = Me.cboSOCIETemptSource.frmLookUpDGV.dgvLookup
        dgvLookup.Columns("EntityCode").Visible = False
        dgvLookup.Columns("Etype").Visible = False
        dgvLookup.Columns("IsGroup").HeaderText = "Is Group"
        dgvLookup.Columns("IsGroup").Width = 65
        dgvLookup.Columns("Description").HeaderText = "Subsidiary"
        dgvLookup.Columns("Description").Width = 105
        dgvLookup = Nothing
    End Sub

    ''' <summary>
    ''' A user change of source rebuilds the grid through gf_FilteringDatagrid while the grid is
    ''' hidden, then resets the ticks. If chkShowAll was ticked, unticking it fires its handler,
    ''' which clears every Select cell and marks the form dirty.
    ''' </summary>
    Private Sub cboSOCIETemptSource_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSOCIETemptSource.TextChanged
        'Manual Clear Value
        If bIsFormLoad = False Then
            Me.dgvDetails.Visible = False
            pclsTrxSOCIEEntryBatch.gf_FilteringDatagrid(cboSOCIETemptSource, dgvDetails)
            chkShowAll.Checked = False
            ChkAll.Checked = True     'True ต้อง Repope ไม่ได้ True คือให้ Check ถูกก้อน และเมือให้ ChkAll.checked = false คือ check ผตรงข้าม
            Me.dgvDetails.Visible = True
        End If
        If sBatchName <> "" Then
            mblnDirty = clsData.Modified.Yes
        End If

    End Sub

    ''' <summary>
    ''' Runs when the batch box loses focus with a new, non-empty name. Any pending edits under the
    ''' old name are offered for saving first, and then the new name is retrieved. Example: batch A
    ''' is loaded and edited (sBatchName "A", mblnDirty Yes, blnCopy False), and the user types B.
    ''' The prompt appears with A back in the box. Yes saves A and restores B, No restores B without
    ''' saving, and Cancel keeps A. With Yes or No, B is then retrieved.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim lngResult As DialogResult
        Dim sTextEnter As String
        Dim blnResult As Boolean
        Dim bResult1, bReturnValue As Boolean
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            sTextEnter = ""
            Dim clsClass = pclsTrxSOCIEEntryBatch

            ' With no pending edits, the new name is retrieved directly.
            If Me.mblnDirty = clsData.Modified.No Then
                bReturnValue = True

            Else    'Yes

                'Has SOCIE Batch Name in DB
                If sBatchName <> "" Then
                    ' With an accepted name and edits, the save prompt follows. In copy mode the
                    ' prompt is skipped and the new name is retrieved directly.
                    If Me.blnCopy = False Then
                        bResult1 = True
                        bReturnValue = False
                    Else
                        'Me.blnCopy = True (bResult1 = False, b_ReturnValue = True)
                        bResult1 = False
                        bReturnValue = True

                    End If
                Else
                    'case ใหม่
                    bResult1 = clsClass.gf_RetrieveRecord(Me.dgvDetails, _
                                                           Me.cboGroup, _
                                                           Me.cboEntity, _
                                                           Me.cboBatch, _
                                                           Me.cboSOCIETemptSource, _
                                                           Me.ChkAll, _
                                                           blnResult, _
                                                           Me.chkShowAll, _
                                                           True)

                    ' bResult1 keeps the retrieve's result whatever blnCopy holds, so only a
                    ' successful retrieve leads to the save prompt when no name was accepted yet.
                    If bResult1 = True Then
                        If Not Me.blnCopy Then
                            bResult1 = True
                        End If
                    Else
                        bResult1 = False
                    End If
                End If

                If bResult1 = True Then
                    ' The entered name is parked and the old one put back, so the prompt,
                    ' validation and save apply to the batch being left.
                    sTextEnter = Me.cboBatch.Text
                    Me.cboBatch.Text = sBatchName

                    lngMessage = clsData.gf_NavigateRecord(Me.mblnDirty)
                    If lngMessage = MsgBoxResult.Yes Then
                        ' Refused security puts the old name back and stops. A failed validation
                        ' or save leaves bReturnValue False and the old name in the box.
                        If clsClass.gf_ValidateUserSecurities("SOCIEBatch", True) Then

                            bResult1 = clsClass.gf_Validate(Me.ErrorProvider1, Me.cboPeriod, Me.cboGroup, Me.cboEntity, dgvDetails, Me.cboBatch, Me.cboSOCIETemptSource, "Save")
                            If bResult1 Then
                                bReturnValue = clsClass.gf_SaveRecord(Me.dgvDetails, Me.cboGroup, Me.cboEntity, Me.cboBatch.Text, Me.Name, Me.cboSOCIETemptSource)

                                If bReturnValue Then
                                    Me.cboBatch.Text = sTextEnter
                                    bReturnValue = True
                                End If
                            End If
                        Else
                            Me.cboBatch.Text = sBatchName
                            bReturnValue = False
                        End If

                    ElseIf lngMessage = MsgBoxResult.No Then
                        Me.cboBatch.Text = sTextEnter
                        bReturnValue = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        Me.cboBatch.Text = sBatchName
                        bReturnValue = False
                    End If
                End If
            End If
            ' bReturnValue True means the name now in the box should be loaded. The first
            ' retrieve, whose last argument is True, gives the result that picks the branch.
            If bReturnValue Then

                bResult1 = clsClass.gf_RetrieveRecord(Me.dgvDetails, Me.cboGroup, Me.cboEntity, Me.cboBatch, Me.cboSOCIETemptSource, Me.ChkAll, blnResult, Me.chkShowAll, True)

                If bResult1 = True Then
                    If Not Me.blnCopy Then
                        Me.dgvDetails.SuspendLayout()
                        Me.dgvDetails.Visible = False
                        ' The second retrieve, whose last argument is False, runs with the grid
                        ' hidden, layout suspended and the source handler muted. Its blnResult
                        ' output then decides whether the loaded batch counts as unchanged.
                        Me.bIsFormLoad = True

                        clsClass.gf_RetrieveRecord(Me.dgvDetails, _
                                                                Me.cboGroup, _
                                                                Me.cboEntity, _
                                                                Me.cboBatch, _
                                                                Me.cboSOCIETemptSource, _
                                                                Me.ChkAll, _
                                                                blnResult, _
                                                                Me.chkShowAll, _
                                                                False)

                        Me.bIsFormLoad = False
                        If blnResult Then Me.mblnDirty = clsData.Modified.No Else Me.mblnDirty = clsData.Modified.Yes
                        Me.dgvDetails.Visible = True
                        Me.dgvDetails.ResumeLayout()
                        Me.dgvDetails.Visible = True
                    Else

                        ' In copy mode a name that retrieves successfully is refused with the
                        ' ExistBatchName message and the box is emptied, so the copied rows are
                        ' not replaced.
                        lngResult = MessageBox.Show(clsError.resourcesError.GetString(("ExistBatchName")), ("") _
                                                    , MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Me.cboBatch.Text = ""
                    End If
                Else

                    ' When the retrieve fails, the current grid is kept and counts as unsaved
                    ' under the new name.
                    If Me.cboBatch.Text.Trim <> sBatchName Then
                        Me.mblnDirty = clsData.Modified.Yes
                    End If
                End If
            Else
                ' Nothing was loaded (Cancel, refused security or a failed save), so a non-empty
                ' box marks the form dirty.
                If Me.cboBatch.Text.Trim <> "" Then
                    Me.mblnDirty = clsData.Modified.Yes
                End If
            End If

            ' Whatever the box now holds, including the restored old name or empty text, becomes
            ' the reference for the next validation.
            sBatchName = Me.cboBatch.Text
            clsClass = Nothing

        Finally
            ' There is no Catch, so exceptions from the business class reach the caller after the
            ' cursor is reset.
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub
#End Region

#Region "ToolBar"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Save-and-close runs here only on a Yes answer.
        If clsData.gf_CloseForm(Me, Me.mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub
    ''' <summary>
    ''' The form closes only when security, validation and save all pass. Any exception is reported
    ''' and leaves the form open with its edits.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' Security, then field validation, then save: each step must pass before the next one
        ' runs.
        Try
            Dim clsClass = pclsTrxSOCIEEntryBatch
            If clsClass.gf_ValidateUserSecurities("SOCIEBatch", True) Then

                If clsClass.gf_Validate(Me.ErrorProvider1, Me.cboPeriod, Me.cboGroup, Me.cboEntity, dgvDetails, Me.cboBatch, Me.cboSOCIETemptSource, "Save") Then
                    If clsClass.gf_SaveRecord(dgvDetails, Me.cboGroup, Me.cboEntity, Me.cboBatch.Text, Me.Name, Me.cboSOCIETemptSource) Then

                        Me.Close()
                    End If
                End If
            End If
            clsClass = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' After a save, gf_IntializeForm reloads the lookups and grid and clearForm resets the header
    ''' and flags.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            Dim clsClass = pclsTrxSOCIEEntryBatch
            If clsClass.gf_ValidateUserSecurities("SOCIEBatch", True) Then
                If clsClass.gf_Validate(Me.ErrorProvider1, Me.cboPeriod, Me.cboGroup, Me.cboEntity, dgvDetails, Me.cboBatch, Me.cboSOCIETemptSource, "Save") Then
                    If clsClass.gf_SaveRecord(dgvDetails, Me.cboGroup, Me.cboEntity, Me.cboBatch.Text, Me.Name, Me.cboSOCIETemptSource) Then
                        Call clsClass.gf_IntializeForm(dgvDetails, cboGroup, cboPeriod, lblPeriod, cboEntity, cboBatch, cboSOCIETemptSource)

                        clearForm()
                        ' mblnDirty is reset after clearForm, because clearing the source box and
                        ' the ticks can set it to Yes.
                        Me.mblnDirty = clsData.Modified.No
                    End If
                End If

            End If
            clsClass = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Deleting works by unticking every row and saving the batch. The value from
    ''' gf_RetrieveDeleteRecord goes to gf_DeleteTrans for confirmation, and 0 stops before any
    ''' change.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngResult As Integer
        Dim clsClass As clsTrxSOCIEEntryBatch
        Dim t1 As System.Threading.Thread
        Dim intCount As Integer

        If Me.cboBatch.Text = "" Then Return

        'Check Use Batch
        lngResult = pclsTrxSOCIEEntryBatch.gf_RetrieveDeleteRecord(Me.cboBatch.Text)
        If lngResult = 0 Then
            Return
        End If
        Dim errp As New ErrorProvider

        t1 = Nothing
        t1 = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        t1.Priority = System.Threading.ThreadPriority.Highest
        t1.IsBackground = True
        ' The Finally block switches the loading circle off again, whatever the outcome.
        t1.Start()
        Try
            clsClass = pclsTrxSOCIEEntryBatch
            If clsClass.gf_ValidateUserSecurities("SOCIEBatch", False) Then
                If clsData.gf_DeleteTrans(lngResult) = Windows.Forms.DialogResult.Yes Then
                    ' Every row is unticked, hidden ones included, so the save gets a grid with no
                    ' row selected; each change also fires dgvDetailss_CellValueChanged.
                    For intCount = 0 To (Me.dgvDetails.Rows.Count - 1)
                        Me.dgvDetails.Rows(intCount).Cells("Select").Value = False
                    Next

                    ' Only a successful save resets the screen; otherwise the rows stay unticked
                    ' on screen.
                    If clsClass.gf_SaveRecord(Me.dgvDetails, Me.cboGroup, Me.cboEntity, Me.cboBatch.Text, Me.Name, Me.cboSOCIETemptSource) Then
                        Call clsClass.gf_IntializeForm(dgvDetails, cboGroup, cboPeriod, lblPeriod, cboEntity, cboBatch, cboSOCIETemptSource)

                        clearForm()
                        Me.mblnDirty = clsData.Modified.No
                    End If
                End If

            End If
            clsClass = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    ''' <summary>
    ''' Disables the form for the whole run behind a busy indicator. The Finally block re-enables it
    ''' on every exit path, including the early exits for a year lock or a failed audit.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim sTemplateCode As String
        Dim intCount As Integer
        Dim objSOCIE As Trx_SOCIEEntry
        Dim t1 As System.Threading.Thread
        Dim _Year, _Period As String

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        t1 = Nothing
        t1 = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Cursor = Cursors.WaitCursor
        t1.Priority = System.Threading.ThreadPriority.Highest
        t1.IsBackground = True
        t1.Start()
        Try

            sTemplateCode = ""
            With Me.dgvDetails

                'Reset Status.
                For intCount = 0 To (.Rows.Count - 1)
                    .Rows(intCount).Cells("Status").Value = ""
                    .Rows(intCount).Cells("Progress").Value = 0
                    .Rows(intCount).Cells("Status").Style.BackColor = Color.White
                Next
            End With
            If pclsTrxSOCIEEntryBatch.gf_ValidateBatchProcessUserSecurities("SOCIEBatch") Then

                If pclsTrxSOCIEEntryBatch.gf_Validate(ErrorProvider1, cboPeriod, cboGroup, cboEntity, dgvDetails, cboBatch, cboSOCIETemptSource, "Process") Then

                    ' A locked year ends the run before any row is touched.
                    If clsData.gf_ValidateYearLock(ErrorProvider1, cboPeriod) = False Then
                        Exit Sub
                    End If

                    ' The direct call covers the case where ChkAll was already False and no
                    ' CheckedChanged event would fire. With at least one row ticked, the unticked
                    ' rows are hidden during the run.
                    Me.ChkAll.Checked = False
                    Call chkAll_CheckedChanged(Nothing, Nothing)
                    ' The Get_ and SetBack_ calls bracket the loop. SetBack_ runs again in
                    ' Finally, so it also runs after an early exit.
                    Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
                    With Me.dgvDetails
                        For intCount = 0 To (.Rows.Count - 1)
                            ' Only ticked rows run. sTemplateCode comes from the sub-category code
                            ' column and is cleared after every row.
                            If .Rows(intCount).Cells("Select").Value = True Then
                                sTemplateCode = .Rows(intCount).Cells("Fin_SOCIE_SubCategoryCode").Value

                                .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intCount)
                                ' Rows that fail this per-row check are skipped and keep an empty
                                ' status.
                                If pclsTrxSOCIEEntryBatch.gf_Validate(dgvDetails, intCount, Me.cboPeriod, Me.cboGroup, Me.cboEntity, sTemplateCode, Me.chkOverwrite) Then
                                    .Rows(intCount).Cells("Status").Value = "Processing..."
                                    ' Progress reaches 25 here and 100 on completion; DoEvents
                                    ' repaints the row before the long call.
                                    .Rows(intCount).Cells("Progress").Value = .Rows(intCount).Cells("Progress").Value + 25
                                    System.Windows.Forms.Application.DoEvents()
                                    Dim Fin_SOCIE_Template_Code As String = dgvDetails.Rows(intCount).Cells("Fin_SOCIE_Template_Code").Value
                                    Dim sFiscalPeriod As String
                                    Dim sEntityCode, sGroupCode As String

                                    ' Each row gets its own Trx_SOCIEEntry instance, which is
                                    ' closed after Batch_Template.
                                    objSOCIE = New Trx_SOCIEEntry
                                    Me.BringToFront()
                                    With objSOCIE
                                        sFiscalPeriod = cboPeriod.Text("Fin_Period_Code")

                                        sGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
                                        sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                                        ' Batch_Template receives the grid and the row index. The
                                        ' status check after the audit treats the row as completed
                                        ' only if Status still reads Processing....
                                        .Batch_Template(dgvDetails, intCount, Fin_SOCIE_Template_Code, sFiscalPeriod, sGroupCode, sEntityCode, Me.chkOverwrite.Checked)
                                    End With
                                    Me.BringToFront()
                                    objSOCIE.Close()
                                    objSOCIE = Nothing
                                    Me.BringToFront()
                                    _Year = ""
                                    _Period = ""
                                    ' sEntityCode is reused: first it carries the period code to
                                    ' gs_RetrieveFinancialYearNPeriod, whose _Year and _Period go
                                    ' into the audit record, and then it carries the form name as
                                    ' the audit's first argument.
                                    sEntityCode = cboPeriod.Text("Fin_Period_Code")
                                    clsExtended.gs_RetrieveFinancialYearNPeriod(sEntityCode, _Year, _Period)
                                    sEntityCode = Me.Name
                                    sFiscalPeriod = ""
                                    sGroupCode = ""

                                    Dim sRef3, sRef4 As String
                                    sRef3 = Me.cboGroup.Text.Trim
                                    sRef4 = Me.cboEntity.Text.Trim
                                    Dim sMainCategory As String = .Rows(intCount).Cells("MainCategory").Value
                                    Dim sSubCategoryCell As DataGridViewCell = .Rows(intCount).Cells("SubCategory")
                                    Dim sSubCategory As String = sSubCategoryCell.Value
                                    Dim sRemark As String = ""

                                    ' The audit row is tagged Process and carries the group and
                                    ' entity text and this row's main and sub category.
                                    Dim AuditResult = clsExtended.gf_AuditTrialInsert(sEntityCode, sFiscalPeriod, sGroupCode, "", "", "", "", _
                                                                                      sRef3, sRef4, sMainCategory, sSubCategory, _Year, _Period, sRemark, "Process", False, "")


                                    sSubCategoryCell.Value = sSubCategory
                                    Me.Name = sEntityCode

                                    ' A failed audit marks this row and ends the run; the rows
                                    ' after it keep an empty status, and Finally restores the
                                    ' form.
                                    If AuditResult = False Then
                                        .Rows(intCount).Cells("Status").Value = "Process failed."
                                        .Rows(intCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Exit Sub
                                    Else
                                        ' Any Status other than Processing... was set during
                                        ' Batch_Template, so the row's progress drops to 0 and it
                                        ' is shaded as not done.
                                        If .Rows(intCount).Cells("Status").Value = "Processing..." Then
                                            .Rows(intCount).Cells("Status").Value = "Completed"
                                            .Rows(intCount).Cells("Status").Style.BackColor = Color.LimeGreen
                                            .Rows(intCount).Cells("Progress").Value = 100
                                        Else
                                            .Rows(intCount).Cells("Progress").Value = 0
                                            .Rows(intCount).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        End If
                                    End If
                                End If
                            End If
                            sTemplateCode = ""
                        Next intCount
                        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End With

                End If
            End If
            ' The pause keeps the last row's result on screen before the form is re-enabled.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As System.Threading.ThreadAbortException
            ' ResetAbort cancels the abort so this thread keeps running. Other exceptions are not
            ' caught here and pass on after Finally.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the current grid but empties the batch name, sBatchName and mblnDirty and sets
    ''' blnCopy. The next name typed therefore goes straight to retrieval in cboBatch_Validated and
    ''' is refused if it retrieves successfully. Exceptions are swallowed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim lngResult As DialogResult
        Dim bResult As Boolean
        Try
            Dim clsClass = pclsTrxSOCIEEntryBatch
            If clsClass.gf_ValidateBatchProcessUserSecurities("SOCIEBatch") Then
                bResult = clsClass.gf_ValidateCopy(Me.dgvDetails)
                If bResult = True Then
                    lngResult = GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False)
                    If lngResult = Windows.Forms.DialogResult.Yes Then
                        blnCopy = True

                        Me.cboBatch.Text = ""
                        Me.mblnDirty = clsData.Modified.No
                        Me.sBatchName = ""
                    End If
                End If
            End If

            clsClass = Nothing
        Catch ex As Exception
        Finally
        End Try
    End Sub
#End Region
#Region "Grid"
    ''' <summary>
    ''' Any cell change outside Progress and Status marks the form dirty, because processing writes
    ''' those two columns itself. Changes made while no cell is selected are ignored.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        Me.mblnDirty = clsData.Modified.Yes
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Function"
    ''' <summary>
    ''' Checked shows every row. Unchecked hides each unticked row, but only when at least one row
    ''' is ticked, so an empty selection never hides the whole grid. Example: five rows with rows 1
    ''' and 3 ticked leave rows 0, 2 and 4 hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged


        Dim blnResult As Boolean
        Dim iRows As Integer
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                For iRows = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(iRows).Visible = True
                Next iRows
            Else
                ' The grid's current row cannot be made invisible, so the current cell is cleared
                ' before any row is hidden.
                dgvDetails.CurrentCell = Nothing
                For iRows = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(iRows).Cells("Select").Value = True Then
                        blnResult = True
                        Exit For
                    End If
                Next
                If blnResult Then
                    For iRows = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(iRows).Cells("Select").Value = False Then dgvDetails.Rows(iRows).Visible = False
                    Next
                End If
            End If

        Catch ex As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Ticks or unticks every row, then makes ChkAll match. Unticking all leaves ChkAll unchecked,
    ''' but the nothing-ticked rule in its handler keeps every row visible. The form is always
    ''' marked dirty, even when the grid is empty.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim intCount As Integer
        Try

            For intCount = 0 To (Me.dgvDetails.Rows.Count - 1)
                Me.dgvDetails.Rows(intCount).Cells("Select").Value = Me.chkShowAll.Checked
            Next intCount


            If Me.chkShowAll.Checked = True Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If

            Me.mblnDirty = clsData.Modified.Yes

        Catch ex As Exception
        Finally
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Resets the header fields and flags but not the grid or lookups. The source box is cleared
    ''' while sBatchName still holds the old name, so its handler refilters the grid and can set
    ''' mblnDirty; callers reset mblnDirty afterwards.
    ''' </summary>
    Private Sub clearForm()
        Me.cboBatch.Text = ""
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        Me.chkOverwrite.Checked = False
        Me.cboSOCIETemptSource.Text = ""
        Me.sBatchName = ""
        blnCopy = False
    End Sub

End Class
