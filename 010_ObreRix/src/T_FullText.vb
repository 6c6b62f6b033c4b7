' Shows a form that closes itself unless the current user group passes the "COAMapping" view check
' and the shared clsFullText instance initialises. Its Process button saves through that same
' instance and restarts the application.
Imports FMergeBusiness

''' <summary>
''' Opens form to update full text
''' </summary>
Public Class T_FullText

#Region "members"
    Private pclsFullText As New clsFullText()
#End Region

#Region "event handlers"

#Region "form"
    Private Sub T_FullText_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, False) Then
            Me.Close()
            Return
        End If

        ' When initialisation fails, an information message is shown before closing, so the
        ' toolbar never runs on an uninitialised instance.
        If Not pclsFullText.gf_IntializeForm() Then
            gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, _
                                    True)
            Me.Close()
            Return
        End If
    End Sub
#End Region

#Region "toolbar"
    ''' <summary>
    ''' exit back to previous form
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

#Region "button"
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        With pclsFullText
            ' Saving and restarting happen only when the network check passes; otherwise nothing
            ' visible happens here.
            If .gf_ValidateSystemNetwork Then
                .gf_SaveRecord()
                Application.Restart()
            End If
        End With
    End Sub
#End Region

#End Region

End Class
