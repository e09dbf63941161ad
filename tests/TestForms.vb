Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>Helpers of the tests that drive forms, members kept private, and files of their own.</summary>
Public Module TestForms

    ''' <summary>The text of a Mono message box (kept in msgbox_text), Nothing for any other window.</summary>
    Public Function MessageText(f As Form) As String
        Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(text Is Nothing, Nothing, CStr(text.GetValue(f)))
    End Function

    ''' <summary>Runs action; each window it opens on this thread for which describe gives a text is noted so and closed.</summary>
    Public Function CloseWindows(action As Action, describe As Func(Of Form, String)) As List(Of String)
        Dim seen As New List(Of String), met As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim closer As EventHandler =
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not x.InvokeRequired AndAlso met.Add(x)).ToList()
                    Dim text As String = describe(f)
                    If text IsNot Nothing Then seen.Add(text) : f.Close()
                Next
            End Sub
        AddHandler Application.Idle, closer
        Try
            action()
        Finally
            RemoveHandler Application.Idle, closer
        End Try
        Return seen
    End Function

    ''' <summary>Runs action, closing each message box it shows; gives their texts.</summary>
    Public Function Messages(action As Action) As List(Of String)
        Return CloseWindows(action, AddressOf MessageText)
    End Function

    ''' <summary>Calls a method kept private: of target, or shared when target is a Type; throws what it throws.</summary>
    Public Function CallHidden(target As Object, name As String, ParamArray args As Object()) As Object
        Dim isType As Boolean = TypeOf target Is Type
        Dim type As Type = If(isType, DirectCast(target, Type), target.GetType())
        Try
            Return type.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or If(isType, BindingFlags.Static, BindingFlags.Instance)).Invoke(If(isType, Nothing, target), args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>A new empty folder under the temporary one.</summary>
    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dorsaza-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>A file of that name holding data, alone in a new folder.</summary>
    Public Function NewFile(name As String, data As Byte()) As String
        Dim file As String = Path.Combine(NewFolder(), name)
        IO.File.WriteAllBytes(file, data)
        Return file
    End Function

    Public Function NewFile(name As String, text As String) As String
        Return NewFile(name, System.Text.Encoding.UTF8.GetBytes(text))
    End Function

End Module
