' Edits a grid of raw-data profile rows through the helper clsMTBRawDataProfile. On Load the
' helper prepares the grid, and on Shown it fills the grid and checks whether the user's group may
' view the form. Clicking column 9 of a row copies the five text boxes into that row. Edits to the
' named columns set the shared flag mblnDirty, which decides whether closing offers the
' save-and-close path. Text is upper-cased as it leaves each box or grid cell.
Imports FMergeBusiness
Imports DrateTix

Public Class M_TBRawData_Profile

    Private pclsMTBRawDataProfile As New clsMTBRawDataProfile
    ''' <summary>
    ''' Holds a clsData.Modified value and is typed Object. It is read by clsData.gf_CloseForm to
    ''' decide whether to prompt before closing.
    ''' </summary>
    Public mblnDirty As Object = clsData.Modified.No
    Private blnDirty As Boolean
    Private ErrorProvider As New ErrorProvider

    Private Sub M_TBRawData_Profile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        blnDirty = False
        ' Runs before Shown, so the grid is set up before any records are loaded into it.
        pclsMTBRawDataProfile.gf_IntializeForm(dgvDetails)
        dgvDetails.Enabled = True
    End Sub

    Private Sub M_TBRawData_Profile_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The flag is reset after retrieval so that values loaded into the grid do not count as
        ' unsaved user edits.
        pclsMTBRawDataProfile.gf_RetrieveRecord(dgvDetails)
        blnDirty = True
        mblnDirty = clsData.Modified.No
        ' The check runs after the grid is filled, and the form closes at once if the user's group
        ' may not view it.
        If clsData.gf_ValidateAllowViewForm("TBRawData", clsData.UserGroupId) = False Then Me.Close()
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            ' If no cell is selected the edit is cancelled; otherwise the helper prepares the
            ' lookup for the column being edited.
            If dgvDetails.SelectedCells.Count > 0 Then

                pclsMTBRawDataProfile.gf_DatagridLookupColumn(dgvDetails, e.ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If dgvDetails.SelectedCells.Count > 0 Then

            ' Only the first selected cell's error text is cleared, not necessarily the edited
            ' cell's.
            dgvDetails.SelectedCells(0).ErrorText = ""

            ' Columns 5 to 8 are upper-cased in place, so typing "cash" becomes "CASH".
            If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Then
                dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtended.IsDBStrNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToUpper
            End If
        End If
    End Sub

    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Reuses the end-edit logic so a cell is also cleared and upper-cased when focus leaves it
        ' without an edit.
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged

        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    ' Only changes to these six named columns mark the form as modified.
                    If e.ColumnIndex = .Columns("SheetName").Index Or e.ColumnIndex = .Columns("StartRow").Index Or e.ColumnIndex = .Columns("AccCode").Index Or e.ColumnIndex = .Columns("AccDesc").Index Or e.ColumnIndex = .Columns("Debit").Index Or e.ColumnIndex = .Columns("Credit").Index Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub

    Private Sub dgvDetails_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                ' Column 9 acts as an apply button for its row. RowIndex -1 is the header row and
                ' is ignored.
                If e.ColumnIndex = 9 Then
                    If e.RowIndex <> -1 Then
                        ' All five text boxes must pass validation before anything is written to
                        ' the row.
                        If pclsMTBRawDataProfile.gf_Validate(ErrorProvider, txtStartRow, txtAccountCode, txtDescription, txtDebit, txtCredit) Then
                            ' An empty sheet name defaults to "TB", but an existing one is kept.
                            If clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("SheetName").Value) = "" Then
                                .Rows(e.RowIndex).Cells("SheetName").Value = "TB"
                            End If
                            .Rows(e.RowIndex).Cells("StartRow").Value = txtStartRow.Text
                            .Rows(e.RowIndex).Cells("AccCode").Value = txtAccountCode.Text
                            .Rows(e.RowIndex).Cells("AccDesc").Value = txtDescription.Text
                            .Rows(e.RowIndex).Cells("Debit").Value = txtDebit.Text
                            .Rows(e.RowIndex).Cells("Credit").Value = txtCredit.Text
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer routes through the full save path, so security and validation still apply
        ' before the form closes.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            ' The steps run in order: permission, grid validation, then save. If any step fails,
            ' the form stays open.
            If pclsMTBRawDataProfile.gf_ValidateUserSecurities(True, "TBRawData") Then
                If pclsMTBRawDataProfile.gf_Validate(ErrorProvider, dgvDetails) Then
                    If pclsMTBRawDataProfile.gf_SaveRecord(dgvDetails, Me.Name) Then
                        Me.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally

        End Try
    End Sub

    Private Sub ColumnKey_KeyPress(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDebit.KeyPress, _
                txtCredit.KeyPress, txtAccountCode.KeyPress, txtDescription.KeyPress


        ErrorProvider.Clear()

        ' Only letters, space and backspace get through. For example, '5' (53) is outside both
        ' letter ranges and is not a space, so Handled becomes True and the key is dropped.
        If (Asc(e.KeyChar) < Asc("A") Or Asc(e.KeyChar) > Asc("Z")) And _
                (Asc(e.KeyChar) < Asc("a") Or Asc(e.KeyChar) > Asc("z")) Then

            If Asc(e.KeyChar) <> Asc(" ") Then
                e.Handled = True
            End If
            ' Backspace is re-allowed after the space test, because it also falls outside the
            ' letter ranges.
            If Asc(e.KeyChar) = Asc(vbBack) Then
                e.Handled = False
            End If
        End If


    End Sub

    Private Sub txtAccountCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountCode.Leave
        ' Matches the upper-casing applied to grid columns 5 to 8, so values copied into a row by
        ' the column 9 click are already upper case.
        txtAccountCode.Text = clsExtended.IsDBStrNull(txtAccountCode.Text).ToUpper
    End Sub

    Private Sub txtDescription_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.Leave
        txtDescription.Text = clsExtended.IsDBStrNull(txtDescription.Text).ToUpper
    End Sub

    Private Sub txtDebit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDebit.Leave
        txtDebit.Text = clsExtended.IsDBStrNull(txtDebit.Text).ToUpper
    End Sub

    Private Sub txtCredit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCredit.Leave
        txtCredit.Text = clsExtended.IsDBStrNull(txtCredit.Text).ToUpper
    End Sub
End Class
