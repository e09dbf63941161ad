' Stand-in for Gurock.SmartInspect (Gurock Software's SmartInspect logging library): only what
' DALVOTEC.DORSAZA.SDK.Net calls. Each entry is written as text (time, application, session, type,
' title on one line; its data on the next lines, each after a tab) to every file that a "file(...)"
' protocol of Connections names (options filename and append; others are ignored).
Imports System.Collections
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Gurock.SmartInspect

    Public Enum ClockResolution
        Standard
    End Enum

    Public Enum SourceId
        Sql
    End Enum

    Public Class SmartInspect
        Private ReadOnly _appName As String
        Private _enabled As Boolean
        Private _connections As String = String.Empty
        Private _files As New List(Of String)

        Public Sub New(appName As String)
            _appName = appName
        End Sub

        ''' <summary>
        ''' Stored but never read: every timestamp comes from Now, whereas SmartInspect uses this
        ''' setting to choose between its standard and high-resolution clocks.
        ''' </summary>
        Public Property Resolution As ClockResolution = ClockResolution.Standard

        ''' <summary>Switching on opens the files (a file without append="true" starts empty).</summary>
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                If value AndAlso Not _enabled Then Connect()
                _enabled = value
            End Set
        End Property

        ''' <summary>Protocols as protocol(option="value", ...), e.g. file(filename="c:\log.sil", append="true").</summary>
        Public Property Connections As String
            Get
                Return _connections
            End Get
            Set(value As String)
                _connections = If(value, String.Empty)
                If _enabled Then Connect()
            End Set
        End Property

        Private Sub Connect()
            Dim files As New List(Of String)
            For Each p As Match In Regex.Matches(_connections, "(\w+)\s*\(((?:""(?:[^""]|"""")*""|[^)""])*)\)")
                If Not p.Groups(1).Value.Equals("file", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each o As Match In Regex.Matches(p.Groups(2).Value, "(\w+)\s*=\s*(?:""((?:[^""]|"""")*)""|([^,\s]*))")
                    options(o.Groups(1).Value) = If(o.Groups(2).Success, o.Groups(2).Value.Replace("""""", """"), o.Groups(3).Value)
                Next
                Dim fileName As String = If(options.ContainsKey("filename"), options("filename"), "log.sil")
                ' Windows paths: on other systems the backslashes become the local separator.
                If Path.DirectorySeparatorChar <> "\"c Then fileName = fileName.Replace("\"c, Path.DirectorySeparatorChar)
                Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(fileName))
                Directory.CreateDirectory(dir)
                Dim append As Boolean = options.ContainsKey("append") AndAlso options("append").Equals("true", StringComparison.OrdinalIgnoreCase)
                If Not append OrElse Not File.Exists(fileName) Then File.WriteAllText(fileName, String.Empty)
                files.Add(fileName)
            Next
            _files = files
        End Sub

        ''' <summary>
        ''' Entries are written as plain tab-separated text, unlike SmartInspect's file protocol,
        ''' which writes its binary log format for the SmartInspect Console. No session level or
        ''' active state is checked here, so every call made while enabled reaches the files.
        ''' </summary>
        Friend Sub Send(session As String, type As String, title As String, data As String)
            If Not _enabled Then Return
            Dim text As String = Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & vbTab & _appName & vbTab & session & vbTab & type & vbTab &
                If(title, "").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t") & Environment.NewLine
            If data IsNot Nothing Then
                For Each line As String In data.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                    text &= vbTab & line & Environment.NewLine
                Next
            End If
            SyncLock Me
                For Each f As String In _files
                    File.AppendAllText(f, text)
                Next
            End SyncLock
        End Sub
    End Class

    Public Class Session
        Private ReadOnly _parent As SmartInspect
        Private ReadOnly _name As String

        Public Sub New(parent As SmartInspect, name As String)
            _parent = parent
            _name = name
        End Sub

        Private Sub Send(type As String, title As String, Optional data As String = Nothing)
            _parent.Send(_name, type, title, data)
        End Sub

        Private Shared Function Show(value As Object) As String
            Return If(value Is Nothing, "<null>", value.ToString)
        End Function

        Public Sub EnterMethod(methodName As String)
            Send("EnterMethod", methodName)
        End Sub

        Public Sub LeaveMethod(methodName As String)
            Send("LeaveMethod", methodName)
        End Sub

        Public Sub LogMessage(title As String)
            Send("Message", title)
        End Sub

        Public Sub LogWarning(title As String)
            Send("Warning", title)
        End Sub

        Public Sub LogException(ex As Exception)
            Send("Error", If(ex Is Nothing, "<null>", ex.Message), Show(ex))
        End Sub

        Public Sub LogString(name As String, value As String)
            Send("VariableValue", name & " = """ & value & """")
        End Sub

        Public Sub LogInt(name As String, value As Integer)
            Send("VariableValue", name & " = " & value)
        End Sub

        Public Sub LogBool(name As String, value As Boolean)
            Send("VariableValue", name & " = " & value.ToString)
        End Sub

        Public Sub LogDecimal(name As String, value As Decimal)
            Send("VariableValue", name & " = " & value.ToString)
        End Sub

        Public Sub LogDateTime(name As String, value As DateTime)
            Send("VariableValue", name & " = " & value.ToString)
        End Sub

        Public Sub LogObjectValue(name As String, value As Object)
            Send("VariableValue", name & " = " & Show(value))
        End Sub

        ''' <summary>Logs the public fields and readable properties of the object, one a line.</summary>
        Public Sub LogObject(title As String, instance As Object)
            Dim lines As New List(Of String)
            If instance IsNot Nothing Then
                For Each f As Reflection.FieldInfo In instance.GetType.GetFields
                    If Not f.IsStatic Then lines.Add(f.Name & " = " & Show(f.GetValue(instance)))
                Next
                For Each p As Reflection.PropertyInfo In instance.GetType.GetProperties
                    If p.CanRead AndAlso p.GetIndexParameters.Length = 0 Then lines.Add(p.Name & " = " & Show(p.GetValue(instance, Nothing)))
                Next
            End If
            Send("Object", title, String.Join(vbLf, lines))
        End Sub

        Public Sub LogArray(name As String, array As Array)
            LogCollection(name, array)
        End Sub

        Public Sub LogCollection(name As String, collection As ICollection)
            Dim lines As New List(Of String)
            If collection IsNot Nothing Then
                For Each item As Object In collection
                    lines.Add("[" & lines.Count & "] " & Show(item))
                Next
            End If
            Send("Text", name, String.Join(vbLf, lines))
        End Sub

        ''' <summary>Logs the columns, then one row a line, values separated by tabs.</summary>
        Public Sub LogDataTable(table As DataTable)
            If table Is Nothing Then Send("DatabaseResult", "<null>") : Return
            Dim lines As New List(Of String) From {String.Join(vbTab, From c As DataColumn In table.Columns Select c.ColumnName)}
            For Each row As DataRow In table.Rows
                lines.Add(String.Join(vbTab, From v In row.ItemArray Select Show(v)))
            Next
            Send("DatabaseResult", table.TableName, String.Join(vbLf, lines))
        End Sub

        Public Sub LogSource(title As String, source As String, id As SourceId)
            Send("Source", title & " (" & id.ToString & ")", source)
        End Sub

        Public Sub WatchString(name As String, value As String)
            Send("Watch", name & " = " & value)
        End Sub
    End Class

End Namespace
