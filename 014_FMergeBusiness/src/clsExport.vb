' Fills and checks the export location field of a form. The initializer shows the console default
' directory in the location box, disables the box, and returns the menu description for the export
' entry through Name. The validator clears earlier errors, then fails with a resource message on
' the box if the location is blank or its folder does not exist.
Imports DrateTix
Partial Public Class clsExport
    Inherits clsData


#Region "Methods"

    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overloads Function gf_IntializeForm(ByRef txtExportLocation As FMerge_TextBox, ByRef Name As String, ByRef sConsoleDefaultDir As String) As Boolean

        Dim strSql As String
        Dim dsData As DataSet
        Try
            With txtExportLocation
                .Text = sConsoleDefaultDir
                .Enabled = False
            End With

            'Get the text for hte sharing folder . this is not use now
            strSql = "SELECT Description FROM M_Menu WITH (NOLOCK) WHERE Code= 'T_Export'"
            ' If no row matches, Name keeps the value the caller passed in.
            dsData = clsConnection.gf_ExecuteDataset(strSql)
            With dsData.Tables(0)
                If .Rows.Count > 0 Then
                    Name = CStr(.Rows(0).Item("Description"))
                End If
            End With
            ' Set only after every step succeeds; if an exception reaches the handler, the
            ' function returns False.
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' <H1>Summary:</H1>
    ''' Thuc hien kiem tra du lieu nhap vao
    ''' </summary> 
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtImportLocation As FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clearing first means only the error from this call stays on the box.
            ErrorProvider.Clear()

            ' Trim makes a whitespace-only entry such as "   " count as blank.
            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                ' Only the blank case moves focus back to the box.
                txtImportLocation.Focus()
                Return False
            End If
            'Check exists folder
            If (clsExtended.CheckFolderExists(txtImportLocation.Text) = False) Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If

            Return gf_Validate

        Catch ex As Exception
            ' Any exception during the checks makes validation fail.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

End Class
