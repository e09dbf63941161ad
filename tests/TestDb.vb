Imports MySql.Data.MySqlClient

''' <summary>The MariaDB that the run script starts: DORSAZA_TEST_CS, or the run script's default.</summary>
Public Module TestDb
    Public Function ConnectionString() As String
        Dim cs As String = Environment.GetEnvironmentVariable("DORSAZA_TEST_CS")
        If String.IsNullOrEmpty(cs) Then cs = "Server=127.0.0.1;Port=3306;Database=DORSAZA;Uid=dorsaza;Pwd=dorsaza;SslMode=None"
        Return cs
    End Function

    ''' <summary>024's Wrapper on this database.</summary>
    Public Function NewWrapper() As DALVOTEC.Business.DataBase.OleDB.Wrapper
        Dim w As New DALVOTEC.Business.DataBase.OleDB.Wrapper(ConnectionString())
        w.Database = DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.MySql
        Return w
    End Function

    ''' <summary>Runs sql on this database with the values as @p0, @p1, ...; gives the first cell, if any.</summary>
    Public Function Query(sql As String, ParamArray values As Object()) As Object
        Using c As New MySqlConnection(ConnectionString()), cmd As New MySqlCommand(sql, c)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            c.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
