#Region "Imports"

Imports DALVOTEC.Business.DF_MiniOffice.Utilities
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.BaseClasses
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Search
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Types
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Prot

#End Region

Namespace PrefissiTelefonici
    ''' <summary>
    ''' Serves the national area-code list from a shared in-memory copy. It searches by id or text
    ''' fields, applies the result limit, sorts, and returns the results as a list, a dataset or a
    ''' class array.
    ''' </summary>
    Public Class Nazionali : Inherits BaseObject

#Region "Properties"

        ''' <summary>
        ''' This is a shared cache for every caller. The List output hands back these same objects,
        ''' so a change made by a caller shows up in every later search.
        ''' </summary>
        Protected Shared PrefissiTelefoniciNazionali As New List(Of PrefissoTelefonicoNazionale)
        Private Shared ReadOnly PrefissiLock As New Object

#End Region

#Region "Public Functions"

        ''' <summary>
        ''' Esegue il caricamento della classe
        ''' </summary>
        ''' <remarks>Inserito manualmente</remarks>
        Public Shared Sub preLoad()
            ' Forces the load and decode ahead of the first search, which otherwise does it
            ' itself.
            Format()
        End Sub

        ''' <summary>
        ''' Distrugge gli oggetti associati alla classe
        ''' </summary>
        ''' <remarks>Inserito manualmente</remarks>
        Public Shared Sub unLoad()
            ' Drops the shared list. Searches depend on it being loaded again.
            SyncLock PrefissiLock
                PrefissiTelefoniciNazionali = Nothing
            End SyncLock
        End Sub

#End Region

#Region "DataBase Access"


        ''' <summary>
        ''' Carica e decodifica l'elenco in memoria
        ''' </summary>
        ''' <remarks>Inserito manualmente</remarks>
        Private Shared Sub Format()
            Try
                ' The list is loaded only when it is Nothing or empty. The check sits outside the
                ' lock.
                If PrefissiTelefoniciNazionali Is Nothing OrElse PrefissiTelefoniciNazionali.Count = 0 Then
                    SyncLock PrefissiLock
                        ' Loading and decoding finish before the shared field is assigned, so the
                        ' field receives the decoded list in a single assignment.
                        PrefissiTelefoniciNazionali = UnDoIt(DoIt)
                    End SyncLock
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Carica l'elenco
        ''' </summary>
        ''' <remarks>Generato automaticamente</remarks>
        Private Shared Function DoIt() As List(Of PrefissoTelefonicoNazionale)
            Try
                ' The same Kind.Dataset value is passed to AggiornamentoDati in ReleaseDate, so
                ' the date refers to the same source that is loaded here.
                Return loadIt(Types.Search.Kind.Dataset)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Decodifica gli elementi dell'elenco
        ''' </summary>
        ''' <param name="Items">Elenco da decodificare</param>
        Private Shared Function UnDoIt(ByVal Items As List(Of PrefissoTelefonicoNazionale)) As List(Of PrefissoTelefonicoNazionale)
            Try

                Dim Elenco As New List(Of PrefissoTelefonicoNazionale)
                Dim _key1 As String = get1()
                Dim _key2 As String = get2()

                For Each element As PrefissoTelefonicoNazionale In Items
                    ' Only the district is stored encoded. Its decoded text replaces
                    ' DistrettoTelefonico, and the encoded copy is cleared so just the plain value
                    ' stays in memory.
                    element.DistrettoTelefonico = convert_ToStringEmpty(Dec.Dec.b(element.EN_DistrettoTelefonico, _key1, _key2))
                    element.EN_DistrettoTelefonico = Nothing
                    ' The remaining text fields go through the same convert_ToStringEmpty
                    ' conversion as the decoded district.
                    element.Prefisso = convert_ToStringEmpty(element.Prefisso)
                    element.Provincia = convert_ToStringEmpty(element.Provincia)
                    element.Regione = convert_ToStringEmpty(element.Regione)

                    ' The elements are changed in place. Elenco holds the same objects that DoIt
                    ' returned.
                    Elenco.Add(element)
                Next

                Return Elenco

            Catch ex As Exception
                Throw ex
            End Try
        End Function


#End Region

#Region "List"

        ''' <summary>
        '''<para xml:lang="en"> Returns the complete list of Prefissi_Telefonici_Nazionali</para>
        ''' <para xml:lang="it">Restituisce l'elenco completo dei Prefissi_Telefonici_Nazionali</para>
        ''' </summary>
        ''' <returns><para xml:lang="en">Collection of PrefissiTelefoniciNazionali</para>
        '''<para xml:lang="it">Risultato della ricerca</para>
        ''' </returns>
        ''' <example>
        ''' <code xml:lang="en">
        '''Dim objResult As Results = Nazionali.list
        ''' </code>
        ''' <code xml:lang="it">
        ''' Dim objResult As Results = Nazionali.list
        ''' </code>
        ''' </example>
        ''' <remarks>
        '''Results contains, in base ai parametri di ricerca impostati, i dati richiesti sia come Array di classi, sia come dataSet e/o xml. Inoltre, viene ritornata una serie di informazioni statistiche sulla ricerca svolta e sulla banca dati.
        ''' </remarks>
        Public Shared Function list() As Utilities.Results.Results
            ' Creo i parametri di ricerca
            Dim param As New DALVOTEC.Business.DF_MiniOffice.Utilities.Search.Engine

            ' Setto, per semplificare la visualizzazione del risultato, il parametro sort
            param.PrefissiTelefoniciNazionali.Sort = Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.DistrettoTelefonico

            ' Eseguo la ricerca richiedendo tutto
            Return search(param, True)
        End Function

#End Region

#Region "Execute Search"

        ''' <summary>
        ''' <para xml:lang="en">Retrieves a list</para>
        '''<para xml:lang="it">Esegue la ricerca secondo i parametri selezionati</para>
        ''' </summary>
        ''' <param name="SearchParameters">
        ''' <para xml:lang="en">Search params</para>
        '''<para xml:lang="it">Parametri della ricerca</para>
        ''' </param>
        ''' <returns>
        ''' <para xml:lang="en">Collection of prefissi_telefonici_nazionali</para>
        '''<para xml:lang="it">Risultato della ricerca</para>
        ''' </returns>
        ''' <example>
        ''' <code xml:lang="en">
        ''' Dim Parameters As New Search.Engine
        ''' Parameters.PrefissiTelefoniciNazionali.ID = 12345 
        ''' 
        ''' Dim objResults As Results = Nazionali.search(Parameters)
        ''' </code>
        ''' <code xml:lang="it">
        ''' Dim Parameters As New Search.Engine
        ''' Parameters.PrefissiTelefoniciNazionali.ID = 12345 
        ''' 
        ''' Dim objResults As Results = Nazionali.search(Parameters)
        ''' </code>
        ''' </example>
        ''' <remarks>
        ''' <para xml:lang="en">Results contains, in base to the search parameters, informations about search</para>
        '''<para xml:lang="it">Results contiene, in base ai parametri di ricerca impostati, le informazioni relative alla ricerca</para>
        ''' </remarks>
        Public Shared Function search(ByVal SearchParameters As Utilities.Search.Engine) As Utilities.Results.Results
            Try
                'Mando in esecuzione il cerca ListALL impostato a False
                Return search(SearchParameters, False)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Esegue la ricerca secondo i parametri selezionati
        ''' </summary>
        ''' <param name="SearchParameters">Parametri della ricerca</param>
        ''' <returns>Collection of prefissi_telefonici_nazionali</returns>
        ''' <remarks>Generato automaticamente</remarks>
        Private Shared Function search(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As Utilities.Results.Results

            Try
                ' Timing starts before searchLocale, so the first search also measures the
                ' one-time load and decode done by Format.
                Dim objResults As Utilities.Results.Results = Performance.StartSearch

                ' inizio la ricerca vera a propria e popolo la lista
                Dim items As List(Of PrefissoTelefonicoNazionale) = searchLocale(SearchParameters, ListALL)
                ' Found is taken from the returned list, so it includes the demo placeholder and
                ' never exceeds the limit. It is not the total number of matching records.
                objResults.Statistics.Found = items.Count

                ' Stop count execute time
                objResults = DALVOTEC.Business.DF_MiniOffice.Utilities.Search.Performance.EndSearch(objResults)

                If SearchParameters.PrefissiTelefoniciNazionali.Output = Types.Search.Kind.All OrElse SearchParameters.PrefissiTelefoniciNazionali.Output = Types.Search.Kind.List Then
                    ' Valorizzo la collezione generica
                    objResults.List.PrefissiTelefoniciNazionali = items
                End If


                ' The dataset is built even when nothing matched. The caller then gets a DataSet
                ' holding one empty typed table rather than Nothing.
                If SearchParameters.PrefissiTelefoniciNazionali.Output = Types.Search.Kind.All OrElse SearchParameters.PrefissiTelefoniciNazionali.Output = Types.Search.Kind.Dataset Then
                    Dim dsReturn As New DataSet
                    ' The typed table supplies the columns that get_DataRow writes by name.
                    Dim tbReturn As New MiniOffice_DataSet.PrefissiTelefoniciNazionaliDataTable


                    ' Popolo la tabella
                    If items.Count > 0 Then
                        For Each item As PrefissoTelefonicoNazionale In items
                            ' get_DataRow only creates the row. It is attached to the table here.
                            tbReturn.Rows.Add(get_DataRow(item, tbReturn))
                        Next
                    End If

                    dsReturn.Tables.Add(tbReturn)

                    ' Valorizzo il Dataset
                    objResults.DataSet.DSPrefissiTelefoniciNazionali = dsReturn
                End If

                ' Unlike the dataset, ClassArray is left unassigned when there are no items.
                If SearchParameters.PrefissiTelefoniciNazionali.Output = Types.Search.Kind.All OrElse SearchParameters.PrefissiTelefoniciNazionali.Output = Types.Search.Kind.ClassArray Then
                    If items.Count > 0 Then
                        Dim oAZ As New ArrayList

                        ' Popolo la tabella
                        For Each Dataobject As PrefissoTelefonicoNazionale In items
                            oAZ.Add(get_DataClassRow(Dataobject))
                        Next

                        ' Valorizzo l'array di classi
                        objResults.ClassArray = oAZ
                    End If
                End If


                ' ed infine lo restituisco
                Return objResults

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region "Search Locale"

        ''' <summary>
        ''' Esegue la ricerca vera e propria
        ''' </summary>
        ''' <param name="SearchParameters">Parametri di ricerca</param>
        ''' <returns>Collection of PrefissoTelefonicoNazionale</returns>
        ''' <remarks>Inserito manualmente</remarks>
        Private Shared Function searchLocale(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As List(Of PrefissoTelefonicoNazionale)

            Try
                ' Carico in memoria la classe
                Dim Elenco As List(Of PrefissoTelefonicoNazionale)
                SyncLock PrefissiLock
                    Format()
                    Elenco = PrefissiTelefoniciNazionali
                End SyncLock

                ' Counts matches, including those beyond the limit that are not added, until the
                ' loop stops.
                Dim Counters As Int32 = 0
                Dim Output As New List(Of PrefissoTelefonicoNazionale)

                For Each DistrettoProvincia As PrefissoTelefonicoNazionale In Elenco

                    Dim matched As Boolean = False

                    If SearchParameters.PrefissiTelefoniciNazionali.CrossSearchCriteria = Types.Search.CrossSearchFieldsCriteria.AllFields Then
                        'Pretendo che tutti i parametri di ricerca abbiano dato esito positivo
                        matched = True

                        ' A positive id takes precedence. When it is set, the text criteria are
                        ' ignored entirely.
                        If SearchParameters.PrefissiTelefoniciNazionali.id > 0 Then
                            If matched AndAlso DistrettoProvincia.id = SearchParameters.PrefissiTelefoniciNazionali.id Then
                                matched = True
                            Else
                                matched = False
                            End If
                        Else
                            If SearchParameters.PrefissiTelefoniciNazionali.DistrettoTelefonico.Length > 0 Then
                                ' matched starts True, so with no criteria set every record
                                ' matches. A record whose field is Nothing leaves matched
                                ' unchanged and passes that criterion instead of failing it.
                                If matched AndAlso DistrettoProvincia.DistrettoTelefonico IsNot Nothing Then
                                    ' Both sides are upper-cased before Contains, so the
                                    ' comparison ignores case. WordsCriteria is passed through
                                    ' unchanged.
                                    matched = Contains(DistrettoProvincia.DistrettoTelefonico.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.DistrettoTelefonico.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If

                            If SearchParameters.PrefissiTelefoniciNazionali.Provincia.Length > 0 Then
                                If matched AndAlso DistrettoProvincia.Provincia IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.Provincia.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.Provincia.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If

                            If SearchParameters.PrefissiTelefoniciNazionali.Prefisso.Length > 0 Then
                                If matched AndAlso DistrettoProvincia.Prefisso IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.Prefisso.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.Prefisso.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If

                            If SearchParameters.PrefissiTelefoniciNazionali.Regione.Length > 0 Then
                                If matched AndAlso DistrettoProvincia.Regione IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.Regione.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.Regione.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If
                        End If
                    Else
                        'Pretendo che solo uno dei parametri di ricerca abbia dato esito positivo
                        matched = False

                        If SearchParameters.PrefissiTelefoniciNazionali.id > 0 Then
                            If matched = False AndAlso DistrettoProvincia.id = SearchParameters.PrefissiTelefoniciNazionali.id Then
                                matched = True
                            Else
                                matched = False
                            End If
                        Else
                            If SearchParameters.PrefissiTelefoniciNazionali.DistrettoTelefonico.Length > 0 Then
                                ' Each check runs only while nothing has matched yet. The first
                                ' matching field decides, and later fields are not evaluated.
                                If matched = False AndAlso DistrettoProvincia.DistrettoTelefonico IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.DistrettoTelefonico.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.DistrettoTelefonico.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If

                            If SearchParameters.PrefissiTelefoniciNazionali.Provincia.Length > 0 Then
                                If matched = False AndAlso DistrettoProvincia.Provincia IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.Provincia.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.Provincia.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If

                            If SearchParameters.PrefissiTelefoniciNazionali.Prefisso.Length > 0 Then
                                If matched = False AndAlso DistrettoProvincia.Prefisso IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.Prefisso.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.Prefisso.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If

                            If SearchParameters.PrefissiTelefoniciNazionali.Regione.Length > 0 Then
                                If matched = False AndAlso DistrettoProvincia.Regione IsNot Nothing Then
                                    matched = Contains(DistrettoProvincia.Regione.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.Regione.ToUpper, SearchParameters.PrefissiTelefoniciNazionali.WordsCriteria)
                                End If
                            End If
                        End If
                    End If

                    ' ListALL overrides every criterion but not the limit. A capped caller still
                    ' gets at most L records.
                    If ListALL Then matched = True


                    If matched = True Then
                        Counters += 1

                        ' A negative limit means unbounded. With a positive limit L, matches are
                        ' added while Counters is at most L. With limit 3, matches 1 to 3 are
                        ' added and the loop stops at the third. A limit of 0 adds nothing, and
                        ' the loop still runs to the end.
                        If SearchParameters.PrefissiTelefoniciNazionali(Trovati:=False) >= Counters OrElse SearchParameters.PrefissiTelefoniciNazionali(Trovati:=False) < 0 Then
                            ' La lista è senza limiti o non ho esaurito
                            Output.Add(DistrettoProvincia)
                        End If


                        ' verifica del limite delle ricerche
                        If SearchParameters.PrefissiTelefoniciNazionali(Trovati:=False) > 0 AndAlso Counters >= SearchParameters.PrefissiTelefoniciNazionali(Trovati:=False) Then
                            ' Devo verificare se è una utenza DEMO
                            If Registration.isDemo Then
                                ' For demo registrations, one placeholder record is appended after
                                ' the last allowed match. Sort runs afterwards, so it is ordered
                                ' by its message text like any other record and is not guaranteed
                                ' to be last.
                                Output.Add(Limited)
                                Exit For
                            Else
                                ' la lista ha raggiunto il numero massimo di elementi richiesto
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' Sorting happens after limiting, so a capped result holds the first L matches in
                ' load order, then sorted, not the first L in sort order.
                Return Sort(Output, SearchParameters)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Ordino la struttura generica
        ''' </summary>
        ''' <param name="Items">Elenco classi da ordinare</param>
        ''' <param name="SearchParameters">Parametri della ricerca</param>
        ''' <remarks>Inserito manualmente</remarks>
        Private Shared Function Sort(ByVal Items As List(Of PrefissoTelefonicoNazionale), ByVal SearchParameters As Utilities.Search.Engine) As List(Of PrefissoTelefonicoNazionale)
            Try
                If Items.Count > 0 Then
                    Dim SortObjID() As String
                    Dim SortObjIDInt() As Int32
                    Dim idx As Int32

                    ' The two arrays are parallel and sized to the item count, so index idx pairs
                    ' a record's key with its id.
                    ReDim SortObjID(0 To Items.Count - 1)
                    ReDim SortObjIDInt(0 To Items.Count - 1)
                    idx = -1

                    For Each item As PrefissoTelefonicoNazionale In Items
                        idx += 1
                        SortObjIDInt(idx) = item.id

                        Select Case SearchParameters.PrefissiTelefoniciNazionali.Sort
                            Case Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.DistrettoTelefonico
                                SortObjID(idx) = item.DistrettoTelefonico

                            Case Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.Prefisso
                                SortObjID(idx) = item.Prefisso

                            Case Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.Provincia
                                SortObjID(idx) = item.Provincia

                            Case Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.Regione
                                SortObjID(idx) = item.Regione


                            ' A Sort value outside the four fields returns the list in search
                            ' order. The partly filled arrays are discarded.
                            Case Else
                                Return Items
                        End Select
                    Next

                    Dim elencoInOrdine As New List(Of PrefissoTelefonicoNazionale)

                    ' Array.Sort moves the ids in step with the text keys, so SortObjIDInt ends up
                    ' in key order. For example, keys {"ROMA","BARI"} with ids {5,2} become
                    ' {"BARI","ROMA"} and {2,5}. With a String key array, the default comparer
                    ' compares by the current culture.
                    Array.Sort(SortObjID, SortObjIDInt)

                    For Each newId As Int32 In SortObjIDInt
                        For Each elemento As PrefissoTelefonicoNazionale In Items
                            If elemento.id = newId Then
                                elencoInOrdine.Add(elemento)
                                ' Removing each placed element means a repeated id picks the next
                                ' element with that id instead of the same one again. It also
                                ' empties the list passed in, so the caller must not reuse it
                                ' after sorting.
                                Items.Remove(elemento)
                                Exit For
                            End If
                        Next
                    Next

                    Return elencoInOrdine
                Else
                    Return Items
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' A new placeholder is built on every read, so adding it to a result never touches the
        ''' shared cache.
        ''' </summary>
        Private Shared ReadOnly Property Limited() As PrefissoTelefonicoNazionale
            Get
                Return New PrefissoTelefonicoNazionale() With _
                        {.DistrettoTelefonico = Utilities.Internals.get_LimitedMessage, _
                         .Prefisso = Utilities.Internals.get_LimitedMessage, _
                         .Provincia = Utilities.Internals.get_LimitedMessage, _
                         .Regione = Utilities.Internals.get_LimitedMessage}
            End Get
        End Property

#End Region

#Region "Date"
        ''' <summary>
        ''' Data dell'ultimo aggiornamento
        ''' </summary>
        ''' <returns>Data dell'ultimo aggiornamento in formato ANSI</returns>
        Public Shared ReadOnly Property ReleaseDate() As String
            Get
                Return AggiornamentoDati(Types.Search.Kind.Dataset)
            End Get
        End Property
#End Region

#Region "Dataset"

        ''' <summary>
        ''' Restituisce un DataRow a partire da un PrefissoTelefonicoNazionale
        ''' </summary>
        ''' <param name="item">PrefissoTelefonicoNazionale da convertire</param>
        ''' <param name="lt">DataTable per la quale deve essere creata la rows</param>
        ''' <returns>DataRow</returns>
        ''' <remarks>Inserito manualmente</remarks>
        Friend Shared Function get_DataRow(ByVal item As PrefissoTelefonicoNazionale, ByVal lt As DataTable) As DataRow

            Dim dr As DataRow = Nothing

            Try
                dr = lt.NewRow
                ' These column names must match the typed PrefissiTelefoniciNazionali table.
                ' Nothing values are turned into strings by convert_ToStringEmpty before they are
                ' stored.
                dr("id") = item.id
                dr("distrettotelefonico") = convert_ToStringEmpty(item.DistrettoTelefonico)
                dr("provincia") = convert_ToStringEmpty(item.Provincia)
                dr("prefisso") = convert_ToStringEmpty(item.Prefisso)
                dr("regione") = convert_ToStringEmpty(item.Regione)

                Return dr
            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region "DataClass"

        ''' <summary>
        ''' Restituisce una definizione di classe a partire da un tipo PrefissoTelefonicoNazionale
        ''' </summary>
        ''' <param name="item">PrefissoTelefonicoNazionale da convertire</param>
        ''' <returns>Classe</returns>
        ''' <remarks>Inserito manualmente</remarks>
        Private Shared Function get_DataClassRow(ByVal item As PrefissoTelefonicoNazionale) As Utilities.Results.ClassArray.PrefissiTelefoniciNazionali

            ' The ClassArray output copies field values into a separate class, so unlike the List
            ' output it does not expose the cached objects.
            Dim dc As New Utilities.Results.ClassArray.PrefissiTelefoniciNazionali

            Try
                dc.DistrettoTelefonico = item.DistrettoTelefonico
                dc.Prefisso = item.Prefisso
                dc.Provincia = item.Provincia
                dc.Regione = item.Regione
                dc.ID = item.id
                dc.Provincia = item.Provincia

                Return dc
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region


    End Class
End Namespace
