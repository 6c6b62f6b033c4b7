''' <summary>
''' Maintains RJE setup group records: a summary grid lists the records and a details tab edits one
''' record's code, description and setup grid. Each handler passes the form's controls and the
''' current key sFinCode to the clsMRJESetupGroup instance, which loads, validates, saves, deletes
''' and clears. Save, delete and navigation each run the same chain (security check, validation,
''' then the persisting call), and the chain stops at the first step that returns False. Edits mark
''' mblnDirty dirty, and loading, saving, clearing or navigating mark it saved again.
''' </summary>
Public Class M_RJE_Setup_Group
    Private pclsMRJESetupGroup As New clsMRJESetupGroup
    ''' <summary>
    ''' Key of the record shown in the details tab; it is empty for a new record and is reset to
    ''' empty by ClearForm.
    ''' </summary>
    Private sFinCode As String = ""
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private objError As New ErrorProvider
    ''' <summary>
    ''' iCurRow is the summary row behind the details tab and is used by Up/Down; iClickTime is 1
    ''' only while the close handler runs; iDeleteDirty becomes 1 after a retrieve and 0 after a
    ''' reset or delete.
    ''' </summary>
    Private iCurRow, iClickTime, iDeleteDirty As Integer

    Private Sub M_HistoricalValuePlan_Setup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsMRJESetupGroup
                .gf_IntializeForm(dgvSummary)
                ' The setup grid is built here with sFinCode still empty, so it starts as a new
                ' record.
                .gf_IntializeForm(dgvSetup, sFinCode, chkShowAll, "Initialize")
            End With
            ' Set after both grids are filled, so the form opens marked saved.
            mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
            ' The permission check runs after loading; if it fails, the form closes.
            If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("RJETranx", FMergeBusiness.clsData.UserGroupId, False) Then Me.Close()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub
    Private Sub dgvSetup_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.gbDirty
    End Sub
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Clearing empties sFinCode, so the next save creates a new record.
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
        txtCode.Focus()
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no record to open.
        If dgvSummary.dgvData.RowCount <= 0 Then Return
        tabInfomation.SelectTab("tabpDetails")
        ' The row index is kept so that Up/Down can move relative to the opened record.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_RJE_Setup_Group_Code").Value
        RetrieveFormData()
        txtCode.Focus()
        ' Set last so that the record just loaded does not count as an edit.
        mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMRJESetupGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objError, txtCode, txtDescription, dgvSetup, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvSetup, Me.Name) Then
                        mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMRJESetupGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objError, txtCode, txtDescription, dgvSetup, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvSetup, Me.Name) Then
                        ' The summary grid is reloaded after the clear so that it includes the
                        ' saved record.
                        ClearForm()
                        .gf_IntializeForm(dgvSummary)
                        mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
                        txtCode.Focus()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMRJESetupGroup
            If .gf_ValidateUserSecurities(False) Then
                ' iDeleteDirty, which is 1 only when a record has been retrieved, goes to the
                ' confirmation, and only a Yes answer continues.
                If FMergeBusiness.clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    ' This single-argument overload checks only the key before the delete.
                    If .gf_Validate(sFinCode) Then
                        If .gf_DeleteRecord(sFinCode, True, True, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            iDeleteDirty = 0
                            mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
                            ' After a delete the form returns to the summary tab with an empty
                            ' record.
                            tabInfomation.SelectTab("tabpSummary")
                            txtCode.Focus()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' While this is 1, tabpDetails_Leave returns at once, so closing does not prompt a second
        ' time.
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes runs the Save & Close chain; if validation or the save fails, the form stays open.
        If dlgClose = Windows.Forms.DialogResult.Yes Then Call Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = Windows.Forms.DialogResult.No Then mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMRJESetupGroup
            ' On Yes the current record must save before the move, and a failed step cancels the
            ' move; any other answer moves without saving.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, txtCode, txtDescription, dgvSetup, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvSetup, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            ' The move happens after the summary reload, so iCurRow indexes the
                            ' refreshed rows.
                            NavigateDown()
                            txtCode.Focus()
                        End If
                    End If
                End If
            Else
                NavigateDown()
                txtCode.Focus()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMRJESetupGroup
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, txtCode, txtDescription, dgvSetup, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, dgvSetup, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            NavigateUp()
                            txtCode.Focus()
                        End If
                    End If
                End If
            Else
                NavigateUp()
                txtCode.Focus()
            End If
        End With
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' This skip keeps the close handler from raising a second prompt.
        If iClickTime = 1 Then Return
        ' Leaving for any control other than the tab strip itself does not prompt.
        If Not tabInfomation.Focused Then Return
        With pclsMRJESetupGroup
            ' Yes saves through Save & New; any other answer discards the edits and resets both
            ' grids to a new record.
            If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeForm(dgvSummary)
                .gf_IntializeForm(dgvSetup, sFinCode, chkShowAll, "Initialize")
                mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
                iDeleteDirty = 0
            End If
        End With
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab, and returning to it resets all form state.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsMRJESetupGroup
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeForm(dgvSummary)
                .gf_IntializeForm(dgvSetup, sFinCode, chkShowAll, "Initialize")
            End With
            objError.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
            iDeleteDirty = 0
            sFinCode = ""
        Else
            ' Any other tab only moves focus and marks the form saved.
            txtCode.Focus()
            mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
        End If

    End Sub

    ''' <summary>
    ''' Moves to the previous summary row by reading that row's key and retrieving the record before
    ''' decrementing iCurRow.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            ' On the first row nothing happens; errors are reported and iCurRow stays unchanged.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_RJe_Setup_Group_Code").Value
                RetrieveFormData()
                mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
                iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' With 5 summary rows, moves are allowed from iCurRow 0 to 3; at 4 nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_RJe_Setup_Group_Code").Value
                RetrieveFormData()
                mblnDirty = FMergeBusiness.clsData.Modified.gbSaved
                ' iCurRow advances only after the retrieve returns, so an exception leaves it on
                ' the old row.
                iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the details tab to a new, empty record.
    ''' </summary>
    Private Sub ClearForm()
        With pclsMRJESetupGroup
            .gf_ClearForm(Me)
            sFinCode = ""
            ' If the box was checked, this raises chkShowAll_CheckedChanged, which marks the form
            ' dirty, so callers that need a clean state set mblnDirty afterwards.
            chkShowAll.Checked = False
            ' Runs after sFinCode is emptied, so the setup grid is rebuilt for no record.
            .gf_IntializeForm(dgvSetup, sFinCode, chkShowAll, "Initialize")
        End With
        objError.Clear()
    End Sub

    Private Sub RetrieveFormData()
        ' Fills the code, description, checkbox and setup grid from the record keyed by sFinCode.
        pclsMRJESetupGroup.gf_RetrieveRecord(sFinCode, txtCode, chkShowAll, txtDescription, dgvSetup)
        ' Tells the delete confirmation that a stored record is loaded.
        iDeleteDirty = 1
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.gbDirty
        ' Any edit also removes the validation marks left by gf_Validate.
        objError.Clear()
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            ' Copies the checkbox state into the SelectTemplate cell of every setup row; each
            ' change also raises dgvSetup_CellValueChanged.
            For i As Integer = 0 To dgvSetup.Rows.Count - 1
                dgvSetup.Rows(i).Cells("SelectTemplate").Value = chkShowAll.Checked
            Next
            mblnDirty = FMergeBusiness.clsData.Modified.gbDirty
        Catch ex As Exception
        End Try
    End Sub
End Class
