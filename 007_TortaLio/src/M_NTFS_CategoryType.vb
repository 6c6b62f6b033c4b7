''' <summary>
''' Maintains category type records through a form with a summary grid tab and a details tab holding
''' a code box and a description box. Double-clicking a grid row stores its code in
''' sFinCategoryTypeCode and loads that record into the boxes, and the toolbar buttons then
''' validate, save or delete through pclsMNotesCategoryType before resetting the form. The stored
''' code is shared by every path: Add, delete and Save and New empty it, and validation, saving and
''' deletion all receive it. Any text edit sets mblnDirty, and the close, navigate and tab-leave
''' paths pass it on so the user can be asked whether to save first. iCurRow records which grid row
''' is shown, so Up and Down can step to its neighbours.
''' </summary>
Public Class M_NTFS_CategoryType
    Inherits DrateTix.bsForm
    ''' <summary>
    ''' Every load, validation, save, delete, clear and grid refresh on this form goes through this
    ''' one helper instance.
    ''' </summary>
    Private pclsMNotesCategoryType As New clsMNotesCategoryType
    ''' <summary>
    ''' Code of the record shown on the details tab, read from the grid's
    ''' Fin_Notes_CategoryType_Code cell; it is set to an empty string after Add, delete, Save and
    ''' New, and a navigate-save.
    ''' </summary>
    Dim sFinCategoryTypeCode As String
    ''' <summary>
    ''' Set to Yes by any text edit and back to No after each load, save or clear; it is passed to
    ''' gf_CloseForm and gf_NavigateRecord.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set to 1 once a row is opened by double-click, and to 0 after Add, delete, Save and New, or
    ''' a return to the summary tab; it is passed to gf_DeleteInfo.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Index of the grid row currently shown; it is set on double-click and moved by NavigateUp and
    ''' NavigateDown.
    ''' </summary>
    Dim iCurRow As Integer
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Holds 1 only while the Close handler runs, so tabpDetails_Leave skips its own save prompt
    ''' during a close.
    ''' </summary>
    Dim iClickTime As Integer
    Dim dsData As New DataGridView
    ''' <summary>
    ''' Grid filter text captured when the details tab is opened, then applied again on return to
    ''' the summary tab.
    ''' </summary>
    Dim lFilter As String
    Dim dtTable As DataTable

    Private Sub M_NTFS_CategoryType_Load(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMNotesCategoryType
            Call .gf_SetMaxlength(Me, "M_Notes_CategoryType", Nothing)
            Call .gf_IntializeForm(Me.dgvSummary)
        End With
        ' Cleared after set-up so the form opens unmodified.
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub

    Private Sub M_NTFS_CategoryType_Shown(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim booReturn As Boolean

        ' The form closes itself right after it appears when the user's group fails the view check
        ' for "NTFSSetup".
        booReturn = FMergeBusiness.clsData.gf_ValidateAllowViewForm("NTFSSetup", _
                                               FMergeBusiness.clsData.UserGroupId, False)
        If Not booReturn Then
            Me.Close()
        End If

    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCategoryTypeCode = ""
        iDeleteDirty = 0

        'clear data on form
        pclsMNotesCategoryType.gf_ClearForm(Me)

        'set focus on first box
        tabInfomation.SelectTab("tabpDetails")
        txtMainCategoryCode.Focus()
        ' Reset after the clear, since any text the clear changes fires DataTextChanged and would
        ' mark the empty form as modified.
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMNotesCategoryType
            ' Deletion passes False to the security check, whereas every save path passes True.
            If Not .gf_ValidateUserSecurities(False) Then
                Return
            ElseIf Not .gf_Validate(sFinCategoryTypeCode) Then
                Return
            End If

            'delete data
            If FMergeBusiness.clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                .gf_DeleteRecord(sFinCategoryTypeCode, Me.Name)
                .gf_IntializeForm(Me.dgvSummary)
                .gf_ClearForm(Me)

                sFinCategoryTypeCode = ""
                iDeleteDirty = 0
                mblnDirty = FMergeBusiness.clsData.Modified.No
                tabInfomation.SelectTab("tabpSummary")
            End If

        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMNotesCategoryType
            If Not .gf_ValidateUserSecurities(True) Then
                Exit Sub
            End If

            'validate data        
            If Not .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, sFinCategoryTypeCode) Then
                Exit Sub
            End If

            'save data
            .gf_SaveRecord(sFinCategoryTypeCode, txtMainCategoryCode, txtDescription, Me.Name)
            ' Cleared before Close so the form is left marked unmodified.
            mblnDirty = FMergeBusiness.clsData.Modified.No
            Me.Close()
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMNotesCategoryType
            If Not .gf_ValidateUserSecurities(True) Then
                Exit Sub
            End If
            'validate data
            If Not .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, sFinCategoryTypeCode) Then
                Exit Sub
            End If

            'save data
            .gf_SaveRecord(sFinCategoryTypeCode, txtMainCategoryCode, txtDescription, Me.Name)
            ' Unlike Save and Close, the form stays on the details tab with empty boxes, ready for
            ' the next entry.
            .gf_ClearForm(Me)
            .gf_IntializeForm(Me.dgvSummary)
            sFinCategoryTypeCode = ""
            iDeleteDirty = 0
            txtMainCategoryCode.Focus()
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' Yes saves through the Save and Close path, and No discards edits by clearing the flag;
        ' any other result changes nothing.
        Dim dlgClose As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMNotesCategoryType
            ' On Yes, pending edits are saved first with the same steps as Save and New, and a
            ' failed security or validation check stops before moving; otherwise the move goes
            ' ahead and the edits are dropped.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If Not .gf_ValidateUserSecurities(True) Then
                    Exit Sub
                End If
                'validate data
                If Not .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, sFinCategoryTypeCode) Then
                    Exit Sub
                End If

                'save data
                .gf_SaveRecord(sFinCategoryTypeCode, txtMainCategoryCode, txtDescription, Me.Name)
                .gf_IntializeForm(Me.dgvSummary)

                .gf_ClearForm(Me)
                sFinCategoryTypeCode = ""

                ' Navigation then uses the iCurRow held from before the grid was reloaded.
                Call NavigateDown()
            Else
                Call NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMNotesCategoryType
            ' Mirrors the Down handler but steps to the previous row.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If Not .gf_ValidateUserSecurities(True) Then
                    Exit Sub
                End If
                'validate data
                If Not .gf_Validate(ErrorProvider, txtMainCategoryCode, txtDescription, sFinCategoryTypeCode) Then
                    Exit Sub
                End If

                'save data
                .gf_SaveRecord(sFinCategoryTypeCode, txtMainCategoryCode, txtDescription, Me.Name)
                .gf_IntializeForm(Me.dgvSummary)

                .gf_ClearForm(Me)
                sFinCategoryTypeCode = ""

                Call NavigateUp()
            Else
                Call NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Dim iPreRow As Integer
        Try
            ' At row 0 there is no previous row, so nothing happens.
            If iCurRow > 0 Then
                iPreRow = iCurRow - 1
                ' Kept so the code can be put back if the load fails.
                Dim sPrevCode As String = sFinCategoryTypeCode
                sFinCategoryTypeCode = dgvSummary.dgvData.Rows(iPreRow).Cells("Fin_Notes_CategoryType_Code").Value

                'retrieve data on form
                If RetrieveFormData() = False Then
                    sFinCategoryTypeCode = sPrevCode
                    Exit Sub
                End If

                mblnDirty = FMergeBusiness.clsData.Modified.No
                ' The row index moves only after a successful load; a failed load is reported by
                ' gf_RetrieveRecord and leaves the code and position unchanged.
                iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim iNextRow As Integer
        Try

            ' With 5 rows (indices 0 to 4), iCurRow 3 loads row 4, while iCurRow 4 fails 4 < 4 and
            ' stays put.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                iNextRow = iCurRow + 1
                Dim sPrevCode As String = sFinCategoryTypeCode
                sFinCategoryTypeCode = dgvSummary.dgvData.Rows(iNextRow).Cells("Fin_Notes_CategoryType_Code").Value

                'retrieve data on form
                If RetrieveFormData() = False Then
                    sFinCategoryTypeCode = sPrevCode
                    Exit Sub
                End If

                mblnDirty = FMergeBusiness.clsData.Modified.No
                iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles txtMainCategoryCode.TextChanged, _
                                                  txtDescription.TextChanged
        ' Any edit marks the form modified and removes the error marks left by the last failed
        ' validation.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' A double-click on an empty grid does nothing.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        ' Saved so TabInfomation_Click can filter the grid again on return.
        lFilter = dgvSummary.lblFilter.Text
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCategoryTypeCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_CategoryType_Code").Value

        ' Unlike NavigateUp and NavigateDown, the result is not checked here; the tab switch and
        ' flag resets run either way.
        Call RetrieveFormData()

        tabInfomation.SelectTab("tabpDetails")
        txtMainCategoryCode.Focus()
        iDeleteDirty = 1
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub

    Private Function RetrieveFormData() As Boolean
        ' Returns the gf_RetrieveRecord result for the stored code; the navigation methods treat
        ' False as a failed load.
        RetrieveFormData = pclsMNotesCategoryType.gf_RetrieveRecord(sFinCategoryTypeCode, txtMainCategoryCode, txtDescription)
    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: the details are cleared, the grid is reloaded and the saved
        ' filter is applied again.
        If tabInfomation.SelectedIndex = 0 Then
            pclsMNotesCategoryType.gf_ClearForm(Me)
            pclsMNotesCategoryType.gf_IntializeForm(Me.dgvSummary)
            ErrorProvider.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.No
            iDeleteDirty = 0

            ' An empty filter or this exact dotted text skips the filtering below.
            If (lFilter = "") Or (lFilter = "..........") Then
                Exit Sub
            End If
            dtTable = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' Columns 1 to Count-2 are tried in turn, skipping the first and last; with 5 columns
            ' that means 1, 2 and 3, and the loop stops at the first column with MaxLength above 0
            ' whose filter leaves rows visible.
            For i As Integer = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(i).DataType.Equals(GetType(String)) Then
                    ' Quotes are doubled and [, * and % are wrapped in brackets so they match
                    ' literally in a DataView LIKE; a filter of a'b becomes Like '%a''b%'.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                If dtTable.Columns(i).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
                ' If the last column tried still does not stop the loop, the filter is removed and
                ' every row shows.
                If i = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
            Next
        Else
            txtMainCategoryCode.Focus()
            mblnDirty = FMergeBusiness.clsData.Modified.No
            ' Opening the details tab records the grid's current filter text.
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close handler runs, since it already asked about saving.
        If iClickTime = 1 Then
            Exit Sub
        End If
        ' Yes saves through the Save and New path; any other answer drops the edits, reloads the
        ' grid and clears the flag.
        If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            pclsMNotesCategoryType.gf_ClearForm(Me)
            pclsMNotesCategoryType.gf_IntializeForm(Me.dgvSummary)
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
    End Sub
End Class
