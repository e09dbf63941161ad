' Stand-in for Brother's b-PAC COM component (the "bpac" type library, Interop.bpac): only what
' DALVOTEC.DORSAZA.SDK.Net calls. CreateObject("bpac.Printer") / CreateObject("bpac.Document") find the
' classes below by their ProgId. Plain device stand-in: the installed printers are the names listed in
' the environment variable DORSAZA_BROTHER_PRINTERS (separated by ";"; unset: one "Brother QL-700").
' A template is an .lbx file (zip with label.xml) or a plain XML file, root element "document"; its
' objects are the elements with an objectName attribute (starting text: a "data" child). A document
' prints on the first printer, which records one line per copy (../DYMO/RecordingPrinter.vb).
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml.Linq

Namespace bpac

    Public Enum PrintOptionConstants
        bpoAutoCut = 1
    End Enum

    Public Interface IObject
        Property Text As String
    End Interface

    Public Interface IPrinter
        ''' <summary>The names of the installed printers, as an array of String.</summary>
        Function GetInstalledPrinters() As Object
    End Interface

    Public Interface Document
        Function Open(filePath As String) As Boolean
        ''' <summary>The object of that name, Nothing when the template has none.</summary>
        Function GetObject(name As String) As IObject
        Function StartPrint(docName As String, options As PrintOptionConstants) As Boolean
        Function PrintOut(copyCount As Integer, options As PrintOptionConstants) As Boolean
        Function EndPrint() As Boolean
        Function Close() As Boolean
    End Interface

    <ProgId("bpac.Printer")>
    Public Class PrinterClass
        Implements IPrinter

        Public Function GetInstalledPrinters() As Object Implements IPrinter.GetInstalledPrinters
            Dim names As String = If(Environment.GetEnvironmentVariable("DORSAZA_BROTHER_PRINTERS"), "Brother QL-700")
            Return (From n In names.Split(";"c) Where n.Trim <> "" Select n.Trim).ToArray
        End Function
    End Class

    Friend Class LabelObject
        Implements IObject

        Public Property Name As String
        Public Property Text As String Implements IObject.Text
    End Class

    <ProgId("bpac.Document")>
    Public Class DocumentClass
        Implements Document

        Private _file As String
        Private _objects As List(Of LabelObject)
        Private _job As List(Of String)

        Public Function Open(filePath As String) As Boolean Implements Document.Open
            Try
                Dim doc As XDocument
                Using s As Stream = File.OpenRead(filePath)
                    Try
                        Using zip As New ZipArchive(s)
                            Using x As Stream = zip.GetEntry("label.xml").Open()
                                doc = XDocument.Load(x)
                            End Using
                        End Using
                    Catch ex As InvalidDataException
                        doc = XDocument.Load(filePath)
                    End Try
                End Using
                If doc.Root.Name.LocalName <> "document" Then Return False
                _objects = New List(Of LabelObject)
                For Each a As XAttribute In doc.Descendants().Attributes().Where(Function(at) at.Name.LocalName = "objectName")
                    ' starting text: the "data" child of the object (in label.xml: text:text > pt:objectStyle > pt:expanded)
                    Dim data As XElement = a.Parent.AncestorsAndSelf().Take(3).SelectMany(Function(e) e.Elements()).
                        FirstOrDefault(Function(e) e.Name.LocalName = "data")
                    _objects.Add(New LabelObject With {.Name = a.Value, .Text = If(data?.Value, "")})
                Next
                _file = filePath
                Return True
            Catch ex As Exception
                _objects = Nothing
                Return False
            End Try
        End Function

        Public Function GetObject(name As String) As IObject Implements Document.GetObject
            Return _objects?.FirstOrDefault(Function(o) o.Name = name)
        End Function

        Public Function StartPrint(docName As String, options As PrintOptionConstants) As Boolean Implements Document.StartPrint
            If _objects Is Nothing Then Return False
            _job = New List(Of String)
            Return True
        End Function

        ''' <summary>Inside StartPrint/EndPrint the copies wait for EndPrint; otherwise they print at once.</summary>
        Public Function PrintOut(copyCount As Integer, options As PrintOptionConstants) As Boolean Implements Document.PrintOut
            If _objects Is Nothing Then Return False
            Dim line As String = LabelLine(_file, _objects.Select(Function(o) New KeyValuePair(Of String, String)(o.Name, o.Text)))
            Dim lines As List(Of String) = If(_job, New List(Of String))
            lines.AddRange(Enumerable.Repeat(line, copyCount))
            Return _job IsNot Nothing OrElse Send(lines)
        End Function

        Public Function EndPrint() As Boolean Implements Document.EndPrint
            If _job Is Nothing Then Return False
            Dim ok As Boolean = Send(_job)
            _job = Nothing
            Return ok
        End Function

        Public Function Close() As Boolean Implements Document.Close
            _objects = Nothing
            _job = Nothing
            Return True
        End Function

        Private Shared Function Send(lines As List(Of String)) As Boolean
            Dim printers As String() = CType(New PrinterClass().GetInstalledPrinters(), String())
            If printers.Length = 0 Then Return False
            Record(printers(0), lines)
            Return True
        End Function
    End Class

End Namespace
