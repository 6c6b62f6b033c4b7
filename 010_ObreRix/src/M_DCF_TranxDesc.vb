' Maintains cash-flow transaction description records, each a code and a description, shown in a
' summary grid and edited on a details tab. The code of the record in the details tab is kept in
' sFinCode and passed to the business object's validate, save and delete calls; an empty code
' means nothing is loaded. Text edits set mblnDirty, which the close, tab-leave and navigation
' prompts read before anything is discarded. Up and down navigation uses the grid position in
' iCurRow and reloads the adjacent row through RetrieveFormData.
Imports FMergeBusiness

Public Class M_DCF_TranxDesc
    Inherits bsForm
    ''' <summary>
    ''' Business object behind every retrieve, validate, save, delete and grid setup call on this
    ''' form.
    ''' </summary>
    Dim pclsMDCFTranxDesc As New clsMDCFTranxDesc()
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Used only for its ErrorProvider, which validation marks and DataTextChanged clears; it is
    ''' disposed together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' iDeleteDirty holds a clsData.Modified value as Integer and is Yes only after a
    ''' double-clicked record has loaded. iClickTime is 1 only while the Close handler runs, so
    ''' tabpDetails_Leave does not prompt a second time. iCurRow is the grid index of the loaded
    ''' record.
    ''' </summary>
    Dim iDeleteDirty, iClickTime, iCurRow As Integer
    Dim sFinCode As String

    Private Sub M_DCF_TranxDesc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_DCF_TranxDesc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMDCFTranxDesc
            .gf_SetMaxlength(Me, Me.Name)
            .gf_IntializeForm(dgvSummary)
        End With
        ' Reset after initialization so that the form starts with no unsaved changes, even if
        ' setup raised TextChanged.
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub M_DCF_TranxDesc_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Runs on Shown rather than Load, and closes the form when the user group may not view
        ' "CashFlowSetup".
        If clsData.gf_ValidateAllowViewForm("CashFlowSetup", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        pclsMDCFTranxDesc.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' Clearing the boxes can raise TextChanged, so the flag is reset afterwards and not
        ' before.
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no CurrentRow to read.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinCode = Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_DCF_TranxDesc_Code").Value

        ' The details tab opens and delete is enabled only when a record comes back. Filling the
        ' boxes raises TextChanged, which is why mblnDirty is reset after the load.
        If RetrieveFormData() = True Then
            Me.tabInfomation.SelectTab("tabpDetails")
            txtCode.Focus()
            iDeleteDirty = clsData.Modified.Yes
            mblnDirty = clsData.Modified.No
        Else
            iDeleteDirty = clsData.Modified.No
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMDCFTranxDesc

            ' Checks run in order: security, confirmation, validation, then the delete. Any
            ' failure stops the sequence, and the form is left as it was.
            If .gf_ValidateUserSecurities(False) = False Then
                Exit Sub
            End If

            ' iDeleteDirty is cast back to Modified for the confirmation prompt. It is No until a
            ' record has been loaded.
            If clsData.gf_DeleteInfo(CType(iDeleteDirty, clsData.Modified), False) <> DialogResult.Yes Then
                Exit Sub
            End If

            If .gf_Validate(sFinCode) = False Then
                Exit Sub
            End If

            ' On success the grid is rebuilt without the deleted row, all state is reset and the
            ' summary tab is shown.
            If .gf_DeleteRecord(sFinCode, Me.Name) = True Then
                Call .gf_IntializeForm(dgvSummary)
                Call .gf_ClearForm(Me)
                sFinCode = ""
                iDeleteDirty = clsData.Modified.No
                mblnDirty = clsData.Modified.No
                Me.tabInfomation.SelectTab("tabpSummary")
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMDCFTranxDesc

            If .gf_ValidateUserSecurities(True) = False Then Exit Sub

            ' Validation marks failing boxes on the shared ErrorProvider. The next edit clears
            ' them.
            If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                Exit Sub
            End If

            If .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name) = True Then
                mblnDirty = clsData.Modified.No
                Close()
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMDCFTranxDesc

            If .gf_ValidateUserSecurities(True) = False Then Exit Sub

            If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                Exit Sub
            End If

            If .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name) = True Then
                ' The grid is rebuilt and sFinCode emptied, so the next save carries no existing
                ' code.
                .gf_IntializeForm(dgvSummary)
                .gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
                sFinCode = ""
                txtCode.Focus()
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1

        ' Yes runs the Save & Close handler. No clears the flag so the same changes are not asked
        ' about again. Any other result leaves the form untouched.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            ' Cleared only when the user chose not to save, so those changes are not asked about again.
            mblnDirty = clsData.Modified.No
        End If
        ' Reset so that a later tab change prompts again.
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMDCFTranxDesc

            ' On Yes the record is saved before moving. If the security check, validation or save
            ' fails, no move happens. The save path empties sFinCode first, so a failed lookup in
            ' NavigateDown restores an empty code.
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = False Then Exit Sub

                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                    Exit Sub
                End If

                If .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name) = True Then
                    Call .gf_IntializeForm(dgvSummary)
                    Call .gf_ClearForm(Me)
                    sFinCode = ""
                    Call NavigateDown()
                End If
            Else
                Call NavigateDown()
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMDCFTranxDesc

            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = False Then Exit Sub

                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                    Exit Sub
                End If

                If .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name) = True Then
                    Call .gf_IntializeForm(dgvSummary)
                    Call .gf_ClearForm(Me)
                    sFinCode = ""
                    Call NavigateUp()
                End If
            Else
                Call NavigateUp()
            End If

        End With
    End Sub

    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode
        Try
            ' On row 0 there is no row above, and nothing changes.
            If iCurRow > 0 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_DCF_TranxDesc_Code").Value
                RetrieveFormData()
                mblnDirty = clsData.Modified.No
                ' iCurRow moves only after the lookup succeeds. An exception is reported and leaves
                ' the code and the position unchanged.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' With 4 rows, iCurRow 2 passes (2 < 3) and loads row 3. At row 3 the test 3 < 3
            ' fails, and the last row stays loaded.
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_DCF_TranxDesc_Code").Value
                RetrieveFormData()
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Close is in progress and has already prompted.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' Prompts only when focus has gone to the tab strip itself. Yes saves through Save & New.
        ' Any other answer clears the boxes and discards the edits.
        If tabInfomation.Focused Then

            If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsMDCFTranxDesc.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        ' Any edit to either box marks the form dirty and removes earlier validation marks.
        mblnDirty = clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tabInfomation.Click
        ' Choosing the first tab drops the loaded record and resets both flags. Choosing another
        ' tab only focuses the code box and treats the current text as unchanged.
        If tabInfomation.SelectedIndex = 0 Then
            sFinCode = ""
            pclsMDCFTranxDesc.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            iDeleteDirty = clsData.Modified.No
        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Function RetrieveFormData() As Boolean
        ' Returns True only when the first table has at least one row, then fills the boxes from
        ' its Code and Description columns. With no table or no rows it returns False and leaves
        ' the boxes and sFinCode as they were.
        Dim ds As DataSet = pclsMDCFTranxDesc.gf_RetrieveRecord(sFinCode)
        With ds
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            txtCode.Text = .Item("Code")
                            txtDescription.Text = .Item("Description")
                        End With
                        RetrieveFormData = True
                    Else
                        RetrieveFormData = False
                    End If
                End With
            Else
                RetrieveFormData = False
            End If
        End With
    End Function

End Class
