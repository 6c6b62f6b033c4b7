' Edits notes section records: a summary grid lists them, a details tab shows a code and a
' description box, and toolbar buttons save, delete, close or step through the grid rows.
' Form-level fields hold the state these handlers share. sFinNotesSectionCode is the key of the
' loaded record, iCurRow is its grid row, and mblnDirty says whether the boxes were edited since
' the last load, save or clear. Loading, saving, validation, deletion and clearing all go through
' pclsMNotesSection. Up and Down reload through RetrieveFormData, and going back to the summary
' tab reapplies the filter text captured when the details were opened.
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsMNotesSection
Imports System.Math
Imports DrateTix

Public Class M_NTFS_Section
    Dim pclsMNotesSection As New clsMNotesSection
    Dim sFinNotesSectionCode As String
    ''' <summary>
    ''' Set to Yes by DataTextChanged and reset to No after each load, save or clear; gf_CloseForm
    ''' and gf_NavigateRecord receive it to decide whether to ask about saving.
    ''' </summary>
    Dim mblnDirty As Modified

    ''' <summary>
    ''' Becomes 1 when a record is opened from the grid and 0 whenever the form is cleared; it is
    ''' passed to gf_DeleteInfo.
    ''' </summary>
    Dim iDeleteDirty As Integer

    ''' <summary>
    ''' Index of the grid row the loaded record came from; set on double-click and moved by
    ''' NavigateUp and NavigateDown.
    ''' </summary>
    Dim iCurRow As Integer
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so tabpDetails_Leave skips its own save
    ''' prompt during that time.
    ''' </summary>
    Dim iClickTime As Integer

    Dim dsData As New DataGridView

    ''' <summary>
    ''' Filter label text captured when the details tab is entered; the summary tab uses it to
    ''' filter the grid again.
    ''' </summary>
    Dim lFilter As String
    Dim dtTable As DataTable

#Region " Event Procedures "

    Private Sub M_NTFS_Section_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMNotesSection
            .gf_SetMaxlength(Me, "M_Notes_Section", Nothing)
            .gf_IntializeForm(dgvSummary)

        End With

        ' Cleared after the setup calls so the form starts unmodified.
        mblnDirty = Modified.No
    End Sub
    Private Sub M_NTFS_Section_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim lbl As String = "NTFSSetup"
        ' If the user's group may not view this form, it closes right after it is shown.
        If Not gf_ValidateAllowViewForm(lbl, UserGroupId, False) Then Me.Close()
    End Sub
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinNotesSectionCode = ""
        iDeleteDirty = 0

        With pclsMNotesSection
            .gf_ClearForm(Me)
        End With

        tabInfomation.SelectTab("tabpDetails")

        txtMainCategoryCode.Focus()
        ' Reset after gf_ClearForm so that any TextChanged raised while clearing does not leave
        ' the form marked as edited.
        mblnDirty = Modified.No


    End Sub


#Region "FormToolbar Procedures"

    ''' <summary>
    ''' Deletes only after the security check, key validation and a Yes answer, then reloads the
    ''' grid, clears all state and returns to the summary tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMNotesSection
            If .gf_ValidateUserSecurities(False) Then
                If .gf_Validate(sFinNotesSectionCode) Then
                    If gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

                        .gf_DeleteRecord(sFinNotesSectionCode, Me.Name)
                        .gf_IntializeForm(dgvSummary)
                        .gf_ClearForm(Me)
                        sFinNotesSectionCode = ""
                        iDeleteDirty = 0
                        mblnDirty = Modified.No

                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMNotesSection
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, sFinNotesSectionCode) Then
                    ' The form closes only when gf_SaveRecord returns True; otherwise the edits
                    ' and the dirty flag stay.
                    If .gf_SaveRecord(sFinNotesSectionCode, Me.txtMainCategoryCode, Me.txtDescription, Me.Name) Then

                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMNotesSection
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, sFinNotesSectionCode) Then
                    .gf_SaveRecord(sFinNotesSectionCode, Me.txtMainCategoryCode, Me.txtDescription, Me.Name)

                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary)
                    sFinNotesSectionCode = ""
                    iDeleteDirty = 0
                    txtMainCategoryCode.Focus()
                    mblnDirty = Modified.No
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1

        ' A Yes answer saves and closes, No discards by marking the form clean, and any other
        ' answer leaves the state as it is.
        Dim lResult As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If lResult = Windows.Forms.DialogResult.Yes Then 'Then save
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf lResult = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMNotesSection
            ' On Yes, the current record is saved and the grid reloaded before moving; if security
            ' or validation fails, nothing moves. Any other answer moves without saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then 'Then save
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, sFinNotesSectionCode) Then
                        .gf_SaveRecord(sFinNotesSectionCode, Me.txtMainCategoryCode, Me.txtDescription, Me.Name)
                        .gf_IntializeForm(dgvSummary)
                        .gf_ClearForm(Me)
                        sFinNotesSectionCode = ""
                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With

    End Sub
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMNotesSection
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then 'Then save
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, sFinNotesSectionCode) Then
                        .gf_SaveRecord(sFinNotesSectionCode, Me.txtMainCategoryCode, Me.txtDescription, Me.Name)
                        .gf_IntializeForm(dgvSummary)
                        .gf_ClearForm(Me)
                        sFinNotesSectionCode = ""
                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If

        End With

    End Sub
#End Region


    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinNotesSectionCode
        Try
            ' At row 0 the call does nothing, so the first record stays loaded.
            If iCurRow > 0 Then
                sFinNotesSectionCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Notes_Section_Code").Value
                If RetrieveFormData() = False Then
                    sFinNotesSectionCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                ' The index changes only after the record loads. If loading fails, the error
                ' is shown, the previous code is kept and iCurRow stays put.
                iCurRow = (iCurRow - 1)
            End If
        Catch ex As Exception
            ' Restoring the key keeps it matching iCurRow, which has not moved yet.
            sFinNotesSectionCode = sPrevCode
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinNotesSectionCode

        Try
            ' With 5 rows (indexes 0 to 4), moving is allowed only while iCurRow is below 4, so
            ' from row 4 nothing happens.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                sFinNotesSectionCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Notes_Section_Code").Value
                If RetrieveFormData() = False Then
                    sFinNotesSectionCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow = (iCurRow + 1)
            End If
        Catch ex As Exception
            sFinNotesSectionCode = sPrevCode
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Any edit to either box marks the form dirty and removes the validation error marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMainCategoryCode.TextChanged, txtDescription.TextChanged

        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no current row to read.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        lFilter = dgvSummary.lblFilter.Text

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinNotesSectionCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_Section_Code").Value

        Call RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        txtMainCategoryCode.Focus()

        ' Marks the record as opened from the grid. mblnDirty is reset after the load so the
        ' loaded text does not count as an edit.
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub


#End Region

#Region "Subs and Functions"


    ''' <summary>
    ''' Returns the result of gf_RetrieveRecord; the navigation methods use it to decide whether to
    ''' keep the new key.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        With pclsMNotesSection
            RetrieveFormData = .gf_RetrieveRecord(sFinNotesSectionCode, Me.txtMainCategoryCode, Me.txtDescription)
        End With

    End Function

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: the details are cleared, the grid reloaded, the flags reset,
        ' and then the captured filter is applied again.
        If Me.tabInfomation.SelectedIndex = 0 Then 'Summary
            With pclsMNotesSection
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary)
            End With


            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0

            ' An empty label or the dotted placeholder means no filter was set.
            If lFilter = "" Or lFilter = ".........." Then Exit Sub

            dtTable = dgvSummary.dgvData.DataSource

            Dim i As Integer
            ' Skips the first and last columns; with 6 columns the loop tries columns 1 to 4.
            For i = 1 To dtTable.Columns.Count - 2

                If dtTable.Columns(i).DataType.Equals(GetType(System.String)) Then
                    ' Single quotes are doubled and the characters [, * and % are wrapped in
                    ' brackets, so the filter text matches literally inside the Like pattern.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like '%" & Replace(lFilter, "'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If


                ' The loop stops at the first column with a positive MaxLength whose filtered view
                ' still has rows, and keeps that filter.
                If dtTable.Columns(i).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If

            Next
            ' When no column matched, the For loop leaves i one past its end (5 with 6 columns),
            ' and the filter is cleared so all rows show.
            If i > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
        Else
            txtMainCategoryCode.Focus()
            mblnDirty = Modified.No

            ' Captures the grid filter on the way into the details tab.
            lFilter = dgvSummary.lblFilter.Text
        End If

    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Leaving the tab during the Close handler must not raise a second prompt.
        If iClickTime = 1 Then Exit Sub
        ' A Yes answer saves through Save and New; any other answer discards the edits by clearing
        ' the form and reloading the grid.
        If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then 'Then save
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else

            With pclsMNotesSection
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary)
            End With
            mblnDirty = Modified.No

        End If

    End Sub
#End Region


End Class
