' Stand-in for the DYMO Label Framework (DYMO.Label.Framework.dll, the DYMO label printer SDK): only
' what DALVOTEC.DORSAZA.SDK.Net calls. Plain device stand-in: the printers are the names listed in the
' environment variable DORSAZA_DYMO_PRINTERS (separated by ";"; unset: one "DYMO LabelWriter 450"),
' a label is a .label XML file whose ObjectInfo elements hold the named objects, and printing records
' one line per label (RecordingPrinter.vb).
Imports System.Xml.Linq

Namespace DYMO.Label.Framework

    Public Interface IPrinter
        ReadOnly Property Name As String
    End Interface

    Public Interface ILabelWriterPrinter
        Inherits IPrinter
        ReadOnly Property IsTwinTurbo As Boolean
    End Interface

    Public Interface IPrintParams
    End Interface

    Public Class LabelWriterPrintParams
        Implements IPrintParams
    End Class

    Public Interface ILabel
        Sub SetObjectText(objectName As String, text As String)
        Sub Print(printer As IPrinter)
        Sub Print(printer As IPrinter, printParams As IPrintParams)
    End Interface

    Public Class Printers
        Implements IEnumerable(Of IPrinter)

        Private ReadOnly _list As New List(Of IPrinter)

        Friend Sub New(names As IEnumerable(Of String))
            For Each n As String In names
                _list.Add(New LabelWriterPrinter(n))
            Next
        End Sub

        ''' <summary>The printer of that name, Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(printerName As String) As IPrinter
            Get
                Return _list.FirstOrDefault(Function(p) p.Name = printerName)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of IPrinter) Implements IEnumerable(Of IPrinter).GetEnumerator
            Return _list.GetEnumerator
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator
        End Function
    End Class

    Public NotInheritable Class Framework
        Private Sub New()
        End Sub

        Public Shared Function GetPrinters() As Printers
            Dim names As String = If(Environment.GetEnvironmentVariable("DORSAZA_DYMO_PRINTERS"), "DYMO LabelWriter 450")
            Return New Printers(names.Split(";"c).Where(Function(n) n.Trim <> ""))
        End Function

        ''' <summary>Reads a .label file; its objects are the children of ObjectInfo with a Name.</summary>
        Public Shared Function Open(fileName As String) As ILabel
            Return New DieCutLabel(fileName, XDocument.Load(fileName))
        End Function
    End Class

    Friend Class LabelWriterPrinter
        Implements ILabelWriterPrinter

        Public Sub New(name As String)
            Me.Name = name.Trim
        End Sub

        Public ReadOnly Property Name As String Implements IPrinter.Name

        Public ReadOnly Property IsTwinTurbo As Boolean Implements ILabelWriterPrinter.IsTwinTurbo
            Get
                Return Name.IndexOf("Twin Turbo", StringComparison.OrdinalIgnoreCase) >= 0
            End Get
        End Property
    End Class

    Friend Class DieCutLabel
        Implements ILabel

        Private ReadOnly _file As String
        Private ReadOnly _objects As New List(Of KeyValuePair(Of String, String))

        Public Sub New(file As String, doc As XDocument)
            _file = file
            For Each o As XElement In doc.Descendants().Where(Function(e) e.Name.LocalName = "ObjectInfo").Elements()
                Dim name As XElement = o.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "Name")
                If name Is Nothing Then Continue For
                ' starting text: a barcode's Text, or the Strings of a text's StyledText
                Dim text As XElement = o.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "Text")
                _objects.Add(New KeyValuePair(Of String, String)(name.Value, If(text IsNot Nothing, text.Value,
                    String.Concat(o.Descendants().Where(Function(e) e.Name.LocalName = "String").Select(Function(e) e.Value)))))
            Next
        End Sub

        Public Sub SetObjectText(objectName As String, text As String) Implements ILabel.SetObjectText
            Dim i As Integer = _objects.FindIndex(Function(o) o.Key = objectName)
            If i < 0 Then Throw New ArgumentException("No object named '" & objectName & "' in the label.", NameOf(objectName))
            _objects(i) = New KeyValuePair(Of String, String)(objectName, If(text, ""))
        End Sub

        Public Sub Print(printer As IPrinter) Implements ILabel.Print
            If printer Is Nothing Then Throw New ArgumentNullException(NameOf(printer))
            Record(printer.Name, {LabelLine(_file, _objects)})
        End Sub

        Public Sub Print(printer As IPrinter, printParams As IPrintParams) Implements ILabel.Print
            Print(printer)
        End Sub
    End Class

End Namespace
