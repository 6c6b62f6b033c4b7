' Maintains reporting-group records through a summary grid and a details tab holding a code,
' description, short name and an entity-selection grid, with all loading, validating, saving and
' deleting handed to pclsBIReportingGroup. sFinCode holds the key of the record on the details tab
' and is reset to empty by ClearForm. mblnDirty tracks unsaved edits, and every save, close,
' navigate and tab-leave path checks it before discarding changes. Saves always run in the same
' order: user security, then gf_Validate, then gf_SaveRecord, and later steps run only when the
' earlier ones return True. Up and down navigation walk dgvSummary rows by iCurRow, which is set
' when a row is double-clicked.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness
Public Class M_BI_ReportingGroup
    Inherits bsForm
    ''' <summary>
    ''' Does all data access for the form; every handler below passes its controls and sFinCode into
    ''' it.
    ''' </summary>
    Private pclsBIReportingGroup As New clsBIReportingGroup
    ''' <summary>
    ''' Text and grid edits set this to Dirty, while loads, saves and resets set it back to
    ''' NoAction.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 by RetrieveFormData and back to 0 after a delete or a return to the summary tab; it
    ''' is passed to gf_DeleteInfo.
    ''' </summary>
    Private iDeleteDirty As Integer
    Private sFinCode As String = ""
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the close button is handled, so tabpDetails_Leave does not prompt a
    ''' second time as the form closes.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Index in dgvSummary of the record shown; NavigateUp and NavigateDown move it by one only
    ''' after a successful retrieve.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' The first double-click runs the retrieval twice; after it this is False and the retrieval
    ''' runs once.
    ''' </summary>
    Private bFirstDoubleClick As Boolean = True

    Private Overloads Sub M_BI_ReportingGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllowViewForm As Boolean
        Try
            With pclsBIReportingGroup
                ' Exceptions from initialisation are swallowed, but the Finally block still checks
                ' the BISetup view permission and closes the form if the user's group is not
                ' allowed.
                .gf_SetMaxlength(Me, "M_BI_ReportingGroup", Nothing)
                .gf_IntializeForm(dgvSummary)
                .gf_IntializeForm(dgvSelectEntity, sFinCode)
            End With

            mblnDirty = clsData.Modified.NoAction

        Catch ex As Exception
        Finally
            blnAllowViewForm = clsData.gf_ValidateAllowViewForm("BISetup", clsData.UserGroupId, False)
            If Not blnAllowViewForm Then
                Me.Close()
            End If
        End Try
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ClearForm()
        Me.tabInfomation.SelectTab("tabpDetails")
        ' ClearForm changes text boxes and check boxes whose handlers mark the form Dirty, so the
        ' flag is reset afterwards.
        mblnDirty = clsData.Modified.NoAction
        txtReportingGroupCode.Focus()

    End Sub

    Private Sub dgvSelectTemplate_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectEntity.CellValueChanged
        mblnDirty = clsData.Modified.Dirty
    End Sub


    Private Sub ClearForm()
        With pclsBIReportingGroup
            .gf_ClearForm(Me)
            sFinCode = ""
            ' sFinCode is emptied first so the entity grid is initialised with no record key.
            .gf_IntializeForm(dgvSelectEntity, sFinCode)
        End With
        ' Unchecking these fires their CheckedChanged handlers if the value changes, which may
        ' mark the form Dirty; callers reset mblnDirty afterwards.
        Me.ChkAll.Checked = False
        chkShowAll.Checked = False
        ErrorProvider.Clear()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' iDeleteDirty is 0 until a record has been retrieved.
        If clsData.gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
            With pclsBIReportingGroup
                If .gf_ValidateUserSecurities(False) Then
                    If .gf_validateDeleteRecord(sFinCode) Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            iDeleteDirty = 0
                            mblnDirty = clsData.Modified.NoAction
                            Me.tabInfomation.SelectTab("tabpSummary")
                            txtReportingGroupCode.Focus()
                        End If
                    End If
                End If
            End With

        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsBIReportingGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, Me.Name) Then
                        mblnDirty = clsData.Modified.NoAction
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsBIReportingGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, Me.Name) Then
                        ClearForm()
                        .gf_IntializeForm(dgvSummary)
                        mblnDirty = clsData.Modified.NoAction
                        txtReportingGroupCode.Focus()
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' A Yes answer saves and closes, and the save can still be blocked by security or
        ' validation failures.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
        iClickTime = 0
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsBIReportingGroup
            ' Yes means save the current record before moving; if security, validation or saving
            ' fails, the record does not move. Any other answer moves without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, Me.Name) Then
                            ClearForm()
                            ' The summary grid is reloaded before navigating, and NavigateDown
                            ' reads the next row from this reloaded grid using the old iCurRow.
                            .gf_IntializeForm(dgvSummary)
                            Call NavigateDown()
                            txtReportingGroupCode.Focus()
                        End If
                    End If
                End If
            Else
                Call NavigateDown()
                txtReportingGroupCode.Focus()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsBIReportingGroup
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity, Me.Name) Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            Call NavigateUp()
                            txtReportingGroupCode.Focus()
                        End If
                    End If
                End If
            Else
                Call NavigateUp()
                txtReportingGroupCode.Focus()
            End If
        End With
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtReportingGroupCode.TextChanged, txtDescription.TextChanged, txtShortName.TextChanged
        mblnDirty = clsData.Modified.Dirty
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Index 0 is the summary tab, and going there discards the details and reloads the summary
    ''' list.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            ClearForm()
            pclsBIReportingGroup.gf_IntializeForm(dgvSummary)
            mblnDirty = clsData.Modified.NoAction
            iDeleteDirty = 0
        Else
            txtReportingGroupCode.Focus()
            mblnDirty = clsData.Modified.NoAction
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then Exit Sub
        ' The prompt appears only when the tab strip itself has focus, that is when the user
        ' clicked a tab header; programmatic tab switches skip it.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                ' Saving here also clears the form, so the details tab is empty after a successful
                ' save.
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                Call ClearForm()
                mblnDirty = clsData.Modified.NoAction
            End If
        End If
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Guards against an empty summary grid, where CurrentRow would have no row to read.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_BI_ReportingCode").Value

        'Suspend All Data Entry Form
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSelectEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()

        Call RetrieveFormData()
        Me.tabInfomation.SelectTab("tabpDetails")
        mblnDirty = clsData.Modified.NoAction

        ' On the first double-click only, the form switches to the summary tab, reads the key from
        ' the current row again, reloads the record and switches back.
        If bFirstDoubleClick = True Then
            Me.tabInfomation.SelectTab("tabpSummary")
            mblnDirty = clsData.Modified.NoAction
            sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_BI_ReportingCode").Value
            Call RetrieveFormData()
            Me.tabInfomation.SelectTab("tabpDetails")
        End If
        mblnDirty = clsData.Modified.NoAction

        'Resume All Data Entry Form
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        'End of Resume All Data Entry Form

        txtReportingGroupCode.Focus()
        bFirstDoubleClick = False
    End Sub

    Private Sub RetrieveFormData()
        With pclsBIReportingGroup
            .gf_RetrieveRecord(sFinCode, txtReportingGroupCode, txtDescription, txtShortName, dgvSelectEntity)
        End With
        ' Marks a saved record as loaded, so gf_DeleteInfo is given 1.
        iDeleteDirty = 1
    End Sub

    Private Sub NavigateUp()
        Try
            ' Already at the first row. For example, with iCurRow at 3 the key is read from row 2,
            ' and iCurRow becomes 2 only if the retrieve succeeds.
            If iCurRow <= 0 Then Exit Sub
            sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_BI_ReportingCode").Value
            Call RetrieveFormData()
            mblnDirty = clsData.Modified.NoAction
            iCurRow = iCurRow - 1
        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' Already at the last row. For example, with 5 rows and iCurRow at 4, 4 >= 5 - 1, so
            ' the method exits.
            If iCurRow >= dgvSummary.dgvData.Rows.Count - 1 Then Exit Sub
            sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_BI_ReportingCode").Value
            Call RetrieveFormData()
            mblnDirty = clsData.Modified.NoAction
            iCurRow = iCurRow + 1
        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex)
        End Try

    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim icounter As Integer
            ' Sets every entity row's Select cell to match the check box, so one click selects or
            ' clears them all.
            For icounter = 0 To Me.dgvSelectEntity.Rows.Count - 1
                Me.dgvSelectEntity.Rows(icounter).Cells("Select").Value = chkShowAll.Checked
            Next
            ' Mirrors the state into ChkAll, whose handler then shows all rows or hides the
            ' unselected ones.
            If chkShowAll.Checked = True Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.Dirty
        Catch ex As Exception
        End Try
    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try

            ' With no entity rows there is nothing to show or hide.
            If Me.dgvSelectEntity.Rows.Count = 0 Then
                Exit Sub
            End If
            Dim rowIndex As Integer
            Dim bln1stCheckrow As Boolean
            If ChkAll.Checked = True Then
                For rowIndex = 0 To Me.dgvSelectEntity.Rows.Count - 1
                    Me.dgvSelectEntity.Rows(rowIndex).Visible = True
                Next rowIndex

            Else
                ' A DataGridView cannot hide the row holding the current cell, so the current cell
                ' is cleared before rows are hidden.
                Me.dgvSelectEntity.CurrentCell = Nothing
                For rowIndex = 0 To Me.dgvSelectEntity.RowCount - 1
                    If Me.dgvSelectEntity.Rows(rowIndex).Cells("Select").Value = True Then
                        bln1stCheckrow = True
                        Exit For
                    End If
                Next
                ' Unselected rows are hidden only when at least one row is selected. If none are
                ' selected, rows keep their current visibility instead of all being hidden.
                If bln1stCheckrow Then
                    For rowIndex = 0 To Me.dgvSelectEntity.RowCount - 1
                        If Me.dgvSelectEntity.Rows(rowIndex).Cells("Select").Value = False Then
                            Me.dgvSelectEntity.Rows(rowIndex).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
