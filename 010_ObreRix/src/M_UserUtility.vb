' Shows a grid of user records with a Select checkbox column and saves the selections through a
' shared clsUserUtility instance. Load sets field length limits and clears the dirty flag. Shown
' fills the grid, restricts Select All and then checks view permission, closing the form if that
' check fails. Processing checks process permission, commits any pending cell edit, validates,
' saves and restarts the application on success.
Imports FMergeBusiness

Public Class M_UserUtility

    Dim pclsUserUtility As New FMergeBusiness.clsUserUtility
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    Dim DeleteDirty As Integer

    Private Sub M_UserUtility_Load(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) _
                                           Handles MyBase.Load
        '----------------
        'Set Max Length
        '----------------
        Call pclsUserUtility.gf_SetMaxlength(Me, "", Nothing)

        '---------------------------------------
        ' Set Default Data Dirty to False
        '---------------------------------------
        mblnDirty = False
    End Sub
    Private Sub M_UserUtility_Shown(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles MyBase.Shown
        Dim blnResult As Boolean

        Call pclsUserUtility.gf_IntializeForm(dgUserUtility)

        ' Only UserGroupId 2 keeps the Select All box enabled; this runs before the
        ' view-permission test below.
        If FMergeBusiness.clsData.UserGroupId <> 2 Then
            Me.chkCheckAll.Enabled = False
        End If

        blnResult = clsData.gf_ValidateAllowViewForm("UserUltilities", clsData.UserGroupId, False)
        If blnResult = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checking writes True and unchecking writes False into the Select cell of every row, and the
    ''' caption changes to name the action the next click will take.
    ''' </summary>
    Private Sub chkCheckAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCheckAll.CheckedChanged

        If chkCheckAll.Checked = True Then
            Me.chkCheckAll.Text = "Clear All"
            With dgUserUtility
                If .Rows.Count > 0 Then
                    For index As Integer = 0 To .Rows.Count - 1
                        .Rows(index).Cells("Select").Value = True
                    Next
                End If
            End With
        Else
            Me.chkCheckAll.Text = "Select All"
            With dgUserUtility
                If .Rows.Count > 0 Then
                    For index As Integer = 0 To .Rows.Count - 1
                        .Rows(index).Cells("Select").Value = False
                    Next
                End If
            End With
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        If clsData.gf_ValidateAllowProcessForm("UserUltilities", clsData.UserGroupId) Then
            ' Commits an edit still open in a cell, such as a checkbox just ticked, so that
            ' validation and saving read its value from the grid.
            Me.dgUserUtility.EndEdit(DataGridViewDataErrorContexts.LeaveControl)

            If pclsUserUtility.gf_Validate(dgUserUtility) Then
                If pclsUserUtility.gf_SaveRecord(dgUserUtility, Me.Name) Then
                    Application.Restart()
                Else
                    gclsError.gf_ErrorHandler("UserFailed", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                End If
            End If

            ' The dirty flag is reset whether validation or saving passed or failed, but only when
            ' process permission was granted.
            mblnDirty = FMergeBusiness.clsData.Modified.No

        End If
    End Sub

End Class
