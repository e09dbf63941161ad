Imports System.IO
Imports System.Xml
Imports System.IO.Compression
Imports System.Text
Imports System.Net.Mail
Imports ICSharpCode.SharpZipLib.Zip.Compression.Streams
Imports System.Xml.Serialization

Namespace Encryption
Public Class Serialization
    Public Class File
        ''' <summary>
        ''' Serializes the object graph with BinaryFormatter into fileName and replaces any existing
        ''' file; if a type in the graph isn't serializable, Serialize throws.
        ''' </summary>
        Public Sub [Do](ByVal fileName As String, ByVal ToSerialize As Object)
            Try
                Dim fs As Stream = System.IO.File.Open(fileName, FileMode.Create)
                Dim formatter As System.Runtime.Serialization.IFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                formatter.Serialize(fs, ToSerialize)
                fs.Close()
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' A missing file returns Nothing instead of throwing; an existing file must hold only
        ''' types that AllowedTypesBinder accepts.
        ''' </summary>
        Public Function UnDo(ByVal fileName As String) As Object
            Try
                If Not System.IO.File.Exists(fileName) Then Return Nothing
                Dim fs As Stream = System.IO.File.Open(fileName, FileMode.Open)
                Dim formatter As System.Runtime.Serialization.IFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                ' The binder is consulted for each type named in the stream before any instance is
                ' created, and it throws for any type it doesn't allow.
                formatter.Binder = New AllowedTypesBinder
                Dim result As Object = formatter.Deserialize(fs)
                fs.Close()
                Return result
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Reads from the caller's stream at its current position and doesn't close it. The Simple
        ''' assembly format resolves assemblies without their full version.
        ''' </summary>
        Public Function UnDo(ByVal FileStream As Stream) As Object
            Try
                Dim formatter As System.Runtime.Serialization.IFormatter
                Dim newFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                newFormatter.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
                newFormatter.Binder = New AllowedTypesBinder
                formatter = newFormatter
                Return formatter.Deserialize(FileStream)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Class [Byte]
            ''' <summary>
            ''' Returns Nothing both for a missing file and for an empty one, so the result alone
            ''' doesn't tell these cases apart.
            ''' </summary>
            Public Shared Function Read(ByVal fullPath As String) As Byte()
                Dim buffer As Byte() = Nothing
                Try
                    If (System.IO.File.Exists(fullPath)) Then
                        Dim fileObj As FileInfo = New FileInfo(fullPath)
                        Dim fs As FileStream = fileObj.OpenRead()
                        Dim fileLength As Long = fs.Length

                        If (fileLength > 0) Then
                            ' VB array bounds are inclusive, so an upper bound of fileLength - 1
                            ' gives exactly fileLength bytes.
                            buffer = New Byte(fileLength - 1) {}
                            fs.Read(buffer, 0, fileLength)
                        End If
                        fs.Close()
                    End If
                Catch ex As Exception
                    Throw ex
                End Try

                Return buffer
            End Function


            ''' <summary>
            ''' Creates the target folder first if it is missing. FileMode.CreateNew makes the
            ''' FileStream throw IOException when the file already exists, so an existing file is
            ''' never overwritten.
            ''' </summary>
            Public Shared Sub Write(ByVal fullPath As String, ByVal bytes As Byte())
                Try
                    'verifico se existe o path, caso nao cria.
                    Dim tempPath As String = Path.GetDirectoryName(fullPath)
                    If Not Directory.Exists(tempPath) Then
                        Directory.CreateDirectory(tempPath)
                    End If

                    Dim bufferStream As FileStream = New FileStream(fullPath, FileMode.CreateNew)
                    Dim writeFile As BinaryWriter = New BinaryWriter(bufferStream)
                    ' BinaryWriter.Write(Byte()) writes the raw bytes with no length prefix, so
                    ' Read returns the same bytes.
                    writeFile.Write(bytes)
                    writeFile.Close()
                    bufferStream.Close()
                Catch ex As Exception
                    Throw ex
                End Try
            End Sub
        End Class
    End Class

    Public Class Memory

        ''' <summary>
        ''' Reverses the string returned by [Do]: the Base64 text is decoded and passed to the byte
        ''' overload. Text that isn't valid Base64 throws FormatException.
        ''' </summary>
        Public Shared Function UnDo(ByVal ToDeserialize As String) As Object
            Try
                Return UnDo(Convert.FromBase64String(ToDeserialize))
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Shared Function UnDo(ByVal ToDeserialize As Byte()) As Object
            Try
                Dim result() As Byte = ToDeserialize
                Dim formatter As System.Runtime.Serialization.IFormatter
                Dim ms As New MemoryStream(result)

                ms.Seek(0, SeekOrigin.Begin)

                Dim fFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                ' Uses the same Simple assembly format and type whitelist as File.UnDo(Stream), so
                ' in-memory data goes through the same type check.
                fFormatter.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
                fFormatter.Binder = New AllowedTypesBinder
                formatter = fFormatter
                Return formatter.Deserialize(ms)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns only the Base64 text; passing Nothing means the byte array handed back is
        ''' discarded.
        ''' </summary>
        Public Overloads Shared Function [Do](ByVal ToSerialize As Object) As String
            Try
                Return [Do](ToSerialize, Nothing)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' No binder is set here because the whitelist applies only when reading. The bytes come
        ''' back both as Base64 text and through [return], which is set to Nothing first and stays
        ''' Nothing if serialization throws.
        ''' </summary>
        Public Overloads Shared Function [Do](ByVal ToSerialize As Object, ByRef [return] As Byte()) As String
            Dim returnString As String = String.Empty
            [return] = Nothing

            Try
                Dim result() As Byte
                Dim formatter As System.Runtime.Serialization.IFormatter
                Dim ms As New MemoryStream()

                formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Serialize(ms, ToSerialize)

                ms.Seek(0, SeekOrigin.Begin)

                result = New Byte(ms.Length) {}
                Dim i As Integer
                i = ms.Read(result, 0, 20)
                While (i < ms.Length)
                    result(i) = Convert.ToByte(ms.ReadByte)
                    i = i + 1
                End While
                ms.Close()

                ' The string and the array carry the same bytes, so either one can be passed to
                ' the matching UnDo overload.
                returnString = Convert.ToBase64String(result)
                [return] = result
            Catch ex As Exception
                Throw ex
            End Try

            Return returnString
        End Function
    End Class

    ''' <summary>
    ''' Binds only the types that the application itself serializes: those of its own DALVOTEC
    ''' assemblies, the framework's plain values, enums, arrays and generic collections of them,
    ''' IPAddress and the VB Collection. Any other type named in the data is refused before it is
    ''' created.
    ''' </summary>
    Private Class AllowedTypesBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' With False, Type.GetType returns Nothing instead of throwing for a name it can't
        ''' resolve, so unknown and disallowed types end in the same SerializationException, which
        ''' names the type.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName, False)
            If t Is Nothing OrElse Not Allowed(t) Then Throw New System.Runtime.Serialization.SerializationException("Tipo non consentito: " & typeName)
            Return t
        End Function

        Private Shared Function Allowed(ByVal t As Type) As Boolean
            ' An array is judged by its element type, so String()() comes down to String.
            If t.IsArray Then Return Allowed(t.GetElementType)
            ' For a closed generic type, every type argument must pass, and then its open
            ' definition is checked. Example: List(Of Guid) passes because Guid is listed and
            ' List(Of ) is in System.Collections.Generic of the core library; Nullable(Of Integer)
            ' passes through Integer being primitive and Nullable(Of ) being listed.
            If t.IsGenericType AndAlso Not t.IsGenericTypeDefinition Then
                For Each argument As Type In t.GetGenericArguments
                    If Not Allowed(argument) Then Return False
                Next
                t = t.GetGenericTypeDefinition
            End If
            ' A type from any assembly whose name starts with DALVOTEC passes on that test alone;
            ' the types of its serialized members are named in the stream and come through
            ' BindToType one by one.
            If t.Assembly.GetName.Name.StartsWith("DALVOTEC") Then Return True
            ' Generic collections pass only if they are defined in the same assembly as Object, so
            ' a System.Collections.Generic type from any other assembly is refused.
            Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(Object) OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(Date) OrElse t Is GetType(TimeSpan) OrElse t Is GetType(Guid) OrElse t Is GetType(DBNull) OrElse t Is GetType(Nullable(Of )) OrElse t Is GetType(System.Net.IPAddress) OrElse t Is GetType(Microsoft.VisualBasic.Collection) OrElse (t.Assembly Is GetType(Object).Assembly AndAlso t.Namespace = "System.Collections.Generic")
        End Function
    End Class

    ''' <summary>
    ''' Converts a System.Net.Mail.MailMessage to XML text and back through the DalvotecSMM wrapper,
    ''' whose WriteXml and ReadXml define the format.
    ''' </summary>
    Public Class MailMessage
        Public Event [error](ByVal description As String)

        ''' <summary>
        ''' Reads text produced by [Do]; the string is encoded as UTF-8 bytes and parsed from a
        ''' memory stream.
        ''' </summary>
        Public Function UnDo(ByVal XMLemail As String) As System.Net.Mail.MailMessage
            Dim Email As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage

            Try
                Dim xs As XmlSerializer = New XmlSerializer(GetType(DalvotecSMM))
                Dim memStream As System.IO.MemoryStream = New System.IO.MemoryStream(StringToUTF8ByteArray(XMLemail))
                Dim xtw As Object = New XmlTextWriter(memStream, Encoding.UTF8)
                Dim settings As New XmlReaderSettings()
                ' With DTD processing prohibited, a DOCTYPE makes the reader throw, and with no
                ' resolver the reader loads no external resource.
                settings.DtdProcessing = DtdProcessing.Prohibit
                settings.XmlResolver = Nothing
                ' XmlSerializer creates DalvotecSMM through its parameterless constructor and then
                ' calls ReadXml, which fills the message that constructor made.
                Dim wrapper As DalvotecSMM = CType(xs.Deserialize(XmlReader.Create(memStream, settings)), DalvotecSMM)
                Email = wrapper.Email
            Catch ex As Exception
                Throw ex
            End Try

            Return Email
        End Function

        ''' <summary>
        ''' The message must have From set, because WriteXml reads From.DisplayName and From.Address
        ''' without checking for Nothing.
        ''' </summary>
        Public Function [Do](ByVal email As System.Net.Mail.MailMessage) As String
            Dim returnXML As String = String.Empty

            Try
                Dim wrapper As DalvotecSMM = New DalvotecSMM(email)
                Dim xs As XmlSerializer = New XmlSerializer(GetType(DalvotecSMM))
                Dim xmlString As String = String.Empty
                Dim s As System.IO.MemoryStream = New System.IO.MemoryStream

                Dim newXs As XmlSerializer = New XmlSerializer(GetType(DalvotecSMM))
                Dim xtw As Object = New XmlTextWriter(s, Encoding.UTF8)

                ' XmlSerializer writes a DalvotecSMM root element around whatever WriteXml writes,
                ' which gives the DalvotecSMM/MailMessage paths that ReadXml looks up.
                newXs.Serialize(xtw, wrapper)
                s = xtw.BaseStream
                xmlString = UTF8ByteArrayToString(s.ToArray())

                ' The UTF-8 writer begins the stream with a byte-order mark, and GetString keeps
                ' it as a leading character; cutting at the first '<' removes it.
                returnXML = xmlString.Substring(xmlString.IndexOf("<"))
            Catch ex As Exception
                Throw ex
            End Try

            Return returnXML
        End Function

        Private Function UTF8ByteArrayToString(ByVal characters As Byte()) As String
            Dim utf8 As New System.Text.UTF8Encoding()
            Return utf8.GetString(characters)
        End Function

        Private Function StringToUTF8ByteArray(ByVal pXmlString As String) As Byte()
            Dim utf8 As New System.Text.UTF8Encoding()
            Return utf8.GetBytes(pXmlString)
        End Function

        ''' <summary>
        ''' Wraps one MailMessage for XmlSerializer. WriteXml and ReadXml must agree on element
        ''' names, attribute names and which sections are optional.
        ''' </summary>
        Public Class DalvotecSMM
            Implements IXmlSerializable

            Private _mail As System.Net.Mail.MailMessage

            ''' <summary>
            ''' Returning Nothing is the usual implementation of IXmlSerializable.GetSchema.
            ''' </summary>
            Private Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
                Return Nothing
            End Function

            Public Property Email() As System.Net.Mail.MailMessage
                Get
                    Return _mail
                End Get
                Set(ByVal value As System.Net.Mail.MailMessage)
                    _mail = value
                End Set
            End Property

            ''' <summary>
            ''' Returns Nothing both when the node is absent and when the XPath lookup throws; each
            ''' caller's Nothing check decides whether that section is optional.
            ''' </summary>
            Private Function getConfigSection(ByVal xml As XmlDocument, ByVal nodePath As String) As XmlNode
                Dim node As XmlNode = Nothing

                Try
                    node = xml.SelectSingleNode(nodePath)
                Catch ex As Exception
                End Try

                Return node
            End Function

            Private Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
                Try
                    Dim xml As New XmlDocument()
                    ' Loads the wrapper element into a document so each section can be looked up
                    ' by path.
                    xml.Load(reader)

                    Dim messageNode As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage")
                    ' Reads back the attributes WriteXml writes: IsBodyHtml as True or False text,
                    ' and Priority as the enum's number, for example MailPriority.High as 2. If
                    ' either attribute is missing, NullReferenceException is thrown.
                    Me.Email.IsBodyHtml = Convert.ToBoolean(messageNode.Attributes("IsBodyHtml").Value)
                    Me.Email.Priority = Convert.ToInt16(messageNode.Attributes("Priority").Value)

                    'email from
                    Dim from As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/From")
                    ' The From node is required, and a missing one throws at the first use.
                    ' DisplayName is optional because WriteXml leaves it out when it is empty.
                    Dim DisplayName As String = String.Empty
                    If (from.Attributes("DisplayName") IsNot Nothing) Then
                        DisplayName = from.Attributes("DisplayName").Value
                    End If
                    ' MailAddress checks the address text and throws FormatException if it is
                    ' malformed.
                    Dim iFrom As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(from.InnerText, DisplayName)
                    Me.Email.From = iFrom

                    'email to
                    Dim emailTO As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/To/Addresses")
                    ' To/Addresses is required; WriteXml always writes it, even with no
                    ' recipients. Each child element becomes one To address.
                    For Each e As XmlNode In emailTO.ChildNodes
                        Dim eDisplayName As String = String.Empty
                        If (e.Attributes("DisplayName") IsNot Nothing) Then
                            eDisplayName = e.Attributes("DisplayName").Value
                        End If
                        Dim iTo As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(e.InnerText, eDisplayName)

                        Me.Email.To.Add(iTo)
                    Next

                    'email cc
                    Dim emailCC As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/CC/Addresses")
                    ' CC, Bcc, attachments, views and linked resources are written only when they
                    ' have entries, so a missing section here is normal.
                    If (Not emailCC Is Nothing) Then
                        For Each e As XmlNode In emailCC.ChildNodes
                            Dim eDisplayName As String = String.Empty
                            If (e.Attributes("DisplayName") IsNot Nothing) Then
                                eDisplayName = e.Attributes("DisplayName").Value
                            End If
                            Dim iCC As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(e.InnerText, eDisplayName)

                            Me.Email.CC.Add(iCC)
                        Next
                    End If

                    'email bcc
                    Dim emailBCC As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/Bcc/Addresses")
                    If (Not emailBCC Is Nothing) Then
                        For Each e As XmlNode In emailBCC.ChildNodes
                            Dim eDisplayName As String = String.Empty
                            If (e.Attributes("DisplayName") IsNot Nothing) Then
                                eDisplayName = e.Attributes("DisplayName").Value
                            End If
                            Dim iBCC As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(e.InnerText, eDisplayName)

                            Me.Email.Bcc.Add(iBCC)
                        Next
                    End If

                    'email attachments
                    Dim attachments As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/Attachments/Files")
                    If (Not attachments Is Nothing) Then
                        For Each fileNode As XmlNode In attachments.ChildNodes
                            Dim data As String = fileNode.InnerText
                            ' Attachment bytes come back from Base64 text into a MemoryStream,
                            ' which the Attachment then uses as its content, so the stream stays
                            ' open.
                            Dim attStream As System.IO.MemoryStream = New System.IO.MemoryStream(Convert.FromBase64String(data))

                            ' The Name attribute is required; it gives the attachment's file name.
                            Dim iAttachment As System.Net.Mail.Attachment = New System.Net.Mail.Attachment(attStream, fileNode.Attributes("Name").Value)
                            Me.Email.Attachments.Add(iAttachment)
                        Next
                    End If

                    'email alternateView
                    Dim alternateViews As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/AlternateViews/Views")
                    If (Not alternateViews Is Nothing) Then
                        For Each viewNode As XmlNode In alternateViews.ChildNodes
                            ' Alternate views are restored before linked resources because each
                            ' resource finds its parent view by ContentId.
                            Dim iAlternateView As System.Net.Mail.AlternateView = New System.Net.Mail.AlternateView(revertStream(viewNode.InnerText))

                            iAlternateView.ContentId = viewNode.Attributes("ContentId").Value
                            iAlternateView.ContentType.Boundary = viewNode.Attributes("ContentType.Boundary").Value
                            iAlternateView.ContentType.CharSet = viewNode.Attributes("ContentType.CharSet").Value
                            iAlternateView.ContentType.MediaType = viewNode.Attributes("ContentType.MediaType").Value
                            iAlternateView.ContentType.Name = viewNode.Attributes("ContentType.Name").Value
                            iAlternateView.TransferEncoding = CType(viewNode.Attributes("TransferEncoding").Value, System.Net.Mime.TransferEncoding)

                            Me.Email.AlternateViews.Add(iAlternateView)
                        Next
                    End If

                    'email linkedResources
                    Dim linkedResources As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/LinkedResources/Views")
                    If (Not linkedResources Is Nothing) Then
                        For Each resourceNode As XmlNode In linkedResources.ChildNodes
                            Dim iLinkedResource As System.Net.Mail.LinkedResource = New System.Net.Mail.LinkedResource(revertStream(resourceNode.InnerText))

                            iLinkedResource.ContentId = resourceNode.Attributes("ContentId").Value
                            iLinkedResource.TransferEncoding = CType(resourceNode.Attributes("TransferEncoding").Value, System.Net.Mime.TransferEncoding)

                            ' Each resource records its parent view's ContentId and goes to the
                            ' first view with that ContentId, so if two views share an id, all
                            ' their resources end up on the first one.
                            Dim alternateViewContentId As String = resourceNode.Attributes("alternateView.ContentId").Value
                            Dim bindSuccess As Boolean = False

                            If (Not Me.Email.AlternateViews.Count <= 0) Then
                                For Each view As AlternateView In Me.Email.AlternateViews
                                    If (view.ContentId = alternateViewContentId) Then
                                        view.LinkedResources.Add(iLinkedResource)
                                        bindSuccess = True
                                        Exit For
                                    End If
                                Next
                            End If

                            If (Not bindSuccess) Then
                                ' If a resource's parent id matches no restored view, the whole
                                ' read fails.
                                Throw New Exception("Not possible to bind linked resource [" & iLinkedResource.ContentId & "] to parent alternate view [" & alternateViewContentId & "]")
                            End If
                        Next
                    End If

                    'email subject
                    Dim subject As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/Subject")
                    ' Subject and Body are required; a missing node throws NullReferenceException.
                    Me.Email.Subject = subject.InnerText

                    'email body
                    Dim body As XmlNode = getConfigSection(xml, "DalvotecSMM/MailMessage/Body")
                    Me.Email.Body = body.InnerText
                Catch ex As Exception
                    Throw ex
                End Try
            End Sub

            ''' <summary>
            ''' Writes one MailMessage element. When Email is Nothing, nothing is written, and
            ''' ReadXml then finds no MailMessage node and throws.
            ''' </summary>
            Private Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
                Try
                    If (Not Me.Email Is Nothing) Then
                        writer.WriteStartElement("MailMessage")

                        ' Priority is written as its number, for example High as 2, which ReadXml
                        ' turns back into the enum.
                        writer.WriteAttributeString("Priority", Convert.ToInt16(Me.Email.Priority).ToString())
                        writer.WriteAttributeString("IsBodyHtml", Me.Email.IsBodyHtml.ToString())

                        'email from
                        writer.WriteStartElement("From")
                        If (Not String.IsNullOrEmpty(Me.Email.From.DisplayName)) Then
                            writer.WriteAttributeString("DisplayName", Me.Email.From.DisplayName)
                        End If
                        writer.WriteRaw(Me.Email.From.Address)
                        writer.WriteEndElement()

                        'email to
                        writer.WriteStartElement("To")
                        ' Written even when there are no recipients, to match ReadXml's
                        ' unconditional lookup of To/Addresses.
                        writer.WriteStartElement("Addresses")
                        For Each address As System.Net.Mail.MailAddress In Me.Email.To
                            writer.WriteStartElement("Address")
                            If (Not String.IsNullOrEmpty(address.DisplayName)) Then
                                writer.WriteAttributeString("DisplayName", address.DisplayName)
                            End If
                            writer.WriteRaw(address.Address)
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                        writer.WriteEndElement()

                        'email cc
                        If (Me.Email.CC.Count > 0) Then
                            ' CC, like Bcc and the sections after it, is written only when it has
                            ' entries.
                            writer.WriteStartElement("CC")
                            writer.WriteStartElement("Addresses")
                            For Each address As System.Net.Mail.MailAddress In Me.Email.CC
                                writer.WriteStartElement("Address")
                                If (Not String.IsNullOrEmpty(address.DisplayName)) Then
                                    writer.WriteAttributeString("DisplayName", address.DisplayName)
                                End If
                                writer.WriteRaw(address.Address)
                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        End If

                        'email bcc
                        If (Me.Email.Bcc.Count > 0) Then
                            writer.WriteStartElement("Bcc")
                            writer.WriteStartElement("Addresses")
                            For Each address As System.Net.Mail.MailAddress In Me.Email.Bcc
                                writer.WriteStartElement("Address")
                                If (Not String.IsNullOrEmpty(address.DisplayName)) Then
                                    writer.WriteAttributeString("DisplayName", address.DisplayName)
                                End If
                                writer.WriteRaw(address.Address)
                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        End If

                        'email attachments
                        If (Me.Email.Attachments.Count > 0) Then
                            writer.WriteStartElement("Attachments")
                            writer.WriteStartElement("Files")
                            For Each attachment As System.Net.Mail.Attachment In Me.Email.Attachments
                                writer.WriteStartElement("FileData")
                                writer.WriteAttributeString("Name", attachment.Name)

                                Dim data As String = String.Empty
                                Dim result() As Byte
                                ' Reads the whole content stream from position 0, whatever earlier
                                ' reads did to the position. A length beyond the Integer range
                                ' makes CInt throw.
                                result = New Byte(CInt(attachment.ContentStream.Length) - 1) {}
                                attachment.ContentStream.Position = 0
                                attachment.ContentStream.Read(result, 0, attachment.ContentStream.Length)
                                data = Convert.ToBase64String(result)
                                ' The Base64 text in the CDATA never contains "]]>", so any
                                ' attachment bytes fit.
                                writer.WriteCData(data)
                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        End If

                        'email alternateViews
                        If (Me.Email.AlternateViews.Count > 0) Then
                            writer.WriteStartElement("AlternateViews")
                            writer.WriteStartElement("Views")
                            For Each view As System.Net.Mail.AlternateView In Me.Email.AlternateViews
                                writer.WriteStartElement("ViewData")

                                writer.WriteAttributeString("ContentId", view.ContentId)
                                writer.WriteAttributeString("ContentType.Boundary", view.ContentType.Boundary)
                                writer.WriteAttributeString("ContentType.CharSet", view.ContentType.CharSet)
                                writer.WriteAttributeString("ContentType.MediaType", view.ContentType.MediaType)
                                writer.WriteAttributeString("ContentType.Name", view.ContentType.Name)
                                writer.WriteAttributeString("TransferEncoding", view.TransferEncoding)
                                ' convertStream rewinds the view's content stream and encodes all
                                ' of it as Base64.
                                writer.WriteCData(convertStream(view.ContentStream))

                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        End If

                        'email linkedResources
                        If (Me.Email.AlternateViews.Count > 0) Then
                            ' The LinkedResources section is written only if at least one view has
                            ' resources. Each resource is tagged with its view's ContentId so
                            ' ReadXml can attach it to that view again.
                            Dim hasResources As Boolean = False
                            For Each view As AlternateView In Me.Email.AlternateViews
                                If (view.LinkedResources.Count > 0) Then
                                    hasResources = True
                                    Exit For
                                End If
                            Next

                            If (hasResources) Then
                                writer.WriteStartElement("LinkedResources")
                                writer.WriteStartElement("Views")

                                For Each view As AlternateView In Me.Email.AlternateViews
                                    If (view.LinkedResources.Count > 0) Then
                                        For Each lResource As LinkedResource In view.LinkedResources
                                            writer.WriteStartElement("ViewData")

                                            writer.WriteAttributeString("alternateView.ContentId", view.ContentId)
                                            writer.WriteAttributeString("ContentId", lResource.ContentId)
                                            writer.WriteAttributeString("TransferEncoding", lResource.TransferEncoding)
                                            writer.WriteCData(convertStream(lResource.ContentStream))

                                            writer.WriteEndElement()
                                        Next
                                    End If
                                Next

                                writer.WriteEndElement()
                                writer.WriteEndElement()
                            End If
                        End If

                        'email subject
                        writer.WriteStartElement("Subject")
                        ' WriteString escapes markup characters in the subject.
                        writer.WriteString(Me.Email.Subject)
                        writer.WriteEndElement()

                        'email boby
                        writer.WriteStartElement("Body")
                        ' The body goes in CDATA; a body that contains "]]>" makes WriteCData
                        ' throw.
                        writer.WriteCData(Me.Email.Body)
                        writer.WriteEndElement()

                        'fim
                        writer.WriteEndElement()
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Sub

            ''' <summary>
            ''' Rewinds before reading so the whole stream is encoded whatever its current position;
            ''' afterwards the stream is left at its end.
            ''' </summary>
            Private Function convertStream(ByVal stream As System.IO.Stream) As String
                Dim result As String = String.Empty
                Try
                    Dim buffer() As Byte = New Byte(CInt(stream.Length) - 1) {}
                    stream.Position = 0
                    stream.Read(buffer, 0, stream.Length)
                    result = Convert.ToBase64String(buffer)
                Catch ex As Exception
                    Throw ex
                End Try
                Return result
            End Function

            ''' <summary>
            ''' The returned MemoryStream wraps the decoded bytes and becomes the content stream of
            ''' the restored view or resource.
            ''' </summary>
            Private Function revertStream(ByVal xml As String) As System.IO.Stream
                Dim result As System.IO.Stream = Nothing
                Try
                    Dim buffer() As Byte = Convert.FromBase64String(xml)
                    Dim iResult As New System.IO.MemoryStream(buffer)
                    result = iResult
                Catch ex As Exception
                    Throw ex
                End Try
                Return result
            End Function

            ''' <summary>
            ''' Keeps the caller's message object itself, so WriteXml serializes that live message.
            ''' </summary>
            Public Sub New(ByVal mail As System.Net.Mail.MailMessage)
                MyBase.new()
                _mail = New System.Net.Mail.MailMessage
                _mail = mail
            End Sub

            ''' <summary>
            ''' XmlSerializer calls this before ReadXml, and the empty MailMessage created here is
            ''' the one ReadXml fills.
            ''' </summary>
            Public Sub New()
                MyBase.new()
                _mail = New System.Net.Mail.MailMessage
            End Sub
        End Class
    End Class
End Class
End Namespace
