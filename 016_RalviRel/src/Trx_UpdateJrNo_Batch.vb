' A Windows form for renumbering journal entries in batch. The user filters journal entries by
' group or subsidiary, journal type, year and period range, then retrieves them into dgvDetails.
' Next, new numbers are generated from a prefix and a running number, and each selected row is
' saved through clsTrxUpdateJrNoBatch.gf_SaveRecord, which reports progress, status text and
' colour per row. Different gf_dgvInitialize overloads reset, fill or renumber the grid.
' bIsFormLoad brackets those fills so that CellValueChanged ignores them, and blnDGVDirty decides
' whether closing the form asks for confirmation.
Imports FMergeBusiness

Public Class Trx_UpdateJrNo_Batch

    'Set the class and global variable
    Private pclsTrxUpdateJrNoBatch As New clsTrxUpdateJrNoBatch
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private objError As New ErrorProvider
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set when a NewJournalNo or Select cell changes outside a programmatic fill. It is cleared by
    ''' clearForm, by a retrieve, and after the Process loop, and FormClosing uses it to decide
    ''' whether to warn.
    ''' </summary>
    Private blnDGVDirty As Boolean
    Private blnDirty As Boolean
    ''' <summary>
    ''' Raised around code-driven grid fills so that dgvDetails_CellValueChanged does not count them
    ''' as user edits and set blnDGVDirty.
    ''' </summary>
    Private bIsFormLoad As Boolean


    'Set the common code
    Private Sub Trx_UpdateJrNo_Batch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim bResult As DialogResult
        Dim strMessage As String

        ' Only unapplied grid edits trigger the prompt. Choosing Cancel sets e.Cancel, which keeps
        ' the form open. Process clears the flag only when its validation passes, so a failed
        ' validation still warns on exit.
        If Me.blnDGVDirty = True Then
            strMessage = ""
            strMessage = "Exit without applying new journal numbers?" + Chr(13) + Chr(10) + "  " + Chr(13) + Chr(10) + _
                            "The new journal numbers have not been applied to the selected journal entries. Cick Cancel to return to the batch form and click Process to apply them, or click OK to exit without applying."
            bResult = MessageBox.Show(strMessage, "", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            If bResult = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If


    End Sub

    Private Sub Trx_UpdateJrNo_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The summary tab page is removed at load, so only the remaining tab pages are shown on
        ' this form.
        Me.tabInfomation.TabPages.Remove(tabpSummary)
        Me.bIsFormLoad = True
        Me.blnDirty = False
        ' Binds the entity, group, journal type, year and sort lookups. This must run before
        ' clearForm, which selects entries in these lookups by ID.
        Me.pclsTrxUpdateJrNoBatch.gf_IntializeForm(Me.cboEntity, Me.cboInvestingCo, Me.cboJournalType, Me.cboYear, Me.cboSortBy)

        Me.dgvDetails.Visible = True

        ' clearForm raises bIsFormLoad itself around the grid reset. The flags below are then
        ' forced back to a clean state after all the change events it triggers.
        Me.clearForm()

        Me.ChkAll.Checked = True
        Me.mblnDirty = False
        Me.blnDGVDirty = False
        Me.bIsFormLoad = False


        ' The permission check runs after setup. If viewing is not allowed the form closes at
        ' once, and because blnDGVDirty is already False, FormClosing shows no prompt.
        If clsData.gf_ValidateAllowViewForm("JournalEntry", clsData.UserGroupId, False) = False Then
            Close()
            Exit Sub
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim bResult As Boolean
        Dim bResultProcess As Boolean
        Dim strTableName As String
        Dim iRowIndex As Integer
        Dim strAllJournalType As String
        Dim strJournalTypeIDs As String
        Dim strMessage As String
        Dim strJournalTypeText As String
        Dim strJournalTypeID As String
        Dim IRow As Integer

        ' The batch security check runs before any UI change, so a refusal leaves the form enabled
        ' and untouched.
        If Me.pclsTrxUpdateJrNoBatch.gf_ValidateBatchProcessUserSecurities("JournalEntry") = False Then
            Exit Sub
        End If

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        ' The progress animation runs on a separate background thread while this method keeps the
        ' UI thread busy. The Finally block turns off SplashFrom.LoadingCircle1 to end it.
        Dim BgThread As Threading.Thread = Nothing
        BgThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        BgThread.Priority = Threading.ThreadPriority.Highest
        BgThread.IsBackground = True
        BgThread.Start()

        Try
            ' Moves the selection onto the Select cell of the first visible row. For example, with
            ' rows 0 and 1 hidden and row 2 visible, row 2's cell is selected.
            With Me.dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For IRow = 0 To .RowCount - 1
                            If .Rows(IRow).Visible = True Then
                                .Rows(IRow).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Every row's status, progress, error text and colour is reset, so results
                    ' from an earlier run never mix with this one.
                    For IRow = 0 To .RowCount - 1
                        .Rows(IRow).Cells(1).ErrorText = ""
                        .Rows(IRow).Cells("Status").Value = ""
                        .Rows(IRow).Cells("Progress").Value = 0
                        .Rows(IRow).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With


            Me.ChkAll.Checked = False
            ' Setting Checked to False raises CheckedChanged only if the value actually changes.
            ' The direct call makes sure unselected rows are hidden even when ChkAll was already
            ' unchecked.
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Saves the user's scroll position. It is restored after the loop and again in
            ' Finally, because the loop scrolls to each row as it works.
            Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            If Me.pclsTrxUpdateJrNoBatch.gf_Validate(Me.objError, Me.dgvDetails, Me.btnRetrieveJr, Me.cboJournalType, True, Me.txtPrefix, Me.txtRunningNo) = True Then

                strMessage = ""
                ' The journal type's ParameterID column value goes into strJournalTypeText and its
                ' display text into strJournalTypeID. Both are passed to gf_SaveRecord in that
                ' order.
                strJournalTypeText = Me.cboJournalType.Text("ParameterID")
                strJournalTypeID = Me.cboJournalType.Text
                With Me.dgvDetails
                    For IRow = 0 To .Rows.Count - 1

                        ' Only rows whose Select cell is checked are saved; all other rows keep
                        ' the blank status set above.
                        If .Rows(IRow).Cells("Select").Value Then

                            ' Scrolls the grid to the current row, and DoEvents repaints it so the
                            ' status is visible while the UI thread is busy.
                            Me.dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(IRow)
                            System.Windows.Forms.Application.DoEvents()

                            .Rows(IRow).Cells("Progress").Value = 0
                            .Rows(IRow).Cells("Status").Value = "Validate journal record"
                            .Rows(IRow).Cells("Progress").Value = 20
                            System.Windows.Forms.Application.DoEvents()

                            ' Reset before each call so that a message left over from the previous
                            ' row is never shown on this row.
                            strMessage = ""

                            If Me.pclsTrxUpdateJrNoBatch.gf_SaveRecord(strJournalTypeText, strJournalTypeID, Me.dgvDetails, IRow, strMessage, Me.Name) = True Then
                                ' If the journal type text is "General", for example, the status
                                ' reads "The general journal number has been successfully
                                ' updated".
                                .Rows(IRow).Cells("Status").Value = "The " + strJournalTypeID.ToLower + " journal number has been successfully updated"
                                .Rows(IRow).Cells("Progress").Value = 100
                                .Rows(IRow).Cells("Status").Style.BackColor = System.Drawing.Color.LimeGreen
                            Else
                                ' gf_SaveRecord receives the grid and row index, so it may already
                                ' have written an error status in LightGoldenrodYellow. That status
                                ' is kept; otherwise the message or the fallback replaces the
                                ' progress status.
                                If .Rows(IRow).Cells("Status").Style.BackColor <> System.Drawing.Color.LightGoldenrodYellow Then
                                    If strMessage = "" Then
                                        strMessage = "An error occurred while updating the " + strJournalTypeID.ToLower + " number"
                                    End If
                                    .Rows(IRow).Cells("Status").Value = strMessage
                                    .Rows(IRow).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                                    .Rows(IRow).Cells("Progress").Value = 0
                                End If
                            End If
                        End If
                    Next

                    ' Cleared after the loop even if some rows failed, so closing the form
                    ' afterwards does not prompt.
                    Me.blnDGVDirty = False
                End With

            End If

            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Threading.ThreadAbortException
            ' ResetAbort stops the abort from propagating beyond this handler. The form is then
            ' re-enabled here as well as in Finally.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Runs on every exit path, so the form is always re-enabled, the cursor is restored
            ' and the loading circle is stopped.
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        ' Hides the code column and relabels the description as the group in the lookup's
        ' drop-down grid.
        With cboInvestingCo.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Hides the code columns and relabels the description as the subsidiary in the lookup's
        ' drop-down grid.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        ' While "all groups" is checked, the group text is cleared by code, so that change is not
        ' treated as a user edit.
        If chkAllGroup.Checked = True Then
            Exit Sub
        End If
        Me.objError.Clear()
        Me.mblnDirty = clsData.Modified.Yes
        ' In VB, a string comparison with > "" is true for any non-empty text. Group and
        ' subsidiary are mutually exclusive, so choosing a group blanks the subsidiary and
        ' disables its lookup.
        If Me.cboInvestingCo.Text > "" Then
            Me.cboEntity.Text = ""
        End If

        If Me.cboInvestingCo.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
        Else
            Me.cboEntity.Enabled = False
        End If

    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        ' This mirrors cboInvestingCo_TextChanged with the roles swapped. Picking a subsidiary
        ' blanks and disables the group lookup.
        If chkAllEntity.Checked = True Then
            Exit Sub
        End If

        Me.objError.Clear()
        Me.mblnDirty = clsData.Modified.Yes
        If Me.cboEntity.Text > "" Then
            Me.cboInvestingCo.Text = ""
        End If

        If Me.cboEntity.Text.Trim = "" Then
            Me.cboInvestingCo.Enabled = True
        Else
            Me.cboInvestingCo.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Handles both the journal type and sort lookups, so the lookup is taken from sender and the
    ''' same columns are hidden in both.
    ''' </summary>
    Private Sub cboSysParameter_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboJournalType.DataCompleteBinding, cboSortBy.DataCompleteBinding
        Dim cboTemp As DrateTix.FMerge_LookUpDGV
        cboTemp = sender
        With cboTemp.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboYear_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYear.DataCompleteBinding
        With Me.cboYear.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("StartDate").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalYear").HeaderText = "Financial Year"
            .Columns("FiscalYear").Width = 105
        End With

    End Sub

    Private Sub cboYear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYear.TextChanged
        Try
            With Me.pclsTrxUpdateJrNoBatch
                ' Rebuilds both period lookups whenever the year changes. The third argument is
                ' True for the From lookup and False for the To lookup. Any exception is
                ' swallowed, so a bad year leaves the period lookups as they were.
                .gf_InitializePeriodLookUp(Me.cboYear, Me.cboFromPeriod, True, .pgTransactionYearType, .sFirstYearCode, Me.lblFromPeriod)
                .gf_InitializePeriodLookUp(Me.cboYear, Me.cboToPeriod, False, .pgTransactionYearType, .sFirstYearCode, Me.lblToPeriod)
            End With
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Me.cboPeriodDataCompleteBinding(Me.cboFromPeriod)
    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        Me.cboPeriodDataCompleteBinding(Me.cboToPeriod)
    End Sub


    ''' <summary>
    ''' Used for both the From and To period lookups despite the parameter name. ReturnValue picks
    ''' the column layout for a year, quarter or period lookup. Any other value leaves the grid's
    ''' columns untouched.
    ''' </summary>
    Private Sub cboPeriodDataCompleteBinding(ByRef cboFromPeriod As DrateTix.FMerge_LookUp)
        Dim dgvReturnValue As System.Windows.Forms.DataGridView
        Dim strReturnValue As String

        dgvReturnValue = cboFromPeriod.frmLookUpDGV.dgvLookUp
        strReturnValue = cboFromPeriod.ReturnValue
        If strReturnValue = "FiscalYear" Then
            dgvReturnValue.Columns("Fin_Period_Code").Visible = False
            dgvReturnValue.Columns("Fin_Year_Code").Visible = False
            dgvReturnValue.Columns("FiscalYear").HeaderText = "Financial Year"
            dgvReturnValue.Columns("FiscalYear").Width = 105
        ElseIf strReturnValue = "Fin_Quater_Code" Then
            dgvReturnValue.Columns("Fin_Period_Code").Visible = False
            dgvReturnValue.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        ElseIf strReturnValue = "FiscalPeriod" Then
            dgvReturnValue.Columns("Fin_Period_Code").Visible = False
            dgvReturnValue.Columns("RowNo").Visible = False
            dgvReturnValue.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgvReturnValue.Columns("FiscalPeriod").Width = 105
        End If

    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged

        If Me.bIsFormLoad = True Then Exit Sub
        ' Only edits to NewJournalNo or Select count as unapplied changes; changes to other
        ' columns do not set the dirty flag.
        If e.ColumnIndex = dgvDetails.Columns("NewJournalNo").Index Or e.ColumnIndex = dgvDetails.Columns("Select").Index Then
            Me.blnDGVDirty = True
            Me.mblnDirty = clsData.Modified.Yes
        End If


    End Sub
    Private Sub chkAllGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllGroup.CheckedChanged
        Me.objError.Clear()
        Me.mblnDirty = clsData.Modified.Yes
        ' Checking "all groups" clears and locks the group lookup. Unchecking unlocks it only when
        ' no subsidiary is chosen, which keeps the two filters exclusive.
        If chkAllGroup.Checked = True Then
            Me.cboInvestingCo.Text = ""
            Me.cboInvestingCo.Enabled = False
        Else
            If Me.cboEntity.Text.Trim = "" Then
                Me.cboInvestingCo.Enabled = True
            Else
                Me.cboInvestingCo.Enabled = False
            End If
        End If

    End Sub

    Private Sub chkAllEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllEntity.CheckedChanged
        Me.objError.Clear()
        Me.mblnDirty = clsData.Modified.Yes
        ' This has the same rule as chkAllGroup_CheckedChanged, applied to the subsidiary lookup.
        If chkAllEntity.Checked = True Then
            Me.cboEntity.Text = ""
            Me.cboEntity.Enabled = False
        Else
            If Me.cboInvestingCo.Text.Trim = "" Then
                Me.cboEntity.Enabled = True
            Else
                Me.cboEntity.Enabled = False
            End If
        End If

    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For iloop As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                ' Sets every row's Select cell to match this box. Because bIsFormLoad is False
                ' here, each change goes through CellValueChanged and marks the grid dirty.
                Me.dgvDetails.Rows(iloop).Cells("Select").Value = Me.chkShowAll.Checked
            Next

            ' When this box is unchecked, every row is now unselected. The chained chkAll handler
            ' therefore finds no selected row and hides nothing.
            If chkShowAll.Checked = True Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If

            Me.mblnDirty = clsData.Modified.Yes

        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim bResult As Boolean
        Dim IRow As Integer
        Try

            If Me.dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            ' When checked, every row is shown. When unchecked, only selected rows stay visible.
            If ChkAll.Checked Then
                For iLoop As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(iLoop).Visible = True
                Next
            Else
                Dim i As Integer

                ' DataGridView does not allow hiding the row that holds the current cell, so the
                ' current cell is cleared before any row is hidden.
                Me.dgvDetails.CurrentCell = Nothing

                For IRow = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(IRow).Cells("Select").Value = True Then
                        bResult = True
                        Exit For
                    End If
                Next

                ' Rows are hidden only if at least one row is selected, so unchecking with nothing
                ' selected leaves every row visible rather than an empty grid.
                If bResult = True Then
                    For i = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(i).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(i).Visible = False
                        End If
                    Next
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub


    Private Sub clearForm()
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        ' The group and subsidiary boxes are first set to False and their lookups re-enabled.
        ' Setting them to True below then always raises CheckedChanged, which clears and locks
        ' both lookups.
        Me.chkAllGroup.Checked = False
        Me.chkAllEntity.Checked = False
        Me.cboInvestingCo.Text = ""
        Me.cboInvestingCo.Enabled = True
        Me.cboEntity.Text = ""
        Me.cboEntity.Enabled = True
        Me.chkAllGroup.Checked = True
        Me.chkAllEntity.Checked = True
        ' Selects the journal type and, below, the sort entry whose ParameterID matches the given
        ' ID, and sets the year lookup to clsData.CurrentYear.
        Me.cboJournalType.ReturnID("1000", "ParameterID")
        Me.cboFromPeriod.Enabled = False
        Me.cboToPeriod.Enabled = False
        Me.cboYear.ReturnID(clsData.CurrentYear, "FiscalYear")
        Me.cboSortBy.ReturnID("1000", "ParameterID")

        Me.txtPrefix.Text = ""
        ' Number generation starts from a running number of 1 with an empty prefix.
        Me.txtRunningNo.Text = "1"

        Me.bIsFormLoad = True
        ' This overload takes only the grid and resets it. bIsFormLoad is raised around it so the
        ' reset does not mark the grid as edited.
        pclsTrxUpdateJrNoBatch.gf_dgvInitialize(Me.dgvDetails)
        Me.bIsFormLoad = False
        Me.blnDGVDirty = False
    End Sub

    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged, txtRunningNo.TextChanged, cboJournalType.TextChanged, cboSortBy.TextChanged, cboToPeriod.TextChanged, cboFromPeriod.TextChanged
        ' Any edit to the prefix, running number, journal type, sort or period fields clears the
        ' validation markers.
        Me.objError.Clear()
        Me.mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub btnRetrieveJr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieveJr.Click

        ' Validates the filter controls before the grid is refilled from them.
        If Me.pclsTrxUpdateJrNoBatch.gf_Validate(Me.objError, Me.cboEntity, Me.cboInvestingCo, Me.chkAllGroup, Me.chkAllEntity, Me.cboJournalType, Me.cboYear, Me.cboFromPeriod, Me.cboToPeriod, Me.cboSortBy) = True Then

            ' The Select cells of the old rows are cleared before the refill. ChkAll is then set
            ' to True so that every retrieved row is shown.
            Me.chkShowAll.Checked = False

            Me.bIsFormLoad = True
            Me.pclsTrxUpdateJrNoBatch.gf_dgvInitialize(Me.cboInvestingCo, Me.cboEntity, Me.chkAllGroup, Me.chkAllEntity, Me.cboJournalType, Me.cboSortBy, _
                                                       Me.cboYear, Me.cboFromPeriod, Me.cboToPeriod, Me.dgvDetails)
            Me.ChkAll.Checked = True
            Me.blnDGVDirty = False
            Me.bIsFormLoad = False

        End If
    End Sub

    Private Sub btnGenerateJrNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateJrNo.Click
        Dim bResult As Boolean

        Try

            ' Uses the same gf_Validate overload as Process, but passes False as the flag instead
            ' of True.
            If Me.pclsTrxUpdateJrNoBatch.gf_Validate(Me.objError, Me.dgvDetails, Me.btnRetrieveJr, Me.cboJournalType, False, Me.txtPrefix, Me.txtRunningNo) = True Then
                Me.ChkAll.Checked = False
                ' As in Process, the direct call hides unselected rows even if ChkAll was already
                ' unchecked.
                chkAll_CheckedChanged(Nothing, Nothing)

                Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

                ' Fills the grid from the prefix and running number. bIsFormLoad is not raised
                ' here, so any change this makes to NewJournalNo or Select counts as an edit and
                ' sets blnDGVDirty. Any exception in this handler is swallowed.
                Me.pclsTrxUpdateJrNoBatch.gf_dgvInitialize(Me.txtPrefix, Me.txtRunningNo, Me.dgvDetails)
                Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
