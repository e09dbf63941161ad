' Stand-in for the maker's Software.asmx web service (SOAP 1.1, document/literal, namespace
' http://dalvotec.biz/), the service that 026's Software proxy calls: get_Version, get_News, Ping,
' get_EL and get_RC. It listens on this machine and answers from an XML data file (data/Software.xml)
' read at every request; the news go out as 008's Base64 BinaryFormatter blobs of 007's Infos. The
' licence look-ups (get_EL, get_RC) always refuse with a SOAP fault.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports DALVOTEC.Business.Utilities.Security.Encryption
Imports DALVOTEC.Web.Sito.BusinessLayer

Public Class SoftwareService
    Public Const Ns As String = "http://dalvotec.biz/"
    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly dataFile As String

    ''' <summary>
    ''' root is the address the clients put before "Software.asmx" (their webServiceRoot, e.g.
    ''' http://localhost:4433/dalvotec.biz/); dataFile holds the programs with versions and news.
    ''' </summary>
    Public Sub New(ByVal root As String, ByVal dataFile As String)
        listener.Prefixes.Add(root)
        Me.dataFile = dataFile
    End Sub

    Public Sub Start()
        listener.Start()
        Dim t As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Listen()
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Answers one POST of a SOAP envelope: the first element of the Body names the operation.
    ''' Any error becomes a SOAP fault with status 500, as ASP.NET web services send it (with a
    ''' detail element: a fault without one would tell of a header error).
    ''' </summary>
    Private Sub Answer(ByVal context As HttpListenerContext)
        If Not context.Request.Url.AbsolutePath.EndsWith("/Software.asmx", StringComparison.OrdinalIgnoreCase) Then
            context.Response.StatusCode = 404
            context.Response.Close()
            Return
        End If
        Dim body As New StringBuilder()
        Try
            Dim request As New XmlDocument()
            request.Load(context.Request.InputStream)
            Dim names As New XmlNamespaceManager(request.NameTable)
            names.AddNamespace("soap", SoapNs)
            Dim operation = TryCast(request.SelectSingleNode("/soap:Envelope/soap:Body/*", names), XmlElement)
            If operation Is Nothing OrElse operation.NamespaceURI <> Ns Then Throw New ArgumentException("Richiesta SOAP non valida")
            Using w = XmlWriter.Create(body, New XmlWriterSettings With {.ConformanceLevel = ConformanceLevel.Fragment})
                w.WriteStartElement(operation.LocalName & "Response", Ns)
                Run(operation, w)
                w.WriteEndElement()
            End Using
        Catch ex As Exception
            context.Response.StatusCode = 500
            body.Clear()
            Using w = XmlWriter.Create(body, New XmlWriterSettings With {.ConformanceLevel = ConformanceLevel.Fragment})
                w.WriteStartElement("soap", "Fault", SoapNs)
                w.WriteElementString("faultcode", "soap:Server")
                w.WriteElementString("faultstring", ex.Message)
                w.WriteElementString("detail", String.Empty)
                w.WriteEndElement()
            End Using
        End Try
        Dim envelope = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body>" & body.ToString() & "</soap:Body></soap:Envelope>"
        Dim bytes = Encoding.UTF8.GetBytes(envelope)
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Sub Run(ByVal operation As XmlElement, ByVal w As XmlWriter)
        Select Case operation.LocalName
            Case "get_Version"
                Dim program = FindProgram(Param(operation, "softwareName"))
                If program IsNot Nothing Then w.WriteElementString("get_VersionResult", Ns, program.GetAttribute("version"))
            Case "get_News"
                Dim program = FindProgram(Param(operation, "softwareName"))
                w.WriteStartElement("get_NewsResult", Ns)
                If program IsNot Nothing Then
                    For Each news In program.GetElementsByTagName("news").Cast(Of XmlElement)().Take(Integer.Parse(Param(operation, "Top"), CultureInfo.InvariantCulture))
                        w.WriteElementString("string", Ns, Serialization.Memory.Do(ToInfos(news)))
                    Next
                End If
                w.WriteEndElement()
            Case "Ping"
                w.WriteElementString("PingResult", Ns, "true")
            Case "get_EL", "get_RC"
                Throw New UnauthorizedAccessException("Licenza non riconosciuta per " & Param(operation, "sn"))
            Case Else
                Throw New NotSupportedException("Operazione sconosciuta: " & operation.LocalName)
        End Select
    End Sub

    Private Shared Function Param(ByVal operation As XmlElement, ByVal name As String) As String
        Dim e = operation.Item(name, Ns)
        Return If(e Is Nothing, String.Empty, e.InnerText)
    End Function

    ''' <summary>
    ''' The program element of the data file with that name (any case), or Nothing.
    ''' </summary>
    Private Function FindProgram(ByVal name As String) As XmlElement
        Dim data As New XmlDocument()
        data.Load(dataFile)
        Return data.DocumentElement.ChildNodes.OfType(Of XmlElement)().FirstOrDefault(
            Function(p) String.Equals(p.GetAttribute("name"), name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Each child element of a news item sets the Infos property of the same name (Titolo,
    ''' Contenuto, Link, Scadenza as yyyy-MM-dd, Importanza and Tipo by enum name).
    ''' </summary>
    Private Shared Function ToInfos(ByVal news As XmlElement) As Structures.Software.Infos
        Dim infos As New Structures.Software.Infos()
        For Each field In news.ChildNodes.OfType(Of XmlElement)()
            Dim p = GetType(Structures.Software.Infos).GetProperty(field.LocalName)
            If p Is Nothing Then Throw New InvalidDataException("Campo sconosciuto nelle news: " & field.LocalName)
            p.SetValue(infos, If(p.PropertyType.IsEnum, [Enum].Parse(p.PropertyType, field.InnerText),
                                 Convert.ChangeType(field.InnerText, p.PropertyType, CultureInfo.InvariantCulture)))
        Next
        Return infos
    End Function
End Class
