''' <summary>
''' Shows the program's error and confirmation messages. A message is given either as an exception
''' or as a key into the error messages resource (ErrorMessages.restext).
''' </summary>
Public Class clsError

    ''' <summary>
    ''' Kinds of error logged for a cell of an imported worksheet.
    ''' </summary>
    Public Enum enumExceptionType
        MissingDataEntryPleaseCheck
        StringLengthExceeded
        MissingStartRangeCode
        MissingEndRangeCode
        SpaceFrontCode
        TextNotAllow
        NegativeNotAllow
        InvalidPercentage
        DecimalNumNotAllow
        InvalidYorBlank
        DupCategoryCode
        MissingInventoryCodeDescWhenYDefined
        InvalidInventoryCodeDescription
        DupEntityComb
        InvalidEntity
        InvalidEntityCodeDesc
        BothEntityExcludeAllCode
        InvalidInventory
        SpaceEndCode
    End Enum

    ''' <summary>
    ''' Shows the exception's message; with blnShowMsg False it is only traced.
    ''' </summary>
    Public Sub gf_ErrorHandler(ByVal inExeption As Exception, Optional ByVal blnShowMsg As Boolean = True)
        If blnShowMsg Then
            MessageBox.Show(inExeption.Message, Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            System.Diagnostics.Trace.WriteLine(inExeption.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Shows the message stored under errorKey, or errorKey itself when blnIsMessage is True.
    ''' </summary>
    Public Function gf_ErrorHandler(ByVal errorKey As String, Optional ByVal msgboxButton As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal msgBoxIncon As MessageBoxIcon = MessageBoxIcon.Error, Optional ByVal blnIsMessage As Boolean = False) As DialogResult

        Return MessageBox.Show(If(blnIsMessage, errorKey, resourcesError.GetString(errorKey)), _
                               Application.ProductName & " " & Application.ProductVersion, _
                               msgboxButton, msgBoxIncon)

    End Function

    ''' <summary>
    ''' Asks the Yes/No question stored under errorKey.
    ''' </summary>
    Public Function gf_DialogResult(ByVal errorKey As String) As DialogResult
        Return gf_ErrorHandler(errorKey, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    End Function

    Public Class resourcesError
        Private Shared gResourcesManager As Resources.ResourceManager

        Public Shared Sub InitializeResources()
            Dim assem As System.Reflection.Assembly = GetType(clsError).Assembly
            gResourcesManager = New Resources.ResourceManager("FMergeBusiness.ErrorMessages", assem)
            gResourcesManager.IgnoreCase = True
        End Sub

        Public Shared Function GetString(ByVal key As String) As String
            Try
                If gResourcesManager Is Nothing Then InitializeResources()
                Dim resxOutput As String = gResourcesManager.GetString(key)
                If resxOutput = Nothing Then Throw New Exception
                Return resxOutput
            Catch
                Return String.Format("[?:{0}]", key)
            End Try
        End Function

    End Class

End Class
