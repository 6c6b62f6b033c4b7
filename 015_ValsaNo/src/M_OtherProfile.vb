' Edits a single other-profile record. On load, clsOtherProfile sets field length limits and fills
' the current year, the group name and two account lookups; the year and group name are locked,
' and the form closes if the user group lacks view permission on "OCISetup". Editing any of the
' four fields marks the form modified and clears validation errors. Save-and-close checks save
' permission, validates, saves, then resets the modified flag and closes. A plain close offers to
' save first.
Imports DrateTix
Imports FMergeBusiness


Public Class M_OtherProfile
    Inherits FMergeControl.bsFormSingle
    Private pclsOtherProfile As New clsOtherProfile
    ''' <summary>
    ''' Set to Yes by DataTextChanged and back to No after load and after a successful save;
    ''' gf_CloseForm reads it to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private DeleteDirty As Integer
    Private fMdiForm As New Form
    Private pclsError As New FMergeBusiness.clsError
    Dim ErrorProvider As New ErrorProvider
    Private Sub M_GroupProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsOtherProfile.gf_SetMaxlength(Me, "M_OtherProfile", Nothing)
        pclsOtherProfile.gf_IntializeForm(Me.txtCurrentYear, Me.txtGroupName, Me.cboMI, Me.cboForex)
        Me.txtCurrentYear.Enabled = False

        Me.txtGroupName.Enabled = False

        Me.txtCurrentYear.Focus()
        ' Reset after initialization so that any TextChanged raised while filling the controls
        ' does not leave a freshly loaded form marked modified.
        mblnDirty = Modified.No

        Dim lp_Permission As Boolean = clsData.gf_ValidateAllowViewForm("OCISetup", clsData.UserGroupId, False)
        If lp_Permission = False Then
            Me.Close()
        End If
    End Sub
#Region "Minority Interest"
    Private Sub cboMI_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMI.DataCompleteBinding
        Me.cboAccountDataBinding(Me.cboMI)
    End Sub
#End Region

#Region "Forex"
    Private Sub cboForex_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboForex.DataCompleteBinding
        Me.cboAccountDataBinding(Me.cboForex)
    End Sub
#End Region

    ''' <summary>
    ''' Both lookups use this after binding to hide the internal code and row-number columns and
    ''' relabel the visible ones; these column names must match what the lookup grid returns.
    ''' </summary>
    Private Sub cboAccountDataBinding(ByRef cboObj As FMerge_LookUp)
        With cboObj.frmLookUpDGV.dgvLookUp
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Sub Category"
            .Columns("RowNo").Visible = False
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'Load Continue save form?

        Dim ldlgAns As DialogResult
        ldlgAns = clsData.gf_CloseForm(Me, mblnDirty)

        ' Yes goes through save-and-close, so the form closes only if permission, validation and
        ' save all succeed; any other answer closes without saving.
        If ldlgAns = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()

        Else
            Me.Close()
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsOtherProfile


            '------------------------------------
            'Sanity Check prvoided by control
            '------------------------------------
            Dim lp_Permission As Boolean = clsData.gf_ValidateAllowSaveForm("OCISetup", clsData.UserGroupId)

            If lp_Permission = True Then
                ' If validation or the save fails, the form stays open and still marked modified,
                ' so the user can correct it and retry.
                If .gf_Validate(Me.ErrorProvider, Me.txtCurrentYear, Me.txtGroupName, Me.cboMI, Me.cboForex) = True Then
                    If .gf_SaveRecord(Me.txtCurrentYear, Me.txtGroupName, Me.cboMI, Me.cboForex, Me.Name) = True Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With

    End Sub
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles txtGroupName.TextChanged, txtCurrentYear.TextChanged, cboMI.TextChanged, cboForex.TextChanged
        mblnDirty = Modified.Yes
        Me.ErrorProvider.Clear()

    End Sub


End Class
