''' <summary>The MariaDB that the run script starts: DORSAZA_TEST_CS, or the run script's default.</summary>
Public Module TestDb
    Public Function ConnectionString() As String
        Dim cs As String = Environment.GetEnvironmentVariable("DORSAZA_TEST_CS")
        If String.IsNullOrEmpty(cs) Then cs = "Server=127.0.0.1;Port=3306;Database=DORSAZA;Uid=dorsaza;Pwd=dorsaza;SslMode=None"
        Return cs
    End Function
End Module
