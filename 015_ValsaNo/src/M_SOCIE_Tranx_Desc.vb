' Maintains transaction description records. A summary grid lists the records, and a details tab
' edits one record: its sub-category code, a group or entity selection, and a grid of main and sub
' descriptions for each row. Loading, validating, saving, deleting and retrieving are all handed
' to pclsMSOCIETranxDesc. The form itself keeps the shared state: sFinCode for the record being
' edited, iCurRow for its summary position, iDeleteDirty for the delete prompt, and mblnDirty for
' unsaved edits. Every save path runs the security check, then validation, then the save, and
' resets the form only when all three succeed.
Imports FMergeBusiness
Imports DrateTix
Public Class M_SOCIE_Tranx_Desc
    Inherits bsForm

#Region "Private Variable"
    ''' <summary>
    ''' Helper that does every record operation for this form; handlers pass it the controls instead
    ''' of reading or writing data themselves.
    ''' </summary>
    Private pclsMSOCIETranxDesc As New clsMSOCIETranxDesc
    ''' <summary>
    ''' Set to isDirty by group, entity and cell edits, reset to isNotDirty after each load, save,
    ''' clear or discard, and read by the close and navigation prompts.
    ''' </summary>
    Private mblnDirty As clsData.Modified 'Detect whether any modification was found
    ''' <summary>
    ''' Empty for a new record; otherwise the code taken from the summary grid and passed to
    ''' retrieve, save and delete.
    ''' </summary>
    Public sFinCode As String
    ''' <summary>
    ''' Summary-grid index of the loaded record; only double-click and the navigate methods change
    ''' it.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' 0 after an add or clear and 1 once an existing record is loaded; passed to the delete
    ''' confirmation.
    ''' </summary>
    Private iDeleteDirty As Integer
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 while the form is closing, so tabpDetails_Leave skips its save prompt during
    ''' teardown.
    ''' </summary>
    Private iClickTime As Integer
#End Region

    Private Sub M_SOCIE_Tranx_Desc_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' Sets field lengths, fills the summary grid and both lookups, and prepares an empty details
    ''' grid; the grid stays disabled until a group or entity is chosen.
    ''' </summary>
    Private Sub M_SOCIE_Tranx_Desc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsMSOCIETranxDesc
                .gf_SetMaxlength(Me, "M_SOCIE_Tranx_Desc_Main", Nothing)
                .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                .gf_IntializeForm(Me.dgvDetails, True)
            End With
            dgvDetails.Enabled = False
            mblnDirty = clsData.Modified.isNotDirty
            txtSubCategoryCode.Focus()
        Catch ex As Exception
            'NoCatch
        End Try
    End Sub

    ''' <summary>
    ''' The permission check runs once the form is displayed and closes it when the user group may
    ''' not view "SOCIESetup".
    ''' </summary>
    Private Sub M_SOCIE_Tranx_Desc_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim blnValue As Boolean
        blnValue = clsData.gf_ValidateAllowViewForm("SOCIESetup", clsData.UserGroupId, False)
        If blnValue = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

#Region "Top Bar"

    ''' <summary>
    ''' After the lookup grid binds, hides the code column and relabels the description column; the
    ''' entity lookup is set up the same way.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' The > "" comparison is true for any non-empty text, so choosing a group clears the
        ' entity and keeps the two exclusive.
        If cboGroup.Text > "" Then cboEntity.Text = ""

        ' Clearing the entity above can raise its TextChanged, which enables the group and
        ' disables the grid; these settings run afterwards and so decide the final state.
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
            dgvDetails.Enabled = False
        Else
            cboEntity.Enabled = False
            dgvDetails.Enabled = True
        End If
        ' Any text change counts as an edit, including changes made while loading, which is why
        ' load paths reset mblnDirty afterwards.
        mblnDirty = clsData.Modified.isDirty
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then cboGroup.Text = ""

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            dgvDetails.Enabled = False
        Else
            cboGroup.Enabled = False
            dgvDetails.Enabled = True
        End If
        mblnDirty = clsData.Modified.isDirty
    End Sub

#End Region

#Region "DataGridView Controls"

    ''' <summary>
    ''' Every cell edit marks the form dirty, including descriptions rewritten by the reset cells or
    ''' btnReset.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = clsData.Modified.isDirty
    End Sub

    ''' <summary>
    ''' A click in the MainReset or SubReset column rebuilds that row's main or sub description from
    ''' Description and YearPeriod; clicks in other columns change nothing.
    ''' </summary>
    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        Dim strMainYrPeriod As String
        Dim strSubYrPeriod As String
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex = .Columns("MainReset").Index Then
                        ' A header click gives row -1, and the exception this raises is swallowed
                        ' by the empty Catch.
                        strMainYrPeriod = .Rows(e.RowIndex).Cells("YearPeriod").Value
                        ' Description "Dividend paid" with YearPeriod "Current Year" gives
                        ' "Dividend paid for the current year"; "n/a" copies Description
                        ' unchanged.
                        If Not strMainYrPeriod = "n/a" Then
                            .Rows(e.RowIndex).Cells("MainTranxDesc").Value = .Rows(e.RowIndex).Cells("Description").Value & " for the " & strMainYrPeriod.ToLower
                        Else
                            .Rows(e.RowIndex).Cells("MainTranxDesc").Value = .Rows(e.RowIndex).Cells("Description").Value
                        End If

                    End If

                    If e.ColumnIndex = .Columns("SubReset").Index Then
                        strSubYrPeriod = .Rows(e.RowIndex).Cells("YearPeriod").Value
                        If Not strSubYrPeriod = "n/a" Then
                            .Rows(e.RowIndex).Cells("SubTranxDesc").Value = .Rows(e.RowIndex).Cells("Description").Value & " for the " & strSubYrPeriod.ToLower
                        Else
                            .Rows(e.RowIndex).Cells("SubTranxDesc").Value = .Rows(e.RowIndex).Cells("Description").Value
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Summary DataGridView Control"

#Region "Click"

    ''' <summary>
    ''' Starts a blank record: an empty sFinCode means the next save carries no existing code, and
    ''' the grid waits for a group or entity.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        iDeleteDirty = 0
        With pclsMSOCIETranxDesc
            .gf_ClearForm(Me)
            .gf_IntializeForm(Me.dgvDetails, True)
        End With
        dgvDetails.Enabled = False
        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()
        mblnDirty = clsData.Modified.isNotDirty
    End Sub

#End Region

    ''' <summary>
    ''' Loads the current summary row and remembers its index for up/down navigation; iDeleteDirty =
    ''' 1 marks an existing record for the delete prompt.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_SOCIE_Tranx_Desc_Code").Value
        RetrieveFormData()

        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()
        iDeleteDirty = 1
        ' Retrieval fires the combo TextChanged handlers, which set dirty, so the flag is cleared
        ' after loading.
        mblnDirty = clsData.Modified.isNotDirty
    End Sub

#End Region

#Region "TOP BAR"

    ''' <summary>
    ''' Delete runs the security check, then confirmation, then deletion; only after all three does
    ''' it rebuild the summary and return to the summary tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMSOCIETranxDesc
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = System.Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                        .gf_ClearForm(Me)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                        .gf_IntializeForm(Me.dgvDetails, True)
                        dgvDetails.Enabled = False
                        sFinCode = ""
                        iDeleteDirty = 0
                        mblnDirty = clsData.Modified.isNotDirty
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves and closes; on any failed check the form stays open with its edits.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMSOCIETranxDesc
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtSubCategoryCode, cboGroup, cboEntity, sFinCode, dgvDetails) Then
                    If .gf_SaveRecord(sFinCode, txtSubCategoryCode, cboGroup, cboEntity, dgvDetails, Me.Name) Then
                        mblnDirty = clsData.Modified.isNotDirty
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves, then stays on the details tab with a blank form ready for the next record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMSOCIETranxDesc
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtSubCategoryCode, cboGroup, cboEntity, sFinCode, dgvDetails) Then
                    If .gf_SaveRecord(sFinCode, txtSubCategoryCode, cboGroup, cboEntity, dgvDetails, Me.Name) Then
                        .gf_ClearForm(Me)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                        .gf_IntializeForm(Me.dgvDetails, True)
                        dgvDetails.Enabled = False
                        sFinCode = ""
                        iDeleteDirty = 0
                        txtSubCategoryCode.Focus()
                        mblnDirty = clsData.Modified.isNotDirty
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' iClickTime stays 1 while the close prompt is open so the tab Leave prompt does not also
    ''' fire. Yes saves and closes, and No drops the dirty flag. The flag is reset to 0 in case the
    ''' form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As System.Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = System.Windows.Forms.DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = System.Windows.Forms.DialogResult.No Then mblnDirty = clsData.Modified.isNotDirty
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' When gf_NavigateRecord answers Yes for the current dirty state, the record is saved before
    ''' moving down, and a failed save step cancels the move. Any other answer moves down without
    ''' saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMSOCIETranxDesc
            If clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtSubCategoryCode, cboGroup, cboEntity, sFinCode, dgvDetails) Then
                        If .gf_SaveRecord(sFinCode, txtSubCategoryCode, cboGroup, cboEntity, dgvDetails, Me.Name) Then
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                            .gf_IntializeForm(Me.dgvDetails, True)
                            dgvDetails.Enabled = False
                            sFinCode = ""
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the Down button, moving to the previous summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMSOCIETranxDesc
            If clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtSubCategoryCode, cboGroup, cboEntity, sFinCode, dgvDetails) Then
                        If .gf_SaveRecord(sFinCode, txtSubCategoryCode, cboGroup, cboEntity, dgvDetails, Me.Name) Then
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                            .gf_IntializeForm(Me.dgvDetails, True)
                            dgvDetails.Enabled = False
                            sFinCode = ""
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves to the previous summary row; at row 0 nothing happens. With iCurRow 3, row 2 is loaded
    ''' and iCurRow becomes 2. The index changes only after retrieval returns.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SOCIE_Tranx_Desc_Code").Value
                RetrieveFormData()
                mblnDirty = clsData.Modified.isNotDirty
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the next summary row. With 5 rows the last index is 4, so at iCurRow 4 nothing
    ''' happens.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SOCIE_Tranx_Desc_Code").Value
                RetrieveFormData()
                mblnDirty = clsData.Modified.isNotDirty
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the code, combos and details grid for sFinCode and enables the grid; callers reset
    ''' mblnDirty afterwards.
    ''' </summary>
    Private Sub RetrieveFormData()
        With pclsMSOCIETranxDesc
            .gf_RetrieveRecord(sFinCode, txtSubCategoryCode, cboGroup, cboEntity, dgvDetails)
            dgvDetails.Enabled = True
            txtSubCategoryCode.Focus()
        End With
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: the details side is fully reset and errors are cleared. Any
        ' other tab only focuses the code box and clears the dirty flag.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsMSOCIETranxDesc
                .gf_ClearForm(Me)
                .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                .gf_IntializeForm(Me.dgvDetails, True)
            End With
            dgvDetails.Enabled = False
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.isNotDirty
            iDeleteDirty = 0
            sFinCode = ""
        Else
            txtSubCategoryCode.Focus()
            mblnDirty = clsData.Modified.isNotDirty
        End If
    End Sub

    ''' <summary>
    ''' Prompts only when the tab control itself has focus, that is when the user clicked a tab
    ''' header, and never while closing.
    ''' </summary>
    Private Sub tabpDetails_Leave(sender As Object, e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then
            Exit Sub
        End If
        If tabInfomation.Focused Then 'Unsaved data entry tab
            ' Yes saves through Save & New. Any other answer discards the edits and resets the
            ' details side.
            If clsData.gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then 'Save
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                With pclsMSOCIETranxDesc
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(Me.dgvSummary, Me.cboGroup, Me.cboEntity)
                    .gf_IntializeForm(Me.dgvDetails, True)

                    dgvDetails.Enabled = False
                    iDeleteDirty = 0
                End With
                'appear in summary-tab
                mblnDirty = clsData.Modified.isNotDirty
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds every row's main and sub descriptions with the same rule as the per-row reset
    ''' cells; an empty grid is left unchanged.
    ''' </summary>
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        Dim intRow As Integer
        Dim strYearPeriod As String
        With dgvDetails
            If .Rows.Count > 0 Then
                For intRow = 0 To .Rows.Count - 1
                    strYearPeriod = .Rows(intRow).Cells("YearPeriod").Value
                    If Not strYearPeriod = "n/a" Then
                        .Rows(intRow).Cells("MainTranxDesc").Value = .Rows(intRow).Cells("Description").Value & " for the " & strYearPeriod.ToLower
                        .Rows(intRow).Cells("SubTranxDesc").Value = .Rows(intRow).Cells("Description").Value & " for the " & strYearPeriod.ToLower
                    Else
                        .Rows(intRow).Cells("MainTranxDesc").Value = .Rows(intRow).Cells("Description").Value
                        .Rows(intRow).Cells("SubTranxDesc").Value = .Rows(intRow).Cells("Description").Value
                    End If
                Next
            End If
        End With
    End Sub

End Class
