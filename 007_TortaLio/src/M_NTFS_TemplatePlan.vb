' A Windows Forms screen for maintaining template plan records: a summary grid lists them, and a
' details tab edits one record's code, description and a grid of selectable templates. All
' loading, validation, saving and deleting goes through one helper object, and the form keeps the
' state around it. sFinCode is the key of the loaded record, mblnDirty marks unsaved edits,
' iCurRow is its row in the summary grid, and iDeleteDirty shows whether a record was loaded.
' Every save path runs the same chain of steps: security check, validation, save, then clearing
' the form and reloading the summary, stopping at the first step that returns False.
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsData_Notes
Imports DralaNorControl
Imports Microsoft.Office.Interop
Imports DrateTix
Imports System.Data.SqlClient

Partial Public Class M_NTFS_TemplatePlan

    ''' <summary>
    ''' Helper that every grid fill, retrieve, validate, save and delete call is routed through.
    ''' </summary>
    Dim pclsMNTFSTemplatePlan As New clsMNTFSTemplatePlan
    ''' <summary>
    ''' Set by text or template-grid edits and cleared after each load, save or clear; it decides
    ''' whether leaving, navigating or closing prompts first.
    ''' </summary>
    Dim mblnDirty As Modified
    ''' <summary>
    ''' Key of the record in the details tab; empty for a new record, and reset by ClearForm before
    ''' the template grid is rebuilt.
    ''' </summary>
    Dim sFinCode As String = ""
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Row index in dgvSummary of the loaded record; NavigateUp and NavigateDown step from it.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' Set to 1 only while the close button runs, so tabpDetails_Leave does not raise a second save
    ''' prompt.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' 1 after a record is retrieved and 0 after a clear; passed to gf_DeleteInfo before a delete.
    ''' </summary>
    Dim iDeleteDirty As Integer

    Private Sub M_NTFS_TemplatePlan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsMNTFSTemplatePlan

                .gf_IntializeForm(dgvSummary)
                .gf_IntializeForm(dgvSelectTemplate, sFinCode, chkShowAll, "Initialize")

            End With
            ' Cleared after both grids are filled, so cell changes raised while filling do not
            ' count as edits.
            mblnDirty = Modified.clear
            ChkAll.Visible = False
            Dim bValidateAllowView As Boolean
            ' The form closes itself if the user's group may not view "NTFSSetup".
            bValidateAllowView = gf_ValidateAllowViewForm("NTFSSetup", UserGroupId, False)

            If Not bValidateAllowView Then
                Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvSelectTemplate_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectTemplate.CellValueChanged

        ' Also fires for programmatic changes, such as the Select loop in
        ' chkShowAll_CheckedChanged.
        mblnDirty = Modified.intDirty

    End Sub

#Region "Summary"

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        With Me
            ClearForm()
            .tabInfomation.SelectTab("tabpDetails")
            ' Cleared after ClearForm because clearing the text boxes fires DataTextChanged, which
            ' sets the flag.
            .mblnDirty = Modified.clear
            txtTemplatePlanCode.Focus()
        End With
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        With Me
            If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
            .tabInfomation.SelectTab("tabpDetails")
            ' The row index is kept so the up and down buttons can step from this record.
            .iCurRow = dgvSummary.dgvData.CurrentRow.Index
            .sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_TemplatePlan_Code").Value
            .RetrieveFormData()
            txtTemplatePlanCode.Focus()
            ' Cleared last because RetrieveFormData fills the text boxes and grid, which mark the
            ' form dirty.
            .mblnDirty = Modified.clear
        End With
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        With Me
            If iClickTime = 1 Then Exit Sub
            ' Prompts only when the tab control itself has focus, that is, when the user clicked
            ' another tab. A Yes answer saves through Save & New, and any other answer discards
            ' the edits.
            If tabInfomation.Focused = True Then
                If gf_CloseForm(.mblnDirty) = DialogResult.Yes Then

                    .tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .ClearForm()
                    .mblnDirty = Modified.clear
                End If
            End If
        End With
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        With Me
            ' With unsaved edits, a click on the summary tab is sent back to the details tab.
            ' Otherwise the form is cleared and the summary is reloaded so it shows earlier saves
            ' and deletes.
            If .tabInfomation.SelectedIndex = 0 Then
                If .mblnDirty = Modified.intDirty Then
                    .tabInfomation.SelectTab("tabpDetails")
                    txtTemplatePlanCode.Focus()
                    Exit Sub
                End If
                .ClearForm()
                .pclsMNTFSTemplatePlan.gf_IntializeForm(.dgvSummary)
                .mblnDirty = Modified.clear
                .iDeleteDirty = 0
            Else
                txtTemplatePlanCode.Focus()
                .mblnDirty = Modified.clear
            End If
        End With
    End Sub

   
#End Region

#Region "Toolbar"

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMNTFSTemplatePlan
            ' Each step returns False to stop the chain, so the form closes only after the
            ' security check, validation and save all succeed.
            If .gf_ValidateUserSecurities(True) = False Then Exit Sub
            If .gf_Validate(ErrorProvider, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, sFinCode) = False Then Exit Sub
            If .gf_SaveRecord(sFinCode, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, Me.Name) = False Then Exit Sub
            mblnDirty = Modified.clear
            Me.Close()
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMNTFSTemplatePlan
            If .gf_ValidateUserSecurities(True) = False Then Exit Sub
            If .gf_Validate(ErrorProvider, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, sFinCode) = False Then Exit Sub
            If .gf_SaveRecord(sFinCode, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, Me.Name) = False Then Exit Sub
            ' After the save, the details are cleared and the summary is reloaded so the new
            ' record appears in the list.
            ClearForm()

            .gf_IntializeForm(dgvSummary)
            mblnDirty = Modified.clear
            txtTemplatePlanCode.Focus()
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMNTFSTemplatePlan
            ' The security check gets False here, where the save paths pass True. Confirmation,
            ' delete validation and the delete follow in that order.
            If .gf_ValidateUserSecurities(False) = False Then Exit Sub
            If gf_DeleteInfo(iDeleteDirty, False) <> DialogResult.Yes Then Exit Sub
            If .gf_validateDeleteRecord(sFinCode) = False Then Exit Sub
            If .gf_DeleteRecord(sFinCode, True, 0, Me.Name) = False Then Exit Sub
            ClearForm()

            .gf_IntializeForm(dgvSummary)
            mblnDirty = Modified.clear
            tabInfomation.SelectTab("tabpSummary")
            txtTemplatePlanCode.Focus()
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' iClickTime wraps the prompt. Yes saves and closes, No drops the dirty flag, and any
        ' other result leaves the state unchanged.
        Dim lResult As DialogResult = gf_CloseForm(Me, mblnDirty)
        If lResult = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf lResult = DialogResult.No Then
            mblnDirty = Modified.clear
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With Me
            ' On Yes the current record is saved first, and any failed step leaves the form where
            ' it is. The summary is reloaded before NavigateDown so the next key is read from the
            ' refreshed rows. On any other answer the unsaved edits are overwritten by the next
            ' record.
            If gf_NavigateRecord(.mblnDirty) = DialogResult.Yes Then
                If .pclsMNTFSTemplatePlan.gf_ValidateUserSecurities(True) = False Then Exit Sub
                If .pclsMNTFSTemplatePlan.gf_Validate(.ErrorProvider, .txtTemplatePlanCode, .txtDescription, .dgvSelectTemplate, .sFinCode) = False Then Exit Sub
                If .pclsMNTFSTemplatePlan.gf_SaveRecord(.sFinCode, .txtTemplatePlanCode, .txtDescription, .dgvSelectTemplate, Me.Name) = False Then Exit Sub
                .ClearForm()
                .pclsMNTFSTemplatePlan.gf_IntializeForm(.dgvSummary)
                .NavigateDown()
                .txtTemplatePlanCode.Focus()

            Else
                .NavigateDown()
                .txtTemplatePlanCode.Focus()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With Me
            ' Same flow as the down button, stepping to the previous row.
            If gf_NavigateRecord(.mblnDirty) = DialogResult.Yes Then
                If .pclsMNTFSTemplatePlan.gf_ValidateUserSecurities(True) = False Then Exit Sub
                If .pclsMNTFSTemplatePlan.gf_Validate(.ErrorProvider, .txtTemplatePlanCode, .txtDescription, .dgvSelectTemplate, .sFinCode) = False Then Exit Sub
                If pclsMNTFSTemplatePlan.gf_SaveRecord(.sFinCode, .txtTemplatePlanCode, .txtDescription, .dgvSelectTemplate, Me.Name) = False Then Exit Sub
                .ClearForm()
                .pclsMNTFSTemplatePlan.gf_IntializeForm(.dgvSummary)
                .NavigateUp()
                .txtTemplatePlanCode.Focus()
            Else
                .NavigateUp()
                .txtTemplatePlanCode.Focus()
            End If
        End With
    End Sub


#Region "Navigation of Records"

    Private Sub NavigateUp()
        Try
            ' At row 0 nothing happens. For example, with iCurRow 3 the key is read from row 2,
            ' and iCurRow becomes 2 only after the retrieve succeeds.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Notes_TemplatePlan_Code").Value
                RetrieveFormData()
                ' Clear the dirty flag and move iCurRow only after the retrieve succeeds. An
                ' exception is reported, so the position stays on the old row.
                mblnDirty = Modified.clear
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' With 5 rows the last index is 4. From iCurRow 3 row 4 is loaded, and from iCurRow 4
            ' nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Notes_TemplatePlan_Code").Value
                RetrieveFormData()
                mblnDirty = Modified.clear
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Other Functions"

    Private Sub ClearForm()
        With pclsMNTFSTemplatePlan
            ' The helper clears the form's controls. sFinCode is emptied before the template grid
            ' is rebuilt, so the grid is initialized for a new record.
            .gf_ClearForm(Me)
            sFinCode = ""
            .gf_IntializeForm(dgvSelectTemplate, sFinCode, chkShowAll, "Initialize")
            ' ChkAll is shown only once a record is loaded, so it is hidden again here.
            ChkAll.Visible = False
        End With
        iDeleteDirty = 0
        ErrorProvider.Clear()
    End Sub

    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTemplatePlanCode.TextChanged, txtDescription.TextChanged
        ' Any typing marks the record dirty and removes earlier validation error icons.
        mblnDirty = Modified.intDirty
        ErrorProvider.Clear()
    End Sub

    Private Sub RetrieveFormData()
        With pclsMNTFSTemplatePlan
            .gf_RetrieveRecord(sFinCode, txtTemplatePlanCode, chkShowAll, txtDescription, dgvSelectTemplate)
            ChkAll.Visible = True
            ' Marks that a record is loaded. Callers clear the dirty flag afterwards, because this
            ' fill raises change events.
            iDeleteDirty = 1
        End With
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            With dgvSelectTemplate
                If .Rows.Count > 0 Then
                    For Howmanyrecords As Integer = 0 To (.Rows.Count - 1)
                        ' Sets every row's Select cell to the checkbox state. Each changed value
                        ' raises CellValueChanged and marks the form dirty.
                        .Rows(Howmanyrecords).Cells("Select").Value = chkShowAll.Checked
                    Next
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim bSelected As Boolean
        Try
            With dgvSelectTemplate
                ' Checked shows all rows. Unchecked hides the rows whose Select is False, but only
                ' when at least one row is selected, so the grid is never left with every row
                ' hidden.
                If ChkAll.Checked = True Then
                    For HowManyrecords As Integer = 0 To (.Rows.Count - 1)
                        .Rows(HowManyrecords).Visible = True
                    Next
                Else
                    ' A DataGridView cannot hide the row that holds the current cell, so the
                    ' current cell is cleared first.
                    .CurrentCell = Nothing

                    For Howmanyrecords As Integer = 0 To (.RowCount - 1)
                        If .Rows(Howmanyrecords).Cells("Select").Value = True Then
                            bSelected = True
                            Exit For
                        End If
                    Next

                    ' Example: with Select values True, False, False, the second and third rows
                    ' are hidden. If every value is False, no row is hidden.
                    If bSelected = True Then
                        For Howmanyrecords As Integer = 0 To (.RowCount - 1)
                            If .Rows(Howmanyrecords).Cells("Select").Value = False Then
                                .Rows(Howmanyrecords).Visible = False
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
