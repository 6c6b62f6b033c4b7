' Windows Forms maintenance screen for industry groups: a summary tab lists the records, and a
' details tab edits a code, a description and a checkbox grid of industries. Opening a summary row
' loads the record through RetrieveFormData, which fills the text boxes and ticks each industry
' returned for that record. Toolbar handlers check security, then validate, then save or delete
' through pclsIndustryGroup, and afterwards reload the grids. The handlers share sFinCode (the key
' shown), iCurRow (its summary row), the dirty flag and ClickTime, which stops the tab-leave
' prompt while the Close button is being handled.
Option Strict Off
Option Explicit On

Imports FMergeBusiness

Public Class M_IndustryGroup
    Inherits bsForm
    ''' <summary>
    ''' All data access, validation and security checks on this form go through this one instance.
    ''' </summary>
    Dim pclsIndustryGroup As New clsIndustyGroup
    ''' <summary>
    ''' Key of the record on the details tab, read from the first cell of a summary row; it is empty
    ''' for a new record and is passed to validate, save and delete.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Edits to either text box or to the selection grid set this to Yes; loads, saves and tab
    ''' switches set it back to No. The close and navigate prompts receive it.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Only a record opened from the summary grid sets this to 1; returning to the first tab, Add,
    ''' a delete and Save and New reset it to 0. Its value is passed to the delete confirmation.
    ''' </summary>
    Dim DeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the shown record; a double-click sets it, and up/down move it
    ''' by one.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' Used only for its ErrorProvider, and disposed together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 1 only while the Close handler runs.
    ''' </summary>
    Dim ClickTime As Integer

    Private Sub M_IndustryGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_IndustryGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsIndustryGroup
            .gf_SetMaxlength(Me, "M_IndustryGroup_Main", Nothing)
            ' The same call is repeated after every save and delete so that both grids are
            ' reloaded.
            .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
        End With
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub M_IndustryGroup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim bIsValid As Boolean

        bIsValid = clsData.gf_ValidateAllowViewForm("SegmentSetup", clsData.UserGroupId, False)
        If bIsValid = False Then Me.Close()
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        DeleteDirty = 0
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        txtIndustryGroupCode.Focus()
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsIndustryGroup
            ' The steps run in order: security check, confirmation (given DeleteDirty), then the
            ' delete. A failed delete shows the in-use message and exits, leaving the form, the
            ' key and the dirty flag unchanged.
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteInfo(DeleteDirty, False) = vbYes Then
                    If .gf_DeleteRecord(sFinCode, Me.Name) Then
                        .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                        ClearForm()
                        sFinCode = ""
                        DeleteDirty = 0
                    Else
                        gclsError.gf_ErrorHandler("IndustrySubGroupInUsed", vbOKOnly, vbCritical, False)
                        Exit Sub
                    End If
                    mblnDirty = clsData.Modified.No
                    tabInfomation.SelectTab("tabpSummary")
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsIndustryGroup
            If .gf_ValidateUserSecurities(True) Then
                ' The form closes only when validation passes; otherwise it stays open with the
                ' entered data.
                If .gf_Validate(fMdiForm.ErrorProvider, txtIndustryGroupCode, txtDescription, dgvSelectIndustry, sFinCode) Then
                    .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Me.Name)
                    mblnDirty = clsData.Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsIndustryGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtIndustryGroupCode, txtDescription, dgvSelectIndustry, sFinCode) Then
                    .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Me.Name)
                    ' ClearForm runs after the grid reload so that the freshly loaded selection
                    ' grid starts with no rows ticked.
                    .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                    ClearForm()
                    sFinCode = ""
                    DeleteDirty = 0
                    txtIndustryGroupCode.Focus()
                    mblnDirty = clsData.Modified.No
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        ' Yes goes through Save and Close, which still closes only if validation passes. No
        ' discards the edits by clearing the flag. Any other answer leaves the state as it is.
        Dim iResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If iResult = vbYes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf iResult = vbNo Then
            mblnDirty = clsData.Modified.No
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsIndustryGroup
            ' On Yes the current record is saved before moving; on any other answer the move
            ' happens without saving. If validation fails, nothing moves. After a save, the next
            ' row is read from the reloaded summary grid.
            If (clsData.gf_NavigateRecord(mblnDirty) = MsgBoxResult.Yes) Then
                If (.gf_ValidateUserSecurities(True)) Then

                    If (.gf_Validate(fMdiForm.ErrorProvider, txtIndustryGroupCode, txtDescription, dgvSelectIndustry, sFinCode)) Then
                        .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Me.Name)
                        .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                        ClearForm()
                        Call NavigateDown()
                    End If
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsIndustryGroup
            If (clsData.gf_NavigateRecord(mblnDirty) = MsgBoxResult.Yes) Then
                If (.gf_ValidateUserSecurities(True)) Then
                    If (.gf_Validate(fMdiForm.ErrorProvider, txtIndustryGroupCode, txtDescription, dgvSelectIndustry, sFinCode)) Then
                        .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Me.Name)
                        .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                        ClearForm()
                        Call NavigateUp()
                    End If
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Dim sNewCode As String

        Try
            ' On the first row nothing happens. Any error during retrieval is reported, the
            ' current record is shown again, and iCurRow is left unchanged.
            If (iCurRow > 0) Then
                sNewCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sNewCode)
                ' The key and the row index change only after RetrieveFormData succeeds, so on
                ' failure ReloadCurrentRecord loads the old key again.
                sFinCode = sNewCode
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ReloadCurrentRecord(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sNewCode As String

        Try
            ' The last row is Count - 1. With 5 rows and iCurRow = 4, the test 4 < 4 fails and
            ' nothing happens.
            If (iCurRow < dgvSummary.dgvData.Rows.Count - 1) Then
                sNewCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sNewCode)
                sFinCode = sNewCode
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            ReloadCurrentRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the load error, then loads the record under sFinCode again so the form matches the
    ''' position; a second failure is ignored.
    ''' </summary>
    Private Sub ReloadCurrentRecord(ByVal ex As Exception)
        gclsError.gf_ErrorHandler(ex)
        Try
            RetrieveFormData(sFinCode)
            ' Filling the text boxes raises TextChanged, which sets the flag to Yes. Every caller
            ' of RetrieveFormData therefore resets it afterwards.
            mblnDirty = clsData.Modified.No
        Catch
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtIndustryGroupCode.TextChanged
        mblnDirty = clsData.Modified.Yes
        ' Any keystroke removes the error marks left by an earlier failed validation.
        fMdiForm.ErrorProvider.Clear()
    End Sub


    Private Sub dgvSelectIndustry_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectIndustry.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid is ignored, because CurrentRow would have no row to read.
        If Not dgvSummary.dgvData.RowCount > 0 Then Exit Sub
        tabInfomation.SelectTab("tabpDetails")
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        RetrieveFormData(sFinCode)
        txtIndustryGroupCode.Focus()
        ' This is the only place that sets the value to 1, marking a record opened from the
        ' summary.
        DeleteDirty = 1
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' The parameter hides the field of the same name, so this method never changes the form's
    ''' current key.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String)

        'Perform SQL Query to obtain recordset
        Dim rsRecord As DataSet
        Dim RowCnt As Integer, DetRowCnt As Integer
        ' The "Main" result gives the code and description from its first row. If it has no rows,
        ' both fields stay blank after ClearForm.
        rsRecord = pclsIndustryGroup.gf_RetrieveRecord(dgvSelectIndustry, sFinCode, "Main")
        'Populate Form Fields with data from recordset

        ClearForm()
        Dim drSearchResult As DataRow
        Dim dtSearchResult As DataTable
        If rsRecord.Tables(0).Rows.Count > 0 Then
            drSearchResult = rsRecord.Tables(0).Rows(0)
            txtIndustryGroupCode.Text = drSearchResult.Item("IndustryGroupCode")
            txtDescription.Text = drSearchResult.Item("Description")
            drSearchResult = Nothing
        End If
        rsRecord.Dispose()

        ' For each "Details" row, the grid is searched for the same Fin_IndustriesCode and the
        ' first match is ticked. Exit For ends only the inner loop, and codes missing from the
        ' grid are skipped. For example, details A and C against grid rows A, B, C tick rows 0 and
        ' 2.
        rsRecord = pclsIndustryGroup.gf_RetrieveRecord(dgvSelectIndustry, sFinCode, "Details")
        If rsRecord.Tables(0).Rows.Count > 0 Then
            dtSearchResult = rsRecord.Tables(0)

            For RowCnt = 0 To dtSearchResult.Rows.Count - 1
                For DetRowCnt = 0 To dgvSelectIndustry.RowCount - 1
                    ' With Option Strict Off, this compares two Object values by late binding.
                    If dtSearchResult.Rows(RowCnt).Item("Fin_IndustriesCode") = dgvSelectIndustry.Rows(DetRowCnt).Cells("Fin_IndustriesCode").Value Then
                        dgvSelectIndustry.Rows(DetRowCnt).Cells("Select").Value = True
                        Exit For
                    End If
                Next
            Next
            dtSearchResult = Nothing
        End If

    End Sub

    Private Sub ClearForm()
        Dim i As Integer
        ' The shared clear does not touch the Select column, so that column is unticked separately
        ' below.
        pclsIndustryGroup.gf_ClearForm(Me)

        'UnSelect the Industry Criteria
        For i = 0 To dgvSelectIndustry.RowCount - 1
            dgvSelectIndustry.Rows(i).Cells("Select").Value = False
        Next
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Returning there discards the details, reloads the industry
        ' list in "New" mode and resets both flags.
        If (tabInfomation.SelectedIndex = 0) Then
            ClearForm()
            pclsIndustryGroup.RetrieveIndustries(dgvSelectIndustry, "New", "")

            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            DeleteDirty = 0
        Else
            txtIndustryGroupCode.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skips the prompt while the Close handler is running, so the user is not asked twice.
        If ClickTime = 1 Then Return
        ' Prompts only when focus has gone to the tab strip itself, as when a tab header is
        ' clicked. Yes saves through Save and New; any other answer discards the edits.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = MsgBoxResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ClearForm()
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub

End Class
