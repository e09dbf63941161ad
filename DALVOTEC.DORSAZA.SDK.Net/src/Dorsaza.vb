' Returns the running assembly's version, a Test that always yields True, and a hosting type that
' is Server when Contains.Text accepts the current web request's machine name, otherwise the
' enum's default.
Imports DALVOTEC.Business

Public Class Dorsaza
    Private Const softwareName As String = "dorsaza"

    Public Shared Function Versione() As Version
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim nomeAssembly As System.Reflection.AssemblyName = assembly.GetName()
        Versione = nomeAssembly.Version
    End Function

    Public Function Test() As Boolean
        Test = True
    End Function

    Public Shared Function Host() As Objects.Enums.Hosting
        Dim hostingType As Objects.Enums.Hosting = Nothing
        Try
            Dim contains As New DataBase.Utilities.Formatter.Contains
            ' Any exception, such as a missing HTTP context outside a web request, is swallowed,
            ' so Host falls back to the default value.
            If contains.Text(System.Web.HttpContext.Current.Server.MachineName) Then hostingType = Objects.Enums.Hosting.Server
        Catch ex As Exception
        End Try
        Host = hostingType
    End Function
End Class
