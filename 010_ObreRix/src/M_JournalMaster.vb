' Maintains journal records, each a journal type with a prefix and a running number, through a
' summary grid and a details tab, with all loading, validating, saving and deleting delegated to
' clsJournalMaster. Opening a grid row, or stepping Up or Down through the grid, loads one record
' by its key into the details controls. The toolbar then saves it, deletes it or clears the form
' for a new one. The fields sFinCode, DeleteDirty, mblnDirty and iCurRow together describe which
' record is shown and whether it has unsaved edits. Each path that loads, saves or clears the form
' resets them together, and any edit to the three inputs marks the form modified.
Imports FMergeBusiness

Public Class M_JournalMaster
    Inherits bsForm

#Region "Private Variable"
    Private pclsJournalMaster As clsJournalMaster = New clsJournalMaster
    ''' <summary>
    ''' Key of the record in the details tab, read from the grid's first cell. It is empty after
    ''' Add, delete, Save &amp; New, a tab clear or a failed load, and is passed to gf_Validate and
    ''' gf_SaveRecord.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to Yes by DataTextChanged and back to No after every load, save or clear. The close,
    ''' navigate and tab-leave prompts receive it to decide whether to ask about unsaved edits.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' 1 while a stored record is loaded (double click or navigation) and 0 otherwise; its value is
    ''' handed to gf_DeleteInfo before any delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Grid row index of the loaded record, from which NavigateUp and NavigateDown step one row.
    ''' </summary>
    Private iCurRow As Integer

    ''' <summary>
    ''' Used here only for its ErrorProvider, which shows validation errors and is cleared on each
    ''' edit; it is disposed with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Held at 1 while the Close handler runs, so tabpDetails_Leave does not raise a second save
    ''' prompt meanwhile.
    ''' </summary>
    Private ClickTime As Integer
#End Region

#Region "Form Events"

    Private Sub M_JournalMaster_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_JournalMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsJournalMaster.gf_SetMaxlength(Me, "M_JournalMaster", Nothing)
        pclsJournalMaster.gf_IntializeForm(Me.dgvSummary, Me.cboJournalType, Me.txtPrefix, Me.txtRunningNo)

        ' Reset after initialization so that any TextChanged raised while the controls are filled
        ' does not leave the form marked modified.
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub M_JournalMaster_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The form closes as soon as it is shown if the user's group may not view it.
        If Not clsData.gf_ValidateAllowViewForm("JournalMaster", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "cboJournalType Events"

    Private Sub cboJournalType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboJournalType.DataCompleteBinding
        With cboJournalType.frmLookUpDGV.dgvLookUp
            .Columns.Item("ParameterID").Visible = False 'Code        
            .Columns.Item("RowNo").Visible = False 'RowNo
            .Columns.Item("Description").HeaderText = "Journal Type"
            .Columns.Item("Description").Width = 105
        End With
    End Sub

#End Region

#Region "dgvSummary Events"

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        DeleteDirty = 0
        pclsJournalMaster.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        cboJournalType.Focus()
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With no rows CurrentRow has nothing to read, so the double click is ignored.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        RetrieveFormData(sFinCode)
        tabInfomation.SelectTab("tabpDetails")
        cboJournalType.Focus()
        ' These flags are set after RetrieveFormData because filling the controls fires
        ' DataTextChanged, which would otherwise leave the freshly loaded record marked modified.
        DeleteDirty = 1
        mblnDirty = clsData.Modified.No
    End Sub

#End Region

#Region "Toolbar Events"

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsJournalMaster
            If .gf_ValidateUserSecurities(False) Then
                ' The record is deleted only on a Yes answer; the grid is then reinitialized so
                ' the deleted row disappears.
                If clsData.gf_DeleteInfo(DeleteDirty, False) = DialogResult.Yes Then
                    .gf_DeleteRecord(sFinCode, Me.Name)
                    .gf_IntializeForm(Me.dgvSummary, Me.cboJournalType, Me.txtPrefix, Me.txtRunningNo)
                    .gf_ClearForm(Me)
                    DeleteDirty = 0
                    sFinCode = ""
                    mblnDirty = clsData.Modified.No
                    tabInfomation.SelectTab("tabpSummary")
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsJournalMaster
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, sFinCode, txtPrefix, txtRunningNo, cboJournalType) Then
                    ' The journal type is saved as the selected item's ParameterID rather than its
                    ' displayed description.
                    .gf_SaveRecord(sFinCode, txtPrefix.Text, txtRunningNo.Text, cboJournalType.Text("ParameterID"), Me.Name)
                    mblnDirty = clsData.Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsJournalMaster
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, sFinCode, txtPrefix, txtRunningNo, cboJournalType) Then
                    .gf_SaveRecord(sFinCode, txtPrefix.Text, txtRunningNo.Text, cboJournalType.Text("ParameterID"), Me.Name)
                    ' The grid is reinitialized so the saved record appears in it before the form
                    ' is cleared for the next entry.
                    .gf_IntializeForm(Me.dgvSummary, Me.cboJournalType, Me.txtPrefix, Me.txtRunningNo)
                    .gf_ClearForm(Me)
                    sFinCode = ""
                    DeleteDirty = 0
                    cboJournalType.Focus()
                    mblnDirty = clsData.Modified.No
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        Dim iResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes runs Save & Close, which closes only if validation passes; a failed save leaves the
        ' form open and still modified.
        If iResult = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf iResult = DialogResult.No Then
            ' Cleared only when the changes are discarded; Cancel or a failed save keeps them.
            mblnDirty = clsData.Modified.No
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsJournalMaster

            ' A Yes answer saves the current record before moving, and the move happens only if
            ' validation passes. Because the grid is refreshed while iCurRow is kept, the move
            ' counts from the old index in the refreshed grid.
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, sFinCode, txtPrefix, txtRunningNo, cboJournalType) Then
                        .gf_SaveRecord(sFinCode, txtPrefix.Text, txtRunningNo.Text, cboJournalType.Text("ParameterID"), Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboJournalType, Me.txtPrefix, Me.txtRunningNo)
                        .gf_ClearForm(Me)

                        sFinCode = ""
                        NavigateDown()
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsJournalMaster

            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, sFinCode, txtPrefix, txtRunningNo, cboJournalType) Then
                        .gf_SaveRecord(sFinCode, txtPrefix.Text, txtRunningNo.Text, cboJournalType.Text("ParameterID"), Me.Name)
                        .gf_IntializeForm(Me.dgvSummary, Me.cboJournalType, Me.txtPrefix, Me.txtRunningNo)
                        .gf_ClearForm(Me)

                        sFinCode = ""
                        NavigateUp()
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

#End Region

    '------------------------------------------------------------------------------
    'To track user changes
    '------------------------------------------------------------------------------
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged, cboJournalType.TextChanged, txtRunningNo.TextChanged
        mblnDirty = clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

#Region "Private Procedures"

    ''' <summary>
    ''' Only the first row of the first table is used; when it is empty, the controls keep whatever
    ''' they showed before.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Dim dst As DataSet
        dst = pclsJournalMaster.gf_RetrieveRecord(sFinCode)

        If dst.Tables(0).Rows.Count > 0 Then
            With dst.Tables(0).Rows(0)
                txtPrefix.Text = .Item("Prefix")
                txtRunningNo.Text = .Item("RunningNo")
                ' The stored journal type is passed through IsDBStrNull and then resolved by
                ' ReturnID against the ParameterID column to give the combo its text.
                cboJournalType.Text = cboJournalType.ReturnID(clsExtended.IsDBStrNull(.Item("TypeJournal")), "ParameterID")
            End With
        End If
    End Sub

    Private Sub NavigateUp()
        Try
            ' At row 0 nothing happens, so Up on the first record is a no-op.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sFinCode)
                DeleteDirty = 1
                mblnDirty = clsData.Modified.No
                iCurRow -= 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' Example: with 5 rows and iCurRow 2, row 3 is loaded and iCurRow becomes 3; at
            ' iCurRow 4, the last row, nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sFinCode)
                DeleteDirty = 1
                mblnDirty = clsData.Modified.No
                ' Moved only after the row loaded; an exception clears the form and leaves the
                ' position unchanged.
                iCurRow += 1
            End If

        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A record that failed to load is not kept half filled under its key: the form is cleared
    ''' and the error is shown.
    ''' </summary>
    Private Sub ClearFailedRecord(ByVal ex As Exception)
        pclsJournalMaster.gf_ClearForm(Me)
        sFinCode = ""
        DeleteDirty = 0
        mblnDirty = clsData.Modified.No
        ' The error is reported only after the form state has been reset, so the user never sees
        ' it beside a half-loaded record.
        gclsError.gf_ErrorHandler(ex)
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab; returning to it discards the details and any error marks.
        ' Any other tab focuses the journal type and starts unmodified.
        If tabInfomation.SelectedIndex = 0 Then
            pclsJournalMaster.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            sFinCode = ""
            DeleteDirty = 0
        Else
            cboJournalType.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' While the Close handler runs, its own prompt already covers unsaved edits.
        If ClickTime = 1 Then
            Exit Sub
        End If

        ' The prompt runs only when focus has gone to the tab strip itself. Yes saves through Save
        ' & New, and any other answer clears the form and discards the edits.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsJournalMaster.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub

#End Region

End Class
