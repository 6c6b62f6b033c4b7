Imports FMergeBusiness.clsData

Public Class M_BudgetPlanSetup

    Dim pclsBudgetPlanSetup As New clsBudgetPlanSetup 'Create an instance to clsBudgetPlanSetup class

    Dim sFinCode As String  'To store finCode when user press delete button 
    Dim mblnDirty As Modified 'Declare dirty status of data: Unmodified = not dirty; Modified = dirty
    Dim DeleteDirty As Integer
    Dim iCurRow As Integer
    Dim ClickTime As Integer
    'Declare an instance to Errorprovider control
    Dim ErrorProvider As New ErrorProvider

    Private Sub M_BudgetPlanSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Procedure to set maxlength for textbox control
        pclsBudgetPlanSetup.gf_SetMaxlength(Me, "M_BudgetPlanSetup", Nothing)

        pclsBudgetPlanSetup.gf_IntializeForm(dgvSummary, txtCode, txtDescription)
        mblnDirty = Modified.Unmodified

        ' The form is initialised before the view-rights check, and it closes here if that check
        ' fails.
        If gf_ValidateAllowViewForm("BudgetSetup", UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' An empty sFinCode means no existing entry is loaded. It is cleared the same way after
        ' Save and New, and after saving during navigation.
        sFinCode = ""
        DeleteDirty = 0
        pclsBudgetPlanSetup.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")
        mblnDirty = Modified.Unmodified
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsBudgetPlanSetup
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteInfo(DeleteDirty, False) = DialogResult.Yes Then
                    If .gf_validateDeleteRecord(sFinCode) Then
                        .gf_DeleteRecord(sFinCode, Me.Name)
                        .gf_IntializeForm(dgvSummary, txtCode, txtDescription)
                        .gf_ClearForm(Me)
                        DeleteDirty = 0
                        'display the no modified
                        mblnDirty = Modified.Unmodified
                        'Display the summary tab
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsBudgetPlanSetup
            ' The form closes only after the security check and validation pass and the record is
            ' saved.
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) Then
                    'save data to the database
                    .gf_SaveRecord(sFinCode, txtCode.Text, txtDescription.Text, Me.Name)
                    'Display the transaction no modified
                    mblnDirty = Modified.Unmodified
                    'Close form
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsBudgetPlanSetup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) Then
                    'Save data to database
                    .gf_SaveRecord(sFinCode, txtCode.Text, txtDescription.Text, Me.Name)
                    'Set data for form
                    .gf_IntializeForm(dgvSummary, txtCode, txtDescription)
                    'Clear form
                    .gf_ClearForm(Me)
                    'Set to save new 
                    sFinCode = ""
                    DeleteDirty = 0
                    'display the transaction no modified
                    mblnDirty = Modified.Unmodified
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' ClickTime = 1 tells tabpDetails_Leave to skip its own prompt while the form closes, so
        ' the user is asked only once. It is reset to 0 below.
        ClickTime = 1
        Dim dlgClose As DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            'Save data to database
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            'display the transaction no modified
            mblnDirty = Modified.Unmodified
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsBudgetPlanSetup
            ' Yes saves and then moves, but only if security and validation pass; otherwise
            ' nothing moves. Any other answer moves without saving.
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) Then
                        'save data to the database
                        .gf_SaveRecord(sFinCode, txtCode.Text, txtDescription.Text, Me.Name)
                        .gf_IntializeForm(dgvSummary, txtCode, txtDescription)
                        .gf_ClearForm(Me)
                        ' sFinCode is cleared before moving. At the first or last row the move
                        ' does nothing, so the form stays cleared with an empty code.
                        sFinCode = ""
                        Me.NavigateDown()
                    End If
                End If
            Else
                Me.NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsBudgetPlanSetup
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) Then
                        'save data to the database
                        .gf_SaveRecord(sFinCode, txtCode.Text, txtDescription.Text, Me.Name)
                        .gf_IntializeForm(dgvSummary, txtCode, txtDescription)
                        .gf_ClearForm(Me)
                        sFinCode = ""
                        Me.NavigateUp()
                    End If
                End If
            Else
                Me.NavigateUp()
            End If
        End With
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'display dirty 
        mblnDirty = Modified.Modified
    End Sub

    ''' <summary>
    ''' Column 0 of the grid holds the entry code, which is used to load the details.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        'Verify if the datagridview is empty
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        'Get the current row index
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        'Assign code to the variable
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        'Call procedure to retrieve all data of this code and display it on controls
        Call RetrieveFormData(sFinCode)
        'Select tab page to display
        tabInfomation.SelectTab("tabpDetails")
        ' DeleteDirty is passed to gf_DeleteInfo. It is 1 once an entry is opened and set back to
        ' 0 when the summary tab is chosen.
        DeleteDirty = 1
        'Set no modified when user open this form
        mblnDirty = Modified.Unmodified
    End Sub

    ''' <summary>
    ''' The parameter hides the form-level sFinCode of the same name.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Dim rcdRecordInfo As DataRow
        Dim dtsRecordInfo As DataSet

        'retrieve the data of the plan record
        dtsRecordInfo = pclsBudgetPlanSetup.gf_RetrieveRecord(sFinCode)

        ' If the code is not found, the text boxes keep their previous values.
        If dtsRecordInfo.Tables(0).Rows.Count > 0 Then
            rcdRecordInfo = dtsRecordInfo.Tables(0).Rows(0)

            'display the code
            txtCode.Text = rcdRecordInfo.Item("Code")

            'display description
            txtDescription.Text = rcdRecordInfo.Item("Description")

            'Zero the object variables
            rcdRecordInfo = Nothing
        End If
        DeleteDirty = 1
    End Sub

    Private Sub NavigateUp()
        ' Row 0 is the top of the grid, so Up does nothing there.
        If iCurRow > 0 Then NavigateTo(iCurRow - 1)
    End Sub

    Private Sub NavigateDown()
        ' With 5 rows the last index is 4, so Down stops at iCurRow = 4.
        If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then NavigateTo(iCurRow + 1)
    End Sub

    Private Sub NavigateTo(ByVal iRow As Integer)
        Dim sPrevCode As String = sFinCode
        Dim sPrevText As String = txtCode.Text
        Dim sPrevDesc As String = txtDescription.Text
        Dim PrevDirty As Modified = mblnDirty
        Try
            sFinCode = dgvSummary.dgvData.Rows(iRow).Cells(0).Value
            Call RetrieveFormData(sFinCode)
            ' The fields were just filled from the database, so they do not count as user
            ' edits.
            mblnDirty = Modified.Unmodified
            ' The index moves only after the record has loaded without an exception.
            iCurRow = iRow
        Catch ex As Exception
            ' A row that fails to load leaves the form on the record it showed before.
            sFinCode = sPrevCode
            txtCode.Text = sPrevText
            txtDescription.Text = sPrevDesc
            mblnDirty = PrevDirty
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
   
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Going back there drops any unsaved input and clears
        ' validation marks.
        If tabInfomation.SelectedIndex = 0 Then
            pclsBudgetPlanSetup.gf_ClearForm(Me)
            'Clear the error of errorprovider object
            ErrorProvider.Clear()

            'Mark form as unmodified
            mblnDirty = Modified.Unmodified
            DeleteDirty = 0
        Else
            mblnDirty = Modified.Unmodified
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' A close started from the toolbar has already asked about unsaved data, so this prompt is
        ' skipped.
        If ClickTime = 1 Then
            Exit Sub
        End If
        ' The prompt appears only when the tab control itself has focus, as when the user clicks a
        ' tab header. Yes saves through Save and New; any other answer discards the edits.
        If tabInfomation.Focused Then
            If gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                'save data to the database
                Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsBudgetPlanSetup.gf_ClearForm(Me)
                mblnDirty = Modified.Unmodified
            End If
        End If
    End Sub
End Class
