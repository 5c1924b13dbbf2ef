' Stand-in for the web server (Debian's mono-xsp4 fails to start on this Mono): serves the .asmx
' files of this folder through ASP.NET on the address and port given, answering one request at a
' time. Usage: mono bin/CurrencyService.exe [address [port]]   (default 127.0.0.1 8313)
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Web.Hosting

''' <summary>One HTTP request handed to ASP.NET: verb, headers and body as received.</summary>
Public Class WorkerRequest
    Inherits SimpleWorkerRequest
    Private ReadOnly verb, contenttype, soapaction As String
    Private ReadOnly body As Byte()
    Private ReadOnly port As Integer
    Public Status As Integer = 200
    Public ResponseType As String = "text/xml; charset=utf-8"

    Public Sub New(ByVal page As String, ByVal query As String, ByVal output As TextWriter, ByVal verb As String, ByVal contenttype As String, ByVal soapaction As String, ByVal body As Byte(), ByVal port As Integer)
        MyBase.New(page, query, output)
        Me.verb = verb
        Me.contenttype = contenttype
        Me.soapaction = soapaction
        Me.body = body
        Me.port = port
    End Sub

    Public Overrides Function GetHttpVerbName() As String
        Return verb
    End Function

    Public Overrides Function GetLocalPort() As Integer
        Return port
    End Function

    Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
        If index = HeaderContentType Then Return contenttype
        If index = HeaderContentLength Then Return body.Length.ToString()
        Return MyBase.GetKnownRequestHeader(index)
    End Function

    Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
        If String.Compare(name, "SOAPAction", True) = 0 Then Return soapaction
        Return MyBase.GetUnknownRequestHeader(name)
    End Function

    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return body
    End Function

    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function

    Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
        Status = statusCode
    End Sub

    Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
        If index = HeaderContentType Then ResponseType = value
    End Sub
End Class

''' <summary>Lives in the ASP.NET application domain of the folder.</summary>
Public Class Host
    Inherits MarshalByRefObject

    ''' <summary>No lease: without this the object is dropped after 5 idle minutes and the next request fails.</summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    Public Function Process(ByVal page As String, ByVal query As String, ByVal verb As String, ByVal contenttype As String, ByVal soapaction As String, ByVal body As Byte(), ByVal port As Integer, ByRef status As Integer, ByRef responsetype As String) As String
        Dim output As New StringWriter()
        Dim wr As New WorkerRequest(page, query, output, verb, contenttype, soapaction, body, port)
        HttpRuntime.ProcessRequest(wr)
        status = wr.Status
        responsetype = wr.ResponseType
        Return output.ToString()
    End Function
End Class

Module Program
    Sub Main(ByVal args As String())
        Dim address As String = If(args.Length > 0, args(0), "127.0.0.1")
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 8313)
        ' The folder of the .asmx files is the one above bin.
        Dim root As String = Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)).FullName
        Dim aspnet As Host = Nothing
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://" & address & ":" & port & "/")
        listener.Start()
        Console.WriteLine("Currency service stand-in on http://" & address & ":" & port & "/ (" & root & ")")
        Do
            Dim c As HttpListenerContext = listener.GetContext()
            Dim body As New MemoryStream()
            c.Request.InputStream.CopyTo(body)
            Dim status As Integer
            Dim responsetype As String = ""
            Dim answer As String = ""
            For tries As Integer = 1 To 2
                ' ASP.NET unloads its domain when web.config changes: a new one is made then.
                Try
                    If aspnet Is Nothing Then aspnet = CType(ApplicationHost.CreateApplicationHost(GetType(Host), "/", root), Host)
                    answer = aspnet.Process(c.Request.Url.AbsolutePath.TrimStart("/"c), c.Request.Url.Query.TrimStart("?"c), c.Request.HttpMethod, c.Request.ContentType, c.Request.Headers("SOAPAction"), body.ToArray(), port, status, responsetype)
                    Exit For
                Catch ex As AppDomainUnloadedException
                    aspnet = Nothing
                End Try
            Next
            Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(answer)
            c.Response.StatusCode = status
            c.Response.ContentType = responsetype
            c.Response.OutputStream.Write(bytes, 0, bytes.Length)
            c.Response.Close()
        Loop
    End Sub
End Module
