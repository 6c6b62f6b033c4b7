''' <summary>
''' Online registration of a network server: asks the licence server for the server key of a
''' product key, secure code and number of users.
''' </summary>
Public Class clsM_RegisterUser

    ''' <summary>
    ''' The licence server cannot be had here: it refuses, so no server key ("") comes back and the
    ''' keys must be entered by hand.
    ''' </summary>
    Public Function gf_RetrieveServerKey(ByVal strProductKey As String, ByVal strSecureCode As String, ByVal intUserCount As Integer, ByVal strWebService As String) As String
        Return ""
    End Function

End Class
