' A Windows Forms maintenance screen for share item records, each tied to an XBRL set. It has a
' summary grid tab and a details tab that holds the set lookup and an element ID text box. All
' reading, validating, saving and deleting goes through the pclsMXBRLShareItem helper, keyed by
' sFinCode. The handlers share form state: sFinCode and iCurRow point at the loaded record, and
' mblnDirty marks unsaved edits. Every save path runs in the same order: security check, validate,
' save, then clear and reinitialize the grid and lookup before state is reset.
Imports DralaNorBusiness.clsData
Imports DrateTix
Imports System.Windows.Forms
Imports DralaNorBusiness
Imports RalviRel
Imports DralaNorControl

Public Class M_XBRL_ShareItem
    ''' <summary>
    ''' Helper object that does all data work; its gf_IntializeForm also reloads the summary grid
    ''' and the XBRL set lookup.
    ''' </summary>
    Dim pclsMXBRLShareItem As New clsMXBRLShareItem
    ''' <summary>
    ''' Code of the record loaded on the details tab; it is emptied after add, delete or
    ''' save-and-new, and passed to validation, save and delete.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Set to Yes by any text change in the two inputs, and read by the close, navigation and
    ''' tab-leave prompts.
    ''' </summary>
    Dim mblnDirty As Modified
    ''' <summary>
    ''' Is 0 after add, delete or a reset, and 1 only after a record is opened by double-click; it
    ''' is passed to the delete confirmation.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Row index in dgvSummary.dgvData of the loaded record; navigation moves it only after a
    ''' successful retrieve.
    ''' </summary>
    Dim iCurRow As Integer
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Is 1 only while the close button handler runs, so that tabpDetails_Leave skips its own
    ''' prompt.
    ''' </summary>
    Dim iClickTime As Integer

    Private Sub M_XBRL_ShareItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Design Format
        With pclsMXBRLShareItem
            .gf_SetMaxlength(Me, "M_XBRL_ShareItem", Nothing)
            .gf_IntializeForm(dgvSummary, cboXBRLSet)
        End With
        gs_ClearForm()
        ' Clearing the combo may raise TextChanged, which marks the form dirty, so the flag is
        ' reset after it.
        mblnDirty = Modified.No
    End Sub
    Private Sub M_XBRL_ShareItem_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim bAllow As Boolean
        ' The permission check runs once the form is shown; when it fails, the form closes at
        ' once.
        bAllow = clsData.gf_ValidateAllowViewForm("XBRLSetup", UserGroupId, False)
        If Not bAllow Then
            Me.Close()
        End If
    End Sub

    Private Sub gs_ClearForm()
        Me.cboXBRLSet.Text = ""
    End Sub
    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            ' Hides the key and row number columns so the lookup shows only code and description.
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140

            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150
        End With
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Starts a blank entry; the code is emptied so the details tab is no longer tied to a grid
        ' row.
        sFinCode = ""
        iDeleteDirty = 0
        With pclsMXBRLShareItem
            .gf_ClearForm(Me)
        End With
        tabInfomation.SelectTab("tabpDetails")
        gs_ClearForm()
        cboXBRLSet.Focus()
        mblnDirty = Modified.No
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLShareItem
            If Not .gf_ValidateUserSecurities(False) Then Exit Sub
            ' Deletion happens only when the confirmation returns Yes; afterwards the form is
            ' reset and the summary tab is shown.
            If clsData.gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
                .gf_DeleteRecord(sFinCode, Me.Name)
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboXBRLSet)
                gs_ClearForm()
                sFinCode = ""
                iDeleteDirty = 0
                mblnDirty = Modified.No
                tabInfomation.SelectTab("tabpSummary")
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMXBRLShareItem
            If Not .gf_ValidateUserSecurities(True) Then Exit Sub
            If .gf_Validate(ErrorProvider, cboXBRLSet, txtElementID, sFinCode) Then

                ' If the save reports failure, the form stays open and the dirty flag is kept.
                If Not .gf_SaveRecord(sFinCode, cboXBRLSet, txtElementID, Me.Name) Then Exit Sub
                mblnDirty = Modified.No
                Me.Close()
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMXBRLShareItem
            If Not .gf_ValidateUserSecurities(True) Then Exit Sub
            If .gf_Validate(ErrorProvider, cboXBRLSet, txtElementID, sFinCode) Then

                If Not .gf_SaveRecord(sFinCode, cboXBRLSet, txtElementID, Me.Name) Then Exit Sub
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboXBRLSet)
                gs_ClearForm()
                sFinCode = ""
                iDeleteDirty = 0
                Me.cboXBRLSet.Focus()
                mblnDirty = Modified.No
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' On Yes the edits are saved and the form closes; on No they are discarded by clearing the
        ' flag; any other answer leaves the flag as it was.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMXBRLShareItem
            ' On Yes the edits are saved first, and a failed check, validation or save stops the
            ' move; otherwise the move happens without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If Not .gf_ValidateUserSecurities(True) Then
                    Exit Sub
                End If
                If .gf_Validate(ErrorProvider, cboXBRLSet, txtElementID, sFinCode) Then

                    If Not .gf_SaveRecord(sFinCode, cboXBRLSet, txtElementID, Me.Name) Then Exit Sub
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboXBRLSet)
                    gs_ClearForm()
                    sFinCode = ""

                    NavigateDown()

                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMXBRLShareItem
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then

                If Not .gf_ValidateUserSecurities(True) Then
                    Exit Sub
                End If
                If .gf_Validate(ErrorProvider, cboXBRLSet, txtElementID, sFinCode) Then

                    If Not .gf_SaveRecord(sFinCode, cboXBRLSet, txtElementID, Me.Name) Then Exit Sub
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboXBRLSet)
                    gs_ClearForm()

                    sFinCode = ""
                    NavigateUp()
                End If

            Else
                NavigateUp()
            End If
        End With
    End Sub
    Private Sub NavigateUp()
        ' Keeps the current code so it can be restored if loading the previous row fails.
        Dim sPrevCode As String = sFinCode
        Try

            ' At row 0 nothing happens; from row 2, row 1 is loaded and iCurRow becomes 1.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_ShareItem_Code").Value
                If Not RetrieveFormData() Then
                    ' The load failed and was reported, so the record shown keeps its code.
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                ' The index moves only after a successful load. If anything throws, it is
                ' reported and the position stays unchanged.
                iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try

            ' The bound is the last row index; with 3 rows and iCurRow 2 the test 2 < 2 fails and
            ' nothing moves.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_ShareItem_Code").Value

                If Not RetrieveFormData() Then
                    ' Restores the code of the record still shown after a failed load.
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit marks the form dirty and clears the validation error icons.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtElementID.TextChanged, cboXBRLSet.TextChanged

        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid is ignored, because CurrentRow would have no record.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_XBRL_ShareItem_Code").Value
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        Me.cboXBRLSet.Focus()

        ' Marks that a stored record is open, which the delete confirmation receives.
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub
    Private Function RetrieveFormData() As Boolean
        ' Fills the lookup and text box from record sFinCode; navigation uses the returned flag to
        ' decide whether to move.
        Return pclsMXBRLShareItem.gf_RetrieveRecord(sFinCode, cboXBRLSet, txtElementID)
    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: the details are reset and the grid is reloaded; the other
        ' tab only takes focus and clears the dirty flag.
        If tabInfomation.SelectedIndex = 0 Then

            pclsMXBRLShareItem.gf_ClearForm(Me)
            pclsMXBRLShareItem.gf_IntializeForm(dgvSummary, cboXBRLSet)

            gs_ClearForm()
            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0
        Else
            cboXBRLSet.Focus()
            mblnDirty = Modified.No
        End If
    End Sub
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the close button runs, which already prompts; otherwise Yes saves and
        ' starts a new entry, and any other answer discards the edits and reloads.
        If iClickTime = 1 Then Exit Sub
        If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            With pclsMXBRLShareItem
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboXBRLSet)
            End With
            gs_ClearForm()
            mblnDirty = Modified.No
        End If
    End Sub
End Class
