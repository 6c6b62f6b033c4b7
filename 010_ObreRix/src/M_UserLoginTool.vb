' Lists user login records in a grid and lets a user with permission remove another user's record.
' The shared clsUserLoginTool instance fills the grid on load and on Refresh. It refills the grid
' after each removal so the list shows what remains. Shown runs after Load, so the view-permission
' check happens once the grid is already filled, and the form closes if the check fails. Removing
' a record takes a click in column 6 of a data row, then a confirmation, then a passed password
' dialog, in that order.
Imports FMergeBusiness.clsData
Imports FMergeBusiness

Public Class M_UserLoginTool

    Dim pclsUser As New clsUserLoginTool

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub M_UserLoginTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsUser.gf_IntializeForm(Me.dgReportList)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub M_UserLoginTool_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnResult As Boolean
        blnResult = clsData.gf_ValidateAllowViewForm("LoginInfoTool", clsData.UserGroupId, True)
        If blnResult = False Then
            Me.Close()
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        pclsUser.gf_IntializeForm(Me.dgReportList)
    End Sub

    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        Dim strGropCode As String
        Dim strLoginId As String
        Dim strLogInKey As String
        Dim pfrmPasswordVerification As M_PasswordVerification
        Dim strUserName As String

        If Me.dgReportList.SelectedCells.Count > 0 Then

            ' Column 6 is matched by position, so reordering the grid columns changes which column
            ' starts a removal; RowIndex is -1 for the header row, so header clicks are skipped.
            If e.ColumnIndex = 6 AndAlso e.RowIndex >= 0 Then
                strLoginId = dgReportList.Rows(e.RowIndex).Cells("LoginId").Value
                strUserName = dgReportList.Rows(e.RowIndex).Cells("UserName").Value
                strGropCode = dgReportList.Rows(e.RowIndex).Cells("GroupCode").Value
                strLogInKey = dgReportList.Rows(e.RowIndex).Cells("LogInKey").Value

                ' A row with the current user's own login id is refused and shows the KickOwnSelf
                ' message instead, so a session cannot remove its own record.
                If strLoginId <> clsData.LoginId Then
                    If clsData.gf_KickOutUserInfo(strUserName) = Windows.Forms.DialogResult.OK Then
                        '//----------------------------------------------------------------
                        '// VERIFY PASSWORD.
                        '//----------------------------------------------------------------
                        pfrmPasswordVerification = New M_PasswordVerification
                        ' ShowDialog blocks until the dialog closes; only OkCancelMsg = 1 leads to
                        ' the delete and reload, and any other value leaves the grid as it was.
                        pfrmPasswordVerification.ShowDialog()

                        '//----------------------------------------------------------------
                        '// CHECK PASSWORD IS VERIFIED BY USER.
                        '//----------------------------------------------------------------
                        If pfrmPasswordVerification.OkCancelMsg = 1 Then

                            '//call function
                            pclsUser.gf_DeleteRecord(strLoginId, strGropCode, strLogInKey)

                            pclsUser.gf_IntializeForm(Me.dgReportList)
                        End If
                        pfrmPasswordVerification.Dispose()
                    End If

                Else
                    gclsError.gf_ErrorHandler("KickOwnSelf", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                End If

            End If

        End If
    End Sub

End Class
