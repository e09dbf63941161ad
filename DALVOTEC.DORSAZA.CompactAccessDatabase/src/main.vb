' Compacts and repairs an Access (.mdb) database from the console. Main takes the path from an
' AccessDatabase= argument or, failing that, from a file dialog. It waits ten seconds only when
' the argument supplied the path, then calls CompactRepairDatabase_Access. That routine turns the
' database into a dated .bak copy and compacts the copy back to the original path. Errors from any
' step reach Main and are shown in a message box.
Imports System.Windows.Forms
Imports DALVOTEC.Business.DataBase.Utilities
Imports DALVOTEC.Business.DataBase.Utilities.Formatter
Imports System.IO
Imports JRO

Module main

    ''' <summary>
    ''' An argument containing this marker supplies the database path once the marker and any double
    ''' quotes are removed.
    ''' </summary>
    Private Const AccessToken As String = "AccessDatabase="

    <STAThread()> _
    Sub Main(ByVal args() As String)
        Try
            Dim delaySecond As Integer = 0

            Console.WriteLine("Utility di compattazione database Access")
            Application.DoEvents()

            Dim dbFile As String = String.Empty

            For Each item As String In args
                If item.ToLower.Trim.Contains(AccessToken.ToLower) Then
                    dbFile = item.Replace(AccessToken, String.Empty)
                    dbFile = dbFile.Replace("""", String.Empty)
                    ' The ten-second wait applies only to a path given on the command line, and
                    ' the first matching argument wins.
                    delaySecond = 10
                    Exit For
                End If
            Next

            Dim c As New Contains

            ' A rejected or missing path falls back to the dialog; cancelling it leaves an empty
            ' path, so the next check reports no database.
            If Not c.Text(dbFile) OrElse Not File.Exists(dbFile) Then
                dbFile = File_MDB
            End If

            If File.Exists(dbFile) Then

                If delaySecond > 0 Then

                    Console.WriteLine("Attesa " & delaySecond.ToString & " secondi ...")
                    Console.WriteLine()

                    Dim D As Date = Now.AddSeconds(delaySecond)
                    Dim l As Long = Now.Ticks

                    While Now <= D
                        ' A tick is 100 ns, so 2,000,000 ticks prints a dot every 0.2 seconds,
                        ' about 50 dots over ten seconds.
                        If (Now.Ticks - l) > 2000000 Then
                            Console.Write(".")
                            l = Now.Ticks
                        End If
                        Application.DoEvents()
                    End While

                End If

                Console.WriteLine("Compattazione " & dbFile & "...")
                CompactRepairDatabase_Access(dbFile)
                MsgBox("Compattazione eseguita con successo", MsgBoxStyle.Information)
            Else
                MsgBox("Nessun database Access selezionato", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the file chosen in an .mdb-filtered dialog, or an empty string unless the user
    ''' confirms with OK.
    ''' </summary>
    Private ReadOnly Property File_MDB() As String
        Get
            File_MDB = String.Empty

            Try
                Dim fdia As New OpenFileDialog

                With fdia
                    .Filter = "Database Access (*.mdb)|*.mdb|All files (*.*)|*.*"
                    .FilterIndex = 1
                    .Title = "Cerca il database Access"
                End With

                If fdia.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        File_MDB = fdia.FileName
                    Catch ex As Exception
                        Throw ex
                    End Try
                End If

                fdia.Dispose()
                fdia = Nothing
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    Private Sub CompactRepairDatabase_Access(ByVal fileDB As String)
        Try
            Dim objJetEng As JetEngine
            objJetEng = CType(New JetEngineClass(), JetEngine)

            Dim DBPath As String = String.Empty
            Dim SourcDB As String = String.Empty
            Dim DestiDB As String = String.Empty
            Dim Passwd As String = String.Empty

            SourcDB = fileDB
            Passwd = "DB_PASSWORD_PLACEHOLDER"

            DBPath = Left(SourcDB, InStrRev(SourcDB, "\"))
            DestiDB = Replace(SourcDB, DBPath, "")
            ' The name is the full source path plus ".<ddMMMyyyy>.bak", so a second run on the
            ' same day deletes and replaces that day's backup.
            DestiDB = SourcDB & "." & Format(Today, "ddMMMyyyy") & ".bak"

            If Dir(DestiDB) <> "" Then
                Kill(DestiDB)
            End If

            ' The original is deleted so compaction can write a new file at its path, with the
            ' backup as the source.
            FileCopy(SourcDB, DestiDB)
            Kill(SourcDB)

            Try
            ' Both the backup source and the destination are opened with the same database
            ' password.
            objJetEng.CompactDatabase( _
             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & DestiDB & ";" & _
             "Jet OLEDB:Database Password=" & Passwd, _
             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & SourcDB & ";" & _
             "Jet OLEDB:Database Password=" & Passwd)
            Catch
                ' A failed compaction puts the original back from the backup.
                FileCopy(DestiDB, SourcDB)
                Throw
            End Try

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Module
