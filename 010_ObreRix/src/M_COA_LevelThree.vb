' Maintains third-level chart-of-accounts records, each sitting under a level-two account, through
' a summary grid tab and a details tab. Loading, validating, saving, deleting and clearing are
' handed to the business object in pclsCOALevelThree. The form itself keeps the current record
' key, a copy-source key, the chosen level-two code and key, the grid row index and two dirty
' flags in fields. A grid double click or Up/Down navigation fills the details through
' RetrieveFormData. The toolbar handlers validate and save, then reinitialise and clear the form
' and reset those fields. The stored account code is the level-two code followed by the digits
' typed in txtAccountCode.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class M_COA_LevelThree
    Private pclsCOALevelThree As New FMergeBusiness.clsCOA_LevelThree  'declare DB class
    Private sFinCode As String
    Private sFinCopyCode As String
    ''' <summary>
    ''' Set to Yes by every edit in DataTextChanged and reset to No after each load, save or clear;
    ''' gf_CloseForm and gf_NavigateRecord receive it to decide whether to offer saving.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' 1 only after a record is opened from the grid, 0 after new, copy, save, delete or clear; it
    ''' is handed to gf_DeleteInfo before any delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Grid index of the loaded record; NavigateUp and NavigateDown step from it.
    ''' </summary>
    Private iCurRow As Integer
    Private fMdiForm As New mdiMain
    Private gclsError As New clsError

    ''' <summary>
    ''' 1 only while the Close handler runs, so tabpDetails_Leave does not raise a second save
    ''' prompt during closing.
    ''' </summary>
    Private ClickTime As Integer
    ''' <summary>
    ''' Display code of the selected level-two account, used as the fixed prefix of the account
    ''' code; "0" in sFinCOALevelTwoCode marks no selection in every reset.
    ''' </summary>
    Private sCOALevelTwoCode As String
    Private sFinCOALevelTwoCode As String

#Region "Form Control Methods"

    Private Sub M_COA_LevelThree_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_COA_LevelThree_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set textboxes max length
        pclsCOALevelThree.gf_SetMaxlength(Me, "M_COA_LevelThree")
        pclsCOALevelThree.gf_IntializeForm(Me.dgvSummary, Me.cboLevel2AccountCode, Me.txtAccountCode)

        mblnDirty = Modified.No
        sCOALevelTwoCode = ""
        sFinCOALevelTwoCode = "0"

    End Sub

    Private Sub M_COA_LevelThree_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim result As Boolean
        ' Once the form is displayed, it closes itself if the user's group may not view
        ' "COAMapping".
        result = clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId)
        If result = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboLevel2AccountCode_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel2AccountCode.DataCompleteBinding
        'Modify Lookup Datagridview

        With Me.cboLevel2AccountCode.frmLookUpDGV.dgvLookUp
            ' Only the level-two code column stays visible in the lookup; the key and row number
            ' stay hidden but readable through Text(column).
            .Columns("Fin_COA_LevelTwo_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_LevelTwo_Code").HeaderText = "Accounts Code"
            .Columns("COA_LevelTwo_Code").Width = 105
        End With
    End Sub

    Private Sub cboLevel2AccountCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel2AccountCode.TextChanged
        ' Text(column) reads a column of the selected lookup row, so one selection fills the
        ' read-only prefix box, the cached code and the cached key together.
        Me.txtDisableAccountCode.Text = Me.cboLevel2AccountCode.Text("COA_LevelTwo_Code")
        sCOALevelTwoCode = Me.txtDisableAccountCode.Text()
        sFinCOALevelTwoCode = Me.cboLevel2AccountCode.Text("Fin_COA_LevelTwo_Code")

    End Sub

    Private Sub cboLevel2AccountCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel2AccountCode.Validated
        Me.txtDisableAccountCode.Text = sCOALevelTwoCode
        ' Reselects the lookup by the cached key after validation, so the combo shows the row
        ' whose key matches sFinCOALevelTwoCode.
        cboLevel2AccountCode.Text = cboLevel2AccountCode.ReturnID(sFinCOALevelTwoCode, "Fin_COA_LevelTwo_Code")
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        'new button
        sFinCode = ""
        DeleteDirty = 0
        sFinCopyCode = ""
        pclsCOALevelThree.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")
        sCOALevelTwoCode = ""
        sFinCOALevelTwoCode = "0"
        Me.cboLevel2AccountCode.Focus()
        mblnDirty = Modified.No

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        'delete function code
        Dim result As Integer

        With pclsCOALevelThree
            If .gf_ValidateUserSecurities(False) = True Then
                ' gf_DeleteInfo is given DeleteDirty, and deleting goes ahead only when its answer
                ' equals DialogResult.Yes.
                result = clsData.gf_DeleteInfo(DeleteDirty)

                If result = System.Windows.Forms.DialogResult.Yes Then
                    ' Fields are reset only when the delete reports success; a False result shows
                    ' the "LevelThreeUsed" message and keeps the record on screen.
                    If .gf_DeleteRecord(sFinCode, , Me.Name) = True Then
                        pclsCOALevelThree.gf_IntializeForm(Me.dgvSummary, Me.cboLevel2AccountCode, Me.txtAccountCode)
                        pclsCOALevelThree.gf_ClearForm(Me)
                        sFinCode = ""
                        sFinCopyCode = ""
                        sCOALevelTwoCode = ""
                        sFinCOALevelTwoCode = "0"
                        DeleteDirty = 0
                        mblnDirty = Modified.No
                        Me.tabInfomation.SelectTab("tabpSummary")

                    Else
                        gclsError.gf_ErrorHandler("LevelThreeUsed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'save close function code
        With pclsCOALevelThree
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel2AccountCode, sFinCode) = True Then
                    ' Full code is prefix plus suffix, e.g. prefix "1101" and typed "05" are saved
                    ' as "110105"; the parent key comes from the combo's selected row.
                    .gf_SaveRecord(sFinCode, Me.txtDescription.Text, Me.cboLevel2AccountCode.Text("Fin_COA_LevelTwo_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text(), Me.Name)
                    mblnDirty = Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        'save new function code

        With pclsCOALevelThree
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel2AccountCode, sFinCode) = True Then
                    .gf_SaveRecord(sFinCode, Me.txtDescription.Text, Me.cboLevel2AccountCode.Text("Fin_COA_LevelTwo_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text(), Me.Name)
                    ' Reinitialising reloads the grid and lookup so the saved record appears
                    ' before the details are cleared.
                    pclsCOALevelThree.gf_IntializeForm(Me.dgvSummary, Me.cboLevel2AccountCode, Me.txtAccountCode)
                    pclsCOALevelThree.gf_ClearForm(Me)
                    Me.txtAccountCode.Focus()
                    sFinCode = ""
                    DeleteDirty = 0

                    ' After saving a copy, the source record is loaded again and its account code
                    ' blanked, so only a new suffix is needed for the next copy; sFinCode stays
                    ' empty, which keeps each following save apart from the source key.
                    If sFinCopyCode <> "" Then
                        Me.RetrieveFormData(sFinCopyCode)

                        Me.txtAccountCode.Text = ""
                    End If

                    ' Reset last because the loads and clears above raise TextChanged, which sets
                    ' the flag to Yes in DataTextChanged.
                    mblnDirty = Modified.No
                End If

            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        'close button code
        ClickTime = 1

        ' Yes saves and closes through the Save & Close handler; No clears the dirty flag; any
        ' other answer leaves it unchanged.
        Dim dlgClose As DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then

            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = Modified.No
        End If

        ClickTime = 0

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        With pclsCOALevelThree
            ' If gf_NavigateRecord answers Yes for the pending edits, the record is saved before
            ' moving; otherwise the move happens without saving.
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel2AccountCode, sFinCode) = True Then

                        .gf_SaveRecord(sFinCode, Me.txtDescription.Text, Me.cboLevel2AccountCode.Text("Fin_COA_LevelTwo_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text(), Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboLevel2AccountCode, Me.txtAccountCode)
                        pclsCOALevelThree.gf_ClearForm(Me)
                        sFinCode = ""
                        sFinCopyCode = ""
                        sCOALevelTwoCode = ""
                        sFinCOALevelTwoCode = "0"
                        ' iCurRow still holds the old index after the grid is reinitialised, so
                        ' the move is relative to the row that was loaded.
                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'up code
        With pclsCOALevelThree
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, Me.txtDisableAccountCode, Me.txtAccountCode, Me.txtDescription, Me.cboLevel2AccountCode, sFinCode) = True Then
                        .gf_SaveRecord(sFinCode, Me.txtDescription.Text, Me.cboLevel2AccountCode.Text("Fin_COA_LevelTwo_Code"), Me.txtDisableAccountCode.Text & Me.txtAccountCode.Text(), Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboLevel2AccountCode, Me.txtAccountCode)
                        pclsCOALevelThree.gf_ClearForm(Me)
                        sFinCode = ""
                        sFinCopyCode = ""
                        sCOALevelTwoCode = ""
                        sFinCOALevelTwoCode = "0"
                        NavigateUp()

                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        'copy button code
        Dim result As DialogResult
        ' Copying needs process permission and a loaded record; the loaded key moves to
        ' sFinCopyCode and sFinCode is emptied, so the next save goes through with an empty key
        ' while the other fields keep their values.
        If gf_ValidateAllowProcessForm("COAMapping", clsData.UserGroupId) = True Then
            If sFinCode <> "" Then

                result = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = DialogResult.Yes Then
                    sFinCopyCode = sFinCode
                    sFinCode = ""
                    DeleteDirty = 0
                    Me.txtAccountCode.Text = ""
                    mblnDirty = Modified.No
                    Me.txtAccountCode.Focus()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles the combo's TextChanged, so a lookup selection marks the form dirty besides
    ''' filling the cached codes.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountCode.TextChanged, cboLevel2AccountCode.TextChanged, txtDescription.TextChanged
        'on data changed
        mblnDirty = Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        'double click on grid
        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        ' Column 0 of the summary grid holds the record key.
        sFinCode = Me.dgvSummary.dgvData.CurrentRow.Cells(0).Value

        RetrieveFormData(sFinCode)
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboLevel2AccountCode.Focus()

        DeleteDirty = 1
        mblnDirty = Modified.No

    End Sub

    ''' <summary>
    ''' The local sCOALevelTwoCode hides the field of the same name; the value it holds after
    ''' gf_RetrieveLevelTwo becomes the prefix and is copied to the field through Me only at the
    ''' end.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String)

        Dim sCOALevelTwoCode As String = ""
        Dim dsData As DataSet = pclsCOALevelThree.gf_RetrieveRecord(sFinCode)
        With dsData

            ' When the key finds no row, the form keeps its current contents.
            If .Tables(0).Rows.Count > 0 Then

                With .Tables(0).Rows(0)
                    pclsCOALevelThree.gf_RetrieveLevelTwo(sFinCode, sCOALevelTwoCode)
                    Me.txtDisableAccountCode.Text = sCOALevelTwoCode

                    Me.txtAccountCode.Text = CStr(.Item("COA_LevelThree_Code"))
                    ' Strips the prefix: stored "110105" with prefix "1101" (length 4) leaves
                    ' "05"; Substring throws ArgumentOutOfRangeException if the prefix is longer
                    ' than the stored code.
                    Me.txtAccountCode.Text = Me.txtAccountCode.Text.Substring(Me.txtDisableAccountCode.Text.Length)
                    Me.txtDescription.Text = CStr(.Item("Description"))

                    ' The combo is reselected by display code here, unlike the Validated handler,
                    ' which reselects by key.
                    Me.cboLevel2AccountCode.Text = Me.cboLevel2AccountCode.ReturnID(sCOALevelTwoCode, "COA_LevelTwo_Code")
                    Me.sCOALevelTwoCode = sCOALevelTwoCode
                    Me.sFinCOALevelTwoCode = clsExtended.IsDBNumberNothing(.Item("Fin_COA_LevelTwo_Code"))


                End With
            End If
        End With
    End Sub

    Private Sub NavigateUp()

        Try

            ' At row 0 the call does nothing.
            If iCurRow > 0 Then

                Me.sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                sFinCopyCode = ""
                RetrieveFormData(sFinCode)

                mblnDirty = Modified.No
                iCurRow = iCurRow - 1

            End If

        Catch excError As Exception
            ' Any failure while loading, including in RetrieveFormData, clears the form through
            ' ClearFailedRecord.
            ClearFailedRecord(excError)

        End Try

    End Sub

    Private Sub NavigateDown()

        Try

            ' With 10 rows the last index is 9, so iCurRow 9 stays put.
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then

                Me.sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                sFinCopyCode = ""
                RetrieveFormData(sFinCode)

                mblnDirty = Modified.No
                iCurRow = iCurRow + 1

            End If

        Catch excError As Exception
            ClearFailedRecord(excError)

        End Try

    End Sub

    ''' <summary>
    ''' A record that failed to load is not kept half filled under its key: the form is cleared
    ''' and the error is shown.
    ''' </summary>
    Private Sub ClearFailedRecord(ByVal ex As Exception)
        pclsCOALevelThree.gf_ClearForm(Me)
        sFinCode = ""
        sFinCopyCode = ""
        sCOALevelTwoCode = ""
        sFinCOALevelTwoCode = "0"
        DeleteDirty = 0
        mblnDirty = Modified.No
        gclsError.gf_ErrorHandler(ex)
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is treated as the summary tab: the details are cleared and every key reset; any
        ' other tab only gets focus and a clean flag.
        If tabInfomation.SelectedIndex = 0 Then
            pclsCOALevelThree.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
            DeleteDirty = 0
            sFinCode = ""
            sFinCopyCode = ""
            sCOALevelTwoCode = ""
            sFinCOALevelTwoCode = "0"
        Else
            Me.cboLevel2AccountCode.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close handler runs, because it has already asked about saving.
        If ClickTime = 1 Then 'flag for dirty form (If close button was clicked)
            Exit Sub
        End If
        ' Prompts only when focus moved to the tab strip; Yes saves through the Save & New
        ' handler, anything else discards the edits.
        If tabInfomation.Focused = True Then
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsCOALevelThree.gf_ClearForm(Me)
                mblnDirty = Modified.No
            End If
        End If

    End Sub

#End Region

    Private Sub txtAccountCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAccountCode.KeyPress
        With Me.txtAccountCode
            Try
                ' Backspace over a selection removes the selected text and keeps the caret where
                ' the selection began.
                If e.KeyChar = ControlChars.Back AndAlso .SelectionLength > 0 Then
                    Dim selStart As Integer = .SelectionStart
                    .Text = .Text.Remove(.SelectionStart, .SelectionLength)
                    .SelectionStart = selStart
                    e.Handled = True
                End If


                ' Every other non-digit key is rejected, so typed suffixes hold only digits.
                If Not e.KeyChar = ControlChars.Back Then
                    If Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                    End If
                End If

            Catch ex As Exception

            End Try


        End With
    End Sub


End Class
