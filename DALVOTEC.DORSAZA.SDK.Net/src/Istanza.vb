' Registers and looks up instance identities in the Istanze table, with a local cache in front of
' the reads. Get_IstanzaLocale derives the local identity from the machine's network adapter
' address, pads it with '0' to twelve characters when it has no text, inserts it through Exists
' and Set the first time, and caches the resulting string. Get_IstanzaLocaleID then resolves that
' string to the row ID. Reads by name flow from Get(String) to Get(Integer) to Get(DataRow), and
' the cache holds the same objects under both an ID key and a name key of cacheIDs.Istanza, which
' Set clears after each insert.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Core
Imports DALVOTEC.Business.DataBase
Imports DALVOTEC.Business.DataBase.Utilities.Data
Imports Gurock.SmartInspect


''' <summary>
''' Every query goes through the Database wrapper inherited from Base, and every failure is rethrown
''' through surroundEX, tagged with this type's name and the current method's name from StackTrace
''' frame 0.
''' </summary>
Public Class Istanza
    Inherits Base

#Region "Eventi"

    ''' <summary>
    ''' Raised by Set when the object to save has no Identita, alongside a SmartInspect warning.
    ''' </summary>
    Public Event Message(ByVal Message As String)

#End Region

#Region "Costructors"

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub New()

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Resolves the local identity string to its Istanze row ID by chaining Get_IstanzaLocale into
    ''' Get(String); the identity is registered on the first call if it is missing.
    ''' </summary>
    Public Function Get_IstanzaLocaleID() As Integer

        Dim ID As Integer = 0

        Try

            ' After the first call both steps are normally served from the cache, because
            ' Get_IstanzaLocale caches the identity and Get(String) caches the object under it.
            ID = [Get](Me.Get_IstanzaLocale).ID

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return ID

    End Function

    ''' <summary>
    ''' Restituisce la macAddress del computer
    ''' In caso di mac address indisponibile l'identificativo viene riempito con '0'
    ''' L'identificativo deve essere di 12 caratteri
    ''' </summary>
    ''' <returns>identificativo del computer</returns>
    ''' <remarks></remarks>
    Public Function Get_IstanzaLocale() As String

        ' _macAddress keeps the raw adapter value, while macAddress is the identity built from it
        ' and returned.
        Dim _macAddress As String = String.Empty
        Dim macAddress As String = String.Empty

        Try
            ' The identity is worked out and registered only when the cache lacks it, so the
            ' network lookup and the table write normally happen once per cache lifetime.
            If (Not CacheLocal.DF_cache.exists(Enums.cacheIDs.Get_IstanzaLocale.ToString)) Then

                _macAddress = Networking.Get_MacAddress()

                If Not Formatter.Contains.Text(macAddress) Then
                    macAddress = _macAddress
                End If

                ' Devo avere 12 caratteri nell'identificativo dell'istanza
                If Not Formatter.Contains.Text(macAddress) Then macAddress = macAddress.PadRight(12, "0"c)

                ' La prima volta aggiungo
                If Formatter.Contains.Text(macAddress) Then
                    ' Exists queries the table directly and bypasses the cache, so an identity
                    ' registered earlier is not inserted again; Set itself never checks for
                    ' duplicates.
                    If Not Me.Exists(macAddress) Then
                        ' Set also writes the new row's ID back onto the object and clears the
                        ' Istanza cache entries for it.
                        Me.Set(New Strutture.Istanza(macAddress))
                    End If
                End If

                If _macAddress Is Nothing Then Return macAddress

                ' The cache stores the identity as registered, padding included. Later calls
                ' return that value.
                CacheLocal.DF_cache.set(Enums.cacheIDs.Get_IstanzaLocale.ToString, macAddress)

            Else

                ' On a cache hit the stored identity is returned without touching the network
                ' adapter or the table.
                macAddress = CacheLocal.DF_cache.get(Enums.cacheIDs.Get_IstanzaLocale.ToString)

            End If

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return macAddress

    End Function

    ''' <summary>
    ''' Restituisce le istanze specificate
    ''' </summary>
    ''' <param name="id">identificativo database dell'istanza</param>
    Public Function [Get](ByVal id As Integer) As Strutture.Istanza

        Dim istanza As New Strutture.Istanza

        Try

            ' memorizzo la nuova category in cache
            If Not CacheLocal.DF_cache.exists(Enums.cacheIDs.Istanza.ToString, id) Then

                ' Statement logging is switched off only around this read and switched back on
                ' right after it.
                Me.Database.Wrapper.LogStatements = False
                ' Nothing is cached here, because Get(DataRow) stores the built object under the
                ' ID read from the row; a Nothing row comes back as an empty Strutture.Istanza.
                istanza = [Get](Me.Database.Wrapper.Get_DataRow("SELECT * FROM Istanze WHERE id = " & id.ToString))
                Me.Database.Wrapper.LogStatements = True

            Else
                ' This is a cache hit on the ID key; Set deletes this entry after each insert.
                istanza = CacheLocal.DF_cache.get(Enums.cacheIDs.Istanza.ToString, id)
            End If

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return istanza

    End Function

    ''' <summary>
    ''' Restituisce le istanze in base al suo nome
    ''' </summary>
    ''' <param name="istanza">istanza name</param>
    Public Function [Get](ByVal istanza As String) As Strutture.Istanza

        Dim _makeItem As New Strutture.Istanza


        Try

            ' A name with no text is rejected with an exception, which surroundEX wraps like any
            ' other failure.
            If Formatter.Contains.Text(istanza) Then

                ' memorizzo la nuova category in cache
                If Not CacheLocal.DF_cache.exists(Enums.cacheIDs.Istanza.ToString, istanza) Then

                    Me.Database.Wrapper.LogStatements = False
                    ' Only the ID is read here, and the full row is then loaded by Get(Integer) so
                    ' that the ID-keyed cache is reused.
                    Dim _id As Nullable(Of Integer) = Me.Database.Wrapper.Get_SingleData("SELECT ID FROM [Istanze] WHERE Identita = " & Formatter.Convert.String(istanza))
                    Me.Database.Wrapper.LogStatements = True

                    ' When no row has this Identita, _makeItem stays the empty object created
                    ' above, and that empty object is cached under the name below until Set
                    ' deletes the name entry.
                    If _id IsNot Nothing Then
                        _makeItem = [Get](Convert.ToInt32(_id))
                    End If

                    If _makeItem Is Nothing Then Exit Function
                    ' The name key is stored in addition to the ID key that Get(DataRow) uses,
                    ' which is why Set clears both.
                    CacheLocal.DF_cache.set(Enums.cacheIDs.Istanza.ToString, istanza, _makeItem)

                Else

                    _makeItem = CacheLocal.DF_cache.get(Enums.cacheIDs.Istanza.ToString, istanza)

                End If


            Else
                Throw New Exception("Nome istanza mancante")
            End If

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return _makeItem

    End Function

    ''' <summary>
    ''' Builds an Istanza from a row with columns ID, Identita and data_creazione, and reads only
    ''' the ID when an object with that ID is already cached.
    ''' </summary>
    Private Function [Get](ByVal dr As DataRow) As Strutture.Istanza

        Dim istanza As New Strutture.Istanza

        Try

            If dr Is Nothing Then Return istanza

            ' Columns in which Formatter.Contains.Data finds no data leave the object's defaults
            ' in place.
            If Formatter.Contains.Data(dr.Item("ID")) Then istanza.ID = Convert.ToInt32(dr.Item("ID"))
            Dim id As Integer = istanza.ID

            ' memorizzo la nuova category in cache
            If Not CacheLocal.DF_cache.exists(Enums.cacheIDs.Istanza.ToString, id) Then

                If Formatter.Contains.Data(dr.Item("Identita")) Then istanza.Identita = Convert.ToString(dr.Item("Identita"))
                If Formatter.Contains.Data(dr.Item("data_creazione")) Then istanza.DataCreazione = Convert.ToDateTime(dr.Item("data_creazione"))

                ' The new object is stored under its ID, so later Get(Integer) calls for it skip
                ' the database.
                If Not istanza Is Nothing Then CacheLocal.DF_cache.set(Enums.cacheIDs.Istanza.ToString, id, istanza)

            Else
                ' When the ID is already cached, the cached object is returned and the rest of
                ' this row is ignored.
                istanza = CacheLocal.DF_cache.get(Enums.cacheIDs.Istanza.ToString, id)
            End If

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return istanza

    End Function

    ''' <summary>
    ''' Cancella tutte le tabelle collegate
    ''' </summary>
    Public Sub Delete_ALL()

        ' Entry and exit are logged to SmartInspect when logging is enabled, and the exit call
        ' sits in Finally so it is logged even when the delete fails.
        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try

            ' DF_cache.deleteALL runs after the delete so that cached Istanza objects and the
            ' cached local identity are dropped together with their rows.
            Me.Database.Wrapper.Execute("DELETE FROM [Istanze]" _
                                        , show_error:=False)

            ' cancella cache
            Call DF_cache.deleteALL()

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Verifica se l'istanza esiste 
    ''' </summary>
    ''' <param name="istanza">nome istanza da definire univoca</param>
    Public Function Exists(ByVal istanza As String) As Boolean

        Dim result As Boolean = False

        Try


            Me.Database.Wrapper.LogStatements = False
            ' This queries the table every time without consulting any cache, which is why
            ' Get_IstanzaLocale relies on it before inserting.
            result = Me.Database.Wrapper.Exists("SELECT ID FROM [Istanze] WHERE Identita = " & Formatter.Convert.String(istanza))
            Me.Database.Wrapper.LogStatements = True

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Inserisce 
    ''' </summary>
    ''' <param name="IstanzaDaSalvare">oggeto contenente tutti i dati contenuti nella tabella da salvare</param>
    Public Function [Set](ByVal IstanzaDaSalvare As Strutture.Istanza) As Boolean

        Dim resultSQL As Boolean = False

        Try


            ' Without an Identita nothing is written: the Message event is raised, a warning is
            ' logged if logging is enabled, and False is returned.
            If Not Formatter.Contains.Text(IstanzaDaSalvare.Identita) Then

                RaiseEvent Message("Nessuna Identita definita")
                If smartinspect.LogEnabled Then smartinspect.Logger.LogWarning("Nessuna Identita definita")
                Return False

            End If

            ' [ INSERT SQL ]
            Me.Database.Wrapper.LogStatements = False
            ' Always inserts a new row, with data_creazione set to Formatter.Constants.Date, and
            ' returns whatever Execute reports; callers check Exists first.
            resultSQL = Me.Database.Wrapper.Execute("INSERT INTO Istanze (Identita,data_creazione) VALUES (" & Formatter.Convert.String(IstanzaDaSalvare.Identita) & "," & Formatter.Constants.Date & ")")
            Me.Database.Wrapper.LogStatements = True

            ' aggiorno ID
            If IstanzaDaSalvare.ID = 0 Then IstanzaDaSalvare.ID = [Get](IstanzaDaSalvare.Identita).ID
            ' Both cache keys for this instance are dropped so that the next Get by ID or by name
            ' rereads the table.
            If IstanzaDaSalvare.ID > 0 Then CacheLocal.DF_cache.delete(Enums.cacheIDs.Istanza.ToString, IstanzaDaSalvare.ID)

            ' cancella dalla cache il tipo enabled
            If Formatter.Contains.Text(IstanzaDaSalvare.Identita) Then CacheLocal.DF_cache.delete(Enums.cacheIDs.Istanza.ToString, IstanzaDaSalvare.Identita)

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally

        End Try

        Return resultSQL

    End Function

#End Region

End Class
