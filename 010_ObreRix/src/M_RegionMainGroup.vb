Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData

''' <summary>
''' Setup form for region main groups. The summary filter (rbtnSCustLoc/rbtnSAssLoc) and the detail
''' type (rbtnCustLocation/rbtnCustAssets) pass their choice to the class as "CL" when Customer
''' Location is checked, else "CA". The two pairs are copied into each other on every tab switch.
''' </summary>
Public Class M_RegionMainGroup
    Private pclsRegionMainGroup As New clsRegionMainGroup
    Private sFinCode As String
    ''' <summary>
    ''' 0 means nothing changed and 1 means unsaved edits. Loading, clearing and ticking rows raise
    ''' the change handlers and set it to 1, so each of those paths resets it to 0 afterwards.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Set to 1 once a record is opened from the summary and back to 0 on return to the summary
    ''' tab, Add, a delete or Save and New. It is passed to gf_DeleteInfo.
    ''' </summary>
    Private DeleteDirty As Integer
    Private iCurRow As Integer
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 1 only while the Close button runs, so tabpDetails_Leave does not prompt a second
    ''' time.
    ''' </summary>
    Private ClickTime As Integer

#Region "Control Event"

    Private Sub M_RegionMainGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_RegionMainGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   Call subclass to set maxlength of textbox
        pclsRegionMainGroup.gf_SetMaxlength(Me, Me.Name)

        '   gf_IntializeForm(use to clear all controls in the form)
        pclsRegionMainGroup.gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
        ' Initialising fills controls and raises the change handlers, so the form starts clean
        ' only if this comes last.
        mblnDirty = Modified.No
    End Sub

    Private Sub M_RegionMainGroup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'validate allow view form
        Dim blnValue As Boolean
        ' Checked once the form is shown. Without view rights for "SegmentSetup" the form closes
        ' at once.
        blnValue = gf_ValidateAllowViewForm("SegmentSetup", UserGroupId)
        If blnValue = False Then
            Me.Close()
        End If
    End Sub

    '   Add new Menu item
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        '   Track the current row for future reference
        sFinCode = ""
        DeleteDirty = 0
        '   Application focus shift to detail tab
        tabInfomation.SelectTab("tabpDetails")
        '   Shift cursor to 1st control
        txtRegionCode.Focus()

        '   Set default Region Type from the summary selection
        If rbtnSCustLoc.Checked = True Then
            rbtnCustLocation.Checked = True
        Else
            rbtnCustAssets.Checked = True

        End If
        ' Setting Checked in code does not raise Click, so the handler is called directly to
        ' reload the subgroup grid for the new type.
        Call rbtnCustAssets_Click(Nothing, Nothing)
        '   Set mblnDirty as 0 to indicate no action or change has taken place
        mblnDirty = Modified.No
    End Sub

    '   Double Click on Datagrid to bring up record
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        '   Cancel action if no data in datagrid
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        '   Application focus shift to detail tab
        tabInfomation.SelectTab("tabpDetails")
        '   Select Current Item
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' Cell 0 of the summary row holds the main region code used as the record key.
        sFinCode = CType(dgvSummary.dgvData.CurrentRow.Cells(0).Value, String)
        '   Set DeleteDirty (a failed load sets it back to 0)
        DeleteDirty = 1
        '   Retrieve record based on selection
        Call RetrieveFormData(sFinCode)
        '   Shift cursor to 1st control
        txtRegionCode.Focus()

        '   Set mblnDirty as 0 to indicate no action or change has taken place
        mblnDirty = Modified.No
    End Sub

    Private Sub dgvSelectRegion_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelectRegion.CellValueChanged
        ' Ticking a subgroup counts as an edit. ClearForm and the retrieve routine also trigger
        ' this.
        mblnDirty = Modified.Yes
    End Sub
#End Region

#Region "Toolbar"
    '   serves as "Delete" function in toolbar control
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        '   Validate user access rights for this function
        With pclsRegionMainGroup
            If .gf_ValidateUserSecurities Then
                ' Only a Yes answer deletes. Any other answer leaves the record and the form as
                ' they are.
                Select Case gf_DeleteInfo(DeleteDirty)
                    Case DialogResult.Yes  '    Yes
                        '   Delete curent record and retrieve next record
                        .gf_DeleteRecord(sFinCode, Me.Name)
                        '   Refresh the grid 
                        .gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                        Call ClearForm()
                        '   Reset sFinCode to null
                        sFinCode = ""
                        DeleteDirty = 0
                        '   Set mblnDirty as 0 to indicate no action or change has taken place
                        mblnDirty = Modified.No
                        '   Application focus shift to summary tab
                        tabInfomation.SelectTab("tabpSummary")
                End Select
            End If
        End With
    End Sub

    '   serves as "Save&Close" function in toolbar control
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        '   Validate user access rights for this function
        With pclsRegionMainGroup
            If .gf_ValidateUserSecurities(True) Then
                '   Validate all data fields
                If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectRegion, sFinCode) Then

                    '   Save record
                    .gf_SaveRecord(dgvSelectRegion, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)

                    '   Set mblnDirty as 0 to indicate no action or change has taken place
                    mblnDirty = Modified.No
                    '   Close the form
                    Me.Close()
                End If

            End If
        End With
    End Sub

    '   serves as "Save&New" function in toolbar control
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        '   Validate user access rights for this function
        With pclsRegionMainGroup
            If .gf_ValidateUserSecurities(True) Then
                '   Validate all data fields
                If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectRegion, sFinCode) Then

                    '   Save record
                    .gf_SaveRecord(dgvSelectRegion, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)

                    '   Refresh the grid 
                    .gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                    '   Clear screen data
                    Call ClearForm()
                    '   Initialize primary field
                    sFinCode = ""
                    DeleteDirty = 0
                    '   Application focus shift to first textbox
                    txtRegionCode.Focus()
                    '   Set mblnDirty as 0 to indicate no action or change has taken place
                    mblnDirty = Modified.No
                End If
            End If
        End With
    End Sub

    '   serves as "Close" function in toolbar control
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        '   Ensure any unsave data is highlighted before exiting this form
        Select Case gf_CloseForm(Me, mblnDirty)
            Case DialogResult.Yes  '    Yes
                ' A Yes answer saves through Save&Close, which closes only when rights and
                ' validation pass.
                tlbBsForm_ToolBarbtnSaveNClose_Click()
            Case DialogResult.No
                '   Set mblnDirty as 0 to indicate the changes were discarded
                mblnDirty = Modified.No
        End Select
        ClickTime = 0
    End Sub

    '   serves as "ScrollDown" function in toolbar control
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsRegionMainGroup
            '   To check the button 'Save' for the current displayed record being pressed or not
            Select Case gf_NavigateRecord(mblnDirty)
                ' After a save the summary is reloaded before moving, so iCurRow indexes the
                ' refreshed rows. If validation fails, the form does not move.
                Case DialogResult.Yes  '    Yes
                    '   Validate user access rights for this function
                    If .gf_ValidateUserSecurities(True) Then
                        '   Validate all data fields
                        If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectRegion, sFinCode) Then
                            '   Save record
                            .gf_SaveRecord(dgvSelectRegion, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)

                            '   Refresh the grid 
                            .gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                            '   Clear screen data
                            Call ClearForm()
                            '   Navigate to next item
                            NavigateDown()
                        End If
                    End If
                ' Any answer other than Yes moves on and discards the unsaved edits.
                Case Else
                    '   Navigate to next item
                    NavigateDown()
            End Select
        End With
    End Sub

    '   serves as "ScrollUp" function in toolbar control
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsRegionMainGroup
            '   To check the button 'Save' for the current displayed record being pressed or not
            Select Case gf_NavigateRecord(mblnDirty)
                Case DialogResult.Yes  '    Yes
                    '   Validate user access rights for this function
                    If .gf_ValidateUserSecurities(True) Then
                        '   Validate all data fields
                        If .gf_Validate(fMdiForm.ErrorProvider, txtRegionCode, txtDescription, dgvSelectRegion, sFinCode) Then
                            '   Save record
                            .gf_SaveRecord(dgvSelectRegion, sFinCode, txtRegionCode.Text, txtDescription.Text, rbtnCustLocation, rbtnCustAssets, Me.Name)

                            '   Refresh the grid 
                            .gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
                            '   Clear screen data
                            Call ClearForm()
                            '   Navigate to previous item
                            NavigateUp()
                        End If
                    End If
                Case Else
                    '   Navigate to previous item
                    NavigateUp()
            End Select
        End With
    End Sub

    '   This function display the previous record
    Private Sub NavigateUp()
        Try
            ' Stops at the first row and does not wrap.
            If iCurRow > 0 Then
                sFinCode = CType(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value, String)
                Call RetrieveFormData(sFinCode)

                '   Set mblnDirty as 0 to indicate no action or change has taken place
                mblnDirty = Modified.No

                ' Moved only after the load succeeds. Any exception is swallowed and leaves the
                ' position unchanged.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception

        End Try
    End Sub

    '   This function display the next record
    Private Sub NavigateDown()
        Try
            ' The last index is Count - 1. With 5 rows it moves only while iCurRow is below 4.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = CType(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value, String)
                Call RetrieveFormData(sFinCode)

                '   Set mblnDirty as 0 to indicate no action or change has taken place
                mblnDirty = Modified.No

                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Other Function"
    '   Setting mblnDirty to 1 if any data is entered
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegionCode.TextChanged, txtDescription.TextChanged
        '   Set mblnDirty as 1 to indicate data had been updated
        mblnDirty = Modified.Yes
        '   Refresh error provider
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' The parameter hides the field of the same name. Callers assign the field first.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Dim oDS As DataSet
        Try
            '   Call to retrieve data
            Dim strType As String = IIf(rbtnCustLocation.Checked = True, "CL", "CA")
            ' The subgroup type comes from the detail radio buttons, not the summary filter.
            oDS = pclsRegionMainGroup.gf_RetrieveRecord(dgvSelectRegion, sFinCode, "Main", chkShowAll, strType)
            '   set all fields to nothing
            ClearForm()
            '   Display data on screen
            Dim oDataRow As DataRow
            ' When no row matches, the fields stay cleared but the subgroups are still loaded.
            If oDS.Tables(0).Rows.Count > 0 Then
                oDataRow = oDS.Tables(0).Rows(0)

                '   Display data on screen
                txtRegionCode.Text = oDataRow("MainRegionCode")
                txtDescription.Text = oDataRow("Description")

                ' Any Type other than "CL" is shown as Asset Location.
                If oDataRow("Type") = "CL" Then
                    rbtnCustLocation.Checked = True
                Else
                    rbtnCustAssets.Checked = True
                End If
                oDataRow = Nothing
            End If
            ' Must run after ClearForm, which unticks every row. Reversing the order would lose
            ' the ticks.
            Call pf_RetrieveRegionDetails()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ClearForm()
            Me.sFinCode = ""
            DeleteDirty = 0
        End Try
    End Sub

    Private Sub ClearForm()
        pclsRegionMainGroup.gf_ClearForm(Me)
        For intCount As Integer = 0 To dgvSelectRegion.RowCount - 1
            ' Unticking raises CellValueChanged, which sets mblnDirty to 1.
            dgvSelectRegion.Rows(intCount).Cells("Select").Value = False
        Next
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Leaving details copies the detail type into the summary
        ' filter, and entering details copies it back.
        If tabInfomation.SelectedIndex = 0 Then
            '   Clear datafields on General Tab
            Call ClearForm()
            If rbtnCustLocation.Checked = True Then
                rbtnSCustLoc.Checked = True
            Else
                rbtnSAssLoc.Checked = True
            End If
            ' Called directly because setting Checked in code does not raise Click. This reloads
            ' the summary for the copied filter.
            Call rbtnSAssLoc_Click(Nothing, Nothing)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
            DeleteDirty = 0

        Else
            If rbtnSCustLoc.Checked = True Then
                rbtnCustLocation.Checked = True
            Else
                rbtnCustAssets.Checked = True

            End If
            Call rbtnCustAssets_Click(Nothing, Nothing)
            txtRegionCode.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close button is handling the prompt.
        If ClickTime = 1 Then Exit Sub
        If tabInfomation.Focused = True Then
            ' A Yes answer saves through Save&New, which saves only when rights and validation
            ' pass.
            If gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                mblnDirty = Modified.No
            End If
        End If
    End Sub

    Private Sub chkShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.Click
        ' The grid stays hidden while rows are reloaded and reticked and is shown again
        ' afterwards.
        dgvSelectRegion.Visible = False
        Call pf_RetrieveRegionDetails()
        dgvSelectRegion.Visible = True
    End Sub

    Private Sub pf_RetrieveRegionDetails()
        Dim oDS As DataSet
        Try
            oDS = pclsRegionMainGroup.gf_RetrieveRecord(dgvSelectRegion, sFinCode, "Details", chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"))
            If oDS.Tables(0).Rows.Count > 0 Then
                Dim oDT As DataTable = oDS.Tables(0)
                For intCount As Integer = 0 To oDT.Rows.Count - 1
                    For intCount1 As Integer = 0 To dgvSelectRegion.RowCount - 1
                        ' Matched on Fin_RegionCode and stops at the first match. Saved codes with
                        ' no grid row are ignored.
                        If oDT.Rows(intCount).Item("Fin_RegionCode") = dgvSelectRegion.Rows(intCount1).Cells("Fin_RegionCode").Value Then
                            dgvSelectRegion.Rows(intCount1).Cells("Select").Value = True
                            Exit For
                        End If
                    Next
                Next
                oDT = Nothing
            End If

            ' An ascending sort on the Boolean Select column lists unticked rows before ticked
            ' ones.
            dgvSelectRegion.Sort(dgvSelectRegion.Columns("Select"), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ClearForm()
            sFinCode = ""
            DeleteDirty = 0
        End Try
    End Sub

    ''' <summary>
    ''' Changing the type reloads the subgroup list for that type and clears all ticks. Earlier
    ''' selections are lost.
    ''' </summary>
    Private Sub rbtnCustAssets_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnCustAssets.Click, rbtnCustLocation.Click
        dgvSelectRegion.Visible = False
        pclsRegionMainGroup.gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
        Call ClearForm()
        dgvSelectRegion.Visible = True
    End Sub

    ''' <summary>
    ''' Changing the summary filter reloads the summary grid for that location type.
    ''' </summary>
    Private Sub rbtnSAssLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSAssLoc.Click, rbtnSCustLoc.Click
        pclsRegionMainGroup.gf_IntializeForm(dgvSummary, dgvSelectRegion, txtRegionCode, chkShowAll, IIf(rbtnCustLocation.Checked = True, "CL", "CA"), IIf(rbtnSCustLoc.Checked = True, "CL", "CA"))
    End Sub

#End Region

End Class
