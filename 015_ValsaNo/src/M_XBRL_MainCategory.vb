' Edits main category records that belong to an XBRL set, using a summary grid tab and a details
' tab that share one form. The form tracks the loaded record's key in sFinCode, its summary row in
' iCurRow, and edit and delete flags; all data work goes through the single pclsMXBRLMainCategory
' helper. Double-clicking a summary row loads that record into the details tab, and Up/Down step
' through neighbouring summary rows. Before moving they can validate and save pending edits. Save,
' delete and leaving the details tab reset the form and empty sFinCode, and each of them sets
' mblnDirty back to Unchanged.
Imports FMergeBusiness.clsData
Imports DrateTix
Public Class M_XBRL_MainCategory
    Dim pclsMXBRLMainCategory As New clsMXBRLMainCategory
    ''' <summary>
    ''' Key of the record loaded in the details tab, passed to validate, save, retrieve and delete;
    ''' it is emptied on add and on every reset.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Set to Changed by text and filter edits and back to Unchanged after load, save or reset;
    ''' gf_CloseForm and gf_NavigateRecord read it to decide whether to prompt.
    ''' </summary>
    Dim mblnDirty As Modified
    ''' <summary>
    ''' 0 when no record has been opened from the summary and 1 after a double-click load; passed to
    ''' gf_DeleteTrans.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Summary grid index of the loaded record, the starting point for NavigateUp and NavigateDown.
    ''' </summary>
    Dim iCurRow As Integer
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Holds 1 only while the Close handler runs, so tabpDetails_Leave skips its own prompt during
    ''' that time.
    ''' </summary>
    Dim iClickTime As Integer
    Private Sub M_XBRL_MainCategory_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        With pclsMXBRLMainCategory
            Call .gf_SetMaxlength(Me, "M_XBRL_MainCat_Main", Nothing)
            Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
            Call .gf_IntializeForm(dgvFilter)
        End With

        ' The filter grid stays disabled until an XBRL set is entered or a record is retrieved.
        dgvFilter.Enabled = False
        mblnDirty = Modified.Unchanged
    End Sub
    Private Sub M_XBRL_MainCategory_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' If the user group may not view this setup, the form closes as soon as it is shown.
        If Not gf_ValidateAllowViewForm("XBRLSetup", UserGroupId, False) Then Close()
    End Sub
    Private Sub cboXBRLSet_DataCompleteBinding(sender As System.Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        ' Hides the internal key and row number columns of the lookup grid and relabels the
        ' visible ones.
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140

            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150

        End With
    End Sub
    Private Sub cboXBRLSet_TextChanged(sender As System.Object, e As System.EventArgs) Handles cboXBRLSet.TextChanged
        mblnDirty = Modified.Changed
        ErrorProvider.Clear()
        ' Whitespace-only text counts as no XBRL set, so filter editing is blocked.
        If cboXBRLSet.Text.Trim = "" Then
            Me.dgvFilter.Enabled = False
        Else
            Me.dgvFilter.Enabled = True
        End If
    End Sub

#Region "dgvSummary Action"
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Empty key and zero delete flag put the details tab into new-record mode.
        sFinCode = ""
        iDeleteDirty = 0
        Call pclsMXBRLMainCategory.gf_ClearForm(Me)
        Call pclsMXBRLMainCategory.gf_IntializeForm(dgvFilter)
        dgvFilter.Enabled = False
        tabInfomation.SelectTab("tabpDetails")

        'Default control
        txtMainCategoryCode.Focus()
        ' Set last, so any TextChanged raised during the reset cannot leave the form marked
        ' Changed.
        mblnDirty = Modified.Unchanged
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' Guards an empty grid, where CurrentRow has no row to read.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        ' Remembered so Up/Down navigation moves relative to this row.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_XBRL_MainCat_Code").Value

        Call RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")

        'Default control
        txtMainCategoryCode.Focus()
        iDeleteDirty = 1
        ' Reset after retrieval because filling the text boxes fires DataTextChanged.
        mblnDirty = Modified.Unchanged

    End Sub
    Private Sub dgvFilter_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFilter.CellEndEdit
        Try
            ' Checks the edited filter row against the current key; if it throws, a message box
            ' shows the error and the form is not marked Changed.
            pclsMXBRLMainCategory.gf_Validate_DGVFilter(ErrorProvider, dgvFilter, e.RowIndex, sFinCode)
            mblnDirty = Modified.Changed
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "Toolbar Action"
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLMainCategory
            ' Each gate must pass in turn (security, confirmation, key validation, delete); a
            ' failure at any step leaves the form as it was.
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(sFinCode) Then
                        'Perform data delete here
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            Call .gf_ClearForm(Me)
                            Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
                            Call .gf_IntializeForm(dgvFilter)

                            dgvFilter.Enabled = False

                            sFinCode = ""
                            iDeleteDirty = 0
                            mblnDirty = Modified.Unchanged
                            ' After a delete there is no record to show, so the user returns to
                            ' the summary tab.
                            tabInfomation.SelectTab("tabpSummary")
                        End If

                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMXBRLMainCategory
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                    If .gf_SaveRecord(sFinCode, txtMainCategoryCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                        ' Cleared before Close so the close path finds no pending edits to prompt
                        ' about.
                        mblnDirty = Modified.Unchanged
                        Call Close()
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMXBRLMainCategory
            If .gf_ValidateUserSecurities(True) Then

                If .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then

                    If .gf_SaveRecord(sFinCode, txtMainCategoryCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                        Call .gf_ClearForm(Me)
                        Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
                        Call .gf_IntializeForm(dgvFilter)
                        dgvFilter.Enabled = False
                        sFinCode = ""
                        iDeleteDirty = 0

                        'Default control
                        txtMainCategoryCode.Focus()
                        mblnDirty = Modified.Unchanged
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' Yes saves and closes. No discards the edits by marking the form Unchanged. Any other
        ' answer leaves the flag as it was.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()

        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.Unchanged
        End If
        iClickTime = 0
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMXBRLMainCategory
            ' Yes means save first; if validation or saving fails, the form does not move. Any
            ' other answer moves without saving. After a save, iCurRow is kept, so the next row is
            ' still found even though the form was reset.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                        If .gf_SaveRecord(sFinCode, txtMainCategoryCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                            Call .gf_ClearForm(Me)
                            Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
                            Call .gf_IntializeForm(dgvFilter)
                            dgvFilter.Enabled = False
                            sFinCode = ""
                            NavigateDown()

                        End If
                    End If
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMXBRLMainCategory
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                        If .gf_SaveRecord(sFinCode, txtMainCategoryCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                            Call .gf_ClearForm(Me)
                            Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
                            Call .gf_IntializeForm(dgvFilter)
                            dgvFilter.Enabled = False
                            sFinCode = ""
                            NavigateUp()

                        End If
                    End If
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub
    ''' <summary>
    ''' With iCurRow = 3, row 2's key is loaded and iCurRow becomes 2 only if retrieval succeeds. On
    ''' failure or an exception the previous key is restored. At row 0 nothing happens.
    ''' </summary>
    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_MainCat_Code").Value
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.Unchanged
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
            ' With 5 rows the last index is 4, so from iCurRow = 4 nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_MainCat_Code").Value
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.Unchanged
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Shared by both text boxes: any typing marks the record changed and clears shown validation
    ''' errors.
    ''' </summary>
    Private Sub DataTextChanged(sender As System.Object, e As System.EventArgs) Handles txtDescription.TextChanged, txtMainCategoryCode.TextChanged
        mblnDirty = Modified.Changed
        ErrorProvider.Clear()
    End Sub
    Private Function RetrieveFormData() As Boolean
        ' The result of the retrieval is returned. The filter grid is enabled and focus set even
        ' when retrieval fails.
        RetrieveFormData = pclsMXBRLMainCategory.gf_RetrieveRecord(sFinCode, txtMainCategoryCode, txtDescription, cboXBRLSet, dgvFilter)
        dgvFilter.Enabled = True

        txtMainCategoryCode.Focus()
    End Function
    Private Sub TabInfomation_Click(sender As System.Object, e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: selecting it discards the details without prompting and
        ' resets all state. Any other tab only focuses the code box.
        If tabInfomation.SelectedIndex = 0 Then

            With pclsMXBRLMainCategory
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
                Call .gf_IntializeForm(dgvFilter)

            End With

            dgvFilter.Enabled = False
            ErrorProvider.Clear()
            mblnDirty = Modified.Unchanged
            iDeleteDirty = 0
            sFinCode = ""
        Else

            'Default control
            txtMainCategoryCode.Focus()
            mblnDirty = Modified.Unchanged
        End If
    End Sub
    Private Sub tabpDetails_Leave(sender As System.Object, e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close handler is running, so the user is not prompted twice.
        If iClickTime = 1 Then Exit Sub
        'avoid shift+tab two times code working

        tabInfomation.Focus()

        ' The prompt runs only when focus really moved to the tab control. Yes saves through the
        ' Save-and-New path. Any other answer resets the form without saving.
        If tabInfomation.Focused Then
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                With pclsMXBRLMainCategory
                    Call .gf_ClearForm(Me)
                    Call .gf_IntializeForm(dgvSummary, cboXBRLSet)
                    Call .gf_IntializeForm(dgvFilter)

                    dgvFilter.Enabled = False
                End With

                iDeleteDirty = 0
                mblnDirty = Modified.Unchanged
            End If
        End If
    End Sub

End Class
