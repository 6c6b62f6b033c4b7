Imports System.IO
Imports System.Xml

''' <summary>
''' The security details the licence file (FMerge_Security.lic beside the program) grants: the
''' number of entities allowed and the machine's unique key. Nothing is granted that the licence
''' does not hold.
''' </summary>
Public Class clsSecurity

    Private iEntityAllow As Integer

    Public Sub New()
        Dim row As DataRow = pf_LicenseRow()
        If row IsNot Nothing AndAlso row.Table.Columns.Contains("EntityAllow") AndAlso Not IsDBNull(row("EntityAllow")) Then
            Integer.TryParse(CStr(row("EntityAllow")), iEntityAllow)
        End If
    End Sub

    ''' <summary>
    ''' Entities the licence allows; 0 when the licence holds none. clsLogin sets it from the
    ''' database and writes it back to the licence.
    ''' </summary>
    Public Property EntityAllow() As Integer
        Get
            Return iEntityAllow
        End Get
        Set(ByVal value As Integer)
            iEntityAllow = value
        End Set
    End Property

    ''' <summary>
    ''' The unique key the licence was registered with (RegisterUnique); "" without a licence.
    ''' </summary>
    Public Function gf_LoadUniqueKey() As String
        Dim row As DataRow = pf_LicenseRow()
        If row Is Nothing OrElse Not row.Table.Columns.Contains("RegisterUnique") Then Return ""
        Return If(IsDBNull(row("RegisterUnique")), "", CStr(row("RegisterUnique")))
    End Function

    Private Function pf_LicenseRow() As DataRow
        Try
            Dim ds As New DataSet
            Using fs As New FileStream(Path.Combine(Application.StartupPath, "FMerge_Security.lic"), FileMode.Open, FileAccess.Read)
                ds.ReadXml(XmlReader.Create(fs, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
            End Using
            Dim i As Integer = ds.Tables.IndexOf("M_SecurityInformation")
            If i = -1 OrElse ds.Tables(i).Rows.Count = 0 Then Return Nothing
            Return ds.Tables(i).Rows(0)
        Catch ex As IOException
            Return Nothing
        End Try
    End Function

End Class
