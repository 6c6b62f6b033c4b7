' A form for keeping user groups, with a summary grid that lists the groups and a details tab that
' edits one group's name and description along with its company grid. Double-clicking a row puts
' that group's ID in sGroupID, and save and delete pass that ID to the business object. Clearing
' sGroupID makes the next save work on a new entry. A text change in either box sets mblnDirty.
' The close and tab-leave handlers read it to prompt before edits are lost.
Imports ObreRix.bsForm
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix

Public Class M_UserGroup
    Inherits bsForm

#Region "Definitions"

    Private pclsUserGroup As New clsUserGroup
    Private sGroupID As String
    Private mblnDirty As Modified
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the close handler runs, so tabpDetails_Leave skips its own prompt
    ''' instead of asking a second time.
    ''' </summary>
    Private ClickTime As Integer
    Private fMdiForm As New mdiMain

#End Region

    Private Sub M_UserGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' fMdiForm is created by this form's field initializer and is used here only for its
        ' ErrorProvider, so it is disposed together with this form.
        fMdiForm.Dispose()
    End Sub

#Region "Form Event"
    Private Sub M_UserGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsUserGroup
            .gf_SetMaxlength(Me, "M_UserGroup_Main")
            .gf_IntializeForm(dgvSummary, dgCompany)
        End With
        Me.txtGroupName.Focus()
    End Sub

    Private Sub M_UserGroup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not gf_ValidateAllowViewForm("UserGroup", clsData.UserGroupId, False) Then Me.Close()
    End Sub

#End Region

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click        'Save Button Click Event
        With pclsUserGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, sGroupID, txtGroupName, txtDescription) Then
                    .gf_SaveRecord(sGroupID, dgCompany, txtGroupName, txtDescription, Name)
                    ' Reloads the summary grid so the saved group appears. ClearForm fires
                    ' TextChanged, so the dirty flag must be reset after it.
                    .gf_IntializeForm(dgvSummary, dgCompany)       'Load table
                    ClearForm()
                    sGroupID = ""
                    Me.txtGroupName.Focus()
                    mblnDirty = Modified.No
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click    '(S)Save & Close Button Click Event
        With pclsUserGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, sGroupID, txtGroupName, txtDescription) Then
                    .gf_SaveRecord(sGroupID, dgCompany, txtGroupName, txtDescription, Name)
                    mblnDirty = Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsUserGroup
            If .gf_ValidateUserSecurities(False) Then
                .gf_DeleteRecord(sGroupID, Name)
                .gf_IntializeForm(dgvSummary, dgCompany)
                ClearForm()
                mblnDirty = Modified.No
                Me.tabInfomation.SelectTab("tabpSummary")
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click    'Cancel Button ClickEvent
        ClickTime = 1
        Dim dlgResult As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            ' Yes goes through the same validation as Save & Close; if validation fails, the form
            ' stays open and the dirty flag is unchanged.
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If

        ClickTime = 0
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtGroupName.TextChanged
        mblnDirty = Modified.Yes
    End Sub

#Region "TabControl"

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click   'Click (+)Button
        sGroupID = ""
        ClearForm()
        Me.tabInfomation.SelectTab("tabpDetails")
        mblnDirty = Modified.No
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick     'DataGrid Double Click Event
        ' An empty grid has no CurrentRow, so reading a cell would fail.
        If MyBase.dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        ' The first column of the summary grid holds the group ID that later saves and deletes
        ' target.
        sGroupID = FMergeBusiness.clsExtended.IsDBStrNull(MyBase.dgvSummary.dgvData.CurrentRow.Cells(0).Value)
        'Retrieve Data
        RetrieveFormData(sGroupID)
        tabInfomation.SelectTab("tabpDetails")
        Me.txtGroupName.Focus()
        DeleteDirty = 1
        ' Loading the record fires TextChanged and sets the flag to Yes, so it is reset here so
        ' the freshly loaded group counts as unedited.
        mblnDirty = Modified.No
    End Sub

#End Region

#Region "Private Procedures"
    Private Sub ClearForm()             'Clear Form
        Me.txtGroupName.Text = ""
        Me.txtDescription.Text = ""
    End Sub

    Private Sub RetrieveFormData(ByVal sGroupID As String)   'Retrieve Data for each field
        Dim daData As DataSet = pclsUserGroup.gf_RetrieveRecord(sGroupID)

        ' When no row matches, the text boxes keep whatever they held before.
        If daData.Tables(0).Rows.Count <= 0 Then Exit Sub
        With daData.Tables(0)
            If .Rows.Count > 0 Then
                Me.txtGroupName.Text = .Rows(0).Item("GroupName")
                Me.txtDescription.Text = .Rows(0).Item("Description")
            End If
        End With
    End Sub
#End Region

    Private Sub tabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.SelectedIndexChanged   'Click Tab Control
        ' Moving to the first tab throws away the details entry and reloads both grids, but only
        ' when nothing is pending.
        If tabInfomation.SelectedIndex = 0 Then
            ' Unsaved edits that failed to save keep the details tab open.
            If mblnDirty = Modified.Yes Then
                tabInfomation.SelectTab("tabpDetails")
                Exit Sub
            End If
            sGroupID = ""
            ClearForm()
            pclsUserGroup.gf_IntializeForm(dgvSummary, dgCompany)
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
        End If

        Me.txtGroupName.Focus()
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then Exit Sub
        If tabInfomation.Focused Then
            ' Any answer other than Yes discards the pending edits by clearing the flag; Yes saves
            ' and then starts a new entry.
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                mblnDirty = Modified.No
            End If
        End If
    End Sub

End Class
