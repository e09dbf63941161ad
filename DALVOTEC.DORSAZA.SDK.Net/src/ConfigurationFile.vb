Imports System.IO

''' <summary>
''' dorsaza.config: a plain text file holding the connection string that the SDK's parameterless
''' constructors use.
''' </summary>
Public Class ConfigurationFile

    Public Const FileName As String = "dorsaza.config"

    ''' <summary>
    ''' The file named by the environment variable DORSAZA_CONFIG; else the nearest dorsaza.config
    ''' in the folder of the SDK's assembly, of the application or the current directory, or in a
    ''' folder above them; where there is none, the one beside the assembly.
    ''' </summary>
    Public Shared ReadOnly Property DORSAZAConfigDefaultPath() As String
        Get
            Dim fromEnvironment As String = Environment.GetEnvironmentVariable("DORSAZA_CONFIG")
            If Not String.IsNullOrWhiteSpace(fromEnvironment) Then Return fromEnvironment
            Dim assemblyFolder As String = Path.GetDirectoryName(New Uri(GetType(ConfigurationFile).Assembly.CodeBase).LocalPath)
            For Each start As String In New String() {assemblyFolder, AppDomain.CurrentDomain.BaseDirectory, Environment.CurrentDirectory}
                Dim folder As DirectoryInfo = New DirectoryInfo(start)
                While folder IsNot Nothing
                    If File.Exists(Path.Combine(folder.FullName, FileName)) Then Return Path.Combine(folder.FullName, FileName)
                    folder = folder.Parent
                End While
            Next
            Return Path.Combine(assemblyFolder, FileName)
        End Get
    End Property

    ''' <summary>
    ''' Writes the connection string to the file (to dorsaza.config inside it when the path is a
    ''' folder).
    ''' </summary>
    Public Shared Sub Write(ByVal connectionString As String, ByVal path As String)
        File.WriteAllText(filePath(path), connectionString)
    End Sub

    Public Shared Function Read(ByVal path As String) As String
        Dim fullPath As String = filePath(path)
        If Not File.Exists(fullPath) Then Throw New FileNotFoundException("File di configurazione DORSAZA non trovato: " & fullPath, fullPath)
        Return File.ReadAllText(fullPath).Trim
    End Function

    Private Shared Function filePath(ByVal path As String) As String
        If Directory.Exists(path) Then Return IO.Path.Combine(path, FileName)
        Return path
    End Function

End Class
