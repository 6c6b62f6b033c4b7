' Keeps certain characters out of the report name box by discarding those keystrokes before they
' reach the text.
Imports FMergeBusiness.BusinessClass
Imports MelbeTor
Imports RalviRel.PublicClass
Imports System.Data.SqlClient
Imports ValsaNo.GeneralClass

Partial Public Class W_NTFS_TemplateSetup
    Inherits System.Windows.Forms.Form

    Private Sub txtReportName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReportName.KeyPress
        Try
            ' ASCII codes 92, 47, 42, 91, 93, 58 and 63 are \ / * [ ] : ?, and Handled stops the
            ' key from being typed.
            If Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 42 Or Asc(e.KeyChar) = 91 Or Asc(e.KeyChar) = 93 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
