' Keeps a shared cache of comune records, with their provinces, regions, postal codes, localities
' and streets, and runs filtered searches over it. Format fills the cache on first use: DoIt loads
' every record and UnDoIt converts it. Caricati hands the cached list to each search pass under
' ComuniLock, and unLoad empties the cache so the next search reloads it. A search first filters
' comuni in searchLocale. For a text search it then attaches matching localities and then streets,
' sorts the list, and returns it as a typed list, a DataSet, an ArrayList of result classes, or
' all three. A count limit caps the matches, and in demo registration the comune pass appends a
' limited-message marker where the limit is reached.
Option Explicit On
Option Strict On
Namespace Comuni

    Public Class CodiciPostali
        Inherits Utilities.Internals.BaseClasses.BaseObject

        ''' <summary>
        ''' Shared cache of every loaded record. Nothing and an empty list both mean not loaded, so
        ''' Format reloads in either case.
        ''' </summary>
        Protected Shared Comuni As New List(Of Utilities.Types.ComuneCodicePostale)
        ''' <summary>
        ''' Every assignment of Comuni happens under this lock; Format, Caricati and unLoad all lock
        ''' on it.
        ''' </summary>
        Private Shared ReadOnly ComuniLock As New Object

#Region "Special"

        ''' <summary>
        ''' Loads the cache ahead of the first search, so that search does not pay the cost of DoIt
        ''' and UnDoIt. It does nothing if records are already loaded.
        ''' </summary>
        Public Shared Sub preLoad()
            Format()
        End Sub
        ''' <summary>
        ''' The next Caricati or preLoad finds Nothing here and runs the full load again.
        ''' </summary>
        Public Shared Sub unLoad()
            SyncLock ComuniLock
                Comuni = Nothing
            End SyncLock
        End Sub

#End Region

#Region "Manage LookUp"

        ''' <summary>
        ''' Loads the cache only when it is Nothing or empty, replacing Comuni with the list UnDoIt
        ''' returns.
        ''' </summary>
        Private Shared Sub Format()
            Try
                If Comuni Is Nothing OrElse Comuni.Count = 0 Then
                    SyncLock ComuniLock
                        ' DoIt's list goes straight to UnDoIt, so Comuni is only ever assigned the
                        ' converted list or Nothing.
                        Comuni = UnDoIt(DoIt)
                    End SyncLock
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' The loaded records, taken under the lock so that an unLoad cannot leave a search
        ''' without them.
        ''' </summary>
        Private Shared Function Caricati() As List(Of Utilities.Types.ComuneCodicePostale)
            ' Format takes ComuniLock again inside this block. SyncLock is re-entrant for the
            ' thread that already holds it, so the nested lock does not block, and the load check
            ' and the read happen as one step.
            SyncLock ComuniLock
                Format()
                Return Comuni
            End SyncLock
        End Function

        ''' <summary>
        ''' Asks FunctionsShared.loadIt for every record (Kind.All) and casts the returned object to
        ''' the record list. CType throws InvalidCastException if loadIt returns any other type.
        ''' </summary>
        Private Shared Function DoIt() As List(Of Utilities.Types.ComuneCodicePostale)
            Try
                Return CType(Utilities.Internals.FunctionsShared.loadIt(Utilities.Types.Search.Kind.All), List(Of Utilities.Types.ComuneCodicePostale))
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Converts each raw record in place. Each EN_ field is passed through Dec.b with the two
        ''' keys, the outcome goes through convert_ToStringEmpty into the matching plain field, and
        ''' the EN_ field is then set to Nothing, so only the plain value stays cached. Fields
        ''' without an EN_ counterpart (Sigla, the record CAP, the locality name, the street CAP)
        ''' only pass through convert_ToStringEmpty. Items, and every record's Localita and Toponimi
        ''' list, must not be Nothing, since For Each over Nothing throws.
        ''' </summary>
        Private Shared Function UnDoIt(ByVal Items As List(Of Utilities.Types.ComuneCodicePostale)) As List(Of Utilities.Types.ComuneCodicePostale)
            Try
                Dim MyList As New List(Of Utilities.Types.ComuneCodicePostale)

                ' Both keys are read once and reused for every field of every record.
                Dim Key1 As String = Utilities.Internals.FunctionsShared.get1
                Dim Key2 As String = Utilities.Internals.FunctionsShared.get2

                For Each liTmp As Utilities.Types.ComuneCodicePostale In Items
                    liTmp.Comune = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(liTmp.EN_Comune, Key1, Key2))
                    liTmp.EN_Comune = Nothing

                    liTmp.Provincia.Provincia = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(liTmp.Provincia.EN_Provincia, Key1, Key2))
                    liTmp.Provincia.EN_Provincia = Nothing
                    liTmp.Provincia.Sigla = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmp.Provincia.Sigla)

                    liTmp.Provincia.Regione.Regione = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(liTmp.Provincia.Regione.EN_Regione, Key1, Key2))
                    liTmp.Provincia.Regione.EN_Regione = Nothing

                    liTmp.CAP = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmp.CAP)

                    ' The Localita and Toponimi lists are rebuilt from the same objects, already
                    ' converted, and the record's property is then pointed at the new list.
                    Dim MyListLocalita As New List(Of Utilities.Types.Localita)
                    For Each liTmpL As Utilities.Types.Localita In liTmp.Localita
                        liTmpL.CAP = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(liTmpL.EN_CAP, Key1, Key2))
                        liTmpL.EN_CAP = Nothing

                        liTmpL.Localita = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmpL.Localita)

                        MyListLocalita.Add(liTmpL)
                    Next
                    liTmp.Localita = MyListLocalita

                    Dim MyListToponimi As New List(Of Utilities.Types.Toponimo)
                    For Each liTmpT As Utilities.Types.Toponimo In liTmp.Toponimi
                        liTmpT.Denominazione = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(liTmpT.EN_Denominazione, Key1, Key2))
                        liTmpT.EN_Denominazione = Nothing
                        liTmpT.CAP = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmpT.CAP)

                        MyListToponimi.Add(liTmpT)
                    Next
                    liTmp.Toponimi = MyListToponimi

                    ' The converted record object itself, not a copy, goes into the returned list.
                    MyList.Add(liTmp)
                Next

                Return MyList
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Passes Kind.All to FunctionsShared.AggiornamentoDati and returns its string unchanged;
        ''' the cache is not touched.
        ''' </summary>
        Public Shared Function get_ReleaseDate() As String
            Return Utilities.Internals.FunctionsShared.AggiornamentoDati(Utilities.Types.Search.Kind.All)
        End Function

#End Region

#Region "Lista"

        ''' <summary>
        ''' Returns every cached record sorted by Comune, through the same path as search but with
        ''' ListALL set.
        ''' </summary>
        Public Shared Function list() As Utilities.Results.Results

            Dim SearchParameters As New Utilities.Search.Engine
            SearchParameters.ComuniCodiciPostali.Sort = Utilities.Search.Parameters.ComuniCodiciPostali.SortBy.Comune

            ' ListALL = True makes searchLocale accept every record whatever the criteria, and
            ' keeps records from being replaced by SenzaFigli. The count limit in the parameters
            ' still applies.
            Return search(SearchParameters, True)
        End Function

#End Region

#Region "Cerca"

        ''' <summary>
        ''' Runs the filtering in searchLocale and packages its list according to
        ''' ComuniCodiciPostali.Output. Kind.All fills all three outputs; Kind.List, Kind.Dataset
        ''' and Kind.ClassArray each fill one. Any other value leaves only the statistics.
        ''' </summary>
        Private Shared Function search(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As Utilities.Results.Results
            Try
                ' StartSearch and EndSearch bracket searchLocale. Found is set between them, so
                ' EndSearch receives a result that already holds the count.
                Dim _Risultato As Utilities.Results.Results = Utilities.Search.Performance.StartSearch

                Dim MyList As List(Of Utilities.Types.ComuneCodicePostale) = searchLocale(SearchParameters, ListALL)

                ' Found is the length of the final list, so a demo limit marker and comuni
                ' recovered by the locality and street passes count too.
                _Risultato.Statistics.Found = MyList.Count
                _Risultato = Utilities.Search.Performance.EndSearch(_Risultato)

                If SearchParameters.ComuniCodiciPostali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.ComuniCodiciPostali.Output = Utilities.Types.Search.Kind.List Then
                    _Risultato.List.ComuniCodiciPostali = MyList
                End If

                ' One CodiciPostaliDataTable holds the flattened rows. get_DataRows builds them
                ' against this table's schema, and they are added here because NewRow does not add
                ' a row to its table.
                If SearchParameters.ComuniCodiciPostali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.ComuniCodiciPostali.Output = Utilities.Types.Search.Kind.Dataset Then
                    Dim ds As New DataSet
                    Dim lt As DataTable = New MiniOffice_DataSet.CodiciPostaliDataTable

                    If MyList.Count > 0 Then
                        For Each liTmp As Utilities.Types.ComuneCodicePostale In MyList
                            Dim DataRowList As List(Of DataRow) = get_DataRows(liTmp, lt)
                            For Each dataRowTmp As DataRow In DataRowList
                                lt.Rows.Add(dataRowTmp)
                            Next
                        Next
                    End If

                    ' The table is added even when nothing matched, so a DataSet output always
                    ' holds exactly one table, possibly empty.
                    ds.Tables.Add(lt)

                    _Risultato.DataSet.DataSet = ds
                End If

                If SearchParameters.ComuniCodiciPostali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.ComuniCodiciPostali.Output = Utilities.Types.Search.Kind.ClassArray Then
                    ' With no matches ClassArray is not assigned and keeps whatever StartSearch
                    ' gave it.
                    If MyList.Count > 0 Then
                        Dim liArray As New ArrayList
                        For Each liTmp As Utilities.Types.ComuneCodicePostale In MyList
                            liArray.Add(get_DataClassRow(liTmp))
                        Next

                        _Risultato.ClassArray = liArray
                    End If
                End If

                Return _Risultato
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Public entry point for a normal filtered search: ListALL is False, so the criteria
        ''' decide which records match.
        ''' </summary>
        Public Shared Function search(ByVal SearchParameters As Utilities.Search.Engine) As Utilities.Results.Results
            Try
                Return search(SearchParameters, False)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Builds the matching comune list. Each cached record is tested in one of two branches
        ''' chosen by CrossSearchCriteria, counted toward the limit, and kept. Afterwards, for text
        ''' searches, the locality and street passes attach children or add further comuni, and Sort
        ''' orders the whole list. Both passes build on the list made here, so changing the comune
        ''' test also changes which comuni they attach children to.
        ''' </summary>
        Private Shared Function searchLocale(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As List(Of Utilities.Types.ComuneCodicePostale)
            Try
                ' Elenco is the cached list itself, so records taken from it are the shared cache
                ' objects.
                Dim Elenco As List(Of Utilities.Types.ComuneCodicePostale) = Caricati()
                Dim Contatore As Integer = 0
                Dim MyList As New List(Of Utilities.Types.ComuneCodicePostale)
                For Each liTmp As Utilities.Types.ComuneCodicePostale In Elenco
                    Dim IsBuona As Boolean = False
                    ' AllFields branch: IsBuona starts True, and each given criterion can only
                    ' turn it False.
                    If SearchParameters.ComuniCodiciPostali.CrossSearchCriteria = Utilities.Types.Search.CrossSearchFieldsCriteria.AllFields Then
                        IsBuona = True

                        ' A positive id overrides every text criterion: only a record whose id
                        ' equals it matches. For example, id 42 returns at most the record with id
                        ' 42.
                        If SearchParameters.ComuniCodiciPostali.id > 0 Then
                            If IsBuona AndAlso liTmp.id = SearchParameters.ComuniCodiciPostali.id Then
                                IsBuona = True
                            Else
                                IsBuona = False
                            End If
                        ElseIf SearchParameters.ComuniCodiciPostali.Comune.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Provincia.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Regione.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.CAP.Length = 0 Then
                            ' With no id and all five text criteria empty, nothing matches in this
                            ' branch, so an empty search returns no comuni unless ListALL is set.
                            IsBuona = False
                        Else
                            ' Each non-empty criterion narrows the match (AND). If the record's
                            ' field is Nothing, the test is skipped and IsBuona keeps its value,
                            ' so here a missing field does not exclude the record.
                            If SearchParameters.ComuniCodiciPostali.Comune.Length > 0 Then
                                If IsBuona AndAlso Not liTmp.Comune Is Nothing Then
                                    ' Both sides are upper-cased before Contains, so the match
                                    ' ignores case. WordsCriteria is passed on to Contains
                                    ' unchanged.
                                    IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Comune.ToUpper, SearchParameters.ComuniCodiciPostali.Comune.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                End If
                            End If
                            If SearchParameters.ComuniCodiciPostali.Provincia.Length > 0 Then
                                If IsBuona AndAlso Not liTmp.Provincia.Sigla Is Nothing Then
                                    IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Provincia.Sigla.ToUpper, SearchParameters.ComuniCodiciPostali.Provincia.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                End If
                            End If
                            If SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.Length > 0 Then
                                If IsBuona AndAlso Not liTmp.Provincia.Provincia Is Nothing Then
                                    IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Provincia.Provincia.ToUpper, SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                End If
                            End If
                            If SearchParameters.ComuniCodiciPostali.Regione.Length > 0 Then
                                If IsBuona AndAlso Not liTmp.Provincia.Regione.Regione Is Nothing Then
                                    IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Provincia.Regione.Regione.ToUpper, SearchParameters.ComuniCodiciPostali.Regione.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                End If
                            End If
                            If SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                                If IsBuona AndAlso Not liTmp.CAP Is Nothing Then
                                    IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                End If
                            End If
                        End If
                    Else

                        ' Any other CrossSearchCriteria: IsBuona starts False and is set by the id
                        ' test or by the field chain below.
                        IsBuona = False

                        If SearchParameters.ComuniCodiciPostali.id > 0 Then
                            ' IsBuona is always False at this point, so the test reduces to an id
                            ' match, as in the AllFields branch.
                            If IsBuona = False AndAlso liTmp.id = SearchParameters.ComuniCodiciPostali.id Then
                                IsBuona = True
                            Else
                                IsBuona = False
                            End If
                        ElseIf SearchParameters.ComuniCodiciPostali.Comune.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Provincia.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Regione.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.CAP.Length = 0 Then
                            ' As in the other branch, no id and no text criteria means no match.
                            IsBuona = False
                        Else
                            ' Each given criterion must match in turn, and the chain stops at the
                            ' first failure. An empty criterion counts as a pass. Unlike the
                            ' AllFields branch, a record whose field is Nothing fails that
                            ' criterion.
                            IsBuona = True
                            If IsBuona Then
                                If SearchParameters.ComuniCodiciPostali.Comune.Length > 0 Then
                                    If liTmp.Comune Is Nothing Then
                                        IsBuona = False
                                    Else
                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Comune.ToUpper, SearchParameters.ComuniCodiciPostali.Comune.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                    End If
                                Else
                                    IsBuona = True
                                End If
                            End If
                            If IsBuona Then
                                If SearchParameters.ComuniCodiciPostali.Provincia.Length > 0 Then
                                    If liTmp.Provincia.Sigla Is Nothing Then
                                        IsBuona = False
                                    Else
                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Provincia.Sigla.ToUpper, SearchParameters.ComuniCodiciPostali.Provincia.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                    End If
                                Else
                                    IsBuona = True
                                End If
                            End If
                            If IsBuona Then
                                If SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.Length > 0 Then
                                    If liTmp.Provincia.Provincia Is Nothing Then
                                        IsBuona = False
                                    Else
                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Provincia.Provincia.ToUpper, SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                    End If
                                Else
                                    IsBuona = True
                                End If
                            End If
                            If IsBuona Then
                                If SearchParameters.ComuniCodiciPostali.Regione.Length > 0 Then
                                    If liTmp.Provincia.Regione.Regione Is Nothing Then
                                        IsBuona = False
                                    Else
                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.Provincia.Regione.Regione.ToUpper, SearchParameters.ComuniCodiciPostali.Regione.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                    End If
                                Else
                                    IsBuona = True
                                End If
                            End If
                            If IsBuona Then
                                If SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                                    If liTmp.CAP Is Nothing Then
                                        IsBuona = False
                                    Else
                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(liTmp.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                    End If
                                Else
                                    IsBuona = True
                                End If
                            End If
                        End If
                    End If

                    ' list() sets ListALL, which overrides every test above so that all records
                    ' pass.
                    If ListALL Then
                        IsBuona = True
                    End If

                    If IsBuona Then
                        ' For a text search, the record is replaced by what SenzaFigli returns
                        ' before it is stored. For an id search or a full list, the cached record
                        ' goes in as it is.
                        If SearchParameters.ComuniCodiciPostali.id <= 0 AndAlso ListALL = False Then
                            liTmp = liTmp.SenzaFigli()
                        End If

                        ' Contatore counts accepted matches and is later handed to the locality
                        ' and street passes as their starting count.
                        Contatore += 1

                        ' The limit is read as ComuniCodiciPostali(Kind.All). A match is kept
                        ' while its ordinal is within the limit, and a negative limit keeps all of
                        ' them. With limit 3, matches 1, 2 and 3 are kept. With limit 0 none are
                        ' kept, and because the exit below needs a positive limit, the scan goes
                        ' through every record.
                        If SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) >= Contatore OrElse SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) < 0 Then
                            MyList.Add(liTmp)
                        End If

                        ' Reaching a positive limit ends the scan. In demo registration the
                        ' get_Limited marker is appended first, so with limit 3 the list holds
                        ' three records plus the marker.
                        If SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) > 0 Then
                            If Contatore >= SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) Then
                                If Utilities.Registration.isDemo = False Then
                                    Exit For
                                Else
                                    MyList.Add(get_Limited)
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
                ' The locality and street passes run only for text searches. Contatore is passed
                ' ByVal, so each pass starts from the comune count, and the locality pass's
                ' increments do not carry into the street pass.
                If SearchParameters.ComuniCodiciPostali.id <= 0 Then
                    MyList = searchLocaleLocalita(SearchParameters, MyList, Contatore)
                    MyList = searchLocaleToponimi(SearchParameters, MyList, Contatore)
                End If

                ' Sorting comes last, so recovered comuni and the demo marker are ordered together
                ' with the rest.
                Return Sort(MyList, SearchParameters)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Orders records by the field chosen in SortBy, using parallel arrays of sort keys and
        ''' ids, then rebuilds the list by id. Matched records are removed from Items, so the input
        ''' list is emptied, and the caller must use the returned list.
        ''' </summary>
        Private Shared Function Sort(ByVal Items As List(Of Utilities.Types.ComuneCodicePostale), ByVal SearchParameters As Utilities.Search.Engine) As List(Of Utilities.Types.ComuneCodicePostale)
            Try
                If Items.Count > 0 Then
                    ' MyArray holds the sort key and MyArrayID the id at the same index, so
                    ' Array.Sort moves each id along with its key.
                    Dim MyArray(Items.Count - 1) As String
                    Dim MyArrayID(Items.Count - 1) As Integer

                    Dim iCounter As Integer = -1
                    For Each liTmp As Utilities.Types.ComuneCodicePostale In Items
                        iCounter += 1
                        MyArrayID(iCounter) = liTmp.id
                        Select Case SearchParameters.ComuniCodiciPostali.Sort
                            Case Utilities.Search.Parameters.ComuniCodiciPostali.SortBy.Comune
                                MyArray(iCounter) = liTmp.Comune
                            Case Utilities.Search.Parameters.ComuniCodiciPostali.SortBy.Provincia
                                MyArray(iCounter) = liTmp.Provincia.Provincia
                            Case Utilities.Search.Parameters.ComuniCodiciPostali.SortBy.Regione
                                MyArray(iCounter) = liTmp.Provincia.Regione.Regione
                            ' Any other Sort value returns the input unchanged and unsorted. This
                            ' happens while handling the first record, before anything is removed.
                            Case Else
                                Return Items
                        End Select
                    Next
                    Dim liReturn As New List(Of Utilities.Types.ComuneCodicePostale)
                    ' Array.Sort reorders both arrays by the keys. For id 7 with key "B" and id 3
                    ' with key "A", keys [B, A] and ids [7, 3] become [A, B] and [3, 7], so record
                    ' 3 comes first.
                    System.Array.Sort(MyArray, MyArrayID)
                    ' Each sorted id takes the first remaining record with that id and removes it.
                    ' Every record is therefore placed exactly once, and records sharing an id are
                    ' picked in list order rather than by their own keys.
                    For Each iID As Integer In MyArrayID
                        For Each liTmp As Utilities.Types.ComuneCodicePostale In Items
                            If liTmp.id = iID Then
                                liReturn.Add(liTmp)
                                Items.Remove(liTmp)
                                Exit For
                            End If
                        Next
                    Next
                    Return liReturn
                Else
                    Return Items
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Adds streets (Toponimi) that match the Toponimo or CAP criteria. A matching street joins
        ''' its comune in MyList if that comune is there, otherwise a comune already recovered in
        ''' this pass, otherwise a new copy of the comune from the cache, which joins liRecuperate.
        ''' Recovered comuni are appended after MyList's existing entries.
        ''' </summary>
        Private Shared Function searchLocaleToponimi(ByVal SearchParameters As Utilities.Search.Engine, ByVal MyList As List(Of Utilities.Types.ComuneCodicePostale), ByVal TopCounter As Integer) As List(Of Utilities.Types.ComuneCodicePostale)
            Try
                Dim Elenco As List(Of Utilities.Types.ComuneCodicePostale) = Caricati()
                Dim liRecuperate As New List(Of Utilities.Types.ComuneCodicePostale)

                ' Without a street name or a CAP criterion, the pass changes nothing and returns
                ' MyList as received.
                If SearchParameters.ComuniCodiciPostali.Toponimo.Length > 0 OrElse SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                    For Each ComuniTop As Utilities.Types.ComuneCodicePostale In Elenco
                        If Not ComuniTop.Toponimi Is Nothing AndAlso ComuniTop.Toponimi.Count > 0 Then
                            For iCounter As Integer = 0 To ComuniTop.Toponimi.Count - 1

                                Dim Toponimo As Utilities.Types.Toponimo = ComuniTop.Toponimi(iCounter)

                                Dim IsBuona As Boolean = False
                                ' AllFields: a street matches only if its comune (by
                                ' idOriginaleComune) is among the candidates and every given
                                ' street criterion matches.
                                If SearchParameters.ComuniCodiciPostali.CrossSearchCriteria = Utilities.Types.Search.CrossSearchFieldsCriteria.AllFields Then

                                    Dim liComuni As New List(Of Utilities.Types.ComuneCodicePostale)
                                    ' When no comune-level criterion is set, every cached comune
                                    ' is a candidate; otherwise only the comuni the comune pass
                                    ' accepted are. CAP is one of those criteria, so a CAP search
                                    ' checks streets only within comuni already found.
                                    If SearchParameters.ComuniCodiciPostali.Comune.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Provincia.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Regione.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.CAP.Length = 0 Then
                                        liComuni = Elenco
                                    Else
                                        liComuni = MyList
                                    End If
                                    If Not liComuni Is Nothing AndAlso liComuni.Count > 0 Then
                                        For Each liTmp As Utilities.Types.ComuneCodicePostale In liComuni
                                            ' The first candidate whose id equals the street's
                                            ' idOriginaleComune decides, and the Exit For below
                                            ' stops the candidate loop after it.
                                            If liTmp.id = Toponimo.idOriginaleComune Then
                                                IsBuona = True

                                                If SearchParameters.ComuniCodiciPostali.Toponimo.Length > 0 Then
                                                    ' As in the comune pass, a street whose
                                                    ' Denominazione or CAP is Nothing skips that test
                                                    ' instead of failing it.
                                                    If IsBuona AndAlso Not Toponimo.Denominazione Is Nothing Then
                                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.Denominazione.ToUpper, SearchParameters.ComuniCodiciPostali.Toponimo.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                                    End If
                                                End If
                                                If SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                                                    If IsBuona AndAlso Not Toponimo.CAP Is Nothing Then
                                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                                    End If
                                                End If


                                                Exit For
                                            End If
                                        Next
                                    End If
                                Else

                                    ' Other criteria: a street matches if either its name or its
                                    ' CAP matches (OR). The CAP test runs only when the name test
                                    ' has not already succeeded, and the street's comune need not
                                    ' be in MyList.
                                    IsBuona = False

                                    If SearchParameters.ComuniCodiciPostali.Toponimo.Length > 0 Then
                                        If IsBuona = False AndAlso Not Toponimo.Denominazione Is Nothing Then
                                            IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.Denominazione.ToUpper, SearchParameters.ComuniCodiciPostali.Toponimo.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                        End If
                                    End If
                                    If SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                                        If IsBuona = False AndAlso Not Toponimo.CAP Is Nothing Then
                                            IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                        End If
                                    End If

                                End If

                                If IsBuona Then

                                    Dim NewTopData As New Utilities.Types.Toponimo

                                    ' TopCounter continues from the comune count, so comuni and
                                    ' streets share one limit. With limit 5 and 3 comuni found,
                                    ' the first matching street is number 4 and the second reaches
                                    ' the limit.
                                    TopCounter += 1
                                    ' NewTopData is the street itself only while it is within the
                                    ' limit; past the limit it stays the empty Toponimo created
                                    ' above.
                                    If SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) >= TopCounter OrElse SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) < 0 Then
                                        NewTopData = Toponimo
                                    End If
                                    ' At a positive limit, NewTopData becomes the limited-message
                                    ' street. Exit For then leaves only the loop over this
                                    ' comune's Toponimi, skipping the attach step below, while the
                                    ' loop over the cached comuni continues.
                                    If SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) > 0 Then
                                        If TopCounter >= SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) Then
                                            NewTopData = get_LimitedToponimo()
                                            Exit For
                                        End If
                                    End If

                                    ' newCharge records whether the street has been placed, so
                                    ' each street is attached to at most one comune.
                                    Dim newCharge As Boolean = False

                                    ' Attaching to a comune already in MyList adds to that
                                    ' object's own Toponimi list.
                                    For Each liTmpR As Utilities.Types.ComuneCodicePostale In MyList
                                        If liTmpR.idOriginale = Toponimo.idOriginaleComune Then
                                            liTmpR.Toponimi.Add(NewTopData)
                                            newCharge = True

                                            Exit For
                                        End If
                                    Next

                                    If newCharge = False Then
                                        For Each liTmpR As Utilities.Types.ComuneCodicePostale In liRecuperate
                                            If liTmpR.idOriginale = Toponimo.idOriginaleComune Then
                                                liTmpR.Toponimi.Add(NewTopData)
                                                newCharge = True

                                                Exit For
                                            End If
                                        Next
                                        ' The comune is in neither list. A SenzaFigli copy gets a
                                        ' fresh Toponimi list holding only this street and has its
                                        ' Localita emptied, so the recovered comune shows only its
                                        ' matched streets.
                                        If newCharge = False Then
                                            For Each liTmpR As Utilities.Types.ComuneCodicePostale In Elenco
                                                If liTmpR.idOriginale = Toponimo.idOriginaleComune Then
                                                    Dim _liTmpR As Utilities.Types.ComuneCodicePostale = liTmpR.SenzaFigli()
                                                    _liTmpR.Toponimi = New List(Of Utilities.Types.Toponimo)
                                                    _liTmpR.Toponimi.Clear()
                                                    _liTmpR.Toponimi.Add(NewTopData)
                                                    _liTmpR.Localita.Clear()
                                                    liRecuperate.Add(_liTmpR)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    Next
                End If

                ' Recovered comuni go after the existing entries, and Sort later places them among
                ' the rest.
                For Each liT As Utilities.Types.ComuneCodicePostale In liRecuperate
                    MyList.Add(liT)
                Next

                Return MyList
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Same scheme as the street pass, for the Localita and CAP criteria. A matching locality
        ''' joins its comune in MyList, a comune recovered earlier in this pass, or a new copy of
        ''' the comune from the cache. The recovered copies are appended to MyList at the end.
        ''' </summary>
        Private Shared Function searchLocaleLocalita(ByVal SearchParameters As Utilities.Search.Engine, ByVal MyList As List(Of Utilities.Types.ComuneCodicePostale), ByVal TopCounter As Integer) As List(Of Utilities.Types.ComuneCodicePostale)
            Try
                Dim Elenco As List(Of Utilities.Types.ComuneCodicePostale) = Caricati()
                Dim liRecuperate As New List(Of Utilities.Types.ComuneCodicePostale)

                If SearchParameters.ComuniCodiciPostali.Localita.Length > 0 OrElse SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                    For Each ComuniTop As Utilities.Types.ComuneCodicePostale In Elenco
                        If Not ComuniTop.Localita Is Nothing AndAlso ComuniTop.Localita.Count > 0 Then
                            For iCounter As Integer = 0 To ComuniTop.Localita.Count - 1

                                Dim Toponimo As Utilities.Types.Localita = ComuniTop.Localita(iCounter)

                                Dim IsBuona As Boolean = False
                                If SearchParameters.ComuniCodiciPostali.CrossSearchCriteria = Utilities.Types.Search.CrossSearchFieldsCriteria.AllFields Then

                                    Dim liComuni As New List(Of Utilities.Types.ComuneCodicePostale)
                                    ' Candidates are chosen as in the street pass: all cached
                                    ' comuni when no comune-level criterion is set, otherwise only
                                    ' those already found.
                                    If SearchParameters.ComuniCodiciPostali.Comune.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Provincia.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.ProvinciaEstesa.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.Regione.Length = 0 AndAlso SearchParameters.ComuniCodiciPostali.CAP.Length = 0 Then
                                        liComuni = Elenco
                                    Else
                                        liComuni = MyList
                                    End If
                                    If Not liComuni Is Nothing AndAlso liComuni.Count > 0 Then
                                        For Each liTmp As Utilities.Types.ComuneCodicePostale In liComuni
                                            If liTmp.id = Toponimo.idOriginaleComune Then
                                                IsBuona = True

                                                If SearchParameters.ComuniCodiciPostali.Localita.Length > 0 Then
                                                    If IsBuona AndAlso Not Toponimo.Localita Is Nothing Then
                                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.Localita.ToUpper, SearchParameters.ComuniCodiciPostali.Localita.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                                    End If
                                                End If
                                                If SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                                                    If IsBuona AndAlso Not Toponimo.CAP Is Nothing Then
                                                        IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                                    End If
                                                End If


                                                Exit For
                                            End If
                                        Next
                                    Else
                                        ' Here an empty candidate list rejects the locality
                                        ' explicitly.
                                        IsBuona = False
                                    End If
                                Else

                                    ' Otherwise a locality matches on its name or its CAP, and the
                                    ' CAP is tested only if the name did not match.
                                    IsBuona = False

                                    If SearchParameters.ComuniCodiciPostali.Localita.Length > 0 Then
                                        If IsBuona = False AndAlso Not Toponimo.Localita Is Nothing Then
                                            IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.Localita.ToUpper, SearchParameters.ComuniCodiciPostali.Localita.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                        End If
                                    End If
                                    If SearchParameters.ComuniCodiciPostali.CAP.Length > 0 Then
                                        If IsBuona = False AndAlso Not Toponimo.CAP Is Nothing Then
                                            IsBuona = Utilities.Internals.FunctionsShared.Contains(Toponimo.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.CAP.ToUpper, SearchParameters.ComuniCodiciPostali.WordsCriteria)
                                        End If
                                    End If

                                End If

                                If IsBuona Then

                                    Dim NewTopData As New Utilities.Types.Localita

                                    ' TopCounter starts from the comune count; the street pass
                                    ' later starts from that same count, not from this one.
                                    TopCounter += 1
                                    If SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) >= TopCounter OrElse SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) < 0 Then
                                        NewTopData = Toponimo
                                    End If
                                    If SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) > 0 Then
                                        If TopCounter >= SearchParameters.ComuniCodiciPostali(Utilities.Types.Search.Kind.All) Then
                                            ' Reaching a positive limit sets the limited-message
                                            ' locality and leaves the loop over this comune's
                                            ' localities before the attach step.
                                            NewTopData = get_LimitedLocalita()
                                            Exit For
                                        End If
                                    End If

                                    Dim newCharge As Boolean = False

                                    ' The locality goes to the first MyList comune whose
                                    ' idOriginale equals its idOriginaleComune.
                                    For Each liTmpR As Utilities.Types.ComuneCodicePostale In MyList
                                        If liTmpR.idOriginale = Toponimo.idOriginaleComune Then
                                            liTmpR.Localita.Add(NewTopData)
                                            newCharge = True

                                            Exit For
                                        End If
                                    Next

                                    If newCharge = False Then
                                        For Each liTmpR As Utilities.Types.ComuneCodicePostale In liRecuperate
                                            If liTmpR.idOriginale = Toponimo.idOriginaleComune Then
                                                liTmpR.Localita.Add(NewTopData)
                                                newCharge = True

                                                Exit For
                                            End If
                                        Next
                                        If newCharge = False Then
                                            ' A recovered comune is a copy whose Localita list holds
                                            ' this locality. Because this pass runs first, the
                                            ' Toponimi pass later finds the comune in the results
                                            ' and adds streets to its Toponimi.
                                            For Each liTmpR As Utilities.Types.ComuneCodicePostale In Elenco
                                                If liTmpR.idOriginale = Toponimo.idOriginaleComune Then
                                                    Dim _liTmpR As Utilities.Types.ComuneCodicePostale = liTmpR.SenzaFigli()
                                                    ' Unlike the street pass, the copy's Toponimi list
                                                    ' is left as SenzaFigli returns it.
                                                    _liTmpR.Localita = New List(Of Utilities.Types.Localita)
                                                    _liTmpR.Localita.Clear()
                                                    _liTmpR.Localita.Add(NewTopData)
                                                    liRecuperate.Add(_liTmpR)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    Next
                End If

                ' Recovered comuni are appended after the comune pass results.
                For Each liT As Utilities.Types.ComuneCodicePostale In liRecuperate
                    MyList.Add(liT)
                Next

                Return MyList
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Street placeholder whose CAP and name both carry the limited message.
        ''' </summary>
        Private Shared Function get_LimitedToponimo() As Utilities.Types.Toponimo
            Dim item As New Utilities.Types.Toponimo

            item.CAP = Utilities.Internals.FunctionsShared.get_LimitedMessage
            item.Denominazione = Utilities.Internals.FunctionsShared.get_LimitedMessage

            Return item
        End Function

        ''' <summary>
        ''' Locality placeholder whose CAP and name both carry the limited message.
        ''' </summary>
        Private Shared Function get_LimitedLocalita() As Utilities.Types.Localita
            Dim item As New Utilities.Types.Localita

            item.CAP = Utilities.Internals.FunctionsShared.get_LimitedMessage
            item.Localita = Utilities.Internals.FunctionsShared.get_LimitedMessage

            Return item
        End Function

        ''' <summary>
        ''' Comune placeholder appended in demo registration at the limit. Its text fields carry the
        ''' limited message, and its child lists are empty rather than Nothing, so get_DataRows
        ''' gives it one row and get_DataClassRow can walk it.
        ''' </summary>
        Private Shared Function get_Limited() As Utilities.Types.ComuneCodicePostale
            Dim item As New Utilities.Types.ComuneCodicePostale

            item.CAP = Utilities.Internals.FunctionsShared.get_LimitedMessage
            item.Comune = Utilities.Internals.FunctionsShared.get_LimitedMessage
            item.Provincia = get_LimitedProvincia()

            item.Localita = New List(Of Utilities.Types.Localita)
            item.Toponimi = New List(Of Utilities.Types.Toponimo)

            Return item
        End Function

        ''' <summary>
        ''' Province for the placeholder: idOriginale -1, with the limited message as both name and
        ''' Sigla.
        ''' </summary>
        Private Shared Function get_LimitedProvincia() As Utilities.Types.Provincia
            Dim item As New Utilities.Types.Provincia

            item.idOriginale = -1
            item.Provincia = Utilities.Internals.FunctionsShared.get_LimitedMessage
            item.Sigla = Utilities.Internals.FunctionsShared.get_LimitedMessage
            item.Regione = get_LimitedRegione()

            Return item
        End Function

        ''' <summary>
        ''' Region for the placeholder: idOriginale -1, with the limited message as its name.
        ''' </summary>
        Private Shared Function get_LimitedRegione() As Utilities.Types.Regione
            Dim item As New Utilities.Types.Regione

            item.idOriginale = -1
            item.Regione = Utilities.Internals.FunctionsShared.get_LimitedMessage

            Return item
        End Function

        ''' <summary>
        ''' Creates a new row of lt that copies all ten columns of the given row, so each locality
        ''' or street row starts from the comune's values. The new row is not added to lt.
        ''' </summary>
        Private Shared Function duplicate_row(ByVal RowToDuplicate As DataRow, ByVal lt As DataTable) As DataRow
            Dim liReturn As DataRow = lt.NewRow

            liReturn("id") = RowToDuplicate("id")

            liReturn("comune") = RowToDuplicate("comune")

            liReturn("cap") = RowToDuplicate("cap")
            liReturn("provincia") = RowToDuplicate("provincia")
            liReturn("provinciaSigla") = RowToDuplicate("provinciaSigla")
            liReturn("provinciaRegione") = RowToDuplicate("provinciaRegione")

            liReturn("localita") = RowToDuplicate("localita")
            liReturn("localitaCap") = RowToDuplicate("localitaCap")

            liReturn("toponimoDenominazione") = RowToDuplicate("toponimoDenominazione")
            liReturn("toponimoCap") = RowToDuplicate("toponimoCap")

            Return liReturn
        End Function

        ''' <summary>
        ''' Flattens one comune into rows of lt. A comune with no localities and no streets gives a
        ''' single row with empty child columns. Otherwise it gives one row per locality and one per
        ''' street, each repeating the comune columns, and no bare comune row; 2 localities and 3
        ''' streets give 5 rows. Rows are not added to lt, because search adds them.
        ''' </summary>
        Friend Shared Function get_DataRows(ByVal item As Utilities.Types.ComuneCodicePostale, ByVal lt As DataTable) As List(Of DataRow)
            Dim liReturn As New List(Of DataRow)

            Try
                ' liRow is the template for every row, and it is returned itself only when the
                ' comune has no children.
                Dim liRow As DataRow = lt.NewRow

                liRow("id") = item.id

                liRow("comune") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Comune)
                liRow("cap") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.CAP)
                liRow("provincia") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Provincia.Provincia)
                liRow("provinciaSigla") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Provincia.Sigla)
                liRow("provinciaRegione") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Provincia.Regione.Regione)

                liRow("localita") = String.Empty
                liRow("localitaCap") = String.Empty

                liRow("toponimoDenominazione") = String.Empty
                liRow("toponimoCap") = String.Empty

                ' isNoData stays True only when both child lists are Nothing or empty.
                Dim isNoData As Boolean = True

                If Not item.Localita Is Nothing AndAlso item.Localita.Count > 0 Then
                    isNoData = False
                End If
                If Not item.Toponimi Is Nothing AndAlso item.Toponimi.Count > 0 Then
                    isNoData = False
                End If

                If isNoData Then
                    liReturn.Add(liRow)
                End If

                ' Locality rows leave the street columns empty, and street rows leave the locality
                ' columns empty.
                If Not item.Localita Is Nothing Then
                    For Each liTmp As Utilities.Types.Localita In item.Localita
                        Dim nuovo As DataRow = lt.NewRow

                        ' duplicate_row returns a separate row, so filling its child columns
                        ' leaves the template unchanged.
                        nuovo = duplicate_row(liRow, lt)

                        nuovo("localita") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmp.Localita)
                        nuovo("localitaCap") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmp.CAP)

                        liReturn.Add(nuovo)
                    Next
                End If

                If Not item.Toponimi Is Nothing Then
                    For Each liTmp As Utilities.Types.Toponimo In item.Toponimi
                        Dim nuovo As DataRow = lt.NewRow

                        nuovo = duplicate_row(liRow, lt)

                        nuovo("toponimoDenominazione") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmp.Denominazione)
                        nuovo("toponimoCap") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(liTmp.CAP)

                        liReturn.Add(nuovo)
                    Next
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return liReturn
        End Function

        ''' <summary>
        ''' Maps a record to its result class field by field, converting the province, region,
        ''' localities and streets through the helpers below. Provincia, Localita and Toponimi must
        ''' not be Nothing, because the helpers read Provincia's members and loop over both lists.
        ''' </summary>
        Private Shared Function get_DataClassRow(ByVal item As Utilities.Types.ComuneCodicePostale) As Utilities.Results.ClassArray.ComuniCodiciPostali
            Dim newDataRow As New Utilities.Results.ClassArray.ComuniCodiciPostali

            Try

                newDataRow.CAP = item.CAP
                newDataRow.Comune = item.Comune
                newDataRow.Provincia = get_DataClassRow_Provincia(item.Provincia)
                newDataRow.Localita = get_DataClassRow_Localita(item.Localita)
                newDataRow.Toponimo = get_DataClassRow_Toponimi(item.Toponimi)
                newDataRow.id = item.id
            Catch ex As Exception
                Throw ex
            End Try

            Return newDataRow
        End Function

        ''' <summary>
        ''' Copies each street's CAP, name and id into a new result object. For Each over Nothing
        ''' throws, so items must be a list.
        ''' </summary>
        Private Shared Function get_DataClassRow_Toponimi(ByVal items As List(Of Utilities.Types.Toponimo)) As ArrayList
            Dim lt As New ArrayList
            Try

                For Each item As Utilities.Types.Toponimo In items
                    Dim newDataRow As New Utilities.Results.ClassArray.Toponimo()

                    newDataRow.CAP = item.CAP
                    newDataRow.Denominazione = item.Denominazione
                    newDataRow.id = item.id

                    lt.Add(newDataRow)
                Next

                Return lt
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Copies each locality's CAP, name and id into a new result object, under the same
        ''' non-Nothing rule.
        ''' </summary>
        Private Shared Function get_DataClassRow_Localita(ByVal items As List(Of Utilities.Types.Localita)) As ArrayList
            Dim lt As New ArrayList
            Try

                For Each item As Utilities.Types.Localita In items
                    Dim newDataRow As New Utilities.Results.ClassArray.Localita

                    newDataRow.CAP = item.CAP
                    newDataRow.Localita = item.Localita
                    newDataRow.id = item.id

                    lt.Add(newDataRow)
                Next

                Return lt
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Copies the province's name, Sigla and id and converts its region. item.Regione must not
        ''' be Nothing.
        ''' </summary>
        Private Shared Function get_DataClassRow_Provincia(ByVal item As Utilities.Types.Provincia) As Utilities.Results.ClassArray.Provincia
            Dim newDataRow As New Utilities.Results.ClassArray.Provincia

            Try

                newDataRow.Provincia = item.Provincia
                newDataRow.Regione = get_DataClassRow_Regione(item.Regione)
                newDataRow.Sigla = item.Sigla
                newDataRow.id = item.id

            Catch ex As Exception
                Throw ex
            End Try

            Return newDataRow
        End Function
        ''' <summary>
        ''' Copies the region's name and id into a new result object.
        ''' </summary>
        Private Shared Function get_DataClassRow_Regione(ByVal item As Utilities.Types.Regione) As Utilities.Results.ClassArray.Regione
            Dim newDataRow As New Utilities.Results.ClassArray.Regione

            Try
                newDataRow.Regione = item.Regione
                newDataRow.id = item.id

            Catch ex As Exception
                Throw ex
            End Try

            Return newDataRow
        End Function

#End Region

    End Class

End Namespace
