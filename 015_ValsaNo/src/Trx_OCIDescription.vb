' Maintains other description records through a two-tab form: a summary grid lists the records,
' and the details tab edits a code, a description and a sub category picked from a lookup. Toolbar
' handlers check user rights and input through pclsOtherCategory before it saves or deletes, then
' refill the grid and clear the inputs. The form keeps the loaded record's key in
' sFinOtherDescriptionCode, its grid position in iCurRow, and pending edits in mblnDirty, which
' handlers reset after loads, saves and clears. Up and Down step through grid rows and offer to
' save pending edits first.
Imports FMergeBusiness

Public Class Trx_OCIDescription
    Inherits DrateTix.bsForm

#Region "Variables Declaration - Trx_OtherCategory: Item Tab"
    ''' <summary>
    ''' Business object that sets input limits, validates, saves, deletes, fills the grid and
    ''' lookup, and clears the inputs for this form.
    ''' </summary>
    Private pclsOtherCategory As New clsOCIDescription
    Dim sOtherCategoryCode As String
    ''' <summary>
    ''' Key of the record in the details tab. It is emptied when the form is cleared and set from a
    ''' grid row's first cell when a row is loaded, and validation, save and delete all receive it.
    ''' </summary>
    Dim sFinOtherDescriptionCode As String
    ''' <summary>
    ''' Set to Yes by DataTextChanged on any change to the three inputs.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set to 1 once a record is opened from the grid and to 0 after add, clear or delete. Its
    ''' value is passed to the delete confirmation.
    ''' </summary>
    Dim DeleteDirty As Integer
    ''' <summary>
    ''' Grid row of the loaded record, the starting point for Up and Down.
    ''' </summary>
    Dim iCurRow As Integer
    Dim fMdiForm As New Form
    ''' <summary>
    ''' Set to 1 only while the Close button runs, so the details tab's Leave handler does not
    ''' prompt a second time.
    ''' </summary>
    Dim ClickTime As Integer
    Dim ErrorProvider As New ErrorProvider

#End Region

#Region "Load Data"
    Private Sub Trx_OtherCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsOtherCategory
            .gf_SetMaxlength(Me, "Trx_OtherDescription", Nothing)
            .gf_IntializeForm(dgvSummary, cboSubCategory)
        End With

        ' Filling the grid and lookup above can raise TextChanged, so the flag starts clean after
        ' it.
        mblnDirty = clsData.Modified.No

        ' Closes the form at once when the user's group lacks view rights for OCISetup.
        If clsData.gf_ValidateAllowViewForm("OCISetup", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Summary tab"

#Region "Add New Item"
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinOtherDescriptionCode = ""
        DeleteDirty = 0
        pclsOtherCategory.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' Reset last, because clearing the inputs above can mark the form dirty through
        ' DataTextChanged.
        mblnDirty = clsData.Modified.No
    End Sub

#End Region

#Region "Bsform Toolbar - Delete"
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsOtherCategory
            If .gf_ValidateUserSecurities(False) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, "Delete", cboSubCategory, sFinOtherDescriptionCode) Then
                    ' Deletes only on a Yes confirmation. Afterwards the grid is refilled so the
                    ' removed row disappears, and the summary tab is shown with no record loaded.
                    If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                        .gf_DeleteRecord(sFinOtherDescriptionCode, Name)
                        .gf_IntializeForm(dgvSummary, cboSubCategory)
                        .gf_ClearForm(Me)
                        sFinOtherDescriptionCode = ""
                        DeleteDirty = 0
                        mblnDirty = clsData.Modified.No
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "Bsform Toolbar - Save and Close"
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsOtherCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, "save", cboSubCategory, sFinOtherDescriptionCode) Then
                    ' The form closes only when the save reports success. Otherwise it stays open
                    ' with the edits intact.
                    If .gf_SaveRecord(sFinOtherDescriptionCode, txtCode, txtDescription, cboSubCategory, Name) Then
                        mblnDirty = clsData.Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "Bsform Toolbar - Save and New"
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsOtherCategory

            If .gf_ValidateUserSecurities(True) = True Then

                If .gf_Validate(ErrorProvider, txtCode, txtDescription, "save", cboSubCategory, sFinOtherDescriptionCode) Then
                    ' After saving, the grid is refilled and the inputs cleared, so the next entry
                    ' starts with an empty key.
                    .gf_SaveRecord(sFinOtherDescriptionCode, txtCode, txtDescription, cboSubCategory, Name)
                    .gf_IntializeForm(dgvSummary, cboSubCategory)
                    .gf_ClearForm(Me)
                    sFinOtherDescriptionCode = ""
                    DeleteDirty = 0
                    txtCode.Focus()
                    mblnDirty = clsData.Modified.No
                End If
            End If
        End With
    End Sub
#End Region

#Region "Bsform Toolbar - Close"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' Yes saves through the Save and Close path, No discards the edits by clearing the flag,
        ' and any other answer leaves the form as it is.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        ClickTime = 0
    End Sub

#End Region

#Region "Bsform Toolbar - Down"
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        With pclsOtherCategory

            ' A Yes answer saves pending edits before moving, and a failed rights or input check
            ' skips the move. Any other answer moves without saving.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, "save", cboSubCategory, sFinOtherDescriptionCode) Then
                        .gf_SaveRecord(sFinOtherDescriptionCode, txtCode, txtDescription, cboSubCategory, Name)
                        .gf_IntializeForm(dgvSummary, cboSubCategory)
                        .gf_ClearForm(Me)
                        sFinOtherDescriptionCode = ""
                        NavigateDown()
                    End If
                End If

            Else
                NavigateDown()
            End If
        End With
    End Sub
#End Region

#Region "Bsform Toolbar - Up"
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        With pclsOtherCategory

            ' Same save-then-move sequence as Down, stepping to the previous row instead.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, "save", cboSubCategory, sFinOtherDescriptionCode) Then
                        .gf_SaveRecord(sFinOtherDescriptionCode, txtCode, txtDescription, cboSubCategory, Name)
                        .gf_IntializeForm(dgvSummary, cboSubCategory)
                        .gf_ClearForm(Me)
                        sFinOtherDescriptionCode = ""

                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

#End Region

#Region "Navigation of Records"
    Private Sub NavigateUp()
        ' Kept so a failed load can put back the key that was shown before the move.
        Dim sPrevCode As String = sFinOtherDescriptionCode
        Try
            ' Row 0 has no predecessor, so Up at the top does nothing. For example, with iCurRow 2
            ' it loads the code in the first cell of row 1.
            If iCurRow > 0 Then
                sFinOtherDescriptionCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                Call RetrieveFormData(sFinOtherDescriptionCode)
                ' Loading sets the inputs' text, which marks the form dirty, so the flag is
                ' cleared afterwards.
                mblnDirty = clsData.Modified.No
                ' iCurRow moves only after the load returns; if it throws, the position and the
                ' code stay where they were.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinOtherDescriptionCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinOtherDescriptionCode
        Try
            ' Stops at the last row. With 5 rows and iCurRow 4, the test 4 < 4 fails and nothing
            ' moves.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinOtherDescriptionCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                Call RetrieveFormData(sFinOtherDescriptionCode)
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinOtherDescriptionCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

#Region "On User Data Change"
    ''' <summary>
    ''' Fires for programmatic text changes as well as typing, which is why loads and clears reset
    ''' the flag afterwards.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtCode.TextChanged, cboSubCategory.TextChanged
        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub
#End Region

#Region "DataGridView - Double Click"
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Ignores double clicks on an empty grid.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinOtherDescriptionCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

        RetrieveFormData(sFinOtherDescriptionCode)
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' Records that a saved record is open, so a later delete confirmation receives 1.
        DeleteDirty = 1
        mblnDirty = clsData.Modified.No
    End Sub

#End Region

#Region "Retrieve record"
    Private Sub RetrieveFormData(ByVal sFinMainCategoryCode As String)
        Dim dtRetrieveData As DataSet

        ' Queries by the sFinOtherDescriptionCode field. Every caller sets it just before calling.
        dtRetrieveData = pclsOtherCategory.gf_RetrieveRecord(sFinOtherDescriptionCode)

        ' When no row matches, the inputs keep their current values.
        If dtRetrieveData.Tables(0).Rows.Count > 0 Then
            With dtRetrieveData.Tables(0).Rows(0)
                txtCode.Text = .Item("OtherDescriptionCode")
                txtDescription.Text = .Item("Description")
                cboSubCategory.Text = .Item("Descr")
            End With
        End If
    End Sub
#End Region

#Region "Tab infomation - Click"
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Going back to the first tab refreshes the grid and resets the details, so no
        ' half-finished edit carries over.
        If tabInfomation.SelectedIndex = 0 Then
            pclsOtherCategory.gf_ClearForm(Me)
            pclsOtherCategory.gf_IntializeForm(dgvSummary, cboSubCategory)
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            DeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End If


    End Sub
#End Region

#Region "Tab Page Details - Leave"
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while Close runs, since Close handles its own prompt.
        If ClickTime = 1 Then Exit Sub

        ' Leaving the details tab asks whether to save. Yes saves and clears for a new entry, and
        ' any other answer discards the edits.
        If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            pclsOtherCategory.gf_ClearForm(Me)
            mblnDirty = clsData.Modified.No
        End If
    End Sub
#End Region

#End Region

#Region "Sub Category Name"
    Private Sub cboSubCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCategory.DataCompleteBinding

        With cboSubCategory.frmLookUpDGV.dgvLookUp
            ' The code columns stay in the lookup data but are hidden, so users pick by
            ' description under the heading Sub Category.
            .Columns.Item("Fin_OtherSubCategoryCode").Visible = False
            .Columns.Item("OtherSubCategoryCode").Visible = False
            .Columns.Item("Description").HeaderText = "Sub Category"
        End With
    End Sub
#End Region


End Class
