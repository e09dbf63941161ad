' Stand-in for the JRO type library (Microsoft Jet and Replication Objects, Interop.JRO): only what
' DALVOTEC.DORSAZA.CompactAccessDatabase calls. CompactDatabase copies the file named by "Data Source="
' in the source connection string to the one in the destination's; like the Jet engine, it refuses a
' file that is no Jet/ACE database and a destination that already exists. No real compaction is done.
Imports System.IO
Imports System.Text

Namespace JRO

    Public Interface JetEngine
        Sub CompactDatabase(SourceConnection As String, Destconnection As String)
    End Interface

    Public Class JetEngineClass
        Implements JetEngine

        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String) Implements JetEngine.CompactDatabase
            Dim source As String = DataSource(SourceConnection)
            Dim destination As String = DataSource(Destconnection)
            Dim head(18) As Byte
            Using f As FileStream = File.OpenRead(source)
                f.Read(head, 0, head.Length)
            End Using
            Dim kind As String = Encoding.ASCII.GetString(head, 4, 15)
            If kind <> "Standard Jet DB" AndAlso kind <> "Standard ACE DB" Then
                Throw New IOException("Formato di database non riconosciuto '" & source & "'.")
            End If
            If File.Exists(destination) Then Throw New IOException("Il database esiste già.")
            File.Copy(source, destination)
        End Sub

        Private Shared Function DataSource(connection As String) As String
            For Each part As String In connection.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then Return kv(1).Trim()
            Next
            Throw New ArgumentException("Data Source mancante nella stringa di connessione.")
        End Function

    End Class

End Namespace
