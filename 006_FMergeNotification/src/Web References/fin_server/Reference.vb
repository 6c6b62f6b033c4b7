Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace fin_server

    ''' <summary>
    ''' Proxy of the update server's web service. clsNotification points Url at the address of
    ''' FMerge_Info.lic and asks it for the current version of a product.
    ''' </summary>
    <WebServiceBinding(Name:="finWebServiceSoap", [Namespace]:="http://tempuri.org/")> _
    Public Class finWebService
        Inherits SoapHttpClientProtocol

        <SoapDocumentMethod("http://tempuri.org/gf_CurrentVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function gf_CurrentVersion(ByVal strProduct As String) As String
            Dim results() As Object = Me.Invoke("gf_CurrentVersion", New Object() {strProduct})
            Return CType(results(0), String)
        End Function

    End Class

End Namespace
