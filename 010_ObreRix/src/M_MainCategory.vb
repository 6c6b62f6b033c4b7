''' <summary>
''' Windows form for maintaining main category records: a summary grid lists codes, and a details
''' tab edits one code and its description. Loading, validating, saving, deleting and clearing are
''' all delegated to pclsMainCategory, while the form tracks the current code, grid row and modified
''' state. Double-clicking a row loads it, and the up and down buttons step through grid rows after
''' offering to save edits. Each save or delete path checks user security, then validation, before
''' writing, and afterwards reloads the grid and resets the state fields.
''' </summary>
Public Class M_MainCategory

    Private pclsMainCategory As New FMergeBusiness.clsMainCategory
    ''' <summary>
    ''' Empty after add, save-and-new or delete; otherwise holds the code loaded from the grid, and
    ''' is the key passed to retrieve, save and delete.
    ''' </summary>
    Private sFinMainCategoryCode As String
    ''' <summary>
    ''' Set to Modify by any text change in the two detail boxes and reset to NotModify after each
    ''' load, save, clear or discard; the close, navigate and tab-leave prompts read it.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' 1 once a grid row has been opened by double-click, 0 after add, first-tab click,
    ''' save-and-new or delete; it is passed to gf_DeleteInfo when confirming a delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the row shown in the details tab; set on double-click and
    ''' moved by NavigateUp and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Private mdiMain instance used only for its ErrorProvider, which validation writes to; it is
    ''' disposed along with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' 1 only while the close button handler runs, so tabpDetails_Leave skips its own save prompt
    ''' when closing moves focus off the details tab.
    ''' </summary>
    Dim ClickTime As Integer

    Private Sub M_MainCategory_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_MainCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsMainCategory
            .gf_SetMaxlength(Me, "M_CashFlow_MainCategory", Nothing)
            Call .gf_IntializeForm(dgvSummary)
        End With
        ' Starts clean so an untouched form is not treated as edited.
        mblnDirty = FMergeBusiness.clsData.Modified.NotModify
    End Sub
    Private Sub M_MainCategory_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnAllowView As Boolean
        ' A user group without view rights for CashFlowSetup gets the form closed as soon as it is
        ' shown.
        blnAllowView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("CashFlowSetup", FMergeBusiness.clsData.UserGroupId, False)
        If Not blnAllowView Then
            Me.Close()
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Clearing the code and DeleteDirty means the details tab holds no stored record until one
        ' is opened again.
        sFinMainCategoryCode = ""
        DeleteDirty = 0
        Call pclsMainCategory.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        txtMainCategoryCode.Focus()
        mblnDirty = FMergeBusiness.clsData.Modified.NotModify
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMainCategory
            ' Confirmation is only asked after security and validation both pass; any refusal
            ' leaves the form and its state unchanged.
            If .gf_ValidateUserSecurities(False) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtMainCategoryCode, txtDescription, "Delete", sFinMainCategoryCode) Then
                    If FMergeBusiness.clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                        Call .gf_DeleteRecord(sFinMainCategoryCode, Me.Name)
                        ' The grid is reloaded and the state reset as for a new record, then the
                        ' summary tab is shown because the deleted record is gone.
                        Call .gf_IntializeForm(dgvSummary)
                        Call .gf_ClearForm(Me)
                        sFinMainCategoryCode = ""
                        DeleteDirty = 0
                        mblnDirty = FMergeBusiness.clsData.Modified.NotModify
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMainCategory
            If .gf_ValidateUserSecurities(True) Then
                ' Save validation receives an empty code, unlike delete; the record key still
                ' comes from sFinMainCategoryCode in gf_SaveRecord.
                If .gf_Validate(fMdiForm.ErrorProvider, txtMainCategoryCode, txtDescription, "save", "") Then
                    Call .gf_SaveRecord(sFinMainCategoryCode, txtMainCategoryCode, txtDescription, Me.Name)
                    mblnDirty = FMergeBusiness.clsData.Modified.NotModify
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMainCategory
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtMainCategoryCode, txtDescription, "Save", "") Then
                    Call .gf_SaveRecord(sFinMainCategoryCode, txtMainCategoryCode, txtDescription, Me.Name)
                    ' Same save as Save and Close, but the form stays open: the grid is reloaded
                    ' to include the saved record and the details are cleared for the next entry.
                    Call .gf_IntializeForm(dgvSummary)
                    Call .gf_ClearForm(Me)
                    sFinMainCategoryCode = ""
                    DeleteDirty = 0
                    txtMainCategoryCode.Focus()
                    mblnDirty = FMergeBusiness.clsData.Modified.NotModify
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' Yes saves first and No discards; any other result leaves mblnDirty as it was.
        Dim dlgClose As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            ' This saves only if security and validation pass. Otherwise the form stays open
            ' with its changes still marked.
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = FMergeBusiness.clsData.Modified.NotModify
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMainCategory
            ' With Yes the edits are saved before moving, and a failed security or validation
            ' check stops the move. Any other answer moves without saving, so the typed values are
            ' overwritten by the next row.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtMainCategoryCode, txtDescription, "Save", "") Then
                        Call .gf_SaveRecord(sFinMainCategoryCode, txtMainCategoryCode, txtDescription, Me.Name)
                        Call .gf_IntializeForm(dgvSummary)
                        Call .gf_ClearForm(Me)
                        ' iCurRow is kept, so NavigateDown reads the row after iCurRow in the
                        ' reloaded grid; with iCurRow 2, grid row 3 is loaded next.
                        sFinMainCategoryCode = ""

                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMainCategory
            ' Mirrors the down handler, moving to the row before iCurRow instead.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtMainCategoryCode, txtDescription, "Save", "") Then
                        Call .gf_SaveRecord(sFinMainCategoryCode, txtMainCategoryCode, txtDescription, Me.Name)
                        Call .gf_IntializeForm(dgvSummary)
                        Call .gf_ClearForm(Me)
                        sFinMainCategoryCode = ""

                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        ' Kept so a failed load restores the code that still matches iCurRow.
        Dim sPrevCode As String = sFinMainCategoryCode
        Try
            ' At row 0 nothing happens, so pressing up on the first row does nothing.
            If iCurRow > 0 Then
                ' Cell 0 of each grid row holds the category code used as the lookup key.
                sFinMainCategoryCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                Call RetrieveFormData(sFinMainCategoryCode)
                mblnDirty = FMergeBusiness.clsData.Modified.NotModify
                ' iCurRow moves only after the load succeeds. Any exception is reported and
                ' leaves the position and sFinMainCategoryCode unchanged.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinMainCategoryCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinMainCategoryCode
        Try
            ' With 5 rows the last index is 4, so at iCurRow 4 nothing happens; at iCurRow 1, row
            ' 2 is loaded.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinMainCategoryCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                Call RetrieveFormData(sFinMainCategoryCode)
                mblnDirty = FMergeBusiness.clsData.Modified.NotModify
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinMainCategoryCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtMainCategoryCode.TextChanged
        ' Also fires when loads and clears set the text, so each such caller resets mblnDirty
        ' afterwards; clearing the error provider drops stale validation marks once the user
        ' types.
        mblnDirty = FMergeBusiness.clsData.Modified.Modify
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no current row, so this guard stops the lookup below from failing.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinMainCategoryCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        Call RetrieveFormData(sFinMainCategoryCode)
        tabInfomation.SelectTab("tabpDetails")
        txtMainCategoryCode.Focus()
        DeleteDirty = 1
        mblnDirty = FMergeBusiness.clsData.Modified.NotModify
    End Sub

    Private Sub RetrieveFormData(ByVal sFinMainCategoryCode As String)
        Dim oDataSet As DataSet
        oDataSet = pclsMainCategory.gf_RetrieveRecord(sFinMainCategoryCode)
        ' If no row matches the code, the text boxes keep their previous contents.
        If oDataSet.Tables(0).Rows.Count > 0 Then
            With oDataSet.Tables(0).Rows(0)
                txtMainCategoryCode.Text = .Item("MainCategoryCode")
                txtDescription.Text = .Item("Description")
            End With
        End If
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Selecting the first tab clears the details, errors and both flags, so a later Add or
        ' double-click starts clean.
        If tabInfomation.SelectedIndex = 0 Then
            Call pclsMainCategory.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.NotModify
            DeleteDirty = 0
        Else
            txtMainCategoryCode.Focus()
            mblnDirty = FMergeBusiness.clsData.Modified.NotModify
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then Exit Sub
        ' A Yes answer runs Save and New, which saves only if security and validation pass; any
        ' other answer clears the details and drops the edits.
        If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            Call pclsMainCategory.gf_ClearForm(Me)
            mblnDirty = FMergeBusiness.clsData.Modified.NotModify
        End If
    End Sub

End Class
