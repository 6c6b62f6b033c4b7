Option Explicit On
Imports System.Data
Imports FMergeBusiness

Public Class M_Industries


#Region "Local Variables"

    'Creates object of business object
    Private pclsIndustry As New clsIndustries
    ''' <summary>
    ''' Key of the loaded record, read from the first grid column.
    ''' </summary>
    Private sFinCode As String
    Private mblnDirty As clsData.Modified
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Grid row of the loaded record, used by the Up and Down buttons.
    ''' </summary>
    Private iCurRow As Integer
    Dim fMdiForm As New mdiMain
    Dim pclsError As New clsError
    ''' <summary>
    ''' 1 only while the Close button handler runs.
    ''' </summary>
    Dim ClickTime As Integer
#End Region

#Region "Form Level Events"

    Private Sub M_Industries_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_Industry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Sets maximum length of each field according to database
        pclsIndustry.gf_SetMaxlength(Me)

        'Intializes form properties, tooltips, control arrays
        pclsIndustry.gf_IntializeForm(dgvSummary, txtIndustryCode)

        'Sets form as not modified
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub M_Industries_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim blnOK As Boolean
        'Checks for user access rights available
        blnOK = clsData.gf_ValidateAllowViewForm("SegmentSetup", clsData.UserGroupId)
        'Retrun if fail to valid the rights
        If blnOK = False Then Me.Close()

    End Sub

#End Region

#Region "Summary Level Events"

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        'Clears field key
        sFinCode = ""
        DeleteDirty = 0

        ' The form is cleared before the modified flag is reset below, so the reset takes effect
        ' last.
        pclsIndustry.gf_ClearForm(Me)

        'Sets focus on master tab
        tabInfomation.SelectTab("tabpDetails")

        'Sets initial focus to first input field
        txtIndustryCode.Focus()

        'Sets form as not modified
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        With pclsIndustry

            If .gf_ValidateUserSecurities(False) = True Then

                'Check whether the record is being used before confirming on delete
                If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    'Deletes record from database    
                    If .gf_DeleteRecord(sFinCode, Me.Name) Then
                        'Intializes form properties, tooltips, control arrays
                        .gf_IntializeForm(dgvSummary, txtIndustryCode)

                        'Clears form
                        .gf_ClearForm(Me)
                        'Sets primary code to nothing
                        sFinCode = ""
                        DeleteDirty = 0
                    Else
                        pclsError.gf_ErrorHandler("IndustryInUsed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Leaves the record and the modified flag in place and stays on the
                        ' details tab.
                        Exit Sub

                    End If
                    'Sets form as not modified
                    mblnDirty = clsData.Modified.No

                    'Sets focus on summary tab
                    tabInfomation.SelectTab("tabpSummary")

                Else
                End If
            Else
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsIndustry
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtIndustryCode, txtDescription, sFinCode) Then
                    'Saves record
                    .gf_SaveRecord(sFinCode, txtIndustryCode.Text, txtDescription.Text, Me.Name)

                    'Sets form as not modified
                    mblnDirty = clsData.Modified.No
                    ' Closes only after the record is saved.
                    Me.Close()
                Else
                    ' Validation failed, so the form stays open with its input.
                    Exit Sub

                End If
            Else
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        'Saves data input

        With pclsIndustry
            'Checks for user access rights available
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtIndustryCode, txtDescription, sFinCode) Then
                    .gf_SaveRecord(sFinCode, txtIndustryCode.Text, txtDescription.Text, Me.Name)
                    .gf_IntializeForm(dgvSummary, txtIndustryCode)

                    'Clears form
                    .gf_ClearForm(Me)

                    'Sets primary code to nothing
                    sFinCode = ""
                    DeleteDirty = 0

                    'Sets focus to the input field
                    txtIndustryCode.Focus()

                    'Sets form as not modified
                    mblnDirty = clsData.Modified.No
                Else
                    Exit Sub

                End If
            Else
            End If
        End With

    End Sub


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Set to 1 while the close prompt and save run, so tabpDetails_Leave skips its own save
        ' prompt when focus leaves the details tab during closing.
        ClickTime = 1
        'Closes form
        Dim iResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If iResult = Windows.Forms.DialogResult.Yes Then
            'Saves data input
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf iResult = Windows.Forms.DialogResult.No Then
            ' Cleared only when the changes are discarded; Cancel or a failed save keeps them.
            mblnDirty = clsData.Modified.No
        End If
        ' Lets tabpDetails_Leave prompt again.
        ClickTime = 0
    End Sub


    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        ' Navigation uses its own business object, not pclsIndustry.
        Dim objIndustries As New clsIndustries

        With objIndustries
            'Checks for user access rights available
            If .gf_ValidateUserSecurities(True) = True Then
                ' Yes means save the current entry first and move only if it validates; any other
                ' answer moves without saving.
                If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtIndustryCode, txtDescription, sFinCode) Then
                        'Saves data input
                        .gf_SaveRecord(sFinCode, txtIndustryCode.Text, txtDescription.Text, Me.Name)
                        .gf_IntializeForm(dgvSummary, txtIndustryCode)
                        .gf_ClearForm(Me)
                        NavigateDown()
                    Else
                        ' Validation failed, so stay on the current record.
                        Exit Sub

                    End If
                Else
                    NavigateDown()
                End If
            Else
            End If
        End With

        objIndustries = Nothing

    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        Dim objIndustries As New clsIndustries
        With objIndustries
            'Checks for user access rights available
            If .gf_ValidateUserSecurities(True) = True Then
                If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                    If .gf_Validate(fMdiForm.ErrorProvider, txtIndustryCode, txtDescription, sFinCode) Then
                        'Saves data input
                        .gf_SaveRecord(sFinCode, txtIndustryCode.Text, txtDescription.Text, Me.Name)
                        .gf_IntializeForm(dgvSummary, txtIndustryCode)
                        .gf_ClearForm(Me)
                        NavigateUp()
                    Else
                        Exit Sub

                    End If
                Else
                    NavigateUp()
                End If
            Else
            End If
        End With

        objIndustries = Nothing

    End Sub


    Private Sub NavigateUp()
        Try
            ' At the first row (iCurRow 0) nothing happens.
            If iCurRow > 0 Then
                Dim sRowCode As String = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                RetrieveFormData(sRowCode)
                sFinCode = sRowCode
                ' Reset after loading, because setting the text boxes fires DataTextChanged, which
                ' marks the form modified.
                mblnDirty = clsData.Modified.No
                ' The row index moves only after the load succeeds; any exception is reported and
                ' leaves the current row unchanged.
                iCurRow -= 1
            End If
        Catch ex As Exception
            pclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub NavigateDown()
        Try
            ' Last valid index is Count - 1: with 5 rows, iCurRow 4 is the last row and nothing
            ' happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sRowCode As String = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                RetrieveFormData(sRowCode)
                sFinCode = sRowCode
                mblnDirty = clsData.Modified.No
                iCurRow += 1
            End If
        Catch ex As Exception
            pclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    'Marks form as modified when input changes
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, _
    txtIndustryCode.TextChanged
        mblnDirty = clsData.Modified.Yes
        ' Any edit clears earlier validation errors.
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        'Sets focus to data input tab
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        tabInfomation.SelectTab("tabpDetails")

        'Sets current row
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The first grid column holds the record key.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

        'Retrieves current record
        RetrieveFormData(sFinCode)

        'Sets inital focus to first input field
        txtIndustryCode.Focus()

        'Sets form as not modified
        DeleteDirty = 1
        ' Reset last, since loading the record fires DataTextChanged.
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub RetrieveFormData(ByVal sFinCode As String)
        'Retrieves current record
        Dim dtsDtSet As DataSet

        dtsDtSet = pclsIndustry.gf_RetrieveRecord(sFinCode)

        With dtsDtSet
            ' With no matching row the inputs keep their previous values.
            If .Tables(0).Rows.Count > 0 Then
                Dim dtrDtRow As DataRow = .Tables(0).Rows(0)

                'Assigns current record to input controls

                txtIndustryCode.Text = clsExtended.IsDBStrNull(dtrDtRow("IndustriesCode"))

                txtDescription.Text = clsExtended.IsDBStrNull(dtrDtRow("Description"))

                dtrDtRow = Nothing
            End If
        End With

    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        'Sets focus to first input field
        If tabInfomation.SelectedIndex = 0 Then
            pclsIndustry.gf_ClearForm(Me)
            fMdiForm.ErrorProvider.Clear()
            ' Set after clearing, in case clearing fired DataTextChanged.
            mblnDirty = clsData.Modified.No
            ' No record is loaded on the summary tab; DeleteDirty is passed to the delete
            ' confirmation.
            DeleteDirty = 0
        Else
            mblnDirty = clsData.Modified.No
            txtIndustryCode.Focus()
        End If
    End Sub


    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close button handler is running.
        If ClickTime = 1 Then Exit Sub
        ' Only prompts when focus went to the tab strip, as when the user clicks a tab header.
        If tabInfomation.Focused = True Then

            'Checks whether record has been modified
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'Prompts if user wish to save changes
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                'Clears form
                pclsIndustry.gf_ClearForm(Me)
                mblnDirty = clsData.Modified.No
            End If
        End If

    End Sub

#End Region

End Class
