''' <summary>
''' Lets the user pick an Access database file, check that it can be queried and save it as the
''' program's active database. The Load handler fills the path box from the last saved path, Browse
''' and the text box change it, and Test and OK both check the path through testDB. OK persists the
''' settings and writes the configuration file only after a successful test. Cancel and OK only hide
''' the form, so its path text survives until it is shown again.
''' </summary>
Public Class Database_Access
    ' ''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Helper per gestire un controllo sui campi preseti
    Private contains As New DALVOTEC.Business.DataBase.Utilities.Formatter.Contains

    Private Sub Database_Access_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any failure reading the saved setting is swallowed, leaving the path box as it was.
        Try
            Me.RadTextBox_Path.Text = My.Settings.Database_Access_UltimoPath
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RadButton_Browse_Click(sender As Object, e As EventArgs) Handles RadButton_Browse.Click
        Try
            Dim ret As String = String.Empty
            Dim ofd As New System.Windows.Forms.OpenFileDialog
            ' A name that does not exist can be returned by the dialog; the File.Exists check
            ' after it drops such a choice, so the box keeps its old text.
            ofd.CheckFileExists = False
            ofd.CheckPathExists = True
            ofd.InitialDirectory = Application.StartupPath
            ofd.FileName = "Base Dati DorsaZa.mdb"
            ' When the saved path passes the contains.Text check and still exists, the dialog
            ' opens in that file's folder with it preselected. Otherwise it starts in the
            ' application folder with the default name.
            If contains.Text(My.Settings.Database_Access_UltimoPath) Then
                If IO.File.Exists(My.Settings.Database_Access_UltimoPath) Then
                    ofd.FileName = My.Settings.Database_Access_UltimoPath
                    Dim fi As New IO.FileInfo(My.Settings.Database_Access_UltimoPath)
                    ofd.InitialDirectory = fi.Directory.FullName
                End If
            End If

            ofd.DefaultExt = ".mdb"
            ofd.Multiselect = False
            ofd.Title = "Seleziona il database Access"
            If ofd.ShowDialog() = DialogResult.OK Then
                ret = ofd.FileName
            End If
            ' ret stays empty when the dialog is cancelled, so this branch runs only for a
            ' confirmed choice.
            If contains.Text(ret) Then
                If System.IO.File.Exists(ret) Then
                    Me.RadTextBox_Path.Text = ret.Trim
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub RadButton_Test_Click(sender As Object, e As EventArgs) Handles RadButton_Test.Click
        Try
            Dim path As String = Me.RadTextBox_Path.Text
            ' A path that fails either check shows an error and stops before any connection is
            ' tried.
            If contains.Text(path) Then
                If IO.File.Exists(path) Then
                    Me.RadTextBox_Path.Text = path.Trim
                Else
                    Telerik.WinControls.RadMessageBox.Show("Seleziona il database da usare con DORSAZA Gestione del tuo negozio", "Database Access non trovato", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                    Exit Sub
                End If
            Else
                Telerik.WinControls.RadMessageBox.Show("Seleziona il database da usare con DORSAZA Gestione del tuo negozio", "Database Access non selezionato", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                Exit Sub
            End If

            Dim msg As String = String.Empty

            ' msg is filled by testDB through ByRef only when the test fails.
            If testDB(path, msg) Then
                Telerik.WinControls.RadMessageBox.Show("Collegamento con database Access riuscito", "Database Access attivo e funzionante", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
            Else
                Dim msgComplete As String = "Collegamento con database Access NON riuscito" & Environment.NewLine & _
                     "Motivo: " & msg & Environment.NewLine & _
                     "Il messaggio di errore è adesso disponibili negli appunti di Windows"
                ' The full text goes to the clipboard before the message box, so the user can
                ' paste the reason elsewhere.
                Windows.Forms.Clipboard.SetText(msgComplete)
                Telerik.WinControls.RadMessageBox.Show(msgComplete, "Database Access non funzionante", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True unless opening or querying the file throws, in which case the exception message
    ''' is handed back in testDBErrorMessage.
    ''' </summary>
    Private Function testDB(mdbFile As String, ByRef testDBErrorMessage As String) As Boolean
        ' --------------------------------------------------
        ' Oggetti
        ' --------------------------------------------------
        Dim connString As String

        ' --------------------------------------------------
        ' Variabili
        ' --------------------------------------------------
        Dim ret As Boolean = True

        ' --------------------------------------------------
        ' Codice
        ' --------------------------------------------------
        connString = DALVOTEC.DORSAZA.SDK.Net.Database.ConnectionString.build_Access(mdbFile)

        Dim DALorg As DALVOTEC.Business.DataBase.OleDB.Wrapper = New DALVOTEC.Business.DataBase.OleDB.Wrapper(connString)
        Try
            ' The condition 1=2 is never true, so no rows come back, but the Anagrafica table and
            ' its IDcontatto column still have to resolve. Any exception from Execute counts as a
            ' failed test.
            DALorg.Execute("SELECT IDcontatto FROM Anagrafica where 1=2")
        Catch ex As Exception
            testDBErrorMessage = ex.Message
            ret = False
        End Try
        Return ret
    End Function

    Private Sub RadTextBox_Path_GotFocus(sender As Object, e As EventArgs) Handles RadTextBox_Path.GotFocus
        Me.RadTextBox_Path.SelectAll()
    End Sub

    Private Sub RadButton_Cancel_Click(sender As Object, e As EventArgs) Handles RadButton_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub RadButton_OK_Click(sender As Object, e As EventArgs) Handles RadButton_OK.Click
        ' Unlike the Test button, the path is trimmed before the checks and the test.
        Dim path As String = Me.RadTextBox_Path.Text.Trim
        If contains.Text(path) Then
            If IO.File.Exists(path) Then
                Dim msg As String = String.Empty
                ' Settings and the configuration file change only when the test succeeds. A path
                ' that is empty or missing skips everything without a message.
                If testDB(path, msg) Then
                    My.Settings.Database_Access_UltimoPath = path.Trim
                    My.Settings.Database_TipoSelezionato = DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.Access
                    My.Settings.Save()
                    Dim conString As String = DALVOTEC.DORSAZA.SDK.Net.Database.ConnectionString.build_Access(path)
                    ' The connection string is written together with the path text currently shown
                    ' on the main form.
                    DALVOTEC.DORSAZA.SDK.Net.ConfigurationFile.Write(conString, My.Forms.Form_Principale.RadTextBox_Path.Text)
                    ' Marks the main form as changed after the new database has been recorded.
                    My.Forms.Form_Principale.modified = True
                Else
                    Telerik.WinControls.RadMessageBox.Show("Collegamento con database Access NON riuscito" & Environment.NewLine & _
                                                           "Motivo: " & msg, "Database Access non funzionante", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                End If
            End If
        End If
        ' Reached on every path, including a failed test, so the form closes after the error box.
        Me.Hide()
    End Sub
End Class
