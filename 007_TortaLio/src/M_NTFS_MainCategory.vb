' Maintains note main-category records through a form with a summary grid tab and a details tab,
' driven by the toolbar, the grid and the tab control. Validation, saving, retrieval and deletion
' are all delegated to pclsMNotesMainCategory, which receives the current record key plus the
' detail controls. The handlers share the key sFinMainCategoryCode, its grid index iCurRow, the
' dirty flag mblnDirty and the delete flag iDeleteDirty. Any handler that clears or reloads
' controls resets mblnDirty as its last step, because the change handlers re-mark the form dirty
' as the controls are filled.
Imports DralaNorBusiness
Imports DrateTix

Public Class M_NTFS_MainCategory
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Holds the key of the record shown in the details tab. It is empty for a new record, and
    ''' navigation and saves pass it to the helper.
    ''' </summary>
    Dim pclsMNotesMainCategory As New clsMNotesMainCategory
    Dim sFinMainCategoryCode As String
    ''' <summary>
    ''' Set to Modified.True by every change handler and reset after each clear, load or save, so
    ''' the close and navigate prompts only appear after real edits.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 when a record is loaded from the grid and to 0 for a new or deleted record, then
    ''' passed to gf_DeleteInfo during delete.
    ''' </summary>
    Dim iDeleteDirty As Integer
    Dim iCurRow As Integer
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the Close button runs, so that tabpDetails_Leave skips its own save
    ''' prompt during closing.
    ''' </summary>
    Dim iClickTime As Integer
    Dim dsData As New DataGridView
    ''' <summary>
    ''' Grid filter text captured when a record is opened, then re-applied to the summary grid when
    ''' the summary tab is clicked.
    ''' </summary>
    Dim lFilter As String
    Dim dtTable As DataTable

    Private Sub M_NTFS_MainCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMNotesMainCategory
            .gf_SetMaxlength(Me, "M_Notes_MainCategory", Nothing)

            .gf_IntializeForm(Me.dgvSummary, Me.cboType)
        End With
        pf_ClearForm()
        ' Resetting comes last because the clears above can fire the change handlers, which set
        ' the flag.
        mblnDirty = False
    End Sub

    Private Sub M_NTFS_MainCategory_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnRet As Boolean
        'check security
        Dim sFormName As String = "NTFSSetup"
        blnRet = clsData.gf_ValidateAllowViewForm(sFormName, clsData.UserGroupId, False)

        If Not blnRet Then
            ' If the view check fails, the form closes before any record can be used.
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            ' Hides the code column in the type lookup so only the description is shown.
            .Columns("Fin_Notes_CategoryType_Code").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 150
        End With
    End Sub

    ''' <summary>
    ''' Unchecking chkEdit here raises chkEdit_CheckedChanged when it was checked, which marks the
    ''' form dirty, so callers reset mblnDirty afterwards.
    ''' </summary>
    Private Sub pf_ClearForm()
        chkEdit.Checked = False
        txtAlternateText.Enabled = False
        txtAlternateText.ReadOnly = True
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinMainCategoryCode = ""
        iDeleteDirty = 0
        pclsMNotesMainCategory.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        Call pf_ClearForm()
        txtMainCategoryCode.Focus()
        mblnDirty = False
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMNotesMainCategory

            If .gf_ValidateUserSecurities(False) Then
                If .gf_Validate(sFinMainCategoryCode) Then
                    ' Deletion goes ahead only on a Yes answer, and iDeleteDirty (0 when no record
                    ' was loaded from the grid) is passed to that prompt.
                    If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                        .gf_DeleteRecord(sFinMainCategoryCode, Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                        .gf_ClearForm(Me)
                        pf_ClearForm()

                        sFinMainCategoryCode = ""
                        iDeleteDirty = 0
                        mblnDirty = False

                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMNotesMainCategory
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, _
                                Me.chkEdit, Me.txtAlternateText, Me.cboType, _
                                sFinMainCategoryCode) = True Then
                    ' The form closes only when the save reports success, so a failed save leaves
                    ' the user's edits on screen.
                    If .gf_SaveRecord(sFinMainCategoryCode, Me.txtMainCategoryCode, Me.txtDescription, _
                                   Me.chkEdit, Me.txtAlternateText, Me.cboType, Me.chkHideRptColumn, Me.Name) Then
                        mblnDirty = False
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMNotesMainCategory

            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, _
                                Me.chkEdit, Me.txtAlternateText, Me.cboType, _
                                sFinMainCategoryCode) = True Then
                    ' Unlike Save and Close, the clear and reset below run whatever gf_SaveRecord
                    ' returns.
                    .gf_SaveRecord(sFinMainCategoryCode, Me.txtMainCategoryCode, Me.txtDescription, _
                                   Me.chkEdit, Me.txtAlternateText, Me.cboType, Me.chkHideRptColumn, Me.Name)

                    .gf_ClearForm(Me)
                    pf_ClearForm()

                    .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                    sFinMainCategoryCode = ""
                    iDeleteDirty = 0
                    txtMainCategoryCode.Focus()
                    mblnDirty = False
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Raised before the prompt so that any tab Leave event fired while closing does not ask a
        ' second time.
        iClickTime = 1

        ' Answering Yes saves and closes. No clears the dirty flag; Cancel keeps it.
        Dim lResult As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If lResult = Windows.Forms.DialogResult.Yes Then
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf lResult = Windows.Forms.DialogResult.No Then
            mblnDirty = False
        End If

        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMNotesMainCategory

            ' A Yes answer means save first. Any other answer moves to the next row and drops the
            ' edits without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, _
                                    Me.chkEdit, Me.txtAlternateText, Me.cboType, _
                                    sFinMainCategoryCode) = True Then
                        ' A failed validation stops the move entirely, while a save that runs
                        ' leads to a reloaded grid and a blanked key before NavigateDown reads the
                        ' next row at iCurRow + 1.
                        .gf_SaveRecord(sFinMainCategoryCode, Me.txtMainCategoryCode, Me.txtDescription, _
                                      Me.chkEdit, Me.txtAlternateText, Me.cboType, Me.chkHideRptColumn, _
                                      Me.Name)

                        .gf_IntializeForm(Me.dgvSummary, Me.cboType)
                        .gf_ClearForm(Me)
                        sFinMainCategoryCode = ""

                        Me.NavigateDown()
                    End If
                End If
            Else
                Me.NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMNotesMainCategory

            ' Mirrors the Down handler but moves toward row 0.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.ErrorProvider, Me.txtMainCategoryCode, Me.txtDescription, _
                                    Me.chkEdit, Me.txtAlternateText, Me.cboType, _
                                    sFinMainCategoryCode) = True Then
                        .gf_SaveRecord(sFinMainCategoryCode, Me.txtMainCategoryCode, Me.txtDescription, _
                                       Me.chkEdit, Me.txtAlternateText, Me.cboType, Me.chkHideRptColumn, _
                                       Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboType)

                        .gf_ClearForm(Me)
                        sFinMainCategoryCode = ""

                        Me.NavigateUp()
                    End If
                End If
            Else
                Me.NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' iCurRow is updated only after the retrieval succeeds. A failed retrieval leaves it
            ' and the code pointing at the previous row.
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinMainCategoryCode
                sFinMainCategoryCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Notes_MainCategory_Code").Value

                If Me.RetrieveFormData() = False Then
                    sFinMainCategoryCode = sPrevCode
                    Exit Sub
                End If

                mblnDirty = False
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' The last valid index is Rows.Count - 1, so with 5 rows nothing happens once iCurRow
            ' is 4, and an empty grid never enters.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                Dim sPrevCode As String = sFinMainCategoryCode
                sFinMainCategoryCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Notes_MainCategory_Code").Value

                If Me.RetrieveFormData() = False Then
                    sFinMainCategoryCode = sPrevCode
                    Exit Sub
                End If

                mblnDirty = False
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtMainCategoryCode.TextChanged, cboType.TextChanged, _
                chkHideRptColumn.CheckedChanged, txtAlternateText.TextChanged
        ' Any edit marks the form dirty and removes validation markers from the previous save
        ' attempt.
        mblnDirty = clsData.Modified.True
        ErrorProvider.Clear()
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        mblnDirty = clsData.Modified.True
        ErrorProvider.Clear()
        ' While chkEdit is unchecked the alternate text mirrors the description, so typing "Cash"
        ' also sets the alternate text to "Cash".
        If chkEdit.Checked = False Then
            txtAlternateText.Text = txtDescription.Text
        End If
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        Else
            ' The filter is remembered here so that returning to the summary tab can restore the
            ' same filtered view.
            lFilter = dgvSummary.lblFilter.Text
            iCurRow = dgvSummary.dgvData.CurrentRow.Index
            sFinMainCategoryCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_MainCategory_Code").Value
            ' The retrieval result is not checked here, and the dirty reset below cancels the
            ' change events that filling the controls raises.
            Me.RetrieveFormData()
            tabInfomation.SelectTab("tabpDetails")
            txtMainCategoryCode.Focus()
            iDeleteDirty = 1
            mblnDirty = False
        End If
    End Sub

    Private Function RetrieveFormData() As Boolean
        RetrieveFormData = pclsMNotesMainCategory.gf_RetrieveRecord(sFinMainCategoryCode, Me.txtMainCategoryCode, Me.txtDescription, _
                                                 Me.chkEdit, Me.txtAlternateText, Me.cboType, Me.chkHideRptColumn)

        ' Makes the alternate text editable only when the loaded record has chkEdit set. Otherwise
        ' the field is disabled and read-only.
        If chkEdit.Checked = False Then
            pf_ClearForm()
        Else
            txtAlternateText.ReadOnly = False
            txtAlternateText.Enabled = True
        End If
    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' Index 0 is the summary tab, which is cleared and reloaded. Any other tab counts as
        ' entering details.
        If tabInfomation.SelectedIndex = 0 Then
            pclsMNotesMainCategory.gf_ClearForm(Me)
            pf_ClearForm()
            pclsMNotesMainCategory.gf_IntializeForm(Me.dgvSummary, Me.cboType)

            Me.ErrorProvider.Clear()
            mblnDirty = False
            iDeleteDirty = 0
            ' An empty filter and the dotted placeholder both mean no filter, so the reloaded grid
            ' is shown unfiltered.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            Else
                dtTable = dgvSummary.dgvData.DataSource
                ' Only columns 1 to Count - 2 are tried, skipping the first and last. With 5
                ' columns, i runs 1 to 3, and with fewer than 3 the loop does not run.
                For i As Integer = 1 To dtTable.Columns.Count - 2
                    If dtTable.Columns(i).DataType.Equals(GetType(String)) Then
                        ' The brackets are escaped before * and % because escaping them afterwards
                        ' would re-escape the brackets those replacements add. For example, 50%
                        ' becomes Like '%50[%]%' and O'Neil becomes Like '%O''Neil%'.
                        dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like '%" & Replace(lFilter, "'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                    End If
                    ' The first column whose filter leaves at least one row is bound and the
                    ' search stops.
                    If dtTable.Columns(i).MaxLength > 0 Then
                        If dtTable.DefaultView.Count > 0 Then
                            dgvSummary.dgvData.DataSource = dtTable
                            Exit For
                        End If
                    End If
                    ' When the final column is reached without a stop, the filter is removed and
                    ' all rows show.
                    If i = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
                Next
            End If
        Else
            txtMainCategoryCode.Focus()
            mblnDirty = False
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Set only by the Close button, so closing does not trigger a second save prompt.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' This overload takes only the dirty flag. Yes saves through Save and New, and any other
        ' answer discards the edits and reloads the grid.
        If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            pclsMNotesMainCategory.gf_ClearForm(Me)
            pf_ClearForm()

            pclsMNotesMainCategory.gf_IntializeForm(Me.dgvSummary, Me.cboType)
            mblnDirty = False
        End If
    End Sub
    Private Sub chkEdit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEdit.CheckedChanged
        mblnDirty = clsData.Modified.True
        Me.ErrorProvider.Clear()
        ' Unchecking restores the mirrored alternate text from the description. Checking makes the
        ' field editable without changing its text.
        If chkEdit.Checked = False Then
            pf_ClearForm()
            txtAlternateText.Text = txtDescription.Text
        Else
            txtAlternateText.ReadOnly = False
            txtAlternateText.Enabled = True
        End If
    End Sub
End Class
