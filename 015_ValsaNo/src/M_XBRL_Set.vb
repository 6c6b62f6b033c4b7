' A Windows Forms maintenance screen for XBRL setup records. A summary grid on one tab lists the
' records, and a details tab edits a code, a description, a currency and two method lookups. Every
' data operation (initialize, clear, validate, save, delete, retrieve) is handed to the
' pclsMXBRLSet helper. The form itself tracks three things: the loaded record's code in sFinCode,
' the grid position in iCurRow, and an unsaved-changes flag in mblnDirty. Edits set the flag,
' while loading, saving or clearing a record resets it; closing and navigation pass the flag to
' shared helpers whose Yes result triggers a save first.
Imports FMergeBusiness.clsData
Imports DrateTix
Imports FMergeBusiness
Public Class M_XBRL_Set
    Private pclsMXBRLSet As New clsMXBRLSet
    ''' <summary>
    ''' Code of the record shown in the details tab, passed to validate, save, delete and retrieve;
    ''' it is reset to empty whenever the form is cleared for a new entry.
    ''' </summary>
    Private sFinCode As String
    Private mblnDirty As Modified
    ''' <summary>
    ''' Set to 1 only when a record is opened from the grid by double-click and back to 0 on add,
    ''' delete, save-and-new or returning to the summary tab; it is passed to gf_DeleteInfo.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index of the summary grid row whose record is shown; navigation moves it by one only after
    ''' that record has loaded.
    ''' </summary>
    Private iCurRow As Integer
    Private ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' Set to 1 for the duration of the close button handler so that tabpDetails_Leave, if raised
    ''' meanwhile, skips its own save prompt.
    ''' </summary>
    Private iClickTime As Integer

    ''' <summary>
    ''' Field lengths and lookups are set up before any user input, then the flag is reset in case
    ''' initializing raised TextChanged events.
    ''' </summary>
    Private Sub M_XBRL_Set_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsMXBRLSet
            Call .gf_SetMaxlength(Me, "M_XBRL_Set", Nothing)
            Call .gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
        End With
        mblnDirty = Modified.No
    End Sub

    ''' <summary>
    ''' The view permission check runs once the form is displayed; without permission the form
    ''' closes at once.
    ''' </summary>
    Private Sub M_XBRL_Set_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Dim blnFormIsAllowViewing As Boolean

        blnFormIsAllowViewing = gf_ValidateAllowViewForm("XBRLSetup", UserGroupId, False)
        If Not blnFormIsAllowViewing Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Hides the internal currency key column and gives the visible code and description columns
    ''' fixed widths.
    ''' </summary>
    Private Sub cboCurrency_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCurrency.DataCompleteBinding
        With cboCurrency.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CurrencyCode").Visible = False
            .Columns("CurrencyCode").HeaderText = "Code"
            .Columns("CurrencyCode").Width = 100
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 150
        End With
    End Sub
    ''' <summary>
    ''' Shared by both method lookups; the sender is cast to FMerge_LookUpDGV so one handler formats
    ''' whichever grid finished binding.
    ''' </summary>
    Private Sub cboXBRLSetting_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMethodPL.DataCompleteBinding, cboMethodBS.DataCompleteBinding
        Dim cbo As FMerge_LookUpDGV = CType(sender, FMerge_LookUpDGV)
        With cbo.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 150
        End With
    End Sub

    ''' <summary>
    ''' Clearing sFinCode and iDeleteDirty makes the next save act on a new entry rather than the
    ''' previously loaded one.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        iDeleteDirty = 0
        With pclsMXBRLSet
            Call .gf_ClearForm(Me)
            Call .gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
        End With

        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        mblnDirty = Modified.No
    End Sub

    ''' <summary>
    ''' Security, validation of the current code and the gf_DeleteInfo confirmation must all pass
    ''' before deleting; afterwards the grid and lookups are re-initialized, the details are cleared
    ''' and the summary tab is shown.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLSet
            If .gf_ValidateUserSecurities(False) = True Then
                If .gf_Validate(sFinCode) = True Then
                    If gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                        Call .gf_DeleteRecord(sFinCode, Me.Name)
                        Call .gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
                        Call .gf_ClearForm(Me)
                        sFinCode = ""
                        iDeleteDirty = 0
                        mblnDirty = Modified.No
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' If gf_SaveRecord returns False the handler exits, leaving the form open with its dirty flag
    ''' still set; the flag is cleared before Close so it no longer reports unsaved changes.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMXBRLSet
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, sFinCode) = True Then
                    If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, Me.Name) Then Exit Sub
                    mblnDirty = Modified.No
                    Me.Close()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Uses the same checks and save as save-and-close but then clears and re-initializes the form,
    ''' leaving it ready for the next entry.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMXBRLSet
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, sFinCode) = True Then
                    If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, Me.Name) Then Exit Sub

                    Call .gf_ClearForm(Me)
                    Call .gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
                    sFinCode = ""
                    iDeleteDirty = 0
                    txtCode.Focus()
                    mblnDirty = Modified.No
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Yes runs the save-and-close path, and No clears the flag; any other result, such as a
    ''' cancel, leaves the flag and the form unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' The flag is cleared only when the user chose not to save.
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub
    ''' <summary>
    ''' When gf_NavigateRecord returns Yes, the current record must pass security and validation and
    ''' be saved before moving; a failure at any step keeps the user on the current record. Any
    ''' other result moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMXBRLSet
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, sFinCode) = True Then
                        If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, Me.Name) Then Exit Sub
                        Call .gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
                        Call .gf_ClearForm(Me)
                        sFinCode = ""

                        Call NavigateDown()
                    End If
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirror of the down button, moving one row up instead.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMXBRLSet
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, sFinCode) = True Then
                        If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL, Me.Name) Then Exit Sub
                        Call .gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
                        Call .gf_ClearForm(Me)
                        sFinCode = ""

                        Call NavigateUp()
                    End If
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Does nothing on the first row. From iCurRow 3 it reads the code in row 2 and loads it;
    ''' iCurRow becomes 2 only if the load succeeds, so the index always matches the shown record.
    ''' </summary>
    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode
        Try
            If iCurRow > 0 Then
                sFinCode = CType(Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_Set_Code").Value, String)
                If Not RetrieveFormData() Then
                    ' The load failed and was reported, so the record shown keeps its code.
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The bound is Rows.Count - 1: with 5 rows, iCurRow 2 loads row 3, while iCurRow 4 stays put.
    ''' Exceptions are passed to gclsError.gf_ErrorHandler instead of propagating.
    ''' </summary>
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then

                sFinCode = CType(Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_Set_Code").Value, String)
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit in the five inputs marks the record dirty and removes the markers left by a failed
    ''' validation.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, cboCurrency.TextChanged, cboMethodBS.TextChanged, cboMethodPL.TextChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Ignores an empty grid. Otherwise it stores the clicked row index as the navigation start
    ''' point, loads that record and marks it as opened from the grid for delete.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinCode = CType(Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_XBRL_Set_Code").Value, String)
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub
    ''' <summary>
    ''' Loads the record for sFinCode into the five inputs and returns the helper's success result,
    ''' which the navigation methods use to roll back sFinCode.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Return pclsMXBRLSet.gf_RetrieveRecord(sFinCode, txtCode, txtDescription, cboCurrency, cboMethodBS, cboMethodPL)

    End Function
    ''' <summary>
    ''' Index 0 is the summary tab: switching to it discards the details and resets every flag.
    ''' Switching to the details tab only focuses the code box and clears the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        If tabInfomation.SelectedIndex = 0 Then
            pclsMXBRLSet.gf_ClearForm(Me)
            pclsMXBRLSet.gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Skipped while the close button handler runs. Otherwise a Yes from gf_CloseForm saves through
    ''' the save-and-new path, and any other answer discards the edits by clearing and
    ''' re-initializing the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then Exit Sub
        If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            pclsMXBRLSet.gf_ClearForm(Me)
            pclsMXBRLSet.gf_IntializeForm(dgvSummary, cboCurrency, cboMethodBS, cboMethodPL)
            mblnDirty = Modified.No
        End If
    End Sub

End Class
