Imports FMergeBusiness

''' <summary>
''' Login: checks the user against M_User through clsLogin, takes a network seat for the licence,
''' and goes on to company selection.
''' </summary>
Public Class M_Login
    Dim pclsLogin As New FMergeBusiness.clsLogin
    Dim pclsMain As New clsMain

    Private Sub M_Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtUserId.Text = ""
        txtPassword.Text = ""
        mdiMain.MenuStrip.Enabled = False
    End Sub

    Private Function pf_Validate() As Boolean
        mdiMain.ErrorProvider.Clear()

        If txtUserId.Text.Trim = "" Then
            mdiMain.ErrorProvider.SetError(txtUserId, clsError.resourcesError.GetString("UserId"))
            txtUserId.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If pf_Validate() = False Then Exit Sub

        ' The licence's seat count and version come before the user is looked up.
        If pclsLogin.gf_NetworkCount(gActivationKey) = False Then Exit Sub
        If pclsLogin.gf_NetworkVersion() = False Then Exit Sub

        If pclsLogin.gf_RetrieveRecord(txtUserId, txtPassword, gServer_Standalone, gServer_ActiveDirectory) Then
            Me.Hide()
            pclsMain.ShowForm("M_CompanySelection", "", "")
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Call pclsLogin.gf_LogoutExitDeleteKey()
        Application.Exit()
    End Sub

    Private Sub txtUserId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserId.TextChanged
        mdiMain.ErrorProvider.Clear()
    End Sub
End Class
