' A Windows Forms screen for maintaining XBRL sub-category records. A summary grid tab lists the
' records and a details tab edits one of them. Lookups, validation, saving, deleting and retrieval
' are all passed to the clsMXBRLSubCategory instance. The form's shared state is: sFinCode, the
' key of the record being edited; iCurRow, that record's grid row, used for up/down navigation;
' and mblnDirty, which marks unsaved edits. Each save path (Save & Close, Save & New, Up, Down)
' runs the same steps in order: security check, field validation, gf_SaveRecord, then reset of the
' form.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsSysUserGroup
Imports FMergeBusiness.clsBusTrans
Imports FMergeBusiness.clsRpt
Imports FMergeBusiness.clsSysForm

Public Class M_XBRL_SubCategory
    Inherits bsForm

    Private pclsMXBRLSubCategory As New clsMXBRLSubCategory
    ''' <summary>
    ''' Key of the record shown in the details tab. It is set from the grid's Fin_XBRL_SubCat_Code
    ''' cell and set back to empty by Add, Save &amp; New and Delete.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Every text and check handler sets this to Yes. Filling the controls from a record fires
    ''' those same handlers, so each load or reset must set it back to No afterwards.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Set to 1 only when a record is opened by double-clicking the grid, otherwise 0. It is passed
    ''' to the delete confirmation.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Grid index of the record being edited. It is the reference point for NavigateUp and
    ''' NavigateDown.
    ''' </summary>
    Private iCurRow As Integer

    Private ErrorProvider As New ErrorProvider

    Private iClickTime As Integer 'LOGIC: Reset Initial Status, FMergeBusiness.clsData.gf_CloseForm MessagBox once click on Tab or Click Close

    Private Sub M_XBRL_SubCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsMXBRLSubCategory.gf_SetMaxlength(Me, "M_XBRL_SubCat", Nothing)
        pclsMXBRLSubCategory.gf_IntializeForm(dgvSummary, cboXBRLSet)
        gs_ClearForm()
        ' Reset last, because the initialisation and clearing above can raise TextChanged handlers
        ' that mark the form dirty.
        mblnDirty = Modified.No
    End Sub

    Private Sub M_XBRL_SubCategory_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnAllowView As Boolean

        ' Runs on Shown rather than Load, so the form is already built when a user without view
        ' rights on "XBRLSetup" has it closed.
        blnAllowView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("XBRLSetup", UserGroupId, False)

        If blnAllowView = False Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The main category list depends on the chosen set, so the combo stays disabled until a set is
    ''' picked. The element fields are re-enabled because ticking IsTotal disables them.
    ''' </summary>
    Private Sub gs_ClearForm()
        cboXBRLMainCat.Enabled = False
        cboXBRLMainCat.Text = ""
        txtElementID.Enabled = True
        txtElementText.Enabled = True
    End Sub

    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding

        ' Hides the internal key and row-number columns of the set lookup and relabels the visible
        ' ones.
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150
        End With

    End Sub

    Private Sub cboXBRLSet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSet.TextChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()

        ' A blank set resets the dependent controls. Otherwise the old main category text is
        ' cleared, so a category from the previous set cannot remain, and the list is reloaded for
        ' the new set.
        If cboXBRLSet.Text.Trim = "" Then
            gs_ClearForm()
        Else
            cboXBRLMainCat.Text = ""
            pclsMXBRLSubCategory.gf_IntializeForm(cboXBRLMainCat, cboXBRLSet)
            cboXBRLMainCat.Enabled = True
        End If

    End Sub

    Private Sub cboXBRLMainCat_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLMainCat.DataCompleteBinding
        With cboXBRLMainCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_XBRL_MainCat_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Main Category Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Main Category"
            .Columns("Description").Width = 150
        End With
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Empty key and iDeleteDirty 0 put the form into new-record mode.
        sFinCode = ""
        iDeleteDirty = 0
        pclsMXBRLSubCategory.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        gs_ClearForm()
        txtCode.Focus()
        mblnDirty = Modified.No

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLSubCategory
            ' Delete calls the security check with False, while the save paths pass True. It then
            ' validates by key and asks for confirmation. Only a Yes answer deletes the record,
            ' reloads the grid and returns to the summary tab.
            If .gf_ValidateUserSecurities(False) = True Then

                If .gf_Validate(sFinCode) = True Then

                    If gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

                        .gf_DeleteRecord(sFinCode, Name)
                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboXBRLSet)
                        gs_ClearForm()

                        sFinCode = ""
                        iDeleteDirty = 0
                        mblnDirty = Modified.No

                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If

            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMXBRLSubCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, sFinCode) = True Then
                    ' A failed save exits here, leaving the form open and still dirty.
                    If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, Name) Then Exit Sub
                    mblnDirty = Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMXBRLSubCategory
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, sFinCode) = True Then
                    If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, Name) Then Exit Sub

                    ' After a successful save the form is cleared for the next entry. The grid is
                    ' reloaded so the saved record appears in it.
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboXBRLSet)
                    gs_ClearForm()

                    sFinCode = ""
                    iDeleteDirty = 0
                    txtCode.Focus()
                    mblnDirty = Modified.No
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' While the close prompt is open, iClickTime = 1 makes tabpDetails_Leave skip its own
        ' prompt. Yes saves and closes, No discards the edits, and any other answer leaves the
        ' state unchanged.
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMXBRLSubCategory
            ' gf_NavigateRecord decides whether to save first. On Yes, a failed check, validation
            ' or save stops the move. Any other answer moves without saving. After a save the grid
            ' is reloaded but iCurRow is kept, so the next row is found by index in the fresh
            ' grid. For example, iCurRow 2 in a five-row grid loads row 3.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, sFinCode) = True Then
                        If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, Name) Then Exit Sub

                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboXBRLSet)
                        gs_ClearForm()

                        sFinCode = ""
                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMXBRLSubCategory
            ' Mirror of the Down handler, moving one row toward the top.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, sFinCode) = True Then
                        If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal, Name) Then Exit Sub

                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboXBRLSet)
                        gs_ClearForm()

                        sFinCode = ""
                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        ' The previous key is kept so that a failed retrieval restores sFinCode to match the
        ' record still on screen. iCurRow changes only after a successful load. At row 0 nothing
        ' happens.
        Dim sPrevCode As String = sFinCode
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_SubCat_Code").Value
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' Stops at the last row: with 5 rows and iCurRow 4, the condition is 4 < 4, which is
            ' false, so nothing moves.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_SubCat_Code").Value
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One shared handler marks the form dirty and clears validation errors for all four text
    ''' boxes.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, txtElementID.TextChanged, txtElementText.TextChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
    End Sub

    Private Sub cboXBRLMainCat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXBRLMainCat.TextChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
        ' Keeps the derived element text in step with the main category while IsTotal is ticked.
        ' For example, category "Assets" gives "Assets Total".
        If chkIsTotal.Checked = True Then
            txtElementText.Text = cboXBRLMainCat.Text & " Total"
        End If
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no current row, so the handler exits before reading CurrentRow.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_XBRL_SubCat_Code").Value
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' Marks an existing record as loaded for the delete confirmation. Dirty is reset after the
        ' retrieval, whose control fills set it.
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub

    Private Function RetrieveFormData() As Boolean

        ' Fills every detail control from the record keyed by sFinCode. The Boolean result lets
        ' navigation roll back the key when the load fails.
        Return pclsMXBRLSubCategory.gf_RetrieveRecord(sFinCode, txtCode, txtDescription, cboXBRLSet, cboXBRLMainCat, txtElementID, txtElementText, chkIsTotal)

    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Returning there clears the details and reloads the grid so
        ' saved changes are listed. Any other tab just focuses the code box.
        If tabInfomation.SelectedIndex = 0 Then
            pclsMXBRLSubCategory.gf_ClearForm(Me)
            pclsMXBRLSubCategory.gf_IntializeForm(dgvSummary, cboXBRLSet)
            gs_ClearForm()

            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        ' Skipped while the toolbar Close prompt is running, so the user is not asked twice.
        If (iClickTime = 1) Then
            Exit Sub
        End If

        ' Yes saves through the Save & New path. Any other answer discards the edits by clearing
        ' the form and reloading the grid.
        If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            pclsMXBRLSubCategory.gf_ClearForm(Me)
            pclsMXBRLSubCategory.gf_IntializeForm(dgvSummary, cboXBRLSet)
            gs_ClearForm()
            mblnDirty = Modified.No
        End If

    End Sub

    Private Sub chkIsTotal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsTotal.CheckedChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()

        ' A total row has no editable element. The ID is blanked, and the text is derived from the
        ' main category, or blank when none is chosen. Unticking re-enables both fields but keeps
        ' their current values.
        If chkIsTotal.Checked = True Then
            txtElementID.Enabled = False
            txtElementText.Enabled = False

            If cboXBRLMainCat.Text.Trim <> "" Then
                txtElementID.Text = ""
                txtElementText.Text = cboXBRLMainCat.Text & " Total"
            Else
                txtElementID.Text = ""
                txtElementText.Text = ""
            End If
        Else
            txtElementID.Enabled = True
            txtElementText.Enabled = True
        End If
    End Sub
End Class
