' A maintenance form for segment info header records: a summary grid lists the records, a
' double-click loads one into the details tab, and toolbar buttons save, delete, close or step
' through the grid rows. All data access, validation and security checks go through one
' pclsMAdditionalSegmetHeader instance. The handlers share state: sFinSegmentInfoHeaderCode is the
' loaded record's code (empty for a new entry), iCurRow is its grid row, mblnDirty flags unsaved
' edits, and DeleteDirty allows a delete. ClickTime stops the details tab from prompting again
' while the close handler runs.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class M_AdditionalSegmetHeader
    Private pclsMAdditionalSegmetHeader As New clsMAdditionalSegmetHeader
    ''' <summary>
    ''' Set to Yes by any text change in the code or description box, and reset after each load,
    ''' save or clear.
    ''' </summary>
    Private mblnDirty As Modified
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to Yes only after a double-click has loaded a record, and passed to gf_DeleteInfo when
    ''' asking to confirm a delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the close handler runs, so tabpDetails_Leave skips its own save prompt
    ''' during that time.
    ''' </summary>
    Private ClickTime As Integer
    ''' <summary>
    ''' Grid index of the loaded record, which NavigateUp and NavigateDown step from; Add does not
    ''' reset it.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Empty after Add, a delete, Save and New, or returning to tab index 0; otherwise it holds the
    ''' code of the record loaded from column 0 of the grid.
    ''' </summary>
    Private sFinSegmentInfoHeaderCode As String

    Private Sub M_AdditionalSegmetHeader_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' fMdiForm is created by this form only to use its ErrorProvider, so it is disposed along
        ' with the form.
        fMdiForm.Dispose()
    End Sub

    Private Sub M_AdditionalSegmetHeader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMAdditionalSegmetHeader
            .gf_SetMaxlength(Me, "M_SegmentInfo_Header", Nothing)
            .gf_IntializeForm(dgvSummary)
        End With
        ' Reset after setup, since any TextChanged raised while the form is prepared would have
        ' marked it dirty.
        mblnDirty = Modified.No
    End Sub

    Private Sub M_AdditionalSegmetHeader_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnCanClose As Boolean
        ' On Shown, the form closes itself when the check for "SegmentSetup" returns False for the
        ' user's group.
        blnCanClose = gf_ValidateAllowViewForm("SegmentSetup", UserGroupId, False)
        If blnCanClose = False Then Me.Close()
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Starts a blank entry with delete disabled; dirty is reset last because clearing the
        ' fields may raise TextChanged.
        sFinSegmentInfoHeaderCode = ""
        DeleteDirty = Modified.No
        pclsMAdditionalSegmetHeader.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        mblnDirty = Modified.No
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        Dim blnHasRows As Boolean
        Dim blnReturn As Boolean

        ' Without this guard, CurrentRow below would have no row to read on an empty grid.
        blnHasRows = dgvSummary.dgvData.RowCount > 0

        If Not blnHasRows Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinSegmentInfoHeaderCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        ' RetrieveFormData reads sFinSegmentInfoHeaderCode itself, so the field has to be set
        ' before the call.
        blnReturn = RetrieveFormData(sFinSegmentInfoHeaderCode)
        If blnReturn Then
            Me.tabInfomation.SelectTab("tabpDetails")
            txtCode.Focus()
            DeleteDirty = Modified.Yes
            mblnDirty = Modified.No
        Else
            ' If nothing was found, delete stays disabled but the code just read from the grid is
            ' kept.
            DeleteDirty = Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Runs four steps in order: security, confirmation based on DeleteDirty, validation in
    ''' "Delete" mode, then the delete. After a successful delete it reloads the grid, clears the
    ''' fields and returns to the summary tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMAdditionalSegmetHeader
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteInfo(DeleteDirty, False) = vbYes Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "Delete", sFinSegmentInfoHeaderCode) Then
                        If .gf_DeleteRecord(sFinSegmentInfoHeaderCode, Name) Then
                            .gf_IntializeForm(dgvSummary)
                            .gf_ClearForm(Me)
                            sFinSegmentInfoHeaderCode = ""
                            DeleteDirty = Modified.No
                            mblnDirty = Modified.No
                            tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMAdditionalSegmetHeader
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "Save", sFinSegmentInfoHeaderCode) Then
                    If .gf_SaveRecord(sFinSegmentInfoHeaderCode, txtCode, txtDescription, Name) Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Like Save and Close, but after saving it reloads the grid and stays on a blank entry instead
    ''' of closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMAdditionalSegmetHeader
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "Save", sFinSegmentInfoHeaderCode) Then
                    If .gf_SaveRecord(sFinSegmentInfoHeaderCode, txtCode, txtDescription, Name) Then
                        .gf_IntializeForm(dgvSummary)
                        .gf_ClearForm(Me)
                        mblnDirty = Modified.No
                        sFinSegmentInfoHeaderCode = ""
                        DeleteDirty = Modified.No
                        txtCode.Focus()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        ' Yes saves and closes, and No clears dirty. Any other answer leaves the flag set, so the
        ' form stays open with its edits.
        If dlgClose = vbYes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = vbNo Then
            ' Cleared when the user declines saving, so the close goes ahead without asking again.
            mblnDirty = Modified.No
        End If
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' If gf_NavigateRecord returns Yes for the dirty state, the record must pass security,
    ''' validation and save before moving, and a failure at any step keeps the current record. Any
    ''' other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMAdditionalSegmetHeader
            If gf_NavigateRecord(mblnDirty) = vbYes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "Save", sFinSegmentInfoHeaderCode) Then
                        If .gf_SaveRecord(sFinSegmentInfoHeaderCode, txtCode, txtDescription, Name) Then
                            .gf_IntializeForm(dgvSummary)
                            .gf_ClearForm(Me)
                            sFinSegmentInfoHeaderCode = ""
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMAdditionalSegmetHeader
            If gf_NavigateRecord(mblnDirty) = vbYes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "Save", sFinSegmentInfoHeaderCode) Then
                        If .gf_SaveRecord(sFinSegmentInfoHeaderCode, txtCode, txtDescription, Name) Then
                            .gf_IntializeForm(dgvSummary)
                            .gf_ClearForm(Me)
                            sFinSegmentInfoHeaderCode = ""
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub
    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinSegmentInfoHeaderCode
        Try
            ' Row 0 has no row above it, so nothing happens there.
            If iCurRow > 0 Then
                sFinSegmentInfoHeaderCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sFinSegmentInfoHeaderCode)
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ' iCurRow only changes after a successful load, so restoring the code keeps it paired
            ' with the unchanged row index.
            sFinSegmentInfoHeaderCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinSegmentInfoHeaderCode
        Try
            ' With 5 rows the last index is 4, so at iCurRow 4 the step down does nothing.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                sFinSegmentInfoHeaderCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sFinSegmentInfoHeaderCode)
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            ' The previous code is restored so it stays paired with iCurRow, which has not moved.
            sFinSegmentInfoHeaderCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the close handler runs, because that handler has already asked about
        ' saving.
        If ClickTime = 1 Then Exit Sub
        ' Prompts only when focus is on the tab control itself, as happens when the user clicks
        ' the tab headers. Yes runs Save and New; any other answer discards the edits.
        If Me.tabInfomation.Focused Then
            If gf_CloseForm(mblnDirty) = vbYes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsMAdditionalSegmetHeader.gf_ClearForm(Me)
                mblnDirty = Modified.No
            End If
        End If
    End Sub

    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = Modified.Yes
        ' Typing clears the error markers left by the last failed validation.
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        Dim ntabIndex As Integer = Me.tabInfomation.SelectedIndex
        ' Index 0 drops the loaded record and disables delete; any other tab only focuses the code
        ' box.
        If ntabIndex = 0 Then
            sFinSegmentInfoHeaderCode = ""
            pclsMAdditionalSegmetHeader.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
            DeleteDirty = Modified.No

        Else
            txtCode.Focus()
            mblnDirty = Modified.No
        End If

    End Sub


    ''' <summary>
    ''' Returns True only when the first returned table has at least one row, and fills both boxes
    ''' from that row's HeaderCode and Description. The lookup uses the sFinSegmentInfoHeaderCode
    ''' field, not the parameter.
    ''' </summary>
    Private Function RetrieveFormData(ByVal sFinMainCategoryCode As String) As Boolean
        With pclsMAdditionalSegmetHeader
            With .gf_RetrieveRecord(sFinSegmentInfoHeaderCode)
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = .Item("HeaderCode")
                                txtDescription.Text = .Item("Description")
                            End With
                            Return True
                        End If
                    End With
                End If
            End With
        End With
        Return False
    End Function
End Class
