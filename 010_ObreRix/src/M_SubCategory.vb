' Maintains cash-flow sub-category records on two tabs: a summary grid lists them, and a details
' tab edits one of them, with validation, saving, deleting, retrieval and grid reloads all going
' through pclsSubCategory. The form keeps the key of the loaded record, its grid row index and a
' dirty flag. Edit handlers set the flag to Dirty, while loads, saves and clears set it back to
' Clean. The close, navigate and tab-leave prompts read it. A row must be opened by double-click
' before the Up and Down buttons move from its index.
Imports ObreRix.FMergeBusiness

Public Class M_SubCategory
    ''' <summary>
    ''' Business object behind every validate, save, delete, retrieve and grid reload on this form.
    ''' </summary>
    Dim pclsSubCategory As New clsSubCategory
    ''' <summary>
    ''' Keys of the record on the details tab; an empty sub-category key is what gets passed to
    ''' validate and save after Add, Delete or Save &amp; New.
    ''' </summary>
    Dim sFinSubCategoryCode, sFinMainCategoryCode As String
    ''' <summary>
    ''' Set to Dirty by the edit handlers and to Clean after every load, save or clear; it decides
    ''' whether the close and navigate prompts ask to save.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' DeleteDirty is 1 only after a row has been opened and 0 after any reset, and it is handed to
    ''' the delete confirmation; iCurRow is the grid index of the open row, moved only by NavigateUp
    ''' and NavigateDown.
    ''' </summary>
    Dim DeleteDirty, iCurRow As Integer
    ''' <summary>
    ''' Its ErrorProvider receives the validation marks, which are cleared on every edit; the
    ''' instance is disposed together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Held at 1 only while the close handler runs, so that tabpDetails_Leave does not raise a
    ''' second prompt during that close.
    ''' </summary>
    Dim ClickTime As Integer

    Private Sub M_SubCategory_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_SubCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsSubCategory
            ' Applies length limits taken from the M_CashFlow_SubCategory table to this form's
            ' controls.
            .gf_SetMaxlength(Me, "M_CashFlow_SubCategory", Nothing)
            .gf_IntializeForm(Me.dgvSummary, cboMainCategory)
        End With

        ' Reset after loading because filling the combo can fire its TextChanged handler, which
        ' marks the form Dirty.
        mblnDirty = clsData.Modified.Clean
        gf_ClearForm()
    End Sub
    Private Sub M_SubCategory_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Runs after Load, so the form is built and then closed at once when the user group may
        ' not view CashFlowSetup.
        If Not clsData.gf_ValidateAllowViewForm("CashFlowSetup", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub
    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        ' Runs once the lookup grid is bound, when its columns exist; the key, row number and
        ' group columns are hidden.
        With cboMainCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_MainCategoryCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("GroupCode").Visible = False

            .Columns("MainCategoryCode").HeaderText = "Main Category Code"
            .Columns("MainCategoryCode").Width = 140
            .Columns("Description").HeaderText = "Main Category"
            .Columns("Description").Width = 150
        End With
    End Sub

    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        mblnDirty = clsData.Modified.Dirty
        Me.fMdiForm.ErrorProvider.Clear()

        ' Main category codes 2 through 5 inclusive enable the show checkbox and tick it. For
        ' example, 3 gives an enabled, ticked box, while 6 disables and clears it and shows the
        ' remark. An empty combo disables and clears the box with the remark hidden.
        If cboMainCategory.Text <> "" Then
            If cboMainCategory.Text("MainCategoryCode") >= 2 And cboMainCategory.Text("MainCategoryCode") <= 5 Then
                lblNARemark.Visible = False
                chkShow.Enabled = True
                chkShow.Checked = True
            Else
                lblNARemark.Visible = True
                chkShow.Enabled = False
                chkShow.Checked = False
            End If
        Else
            lblNARemark.Visible = False
            chkShow.Enabled = False
            chkShow.Checked = False
        End If
    End Sub
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Resets the form to a new record. The Clean flag is set last because clearing the
        ' controls raises their TextChanged handlers.
        sFinSubCategoryCode = ""
        DeleteDirty = 0
        sFinMainCategoryCode = ""
        pclsSubCategory.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        gf_ClearForm()
        txtSubCategoryCode.Focus()
        mblnDirty = clsData.Modified.Clean
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Nothing to open on an empty grid.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinSubCategoryCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_SubCategoryCode").Value
        sFinMainCategoryCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_MainCategoryCode").Value
        RetrieveFormData(sFinSubCategoryCode, sFinMainCategoryCode)

        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()
        DeleteDirty = 1
        ' Retrieval fires the TextChanged handlers, so the flag is cleaned afterwards.
        mblnDirty = clsData.Modified.Clean
    End Sub
    ''' <summary>
    ''' Resets only the checkbox and remark, which pclsSubCategory.gf_ClearForm is followed by this
    ''' call to tidy up.
    ''' </summary>
    Private Sub gf_ClearForm()
        chkShow.Enabled = False
        lblNARemark.Visible = False
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsSubCategory
            ' Order of a delete: security check, validation in Update mode against the current
            ' key, confirmation using DeleteDirty, then delete, grid reload, clear, reset of keys
            ' and flag, and a return to the summary tab.
            If .gf_ValidateUserSecurities(False) = True Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, "Update", Me.chkShow, sFinSubCategoryCode) = True Then
                    If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                        .gf_DeleteRecord(sFinSubCategoryCode, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, cboMainCategory)
                        .gf_ClearForm(Me)
                        sFinSubCategoryCode = ""
                        DeleteDirty = 0
                        sFinMainCategoryCode = ""
                        mblnDirty = clsData.Modified.Clean
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsSubCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, "Save", Me.chkShow, sFinSubCategoryCode) = True Then
                    ' Passes the held key, which is empty for a record begun with Add.
                    .gf_SaveRecord(sFinSubCategoryCode, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, Me.chkShow, Me.Name)
                    mblnDirty = clsData.Modified.Clean
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsSubCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, "Save", Me.chkShow, sFinSubCategoryCode) = True Then
                    .gf_SaveRecord(sFinSubCategoryCode, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, Me.chkShow, Me.Name)
                    ' Reloads the grid so the saved row appears, then leaves an empty form for the
                    ' next entry.
                    .gf_IntializeForm(Me.dgvSummary, cboMainCategory)
                    .gf_ClearForm(Me)
                    sFinSubCategoryCode = ""
                    DeleteDirty = 0
                    sFinMainCategoryCode = ""
                    txtSubCategoryCode.Focus()
                    mblnDirty = clsData.Modified.Clean
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' A Yes answer goes through Save & Close, which closes the form only if validation passes.
        Dim dlgResult As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            ' Only No drops the edits; Cancel or a failed save keeps the next prompt.
            mblnDirty = clsData.Modified.Clean
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsSubCategory
            ' When gf_NavigateRecord answers Yes, the edits are saved first and the move happens
            ' only if validation passes. After the save the grid is reloaded but iCurRow is kept,
            ' so the move uses that index in the refreshed grid. Any other answer moves without
            ' saving.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, "Save", Me.chkShow, sFinSubCategoryCode) = True Then
                        .gf_SaveRecord(sFinSubCategoryCode, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, Me.chkShow, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, cboMainCategory)
                        .gf_ClearForm(Me)
                        sFinSubCategoryCode = ""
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
        With pclsSubCategory
            ' Same flow as Down, moving one row toward the top.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, "Save", Me.chkShow, sFinSubCategoryCode) = True Then
                        .gf_SaveRecord(sFinSubCategoryCode, Me.txtSubCategoryCode, Me.txtDescription, Me.cboMainCategory, Me.chkShow, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, cboMainCategory)
                        .gf_ClearForm(Me)
                        sFinSubCategoryCode = ""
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
        Try
            ' iCurRow only changes after the neighbouring row has loaded. Any exception is
            ' reported, and the position stays where it was.
            If iCurRow > 0 Then
                Dim sNextSub As String = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SubCategoryCode").Value
                Dim sNextMain As String = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_MainCategoryCode").Value
                RetrieveFormData(sNextSub, sNextMain)
                sFinSubCategoryCode = sNextSub
                sFinMainCategoryCode = sNextMain
                mblnDirty = clsData.Modified.Clean
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Try
            ' With 5 rows and iCurRow at 4, Count - 1 is 4, so the last row does not move;
            ' NavigateUp likewise stops at row 0.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sNextSub As String = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SubCategoryCode").Value
                Dim sNextMain As String = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_MainCategoryCode").Value
                RetrieveFormData(sNextSub, sNextMain)
                sFinSubCategoryCode = sNextSub
                sFinMainCategoryCode = sNextMain
                mblnDirty = clsData.Modified.Clean
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The checkbox uses Validated rather than CheckedChanged, so ticks set in code by the category
    ''' handler or RetrieveFormData do not mark the form Dirty.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubCategoryCode.TextChanged, txtDescription.TextChanged, chkShow.Validated
        mblnDirty = clsData.Modified.Dirty
        Me.fMdiForm.ErrorProvider.Clear()
    End Sub
    Private Sub RetrieveFormData(ByVal sFinSubCategoryCode As String, ByVal sFinMainCategoryCode As String)
        ' The lookup uses only the sub-category key; the main-category key serves just to set the
        ' combo.
        Dim DS As DataSet = pclsSubCategory.gf_RetrieveRecord(sFinSubCategoryCode)
        ' When no row is returned, the text boxes keep whatever they held before.
        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)
                txtSubCategoryCode.Text = .Item("SubCategoryCode")
                txtDescription.Text = .Item("Description")
            End With
        End If

        ' Setting the combo text fires cboMainCategory_TextChanged, which sets the checkbox from
        ' the code range; the stored ShowOnCashFlow is applied after it and so takes precedence.
        cboMainCategory.Text = cboMainCategory.ReturnID(sFinMainCategoryCode, "Fin_MainCategoryCode")

        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)
                ' A missing or DBNull value leaves the box unticked.
                If .Item("ShowOnCashFlow") IsNot Nothing AndAlso Not IsDBNull(.Item("ShowOnCashFlow")) Then
                    chkShow.Checked = .Item("ShowOnCashFlow")
                Else
                    chkShow.Checked = False
                End If
            End With
        End If

    End Sub
    Private Sub TabInfomation_Click(sender As Object, e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab; moving to it discards the details state, including the keys,
        ' so no record is held.
        If tabInfomation.SelectedIndex = 0 Then
            pclsSubCategory.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Clean
            DeleteDirty = 0
            gf_ClearForm()
            sFinSubCategoryCode = ""
            sFinMainCategoryCode = ""
        Else
            txtSubCategoryCode.Focus()
            mblnDirty = clsData.Modified.Clean
        End If

    End Sub

    Private Sub tabpDetails_Leave(sender As Object, e As System.EventArgs) Handles tabpDetails.Leave
        ' The close handler already prompted.
        If ClickTime = 1 Then Exit Sub

        ' Acts only when focus went to the tab strip, meaning a tab header was clicked. Yes saves
        ' through Save & New, and any other answer discards the edits.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                Call pclsSubCategory.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.Clean
            End If
        End If
    End Sub
End Class
