' Exposes one COM object that shows and closes the CodiceFiscale layout, relays its events, and
' returns lookups of postal codes, banks, cadastral codes and national and international dialling
' prefixes as Collections of delimited strings. Each search method copies its trimmed arguments
' into a new Utilities.Search.Engine, runs the matching search, and passes the typed result list
' to a private Composite_ pair. In each pair, an outer builder walks the list and an inner builder
' joins one record's fields with ItemSeparator. Registration calls pass straight through to
' Utilities.Registration, and the constructor only sets a shared priority on BaseObject.
Imports DALVOTEC.Business.DF_MiniOffice.CodiceFiscale
Imports DALVOTEC.Business.DF_MiniOffice.COM.Types.Search

Namespace COM
    <Microsoft.VisualBasic.ComClass("3e5011d6-2eb7-4614-bfaf-3e48f1d1e8b4", "ea34667f-f016-4829-a351-4b84daec889b", "67fda96b-c408-49c1-994c-477d255cc9c0")> _
Public Class COM

#Region "COM Interface"

    ''' <summary>
    ''' These three constants repeat the GUIDs given to the ComClass attribute above for the class,
    ''' its interface and its events interface. If the values are changed, the attribute must change
    ''' with them, or the registered COM identity will no longer match.
    ''' </summary>
    Public Const ClassId As String = "3e5011d6-2eb7-4614-bfaf-3e48f1d1e8b4"
    Public Const InterfaceId As String = "ea34667f-f016-4829-a351-4b84daec889b"
    Public Const EventsId As String = "67fda96b-c408-49c1-994c-477d255cc9c0"

#End Region

    ''' <summary>
    ''' The field initializer gives each COM instance its own CodiceFiscale object. WithEvents lets
    ''' the handlers below receive its ChiusuraLayout and Errors events, and VisualizzaLayout and
    ''' ChiudiLayout act on this same object.
    ''' </summary>
    Private WithEvents myCF As CodiceFiscale.CodiceFiscale = New CodiceFiscale.CodiceFiscale

    Public Sub New()

        ' Priority is reached through the type name, so it is a shared member of BaseObject.
        ' Creating any instance of this class sets it for every user of BaseObject in the process,
        ' not only for this object.
        Utilities.Internals.BaseClasses.BaseObject.Priority = System.Threading.ThreadPriority.Highest
        Utilities.Internals.BaseClasses.BaseObject.Priority = System.Threading.ThreadPriority.Highest
        Utilities.Internals.BaseClasses.BaseObject.Priority = System.Threading.ThreadPriority.Highest
        Utilities.Internals.BaseClasses.BaseObject.Priority = System.Threading.ThreadPriority.Highest
        Utilities.Internals.BaseClasses.BaseObject.Priority = System.Threading.ThreadPriority.Highest
        Utilities.Internals.BaseClasses.BaseObject.Priority = System.Threading.ThreadPriority.Highest

    End Sub

    Public Sub VisualizzaLayout()
        ' The layout is always shown with fixed arguments, and a COM client has no way to pass its
        ' own.
        myCF.VisualizzaLayout(True, "dalvotec.biz", 100, True)
    End Sub

    Public Sub ChiudiLayout()
        myCF.ChiudiLayout()
    End Sub

#Region "Events"

    Public Event ChiusuraLayout()
    Public Event Errors(ByVal Description As String)

    ''' <summary>
    ''' Re-raises the inner object's ChiusuraLayout event as this class's own event, so COM clients
    ''' that subscribe to this class are told when the layout closes.
    ''' </summary>
    Private Sub myCF_ChiusuraLayout() Handles myCF.ChiusuraLayout

        RaiseEvent ChiusuraLayout()

    End Sub

    ''' <summary>
    ''' Forwards the error text unchanged, so a COM client sees the same Description that the
    ''' CodiceFiscale object produced.
    ''' </summary>
    Private Sub myCF_Errors(ByVal Description As String) Handles myCF.Errors

        RaiseEvent Errors(Description)

    End Sub

#End Region

#Region "Common"

    Public Function test() As String

        ' Returns the constant "ok" and touches no other state.
        Return "ok"

    End Function

    Public ReadOnly Property ReleaseDate() As String

        Get

            ' This is a read-only pass-through of BaseObject.ReleaseDateFull, and this class keeps
            ' no copy of it.
            Return Utilities.Internals.BaseClasses.BaseObject.ReleaseDateFull

        End Get

    End Property

    Public ReadOnly Property ItemSeparator() As String

        Get

            ' Every Composite_ builder reads this property through Me.ItemSeparator. It is public
            ' so clients can split the returned strings on the same value, and changing it changes
            ' the format of every string this class returns.
            Return "///"

        End Get

    End Property

    '--- Special Functions
    Public Sub preLoad()

        ' Delegates to FunctionsShared.preLoad and changes no field of this class.
        Utilities.Internals.FunctionsShared.preLoad()

    End Sub

#End Region

#Region "Comuni - Codici Postali"

    Public Function list_ComuniCodiciPostali() As Collection

        Try

            ' The list is taken from the result's List.ComuniCodiciPostali member. Each record
            ' becomes three consecutive entries, as Composite_ComuneCodiciPostali builds them.
            Return Composite_ComuneCodiciPostali(Comuni.CodiciPostali.list().List.ComuniCodiciPostali)

        Catch ex As Exception

            ' The Catch rethrows the exception it caught. Failures reach the COM caller as errors
            ' instead of coming back as an empty Collection.
            Throw ex

        End Try

    End Function

    Public Function search_ComuniCodiciPostali(Optional ByVal Comune As String = "", _
                                               Optional ByVal Provincia As String = "", _
                                               Optional ByVal ProvinciaEstesa As String = "", _
                                               Optional ByVal Regione As String = "", _
                                               Optional ByVal CAP As String = "", _
                                               Optional ByVal Localita As String = "", _
                                               Optional ByVal Toponimo As String = "", _
                                               Optional ByVal Top As Integer = -1, _
                                               Optional ByVal id As Integer = -1, _
                                               Optional ByVal WordsCriteria As Types.Search.WordsMatchCriteria = WordsMatchCriteria.Contained, _
                                               Optional ByVal CrossSearchCriteria As Types.Search.CrossSearchFieldsCriteria = CrossSearchFieldsCriteria.AnyFields) As Collection

        Try

            ' A new Engine is built on every call, so filters from one search never carry over
            ' into the next.
            Dim Engine As Utilities.Search.Engine = New Utilities.Search.Engine

            With Engine.ComuniCodiciPostali
                ' Each text filter is trimmed before it is stored, so the engine receives values
                ' without leading or trailing spaces. The omitted-argument defaults of "" and -1
                ' are passed on unchanged.
                .Comune = Comune.Trim
                .Provincia = Provincia.Trim
                .ProvinciaEstesa = ProvinciaEstesa.Trim
                .Regione = Regione.Trim
                .CAP = CAP.Trim
                .Localita = Localita.Trim
                .Toponimo = Toponimo.Trim
                ' Top is an indexed property, and this search sets the slot for
                ' Utilities.Types.Search.Kind.All.
                .Top(Utilities.Types.Search.Kind.All) = Top
                .id = id
                ' CType converts between the two enum types by underlying value. The COM-facing
                ' Types.Search enums and the Utilities.Types.Search enums must therefore keep the
                ' same numeric values, or a client's choice maps to a different criterion.
                .WordsCriteria = CType(WordsCriteria, Utilities.Types.Search.WordsMatchCriteria)
                .CrossSearchCriteria = CType(CrossSearchCriteria, Utilities.Types.Search.CrossSearchFieldsCriteria)
                ' The engine is asked for List output, and the result is read back through its
                ' List member on the return line. The engine is also asked to order the records by
                ' Comune.
                .Output = Utilities.Types.Search.Kind.List
                .Sort = Utilities.Search.Parameters.ComuniCodiciPostali.SortBy.Comune
            End With

            Return Composite_ComuneCodiciPostali(Comuni.CodiciPostali.search(Engine).List.ComuniCodiciPostali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' The returned Collection holds three entries for each record: the field string, a Collection
    ''' of località strings and a Collection of toponym strings. Clients must read the entries in
    ''' groups of three. For example, two records give six entries, and because VB Collections start
    ''' at 1, the second record's strings sit at indexes 4, 5 and 6.
    ''' </summary>
    Private Function Composite_ComuneCodiciPostali(ByVal ItemsFound As System.Collections.Generic.List(Of Utilities.Types.ComuneCodicePostale)) As Collection

        Dim RtnValue As New Collection

        Try

            ' An empty list skips the loop, so the caller gets an empty Collection rather than
            ' Nothing.
            If ItemsFound.Count > 0 Then

                Dim con1 As Integer

                For con1 = 0 To ItemsFound.Count - 1

                    ' These three Add calls must stay in this order, because the grouping clients
                    ' rely on is positional only and no entry has a key.
                    RtnValue.Add(Composite_ComuneCodicePostale(ItemsFound(con1)))
                    RtnValue.Add(Composite_ComuneCodicePostale_LOCALITA(ItemsFound(con1)))
                    RtnValue.Add(Composite_ComuneCodicePostale_TOPONIMI(ItemsFound(con1)))

                Next

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return RtnValue

    End Function

    ''' <summary>
    ''' Builds 8 fields in this order: id, Comune, CAP, Provincia id, Provincia name, Provincia Sigla,
    ''' Regione id, Regione name. Only the last field has no trailing separator.
    ''' </summary>
    Private Function Composite_ComuneCodicePostale(ByVal Item As Utilities.Types.ComuneCodicePostale) As String

        ' For example, a record with id 3 becomes "3///" followed by Comune, CAP, the Provincia
        ' id, name and Sigla, and the Regione id, each separated by "///", and then the Regione
        ' name. That gives seven separators in all.
        Dim RtnValue As String = String.Empty

        ' Using & on a numeric id turns it into its string form before it is appended.
        RtnValue &= Item.id & Me.ItemSeparator
        RtnValue &= Item.Comune & Me.ItemSeparator
        RtnValue &= Item.CAP & Me.ItemSeparator
        RtnValue &= Item.Provincia.id & Me.ItemSeparator
        RtnValue &= Item.Provincia.Provincia & Me.ItemSeparator
        RtnValue &= Item.Provincia.Sigla & Me.ItemSeparator
        RtnValue &= Item.Provincia.Regione.id & Me.ItemSeparator
        RtnValue &= Item.Provincia.Regione.Regione

        Return RtnValue

    End Function

    ''' <summary>
    ''' Returns an empty Collection when Localita is Nothing or has no entries, never Nothing. Each
    ''' entry holds 3 fields: id, Localita and CAP.
    ''' </summary>
    Private Function Composite_ComuneCodicePostale_LOCALITA(ByVal Item As Utilities.Types.ComuneCodicePostale) As Collection

        Dim RtnValue As New Collection
        ' Text is reassigned with = at the start of each pass, so each entry holds only one
        ' località and does not build up earlier ones.
        Dim Text As String = String.Empty

        If Not Item.Localita Is Nothing AndAlso Item.Localita.Count > 0 Then

            Dim con1 As Integer

            For con1 = 0 To Item.Localita.Count - 1

                With Item.Localita.Item(con1)

                    Text = .id & Me.ItemSeparator
                    Text &= .Localita & Me.ItemSeparator
                    Text &= .CAP

                    RtnValue.Add(Text)

                End With

            Next

        End If

        Return RtnValue

    End Function

    ''' <summary>
    ''' Has the same shape as the LOCALITA builder but reads Toponimi. It returns an empty
    ''' Collection when Toponimi is Nothing or empty. Each entry is id, Denominazione and CAP,
    ''' joined by ItemSeparator.
    ''' </summary>
    Private Function Composite_ComuneCodicePostale_TOPONIMI(ByVal Item As Utilities.Types.ComuneCodicePostale) As Collection

        Dim RtnValue As New Collection
        Dim Text As String = String.Empty

        If Not Item.Toponimi Is Nothing AndAlso Item.Toponimi.Count > 0 Then

            Dim con1 As Integer

            For con1 = 0 To Item.Toponimi.Count - 1

                With Item.Toponimi.Item(con1)

                    ' Because of the plain = here, each toponym string starts fresh instead of
                    ' adding to the previous pass.
                    Text = .id & Me.ItemSeparator
                    Text &= .Denominazione & Me.ItemSeparator
                    Text &= .CAP

                    RtnValue.Add(Text)

                End With

            Next

        End If

        Return RtnValue

    End Function

#End Region

#Region "Banche - Abi Cab"

    Public Function list_Banche() As Collection

        Try

            ' Each bank becomes a single string entry, so, unlike the postal-code lists, the
            ' Collection has one entry per record.
            Return Composite_Banche(Banche.AbiCab.list().List.Banche)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function search_Banche(Optional ByVal ABI As String = "", _
                                  Optional ByVal CAB As String = "", _
                                  Optional ByVal CAP As String = "", _
                                  Optional ByVal Localita As String = "", _
                                  Optional ByVal Filiale As String = "", _
                                  Optional ByVal Indirizzo As String = "", _
                                  Optional ByVal Istituto As String = "", _
                                  Optional ByVal Provincia As String = "", _
                                  Optional ByVal Top As Integer = -1, _
                                  Optional ByVal id As Integer = -1, _
                                  Optional ByVal WordsCriteria As Types.Search.WordsMatchCriteria = WordsMatchCriteria.Contained, _
                                  Optional ByVal CrossSearchCriteria As Types.Search.CrossSearchFieldsCriteria = CrossSearchFieldsCriteria.AnyFields) As Collection

        Try

            ' As with the other searches, a new Engine holds only this call's filters.
            Dim Engine As Utilities.Search.Engine = New Utilities.Search.Engine

            With Engine.Banche
                .ABI = ABI.Trim
                .CAB = CAB.Trim
                .CAP = CAP.Trim
                .Localita = Localita.Trim
                .Filiale = Filiale.Trim
                .Indirizzo = Indirizzo.Trim
                .Istituto = Istituto.Trim
                .Provincia = Provincia.Trim
                ' For banks, the Top slot being set is Utilities.Types.Search.Kind.List.
                .Top(Utilities.Types.Search.Kind.List) = Top
                .id = id
                .WordsCriteria = CType(WordsCriteria, Utilities.Types.Search.WordsMatchCriteria)
                .CrossSearchCriteria = CType(CrossSearchCriteria, Utilities.Types.Search.CrossSearchFieldsCriteria)
                .Output = Utilities.Types.Search.Kind.List
                ' The engine is asked to sort bank results by Istituto, and the output kind is
                ' List to match the List.Banche member read on the return line.
                .Sort = Utilities.Search.Parameters.Banche.SortBy.Istituto
            End With

            Return Composite_Banche(Banche.AbiCab.search(Engine).List.Banche)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function Composite_Banche(ByVal ItemsFound As System.Collections.Generic.List(Of Utilities.Types.Banca)) As Collection

        Dim RtnValue As New Collection

        Try

            ' An empty result list leaves RtnValue empty, and the caller still gets a Collection
            ' object.
            If ItemsFound.Count > 0 Then

                For Each Item As Utilities.Types.Banca In ItemsFound
                    RtnValue.Add(Composite_Banca(Item))
                Next

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return RtnValue

    End Function

    ''' <summary>
    ''' Joins 12 fields with 11 separators in a fixed order, and clients split by position.
    ''' Inserting or reordering a field shifts every index after it.
    ''' </summary>
    Private Function Composite_Banca(ByVal Item As Utilities.Types.Banca) As String

        Dim RtnValue As String = String.Empty

        RtnValue &= Item.id & Me.ItemSeparator
        RtnValue &= Item.Istituto & Me.ItemSeparator
        RtnValue &= Item.ABI & Me.ItemSeparator
        RtnValue &= Item.CAB & Me.ItemSeparator
        RtnValue &= Item.Filiale & Me.ItemSeparator
        RtnValue &= Item.Indirizzo & Me.ItemSeparator
        RtnValue &= Item.Localita & Me.ItemSeparator
        RtnValue &= Item.Provincia & Me.ItemSeparator
        RtnValue &= Item.CAP & Me.ItemSeparator
        RtnValue &= Item.ABISostituto & Me.ItemSeparator
        ' DataAggiornamento is turned into text by VB's default conversion for its type, so its
        ' text form follows that conversion and not a fixed format.
        RtnValue &= Item.DataAggiornamento & Me.ItemSeparator
        RtnValue &= Item.Stato

        Return RtnValue

    End Function

#End Region

#Region "Comuni - Codici Catastali"

    Public Function list_ComuniCodiciCatastali() As Collection

        Try

            ' Each cadastral record becomes one string entry, as Composite_CodiciCatastali builds
            ' them.
            Return Composite_CodiciCatastali(Comuni.CodiciCatastali.list().List.ComuniCodiciCatastali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function search_ComuniCodiciCatastali(Optional ByVal Comune As String = "", _
                                                 Optional ByVal Provincia As String = "", _
                                                 Optional ByVal ProvinciaEstesa As String = "", _
                                                 Optional ByVal Territoriale As String = "", _
                                                 Optional ByVal Urbano As String = "", _
                                                 Optional ByVal Localita As String = "", _
                                                 Optional ByVal Top As Integer = -1, _
                                                 Optional ByVal id As Integer = -1, _
                                                 Optional ByVal WordsCriteria As Types.Search.WordsMatchCriteria = WordsMatchCriteria.Contained, _
                                                 Optional ByVal CrossSearchCriteria As Types.Search.CrossSearchFieldsCriteria = CrossSearchFieldsCriteria.AnyFields) As Collection

        Try

            Dim Engine As Utilities.Search.Engine = New Utilities.Search.Engine

            With Engine.ComuniCodiciCatastali
                .Comune = Comune.Trim
                .Provincia = Provincia.Trim
                .ProvinciaEstesa = ProvinciaEstesa.Trim
                .Territoriale = Territoriale.Trim
                .Urbano = Urbano.Trim
                .Localita = Localita.Trim
                ' The Top slot for this search is Utilities.Types.Kind.ComuniCodiceCatastali.
                .Top(Utilities.Types.Kind.ComuniCodiceCatastali) = Top
                .id = id
                .WordsCriteria = CType(WordsCriteria, Utilities.Types.Search.WordsMatchCriteria)
                .CrossSearchCriteria = CType(CrossSearchCriteria, Utilities.Types.Search.CrossSearchFieldsCriteria)
                .Output = Utilities.Types.Search.Kind.List
                ' The engine is asked to sort by Comune and return List output, which is then read
                ' through List.ComuniCodiciCatastali.
                .Sort = Utilities.Search.Parameters.ComuniCodiciCatastali.SortBy.Comune
            End With

            Return Composite_CodiciCatastali(Comuni.CodiciCatastali.search(Engine).List.ComuniCodiciCatastali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function Composite_CodiciCatastali(ByVal ItemsFound As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)) As Collection

        Dim RtnValue As New Collection

        Try

            ' When nothing matches, the loop is skipped and an empty Collection is returned.
            If ItemsFound.Count > 0 Then

                For Each Item As Utilities.Types.ComuneCodiceCatastale In ItemsFound
                    RtnValue.Add(Composite_CodiceCatastale(Item))
                Next

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return RtnValue

    End Function

    Private Function Composite_CodiceCatastale(ByVal Item As Utilities.Types.ComuneCodiceCatastale) As String

        Dim RtnValue As String = String.Empty

        ' For example, id 12 with Comune "A" and Localita "B" starts "12///A/B///". The single
        ' slash does not match the triple separator, so a split on ItemSeparator keeps "A/B" as
        ' one field.
        RtnValue &= Item.id & Me.ItemSeparator
        'Comune, followed by "/Localita" when present
        RtnValue &= Item.Comune
        ' containsAnyText decides whether the "/" suffix is added. When it returns False, the
        ' second field is Comune alone.
        If Utilities.Internals.FunctionsShared.containsAnyText(Item.Localita) Then
            RtnValue &= "/" & Item.Localita
        End If
        ' This separator is appended after the If, so the second field is closed whether or not
        ' the Localita suffix was added.
        RtnValue &= Me.ItemSeparator
        RtnValue &= Item.Provincia & Me.ItemSeparator
        RtnValue &= Item.ProvinciaEstesa & Me.ItemSeparator
        RtnValue &= Item.Territoriale & Me.ItemSeparator
        RtnValue &= Item.Urbano

        Return RtnValue

    End Function

#End Region

#Region "Prefissi Telefonici"

    '--------------------------------------------------- [NAZIONALI]
    Public Function list_PrefissiTelefoniciNazionali() As Collection

        Try

            ' Each national prefix record becomes one string entry.
            Return Composite_PrefissiTelefoniciNazionali(PrefissiTelefonici.Nazionali.list().List.PrefissiTelefoniciNazionali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function search_PrefissiTelefoniciNazionali(Optional ByVal DistrettoTelefonico As String = "", _
                                                       Optional ByVal Provincia As String = "", _
                                                       Optional ByVal Prefisso As String = "", _
                                                       Optional ByVal Regione As String = "", _
                                                       Optional ByVal Top As Integer = -1, _
                                                       Optional ByVal id As Integer = -1, _
                                                       Optional ByVal WordsCriteria As Types.Search.WordsMatchCriteria = WordsMatchCriteria.Contained, _
                                                       Optional ByVal CrossSearchCriteria As Types.Search.CrossSearchFieldsCriteria = CrossSearchFieldsCriteria.AnyFields) As Collection

        Try

            Dim Engine As Utilities.Search.Engine = New Utilities.Search.Engine

            With Engine.PrefissiTelefoniciNazionali
                .DistrettoTelefonico = DistrettoTelefonico.Trim
                .Provincia = Provincia.Trim
                .Prefisso = Prefisso.Trim
                .Regione = Regione.Trim
                ' The Top slot is Utilities.Types.Kind.PrefissiTelefoniciNazionali, and results
                ' are sorted by DistrettoTelefonico.
                .Top(Utilities.Types.Kind.PrefissiTelefoniciNazionali) = Top
                .id = id
                .WordsCriteria = CType(WordsCriteria, Utilities.Types.Search.WordsMatchCriteria)
                .CrossSearchCriteria = CType(CrossSearchCriteria, Utilities.Types.Search.CrossSearchFieldsCriteria)
                .Output = Utilities.Types.Search.Kind.List
                .Sort = Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.DistrettoTelefonico
            End With

            Return Composite_PrefissiTelefoniciNazionali(PrefissiTelefonici.Nazionali.search(Engine).List.PrefissiTelefoniciNazionali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function Composite_PrefissiTelefoniciNazionali(ByVal ItemsFound As System.Collections.Generic.List(Of Utilities.Types.PrefissoTelefonicoNazionale)) As Collection

        Dim RtnValue As New Collection

        Try

            ' An empty result list yields an empty Collection, never Nothing.
            If ItemsFound.Count > 0 Then

                For Each Item As Utilities.Types.PrefissoTelefonicoNazionale In ItemsFound
                    RtnValue.Add(Composite_PrefissoTelefonicoNazionale(Item))
                Next

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return RtnValue

    End Function

    Private Function Composite_PrefissoTelefonicoNazionale(ByVal Item As Utilities.Types.PrefissoTelefonicoNazionale) As String

        Dim RtnValue As String = String.Empty

        ' Five fields in the order id, DistrettoTelefonico, Provincia, Regione and Prefisso.
        ' Prefisso comes last, even though it is a search filter listed third in the search
        ' arguments.
        RtnValue &= Item.id & Me.ItemSeparator
        RtnValue &= Item.DistrettoTelefonico & Me.ItemSeparator
        RtnValue &= Item.Provincia & Me.ItemSeparator
        RtnValue &= Item.Regione & Me.ItemSeparator
        RtnValue &= Item.Prefisso

        Return RtnValue

    End Function

    '--------------------------------------------------- [INTERNAZIONALI]
    Public Function list_PrefissiTelefoniciInternazionali() As Collection

        Try

            ' Each international prefix record becomes one string entry.
            Return Composite_PrefissiTelefoniciInternazionali(PrefissiTelefonici.Internazionali.list().List.PrefissiTelefoniciInternazionali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function search_PrefissiTelefoniciInternazionali(Optional ByVal Paese As String = "", _
                                                            Optional ByVal Prefisso As String = "", _
                                                            Optional ByVal Top As Integer = -1, _
                                                            Optional ByVal id As Integer = -1, _
                                                            Optional ByVal WordsCriteria As Types.Search.WordsMatchCriteria = WordsMatchCriteria.Contained, _
                                                            Optional ByVal CrossSearchCriteria As Types.Search.CrossSearchFieldsCriteria = CrossSearchFieldsCriteria.AnyFields) As Collection

        Try

            Dim Engine As Utilities.Search.Engine = New Utilities.Search.Engine

            With Engine.PrefissiTelefoniciInternazionali
                .Paese = Paese.Trim
                .Prefisso = Prefisso.Trim
                ' The Top slot is Utilities.Types.Kind.PrefissiTelefoniciInternazionali, and
                ' results are sorted by Paese.
                .Top(Utilities.Types.Kind.PrefissiTelefoniciInternazionali) = Top
                .id = id
                .WordsCriteria = CType(WordsCriteria, Utilities.Types.Search.WordsMatchCriteria)
                .CrossSearchCriteria = CType(CrossSearchCriteria, Utilities.Types.Search.CrossSearchFieldsCriteria)
                .Output = Utilities.Types.Search.Kind.List
                .Sort = Utilities.Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Paese
            End With

            Return Composite_PrefissiTelefoniciInternazionali(PrefissiTelefonici.Internazionali.search(Engine).List.PrefissiTelefoniciInternazionali)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function Composite_PrefissiTelefoniciInternazionali(ByVal ItemsFound As System.Collections.Generic.List(Of Utilities.Types.PrefissoTelefonicoInternazionale)) As Collection

        Dim RtnValue As New Collection

        Try

            ' When no country matches, the loop is skipped and the Collection stays empty.
            If ItemsFound.Count > 0 Then

                For Each Item As Utilities.Types.PrefissoTelefonicoInternazionale In ItemsFound
                    RtnValue.Add(Composite_PrefissoTelefonicoInternazionale(Item))
                Next

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return RtnValue

    End Function

    Private Function Composite_PrefissoTelefonicoInternazionale(ByVal Item As Utilities.Types.PrefissoTelefonicoInternazionale) As String

        Dim RtnValue As String = String.Empty

        ' Three fields. For example, id 7 gives "7///" followed by Paese, a separator and then
        ' Prefisso, which has no trailing separator.
        RtnValue &= Item.id & Me.ItemSeparator
        RtnValue &= Item.Paese & Me.ItemSeparator
        RtnValue &= Item.Prefisso

        Return RtnValue

    End Function

#End Region

#Region "Registration"

    Public Function register(ByVal Serial As String) As Boolean

        ' The Registration methods below only delegate to Utilities.Registration, and this class
        ' keeps no registration state of its own.
        Return Utilities.Registration.register(Serial)

    End Function

    Public Function isDemo() As Boolean

        Return Utilities.Registration.isDemo

    End Function

    Public Function version() As String

        Return Utilities.Registration.version()

    End Function

    Public Sub HyperCode(ByVal Value As String)

        ' The value is passed on as given, and its effect can be read back through
        ' hyperCodeActive.
        Utilities.Registration.HyperCode(Value)

    End Sub

    Public Function hyperCodeActive() As Boolean

        Return Utilities.Registration.hyperCodeActive

    End Function

#End Region

End Class
End Namespace
