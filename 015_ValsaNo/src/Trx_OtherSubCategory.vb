' A Windows Forms editor for sub-category records that belong to a main category, with a summary
' tab listing records and a details tab for editing one record and its grid of rows. All loading,
' clearing, validation, saving, deletion and retrieval go through the pclsOtherSubCategory helper.
' The form keeps its own state in fields: the current record key, a dirty flag, a delete flag and
' the summary row index used by Up/Down navigation. Each toolbar action runs in the same order:
' security check, then validation, then save or delete, then grid reload and form clear, and
' finally the key and flags are reset.
Imports DralaNorBusiness

Public Class Trx_OtherSubCategory
    Inherits bsForm

    ''' <summary>
    ''' Single helper instance shared by every handler for the form's whole lifetime.
    ''' </summary>
    Private pclsOtherSubCategory As New clsOtherSubCategory

    ''' <summary>
    ''' Key of the record on the details tab; taken from the first cell of a summary row on
    ''' double-click or navigation, reset on add, delete and save-and-new, and passed to validate,
    ''' save and delete.
    ''' </summary>
    Private sFinOtherSubCategoryCode As String
    ''' <summary>
    ''' Set to match after load, open, save or clear, and to nomatch when a text control or
    ''' sub-category cell changes; the close, navigate and tab-leave prompts read it.
    ''' </summary>
    Private mblnDirty As clsData.Modified

    ''' <summary>
    ''' 0 after add, delete or returning to the summary tab, 1 once a record has been opened from
    ''' the summary grid; handed to gf_DeleteInfo when deleting.
    ''' </summary>
    Private DeleteDirty As Integer

    ''' <summary>
    ''' Summary grid row of the open record; set by double-click and moved one row per Up/Down step.
    ''' </summary>
    Private iCurRow As Integer
    Private fMdiForm As New Form
    ''' <summary>
    ''' Is 1 only while the Close handler runs, so tabpDetails_Leave does not raise its own prompt
    ''' during the close dialog.
    ''' </summary>
    Private ClickTime As Integer

    Private arlOtherSubCategory As ArrayList

    ''' <summary>
    ''' Passed to validate and save to mark controls; cleared whenever a text control changes.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' Setup runs before the view-permission check, so the grids are filled even when the form then
    ''' closes for lack of rights.
    ''' </summary>
    Private Sub Trx_OtherSubCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pclsOtherSubCategory.gf_SetMaxlength(Me, "Trx_OtherSubCategory", Nothing)
        pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
        mblnDirty = clsData.Modified.match

        Dim bAllowViewForm As Boolean = clsData.gf_ValidateAllowViewForm("OCISetup", clsData.UserGroupId, False)
        If bAllowViewForm = False Then
            Me.Close()
        End If
    End Sub

#Region " Form Control "

    ''' <summary>
    ''' Hides the internal key column of the category lookup and gives the visible columns
    ''' user-facing headers.
    ''' </summary>
    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        Dim dgv As DataGridView
        dgv = Me.cboMainCategory.frmLookUpDGV.dgvLookUp
        dgv.Columns("Fin_OtherCategoryCode").Visible = False
        dgv.Columns("OtherCategoryCode").HeaderText = "Code"
        dgv.Columns("Description").HeaderText = "Category"
        dgv = Nothing
    End Sub

#Region " Summary Grid "
    ''' <summary>
    ''' The dirty flag is reset last so that any TextChanged events raised while controls are
    ''' cleared do not leave a blank form marked changed.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        Me.sFinOtherSubCategoryCode = ""
        Me.DeleteDirty = 0
        Call pclsOtherSubCategory.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")

        Me.txtCode.Focus()
        Me.mblnDirty = clsData.Modified.match

    End Sub
    ''' <summary>
    ''' An empty grid is ignored. The row index is stored for navigation, and the dirty flag is
    ''' reset after RetrieveFormData because setting txtCode.Text fires DataTextChanged.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        Me.sFinOtherSubCategoryCode = Me.dgvSummary.dgvData.CurrentRow.Cells(0).Value

        Call Me.RetrieveFormData(sFinOtherSubCategoryCode)

        Me.tabInfomation.SelectTab("tabpDetails")
        Me.txtCode.Focus()
        Me.DeleteDirty = 1
        Me.mblnDirty = clsData.Modified.match
    End Sub
#End Region

#Region " Sub Category Grid "

    ''' <summary>
    ''' With a selected cell, the helper prepares a lookup for that cell's column. With no
    ''' selection, editing is cancelled. Errors are shown in a message box and the edit continues.
    ''' </summary>
    Private Sub dgvSubCategory_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSubCategory.CellBeginEdit
        Try
            If Me.dgvSubCategory.SelectedCells.Count > 0 Then
                pclsOtherSubCategory.gf_DatagridLookupColumn(Me.dgvSubCategory, Me.dgvSubCategory.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any cell edit in the sub-category grid counts as an unsaved change.
    ''' </summary>
    Private Sub dgvSubCategory_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubCategory.CellValueChanged
        Me.mblnDirty = clsData.Modified.nomatch
    End Sub
#End Region

#Region " Toolbar Form "

    ''' <summary>
    ''' AndAlso skips validation when the security check fails. Only a Yes from the confirmation
    ''' deletes; the summary is then reloaded without the row, and the form returns to the summary
    ''' tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim ValidateUserSecurities As Boolean = pclsOtherSubCategory.gf_ValidateUserSecurities(False)

        If ValidateUserSecurities = True AndAlso _
           pclsOtherSubCategory.gf_Validate(Me.ErrorProvider, Me.txtDescription, Me.cboMainCategory, _
                                                    "Delete", Me.sFinOtherSubCategoryCode, Me.txtCode) Then
            Dim Result As DialogResult = clsData.gf_DeleteInfo(Me.DeleteDirty, False)

            If Result = Windows.Forms.DialogResult.Yes Then
                Call pclsOtherSubCategory.gf_DeleteRecord(Me.sFinOtherSubCategoryCode, Me.Name)

                Call pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
                Call pclsOtherSubCategory.gf_ClearForm(Me)
                Me.sFinOtherSubCategoryCode = ""
                Me.DeleteDirty = 0
                Me.mblnDirty = clsData.Modified.match
                Me.tabInfomation.SelectTab("tabpSummary")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dirty flag is marked clean only when gf_SaveRecord returns True, and this happens before
    ''' Close; on any failed step the form stays open with its entries.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim ValidateUserSecurities As Boolean = pclsOtherSubCategory.gf_ValidateUserSecurities(True)
        If ValidateUserSecurities = True Then
            If Me.pclsOtherSubCategory.gf_Validate(Me.ErrorProvider, Me.txtDescription, _
                                                Me.cboMainCategory, "Save", Me.sFinOtherSubCategoryCode, Me.txtCode) = True Then
                If Me.pclsOtherSubCategory.gf_SaveRecord(Me.ErrorProvider, Me.sFinOtherSubCategoryCode, Me.txtDescription, _
                                                    Me.cboMainCategory, Me.dgvSubCategory, Me.txtCode, Me.Name) = True Then
                    Me.mblnDirty = clsData.Modified.match
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same chain as save-and-close, but on success the form is reset for a fresh entry and the
    ''' summary grid is reloaded with the saved record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim ValidateUserSecurities As Boolean = pclsOtherSubCategory.gf_ValidateUserSecurities(True)
        If ValidateUserSecurities = True Then
            If Me.pclsOtherSubCategory.gf_Validate(Me.ErrorProvider, Me.txtDescription, Me.cboMainCategory, _
                                                   "Save", Me.sFinOtherSubCategoryCode, Me.txtCode) = True Then
                If Me.pclsOtherSubCategory.gf_SaveRecord(Me.ErrorProvider, Me.sFinOtherSubCategoryCode, Me.txtDescription, _
                                                    Me.cboMainCategory, Me.dgvSubCategory, Me.txtCode, Me.Name) = True Then
                    Call pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
                    Call Me.pclsOtherSubCategory.gf_ClearForm(Me)
                    Me.sFinOtherSubCategoryCode = ""
                    Me.DeleteDirty = 0
                    Me.txtCode.Focus()
                    Me.mblnDirty = clsData.Modified.match
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Yes saves through the save-and-close path, which closes only if the save succeeds. No marks
    ''' the form clean. Any other answer leaves the state unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, Me.mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Runs only when the user chose not to save.
            Me.mblnDirty = clsData.Modified.match
        End If
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' On Yes, the move happens only after a successful save, and a failed check or save leaves the
    ''' form where it is. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim pReturn As DialogResult
        pReturn = clsData.gf_NavigateRecord(Me.mblnDirty)
        If pReturn = Windows.Forms.DialogResult.Yes Then
            Dim ValidateUserSecurities As Boolean = pclsOtherSubCategory.gf_ValidateUserSecurities(True)
            If ValidateUserSecurities = True Then
                If Me.pclsOtherSubCategory.gf_Validate(Me.ErrorProvider, Me.txtDescription, Me.cboMainCategory, _
                                                       "Save", Me.sFinOtherSubCategoryCode, Me.txtCode) = True Then
                    If Me.pclsOtherSubCategory.gf_SaveRecord(Me.ErrorProvider, Me.sFinOtherSubCategoryCode, Me.txtDescription, _
                                                        Me.cboMainCategory, Me.dgvSubCategory, Me.txtCode, Me.Name) = True Then
                        Call pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
                        Call Me.pclsOtherSubCategory.gf_ClearForm(Me)
                        Me.sFinOtherSubCategoryCode = ""
                        ' The key cleared just above is overwritten by NavigateDown from the next
                        ' grid row.
                        Me.NavigateDown()
                    End If
                End If
            End If
        Else
            Me.NavigateDown()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Down handler, moving one summary row up.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim pReturn As DialogResult
        pReturn = clsData.gf_NavigateRecord(Me.mblnDirty)
        If pReturn = Windows.Forms.DialogResult.Yes Then
            Dim ValidateUserSecurities As Boolean = pclsOtherSubCategory.gf_ValidateUserSecurities(True)
            If ValidateUserSecurities = True Then
                If Me.pclsOtherSubCategory.gf_Validate(Me.ErrorProvider, Me.txtDescription, Me.cboMainCategory, _
                                                       "Save", Me.sFinOtherSubCategoryCode, Me.txtCode) = True Then
                    If Me.pclsOtherSubCategory.gf_SaveRecord(Me.ErrorProvider, Me.sFinOtherSubCategoryCode, Me.txtDescription, _
                                                        Me.cboMainCategory, Me.dgvSubCategory, Me.txtCode, Me.Name) = True Then
                        Call pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
                        Call Me.pclsOtherSubCategory.gf_ClearForm(Me)
                        Me.sFinOtherSubCategoryCode = ""
                        Me.NavigateUp()
                    End If
                End If
            End If
        Else
            Me.NavigateUp()
        End If
    End Sub

    ''' <summary>
    ''' Example: with iCurRow 3, row 2 is loaded and iCurRow becomes 2. The index is decremented
    ''' only after the load succeeds.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            ' On the first row nothing happens. Any error is reported, and iCurRow then keeps its
            ' old value.
            If iCurRow > 0 Then
                Me.sFinOtherSubCategoryCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value

                Call Me.RetrieveFormData(sFinOtherSubCategoryCode)
                Me.mblnDirty = clsData.Modified.match
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves only when a row exists below: with 5 rows, iCurRow 4 does nothing, while iCurRow 2
    ''' loads row 3 and sets iCurRow to 3. If the load throws, the index is left unchanged.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < (Me.dgvSummary.dgvData.Rows.Count - 1) Then
                Me.sFinOtherSubCategoryCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value

                Call Me.RetrieveFormData(sFinOtherSubCategoryCode)
                Me.mblnDirty = clsData.Modified.match
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' One handler for the code, description and category controls, so any edit marks the form
    ''' dirty and clears validation marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, cboMainCategory.TextChanged
        Me.mblnDirty = clsData.Modified.nomatch
        Me.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Makes two retrievals. The "Main" result's first row fills code and description and supplies
    ''' the category key, which ReturnID turns into the combo text. The "Description" result's first
    ''' table then fills the sub-category grid.
    ''' </summary>
    Private Sub RetrieveFormData(ByRef sFinOtherSubCategoryCode As String)
        Dim pDataSet As DataSet
        Dim pDataTable As DataTable
        Dim pDataRow As DataRow
        Dim FinOtherCategoryCode As String = ""

        pDataSet = Me.pclsOtherSubCategory.gf_RetrieveRecord(sFinOtherSubCategoryCode, "Main")

        With pDataSet
            If .Tables.Count > 0 Then
                pDataTable = .Tables(0)
                If pDataTable.Rows.Count > 0 Then
                    pDataRow = pDataTable.Rows(0)
                    ' Trim with IsDBStrNull turns null fields into text for the boxes.
                    Me.txtCode.Text = Trim(clsExtended.IsDBStrNull(pDataRow("OtherSubCategoryCode")))
                    Me.txtDescription.Text = Trim(clsExtended.IsDBStrNull(pDataRow("Description")))
                    FinOtherCategoryCode = pDataRow("Fin_OtherCategoryCode")

                    pDataRow = Nothing
                End If
                pDataTable = Nothing
            End If
        End With

        ' Runs even when "Main" returned no rows, using the key's initial value.
        Me.cboMainCategory.Text = Me.cboMainCategory.ReturnID(FinOtherCategoryCode, "Fin_OtherCategoryCode")

        pDataSet.Dispose()

        pDataSet = Me.pclsOtherSubCategory.gf_RetrieveRecord(sFinOtherSubCategoryCode, "Description")
        Me.pclsOtherSubCategory.gf_RetrieveRecord(pDataSet.Tables(0), Me.dgvSubCategory)

    End Sub

    ''' <summary>
    ''' Tab index 0 is the summary: returning there clears the form, reloads the grids and resets
    ''' both flags. Any other tab just focuses the code box.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If Me.tabInfomation.SelectedIndex = 0 Then
            Call pclsOtherSubCategory.gf_ClearForm(Me)
            Call pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
            Me.ErrorProvider.Clear()

            Me.mblnDirty = clsData.Modified.match
            Me.DeleteDirty = 0
        Else
            Me.txtCode.Focus()
            Me.mblnDirty = clsData.Modified.match
        End If
    End Sub

    ''' <summary>
    ''' Skipped while the Close handler runs. Otherwise it prompts only when the tab strip has
    ''' focus, that is, when the user clicked a tab. Yes saves through save-and-new, and any other
    ''' answer discards the entries by clearing and reloading.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then Exit Sub

        If Me.tabInfomation.Focused = True Then
            If clsData.gf_CloseForm(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                Call pclsOtherSubCategory.gf_ClearForm(Me)
                Call pclsOtherSubCategory.gf_IntializeForm(Me.dgvSummary, Me.dgvSubCategory, cboMainCategory)
                Me.mblnDirty = clsData.Modified.match
            End If
        End If
    End Sub
End Class
