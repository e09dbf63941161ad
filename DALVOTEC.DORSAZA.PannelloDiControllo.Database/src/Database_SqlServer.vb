''' <summary>
''' Dialog form that edits, tests and saves the SQL Server connection settings. On load it fills the
''' instance, user, password and authentication choice from My.Settings. Browse lists the servers
''' found on the network in a list box, and a selection there is copied into the instance field.
''' Test and OK both build the connection string from the current fields through
''' build_ConnectionString and probe it through testDB. OK writes the settings and the configuration
''' file only when that probe succeeds, and hides the form afterwards whether or not the test
''' passed.
''' </summary>
Public Class Database_SqlServer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the saved values into the fields; a change of the radio state raises
    ''' ToggleStateChanged, which reaches showPanel and shows or hides the credentials panel.
    ''' </summary>
    Private Sub Database_SqlServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            RadTextBox_Path.Text = My.Settings.Database_SqlServer_Istanza
            RadTextBox_User.Text = My.Settings.Database_SqlServer_AutenticazioneSql_User
            RadTextBox_Password.Text = My.Settings.Database_SqlServer_AutenticazioneSql_Password
            If My.Settings.Database_SqlServer_AutenticazioneIntegrata = True Then
                Me.RadRadioButton_AutenticazioneIntegrata.IsChecked = True
            Else
                Me.RadRadioButton_AutenticazioneIntegrata.IsChecked = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RadButton_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Browse.Click
        Try
            ' Lets the form repaint before the network enumeration, which runs synchronously and
            ' blocks the UI thread while it waits.
            Application.DoEvents()

            ' get_SqlServers catches enumeration failures itself, so a failure arrives here as an
            ' empty or short list and an empty one leads to the not-found message below.
            Dim sqlServers As List(Of Sql) = get_SqlServers()
            RadListBox_SqlServers.Items.Clear()
            If sqlServers.Count > 0 Then
                For Each server As Sql In sqlServers
                    Me.RadListBox_SqlServers.Items.Add(New Telerik.WinControls.UI.RadListBoxItem(server.FullAddress))
                Next
                ' Items keep the order in which the enumerator returned them.
                Me.RadListBox_SqlServers.Sorted = Telerik.WinControls.Enumerations.SortStyle.None
                RadListBox_SqlServers.Visible = True
            Else
                RadListBox_SqlServers.Visible = False
                Telerik.WinControls.RadMessageBox.Show("Non sono stati rilevati Sql Server in rete: puoi digitare manualmente l'indirizzo del database Sql Server nel campo 'Istanza del server Sql Server' oppure scaricare Sql Server da Internet", "Database Sql Server non trovato", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub RadButton_Test_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Test.Click

        Try
            Dim fullAddress As String = RadTextBox_Path.Text
            ' When contains.Text reports no text in the instance field, the user is asked to
            ' choose a database and no connection is attempted.
            If contains.Text(fullAddress) = False Then
                Telerik.WinControls.RadMessageBox.Show("Seleziona il database da usare con DORSAZA Gestione del tuo negozio", "Database Sql Server non selezionato", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                Return
            End If

            Dim TestDBErrorMessage As String = String.Empty
            ' testDB reports failure by returning False and filling the message by reference, so
            ' connection errors reach the user here instead of the outer Catch.
            If testDB(TestDBErrorMessage) Then
                Telerik.WinControls.RadMessageBox.Show("Collegamento con database Sql Server riuscito", "Database Sql Server attivo e funzionante", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
            Else
                Dim message As String = "Collegamento con database Sql Server NON riuscito" & vbCrLf & "Motivo: " & TestDBErrorMessage & vbCrLf & "Il messaggio di errore è adesso disponibili negli appunti di Windows"
                ' The same text is put on the clipboard before the box is shown, so it can be
                ' pasted elsewhere.
                Clipboard.SetText(message)
                Telerik.WinControls.RadMessageBox.Show(message, "Database Sql Server non funzionante", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The connection string of the dialog's fields, for the test and the saved file. User and
    ''' password go into it only with SQL Server login, and all values are trimmed.
    ''' </summary>
    Private Function build_ConnectionString() As String
        If Me.RadRadioButton_AutenticazioneIntegrata.IsChecked Then Return DALVOTEC.DORSAZA.SDK.Net.Database.ConnectionString.build_SqlServer(Me.RadTextBox_Path.Text.Trim)
        Return DALVOTEC.DORSAZA.SDK.Net.Database.ConnectionString.build_SqlServer(Me.RadTextBox_Path.Text.Trim, Me.RadTextBox_User.Text.Trim, Me.RadTextBox_Password.Text.Trim)
    End Function

    ''' <summary>
    ''' Uses the current fields, not the saved settings, and runs a query whose WHERE 1=2 returns no
    ''' rows but still needs the server, the login, the Anagrafica table and its IDcontatto column
    ''' to exist; any exception from Execute becomes a False result with its message in
    ''' testDBErrorMessage.
    ''' </summary>
    Private Function testDB(ByRef testDBErrorMessage As String) As Boolean
        Dim esito As Boolean = True
        Dim connectionString As String
        connectionString = build_ConnectionString()

        ' Created outside the Try, so an exception from the constructor propagates to the caller
        ' instead of becoming a False result.
        Dim db As New DALVOTEC.Business.DataBase.OleDB.Wrapper(connectionString)

        Try
            db.Execute("SELECT IDcontatto FROM Anagrafica where 1=2")
        Catch ex As Exception
            testDBErrorMessage = ex.Message
            esito = False
        End Try

        Return esito
    End Function

    Private Sub RadTextBox_Path_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadTextBox_Path.GotFocus
        Me.RadTextBox_Path.SelectAll()
    End Sub

    Private Sub RadButton_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub RadButton_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_OK.Click

        ' With no text in the instance field nothing is tested or saved, and the dialog simply
        ' closes.
        If contains.Text(RadTextBox_Path.Text) Then
            Dim testDBErrorMessage As String = String.Empty
            If testDB(testDBErrorMessage) Then
                ' settings                
                My.Settings.Database_SqlServer_Istanza = RadTextBox_Path.Text
                My.Settings.Database_SqlServer_AutenticazioneSql_User = RadTextBox_User.Text
                My.Settings.Database_SqlServer_AutenticazioneSql_Password = RadTextBox_Password.Text
                My.Settings.Database_SqlServer_AutenticazioneIntegrata = Me.RadRadioButton_AutenticazioneIntegrata.IsChecked
                ' Marks SQL Server as the selected database type.
                My.Settings.Database_TipoSelezionato = DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.SQLServer
                My.Settings.Save()

                ' file di configurazione per DORSAZA Gestione appunto Ingressi, etc
                Dim connectionString As String = build_ConnectionString()
                ' The connection string is written together with the path taken from the main
                ' form's RadTextBox_Path.
                DALVOTEC.DORSAZA.SDK.Net.ConfigurationFile.Write(connectionString, Form_Principale.RadTextBox_Path.Text)

                ' Tells the main form that its configuration changed.
                Form_Principale.modified = True
            Else
                Dim message As String = "Collegamento con database Sql Server NON riuscito" & vbCrLf & "Motivo: " & testDBErrorMessage
                Telerik.WinControls.RadMessageBox.Show(message, "Database Sql Server non funzionante", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            End If
        End If
        ' Also runs after a failed test, so the dialog closes once the error box is dismissed;
        ' Hide keeps the form instance and its fields for the next showing.
        Me.Hide()
    End Sub

    Private Sub RadRadioButton_AutenticazioneSqlServer_ToggleStateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs) Handles RadRadioButton_AutenticazioneSqlServer.ToggleStateChanged
        showPanel()
    End Sub

    Private Sub RadRadioButton_AutenticazioneIntegrata_ToggleStateChanged(ByVal sender As Object, ByVal args As Telerik.WinControls.UI.StateChangedEventArgs) Handles RadRadioButton_AutenticazioneIntegrata.ToggleStateChanged
        showPanel()
    End Sub

    ''' <summary>
    ''' The credentials panel is visible only when integrated authentication is unchecked, matching
    ''' build_ConnectionString, which passes user and password only in that case.
    ''' </summary>
    Private Sub showPanel()
        If Me.RadRadioButton_AutenticazioneIntegrata.IsChecked Then
            Me.RadPanel_SqlServerCedentials.Visible = False
        Else
            Me.RadPanel_SqlServerCedentials.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the SQL login fields with preset values; nothing is saved until OK succeeds.
    ''' </summary>
    Private Sub RadButton_Default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_Default.Click
        Me.RadTextBox_User.Text = "DorsaZa"
        Me.RadTextBox_Password.Text = "<DEFAULT_DB_PASSWORD>"
    End Sub

    Private Sub RadTextBox_Password_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadTextBox_Password.GotFocus
        Me.RadTextBox_Password.SelectAll()
    End Sub

    Private Sub RadTextBox_User_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadTextBox_User.GotFocus
        Me.RadTextBox_User.SelectAll()
    End Sub

    ''' <summary>
    ''' One discovered server: Indirizzo and Istanza hold the ServerName and InstanceName columns,
    ''' and FullAddress is the text shown in the list.
    ''' </summary>
    Private Structure Sql
        Public Indirizzo As String
        Public Istanza As String
        Public FullAddress As String
    End Structure
    Private Function get_SqlServers() As List(Of Sql)
        Dim oSl As New List(Of Sql)
        Try
            ' The wait cursor is restored in the Finally block even when enumeration fails.
            Me.Cursor = Cursors.WaitCursor

            ' http://www.codeproject.com/KB/database/Connection_Strings.aspx
            Dim _SqlInstanceEnumerator As System.Data.Sql.SqlDataSourceEnumerator
            _SqlInstanceEnumerator = System.Data.Sql.SqlDataSourceEnumerator.Instance
            ' SqlDataSourceEnumerator.GetDataSources returns one row per visible instance, with
            ' ServerName and InstanceName among its columns.
            Dim _Table As DataTable = _SqlInstanceEnumerator.GetDataSources()
            If (Not _Table Is Nothing) Then
                For Each RowData As DataRow In _Table.Rows
                    Dim SL As New Sql
                    For Each Col As DataColumn In _Table.Columns
                        'if the servername column is found then get the servername value
                        If Col.ColumnName.ToLower = "ServerName".ToLower AndAlso contains.Data(RowData(Col)) Then
                            SL.Indirizzo = CStr(RowData(Col))
                        End If
                        'if the InstanceName column is found then get the InstanceName value
                        If Col.ColumnName.ToLower = "InstanceName".ToLower AndAlso contains.Data(RowData(Col)) Then
                            SL.Istanza = CStr(RowData(Col))
                        End If
                    Next

                    ' ServerName "SRV01" with InstanceName "SQLEXPRESS" gives "SRV01\SQLEXPRESS";
                    ' a row without instance text gives just "SRV01".
                    If contains.Text(SL.Istanza) = False Then
                        SL.FullAddress = SL.Indirizzo
                    Else
                        SL.FullAddress = SL.Indirizzo & "\" & SL.Istanza
                    End If

                    ' Each row is added even when no server name was found in it.
                    oSl.Add(SL)
                Next
            End If
        Catch ex As Exception
            ' after 1 minute of use we get the expection: 
            ' System.ComponentModel.Win32Exception (0x80004005): The RPC server is unavailable 
            ' Note: It works only in complex networks!
        Finally
            ' Any exception ends the enumeration, and the rows collected before it are returned.
            Me.Cursor = Cursors.Default
        End Try

        Return oSl
    End Function

    ''' <summary>
    ''' Helper whose Text and Data checks gate the values used by the handlers of this form.
    ''' </summary>
    Private contains As New DALVOTEC.Business.DataBase.Utilities.Formatter.Contains
    Private Sub RadListBox_SqlServers_SelectedValueChanged(sender As Object, e As EventArgs) Handles RadListBox_SqlServers.SelectedValueChanged
        Dim selezionato As String = String.Empty
        Try
            ' With no selection, for example after Items.Clear, SelectedItem is Nothing and
            ' reading Text throws; the Catch leaves selezionato empty, so the instance field keeps
            ' its text.
            selezionato = CType(CType(sender, Telerik.WinControls.UI.RadListBox).SelectedItem, Telerik.WinControls.UI.RadListBoxItem).Text
        Catch ex As Exception

        End Try
        If contains.Text(selezionato) Then
            RadTextBox_Path.Text = selezionato
        End If
    End Sub
End Class
