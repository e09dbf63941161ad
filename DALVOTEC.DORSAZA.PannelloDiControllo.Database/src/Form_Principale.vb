' Shows and remembers the location of the configuration file and the chosen database type, and
' opens the Access or SQL Server setup form that matches the checked radio button. At load,
' popolaValori fills the controls from My.Settings. Later, browsing or typing a path goes through
' update_DORSAZAConfig_UltimoPath, which writes the path back to the settings only when the file
' exists. On exit, a restart warning appears when modified is True.
Option Strict On
Imports System.IO
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports DALVOTEC.Business.DataBase.Utilities.Formatter
Imports DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net

Public Class Form_Principale

    Private underChanging As Boolean = False
    ''' <summary>
    ''' Cleared only after popolaValori returns without throwing, so a failed load leaves it True.
    ''' </summary>
    Private loading As Boolean = True
    Friend modified As Boolean = False
    Private contains As New Contains

    Private Sub Form_Principale_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            popolaValori()
            loading = False
        Catch ex As Exception
            RadMessageBox.Show(ex.Message, "Errore non previsto", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub
    Private Sub popolaValori()
        Dim ccc As New Contains
        ' When contains.Text rejects the stored path, the box falls back to the default path.
        If ccc.Text(My.Settings.Database_DORSAZAConfig_UltimoPath) = True Then
            RadTextBox_Path.Text = My.Settings.Database_DORSAZAConfig_UltimoPath
        Else
            RadTextBox_Path.Text = ConfigurationFile.DORSAZAConfigDefaultPath
            ' The default path is saved only if that file exists; otherwise the setting keeps its
            ' old value.
            update_DORSAZAConfig_UltimoPath()
        End If
        Dim tipoDatabaseSelezionato As SqlSyntax = SqlSyntax.Access
        ' When the stored type is nd (9999) no radio button is set here, so the designer default
        ' (Access) stays checked.
        If My.Settings.Database_TipoSelezionato <> SqlSyntax.nd Then
            tipoDatabaseSelezionato = CType(My.Settings.Database_TipoSelezionato, SqlSyntax)
            Select Case tipoDatabaseSelezionato
                Case SqlSyntax.Access
                    RadRadioButton_Access.IsChecked = True
                Case SqlSyntax.SQLServer
                    RadRadioButton_SqlServer.IsChecked = True
                Case Else
                    ' The load handler catches this and shows the message, leaving the radio
                    ' buttons as the designer set them.
                    Throw New Exception("Tipo dato non definito")
            End Select
        End If
    End Sub

    Private Sub RadButton_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Exit.Click
        ' The warning is shown before Application.Exit closes every open form.
        If modified = True Then RadMessageBox.Show("Affinche le modifiche abbiano effetto, è necessario chiudere e riavviare tutte le istanza di DORSAZA", "Riavvio d ìi DORSAZA Gestione del tuo negozio", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Application.Exit()
    End Sub

    Private Sub RadButton_Configura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Configura.Click
        ' If neither radio button is checked, nothing opens.
        If RadRadioButton_Access.IsChecked = True Then
            Database_Access.Show()
        ElseIf RadRadioButton_SqlServer.IsChecked = True Then
            Database_SqlServer.Show()
        End If
    End Sub

    Private Sub RadButton_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Browse.Click
        Try

            'apre il file di configurazione
            Dim pathSelezionato As String = String.Empty
            Dim fileDialog1 As New OpenFileDialog
            ' A name of a file that does not exist can be typed here, but the File.Exists test
            ' below then discards it.
            fileDialog1.CheckFileExists = False
            fileDialog1.CheckPathExists = True
            fileDialog1.InitialDirectory = Application.StartupPath
            fileDialog1.FileName = "dorsaza.config"
            ' The dialog starts from the remembered file only when that file still exists,
            ' otherwise from the startup folder with "dorsaza.config".
            If contains.Text(My.Settings.Database_DORSAZAConfig_UltimoPath) = True AndAlso System.IO.File.Exists(My.Settings.Database_DORSAZAConfig_UltimoPath) = True Then
                fileDialog1.FileName = My.Settings.Database_DORSAZAConfig_UltimoPath
                Dim fi As New IO.FileInfo(My.Settings.Database_DORSAZAConfig_UltimoPath)
                fileDialog1.InitialDirectory = fi.Directory.FullName
            End If
            fileDialog1.DefaultExt = ".config"
            fileDialog1.Multiselect = False
            fileDialog1.Title = "Seleziona il file di configurazione"

            ' On Cancel, pathSelezionato stays empty, so the text box and settings are left as
            ' they were.
            If fileDialog1.ShowDialog() = DialogResult.OK Then pathSelezionato = fileDialog1.FileName
            If contains.Text(pathSelezionato) = True AndAlso File.Exists(pathSelezionato) = True Then
                ' The existence test runs on the untrimmed path, while the trimmed path is the one
                ' stored and saved.
                RadTextBox_Path.Text = pathSelezionato.Trim
                update_DORSAZAConfig_UltimoPath()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub update_DORSAZAConfig_UltimoPath()
        If contains.Text(RadTextBox_Path.Text) = True AndAlso System.IO.File.Exists(RadTextBox_Path.Text) = True Then
            ' With both tests passed, the setting follows the text box exactly.
            My.Settings.Database_DORSAZAConfig_UltimoPath = RadTextBox_Path.Text
        End If
    End Sub

    Private Sub RadTextBox_Path_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadTextBox_Path.GotFocus
        ' Selecting all on focus makes typing replace the whole path.
        RadTextBox_Path.SelectAll()
    End Sub

    Private Sub RadTextBox_Path_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadTextBox_Path.KeyUp
        ' This runs after every key release. Partial paths that name no existing file are not
        ' saved, so the setting keeps the last path that pointed to a real file.
        update_DORSAZAConfig_UltimoPath()
    End Sub

End Class
