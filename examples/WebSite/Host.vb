' Stands in for IIS: Mono's System.Web runs the example site in an application domain of this
' process (ApplicationHost.CreateApplicationHost), one request at a time, and a small HttpListener
' front on 127.0.0.1 hands it the browser's requests.
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Web.Hosting

''' <summary>The site's application domain; Process runs one request through ASP.NET.</summary>
Public Class SiteHost
    Inherits MarshalByRefObject

    ''' <summary>The site in folder sitePath (its bin/ must hold this assembly), at "/".</summary>
    Public Shared Function Create(ByVal sitePath As String) As SiteHost
        Return CType(ApplicationHost.CreateApplicationHost(GetType(SiteHost), "/", Path.GetFullPath(sitePath)), SiteHost)
    End Function

    ''' <summary>headers: "Name: value" lines; body: the posted form, or Nothing.</summary>
    Public Function Process(ByVal method As String, ByVal pathAndQuery As String, ByVal headers As String(), ByVal body As Byte()) As Reply
        Dim parts As String() = pathAndQuery.TrimStart("/"c).Split(New Char() {"?"c}, 2)
        Dim page As String = If(parts(0) = String.Empty, "Default.aspx", Uri.UnescapeDataString(parts(0)))
        Dim request As New Request(page, If(parts.Length > 1, parts(1), String.Empty), method, headers, body)
        HttpRuntime.ProcessRequest(request)
        request.Done.WaitOne()
        Return request.Reply
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>Serves the site above bin/ on prefix (default http://127.0.0.1:8090/) until the process ends.</summary>
    Public Shared Sub Main(ByVal args As String())
        Dim prefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8090/")
        Dim host As SiteHost = Create(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".."))
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("DORSAZA example site on " & prefix & " (Ctrl-C stops it)")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Dim headers As String() = context.Request.Headers.AllKeys.Select(Function(k) k & ": " & context.Request.Headers(k)).ToArray()
                Dim body As New MemoryStream
                context.Request.InputStream.CopyTo(body)
                Dim reply As Reply = host.Process(context.Request.HttpMethod, context.Request.Url.PathAndQuery, headers, body.ToArray())
                context.Response.StatusCode = reply.Status
                For Each line As String In reply.Headers
                    Dim nameValue As String() = line.Split(New Char() {":"c}, 2)
                    If nameValue(0) <> "Content-Length" AndAlso nameValue(0) <> "Transfer-Encoding" Then context.Response.AppendHeader(nameValue(0), nameValue(1).Trim())
                Next
                context.Response.OutputStream.Write(reply.Body, 0, reply.Body.Length)
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

End Class

''' <summary>What ASP.NET answered: status, "Name: value" header lines, body.</summary>
<Serializable()> Public Class Reply
    Public Status As Integer = 200
    Public Headers As New List(Of String)
    Public Body As Byte() = New Byte() {}

    Public ReadOnly Property Text() As String
        Get
            Return System.Text.Encoding.UTF8.GetString(Body)
        End Get
    End Property

    ''' <summary>The value of header name, or Nothing.</summary>
    Public Function Header(ByVal name As String) As String
        Dim line As String = Headers.FirstOrDefault(Function(h) h.StartsWith(name & ":", StringComparison.OrdinalIgnoreCase))
        Return If(line Is Nothing, Nothing, line.Substring(name.Length + 1).Trim())
    End Function
End Class

''' <summary>One request: the method, the request headers and the posted body in; the reply out.</summary>
Friend Class Request
    Inherits SimpleWorkerRequest

    Public ReadOnly Done As New Threading.ManualResetEvent(False)
    Public ReadOnly Reply As New Reply
    Private ReadOnly page As String, method As String, headers As String(), body As Byte(), output As New MemoryStream

    Public Sub New(ByVal page As String, ByVal query As String, ByVal method As String, ByVal headers As String(), ByVal body As Byte())
        MyBase.New(page, query, TextWriter.Null)
        Me.page = page
        Me.method = method
        Me.headers = If(headers, New String() {})
        Me.body = If(body, New Byte() {})
    End Sub

    ' The base class takes what follows a page's first "/" for path info; pages in folders are whole paths.
    Public Overrides Function GetUriPath() As String
        Return "/" & page
    End Function

    Public Overrides Function GetFilePath() As String
        Return "/" & page
    End Function

    Public Overrides Function GetPathInfo() As String
        Return String.Empty
    End Function

    Public Overrides Function GetFilePathTranslated() As String
        Return Path.Combine(HttpRuntime.AppDomainAppPath, page.Replace("/"c, Path.DirectorySeparatorChar))
    End Function

    Public Overrides Function GetHttpVerbName() As String
        Return method
    End Function

    Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
        Dim line As String = headers.FirstOrDefault(Function(h) h.StartsWith(name & ":", StringComparison.OrdinalIgnoreCase))
        Return If(line Is Nothing, Nothing, line.Substring(name.Length + 1).Trim())
    End Function

    Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
        If index = HeaderContentLength AndAlso body.Length > 0 Then Return body.Length.ToString()
        Return GetUnknownRequestHeader(GetKnownRequestHeaderName(index))
    End Function

    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return body
    End Function

    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function

    Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
        Reply.Status = statusCode
    End Sub

    Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
        Reply.Headers.Add(GetKnownResponseHeaderName(index) & ": " & value)
    End Sub

    Public Overrides Sub SendUnknownResponseHeader(ByVal name As String, ByVal value As String)
        Reply.Headers.Add(name & ": " & value)
    End Sub

    Public Overrides Sub SendResponseFromMemory(ByVal data As Byte(), ByVal length As Integer)
        output.Write(data, 0, length)
    End Sub

    Public Overrides Sub EndOfRequest()
        Reply.Body = output.ToArray()
        Done.Set()
    End Sub

End Class
