' A two-tab maintenance form for reporting group records. The summary grid lists records, and
' double-clicking a row or navigating up and down loads one record by its key into the detail
' tab's text boxes and entity grid. Every load, validation, save and delete goes through the one
' pclsReportingGroup instance. sFinCode holds the key of the record shown and iCurRow its row in
' the summary grid. Save paths run the same chain in order (user security check, then gf_Validate,
' then gf_SaveRecord), and the chain stops at the first step that returns False.
Imports FMergeBusiness.clsMasterFileBS
Imports System.Windows.Forms.ControlCollection
Imports FMergeBusiness.clsData
Public Class M_ReportingGroup
    Inherits bsForm

    ''' <summary>
    ''' Single helper instance shared by every handler; ClearForm borrows it through a local
    ''' variable, so releasing that local leaves this field intact.
    ''' </summary>
    Dim pclsReportingGroup As clsReportingGroup = New clsReportingGroup
    ''' <summary>
    ''' Set True by text edits, entity grid cell changes and the show-all checkbox; reset after each
    ''' load, save, clear or delete so prompts see only user changes.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified '* use for checking any data changing
    ''' <summary>
    ''' Becomes 1 once RetrieveFormData has loaded a record and returns to 0 after a delete or a
    ''' click on the first tab; passed to gf_DeleteInfo.
    ''' </summary>
    Dim DeleteDirty As Integer
    ''' <summary>
    ''' Key of the record in the detail tab; ClearForm sets it back to "", and save, delete and
    ''' retrieve all receive it.
    ''' </summary>
    Dim sFinCode As String = ""
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider     'for Error Validate
    ''' <summary>
    ''' Held at 1 only while the close handler runs, so tabpDetails_Leave does not prompt a second
    ''' time as the form closes.
    ''' </summary>
    Dim iClickTime As Integer 'for display a message Save changes.
    ''' <summary>
    ''' Row index in dgvSummary of the loaded record; NavigateUp and NavigateDown move from it.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' The first double-click loads the record twice, round-tripping through the summary tab; later
    ''' double-clicks load it once.
    ''' </summary>
    Dim bFirstDoubleClick As Boolean = True

    ''' <summary>
    ''' Any exception during setup is caught and ignored, so a failed initialisation leaves the form
    ''' open as it stands.
    ''' </summary>
    Private Sub M_ReportingGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'call class clsReportingGroup and clsData to Intialize form
            With pclsReportingGroup
                .gf_SetMaxlength(Me, Me.Name)
                If Not dgvSummary Is Nothing Then .gf_IntializeForm(dgvSummary)
                ' sFinCode is still "" here, so the entity grid is initialised without a record
                ' key.
                If Not dgvSelectEntity Is Nothing Then .gf_IntializeForm(dgvSelectEntity, sFinCode)
            End With
            mblnDirty = False  '* Initialize variable mDirty
            'Check Permission
            If gf_ValidateAllowViewForm("BudgetSetup", UserGroupId) = False Then
                ' The form closes if the user group fails the "BudgetSetup" view check.
                Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    'Add new record
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        ' Reset after ClearForm because unchecking chkShowAll there can run its handler, which
        ' marks the form dirty.
        mblnDirty = False
        txtReportingGroupCode.Focus()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles edits in dgvSelectEntity.
    ''' </summary>
    Private Sub dgvSelectTemplate_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectEntity.CellValueChanged
        mblnDirty = True
    End Sub
    Private Sub ClearForm()
        Dim pclsReportingGroup As clsReportingGroup
        pclsReportingGroup = Me.pclsReportingGroup
        pclsReportingGroup.gf_ClearForm(Me)
        sFinCode = ""
        ' Rebuilds the entity grid for the now empty key.
        pclsReportingGroup.gf_IntializeForm(dgvSelectEntity, sFinCode)
        pclsReportingGroup = Nothing
        ChkAll.Checked = False
        ' If chkShowAll was checked, unchecking it clears every Select cell and sets mblnDirty,
        ' which callers then reset.
        chkShowAll.Checked = False
        ErrorProvider.Clear()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'delete record
        With pclsReportingGroup
            ' Delete passes False to the security check, while the save paths pass True.
            If .gf_ValidateUserSecurities(False) = True Then
                'display dialog confirmation delete
                If gf_DeleteInfo(DeleteDirty, False) = vbYes Then
                    'In case confirm delete is yes
                    If .gf_validateDeleteRecord(sFinCode) = True Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                            ' The summary grid is reinitialised so the deleted row drops out of
                            ' the list.
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            DeleteDirty = 0
                            mblnDirty = False
                            tabInfomation.SelectTab("tabpSummary")
                            txtReportingGroupCode.Focus()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        with pclsReportingGroup
            if .gf_ValidateUserSecurities(True) = True Then
                ' Failure at any step leaves the form open with its current contents.
                if .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, dgvSelectEntity, sFinCode) = true then
                    if .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, dgvSelectEntity, Me.Name) = true then
                        mblnDirty = false
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        with pclsReportingGroup
            if .gf_ValidateUserSecurities(True) = True Then
                if .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, dgvSelectEntity, sFinCode) = true then
                    if .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, dgvSelectEntity, Me.Name) = true then
                        ClearForm()
                        ' Reinitialising the summary grid lets the saved record appear in the list
                        ' before new entry begins.
                        .gf_IntializeForm(dgvSummary)
                        mblnDirty = false
                        txtReportingGroupCode.Focus()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' Yes saves and closes; No discards the dirty state; any other result leaves mblnDirty
        ' unchanged.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = 0
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' On Yes, navigation happens only after a successful save and reload of the summary grid; the
    ''' Else branch moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsReportingGroup
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, dgvSelectEntity, sFinCode) = True Then
                        If .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, dgvSelectEntity, Me.Name) = True Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            ' iCurRow now indexes the reloaded summary grid, so row order after
                            ' the refresh decides which record comes next.
                            NavigateDown()
                            txtReportingGroupCode.Focus()
                        End If
                    End If
                End If
            Else
                NavigateDown()
                txtReportingGroupCode.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the Down handler, moving one row toward the top of the grid.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        with pclsReportingGroup
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, dgvSelectEntity, sFinCode) = True Then
                        If .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, dgvSelectEntity, Me.Name) = True Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            NavigateUp()
                            txtReportingGroupCode.Focus()
                        End If
                    End If
                End If
            Else
                NavigateUp()
                txtReportingGroupCode.Focus()
            End If
        End With
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReportingGroupCode.TextChanged, txtDescription.TextChanged
        mblnDirty = True
        ' Any keystroke in either text box also removes the validation markers.
        ErrorProvider.Clear()
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking the first tab clears the detail controls and refreshes the list; DeleteDirty is
        ' reset because no record is loaded.
        If tabInfomation.SelectedIndex = 0 Then
            ClearForm()
            pclsReportingGroup.gf_IntializeForm(dgvSummary)
            mblnDirty = False
            DeleteDirty = 0
        Else
            txtReportingGroupCode.Focus()
            mblnDirty = False
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the close handler runs, because it has already asked about unsaved
        ' changes.
        If iClickTime = 1 Then Exit Sub
        ' Acts only when the tab control itself holds focus, that is, when the user is switching
        ' tabs.
        If tabInfomation.Focused = True Then
            If gf_CloseForm(mblnDirty) = vbYes Then
                ' The Save & New path also clears the form after a successful save.
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ClearForm()
                mblnDirty = False
            End If
        End If
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        'display data when user press mouse twice
        If Not dgvSummary.dgvData.RowCount > 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The record key comes from the first cell of the clicked row.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

        ' Layout is suspended across the loads and tab switches so the form is not laid out
        ' repeatedly; each suspend is matched by a resume below.
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSelectEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()

        RetrieveFormData()              'Retrieve detailed information for the current record
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = False

        ' On the first double-click only, switch to the summary tab, re-read the key from the
        ' current row, load again and return to details.
        If bFirstDoubleClick = True Then
            tabInfomation.SelectTab("tabpSummary")
            mblnDirty = False
            sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
            RetrieveFormData()
            tabInfomation.SelectTab("tabpDetails")
        End If

        ' Loading raises TextChanged and grid change events, so the dirty flag is cleared only
        ' after all loads finish.
        mblnDirty = False
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

        Me.txtReportingGroupCode.Focus()

        bFirstDoubleClick = False

    End Sub

    Private Sub RetrieveFormData()
        ' Fills the code, description and entity grid from the record keyed by sFinCode.
        Me.pclsReportingGroup.gf_RetrieveRecord(Me.sFinCode, Me.txtReportingGroupCode, Me.txtDescription, Me.dgvSelectEntity)
        Me.DeleteDirty = 1
    End Sub

    Private Sub NavigateUp()
        Try
            ' Stops at the top row: with iCurRow = 0 nothing loads and the index stays 0.
            If iCurRow > 0 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData()
                ' Cleared because loading the record raises the change events that set the flag.
                mblnDirty = 0
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ' Errors, such as reading a row from a changed grid, are passed to gclsError instead
            ' of propagating.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' With 5 rows the last index is 4, so iCurRow = 4 does nothing and iCurRow = 3 loads
            ' row 4.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData()
                mblnDirty = 0
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvSelectEntity.Rows.Count - 1
                ' Sets the Select cell of every entity row to match this checkbox.
                Me.dgvSelectEntity.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ' Setting ChkAll runs chkAll_CheckedChanged. Checked shows all rows, while
                ' unchecked, after every Select cell has just been cleared, finds no selected row
                ' and hides nothing.
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If
            mblnDirty = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim intCount As Integer
            Dim blnCheck As Boolean

            ' NO Activity if grid is empty
            If Me.dgvSelectEntity.Rows.Count = 0 Then Exit Sub

            'Check INDICATOR to see if select ALL in SELECT. If Yes, visible all rows.
            If ChkAll.Checked = True Then
                ' Checked: every entity row is shown.
                For intCount = 0 To Me.dgvSelectEntity.Rows.Count - 1
                    Me.dgvSelectEntity.Rows(intCount).Visible = True
                Next
            Else
                'Check if any rows has select=true.
                Me.dgvSelectEntity.CurrentCell = Nothing

                For intCount = 0 To Me.dgvSelectEntity.RowCount - 1
                    If Me.dgvSelectEntity.Rows(intCount).Cells("Select").Value = True Then
                        blnCheck = True
                        Exit For
                    End If
                Next
                ' Rows are hidden only when at least one row is selected. With rows A selected and
                ' B, C not, only A stays visible, and with none selected every row keeps its
                ' visibility.
                If blnCheck = True Then
                    For intCount = 0 To Me.dgvSelectEntity.RowCount - 1
                        If Me.dgvSelectEntity.Rows(intCount).Cells("Select").Value = False Then
                            Me.dgvSelectEntity.Rows(intCount).Visible = False
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
