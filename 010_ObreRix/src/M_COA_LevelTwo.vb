' Maintains second-level account records, each tied to a level-one code, through a summary grid
' tab and a details tab. Double-clicking a grid row loads that record by its column-0 key into the
' details controls. The toolbar handlers validate and save through pclsCOALevelTwo, then reload
' the grid and clear the form. The handlers share sFinCode (the current key), DeleteDirty, iCurRow
' and mblnDirty. The stored account code is the level-one code followed by the digits the user
' types.
Imports FMergeBusiness

Public Class M_COA_LevelTwo
    ''' <summary>
    ''' All loading, validation, saving, deleting and clearing goes through this object; the form
    ''' only moves values between controls and these calls.
    ''' </summary>
    Private pclsCOALevelTwo As New clsCOA_LevelTwo
    ''' <summary>
    ''' Key of the record being edited. An empty string marks a new record, and it is passed as such
    ''' to gf_Validate and gf_SaveRecord.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to DIRTY by DataTextChanged and reset after every load, save or clear. The close and
    ''' navigate prompts read it.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 only after a grid row is loaded and to 0 whenever the form is cleared.
    ''' gf_DeleteInfo receives it.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Grid index of the record on display. It is set on double-click and moved by one in
    ''' NavigateUp and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    Private fMdiForm As New mdiMain
    Private gclsError As New clsError
    ''' <summary>
    ''' Set to 1 while the close handler runs so that tabpDetails_Leave does not ask a second time
    ''' during the close prompt.
    ''' </summary>
    Private ClickTime As Integer

    Private Sub M_COA_LevelTwo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The mdiMain instance is created by this form only to supply its ErrorProvider, so the
        ' form disposes it here.
        fMdiForm.Dispose()
    End Sub

    Private Sub M_COA_LevelTwo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.pclsCOALevelTwo.gf_SetMaxlength(Me, "M_COA_LevelTwo", Nothing)
        Me.pclsCOALevelTwo.gf_IntializeForm(Me.dgvSummary, Me.cboLevel1AccountCode, Me.txtAccountCode)
        ' Reset last, because any TextChanged raised while the controls are filled runs
        ' DataTextChanged and marks the form dirty.
        Me.mblnDirty = clsData.Modified.NOTDIRTY
    End Sub

    Private Sub M_COA_LevelTwo_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' The form checks view rights for the user's group after it is shown, and it closes at
        ' once if the check fails.
        Dim blnIsLoad As Boolean = clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, False)
        If blnIsLoad = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboLevel1AccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel1AccountCode.DataCompleteBinding
        With Me.cboLevel1AccountCode.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_LevelOne_Code").Visible = False
            .Columns("Type").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Level_Code").HeaderText = "Accounts Code"
            .Columns("COA_Level_Code").Width = 105
        End With
    End Sub

    Private Sub cboLevel1AccountCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel1AccountCode.TextChanged
        ' This read-only box mirrors the chosen level-one code and becomes the saved prefix. For
        ' example, a prefix of 12 with 05 typed is saved as 1205.
        Me.txtDisableAccountCode.Text = Me.cboLevel1AccountCode.Text("COA_Level_Code")
    End Sub

    Private Sub cboLevel1AccountCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel1AccountCode.Leave
        ' A code of 0 means no level-one row matched. The error marker is only shown here and does
        ' not keep focus in the box.
        If Me.cboLevel1AccountCode.Text("COA_Level_Code") = 0 Then
            Me.fMdiForm.ErrorProvider.SetError(Me.cboLevel1AccountCode, clsError.resourcesError.GetString("LevelOneNotFound"))
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Clearing the key makes the next save create a record instead of updating one.
        Me.sFinCode = ""
        Me.DeleteDirty = 0
        Me.pclsCOALevelTwo.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboLevel1AccountCode.Focus()
        mblnDirty = clsData.Modified.NOTDIRTY
    End Sub

    ''' <summary>
    ''' Deletion runs in this order: security check, then confirmation through gf_DeleteInfo, then
    ''' the delete. A False result is reported with the LevelTwoUsed message and leaves the record
    ''' on screen.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With Me.pclsCOALevelTwo
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteInfo(Me.DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(Me.sFinCode, "", Me.Name) = True Then
                        ' The grid is reloaded so the deleted row disappears, and then the details
                        ' are reset for a new entry.
                        .gf_IntializeForm(Me.dgvSummary, Me.cboLevel1AccountCode, Me.txtAccountCode)
                        .gf_ClearForm(Me)
                        Me.sFinCode = ""
                        Me.DeleteDirty = 0
                        mblnDirty = clsData.Modified.NOTDIRTY
                        Me.tabInfomation.SelectTab("tabpSummary")
                    Else
                        Me.gclsError.gf_ErrorHandler("LevelTwoUsed", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                        Exit Sub
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With Me.pclsCOALevelTwo
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel1AccountCode, Me.sFinCode) Then
                    ' The code sent to gf_SaveRecord is the prefix concatenated with the typed
                    ' suffix. The save's return value is not checked before the form closes.
                    .gf_SaveRecord(Me.sFinCode, Me.txtDescription.Text, Me.cboLevel1AccountCode.Text("Fin_COA_LevelOne_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text, Me.Name)
                    mblnDirty = clsData.Modified.NOTDIRTY
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With Me.pclsCOALevelTwo
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel1AccountCode, Me.sFinCode) Then
                    ' This follows the save-and-close path, but it reloads the grid and clears the
                    ' form for another entry instead of closing.
                    .gf_SaveRecord(Me.sFinCode, Me.txtDescription.Text, Me.cboLevel1AccountCode.Text("Fin_COA_LevelOne_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text, Me.Name)
                    .gf_IntializeForm(Me.dgvSummary, Me.cboLevel1AccountCode, Me.txtAccountCode)
                    .gf_ClearForm(Me)
                    Me.sFinCode = ""
                    Me.DeleteDirty = 0
                    Me.cboLevel1AccountCode.Focus()
                    mblnDirty = clsData.Modified.NOTDIRTY
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' A Yes answer saves and closes, and a No answer discards the edits by clearing the dirty
        ' flag. Any other answer leaves the form as it was.
        Dim dlgCloseResult As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, Me.mblnDirty)
        If dlgCloseResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgCloseResult = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.NOTDIRTY
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        ' When gf_NavigateRecord answers Yes, the record is saved before moving. If validation
        ' fails, the form stays on the current record. After a save the grid is reloaded but
        ' iCurRow is kept, so the move uses the old index in the refreshed grid.
        If clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
            With Me.pclsCOALevelTwo
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel1AccountCode, Me.sFinCode) Then
                        .gf_SaveRecord(Me.sFinCode, Me.txtDescription.Text, Me.cboLevel1AccountCode.Text("Fin_COA_LevelOne_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboLevel1AccountCode, Me.txtAccountCode)
                        .gf_ClearForm(Me)
                        Me.sFinCode = ""
                        NavigateDown()
                    End If
                End If
            End With
        Else
            NavigateDown()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        ' This mirrors the Down handler but moves toward row 0.
        If clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
            With Me.pclsCOALevelTwo
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel1AccountCode, Me.sFinCode) Then
                        .gf_SaveRecord(Me.sFinCode, Me.txtDescription.Text, Me.cboLevel1AccountCode.Text("Fin_COA_LevelOne_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboLevel1AccountCode, Me.txtAccountCode)
                        .gf_ClearForm(Me)
                        Me.sFinCode = ""
                        NavigateUp()
                    End If
                End If
            End With
        Else
            NavigateUp()
        End If
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtAccountCode.TextChanged, cboLevel1AccountCode.TextChanged
        ' An edit to the description, the account code or the level-one choice marks the form
        ' unsaved and clears earlier validation markers.
        Me.mblnDirty = clsData.Modified.DIRTY
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no CurrentRow, so the handler returns before reading one.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        Me.iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        Me.sFinCode = Me.dgvSummary.dgvData.CurrentRow.Cells(0).Value
        RetrieveFormData(Me.sFinCode)
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboLevel1AccountCode.Focus()
        ' Setting DeleteDirty to 1 enables deletion of the loaded record. The dirty flag is reset
        ' last because RetrieveFormData's text assignments raise DataTextChanged.
        Me.DeleteDirty = 1
        Me.mblnDirty = clsData.Modified.NOTDIRTY
    End Sub

    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Dim dsData As DataSet
        Dim oDataRow As DataRow
        Dim sERROR As String = ""

        dsData = Me.pclsCOALevelTwo.gf_RetrieveRecord(sFinCode)
        ' When no row is returned, the controls keep their previous values.
        If dsData.Tables(0).Rows.Count > 0 Then
            oDataRow = dsData.Tables(0).Rows(0)
            ' The value left in sERROR by this call is used as the level-one prefix of the record.
            Me.pclsCOALevelTwo.gf_RetrieveLevelOne(sFinCode, sERROR)
            Me.txtDisableAccountCode.Text = sERROR
            Me.txtAccountCode.Text = oDataRow("COA_LevelTwo_Code")
            ' The prefix length is cut from the front of the full code, so 1205 with prefix 12
            ' leaves 05. A full code shorter than the prefix makes Substring throw, and NavigateUp
            ' and NavigateDown send that exception to ClearFailedRecord.
            Me.txtAccountCode.Text = Me.txtAccountCode.Text.Substring((Me.txtDisableAccountCode.Text).Length)
            Me.txtDescription.Text = oDataRow("Description")
            ' The combo is set from the record's level-one key through ReturnID. IsDBStrNull is
            ' applied to the raw column value first.
            Me.cboLevel1AccountCode.Text = Me.cboLevel1AccountCode.ReturnID((clsExtended.IsDBStrNull(oDataRow("Fin_COA_LevelOne_Code"))), "Fin_COA_LevelOne_Code")
        End If
    End Sub

    Private Sub NavigateUp()
        Try
            ' At row 0 nothing happens. The index moves only after the record loads without an
            ' exception.
            If Me.iCurRow > 0 Then
                Me.sFinCode = Me.dgvSummary.dgvData.Rows(Me.iCurRow - 1).Cells(0).Value
                RetrieveFormData(Me.sFinCode)
                mblnDirty = clsData.Modified.NOTDIRTY
                Me.iCurRow = Me.iCurRow - 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' The last valid index is Count - 1, so the handler does nothing on the last row.
            If Me.iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                Me.sFinCode = Me.dgvSummary.dgvData.Rows(Me.iCurRow + 1).Cells(0).Value
                RetrieveFormData(Me.sFinCode)
                mblnDirty = clsData.Modified.NOTDIRTY
                Me.iCurRow = Me.iCurRow + 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A record that failed to load is not kept half filled under its key: the form is cleared
    ''' as on the summary tab and the error is shown.
    ''' </summary>
    Private Sub ClearFailedRecord(ByVal ex As Exception)
        Me.pclsCOALevelTwo.gf_ClearForm(Me)
        Me.sFinCode = ""
        ' Resetting to 0 keeps delete from offering the cleared form as a loaded record.
        Me.DeleteDirty = 0
        mblnDirty = clsData.Modified.NOTDIRTY
        Me.gclsError.gf_ErrorHandler(ex)
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Returning to it drops the key and the edits, so the next
        ' save from details counts as new.
        If Me.tabInfomation.SelectedIndex = 0 Then
            Me.pclsCOALevelTwo.gf_ClearForm(Me)
            Me.fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.NOTDIRTY
            DeleteDirty = 0
            Me.sFinCode = ""
        Else
            Me.cboLevel1AccountCode.Focus()
            mblnDirty = clsData.Modified.NOTDIRTY
        End If
    End Sub
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' The close handler has already asked about unsaved edits, so the handler does not ask
        ' again.
        If Me.ClickTime = 1 Then
            Exit Sub
        End If
        ' The handler asks only when focus moves to the tab strip itself. A Yes answer saves and
        ' clears through the Save and New path, and any other answer discards the edits.
        If Me.tabInfomation.Focused Then
            If clsData.gf_CloseForm(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                Me.pclsCOALevelTwo.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.NOTDIRTY
            End If
            Exit Sub
        End If
    End Sub


    Private Sub txtAccountCode_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtAccountCode.KeyPress
        With Me.txtAccountCode
            Try
                ' Backspace over a selection removes the whole selection and puts the caret back
                ' at its start. Handled stops the default backspace from deleting one more
                ' character.
                If e.KeyChar = ChrW(Keys.Back) AndAlso .SelectionLength > 0 Then
                    Dim selStart As Integer = .SelectionStart
                    .Text = .Text.Remove(.SelectionStart, .SelectionLength)
                    .SelectionStart = selStart
                    e.Handled = True
                End If

                ' Apart from backspace, only digit keys reach the box, so the typed suffix stays
                ' numeric.
                If e.KeyChar <> ChrW(Keys.Back) Then
                    If Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                    End If
                End If

            Catch ex As Exception

            End Try
        End With
    End Sub

   
End Class
