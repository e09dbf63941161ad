Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports Gurock.SmartInspect

''' <summary>
''' Classe principale che racchiude tutte le proprietà e metodi per la gestione delle Anagrafiche,del Disponibile, delle Giacenze e dei Dettagli Aggiuntivi dell'Articolo.
''' Inizializzare la Class per poter usare il metodi ed le proprietà.
''' </summary>
''' <remarks></remarks>
<ComClass("7685511b-d742-4596-9e13-06806edc9bf2", "32cab1d1-21f6-42fb-a3c3-2f0224fc2f02", "ea2895d9-c182-4605-9f4e-613d76fe66fe")> Public Class Magazzino

#Region "COM GUIDs"
    ''' <summary>
    ''' These three values must stay equal to the strings in the ComClass attribute. Changing any of
    ''' them breaks clients already registered against the old class, interface or event identities.
    ''' </summary>
    Public Const ClassId As String = "7685511b-d742-4596-9e13-06806edc9bf2"
    Public Const InterfaceId As String = "32cab1d1-21f6-42fb-a3c3-2f0224fc2f02"
    Public Const EventsId As String = "ea2895d9-c182-4605-9f4e-613d76fe66fe"
#End Region

    ''' <summary>
    ''' COM clients create the class through this parameterless constructor. The object starts with
    ''' an instance built without a connection string, and setting ConnectionString replaces it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        dorsaza_Magazzino = New Net.Magazzino()
    End Sub

    ''' <summary>
    ''' COM clients receive this through the events interface identified by EventsId. The parameter
    ''' list and its order are part of that contract, so changing them breaks existing event sinks.
    ''' </summary>
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, _
                           ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)

    Public Event Message(ByVal Message As String)

    ''' <summary>
    ''' Every public member that calls this returns a default after the failure: False, 0, an empty
    ''' string, or an empty Collection or object. A COM caller can tell a failure from a genuine
    ''' False or empty result only by handling the Exception event. Cache_Clear and the
    ''' ConnectionString getter swallow errors without coming here.
    ''' </summary>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        ' The ex.Data entries are read by key, so an exception thrown without them gives Nothing
        ' for Routine, ConnectionString and LastSql. OccuredOn is the local time of reporting, not
        ' of the failure, and AdditionalInformation is always empty.
        RaiseEvent Exception(ex.Message, ex.StackTrace, DateAndTime.Now, ex.Source, Funzioni.Get_ClassName([class]), ex.Data.Item("ex_Routine"), String.Empty, ex.Data.Item("ex_ConnectionString"), ex.Data.Item("ex_LastSql"))
    End Sub

    ''' <summary>
    '''  ConnectionString di tipo SQL Server per i database di lavoro.
    ''' </summary>
    ''' <value>Stringa per connettersi al database di lavoro.</value>
    ''' <returns>Stringa di connessione utilizzata per connettersi al database di lavoro.</returns>
    ''' <remarks>
    ''' La connection string inserita qui verrà utilizzata per tutte le altre Class
    ''' appartenenti al SDK.
    ''' </remarks>
    Property ConnectionString As String
        Get
            ' Any failure reading the wrapper yields an empty string and raises no Exception
            ' event.
            Dim toRet As String = String.Empty
            Try
                toRet = dorsaza_Magazzino.Database.Wrapper.ConnectionString
            Catch ex As Exception
            End Try
            Return toRet
        End Get
        Set(value As String)
            ' Only a value that passes Contains.Text replaces the instance. Any other value is
            ' ignored without raising an event, and the old connection stays in use.
            If dorsaza_Magazzino.Formatter.Contains.Text(value) Then
                ' A new instance replaces the old one, and nothing set on the previous instance,
                ' Cache included, is copied over. Set ConnectionString before Cache.
                dorsaza_Magazzino = New Net.Magazzino(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Abilita o disabilita l'utilizzo della data in-memory.
    ''' </summary>
    ''' <value>True per abilitare la cache, false altrimenti.</value>
    ''' <returns>True se la cache è attiva, false altrimenti.</returns>
    ''' <remarks>
    ''' <para>
    ''' Attivando questa proprietà, ALogic manterrà in memoria tutti i dati relativi all'articolo appena prelevato.
    ''' Nei successivi accessi alle stesse proprietà dello stesso codice articolo, verrà restituito il dato presente in cache senza andarlo a pescare nel database.
    ''' </para>
    ''' <para>Il dato viene comunque aggiornato per ogni operazione di aggiornamento dell'articolo.</para>
    ''' </remarks>
    Public Property Cache As Boolean
        Get
            Return dorsaza_Magazzino.Cache
        End Get
        Set(value As Boolean)
            dorsaza_Magazzino.Cache = value
        End Set
    End Property
    ''' <summary>
    ''' Cancella in cache tutti i dati riguardanti la Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cache_Clear()
        ' Errors here are swallowed without the Exception event, so a failed clear is invisible to
        ' the caller.
        Try
            dorsaza_Magazzino.Cache_Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restituisce un articolo caricato dal database
    ''' </summary>
    ''' <param name="id">Identificativo univoco dell'articolo</param>
    ''' <returns>Il riferimento all'articolo richiesto</returns>
    ''' <remarks>
    ''' Questo metodo restituisce l'articolo richiesto senza i dettagli.
    ''' Per ottenere i dettagli, è necessario utilizzare i metodi Get_*
    ''' o fare un accesso diretto al database.
    ''' Il dato restituito può non essere aggiornato.
    ''' Se l'id è 0, verrà restituito un articolo nuovo.
    ''' Se l'id specificato non esiste, l'articolo restituito verrà impostato
    ''' allo stato 'nuovo' o 'non inizializzato'
    ''' </remarks>
    Public Function [get](ByVal id As Integer) As Articolo
        ' If the lookup throws, the caller gets this blank Articolo, never Nothing.
        Dim toReturn As New Articolo
        Try
            toReturn = dorsaza_Magazzino.Get(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Restituisce un articolo caricato da database.
    ''' </summary>
    ''' <param name="codice"></param>
    ''' <param name="EAN13"></param>
    ''' <param name="codiceOriginale"></param>
    ''' <returns>Un oggetto Articolo</returns>
    ''' <remarks>
    ''' Le chiavi sono tre. Codice articolo, codice a barre, o codice originale.
    ''' </remarks>
    Public Function [get](Optional ByVal codice As String = "", Optional ByVal EAN13 As String = "", Optional ByVal codiceOriginale As String = "") As Articolo
        ' If the lookup throws, the caller gets this blank Articolo, never Nothing.
        Dim toRet As New Articolo
        Try
            toRet = dorsaza_Magazzino.Get(codice, EAN13, codiceOriginale)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Restituisce una lista di articoli di magazzino in base ai filtri specificati.
    ''' </summary>
    ''' <param name="codice">Codice articolo.</param>
    ''' <param name="EAN13">Codice EAN13</param>
    ''' <param name="codiceOriginale">Codice originale</param>
    ''' <param name="Descrizione">Descrizione</param>
    ''' <param name="Top">Numero massimo di articoli da restituire.</param>
    ''' <returns>Una Collection di oggetti Strutture.Articolo</returns>
    ''' <remarks>
    ''' Il dato restituito può non essere aggiornato.
    ''' Per ottenere i dettagli, si utilizzino i metodi Get_* o
    ''' l'accesso diretto al database.
    ''' </remarks>
    Public Function [get](ByVal nothingParameter As Boolean, Optional ByVal codice As String = "", Optional ByVal EAN13 As String = "", Optional ByVal codiceOriginale As String = "", Optional ByVal Descrizione As String = "", Optional ByVal Top As Integer = -1) As Collection
        'smartInspect logging
        If SmartInspect.LogEnabled Then
            ' The method name comes from the current stack frame, so EnterMethod and LeaveMethod
            ' log the same name. The Finally below makes LeaveMethod run even when the call fails,
            ' keeping the pair balanced.
            SmartInspect.Logger().EnterMethod(DORSAZAApplication.DORSAZA_COM_SDK.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
            SmartInspect.Logger.LogString("codice", codice)
            SmartInspect.Logger.LogString("EAN13", EAN13)
            SmartInspect.Logger.LogString("codiceOriginale", codiceOriginale)
            SmartInspect.Logger.LogString("descrizione", Descrizione)
            SmartInspect.Logger.LogInt("Top", Top)
        End If

        ' nothingParameter is never read. It only gives this overload a signature distinct from
        ' the one that takes codice, EAN13 and codiceOriginale alone.
        Dim toRet As New Collection
        Try
            ' The callee fills toRet in place. Top keeps its default of -1 unless the caller sets
            ' it.
            Call dorsaza_Magazzino.Get(toRet, codice, EAN13, codiceOriginale, Descrizione, Top)
        Catch ex As Exception
            sendException2COM(ex, Me)
        Finally
            'smartInspect logging
            If SmartInspect.LogEnabled Then
                ' The Collection is logged even after a failure, when it may be empty or only
                ' partly filled.
                SmartInspect.Logger.LogCollection("toReturn", toRet)
                SmartInspect.Logger().LeaveMethod(DORSAZAApplication.DORSAZA_COM_SDK.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try

        Return toRet
    End Function

    ''' <summary>
    ''' Restituisce il numero di articoli presenti nel magazzino.
    ''' </summary>
    Public Function count() As Integer
        ' 0 is also the result after a failure, which looks the same as an empty store unless the
        ' Exception event is handled.
        Dim toRet As Integer = 0
        Try
            toRet = dorsaza_Magazzino.Count
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Controlla se l'articolo indicato esiste.
    ''' </summary>
    ''' <param name="id">Identificativo dell'articolo</param>
    ''' <returns>True se l'articolo esiste, false altrimenti</returns>
    Public Function exists(ByVal id As Integer) As Boolean
        Dim toRet As Boolean = False
        Try
            ' False after a failure looks the same as a missing article unless the Exception event
            ' is handled.
            toRet = dorsaza_Magazzino.Exists(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Restituisce True se il codice è presente nel database, e false altrimenti.
    ''' </summary>
    ''' <param name="codice">Codice articolo da cercare</param>
    ''' <remarks></remarks>
    Public Function exists(ByVal codice As String) As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Exists(codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Rende true se esiste il codiceOriginale indicato all'interno dell'anagrafica articoli.
    ''' </summary>
    ''' <param name="codiceOriginale">Codice originale da cercare.</param>
    ''' <param name="EccettoCodiceArticolo">Eccetto codice articolo.</param>
    ''' <returns>True se il codice originale esiste, false altrimenti.</returns>
    ''' <remarks>
    ''' Attenzione:
    ''' la ricerca non guarda dentro i dettagli dell'articolo ma 
    ''' limita la ricerca al solo codiceOriginale contenuto 
    ''' nella tabella delle Anagrafiche.
    ''' </remarks>
    Public Function exists_CodiceOriginale(ByVal codiceOriginale As String, Optional ByVal EccettoCodiceArticolo As String = "") As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Exists_CodiceOriginale(codiceOriginale, EccettoCodiceArticolo)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Controlla se esiste l'articolo di magazzino con Descrizione uguale a quella indicata.
    ''' </summary>
    ''' <param name="descrizione">Descrizione dell'articolo.</param>
    ''' <returns>True se la descrizione esiste, false altrimenti.</returns>
    Public Function exists_Descrizione(ByVal descrizione As String) As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Exists_Descrizione(descrizione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Rende true se esiste un articolo che possiede nei dettagli della variante l'EAN13 indicato.
    ''' </summary>
    ''' <param name="EAN13">EAN13 da cercare all'interno dei dettagli della variante.</param>
    ''' <param name="EccettoCodiceArticolo">Solitamente non indicato, serve per escludere dalla ricerca un
    ''' articolo conosciuto. Per esempio, questa opzione può essere usata quando si implementa un algoritmo
    ''' in grado di modificare un EAN13, ottenendo la certezza che il nuovo EAN13 non è già utilizzato
    ''' da un articolo. Può succedere in questo caso, se il codice articolo non è incluso nella ricerca,
    ''' che l'EAN13 '
    ''' sia ancora presente all'inteno del database nei record che indicano una cancellazione logica dell'articolo.
    ''' Ponendo qui il codice originale si è certi che nella ricerca non verrà attivato.</param>
    ''' <returns>True se il codice EAN13 esiste, false altrimenti.</returns>
    ''' <remarks>
    ''' Attenzione:
    ''' la ricerca non guarda dentro i dettagli dell'articolo ma limita la ricerca al solo 
    ''' codiceOriginale contenuto nella tabella delle Anagrafiche.
    ''' </remarks>
    Public Function exists_EAN13(ByVal EAN13 As String, Optional ByVal EccettoCodiceArticolo As String = "") As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Exists_EAN13(EAN13, EccettoCodiceArticolo)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Controlla se l'ID indicato di ScontoQuantita è presente nel database.
    ''' </summary>
    ''' <param name="IDScontoQuantita">ScontoQuantita via ID.</param>
    ''' <returns>True se lo sconto quantità esiste, false altrimenti.</returns>
    Public Function exists_ScontiQuantita(ByVal IDScontoQuantita As String) As Boolean
        Dim toRet As Boolean = False
        Try
            ' CInt converts the text before the lookup: "12" becomes 12. A non-numeric or empty
            ' string throws, which is reported through the Exception event and makes the result
            ' False.
            toRet = dorsaza_Magazzino.Exists_ScontiQuantita(CInt(IDScontoQuantita))
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna tutti gli articoli che rispondono ai caratteri wildcards.
    ''' </summary>
    ''' <param name="wildCards">Il carattere da usare per match',</param>
    ''' <returns>La collezione (Collection) di tutti gli articoli.</returns>
    ''' <remarks>
    ''' Il carattere '*' va lasciato parametro vuoto per matchare tutto.
    ''' Il generale si è voluto uniformare i parametri rispetto alla classe C#.
    ''' </remarks>
    Public Function get_Articoli(ByVal wildCards As String) As Collection
        ' The callee fills toRet in place. After a failure the Collection may be empty or only
        ' partly filled.
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_Articoli(wildCards, toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna tutto il magazzino, ma con solo i primi "top" elementi.
    ''' </summary>
    ''' <param name="top">Indica il numero massimo di articoli da restituire.
    ''' Deve essere >= 0.</param>
    ''' <returns>Una Collection.</returns>
    ''' <remarks>
    ''' Utile per caricare righe a piacimento in Magazzino senza un filtro
    ''' specifico.
    ''' Viene unificata come interfaccia per creare lo stesso tipo di
    ''' parametri su tutte le Class C# e VB.NET.
    ''' </remarks>
    Public Function get_Articoli(ByVal top As Integer) As Collection
        Dim toRet As New Collection
        Try
            ' An empty wildcard is passed along with top.
            dorsaza_Magazzino.Get_Articoli(String.Empty, top, toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna tutti gli articoli.
    ''' Se "soloCodiciDescrizioni" è impostato a true, la Collection verrà popolata
    ''' con stringhe che rappresentano "codice" + "vbtab" + "descrizione".
    ''' </summary>
    ''' <param name="soloCodiciDescrizioni">True per avere solo Codice + vbtab + Descrizione.
    ''' False per avere tutti gli oggetti.</param>
    ''' <returns>Una Collection.</returns>
    ''' <remarks>
    ''' Viene unificata come interfaccia per creare lo stesso tipo di
    ''' parametri su tutte le Class C# e VB.NET.
    ''' L'utilizzo ideale è per quando si vogliono estrarre solo i codici
    ''' e le descrizioni per un uso di interfaccia o ricerca, senza dover
    ''' caricare tutti gli oggetti Articolo in memoria.
    ''' </remarks>
    Public Function get_Articoli(ByVal soloCodiciDescrizioni As Boolean) As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_Articoli(soloCodiciDescrizioni, 0, toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Ritorna il magazzino passando una sql string esterna.
    ''' </summary>
    ''' <param name="sqlString">Sql string.</param>
    ''' <returns>Una Collection.</returns>
    ''' <remarks>
    ''' A meno che queste integrazioni non sappiano già maneggiare in modo
    ''' corretto l'sql, non sono previsti utilizzi prossimi ravvicinati.
    ''' </remarks>
    Public Function get_Magazzino(ByVal sqlString As String) As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_Magazzino(sqlString, toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Ritorna il magazzino passando una sql string esterna.
    ''' SqlString può avere il valore "*" per tutte le Anagrafiche.
    ''' </summary>
    ''' <param name="SqlString">Sql string entrante, valorizzata.</param>
    ''' <returns>Una Collection.</returns>
    ''' <remarks>Può essere utilizzato con una SqlString già valorizzata su quali
    ''' campi si intende filtrare.</remarks>
    Public Function get_Magazzino(ByVal nothingParameter As Boolean, ByRef SqlString As String, Optional ByVal forcedSqlString As String = "") As Collection
        ' nothingParameter is never read. It only separates this overload from the one taking a
        ' single SQL string.
        Dim toRet As New Collection
        Try
            ' SqlString is ByRef and is passed on as such, so the caller's variable may come back
            ' changed.
            dorsaza_Magazzino.Get_Magazzino(toRet, SqlString, forcedSqlString)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Cancella tutto il contenuto del magazzino.
    ''' </summary>
    Public Sub Delete_ALL()
        Try
            dorsaza_Magazzino.Delete_ALL()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Cancella tutte le categorie merceologiche utilizzate
    ''' dagli articoli.
    ''' </summary>
    Public Sub delete_CategorieMerceologiche()
        Try
            Call dorsaza_Magazzino.Delete_CategorieMerceologiche()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Cancella l'ObjScontoQuantita in base all'ID passato.
    ''' </summary>
    ''' <param name="IDScontiQuantita">IDScontiQuantita da eliminare</param>
    Public Sub delete_ScontiQuantita(ByVal IDScontiQuantita As Integer)
        Try
            Call dorsaza_Magazzino.Delete_ScontiQuantita(IDScontiQuantita)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Restituisce la lista dei Depositi utilizzati nel database.
    ''' </summary>
    ''' <returns>Una Collection.</returns>
    Public Function get_Depositi() As Collection
        Dim toRet As New Collection
        Try
            Call dorsaza_Magazzino.Get_Depositi(toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna la collezione di categorie merceologiche.
    ''' </summary>
    ''' <returns>La collezione (Collection) delle categorie merceologiche.</returns>
    Public Function get_CategorieMerceologiche() As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_CategorieMerceologiche(toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna la collezione di generi.
    ''' </summary>
    ''' <returns>La collezione (Collection) dei generi.</returns>
    Public Function get_Generi() As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_Generi(toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna la collezione di marche produttrici.
    ''' </summary>
    ''' <param name="Marca">Marca da filtrare.</param>
    ''' <returns>La collezione (Collection) delle marche produttrici.</returns>
    Public Function get_MarcheProduttrici(Optional ByVal Marca As String = "") As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_MarcheProduttrici(toRet, Marca)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna la collezione di unità di misura.
    ''' </summary>
    ''' <returns>La collezione (Collection) di unità di misura.</returns>
    Public Function get_UnitaMisura() As Collection
        Dim toRet As New Collection
        Try
            Call dorsaza_Magazzino.Get_UnitaMisura(toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Cancella un articolo specificando il codice.
    ''' </summary>
    ''' <param name="Codice">Il codice dell'articolo da eliminare.</param>
    ''' <returns>True se eliminato, false altrimenti.</returns>
    Public Function Delete(ByVal Codice As String) As Boolean
        Dim toRet As Boolean = False
        Try
            ' False can mean either that nothing was deleted or that the call failed; only the
            ' Exception event tells them apart.
            toRet = dorsaza_Magazzino.Delete(Codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Cancella un articolo specificando l'identificativo.
    ''' </summary>
    ''' <param name="ID">L'identificativo dell'articolo da eliminare.</param>
    ''' <returns>True se eliminato, false altrimenti</returns>
    Public Function Delete(ByVal ID As Integer) As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Delete(ID)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Restituisce la Collection degli ArticoliInScadenza
    ''' </summary>
    ''' <returns>Una Collection.</returns>
    Public Function get_ArticoliInScadenza() As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_ArticoliInScadenza(toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna tutti i codici associati agli articoli di magazzino.
    ''' </summary>
    ''' <returns>Una Collection di Objects.</returns>
    Public Function get_Codici() As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_Codici(toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Crea un nuovo articolo e lo ritorna.
    ''' </summary>
    ''' <returns>Un nuovo Articolo vuoto.</returns>
    ''' <remarks>Questa funzione dovrebbe essere richiamata quando si chiede alla UI 
    ''' di creare una nuova Anagrafica o un nuovo Articolo in Magazzino.
    ''' </remarks>
    Public Function get_ArticoloVuoto() As Strutture.Articolo
        ' If the callee throws, this locally built empty Articolo is returned instead.
        Dim toRet As New Strutture.Articolo
        Try
            toRet = dorsaza_Magazzino.Get_ArticoloVuoto()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Salva i dettagli riguardanti l'articolo.
    ''' </summary>
    ''' <param name="ArticoloDaSalvare">In entrata un'Articolo.</param>
    ''' <remarks>
    ''' Se in modifica non scalcola le quantità presenti in giacenza.
    ''' Ogni eccezione verrà girata tramite l'evento Exception.
    ''' </remarks>
    Public Function [set](ByVal ArticoloDaSalvare As Strutture.Articolo) As Boolean
        Dim toRet As Boolean = False
        Try
            ' This is shorthand for a plain edit: not from an invoice, an empty
            ' ArticoloInDocumentoIngresso, automatic anagrafica creation on, and the original code
            ' kept even when duplicated. The full overload already reports its own errors, so this
            ' catch only fires for a failure before that call.
            toRet = [set](ArticoloDaSalvare, False, New Strutture.Documento.ArticoloInDocumentoIngresso, True)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Salva i dettagli riguardanti l'articolo e opzionalmente incrementa il magazzino se proveniente da fattura.
    ''' </summary>
    ''' <param name="ArticoloDaSalvare">Articolo da salvare.</param>
    ''' <param name="Provenienza_Fattura">
    ''' True se i dettagli provengono da fatture.
    ''' In questo caso la quantità verrà incrementata e ricalcolata.
    ''' Ignorato se si effettua un aggiornamento.
    ''' </param>
    ''' <param name="ArticoloInDocumentoDaSalvare">
    ''' Indicando un riferimento, per l'articolo in questione e per il Documento a cui si sta lavorando, <paramref name="ArticoloDaSalvare">ArticoloDaSalvare</paramref>.
    ''' </param>
    ''' <param name="creaAnagraficaAutomaticamente">
    ''' Indica se creare l'anagrafica automaticamente in caso di nuovo inserimento (Provenienza = documenti).
    ''' Torna false se l'anagrafica già esiste.
    ''' </param>
    ''' <param name="ClearCodiceOriginaleIfDuplicated">
    ''' Se il codice originale è uguale ad un altro articolo può creare confusione durante un ordine.
    ''' Se la variabile è TRUE svuota dall'inserimento il codice originale.
    ''' </param>
    ''' <remarks>
    ''' Se l'Articolo arriva da fattura aggiunge le Varianti non presenti nell'anagrafica per l'Articolo.
    ''' Se un articolo è cambiato questo metodo lancia l'evento ALogic.Message per il loggin delle operazioni.
    ''' Effettua controlli sulla validità dei dati.
    ''' </remarks>
    Public Function [set](ByVal ArticoloDaSalvare As Strutture.Articolo, ByVal Provenienza_Fattura As Boolean, ByVal ArticoloInDocumentoDaSalvare As Strutture.Documento.ArticoloInDocumentoIngresso, ByVal creaAnagraficaAutomaticamente As Boolean, Optional ByVal ClearCodiceOriginaleIfDuplicated As Boolean = False) As Boolean
        ' A null ArticoloDaSalvare fails on the first property access below. The failure is
        ' reported through the Exception event and the result is False.
        Dim toRet As Boolean = False
        Try
            'Se l'articolo entrato contiene gli sconti quantità ma non la lista (ma il conteggio si) allora
            'dobbiamo copiare gli sconti quantità nella lista di oggetti ascoquantita oltre che sul conteggio
            If ArticoloDaSalvare.ScontiQuantita_Collection IsNot Nothing AndAlso _
                ArticoloDaSalvare.ScontiQuantita_Collection.Count > 0 AndAlso _
                ArticoloDaSalvare.ScontiQuantita.Count = 0 Then
                ' The copy runs only when the Collection holds items and the typed list is empty.
                ' If both already hold items, the Collection is ignored and only the list is
                ' saved.
                For Each obj As Object In ArticoloDaSalvare.ScontiQuantita_Collection
                    ' CType throws InvalidCastException on any item that is not a ScontoQuantita.
                    ' The catch below reports it, Set is never reached and the method returns
                    ' False, but the items copied before the bad one stay in the list.
                    ArticoloDaSalvare.ScontiQuantita.Add(CType(obj, Objects.Strutture.Articolo.Dettagli.ScontoQuantita))
                Next
            End If
            ' All five arguments go through unchanged, with the quantity discount adjustment above
            ' already applied to ArticoloDaSalvare.
            toRet = dorsaza_Magazzino.Set(ArticoloDaSalvare, Provenienza_Fattura, ArticoloInDocumentoDaSalvare, creaAnagraficaAutomaticamente, ClearCodiceOriginaleIfDuplicated)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Aggiorna uno sconto quantità in ambiente COM.
    ''' </summary>
    ''' <param name="Sconto">Scontoquantità da aggiornare.</param>
    ''' <remarks></remarks>
    Public Function set_ScontoQuantita(ByVal Sconto As Strutture.Articolo.Dettagli.ScontoQuantita) As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Set_ScontoQuantita(Sconto)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Restituisce l'ultimo fornitore presente nei documenti
    ''' </summary>
    ''' <param name="Codice">Codice articolo</param>
    ''' <returns>La ragione sociale o vuota in caso di errore
    ''' o se mancanti</returns>
    ''' <remarks></remarks>
    Function get_UltimoFornitore(ByVal Codice As String) As String
        Dim toRet As String = String.Empty
        Try
            toRet = dorsaza_Magazzino.Get_UltimoFornitore(Codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Ritorna una nuova identità.
    ''' </summary>
    ''' <param name="firstDigitEAN13">Può venire passato un numero centrale per l'EAN13 generato.</param>
    ''' <returns>La nuova identità.</returns>
    ''' <remarks></remarks>
    Function get_NewIdentita(ByVal firstDigitEAN13 As String) As String
        Dim toRet As String = String.Empty
        Try
            toRet = dorsaza_Magazzino.Get_NewIdentita(firstDigitEAN13)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Ritorna un nuovo EAN13 per l'alfabeto italian-like.
    ''' </summary>
    ''' <param name="firstDigitEAN13">Può venire passato un numero centrale per l'EAN13 generato.</param>
    ''' <returns>El nuevo EAN13.</returns>
    ''' <remarks></remarks>
    Function get_Nuovo_EAN13(Optional ByVal firstDigitEAN13 As Integer = -1) As String
        Dim toRet As String = String.Empty
        Try
            toRet = dorsaza_Magazzino.Get_Nuovo_EAN13(firstDigitEAN13)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Ritorna le sommatorie del magazzino.
    ''' </summary>
    ''' <param name="NOIVA">Il parametro restituito dall'operazione con la sommatoria senza iva.</param>
    ''' <param name="PrezzoMedio">Il parametro restituito dall'operazione con la sommatoria del prezzo medio.</param>
    ''' <param name="PubblicoNOIVA">Il parametro restituito dall'operazione con la sommatoria del pubblico IVA esclusa.</param>
    ''' <remarks>
    ''' Solamente gli articoli di magazzino saranno sommati.
    ''' </remarks>
    Public Sub ValorizzaMagazzino(ByRef NOIVA As Double, ByRef PrezzoMedio As Double, ByRef PubblicoNOIVA As Double)
        Try
            Call dorsaza_Magazzino.ValorizzaMagazzino(NOIVA, PrezzoMedio, PubblicoNOIVA)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Restituisce la percentuale di ricarico presentato tra prezzo di fattura (senza iva e senza sconti) e prezzo pubblico (senza iva).
    ''' </summary>
    ''' <param name="Listino">Listino di fattura.</param>
    ''' <param name="PubblicosenzaIVA">Pubblico di magazzino senza iva.</param>
    ''' <returns>Il Ricarico praticato in percentuale. Esempio 100.22f, oppure -30.2f. Sempre float.</returns>
    ''' <remarks>In caso di errore o impossibilità a calcolare il ricarico allora viene restituito 0.</remarks>
    Public Function get_RicaricoPercentuale(ByVal Listino As Double, ByVal PubblicosenzaIVA As Double) As Single
        Try
            ' 0 is also the result after a failure, so without the Exception event it cannot be
            ' told apart from a real zero markup.
            Return dorsaza_Magazzino.Get_RicaricoPercentuale(Listino, PubblicosenzaIVA)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Restituisce il Pubblico partendo dal listino e applicando una percentuale di ricarico.
    ''' </summary>
    ''' <param name="Listino">Listino di fattura.</param>
    ''' <param name="Ricarico">Ricarico in percentuale.</param>
    ''' <returns>Il Pubblico senza iva, scalcolato.</returns>
    ''' <remarks>Il prezzo viene restituito senza iva.</remarks>
    Public Function get_PubblicoRicaricato(ByVal Listino As Double, ByVal Ricarico As Single) As Double
        Try
            ' 0 is also the result after a failure, so without the Exception event it cannot be
            ' told apart from a real zero price.
            Return dorsaza_Magazzino.Get_PubblicoRicaricato(Listino, Ricarico)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Restituisce una lista di articoli di magazzino in base ai filtri specificati.
    ''' </summary>
    ''' <param name="sql">Sql string generata in ritorno.</param>
    ''' <param name="WildCard">Stringa che rappresenta tutte le informazioni da ricercare.</param>
    ''' <param name="CercaInTuttoIlMagazzino">Per cercare anche tra gli analitici degli ordini ricorrenti, impostare a false.</param>
    ''' <param name="Campi">Campi da ricercare.</param>
    ''' <param name="CercaQuantità">Se si intende includere nella ricerca una condizione di quantità allora impostare questo parametro a true.</param>
    ''' <param name="Modo">Tipo della condizione di quantità. Minore o maggiore di Quantità.</param>
    ''' <param name="Quantità">il valore Quantità per attivare la ricerca.</param>
    ''' <remarks>
    ''' </remarks>
    Public Function search(ByRef sql As String, Optional ByVal WildCard As String = "", Optional ByVal CercaInTuttoIlMagazzino As Boolean = True, Optional ByVal Campi As CercaCampi = CercaCampi.Nessuno, Optional ByVal CercaQuantità As Boolean = False, Optional ByVal Modo As CercaQuantita = CercaQuantita.Nessuna, Optional ByVal Quantità As Single = -1) As Collection
        Dim toRet As New Collection
        Try
            ' sql is ByRef and is passed on as such, so the caller receives whatever SQL text the
            ' callee leaves in it.
            Call dorsaza_Magazzino.search(sql, toRet, WildCard, CercaInTuttoIlMagazzino, Campi, CercaQuantità, Modo, Quantità)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Cerca tra i dettagli dell'articolo.
    ''' </summary>
    ''' <param name="FiltraCodice">Il codice modello da cercare.</param>
    ''' <param name="MatchIniziali">Se i codici devono essere letti solo dall'inizio.</param>
    ''' <param name="MatchCodice">Indicare se cercare su questo parametro.</param>
    ''' <param name="MatchEAN13">Indicare se cercare su questo parametro.</param>
    ''' <param name="MatchCodiceOriginale">Indicare se cercare su questo parametro.</param>
    ''' <param name="MatchDescrizione">Indicare se cercare su questo parametro.</param>
    ''' <param name="Top">Un eventuale numero di record massimi da restituire.</param>
    ''' <returns>Una Collection con gli articoli trovati.</returns>
    ''' <remarks>
    ''' Si può cercare su più parametri indicandolo nella riga di richiamo del metodo. Se un parametro è assente allora la ricerca si estende a tutti gli elementi
    '''  dell'anagrafica.
    ''' </remarks>
    Public Function search2(Optional ByVal FiltraCodice As String = "", Optional ByVal MatchIniziali As Boolean = False, Optional ByVal MatchCodice As Boolean = True, Optional ByVal MatchEAN13 As Boolean = True, Optional ByVal MatchCodiceOriginale As Boolean = True, Optional ByVal MatchDescrizione As Boolean = False, Optional ByVal Top As Integer = -1) As Collection
        Dim toRet As New Collection
        Try
            Call dorsaza_Magazzino.search2(toRet, FiltraCodice, MatchIniziali, MatchCodice, MatchEAN13, MatchCodiceOriginale, MatchDescrizione, Top)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Aggiorna la giacenza specificando la quantità e l'azione da intraprendere.
    ''' </summary>
    ''' <param name="Codice">Il codice in questione.</param>
    ''' <param name="Quantita">La quantità da aggiornare.</param>
    ''' <param name="azione">L'azione da eseguire (operatore a segno).</param>
    ''' <returns>False in caso di errore.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function AggiornaQuantita(ByVal Codice As String, ByVal Quantita As Single, ByVal azione As AzioneMagazzino) As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.AggiornaQuantita(Codice, Quantita, azione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' The field initializer runs before the constructor body, so the instance built in New
    ''' overwrites this Nothing. Because the field is WithEvents, every assignment to it, including
    ''' the one in the ConnectionString setter, moves the Message handler below to the new instance.
    ''' </summary>
    Private WithEvents dorsaza_Magazzino As Net.Magazzino = Nothing
    Private Sub dorsaza_Magazzino_Message(ByVal Message As String) Handles dorsaza_Magazzino.Message
        ' Forwards the inner instance's Message events unchanged to COM clients.
        RaiseEvent Message(Message)
    End Sub
    ''' <summary>
    ''' Imposta il colore, la taglia e le note per la variante indicata con Codice
    ''' </summary>
    ''' <param name="Codice">Codice articolo.</param>
    ''' <param name="Colore">Il colore.</param>
    ''' <param name="Taglia">La taglia.</param>
    ''' <param name="Note">Eventuali note.</param>
    ''' <param name="NumeroDuplicatiSimili">Per ogni quantità diversa va correttamente indicato in entrata. (Serve per l'Ean13).</param>
    ''' <param name="ForceEAN13">EAN13 da usare come valore preimpostato per sovrascrivere.</param>
    ''' <param name="UsaStessoEAN13">TRUE: usa ForceEAN13.</param>
    ''' <param name="firstDigitEAN13">Può venire passato un numero centrale per l'EAN13 generato.</param>
    ''' <remarks>
    ''' Norma attuale per i dettagli delle varianti: Codice - Colore - Taglia - Note.
    ''' Questa funzione compatibilizza i codici con questo inserimento e smonta i coloribili.
    ''' </remarks>
    Public Function set_Variante(ByVal Codice As String, ByVal Colore As Strutture.Articolo.Dettagli.Colore, _
                                 ByVal Taglia As Strutture.Articolo.Dettagli.Taglia, ByVal Note As String, _
                                 Optional ByVal NumeroDuplicatiSimili As Integer = 1, _
                                 Optional ByVal UsaStessoEAN13 As Boolean = False, Optional ByVal ForceEAN13 As String = "", _
                                 Optional ByVal firstDigitEAN13 As String = "") As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Set_Variante(Codice, Colore, Taglia, Note, NumeroDuplicatiSimili, UsaStessoEAN13, ForceEAN13, firstDigitEAN13)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Returns the items the callee puts into the Collection, or an empty Collection on failure.
    ''' sqlString is ByRef, so the caller's variable may come back changed.
    ''' </summary>
    Public Function get_SottoScorta(ByRef sqlString As String) As Collection
        Dim toRet As New Collection
        Try
            dorsaza_Magazzino.Get_SottoScorta(sqlString, toRet)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Returns the quantity discount the callee finds for Codice and Quantita. On failure the
    ''' caller gets a new empty ScontoQuantita, never Nothing.
    ''' </summary>
    Public Function get_ScontoQuantita(ByVal Codice As String, ByVal Quantita As Integer) As Strutture.Articolo.Dettagli.ScontoQuantita
        Dim toRet As New Strutture.Articolo.Dettagli.ScontoQuantita
        Try
            toRet = dorsaza_Magazzino.Get_ScontoQuantita(Codice, Quantita)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function
    ''' <summary>
    ''' Restituisce true se l'articolo è già stato utilizzato in operazioni di registro.
    ''' </summary>
    ''' <param name="Codice">Codice articolo.</param>
    ''' <returns>True in caso sia stato già utilizzato, false altrimenti.</returns>
    ''' <remarks></remarks>
    Public Function Used(ByVal Codice As String) As Boolean
        Dim toRet As Boolean = False
        Try
            toRet = dorsaza_Magazzino.Used(Codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

    ''' <summary>
    ''' Rende un nuovo codice articolo.
    ''' </summary>
    Function get_NuovoArticolo() As String
        Dim toRet As String = String.Empty
        Try
            toRet = dorsaza_Magazzino.Get_NuovoArticolo
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return toRet
    End Function

End Class
