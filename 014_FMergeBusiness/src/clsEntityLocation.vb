Partial Public Class clsEntity

    ''' <summary>
    ''' The file to import must be given.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        gf_Validate = True
        If txtLocation.Text.Trim = "" Then
            ErrorProvider.SetError(txtLocation, resourcesError.GetString("InvalidFile"))
            gf_Validate = False
        End If
    End Function

End Class
