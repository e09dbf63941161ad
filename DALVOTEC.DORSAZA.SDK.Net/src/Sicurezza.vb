Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

''' <summary>
''' Data class for the table Sicurezza: the users. The current user is the one validated in this
''' process by validate_Utente, else the enabled row whose user is the operating-system account.
''' </summary>
Public Class Sicurezza
    Inherits Base

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' True when user and password match an enabled row; that user becomes the current user.
    ''' </summary>
    Public Function validate_Utente(ByVal user As String, ByVal password As String) As Boolean
        Try
            Dim row As DataRow = Get_Row("SELECT * FROM [Sicurezza] WHERE [Utente] = ? AND [Abilitato] <> 0", user)
            If row Is Nothing OrElse Convert.ToString(row("Password")) <> If(password, String.Empty) Then Return False
            UtenteCorrente = Get_Utente(row)
            Return True
        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & ".validate_Utente")
        End Try
    End Function

    Public Function Get_UtenteCorrente() As Utente
        Try
            If UtenteCorrente.ID > 0 Then Return UtenteCorrente
            Return Get_Utente(Get_Row("SELECT * FROM [Sicurezza] WHERE [Utente] = ? AND [Abilitato] <> 0", Environment.UserName))
        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & ".Get_UtenteCorrente")
        End Try
    End Function

    ''' <summary>
    ''' The user with this ID; an empty Utente (ID 0) when there is none.
    ''' </summary>
    Public Function Get_Utente(ByVal ID As Integer) As Utente
        Try
            Return Get_Utente(Get_Row("SELECT * FROM [Sicurezza] WHERE [ID] = ?", ID))
        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & ".Get_Utente")
        End Try
    End Function

    Public Function Exists_Utente(ByVal ID As Integer) As Boolean
        Try
            Return Get_Row("SELECT * FROM [Sicurezza] WHERE [ID] = ?", ID) IsNot Nothing
        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & ".Exists_Utente")
        End Try
    End Function

    ''' <summary>
    ''' The user with this ID when there is one, else the current user.
    ''' </summary>
    Public Function check_UtenteCorrente(ByVal ID As Integer) As Utente
        If Exists_Utente(ID) Then Return Get_Utente(ID)
        Return Get_UtenteCorrente()
    End Function

    Private Function Get_Utente(ByVal row As DataRow) As Utente
        Dim item As New Utente
        If row Is Nothing Then Return item
        item.ID = Convert.ToInt32(row("ID"))
        item.User = Convert.ToString(row("Utente"))
        item.Password = Convert.ToString(row("Password"))
        item.Codice = Convert.ToString(row("Codice"))
        item.Matricola = Convert.ToString(row("Matricola"))
        item.Note = Convert.ToString(row("Note"))
        item.Abilitato = Formatter.Contains.Data(row("Abilitato")) AndAlso Convert.ToBoolean(row("Abilitato"))
        item.NumeroTelefono = Convert.ToString(row("NumeroTelefono"))
        item.IndirizzoPostaElettronica = Convert.ToString(row("IndirizzoPostaElettronica"))
        item.Cognome = Convert.ToString(row("Cognome"))
        item.Nome = Convert.ToString(row("Nome"))
        If Formatter.Contains.Data(row("Scadenza")) Then item.Scadenza = Convert.ToDateTime(row("Scadenza"))
        If Formatter.Contains.Data(row("data_creazione")) Then item.DataCreazione = Convert.ToDateTime(row("data_creazione"))
        Return item
    End Function

    ''' <summary>
    ''' The first row of a query with one ? parameter, or Nothing.
    ''' </summary>
    Private Function Get_Row(ByVal sql As String, ByVal value As Object) As DataRow
        Using connection As IDbConnection = DirectCast(Me.Database.Wrapper.get_Connection(), IDbConnection)
            Using command As IDbCommand = connection.CreateCommand()
                command.CommandText = sql
                Dim parameter As IDbDataParameter = command.CreateParameter()
                parameter.ParameterName = "@p1"
                parameter.Value = value
                command.Parameters.Add(parameter)
                Dim table As New DataTable
                table.Load(command.ExecuteReader())
                If table.Rows.Count = 0 Then Return Nothing
                Return table.Rows(0)
            End Using
        End Using
    End Function

End Class
