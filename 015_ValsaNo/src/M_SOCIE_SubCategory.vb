''' <summary>
''' Maintains sub-category records on a two-tab form: a summary grid lists the records, and a
''' details tab edits one record's code, description, main category, default flag and its line grid.
''' Double-clicking a summary row loads that record through RetrieveFormData. The toolbar handlers
''' check user securities, validate, then save or delete through pclsSOCIESubCategory and reset the
''' form to a blank state. The form fields share this state: the loaded record code, the summary row
''' used for up/down navigation, a dirty flag checked before closing or navigating, and bIsLoadForm,
''' which stops change handlers from acting while controls are filled by code.
''' </summary>
Public Class M_SOCIE_SubCategory
    Inherits DrateTix.bsForm

#Region "M_SOCIE_SubCategory_Declaration"

    Private pclsSOCIESubCategory As New clsSOCIESubCategory
    Private pclsJournal As New DralaNorBusiness.clsJournalEntry
    ''' <summary>
    ''' Code of the record shown in the details tab. It is read from the summary grid's
    ''' Fin_SOCIE_SubCategoryCode column and passed to retrieve, validate, save and delete. It is
    ''' set to an empty string after Add New, a delete, a successful save-and-reset or a summary-tab
    ''' reset.
    ''' </summary>
    Private sFinSubCategoryCode As String

    ''' <summary>
    ''' Set to Dirty by text and cell changes and reset to NotDirty after each load, save or reset.
    ''' gf_CloseForm and gf_NavigateRecord use it to decide whether to offer saving.
    ''' </summary>
    Private mblnDirty As DralaNorBusiness.clsData.Modified

    ''' <summary>
    ''' Set to 1 after a double-click load, and to 0 after Add New, Save &amp; New, a delete or a
    ''' summary reset. It is passed to gf_DeleteTrans.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index of the summary row last loaded. NavigateUp and NavigateDown move it by one, bounded by
    ''' the first and last rows.
    ''' </summary>
    Private iCurRow As Integer

    Private ErrorProvider As New ErrorProvider()
    ''' <summary>
    ''' Equals 1 only while the Close handler runs, so tabpDetails_Leave skips its own prompt during
    ''' closing.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Starts True so change events raised during Load are ignored, and Load sets it to False at
    ''' the end. It is raised again around every grid fill or record load.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged when column 0 or 1 gets a value. CellEndEdit consumes and clears it,
    ''' so the lookup runs once per change.
    ''' </summary>
    Private bCellIsChange As Boolean = False

#End Region

#Region "M_SOCIE_SubCategory_Form Event"

    Private Sub M_SOCIE_SubCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Limit textbox size
        pclsSOCIESubCategory.gf_SetMaxlength(Me, "M_SOCIE_SubCategory_Main", Nothing)

        ' Fills the summary grid and the main category lookup first, then the line grid. The line
        ' grid stays disabled until a main category is typed or a record is loaded.
        pclsSOCIESubCategory.gf_IntializeForm(dgvSummary, cboMainCategory)
        pclsSOCIESubCategory.gf_IntializeForm(dgvSubCategory)

        dgvSubCategory.Enabled = False
        ' Reset after initialization, because filling controls can raise the change handlers that
        ' mark the form dirty.
        mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
        bIsLoadForm = False

    End Sub

    Private Sub M_SOCIE_SubCategory_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs in Shown rather than Load, so the view-permission check for "SOCIESetup" and the
        ' current user group happens once the form exists; on False the form closes at once.
        If DralaNorBusiness.clsData.gf_ValidateAllowViewForm("SOCIESetup", DralaNorBusiness.clsData.UserGroupId, False) = False Then Me.Close()
    End Sub

#End Region

#Region "M_SOCIE_SubCategory_Controls Event"

    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        Dim lcblMainCategory As System.Windows.Forms.DataGridView = cboMainCategory.frmLookUpDGV.dgvLookUp

        ' Runs each time the lookup grid finishes binding, hiding key and type columns and
        ' labelling and sizing the two visible ones.
        lcblMainCategory.Columns("Fin_SOCIE_MainCategoryCode").Visible = False
        lcblMainCategory.Columns("RowNo").Visible = False
        lcblMainCategory.Columns("Fin_SOCIE_CategoryType").Visible = False
        lcblMainCategory.Columns("Code").HeaderText = "Main Category Code"
        lcblMainCategory.Columns("Code").Width = 140
        lcblMainCategory.Columns("Description").HeaderText = "Main Category"
        lcblMainCategory.Columns("Description").Width = 150

        lcblMainCategory = Nothing
    End Sub

    'Main Category Textchanged
    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        ' Acts only on changes made by the user. During loads and resets bIsLoadForm is True, so
        ' filling the combo does not wipe the lines.
        If bIsLoadForm = False Then
            mblnDirty = DralaNorBusiness.clsData.Modified.Dirty
            ErrorProvider.Clear()
            ' Lines depend on the main category, so any change rebuilds the line grid empty. The
            ' flag is raised around the rebuild so CellValueChanged does not flag a lookup.
            bIsLoadForm = True
            pclsSOCIESubCategory.gf_IntializeForm(dgvSubCategory)
            bIsLoadForm = False
            ' A category that is blank after trimming disables the line grid. For example, "  "
            ' counts as blank.
            If cboMainCategory.Text.Trim = "" Then
                dgvSubCategory.Enabled = False
            Else
                dgvSubCategory.Enabled = True
            End If
        End If
    End Sub

    'Add New
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinSubCategoryCode = ""
        iDeleteDirty = 0
        pclsSOCIESubCategory.gf_ClearForm(Me)

        bIsLoadForm = True
        pclsSOCIESubCategory.gf_IntializeForm(dgvSubCategory)
        dgvSubCategory.Enabled = False
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()
        ' Cleared last, because gf_ClearForm and the grid reset fire handlers that set Dirty.
        mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
    End Sub

    'Retrieve Data
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With no summary rows there is no current row to read, so nothing is loaded.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        ' The row index is remembered so that Up and Down navigate relative to this record.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinSubCategoryCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_SOCIE_SubCategoryCode").Value

        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()

        iDeleteDirty = 1
        mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty

    End Sub

    Private Sub dgvSubCategory_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSubCategory.CellBeginEdit
        Try
            If dgvSubCategory.SelectedCells.Count > 0 Then
                ' Prepares the lookup for the column of the first selected cell, using the chosen
                ' main category. With no selected cell the edit is cancelled. An exception is only
                ' shown in a message box, and the edit still goes ahead.
                Call pclsSOCIESubCategory.gf_DatagridLookupColumn(dgvSubCategory, dgvSubCategory.SelectedCells(0).ColumnIndex, cboMainCategory)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    'Finish edit cell
    Private Sub dgvSubCategory_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubCategory.CellEndEdit

        ' Clears any error mark on the first selected cell. If a key cell changed, it fetches the
        ' description for e.ColumnIndex once.
        If dgvSubCategory.SelectedCells.Count > 0 Then
            dgvSubCategory.SelectedCells(0).ErrorText = ""

            If bCellIsChange = True Then
                Call pclsJournal.gf_GetChartOfAccDesc(dgvSubCategory, e.ColumnIndex, False)
                bCellIsChange = False
            End If
        End If

    End Sub

    'Validate Cells being left
    Private Sub dgvSubCategory_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubCategory.CellLeave
        ' Leaving a cell repeats the end-edit work. Because bCellIsChange was already cleared, a
        ' second call after CellEndEdit only clears the error text again.
        dgvSubCategory_CellEndEdit(sender, e)
    End Sub

    'Cells value changed
    Private Sub dgvSubCategory_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubCategory.CellValueChanged
        ' Marks dirty before the bIsLoadForm check, so loads also set Dirty; every loading path
        ' resets it to NotDirty afterwards.
        mblnDirty = DralaNorBusiness.clsData.Modified.Dirty
        With dgvSubCategory

            If bIsLoadForm = True Then Exit Sub
            ' Only the first two columns trigger a lookup, judged by the first selected cell
            ' rather than e.ColumnIndex.
            If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                If .SelectedCells(0).Value <> "" Or .SelectedCells(0).Value <> "" Then
                    bCellIsChange = True
                End If
            End If

        End With
    End Sub

    'Delete
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsSOCIESubCategory
            ' The steps run in order, and each one must pass before the next: the security check
            ' with False, confirmation through gf_DeleteTrans, gf_Validate with the code and
            ' default checkbox, then the delete. Only a successful delete resets the form and
            ' returns to the summary tab.
            If .gf_ValidateUserSecurities(False) = False Then Exit Sub

            If DralaNorBusiness.clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then
                If .gf_Validate(sFinSubCategoryCode, chkIsDefault) = True Then
                    If .gf_DeleteRecord(sFinSubCategoryCode, True, Me.Name) = True Then
                        .gf_ClearForm(Me)
                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, cboMainCategory)
                        .gf_IntializeForm(dgvSubCategory)
                        dgvSubCategory.Enabled = False
                        bIsLoadForm = False
                        sFinSubCategoryCode = ""
                        iDeleteDirty = 0
                        mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    'Save & Close
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsSOCIESubCategory
            ' The security check with True, then validation that reports through ErrorProvider,
            ' then the save. The form closes only when the save returns True.
            If .gf_ValidateUserSecurities(True) = False Then Exit Sub

            If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, cboMainCategory, sFinSubCategoryCode, dgvSubCategory) = True Then
                If .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, cboMainCategory, chkIsDefault, dgvSubCategory, Me.Name) = True Then
                    mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
                    Me.Close()
                End If
            End If
        End With
    End Sub

    'Save & New
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsSOCIESubCategory
            ' The same save path as Save & Close, but on success the form stays open, blank and
            ' ready for the next record.
            If .gf_ValidateUserSecurities(True) = False Then Exit Sub

            If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, cboMainCategory, sFinSubCategoryCode, dgvSubCategory) = True Then
                If .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, cboMainCategory, chkIsDefault, dgvSubCategory, Me.Name) = True Then
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboMainCategory)
                    bIsLoadForm = True
                    .gf_IntializeForm(dgvSubCategory)
                    dgvSubCategory.Enabled = False
                    bIsLoadForm = False
                    sFinSubCategoryCode = ""
                    iDeleteDirty = 0
                    txtSubCategoryCode.Focus()
                    mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
                End If
            End If
        End With
    End Sub

    'Close
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Tells tabpDetails_Leave to stay silent while the close prompt and possible save run.
        iClickTime = 1

        Dim dlgClose As DialogResult = DralaNorBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes saves and closes, and No drops pending changes. Any other answer leaves the dirty
        ' flag as it was.
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            ' Reset only when the user chose not to save.
            mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
        End If

        iClickTime = 0
    End Sub

    'Next
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsSOCIESubCategory
            ' When gf_NavigateRecord answers Yes, the current record is saved before moving. If
            ' the security check, validation or save fails, the form stays on the record. Any
            ' other answer moves without saving.
            If DralaNorBusiness.clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then Exit Sub

                If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, cboMainCategory, sFinSubCategoryCode, dgvSubCategory) = True Then
                    If .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, cboMainCategory, chkIsDefault, dgvSubCategory, Me.Name) = True Then
                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboMainCategory)
                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSubCategory)
                        dgvSubCategory.Enabled = False
                        bIsLoadForm = False
                        sFinSubCategoryCode = ""
                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    'Previous
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsSOCIESubCategory
            ' The same save-then-move logic as Next, but it steps toward the first row.
            If DralaNorBusiness.clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then Exit Sub

                If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, cboMainCategory, sFinSubCategoryCode, dgvSubCategory) = True Then
                    If .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, cboMainCategory, chkIsDefault, dgvSubCategory, Me.Name) = True Then
                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboMainCategory)
                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSubCategory)
                        dgvSubCategory.Enabled = False
                        bIsLoadForm = False
                        sFinSubCategoryCode = ""
                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

#End Region

#Region "M_SOCIE_SubCategory_SubRoutine"

    Private Sub NavigateUp()
        Try
            ' For example, with iCurRow = 3, row 2's code is loaded and iCurRow becomes 2; at row
            ' 0 nothing happens. The index changes only after the load succeeds, so an error keeps
            ' it in place.
            If iCurRow > 0 Then

                sFinSubCategoryCode = dgvSummary.dgvData.Rows.Item(iCurRow - 1).Cells("Fin_SOCIE_SubCategoryCode").Value

                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False

                mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub NavigateDown()
        Try
            ' With 5 summary rows the last index is 4. From iCurRow = 4 nothing is loaded, and
            ' from 3 row 4 is loaded and iCurRow becomes 4.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinSubCategoryCode = dgvSummary.dgvData.Rows.Item(iCurRow + 1).Cells("Fin_SOCIE_SubCategoryCode").Value

                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False

                mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shared by both text boxes. Any edit marks the form dirty and removes validation marks left
    ''' by a failed save.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubCategoryCode.TextChanged, txtDescription.TextChanged
        mblnDirty = DralaNorBusiness.clsData.Modified.Dirty
        ErrorProvider.Clear()
    End Sub

    Private Sub RetrieveFormData()
        ' Fills every detail control and the line grid from the record keyed by
        ' sFinSubCategoryCode. Callers raise bIsLoadForm around this call and reset the dirty flag
        ' afterwards.
        pclsSOCIESubCategory.gf_RetrieveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, cboMainCategory, chkIsDefault, dgvSubCategory)
        dgvSubCategory.Enabled = True

        txtSubCategoryCode.Focus()
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Summary tab selected
        If tabInfomation.SelectedIndex = 0 Then
            With pclsSOCIESubCategory
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboMainCategory)

                bIsLoadForm = True
                .gf_IntializeForm(dgvSubCategory)

                dgvSubCategory.Enabled = False
                bIsLoadForm = False

                ErrorProvider.Clear()
                mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty

                iDeleteDirty = 0
                sFinSubCategoryCode = ""
            End With
        Else
            txtSubCategoryCode.Focus()
            mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close handler is running, so the user is not asked twice.
        If iClickTime = 1 Then Exit Sub

        ' Focus is moved to the tab control, and the prompt appears only if the focus actually
        ' landed there.
        tabInfomation.Focus()

        If tabInfomation.Focused Then
            ' Yes saves through the Save & New path. Any other answer discards the edits and
            ' resets the form and grids.
            If DralaNorBusiness.clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                With pclsSOCIESubCategory
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboMainCategory)
                    bIsLoadForm = True
                    .gf_IntializeForm(dgvSubCategory)
                    dgvSubCategory.Enabled = False
                    bIsLoadForm = False

                    iDeleteDirty = 0
                    mblnDirty = DralaNorBusiness.clsData.Modified.NotDirty
                End With
            End If
        End If
    End Sub

#End Region

End Class
