' Manages a group-access editing form: loading it, switching the selected group, saving, closing,
' and copying grid edits back into the shared data table. Load, save-and-new and a discarded group
' switch rebuild the screen the same way. Each sets mblnInitialize to No so cboGroup change events
' are ignored, fills the data table for cboGroup.SelectedValue and retrieves the form data. It
' then clears the dirty flags and sets mblnInitialize back to Yes. mblnDirty drives the close
' prompt, while iDeleteDirty drives the prompt shown when the group changes.
Imports FMergeBusiness.clsData
Imports DrateTix
Imports FMergeBusiness

Partial Public Class M_GroupAccess
    Inherits bsForm

    Private Sub M_GroupAccess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mblnInitialize = FormInitialize.No
        mblnInitialize = FormInitialize.No
        pclsGroupAccess.gf_SetMaxlength(Me, "M_GroupAccess", Nothing)
        pclsGroupAccess.gf_IntializeForm(dgvSummary, cboGroup)

        ' This reads cboGroup.SelectedValue after gf_IntializeForm has run, so it loads whatever
        ' group the initialized combo holds.
        pclsGroupAccess.gf_IntializeDataTableData(cboGroup.SelectedValue)


        RetrieveFormData(cboGroup.SelectedValue, "")


        ' The flags are cleared after retrieval so that loading itself does not count as an
        ' unsaved change.
        mblnDirty = Modified.No
        iDeleteDirty = 0

        mblnInitialize = FormInitialize.Yes


        AddTreeNodes()

    End Sub

    Private Sub M_GroupAccess_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' If the user group may not view this form, it closes immediately after it is first shown.
        Dim blnAllowView As Boolean = gf_ValidateAllowViewForm("GrpAccess", UserGroupId, False)

        If blnAllowView = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsGroupAccess
            If .gf_ValidateUserSecurities() = True Then

                ' Nothing below runs if gf_ValidateUserSecurities returns False, so the form keeps
                ' its current state.
                .gf_SaveRecord(cboGroup, Me.Name)
                sGroupID = ""
                ChkSelectAll.Checked = False

                '*********************PERFORM INTIALISATION***************
                mblnInitialize = FormInitialize.No
                mblnInitialize = FormInitialize.No

                .gf_IntializeForm(dgvSummary, cboGroup)


                Me.RetrieveFormData(cboGroup.SelectedValue, "")

                pclsGroupAccess.gf_IntializeDataTableData(cboGroup.SelectedValue)

                dgSubMenu.Columns.Clear()
                pf_DependencyInVisible()
                ' blnIsFormLoad stays True while the check boxes are cleared, so
                ' dgSubMenu_CellValueChanged ignores those changes and does not mark the form
                ' dirty.
                blnIsFormLoad = True
                pf_ClearCheckBox()
                blnIsFormLoad = False

                mblnInitialize = FormInitialize.Yes
                mblnDirty = Modified.No
                iDeleteDirty = 0
                cboGroup.Focus()

            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsGroupAccess
            If .gf_ValidateUserSecurities() = True Then

                .gf_SaveRecord(cboGroup, Me.Name)
                iDeleteDirty = 0
                mblnDirty = Modified.No
                Me.Close()
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' iClickTime is 1 only while the close prompt is being handled.
        iClickTime = 1
        Dim iCloseResponse As DialogResult = gf_CloseForm(Me, mblnDirty)
        If iCloseResponse = System.Windows.Forms.DialogResult.Yes Then
            ' Yes saves through the save-and-close path; if the security check there fails, the
            ' form stays open.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
        ' Unsaved changes are cleared only when the close prompt is answered No.
        If iCloseResponse = System.Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedIndexChanged

        Dim iResponse As DialogResult


        If mblnInitialize = FormInitialize.No Then
            Exit Sub
        End If


        Select Case True
            Case sender.Equals(cboGroup)
                ' This prompt is based on iDeleteDirty rather than mblnDirty.
                iResponse = gf_CloseForm(iDeleteDirty)

                If iResponse = System.Windows.Forms.DialogResult.Yes Then
                    ' Yes saves and rebuilds the screen through the save-and-new path, which sets
                    ' mblnInitialize to No while it runs.
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                    mblnDirty = Modified.No
                Else

                    '*********************** Intialise the Data Set *********************
                    pclsGroupAccess.gf_IntializeDataTable()
                    pclsGroupAccess.gf_IntializeDataTableData(cboGroup.SelectedValue)
                    RetrieveFormData(cboGroup.SelectedValue, "")

                    dgSubMenu.Columns.Clear()
                    pf_DependencyInVisible()
                    blnIsFormLoad = True
                    pf_ClearCheckBox()
                    blnIsFormLoad = False

                    fMdiForm.ErrorProvider.Clear()

                    mblnDirty = Modified.No
                    iDeleteDirty = 0
                    AddTreeNodes()
                    cboGroup.Focus()
                End If

        End Select

    End Sub


    Private Sub dgSubMenu_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSubMenu.CellEnter
        Try
            If dgSubMenu.SelectedCells.Count > 0 Then
                With pclsGroupAccess
                    ' Refreshes the dependency grid and its labels whenever a submenu cell is
                    ' entered and a cell is selected.
                    .gf_IntializeForm(dgSubMenu, dgDependency, lblRemark, lblDependency)
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgSubMenu_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSubMenu.CellValueChanged
        ' Loading and the select-all routines raise blnIsFormLoad and write dtblGroupAccess themselves.
        If blnIsFormLoad = True Or e.RowIndex < 0 Then Exit Sub
        Dim sColumn As String = dgSubMenu.Columns(e.ColumnIndex).Name
        ' Only columns whose names start with GA_ are copied into dtblGroupAccess.
        If Not sColumn.StartsWith("GA_") Then Exit Sub
        ' Single quotes in the detail code are doubled for DataTable.Select, so a code A'B becomes
        ' the filter value 'A''B'.
        Dim dtRowSave() As DataRow = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode='" & Replace(dgSubMenu.Rows(e.RowIndex).Cells("UserPrivilege_DetailCode").Value, "'", "''") & "'")
        If dtRowSave.Length > 0 Then dtRowSave(0).Item(sColumn) = dgSubMenu.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        ' Both flags are set even when no matching row is found, so the close prompt and the
        ' group-switch prompt will both ask to save.
        mblnDirty = Modified.Yes
        iDeleteDirty = 1
    End Sub

End Class
