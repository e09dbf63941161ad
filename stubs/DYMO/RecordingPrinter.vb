' Stand-in for a label printer, shared by the DYMO and the b-PAC (bpac.vbproj links this file) stand-ins:
' it records what it prints. Each label is one line appended to "<printer name>.txt" in the folder
' DORSAZA_PRINTER_OUT (unset: the temp folder's "dorsaza-printers"): time, template, then name=text of
' each object (\ tab CR LF written as \\ \t \r \n).
Imports System.IO

Friend Module RecordingPrinter

    Friend Function LabelLine(template As String, objects As IEnumerable(Of KeyValuePair(Of String, String))) As String
        Dim line As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & template
        For Each o As KeyValuePair(Of String, String) In objects
            line &= vbTab & o.Key & "=" & If(o.Value, "").Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
        Next
        Return line
    End Function

    Friend Sub Record(printerName As String, lines As IEnumerable(Of String))
        Dim folder As String = If(Environment.GetEnvironmentVariable("DORSAZA_PRINTER_OUT"), Path.Combine(Path.GetTempPath(), "dorsaza-printers"))
        Directory.CreateDirectory(folder)
        Dim fileName As String = String.Concat(printerName.Select(Function(c) If(Path.GetInvalidFileNameChars.Contains(c), "_"c, c)))
        File.AppendAllLines(Path.Combine(folder, fileName & ".txt"), lines)
    End Sub

End Module
