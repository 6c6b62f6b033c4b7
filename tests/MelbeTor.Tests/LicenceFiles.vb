' Writes licence XML files into Application.StartupPath for a test and deletes them on Dispose, so
' each test reads only the files it wrote. WriteSecurity and WriteInfo both go through Write,
' which records each path. FindAll is a separate recursive helper for finding controls of a type.
Imports System.IO

''' <summary>
''' The licence files the parts read beside the program (Application.StartupPath), written for a
''' test and removed after it.
''' </summary>
Public Class LicenceFiles
    Implements IDisposable

    ''' <summary>
    ''' Each path that Write produces is kept here so that Dispose can delete it.
    ''' </summary>
    Private ReadOnly mFiles As New List(Of String)

    ''' <summary>
    ''' trialVersion.ToString writes "True" or "False" into TrialVersion, and the version ends up in
    ''' M_Version, which the version check compares against the server.
    ''' </summary>
    Public Sub WriteSecurity(ByVal trialVersion As Boolean, ByVal activationKey As String, Optional ByVal version As String = "1.0.0.0")
        Write("FMerge_Security.lic",
              "<NewDataSet><M_SecurityInformation>" &
              "<CompanyName>Group Co</CompanyName><CompanyRegister>123-A</CompanyRegister><RegisterUser>Ann</RegisterUser>" &
              "<RegisterEmail>ann@localhost</RegisterEmail><RegisterUnique>U-42</RegisterUnique><RegisterKey>K</RegisterKey>" &
              "<ProductID>P-7</ProductID><ActivationKey>" & activationKey & "</ActivationKey><EntityAllow>25</EntityAllow>" &
              "<TrialVersion>" & trialVersion.ToString & "</TrialVersion>" &
              "</M_SecurityInformation><M_Version><Version>" & version & "</Version></M_Version></NewDataSet>")
    End Sub

    ''' <summary>
    ''' The value is written as the WebService element, so the caller can point the program at any
    ''' address.
    ''' </summary>
    Public Sub WriteInfo(ByVal webService As String)
        Write("FMerge_Info.lic", "<NewDataSet><M_CompanyInfo><WebService>" & webService & "</WebService></M_CompanyInfo></NewDataSet>")
    End Sub

    ''' <summary>
    ''' WriteAllText overwrites any file already there. A name written twice is listed twice, and
    ''' the second delete does nothing because File.Delete does not throw on a missing file.
    ''' </summary>
    Private Sub Write(ByVal name As String, ByVal xml As String)
        Dim path As String = IO.Path.Combine(Application.StartupPath, name)
        File.WriteAllText(path, xml)
        mFiles.Add(path)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each path As String In mFiles
            File.Delete(path)
        Next
    End Sub

    ''' <summary>
    ''' The controls of a type anywhere under a control.
    ''' </summary>
    Public Shared Function FindAll(Of T As Control)(ByVal parent As Control) As List(Of T)
        ' The parent itself is left out. The search is depth-first, so a child comes before its
        ' own children and before its later siblings.
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function
End Class
