Imports System.IO

''' <summary>
''' The licence of this copy as FMerge_Security.lic beside the program holds it (table
''' M_SecurityInformation), read afresh on each use so that it shows the licence as it now stands.
''' </summary>
Module modLicense

    Public Structure LicenseStructure
        Public CompanyName As String
        Public RegisterUser As String
        Public RegisterUnique As String
        Public ProductID As String
        Public ActivationKey As String
        Public EntityAllow As String
        Public TrialVersion As Boolean
    End Structure

    ''' <summary>
    ''' An empty structure when the licence file can't be read.
    ''' </summary>
    Public ReadOnly Property myLicenseStructure() As LicenseStructure
        Get
            Dim myLicense As New LicenseStructure
            Dim dsSecurity As New DataSet
            Try
                Using fs As New FileStream(Application.StartupPath & "\FMerge_Security.lic", FileMode.Open, FileAccess.Read)
                    dsSecurity.ReadXml(fs)
                End Using
            Catch ex As Exception
                Return myLicense
            End Try

            Dim dtSecurity As DataTable = dsSecurity.Tables("M_SecurityInformation")
            If dtSecurity Is Nothing Then Return myLicense
            For Each row As DataRow In dtSecurity.Rows
                myLicense.CompanyName = row.Item("CompanyName").ToString
                myLicense.RegisterUser = row.Item("RegisterUser").ToString
                myLicense.RegisterUnique = row.Item("RegisterUnique").ToString
                myLicense.ProductID = row.Item("ProductID").ToString
                myLicense.ActivationKey = row.Item("ActivationKey").ToString
                If dtSecurity.Columns.Contains("EntityAllow") Then myLicense.EntityAllow = row.Item("EntityAllow").ToString
                myLicense.TrialVersion = CBool(row.Item("TrialVersion").ToString)
            Next
            Return myLicense
        End Get
    End Property

End Module
