' Holds the bank branch records (ABI, CAB, institute, branch, address, place, province, postcode)
' in one shared in-memory list and answers searches against it. Format fills the list on first use
' through DoIt, which gets the raw items from loadIt, and UnDoIt, which rebuilds each institute
' name and normalises the text fields. search and list run searchLocale to filter and cap the
' records, then Sort to order them. search then packages them as a List, a DataSet table and/or an
' ArrayList, depending on the requested output kind. unLoad drops the list, so the next search
' reloads it.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities

Namespace Banche

    Public Class AbiCab
        Inherits Internals.BaseClasses.BaseObject

#Region "DataSet"

        ''' <summary>
        ''' Simulazioni database
        ''' </summary>
        Protected Shared Banche As List(Of Types.Banca) = New List(Of Types.Banca)

        ''' <summary>
        ''' Guards every swap and read of the shared Banche reference. SyncLock is re-entrant on the
        ''' same thread, so Format can take it again while searchLocale already holds it.
        ''' </summary>
        Private Shared ReadOnly BancheLock As New Object


        ''' <summary>
        ''' Forces the data to load ahead of the first search, so that cost is not paid inside a
        ''' search call.
        ''' </summary>
        Public Shared Sub preLoad()
            Format()
        End Sub


        ''' <summary>
        ''' Sets the list to Nothing rather than clearing it. Format treats Nothing the same as
        ''' empty, so the next search or preLoad rebuilds the full list.
        ''' </summary>
        Public Shared Sub unLoad()
            SyncLock BancheLock
                Banche = Nothing
            End SyncLock
        End Sub

        ''' <summary>
        ''' Formatta i dati in memoria
        ''' </summary>
        Private Shared Sub Format()
            ' Loads only when the list is Nothing or empty. A load that yields no items is
            ' therefore retried on every later call.
            Try

                'Assicura la priorità del thread
                System.Threading.Thread.CurrentThread.Priority = Priority


                ' The test runs before the lock is taken. When called from searchLocale the lock
                ' is already held, so check and load happen together.
                If Banche Is Nothing OrElse Banche.Count = 0 Then
                    SyncLock BancheLock
                        Banche = UnDoIt(DoIt())
                    End SyncLock
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Mutates each loaded item in place and collects it into a new list. The output has the
        ''' same count and order as the input.
        ''' </summary>
        Private Shared Function UnDoIt(ByVal Items As List(Of Types.Banca)) As List(Of Types.Banca)
            Try
                Dim lt As List(Of Types.Banca) = New List(Of Types.Banca)

                ' Both values are fetched once before the loop and passed to Prot.Dec.Dec.b for
                ' every item.
                Dim PW1 As String = Internals.FunctionsShared.get1
                Dim PW2 As String = Internals.FunctionsShared.get2

                For Each item As Types.Banca In Items
                    item.Istituto = Internals.FunctionsShared.convert_ToStringEmpty(Prot.Dec.Dec.b(item.EN_Istituto, PW1, PW2))

                    ' Each text field goes through convert_ToStringEmpty so later searches can
                    ' call ToUpper on it. searchLocale still checks each field for Nothing before
                    ' use.
                    item.ABI = Internals.FunctionsShared.convert_ToStringEmpty(item.ABI)
                    item.CAB = Internals.FunctionsShared.convert_ToStringEmpty(item.CAB)
                    item.CAP = Internals.FunctionsShared.convert_ToStringEmpty(item.CAP)
                    item.Filiale = Internals.FunctionsShared.convert_ToStringEmpty(item.Filiale)
                    item.Indirizzo = Internals.FunctionsShared.convert_ToStringEmpty(item.Indirizzo)
                    item.Istituto = Internals.FunctionsShared.convert_ToStringEmpty(item.Istituto)
                    item.Localita = Internals.FunctionsShared.convert_ToStringEmpty(item.Localita)
                    item.Provincia = Internals.FunctionsShared.convert_ToStringEmpty(item.Provincia)
                    item.EN_Istituto = Nothing

                    lt.Add(item)

                Next

                Return lt
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Shared Function DoIt() As List(Of Types.Banca)
            Try

                ' Asks the shared loader for the List kind; this is the only data source for the
                ' class.
                Return Internals.FunctionsShared.loadIt(Types.Search.Kind.List)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Lista i dati in memoria
        ''' </summary>
        Public Shared Function list() As Results.Results
            ' A fresh Engine with only Sort set; every other criterion keeps its default value.
            Dim SearchParameters As New Search.Engine


            SearchParameters.Banche.Sort = Utilities.Search.Parameters.Banche.SortBy.Istituto

            ' ListALL True makes every record match in searchLocale. The item limit and the sort
            ' still apply.
            Return search(SearchParameters, True)
        End Function

        ''' <summary>
        ''' Ricerca nei dati in memoria
        ''' </summary>
        Public Shared Function search(ByVal SearchParameters As Search.Engine) As Results.Results
            Try
                ' Public callers always get real filtering; ListALL is reserved for list.
                Return search(SearchParameters, False)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Ricerca nei dati in memoria
        ''' </summary>
        Private Shared Function search(ByVal SearchParameters As Search.Engine, ByVal ListALL As Boolean) As Results.Results
            Try

                ' StartSearch and EndSearch bracket the filtering. Found is set between them, from
                ' the capped list, so in demo mode it also counts the placeholder row.
                Dim r As Results.Results = Utilities.Search.Performance.StartSearch
                Dim Mem As List(Of Types.Banca) = searchLocale(SearchParameters, ListALL)

                r.Statistics.Found = Mem.Count

                r = Utilities.Search.Performance.EndSearch(r)

                'Se ha chiesto di restituire i risultati in strutture di tipo List
                If SearchParameters.Banche.Output = Types.Search.Kind.All OrElse SearchParameters.Banche.Output = Types.Search.Kind.List Then
                    r.List.Banche = Mem
                End If

                'Se ha chiesto di restituire i risultati in strutture di tipo DataSet
                If SearchParameters.Banche.Output = Types.Search.Kind.All OrElse SearchParameters.Banche.Output = Types.Search.Kind.Dataset Then
                    Dim ds As DataSet = New DataSet
                    ' The typed table is added to the DataSet even when there are no matches, so
                    ' callers always find one table.
                    Dim lt As Data.DataTable = New MiniOffice_DataSet.BancheDataTable

                    If Mem.Count > 0 Then
                        For Each item As Types.Banca In Mem
                            ' get_DataRow only builds the row against lt's schema; the row is
                            ' attached here.
                            lt.Rows.Add(get_DataRow(item, lt))
                        Next
                    End If


                    ds.Tables.Add(lt)


                    r.DataSet.DataSet = ds
                End If

                'Se ha chiesto di restituire i risultati in una strutture di tipo classArray
                If SearchParameters.Banche.Output = Types.Search.Kind.All OrElse SearchParameters.Banche.Output = Types.Search.Kind.ClassArray Then
                    ' Unlike the DataSet branch, ClassArray is assigned only when there is at
                    ' least one match. Otherwise it keeps whatever StartSearch set.
                    If Mem.Count > 0 Then
                        Dim lt As ArrayList = New ArrayList

                        For Each item As Types.Banca In Mem
                            lt.Add(get_DataClassRow(item))
                        Next

                        r.ClassArray = lt
                    End If
                End If


                Return r
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Filters the shared list with the Banche criteria, caps the count, then sorts. AllFields
        ''' requires every non-empty criterion to match (AND). Any other mode keeps a record as soon
        ''' as one criterion matches (OR).
        ''' </summary>
        Private Shared Function searchLocale(ByVal SearchParameters As Search.Engine, ByVal ListALL As Boolean) As List(Of Types.Banca)
            Try

                Dim trovati As Types.Banca

                'Format data to storage in memory
                Dim Elenco As List(Of Types.Banca)
                ' Format runs under the lock and Elenco takes the current reference. A later
                ' unLoad replaces Banche but does not disturb this loop.
                SyncLock BancheLock
                    Format()
                    Elenco = Banche
                End SyncLock

                Dim Contatore As Integer = 0
                Dim lt As List(Of Types.Banca) = New List(Of Types.Banca)


                For Each trovati In Elenco

                    Dim selezionato As Boolean

                    ' AND mode starts from True; each non-empty criterion can only keep or clear
                    ' it. A record field that is Nothing skips its test, which leaves the record
                    ' selected.
                    If SearchParameters.Banche.CrossSearchCriteria = Types.Search.CrossSearchFieldsCriteria.AllFields Then
                        selezionato = True

                        ' A positive id overrides all text criteria: only the record with that id
                        ' is selected.
                        If SearchParameters.Banche.id > 0 Then
                            If selezionato AndAlso trovati.id = SearchParameters.Banche.id Then
                                selezionato = True
                            Else
                                selezionato = False
                            End If
                        Else

                            If SearchParameters.Banche.ABI.Length > 0 AndAlso selezionato AndAlso Not trovati.ABI Is Nothing Then
                                ' Both sides are upper-cased before Contains, so matching ignores
                                ' case. How words are matched is left to WordsCriteria. Example:
                                ' ABI "0306" with criterion "03" is tested as "0306" against "03".
                                selezionato = Internals.FunctionsShared.Contains(trovati.ABI.ToUpper, SearchParameters.Banche.ABI.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.CAB.Length > 0 AndAlso selezionato AndAlso Not trovati.CAB Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.CAB.ToUpper, SearchParameters.Banche.CAB.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.CAP.Length > 0 AndAlso selezionato AndAlso Not trovati.CAP Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.CAP.ToUpper, SearchParameters.Banche.CAP.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Filiale.Length > 0 AndAlso selezionato AndAlso Not trovati.Filiale Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Filiale.ToUpper, SearchParameters.Banche.Filiale.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Indirizzo.Length > 0 AndAlso selezionato AndAlso Not trovati.Indirizzo Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Indirizzo.ToUpper, SearchParameters.Banche.Indirizzo.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Istituto.Length > 0 AndAlso selezionato AndAlso Not trovati.Istituto Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Istituto.ToUpper, SearchParameters.Banche.Istituto.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Provincia.Length > 0 AndAlso selezionato AndAlso Not trovati.Provincia Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Provincia.ToUpper, SearchParameters.Banche.Provincia.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Localita.Length > 0 AndAlso selezionato AndAlso Not trovati.Localita Is Nothing Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Localita.ToUpper, SearchParameters.Banche.Localita.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If
                        End If
                    Else
                        'Default
                        selezionato = False

                        If SearchParameters.Banche.id > 0 Then
                            If Not selezionato AndAlso trovati.id = SearchParameters.Banche.id Then
                                selezionato = True
                            Else
                                selezionato = False
                            End If
                        Else

                            If SearchParameters.Banche.ABI.Length > 0 AndAlso Not selezionato AndAlso trovati.ABI Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.ABI.ToUpper, SearchParameters.Banche.ABI.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.CAB.Length > 0 AndAlso Not selezionato AndAlso trovati.CAB Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.CAB.ToUpper, SearchParameters.Banche.CAB.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.CAP.Length > 0 AndAlso Not selezionato AndAlso trovati.CAP Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.CAP.ToUpper, SearchParameters.Banche.CAP.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Filiale.Length > 0 AndAlso Not selezionato AndAlso trovati.Filiale Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Filiale.ToUpper, SearchParameters.Banche.Filiale.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Indirizzo.Length > 0 AndAlso Not selezionato AndAlso trovati.Istituto Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Indirizzo.ToUpper, SearchParameters.Banche.Indirizzo.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Istituto.Length > 0 AndAlso Not selezionato AndAlso trovati.Istituto Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Istituto.ToUpper, SearchParameters.Banche.Istituto.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Provincia.Length > 0 AndAlso Not selezionato AndAlso trovati.Provincia Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Provincia.ToUpper, SearchParameters.Banche.Provincia.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If

                            If SearchParameters.Banche.Localita.Length > 0 AndAlso Not selezionato AndAlso trovati.Localita Is Nothing = False Then
                                selezionato = Internals.FunctionsShared.Contains(trovati.Localita.ToUpper, SearchParameters.Banche.Localita.ToUpper, SearchParameters.Banche.WordsCriteria)
                            End If
                        End If
                    End If


                    ' Applied after the criteria, so list returns every record regardless of
                    ' filter values.
                    If ListALL Then selezionato = True

                    If selezionato Then

                        Contatore += 1

                        ' Item(List) is the cap. A negative value means no cap. With a cap of 3,
                        ' matches 1 to 3 are added and the loop exits at 3. A cap of 0 adds
                        ' nothing and never exits early, so the result is empty.
                        If SearchParameters.Banche.Item(Types.Search.Kind.List) >= Contatore OrElse SearchParameters.Banche.Item(Types.Search.Kind.List) < 0 Then
                            lt.Add(trovati)
                        End If

                        'Controllo manuale
                        If SearchParameters.Banche.Item(Types.Search.Kind.List) > 0 AndAlso Contatore >= SearchParameters.Banche.Item(Types.Search.Kind.List) Then
                            ' When Registration.isDemo is true, a placeholder row from get_Limited
                            ' is appended after the capped matches. With a cap of 3 the list then
                            ' holds 4 items.
                            If Registration.isDemo Then
                                lt.Add(get_Limited)
                                Exit For
                            Else
                                Exit For
                            End If
                        End If
                    End If
                Next

                'Ordina la lista
                Return Sort(lt, SearchParameters)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sorts by Istituto or Provincia through two parallel arrays, keys and ids. The items are
        ''' then rebuilt in key order by looking each one up by id. Any other Sort value returns the
        ''' list unchanged.
        ''' </summary>
        Private Shared Function Sort(ByVal Items As List(Of Types.Banca), ByVal SearchParameters As Search.Engine) As List(Of Types.Banca)
            Try

                If Items.Count > 0 Then

                    Dim Keys As String()
                    Dim Ids As Integer()
                    Dim Start As Integer = -1

                    ' Both arrays have exactly one slot per item; Start is the shared index into
                    ' them.
                    ReDim Keys(Items.Count - 1)
                    ReDim Ids(Items.Count - 1)

                    For Each Item As Types.Banca In Items

                        Start += 1

                        'Se volesse ordinare i risultati in base ad un valore bisogna serializzarlo... next
                        Dim SortKey As String = Nothing

                        Ids(Start) = Item.id

                        Select Case SearchParameters.Banche.Sort
                            Case Utilities.Search.Parameters.Banche.SortBy.Istituto : SortKey = Item.Istituto
                            Case Utilities.Search.Parameters.Banche.SortBy.Provincia : SortKey = Item.Provincia
                            ' Returns from inside the loop on the first item, leaving Items in its
                            ' original order.
                            Case Else : Return Items
                        End Select

                        Keys(Start) = SortKey
                    Next

                    Dim sl As New List(Of Types.Banca)

                    ' Array.Sort reorders ids together with their keys, using the default
                    ' culture-aware string comparer; Nothing keys sort first. Example: keys
                    ' ("ROMA","MILANO") with ids (7,5) become ("MILANO","ROMA") with (5,7).
                    Array.Sort(Keys, Ids)

                    For Each Id As Integer In Ids
                        For Each Item As Types.Banca In Items
                            If Item.id = Id Then
                                sl.Add(Item)
                                ' Removes each match from the caller's list, so it is consumed.
                                ' Later lookups of the same id find the next item with that id,
                                ' not the one already taken.
                                Items.Remove(Item)
                                Exit For
                            End If
                        Next
                    Next

                    Return sl
                Else
                    Return Items
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Builds the demo placeholder appended by searchLocale: every text field shows
        ''' LimitedMessage and the id is left at its default.
        ''' </summary>
        Private Shared Function get_Limited() As Types.Banca
            Return New Types.Banca With {.ABI = Internals.FunctionsShared.LimitedMessage, _
                                         .CAB = Internals.FunctionsShared.LimitedMessage, _
                                         .CAP = Internals.FunctionsShared.LimitedMessage, _
                                         .Filiale = Internals.FunctionsShared.LimitedMessage, _
                                         .Indirizzo = Internals.FunctionsShared.LimitedMessage, _
                                         .Istituto = Internals.FunctionsShared.LimitedMessage, _
                                         .Localita = Internals.FunctionsShared.LimitedMessage, _
                                         .Provincia = Internals.FunctionsShared.LimitedMessage}
        End Function

        ''' <summary>
        ''' Reports the data update value that the shared helper keeps for the List kind.
        ''' </summary>
        Public Shared Function get_ReleaseDate() As String
            Return Internals.FunctionsShared.AggiornamentoDati(Types.Search.Kind.List)
        End Function

        ''' <summary>
        ''' Builds a row against lt's schema but does not add it; the caller does. Stato,
        ''' ABISostituto and DataAggiornamento are copied here but do not appear in the ClassArray
        ''' shape.
        ''' </summary>
        Friend Shared Function get_DataRow(ByVal item As Types.Banca, ByVal lt As Data.DataTable) As Data.DataRow
            Dim dr As Data.DataRow = Nothing

            Try

                dr = lt.NewRow
                dr.Item("id") = item.id
                dr.Item("abi") = Internals.FunctionsShared.convert_ToStringEmpty(item.ABI)
                dr.Item("cab") = Internals.FunctionsShared.convert_ToStringEmpty(item.CAB)
                dr.Item("istituto") = Internals.FunctionsShared.convert_ToStringEmpty(item.Istituto)
                dr.Item("filiale") = Internals.FunctionsShared.convert_ToStringEmpty(item.Filiale)
                dr.Item("indirizzo") = Internals.FunctionsShared.convert_ToStringEmpty(item.Indirizzo)
                dr.Item("localita") = Internals.FunctionsShared.convert_ToStringEmpty(item.Localita)
                dr.Item("provincia") = Internals.FunctionsShared.convert_ToStringEmpty(item.Provincia)
                dr.Item("stato") = Internals.FunctionsShared.convert_ToStringEmpty(item.Stato)
                dr.Item("cap") = Internals.FunctionsShared.convert_ToStringEmpty(item.CAP)
                dr.Item("abisostituto") = Internals.FunctionsShared.convert_ToStringEmpty(item.ABISostituto)
                ' The date goes through CStr, so the column receives its string form as produced
                ' by CStr.
                dr.Item("dataaggiornamento") = Internals.FunctionsShared.convert_ToStringEmpty(CStr(item.DataAggiornamento))

            Catch ex As Exception
                Throw ex
            End Try

            Return dr
        End Function

        ''' <summary>
        ''' Copies only id and the eight text fields into the ClassArray shape. The values are
        ''' assigned as they are, without convert_ToStringEmpty.
        ''' </summary>
        Private Shared Function get_DataClassRow(ByVal item As Types.Banca) As Results.ClassArray.Banche
            Dim r As New Results.ClassArray.Banche

            Try

                r.ABI = item.ABI
                r.CAB = item.CAB
                r.CAP = item.CAP
                r.Filiale = item.Filiale
                r.id = item.id
                r.Indirizzo = item.Indirizzo
                r.Istituto = item.Istituto
                r.Localita = item.Localita
                r.Provincia = item.Provincia
            Catch ex As Exception
                Throw ex
            End Try

            Return r
        End Function

#End Region

    End Class


End Namespace
