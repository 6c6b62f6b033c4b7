Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended

Imports FMergeBusiness.clsSecurity

Public Class M_PasswordVerification
    ''' <summary>
    ''' User to Indicate Msg is Yes or No
    ''' </summary>
    ''' <remarks></remarks>
    Public OkCancelMsg As Integer

    ''' <summary>
    ''' Clear the Fields - Set the focus to first control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub M_PasswordVerification_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtPassword.Text = ""
        txtConfirmPassword.Text = ""
    End Sub

    ''' <summary>
    ''' Validate the passwords entered by the user
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Validation() As Boolean

        Try
            ' Clear earlier errors so only the current failure is shown.
            ErrorProvider.Clear()
            ' Sets the result to True, so reaching the end of the Try without an early Return
            ' means both checks passed.
            Validation = True
            'password verificaitons
            If txtPassword.Text <> txtConfirmPassword.Text Then
                ErrorProvider.SetError(txtPassword, resourcesError.GetString("InvalidConfirmPassword"))
                Return False
            ElseIf Not gf_PasswordVerification(gServer_Standalone, txtPassword.Text) Then
                ErrorProvider.SetError(txtPassword, resourcesError.GetString("InvalidPassword"))
                Return False
            End If

        Catch ex As Exception
            ' Any exception during the checks counts as a failed validation and keeps the dialog
            ' open.
            ErrorProvider.SetError(txtPassword, resourcesError.GetString("FormValidateFailed"))
            Return False
        End Try
    End Function

    ''' <summary>
	''' Processing of Okay Button 
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Validation() Then
            ' Callers read 1 as confirmed and Cancel sets 0. This is set only after validation
            ' passes.
            OkCancelMsg = 1
            Me.Close()
        End If
    End Sub

    ''' <summary>
	''' Processing of Cancel button
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        OkCancelMsg = 0
        Me.Close()
    End Sub

End Class
