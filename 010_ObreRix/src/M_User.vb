Imports FMergeBusiness.clsData
Imports DrateTix.FMerge_Toolbar
Imports DrateTix.FMerge_DataGridView_Ext

''' <summary>
''' Windows form for creating, editing and deleting user logins. A summary grid tab lists the users,
''' and a details tab holds the edit fields. All data work is passed to pclsUser.
''' </summary>
Public Class M_User

    Inherits DrateTix.bsForm


#Region "Variable Declaration"

    ''' <summary>
    ''' Business object behind every initialise, validate, save, retrieve and delete call. One
    ''' instance serves the whole life of the form.
    ''' </summary>
    Private pclsUser As FMergeBusiness.clsUser = New FMergeBusiness.clsUser
    ''' <summary>
    ''' Unsaved-edit flag. Any text edit sets it to ModifiedField, and saving, deleting, loading,
    ''' discarding or clearing sets it back to None.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Key of the user loaded into the details tab. It is empty for a new entry, and
    ''' tabInfomation_Click uses that to tell a new entry from an existing one.
    ''' </summary>
    Private sUserId As String
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so that tabpDetails_Leave does not raise
    ''' a second save prompt during closing.
    ''' </summary>
    Private ClickTime As Integer
    ''' <summary>
    ''' A private mdiMain instance used for its ErrorProvider. It is disposed together with this
    ''' form.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Group code the loaded user had before editing, which is passed to gf_SaveRecord. ClearForm
    ''' resets it to 0.
    ''' </summary>
    Dim PreviousGroupId As Integer

#End Region

#Region "User Form Validation"

    Private Sub M_User_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_User_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pintUsergroupId As Integer
        ' Set form properties
        Call pclsUser.gf_SetMaxlength(Me, Me.Name, Nothing)
        ' Initialize form
        Call pclsUser.gf_IntializeForm(Me.dgvSummary, Me.txtUserId, Me.CmbUserGroup)
        ' Set focus to UserId textbox
        Me.txtUserId.Focus()

        pintUsergroupId = UserGroupId
        ' Only group ids 1 and 2 keep the Delete button. For example, a group 3 user never sees
        ' it.
        If pintUsergroupId <> 1 And pintUsergroupId <> 2 Then
            tlbBsForm.ShowDeleteButton = False
        End If
    End Sub

    Private Sub M_User_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim mstrUserCode As String
        Dim retval As Boolean
        mstrUserCode = "AddUser"
        ' Permission check under the code "AddUser". If it fails, the form closes as soon as it is
        ' shown.
        retval = gf_ValidateAllowViewForm(mstrUserCode, UserGroupId, False)
        If retval = False Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsUser
            If .gf_ValidateUserSecurities(True) Then
                ' The final False marks this as a save check; the delete path passes True. After
                ' saving, the grid is reloaded and the fields are cleared for the next entry.
                If .gf_Validate(fMdiForm.ErrorProvider, txtUserId, txtUserName, txtPassword, txtRepassword, CmbUserGroup, sUserId, False) Then
                    ' Save Record
                    .gf_SaveRecord(sUserId, txtUserId, txtUserName, txtPassword, txtRepassword, CmbUserGroup, PreviousGroupId, Me.Name)
                    .gf_IntializeForm(Me.dgvSummary, Me.txtUserId, Me.CmbUserGroup)
                    Call ClearForm()
                    Me.txtUserId.Focus()
                    mblnDirty = Modified.None

                    ' Users outside groups 1 and 2 are returned to the summary tab, because
                    ' tabInfomation_Click would not let them create a new user anyway.
                    If UserGroupId <> 1 And UserGroupId <> 2 Then
                        ' Move to Summary Tab
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsUser
            If .gf_ValidateUserSecurities(True) Then
                ' The form closes only when both checks pass. A failed validation leaves it open
                ' with its data intact.
                If .gf_Validate(fMdiForm.ErrorProvider, txtUserId, txtUserName, txtPassword, txtRepassword, CmbUserGroup, sUserId, False) Then
                    .gf_SaveRecord(sUserId, txtUserId, txtUserName, txtPassword, txtRepassword, CmbUserGroup, PreviousGroupId, Me.Name)
                    mblnDirty = Modified.None
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsUser
            ' The security check gets False here, whereas both save paths pass True.
            If .gf_ValidateUserSecurities(False) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtUserId, txtUserName, txtPassword, txtRepassword, CmbUserGroup, sUserId, True) Then
                    If .gf_DeleteRecord(sUserId, Me.Name) Then
                        .gf_IntializeForm(Me.dgvSummary, Me.txtUserId, Me.CmbUserGroup)
                        Call ClearForm()
                        mblnDirty = Modified.None
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Guards tabpDetails_Leave while the close prompt runs. Yes goes through the Save and
        ' Close path, No drops the dirty flag, and any other answer changes nothing.
        ClickTime = 1
        Dim result As DialogResult = gf_CloseForm(Me, mblnDirty)
        If result = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf result = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.None
        End If
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' Clears old validation marks and flags the form as dirty. The group combo is not hooked, so
    ''' changing only the group does not set the flag.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtUserId.TextChanged, txtUserName.TextChanged, txtPassword.TextChanged, txtRepassword.TextChanged
        fMdiForm.ErrorProvider.Clear()
        mblnDirty = Modified.ModifiedField
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        Call ClearForm()
        Me.txtUserId.Focus()
        tabInfomation.SelectTab("tabpDetails")
        ' Reset is needed because the text changes made by ClearForm fire DataTextChanged, which
        ' sets the flag.
        mblnDirty = Modified.None
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' An empty grid is ignored. Otherwise the first cell of the current row is taken as the
        ' user key.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        sUserId = FMergeBusiness.clsExtended.IsDBStrNull(dgvSummary.dgvData.CurrentRow.Cells(0).Value)
        tabInfomation.SelectTab("tabpDetails")
        Call RetrieveFormData(sUserId)


        Me.txtUserId.Focus()
        DeleteDirty = 1
        ' Reset is needed because filling the text boxes in RetrieveFormData sets the dirty flag.
        mblnDirty = Modified.None
    End Sub

    Private Sub RetrieveFormData(ByVal sUserId As String)
        ' Call Business Class function to get the master data from the Database
        With pclsUser
            ' Only the first row of the first table is used. If no row comes back, the fields are
            ' left unchanged.
            Dim dsUser As DataSet = .gf_RetrieveRecord(sUserId, Me.CmbUserGroup)
            Dim odtUser As DataTable = dsUser.Tables(0)
            ' Fill into the 'Details' tab
            If odtUser.Rows.Count > 0 Then
                txtUserId.Text = odtUser.Rows(0)("UserLogin")
                txtUserName.Text = odtUser.Rows(0)("UserName")
                txtPassword.Text = odtUser.Rows(0)("UserPassword")
                ' An existing login cannot be renamed. The confirm field copies the stored
                ' password, so the two fields match until one of them is edited.
                txtUserId.Enabled = False
                txtRepassword.Text = txtPassword.Text

                PreviousGroupId = odtUser.Rows(0)("Fin_UserGroupCode")
                CmbUserGroup.SelectedValue = odtUser.Rows(0)("Fin_UserGroupCode")

                ' Only groups 1 and 2 may reassign a loaded user's group.
                If UserGroupId <> 1 And UserGroupId <> 2 Then
                    CmbUserGroup.Enabled = False
                Else
                    CmbUserGroup.Enabled = True
                End If
            End If
        End With
    End Sub

    Private Sub ClearForm()
        txtUserId.Text = ""
        txtUserName.Text = ""
        txtPassword.Text = ""
        ' Re-enables the fields that RetrieveFormData locked. Emptying sUserId makes the details
        ' tab count as a new entry again.
        txtUserId.Enabled = True
        txtRepassword.Text = ""
        CmbUserGroup.SelectedText = ""
        PreviousGroupId = 0
        CmbUserGroup.Enabled = True
        sUserId = ""
    End Sub

    Private Sub tabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.SelectedIndexChanged
        Dim pintUsergroupId As Integer
        ' Index 0 is the summary tab: the form is reset and the grid reloaded. Any other index is
        ' the details tab, and when no user is loaded there, non-admins get the "AdminCreateUser"
        ' message and are sent back.
        If tabInfomation.SelectedIndex = 0 Then
            Call ClearForm()
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.None
            ' Set form properties
            Call pclsUser.gf_IntializeForm(Me.dgvSummary, Me.txtUserId, Me.CmbUserGroup)
            Me.txtUserId.Focus()
        Else
            If sUserId = "" Then
                pintUsergroupId = UserGroupId
                If pintUsergroupId <> 1 And pintUsergroupId <> 2 Then
                    gclsError.gf_ErrorHandler("AdminCreateUser", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ' Move to Summary Tab
                    tabInfomation.SelectTab("tabpSummary")
                Else
                End If
            End If
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        If ClickTime = 1 Then
            Exit Sub
        End If

        ' The prompt appears only when the tab strip has focus, meaning the user clicked another
        ' tab. Yes runs Save and New, and the flag is cleared whatever the answer.
        If tabInfomation.Focused = True Then
            Dim result As DialogResult = gf_CloseForm(mblnDirty)
            If result = Windows.Forms.DialogResult.Yes Then
                Call Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
            End If
            mblnDirty = Modified.None
        End If
    End Sub
#End Region
End Class
