' Screen for maintaining note template plans. A summary grid lists the records, and a details tab
' edits one record's code, description and template selections in a second grid. Loading,
' validating, saving and deleting are handed to one clsMNotesTemplatePlan instance. The form
' tracks the current key in sFinCode, the summary row position in iCurRow and unsaved edits in
' mblnDirty. Save, navigate, tab and close actions run validate, then save, then clear and reload
' the summary grid, and reset the dirty flag only after that succeeds.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports MelbeTor
Public Class M_Notes_TemplatePlan
    Inherits bsForm

    ''' <summary>
    ''' Shared by every handler for all grid setup and record operations.
    ''' </summary>
    Private pclsMNotesTemplatePlan As New clsMNotesTemplatePlan
    ''' <summary>
    ''' Set by text and grid edits and read by the close, navigate and leave prompts. It is reset
    ''' after loads, saves and discards.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Key of the record on the details tab. It is taken from the first cell of a summary row, and
    ''' ClearForm sets it to an empty string.
    ''' </summary>
    Private sFinCode As String = ""
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Summary row index of the loaded record, set on double-click and moved by one in NavigateUp
    ''' and NavigateDown. ClearForm leaves it unchanged, so navigation after a save continues from
    ''' the old position.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Set to 1 only for the length of the Close handler, so tabpDetails_Leave does not raise its
    ''' own save prompt while closing.
    ''' </summary>
    Private iClickTime As Integer

    'For Delete
    Private DeleteDirty As Integer

    Private Sub M_Notes_TemplatePlan_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try

            With pclsMNotesTemplatePlan
                .gf_IntializeForm(dgvSummary)
                ' The template grid is initialised with the empty key, giving the state for a new
                ' entry.
                .gf_IntializeForm(dgvSelectTemplate, sFinCode, chkShowAll, "Initialize")
            End With

            ' Setting up the grids may fire CellValueChanged, so the flag is reset after both
            ' calls.
            mblnDirty = clsData.Modified.blnFalse

            ' Shown only once a record is retrieved.
            ChkAll.Visible = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvSelectTemplate_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectTemplate.CellValueChanged
        mblnDirty = clsData.Modified.blnTrue
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        ' Clearing the text boxes fires DataTextChanged and sets the flag, so the reset must come
        ' after ClearForm.
        mblnDirty = clsData.Modified.blnFalse

        txtTemplatePlanCode.Focus()

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        tabInfomation.SelectTab("tabpDetails")

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The first cell holds the key that RetrieveFormData loads.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

        RetrieveFormData()

        txtTemplatePlanCode.Focus()

        ' Filling the controls marks the form dirty through the change handlers, so this reset
        ' comes last.
        mblnDirty = clsData.Modified.blnFalse

    End Sub


    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        Select Case iClickTime
            Case 1
                ' do nothing
            Case Else

                ' The prompt appears only when focus has moved onto the tab control itself.
                If tabInfomation.Focused Then
                    If clsData.gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                        tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Else
                        ClearForm()
                        mblnDirty = clsData.Modified.blnFalse
                    End If
                    ' The dirty flag is cleared by a successful save or when the edits are
                    ' dropped; a save that fails validation keeps it set.
                End If

        End Select

    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary page, which is rebuilt from a cleared form.
        If tabInfomation.SelectedIndex = 0 Then
            ' Edits that the leave prompt could not save keep the details tab.
            If mblnDirty = clsData.Modified.blnTrue Then
                tabInfomation.SelectTab("tabpDetails")
                txtTemplatePlanCode.Focus()
                Exit Sub
            End If
            ClearForm()

            pclsMNotesTemplatePlan.gf_IntializeForm(dgvSummary)
            mblnDirty = clsData.Modified.blnFalse

            DeleteDirty = 0

        Else
            txtTemplatePlanCode.Focus()
            mblnDirty = clsData.Modified.blnFalse

        End If
    End Sub

    ''' <summary>
    ''' The form closes only if both validation and save succeed. Otherwise it stays open and keeps
    ''' the dirty flag.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMNotesTemplatePlan
            If .gf_Validate(objError, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, sFinCode) Then
                If .gf_SaveRecord(sFinCode, txtTemplatePlanCode, txtDescription, dgvSelectTemplate) = True Then
                    mblnDirty = clsData.Modified.blnFalse
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMNotesTemplatePlan
            If .gf_Validate(objError, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, sFinCode) Then
                If .gf_SaveRecord(sFinCode, txtTemplatePlanCode, txtDescription, dgvSelectTemplate) = True Then
                    ClearForm()
                    ' The summary grid is reloaded so that the saved record appears in it.
                    .gf_IntializeForm(dgvSummary)
                    mblnDirty = clsData.Modified.blnFalse
                    txtTemplatePlanCode.Focus()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        Select Case clsData.gf_DeleteInfo(DeleteDirty, False)

            Case Windows.Forms.DialogResult.Yes

                With pclsMNotesTemplatePlan
                    ' Nothing is deleted unless the user answers Yes and the record passes the
                    ' delete check.
                    If .gf_validateDeleteRecord(sFinCode) Then
                        If .gf_DeleteRecord(sFinCode, True, True, 0) Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            mblnDirty = clsData.Modified.blnFalse
                            tabInfomation.SelectTab("tabpSummary")
                            txtTemplatePlanCode.Focus()
                        End If
                    End If
                End With
        End Select
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' Yes saves and closes. No discards the edits. Any other answer leaves the form as it is.
        Select Case clsData.gf_CloseForm(Me, mblnDirty)
            Case Windows.Forms.DialogResult.Yes
                tlbBsForm_ToolBarbtnSaveNClose_Click()
            Case Windows.Forms.DialogResult.No
                ' Cleared when the edits are discarded, since the form is being closed.
                mblnDirty = clsData.Modified.blnFalse
        End Select
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMNotesTemplatePlan
            ' On Yes the record is saved first, and the summary grid is reloaded before moving, so
            ' the next row comes from the refreshed list. Any other answer moves without saving.
            Select Case clsData.gf_NavigateRecord(mblnDirty)
                Case Windows.Forms.DialogResult.Yes
                    If .gf_Validate(objError, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, txtTemplatePlanCode, txtDescription, dgvSelectTemplate) = True Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            NavigateDown()
                            txtTemplatePlanCode.Focus()
                        End If
                    End If
                Case Else
                    NavigateDown()
                    txtTemplatePlanCode.Focus()
            End Select
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMNotesTemplatePlan
            ' Mirrors the Down handler but steps to the previous row.
            Select Case clsData.gf_NavigateRecord(mblnDirty)
                Case Windows.Forms.DialogResult.Yes
                    If .gf_Validate(objError, txtTemplatePlanCode, txtDescription, dgvSelectTemplate, sFinCode) Then
                        If .gf_SaveRecord(sFinCode, txtTemplatePlanCode, txtDescription, dgvSelectTemplate) = True Then
                            ClearForm()
                            .gf_IntializeForm(dgvSummary)
                            NavigateUp()
                            txtTemplatePlanCode.Focus()
                        End If
                    End If
                Case Else
                    NavigateUp()
                    txtTemplatePlanCode.Focus()
            End Select
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' Nothing happens at the first row. For example, with iCurRow 3 it loads the key in
            ' row 2 and then sets iCurRow to 2. If retrieval throws, iCurRow is not changed.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows.Item(iCurRow - 1).Cells(0).Value

                RetrieveFormData()
                mblnDirty = clsData.Modified.blnFalse

                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub NavigateDown()
        Try
            ' The last row is at index Count - 1. With 5 rows and iCurRow 4, nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows.Item(iCurRow + 1).Cells(0).Value

                RetrieveFormData()
                mblnDirty = clsData.Modified.blnFalse

                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Controls are cleared before the key is emptied, and the template grid is then rebuilt for
    ''' that empty key. The dirty flag is left to the callers.
    ''' </summary>
    Private Sub ClearForm()

        With pclsMNotesTemplatePlan
            .gf_ClearForm(Me)
            sFinCode = ""
            .gf_IntializeForm(dgvSelectTemplate, sFinCode, chkShowAll, "Initialize")
        End With

        ChkAll.Visible = False

        DeleteDirty = 0

        objError.Clear()
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTemplatePlanCode.TextChanged, txtDescription.TextChanged
        mblnDirty = clsData.Modified.blnTrue
        ' Editing removes any validation markers left by a failed gf_Validate.
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Callers set sFinCode first, because the record is retrieved by that key.
    ''' </summary>
    Private Sub RetrieveFormData()

        With pclsMNotesTemplatePlan
            .gf_RetrieveRecord(sFinCode, txtTemplatePlanCode, chkShowAll, txtDescription, dgvSelectTemplate)
        End With

        ChkAll.Visible = True

        DeleteDirty = 1

    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            With dgvSelectTemplate
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' Every row's SelectTemplate cell follows the box. chkShowAll is also
                        ' passed to the retrieve and initialise calls.
                        .Rows(i).Cells("SelectTemplate").Value = chkShowAll.Checked
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            With dgvSelectTemplate
                If ChkAll.Checked Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Visible = True
                    Next
                Else
                    ' A DataGridView cannot hide the row holding the current cell, so the
                    ' selection is cleared before rows are hidden.
                    .CurrentCell = Nothing
                    Dim boolFound As Boolean
                    For i As Integer = 0 To .RowCount - 1
                        If .Rows(i).Cells("SelectTemplate").Value = True Then
                            boolFound = True
                            Exit For
                        End If
                    Next
                    ' Unselected rows are hidden only when at least one row is selected. If none
                    ' are selected, every row stays visible.
                    If boolFound = True Then
                        For i As Integer = 0 To .RowCount - 1
                            If .Rows(i).Cells("SelectTemplate").Value = False Then
                                .Rows(i).Visible = False
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
