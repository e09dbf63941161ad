' Stands in for Stimulsoft.Report.StiReport and StiStylesCollection of Stimulsoft Reports.Net, a
' report designer and renderer that is not served anywhere. Plain: a file is read, not rendered.
' Files read: a template (.mrt), a document (.mdc) or a style file (.sts) is Stimulsoft's XML, an
' <StiSerializer> root (application="StiReport" for a template, "StiDocument" for a document); the
' packed forms (.mrz, .mdz) are that XML GZip-compressed. Stimulsoft's encryption (.mrx, .mdx) is
' not known here: this stand-in reads its own, AES-256-CBC with key and IV from PBKDF2
' (Rfc2898DeriveBytes, 10000 rounds) of the password and the file's first 16 bytes (the salt), over
' the plain or packed XML. A file that fails to load throws.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.IO.Compression
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Xml.Linq
Imports Stimulsoft.Report.Components

Namespace Stimulsoft.Report

    Public Class StiReport

        Public Property Unit As Units.StiUnit = Units.StiUnit.Millimeters
        Public Property ReferencedAssemblies As String() = {"System.Dll", "System.Drawing.Dll", "System.Windows.Forms.Dll", "System.Data.Dll", "System.Xml.Dll"}
        Public ReadOnly Property Styles As New StiStylesCollection

        Friend Property ReportName As String = "Report"
        Friend ReadOnly Components As New List(Of StiComponent)
        Friend ReadOnly Data As New Dictionary(Of String, Object)

        Public Sub Load(path As String)
            Read(Unpack(File.ReadAllBytes(path)), "StiReport", path)
        End Sub

        Public Sub LoadEncryptedReport(path As String, key As String)
            Read(Unpack(Decrypt(File.ReadAllBytes(path), key)), "StiReport", path)
        End Sub

        Public Sub LoadDocument(path As String)
            Read(Unpack(File.ReadAllBytes(path)), "StiDocument", path)
        End Sub

        Public Sub LoadEncryptedDocument(path As String, key As String)
            Read(Unpack(Decrypt(File.ReadAllBytes(path), key)), "StiDocument", path)
        End Sub

        Public Sub RegData(name As String, value As Object)
            Data(name) = value
        End Sub

        Public Function GetComponentByName(componentName As String) As StiComponent
            Return Components.FirstOrDefault(Function(c) c.Name = componentName)
        End Function

        ''' <summary>Shows the viewer window, as a dialog when dialogWindow is True.</summary>
        Public Sub Show(Optional dialogWindow As Boolean = False)
            Dim viewer As New StiViewerForm(Me)
            If dialogWindow Then viewer.ShowDialog() Else viewer.Show()
        End Sub

        Public Sub Design()
            Using designer As New Design.StiDesigner(Me)
                designer.ShowDialog()
            End Using
        End Sub

        ''' <summary>Prints the report's texts and data rows, as lines, on the chosen or default printer.</summary>
        Public Sub Print(showPrintDialog As Boolean)
            Dim lines = PrintLines()
            Dim index = 0
            Using document As New System.Drawing.Printing.PrintDocument With {.DocumentName = ReportName}
                AddHandler document.PrintPage,
                    Sub(sender, e)
                        Dim font = System.Windows.Forms.Control.DefaultFont
                        Dim y = e.MarginBounds.Top
                        While index < lines.Count AndAlso y + font.Height <= e.MarginBounds.Bottom
                            e.Graphics.DrawString(lines(index), font, System.Drawing.Brushes.Black, e.MarginBounds.Left, y)
                            y += font.Height
                            index += 1
                        End While
                        e.HasMorePages = index < lines.Count
                    End Sub
                If showPrintDialog Then
                    Using dialog As New System.Windows.Forms.PrintDialog With {.Document = document}
                        If dialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
                    End Using
                End If
                document.Print()
            End Using
        End Sub

        ''' <summary>The report's components, one "name: text" line each.</summary>
        Friend Function TextLines() As List(Of String)
            Return Components.Select(Function(c) c.Name & ": " & If(TryCast(c, StiText)?.Text.Value, "")).ToList()
        End Function

        ''' <summary>The lines Print prints: the texts, then each RegData source as the viewer's grid shows it: its name, the column headers and one line per row, the cells parted by " | ".</summary>
        Friend Function PrintLines() As List(Of String)
            Dim lines = TextLines()
            For Each source In Data
                Dim rows = TryCast(System.Windows.Forms.ListBindingHelper.GetList(AsList(source.Value)), IList)
                Dim columns = System.Windows.Forms.ListBindingHelper.GetListItemProperties(rows).Cast(Of System.ComponentModel.PropertyDescriptor).Where(Function(c) c.IsBrowsable).ToList()
                lines.Add(source.Key)
                lines.Add(String.Join(" | ", columns.Select(Function(c) c.DisplayName)))
                For Each row In If(rows, {})
                    lines.Add(String.Join(" | ", columns.Select(Function(c) c.Converter.ConvertToString(c.GetValue(row)))))
                Next
            Next
            Return lines
        End Function

        ''' <summary>A registered value as a list a grid can show (a single object becomes a one-row list).</summary>
        Friend Shared Function AsList(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is IList OrElse TypeOf value Is System.ComponentModel.IListSource Then Return value
            Dim row = Array.CreateInstance(value.GetType(), 1)
            row.SetValue(value, 0)
            Return row
        End Function

        Private Sub Read(xml As XElement, application As String, path As String)
            If xml.Name.LocalName <> "StiSerializer" OrElse CStr(xml.Attribute("application")) <> application Then
                Throw New InvalidDataException("Not a Stimulsoft " & application & " file: " & path)
            End If
            ReportName = If(CStr(xml.Element("ReportName")), System.IO.Path.GetFileNameWithoutExtension(path))
            Components.Clear()
            For Each element In xml.Descendants().Where(Function(x) x.Parent.Name.LocalName = "Components")
                Dim component As StiComponent = If(CStr(element.Attribute("type")) = "Text", New StiText(), New StiComponent())
                component.Name = If(CStr(element.Element("Name")), element.Name.LocalName)
                If TypeOf component Is StiText Then DirectCast(component, StiText).Text.Value = CStr(element.Element("Text"))
                Components.Add(component)
            Next
        End Sub

        ''' <summary>The XML of a file, GZip-unpacked when packed.</summary>
        Friend Shared Function Unpack(bytes As Byte()) As XElement
            Dim stream As Stream = New MemoryStream(bytes)
            If bytes.Length > 1 AndAlso bytes(0) = &H1F AndAlso bytes(1) = &H8B Then stream = New GZipStream(stream, CompressionMode.Decompress)
            Using stream
                Return XElement.Load(stream)
            End Using
        End Function

        Private Shared Function Decrypt(bytes As Byte(), password As String) As Byte()
            Using kdf As New Rfc2898DeriveBytes(password, bytes.Take(16).ToArray(), 10000), aes As Aes = Aes.Create()
                aes.Key = kdf.GetBytes(32)
                aes.IV = kdf.GetBytes(16)
                Using decryptor = aes.CreateDecryptor()
                    Return decryptor.TransformFinalBlock(bytes, 16, bytes.Length - 16)
                End Using
            End Using
        End Function

    End Class

    ''' <summary>The report's styles; Load reads a style file (.sts).</summary>
    Public Class StiStylesCollection

        Friend ReadOnly Names As New List(Of String)

        Public Sub Load(path As String)
            Dim xml = StiReport.Unpack(File.ReadAllBytes(path))
            If xml.Name.LocalName <> "StiSerializer" Then Throw New InvalidDataException("Not a Stimulsoft style file: " & path)
            Names.Clear()
            Names.AddRange(xml.Elements().Select(Function(x) If(CStr(x.Element("Name")), x.Name.LocalName)))
        End Sub

    End Class

End Namespace
