' Stand-in for the update server's web service finWebService: answers the SOAP call
' gf_CurrentVersion on this machine with the version of its own setting (App.config).
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml

''' <summary>
''' Serves one SOAP operation through an HttpListener on a background thread. Listen takes each
''' request in turn and passes it to Answer. Answer returns the version given to the constructor
''' inside a gf_CurrentVersionResponse envelope, or a client fault for any other body. Stop closes
''' the listener, which ends the loop.
''' </summary>
Public Class UpdateServer
    Private Const ServiceNamespace As String = "http://tempuri.org/"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private mListener As New HttpListener
    Private mCurrentVersion As String
    Private mThread As Thread

    Public Sub New(ByVal prefix As String, ByVal currentVersion As String)
        mListener.Prefixes.Add(prefix)
        mCurrentVersion = currentVersion
    End Sub

    Public Shared Sub Main()
        Dim server As New UpdateServer(ConfigurationManager.AppSettings("Prefix"), ConfigurationManager.AppSettings("CurrentVersion"))
        server.Start()
        Console.WriteLine("finWebService on " & ConfigurationManager.AppSettings("Prefix") & " - Enter stops it.")
        Console.ReadLine()
        server.Stop()
    End Sub

    Public Sub Start()
        mListener.Start()
        mThread = New Thread(AddressOf Listen)
        mThread.IsBackground = True
        mThread.Start()
    End Sub

    Public Sub [Stop]()
        mListener.Close()
    End Sub

    Private Sub Listen()
        While mListener.IsListening
            Dim context As HttpListenerContext
            Try
                context = mListener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                context.Response.StatusCode = 500
            Finally
                context.Response.Close()
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Answers a gf_CurrentVersion request; anything else gets a SOAP fault.
    ''' </summary>
    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim request As New XmlDocument
        Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
            request.LoadXml(reader.ReadToEnd())
        End Using
        Dim ns As New XmlNamespaceManager(request.NameTable)
        ns.AddNamespace("soap", SoapNamespace)
        ns.AddNamespace("fin", ServiceNamespace)

        Dim body As String
        If request.SelectSingleNode("/soap:Envelope/soap:Body/fin:gf_CurrentVersion", ns) IsNot Nothing Then
            body = "<gf_CurrentVersionResponse xmlns=""" & ServiceNamespace & """><gf_CurrentVersionResult>" & _
                   System.Security.SecurityElement.Escape(mCurrentVersion) & "</gf_CurrentVersionResult></gf_CurrentVersionResponse>"
            context.Response.StatusCode = 200
        Else
            body = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Unknown operation</faultstring></soap:Fault>"
            context.Response.StatusCode = 500
        End If

        Dim bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & _
            "<soap:Envelope xmlns:soap=""" & SoapNamespace & """><soap:Body>" & body & "</soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub
End Class
