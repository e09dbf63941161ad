Namespace My.Resources

    ''' <summary>
    ''' The SDK's resources: connection-string templates, whose bracketed tokens Database
    ''' fills, and the alert and message sounds (blank placeholders: a silent WAV).
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property ConnectionString_Access() As String
            Get
                Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=[dbFullPath];Jet OLEDB:Database Password=[password];"
            End Get
        End Property

        Friend ReadOnly Property ConnectionString_Sql_Server_Sicurezza_Integrata() As String
            Get
                ' Integrated Security=SSPI logs in as the Windows account running the process, so
                ' this template has no [user] or [password] token.
                Return "Provider=SQLOLEDB;Data Source=[dbAddress];Initial Catalog=[catalog];Integrated Security=SSPI;"
            End Get
        End Property

        Friend ReadOnly Property ConnectionString_Sql_Server_Sicurezza_SqlServer() As String
            Get
                ' This variant uses SQL Server logins, so [user] and [password] must be filled as
                ' well as [dbAddress] and [catalog].
                Return "Provider=SQLOLEDB;Data Source=[dbAddress];Initial Catalog=[catalog];User ID=[user];Password=[password];"
            End Get
        End Property

        Friend ReadOnly Property alert() As System.IO.Stream
            Get
                ' Each read builds a new stream, so callers never share a read position.
                Return silentWave()
            End Get
        End Property

        Friend ReadOnly Property message() As System.IO.Stream
            Get
                Return silentWave()
            End Get
        End Property

        ''' <summary>
        ''' A RIFF/WAVE file with a PCM header (8 kHz, 8 bit, mono) and no samples.
        ''' </summary>
        Private Function silentWave() As System.IO.Stream
            Dim stream As New System.IO.MemoryStream
            Dim writer As New System.IO.BinaryWriter(stream)
            ' The RIFF size 36 counts the bytes after this field: 4 for "WAVE", 8 for the "fmt "
            ' chunk header, 16 of format data and 8 for the "data" chunk header.
            writer.Write(System.Text.Encoding.ASCII.GetBytes("RIFF")) : writer.Write(36I)
            writer.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : writer.Write(16I)
            writer.Write(1S) : writer.Write(1S) : writer.Write(8000I) : writer.Write(8000I) : writer.Write(1S) : writer.Write(8S)
            writer.Write(System.Text.Encoding.ASCII.GetBytes("data")) : writer.Write(0I)
            ' Writing left the position at the end, 44 bytes in, so without rewinding a reader
            ' would find nothing.
            stream.Position = 0
            Return stream
        End Function

    End Module

End Namespace
