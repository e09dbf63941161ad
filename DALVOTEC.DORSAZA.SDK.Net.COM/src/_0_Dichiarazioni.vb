Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture


''' <summary> Servizi COM. </summary>
<ComClass(Servizi.ClassId, Servizi.InterfaceId, Servizi.EventsId)>
Public Class Servizi

#Region "GUID"

    'These  GUIDs provide the COM identity for this class and its COM interfaces.
    'If you change them, existing clients will no longer be able to Access the class.

    Public Const ClassId As String = "2cdf6cc4-8ede-43a1-b3dd-fbcf775aa748"
    Public Const InterfaceId As String = "d461e126-2962-4a4b-a550-7dd78c96188c"
    Public Const EventsId As String = "e93fc8df-26dc-4566-a08e-f02c629d3ae4"

#End Region

#Region "New e Dispose"

    ''' <summary>
    ''' The wrapped object is built with the parameterless constructor; setting ConnectionString
    ''' rebuilds it against the given database.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        dorsaza_Servizi = New DALVOTEC.DORSAZA.SDK.Net.Servizi
    End Sub

#End Region

#Region "Eventi"

    ''' <summary>
    ''' These parameters form the COM events interface; changing their order or types breaks
    ''' existing client event sinks.
    ''' </summary>
    Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
    Event Message(ByVal Message As String)

#End Region

#Region "Gestione delle eccezioni e dei messaggi: passaggio di questi verso la COM"

    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        ' Routine, connection string and last SQL come from the exception's Data keys; when a
        ' key is absent, CStr yields Nothing, so the client receives an empty or null string.
        ' OccuredOn is when the event is raised, not when the error was thrown.
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName([class]), CStr(ex.Data("ex_Routine")), String.Empty, CStr(ex.Data("ex_ConnectionString")), CStr(ex.Data("ex_LastSql")))
    End Sub

#End Region

#Region "Proprietà private"

    Dim WithEvents dorsaza_Servizi As DALVOTEC.DORSAZA.SDK.Net.Servizi = Nothing

#End Region

#Region "Proprietà pubbliche"

    ''' <summary> <b>PROPERTY</b><br/>
    ''' Connection String. </summary>
    ''' <value>Stringa di connessione al database.</value>
    ''' <returns>Stringa di connessione attualmente in uso.</returns>
    Public Property ConnectionString() As String
        Get
            ' Any failure here returns an empty string instead of raising, so a client cannot
            ' tell a failed read from an unset connection.
            Dim lReturnValue As String = String.Empty
            Try
                lReturnValue = dorsaza_Servizi.Database.Wrapper.ConnectionString
            Catch ex As Exception

            End Try
            Return lReturnValue
        End Get
        Set(ByVal value As String)
            ' An empty value leaves the current instance in place. A new value replaces the
            ' whole wrapped object, and settings held by the old instance, such as Cache, are
            ' not copied over by this code.
            If dorsaza_Servizi.Formatter.Contains.Text(value) Then
                dorsaza_Servizi = New DALVOTEC.DORSAZA.SDK.Net.Servizi(value)
            End If
        End Set
    End Property
    ''' <summary> <b>PROPERTY</b><br/>
    ''' Identifica se le tabelle sono lette dal database o dalla cache. </summary>
    ''' <value>[False] Db, [True] Cache</value>
    ''' <returns>[False] Db, [True] Cache</returns>
    Public Property Cache() As Boolean
        Get
            ' Unlike the other members, Cache has no Try, so an exception here reaches the COM
            ' client as an error and is not raised as an event.
            Return dorsaza_Servizi.Cache
        End Get
        Set(ByVal value As Boolean)
            dorsaza_Servizi.Cache = value
        End Set
    End Property

#End Region

#Region "Routine"

    Public Sub Cache_Clear()
        ' Errors while clearing the cache are discarded and are not passed on through the
        ' Exception event.
        Try
            dorsaza_Servizi.Cache_Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary> Restituisce un servizio in funzione del [codice] o ID[ID].<br/> </summary>
    Public Function [get](Optional ByVal codice As String = "", Optional ByVal ID As Integer = 0) As Servizio
        ' If the lookup throws, the client gets this empty Servizio rather than Nothing, and
        ' the error arrives only through the Exception event.
        Dim lReturnValue As New Servizio
        Try
            ' A positive ID takes precedence and codice is then ignored. With zero or a
            ' negative ID, the lookup uses codice, which defaults to an empty string.
            If ID > 0 Then
                lReturnValue = dorsaza_Servizi.Get(ID)
            Else
                lReturnValue = dorsaza_Servizi.Get(codice)
            End If
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function
    ''' <summary> Verifica se un servizio con codice [codice] é presente nel DB. </summary>
    Public Function exists(ByVal codice As String) As Boolean
        Dim lReturnValue As Boolean = False
        Try
            lReturnValue = dorsaza_Servizi.Exists(codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

#End Region

#Region "Gestione eventi trasmessi dalle classi .NET DORSAZA.SDK"

    Private Sub Servizi_Message(ByVal Message As String) Handles dorsaza_Servizi.Message
        RaiseEvent Message(Message)
    End Sub

#End Region

End Class

''' <summary> Schede COM.</summary>
<ComClass(Schede.ClassId, Schede.InterfaceId, Schede.EventsId)>
Public Class Schede

#Region "GUID"

    'These  GUIDs provide the COM identity for this class and its COM interfaces.
    'If you change them, existing clients will no longer be able to Access the class.

    Public Const ClassId As String = "bc84b218-c87d-4032-a591-912a3e9c028d"
    Public Const InterfaceId As String = "e8b7f165-8241-4938-891b-fb1214bf68d2"
    Public Const EventsId As String = "00083c9d-b100-4c9a-8171-33887f837dba"

#End Region

#Region "New e Dispose"

    ''' <summary>
    ''' The wrapped object is built with the parameterless constructor; setting ConnectionString
    ''' rebuilds it against the given database.
    ''' </summary>
    Sub New()
        MyBase.New()
        dorsaza_Schede = New DALVOTEC.DORSAZA.SDK.Net.Schede
    End Sub

#End Region

#Region "Eventi"

    Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
    Event Message(ByVal Message As String)

#End Region

#Region "Gestione delle eccezioni e dei messaggi: passaggio di questi verso la COM"

    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName([class]), CStr(ex.Data("ex_Routine")), String.Empty, CStr(ex.Data("ex_ConnectionString")), CStr(ex.Data("ex_LastSql")))
    End Sub

#End Region

#Region "Proprietà private"

    Dim WithEvents dorsaza_Schede As DALVOTEC.DORSAZA.SDK.Net.Schede = Nothing

#End Region

#Region "Proprietà pubbliche"

    ''' <summary> <b>PROPERTY</b><br/>
    ''' Connection String. </summary>
    ''' <value>Stringa di connessione al database.</value>
    ''' <returns>Stringa di connessione attualmente in uso.</returns>
    Public Property ConnectionString() As String
        Get
            Dim lReturnValue As String = String.Empty
            Try
                lReturnValue = dorsaza_Schede.Database.Wrapper.ConnectionString
            Catch ex As Exception

            End Try
            Return lReturnValue
        End Get
        Set(ByVal value As String)
            ' The wrapped object is only replaced when the value holds text, so an empty value
            ' keeps the current connection. Settings held by the old instance, such as Cache,
            ' are not copied over by this code.
            If dorsaza_Schede.Formatter.Contains.Text(value) Then
                ' Because the field is declared WithEvents, assigning a new instance moves the
                ' Handles dorsaza_Schede.Message handler to it, so messages keep flowing after a
                ' connection change.
                dorsaza_Schede = New DALVOTEC.DORSAZA.SDK.Net.Schede(value)
            End If
        End Set
    End Property

    ''' <summary> <b>PROPERTY</b><br/>
    ''' Identifica se le tabelle sono lette dal database o dalla cache. </summary>
    ''' <value>[False] Db, [True] Cache</value>
    ''' <returns>[False] Db, [True] Cache</returns>
    Public Property Cache() As Boolean
        Get
            Return dorsaza_Schede.Cache
        End Get
        Set(ByVal value As Boolean)
            dorsaza_Schede.Cache = value
        End Set
    End Property

#End Region

#Region "Routine"

    Public Sub Cache_Clear()
        ' Errors while clearing the cache are discarded and are not passed on through the
        ' Exception event.
        Try
            dorsaza_Schede.Cache_Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary> Verifica se una scheda con codice [codice] é presente nel DB. </summary>
    Public Function exists_Codice(ByVal codice As String) As Boolean
        Dim lReturnValue As Boolean = False
        Try
            lReturnValue = dorsaza_Schede.Exists_Codice(codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Restituisce l'ID di una Scheda di DORSAZA con N_scheda = N_scheda. </summary>
    Public Function get_ID(ByVal N_scheda As String) As Integer
        Dim lReturnValue As Integer = 0
        Try
            ' Me.get resolves to the String overload. It reports its own failures through the
            ' Exception event and returns an empty Scheda, so a card that is not found usually
            ' shows up as that object's ID rather than reaching this Catch.
            lReturnValue = Me.get(N_scheda).ID
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Cancella una scheda e i suoi articoli e acconti. </summary>
    Public Sub Delete(ByVal ID As Integer)
        Try
            dorsaza_Schede.Delete(ID)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary> Acconti.Delete Id<br/>
    ''' Cancella un acconto dal DB.</summary>
    Public Sub delete_Acconto(ByVal id As Integer)
        Try
            dorsaza_Schede.Delete_Acconto(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary> Acconti.Delete ALL<br/>
    ''' Cancella velocemente tutti gli acconti dal DB. </summary>
    Public Sub delete_Acconti()
        Try
            dorsaza_Schede.Delete_Acconti()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary> Articoli.Delete ALL. Cancella velocemente tutti gli Articoli dal DB. </summary>
    Public Sub Delete_ALL()
        Try
            dorsaza_Schede.Delete_ALL()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary> Cancella velocemente tutti gli articoli dal DB. </summary>
    Public Sub delete_articoli()
        Try
            dorsaza_Schede.Delete_Articoli()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary> Cancella un'articolo dal DB. </summary>
    Public Sub delete_ArticoloScheda(ByVal IDArticoloScheda As Integer)
        Try
            dorsaza_Schede.Delete_ArticoloScheda(IDArticoloScheda)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Function [get](ByVal id As Integer) As Scheda
        Dim lReturnValue As New Scheda
        Try
            lReturnValue = dorsaza_Schede.Get(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary>
    ''' COM has no overloading, so clients see this second overload under a decorated name
    ''' rather than as get.
    ''' </summary>
    Public Function [get](ByVal NumeroScheda As String) As Scheda
        Dim lReturnValue As New Scheda
        Try
            lReturnValue = dorsaza_Schede.Get(NumeroScheda)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Ricerca degli Acconti che hanno N° scheda simile a [NumeroScheda]. </summary>
    ''' <remarks>Presuppone l'acquisizione del NumeroScheda da Mago CCG.</remarks>
    Public Function get_Acconti(ByVal NumeroScheda As String) As Collection
        ' The collection is filled by the SDK call. If that call throws partway, the client
        ' receives whatever items were added before the failure.
        Dim lReturnValue As New Collection
        Try
            dorsaza_Schede.Get_Acconti(NumeroScheda, lReturnValue)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Ricerca degli Articoli che hanno N° scheda simile a [NumeroScheda]. </summary>
    ''' <remarks>Presuppone l'acquisizione del NumeroScheda da Mago CCG.</remarks>
    Public Function get_Articoli(ByVal NumeroScheda As String) As Collection
        Dim lReturnValue As New Collection
        Try
            dorsaza_Schede.Get_Articoli(NumeroScheda, lReturnValue)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Ottiene un numero di scheda disponibile. </summary>
    Public Function get_Nuova_Scheda() As String
        ' The client receives an empty string when no card number could be obtained.
        Dim lReturnValue As String = String.Empty
        Try
            lReturnValue = dorsaza_Schede.Get_Nuova_Scheda()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Ricerca delle schede che hanno N° scheda simile a [NumeroScheda] e stato simile a [Stato]. </summary>
    ''' <remarks>Presuppone l'acquisizione del NumeroScheda da Mago CCG.</remarks>
    Public Function get_Schede(ByVal NumeroScheda As String, ByVal Stato As String) As Collection
        Dim lReturnValue As New Collection
        Try
            dorsaza_Schede.Get_Schede(NumeroScheda, Stato, lReturnValue)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary>
    ''' The three totals are ByRef outputs. After a failure they hold whatever the call left in
    ''' them, so clients should watch the Exception event before trusting them.
    ''' </summary>
    Public Sub get_Totali(ByVal IDScheda As Integer, ByRef Totale_Acconti As Double, ByRef Totale_Reale As Double, ByRef Diff As Double)
        Try
            dorsaza_Schede.Get_Totali(IDScheda, Totale_Acconti, Totale_Reale, Diff)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary> Inserisce/Aggiorna la [nuovaScheda]. </summary>
    ''' <param name="creaAnagraficaAutomaticamente">Se non c'è l'anagrafe per il cliente della scheda da salvare, la crea automaticamente.</param>
    Public Function [set](ByVal nuovaScheda As Scheda, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        ' False is returned both when the SDK reports failure and when it throws; only the
        ' Exception event tells the two apart.
        Dim lReturnValue As Boolean = False
        Try
            lReturnValue = dorsaza_Schede.Set(nuovaScheda, creaAnagraficaAutomaticamente)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    ''' <summary> Inserisce/Aggiorna il [nuovoAcconto]. </summary>
    Public Function set_Acconto(ByVal nuovoAcconto As Acconto) As Boolean
        ' False is returned both when the SDK reports failure and when it throws; only the
        ' Exception event tells the two apart.
        Dim lReturnValue As Boolean = False
        Try
            lReturnValue = dorsaza_Schede.Set_Acconto(nuovoAcconto)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

    Public Function get_Acconto(ByVal id As Integer) As Acconto
        ' If the lookup throws, the client gets this empty Acconto rather than Nothing.
        Dim lReturnValue As New Acconto
        Try
            lReturnValue = dorsaza_Schede.Get_Acconto(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return lReturnValue
    End Function

#End Region

#Region "Gestione eventi trasmessi dalle classi .NET DORSAZA.SDK"

    ''' <summary>
    ''' Forwards SDK messages to COM clients unchanged.
    ''' </summary>
    Private Sub dorsaza_Schede_Message(ByVal Message As String) Handles dorsaza_Schede.Message
        RaiseEvent Message(Message)
    End Sub

#End Region

End Class
