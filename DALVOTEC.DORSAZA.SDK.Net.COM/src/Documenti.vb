' Exposes document, payment and article operations to COM clients by forwarding each call to the
' single inner DALVOTEC.DORSAZA.SDK.Net.Documenti instance held in dorsaza_Documenti. The
' constructor creates that instance with no arguments, and the ConnectionString setter may replace
' it, so later calls, the Cache setting and the relayed Message event all follow the newest
' instance. Most members wrap the forwarded call in Try, pass any exception to sendException2COM,
' which raises the Exception event, and then return a default: False, 0, an empty string, a
' freshly built structure, or a collection holding whatever the inner call had added. Callers
' therefore learn of failures only through the Exception event and must handle it to tell a
' failure from a genuine default result. List methods create a Microsoft.VisualBasic.Collection
' here and hand it to the inner method to be filled.
Option Strict On
Option Explicit On

''' <summary>
''' ComClassAttribute uses these three GUIDs for the COM class, interface and event interface, so
''' changing any of them breaks existing COM clients that bound to the old identifiers.
''' </summary>
<ComClass(Documenti.ClassId, Documenti.InterfaceId, Documenti.EventsId)> _
Public Class Documenti


    ''' <summary>
    ''' Keep these values stable across builds: COM registration and early-bound clients depend on
    ''' them.
    ''' </summary>
    Public Const ClassId As String = "7e7aa1b1-dd99-42d4-9b5e-1ad3eacaa2c5"
    Public Const InterfaceId As String = "1103af16-42d8-4df7-b835-da294d211022"
    Public Const EventsId As String = "efb1322e-9d35-4f84-adba-c814958e06b5"

    ''' <summary>
    ''' Builds the inner instance with its parameterless constructor, so the object works before any
    ''' ConnectionString is assigned and the WithEvents handler is wired from the start.
    ''' </summary>
    Public Sub New()
        Me.dorsaza_Documenti = New DALVOTEC.DORSAZA.SDK.Net.Documenti
    End Sub

#Region " Events "

    ''' <summary>
    ''' Flattens the .NET exception into strings and a date because COM clients cannot consume the
    ''' exception object itself; AdditionalInformation is always passed as an empty string by
    ''' sendException2COM.
    ''' </summary>
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
    ''' <summary>
    ''' Pulls the routine name, connection string and last SQL from the ex.Data keys ex_Routine,
    ''' ex_ConnectionString and ex_LastSql, which the inner layer is expected to fill; OccuredOn is
    ''' Now at reporting time, not the moment the exception was thrown.
    ''' </summary>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent [Exception](ex.Message, ex.StackTrace, Now, ex.Source, SDK.Net.Funzioni.Get_ClassName([class]), CStr(ex.Data("ex_Routine")), String.Empty, CStr(ex.Data("ex_ConnectionString")), CStr(ex.Data("ex_LastSql")))
    End Sub

#End Region
#Region " Private Variables "

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on dorsaza_Documenti_Message works; when the
    ''' ConnectionString setter assigns a new instance, Visual Basic unhooks the old one and hooks
    ''' the new one automatically.
    ''' </summary>
    Private WithEvents dorsaza_Documenti As DALVOTEC.DORSAZA.SDK.Net.Documenti = Nothing

#End Region
	'****************************************************************
	'*** CONNECTION & CACH
	'****************************************************************
#Region " Property: STRINGA DI CONNESSIONE AL DATABASE "

    ''' <summary>
    ''' The getter returns an empty string instead of failing when any link in
    ''' Database.Wrapper.ConnectionString cannot be read, and it raises no Exception event.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Dim ret As String = String.Empty
            Try
                ret = dorsaza_Documenti.Database.Wrapper.ConnectionString
            Catch ex As Exception
                'nn lancio eccezione: questo metodo deve uscire silenzioso
            End Try
            Return ret
        End Get
        Set(ByVal Value As String)
            ' A new inner instance is built only when the Contains formatter's Text check accepts
            ' Value; otherwise the current instance and its connection remain in use unchanged.
            Dim isOK As New DALVOTEC.Business.DataBase.Utilities.Formatter.Contains
            ' Replacing the instance discards the old one, including its Cache setting, so set
            ' ConnectionString first and Cache afterwards.
            If isOK.Text(Value) Then dorsaza_Documenti = New DALVOTEC.DORSAZA.SDK.Net.Documenti(Value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other members there is no Try here, so an error from the inner Cache property
    ''' reaches the COM caller directly rather than through the Exception event.
    ''' </summary>
    Public Property Cache() As Boolean
        Get
            Return dorsaza_Documenti.Cache
        End Get
        Set(ByVal Value As Boolean)
            dorsaza_Documenti.Cache = Value
        End Set
    End Property

    ''' <summary>
    ''' Failures are swallowed without raising the Exception event, so a caller cannot tell whether
    ''' the cache was actually cleared.
    ''' </summary>
    Public Sub Cache_Clear()
        Try
            dorsaza_Documenti.Cache_Clear()
        Catch ex As Exception
            'nn lancio eccezione: questo metodo deve uscire silenzioso
        End Try
    End Sub

#End Region
    '****************************************************************
    '*** GET
    '****************************************************************
#Region " Get: documento dall'id race o id ms "

    ''' <summary>
    ''' Returns the new empty Documento built above when the lookup fails, so an empty result does
    ''' not by itself mean the id is unknown; if the inner Get returns Nothing, Nothing is passed
    ''' on.
    ''' </summary>
    Public Function [get](ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento
        Dim _documento As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento
        Try
            _documento = Me.dorsaza_Documenti.Get(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return _documento
    End Function
    ''' <summary>
    ''' Overload that looks a document up by number and flow direction; the optional company name
    ''' and VAT number default to empty strings and are forwarded as they stand.
    ''' </summary>
    Public Function [get](ByVal Numero As String, ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso, Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "") As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento
        Dim _documento As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento
        Try
            _documento = dorsaza_Documenti.Get(Numero, Proprieta, RagioneSociale, PartitaIVA)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return _documento
    End Function

#End Region
	'****************************************************************
    '*** SAVE & DELETE DOCUMENTO
	'****************************************************************
#Region "Salva e cancella documento "

    ''' <summary>
    ''' Relays the inner object's Message notifications unchanged to COM subscribers of this class's
    ''' Message event.
    ''' </summary>
    Private Sub dorsaza_Documenti_Message(ByVal Message As String) Handles dorsaza_Documenti.Message
        RaiseEvent Message(Message)
    End Sub

    Public Event Message(ByVal Message As String)

    ''' <summary>
    ''' False covers both a refused delete and an exception; only the Exception event separates the
    ''' two.
    ''' </summary>
    Public Function Delete(ByVal ID As Integer) As Boolean
        Dim ret As Boolean = False
        Try
            ret = Me.dorsaza_Documenti.Delete(ID)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Being a Sub, its only failure signal is the Exception event.
    ''' </summary>
    Public Sub delete_articoli(ByVal Numero As String, ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso, ByVal RagioneSociale As String, ByVal PartitaIVA As String)
        Try
            dorsaza_Documenti.Delete_articoli(Numero, Proprieta, RagioneSociale, PartitaIVA)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Copies entries from Pagamenti_Collection into Pagamenti before saving, then forwards the
    ''' document with the automatic-registry flag; a Nothing document raises inside Try, so the
    ''' event fires and False is returned.
    ''' </summary>
    Public Function [set](ByVal DocumentoDaSalvare As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        Dim ret As Boolean = False
        Try
            'lavoro per VB
            If Not DocumentoDaSalvare.Pagamenti_Collection Is Nothing Then
                ' Copies only while Pagamenti is empty: with 3 items in Pagamenti_Collection and 0
                ' in Pagamenti, all 3 are added, while a second call on the same object sees 3 in
                ' Pagamenti and adds none, so saves do not duplicate payments. The caller's object
                ' is modified in place.
                If DocumentoDaSalvare.Pagamenti_Collection.Count > 0 AndAlso DocumentoDaSalvare.Pagamenti.Count = 0 Then
                    For Each _pagamento As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.DocumentoPagamento In DocumentoDaSalvare.Pagamenti_Collection
                        DocumentoDaSalvare.Pagamenti.Add(_pagamento)
                    Next
                End If
            End If

            ret = dorsaza_Documenti.Set(DocumentoDaSalvare, creaAnagraficaAutomaticamente)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Saves a single outgoing article line; returns False if the inner call reports failure or
    ''' throws.
    ''' </summary>
    Public Function set_ArticoloUscita(ByVal NewArticolo As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoUscita) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Set_ArticoloUscita(NewArticolo)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Incoming counterpart of set_ArticoloUscita, with the same False-on-failure behaviour.
    ''' </summary>
    Public Function set_Articoloingresso(ByVal NewArticolo As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoIngresso) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Set_ArticoloIngresso(NewArticolo)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function

#End Region
	'****************************************************************
    '*** Documenti
	'****************************************************************
#Region " Documenti "
    ''' <summary>
    ''' The inner method fills ret in place, so after a mid-way failure the caller receives the
    ''' entries added before the exception, not an empty collection.
    ''' </summary>
    Public Function get_Clienti() As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_Clienti(ret)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Same fill-in-place pattern as get_Clienti, here for suppliers.
    ''' </summary>
    Public Function get_Fornitori() As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_Fornitori(ret)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' All filters are forwarded as they stand, so the defaults -1 for AnnoDiCompetenza and 0 for
    ''' TopDocumenti keep whatever meaning the inner Get_Documenti gives them; note that the
    ''' collection is the second argument of the inner call but is created here.
    ''' </summary>
    Public Function get_Documenti(ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso, Optional ByVal WildCard As String = "", Optional ByVal Preventivo As Boolean = False, Optional ByVal Contratto As Boolean = False, Optional ByVal Posizione As SDK.Net.Objects.Enums.PosizionePagamento = SDK.Net.Objects.Enums.PosizionePagamento.TUTTI, Optional ByVal AnnoDiCompetenza As Integer = -1, Optional ByVal TopDocumenti As Integer = 0) As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_Documenti(Proprieta, ret, WildCard, Preventivo, Contratto, Posizione, AnnoDiCompetenza, TopDocumenti)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Same filters as get_Documenti, but without the flow direction parameter.
    ''' </summary>
    Public Function get_DocumentiUscitaNonScaricati(Optional ByVal WildCard As String = "", Optional ByVal Preventivo As Boolean = False, Optional ByVal Contratto As Boolean = False, Optional ByVal Posizione As SDK.Net.Objects.Enums.PosizionePagamento = SDK.Net.Objects.Enums.PosizionePagamento.TUTTI, Optional ByVal AnnoDiCompetenza As Integer = -1, Optional ByVal TopDocumenti As Integer = 0) As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_DocumentiUscitaNonScaricati(ret, WildCard, Preventivo, Contratto, Posizione, AnnoDiCompetenza, TopDocumenti)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Returns the document-type list filled by the inner method, possibly partial if it throws.
    ''' </summary>
    Public Function get_ElencoTipiDocumento() As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_ElencoTipiDocumento(ret)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Tutti, GiorniPreavviso and Scaduti are passed through unchanged after the collection and
    ''' flow direction; the defaults are True, 0 and False.
    ''' </summary>
    Public Function get_Scadenzario(ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso, Optional ByVal Tutti As Boolean = True, Optional ByVal GiorniPreavviso As Integer = 0, Optional ByVal Scaduti As Boolean = False) As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_Scadenzario(ret, Proprieta, Tutti, GiorniPreavviso, Scaduti)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
#End Region
    '****************************************************************
    '*** PAGAMENTI
    '****************************************************************
#Region "Pagamenti"
    ''' <summary>
    ''' Collection of payments for one document, filled in place by the inner call.
    ''' </summary>
    Public Function get_Pagamenti(ByVal idDocumento As Integer) As Microsoft.VisualBasic.Collection
        Dim col As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_Pagamenti(idDocumento, col)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return col
    End Function
    ''' <summary>
    ''' Returns a newly built DocumentoPagamento when the lookup throws, so a blank payment can mean
    ''' a failure.
    ''' </summary>
    Public Function get_Pagamento(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.DocumentoPagamento
        Dim _pagamento As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.DocumentoPagamento
        Try
            _pagamento = dorsaza_Documenti.Get_Pagamento(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return _pagamento
    End Function
#End Region
    '****************************************************************
    '*** ARTICOLI
    '****************************************************************
#Region "Articoli"
    ''' <summary>
    ''' Blank ArticoloInDocumentoIngresso on failure, following the same pattern as get_Pagamento.
    ''' </summary>
    Public Function get_ArticoloInIngresso(ByVal IDArticolo As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoIngresso
        Dim _articolo As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoIngresso
        Try
            _articolo = dorsaza_Documenti.Get_ArticoloInIngresso(IDArticolo)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return _articolo
    End Function
    ''' <summary>
    ''' Blank ArticoloInDocumentoUscita on failure.
    ''' </summary>
    Public Function get_ArticoloInUscita(ByVal IDArticolo As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoUscita
        Dim _articolo As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoUscita
        Try
            _articolo = dorsaza_Documenti.Get_ArticoloInUscita(IDArticolo)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return _articolo
    End Function
#End Region
    '****************************************************************
    '*** LISTE SELEZIONI
    '****************************************************************
#Region " Liste selezione "
    ''' <summary>
    ''' An empty WildCard is forwarded as is; how it filters is decided by the inner Get_Causali.
    ''' </summary>
    Public Function get_Causali(Optional ByVal WildCard As String = "") As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_Causali(ret, WildCard)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Fills the list of years for the given flow direction.
    ''' </summary>
    Public Function get_AnniDocumenti(ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso) As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_AnniDocumenti(ret, Proprieta)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Payment types filtered by the optional WildCard, filled in place.
    ''' </summary>
    Public Function get_TipiPagamento(Optional ByVal WildCard As String = "") As Microsoft.VisualBasic.Collection
        Dim ret As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_TipiPagamento(ret, WildCard)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
#End Region
    '****************************************************************
    '*** TEST
    '****************************************************************
#Region " Test "
    ''' <summary>
    ''' False means either no associated document or a failed check; watch the Exception event to
    ''' tell them apart.
    ''' </summary>
    Public Function get_FornitoreHaDocumentoAssociato(ByVal IDContatto As Integer) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Get_FornitoreHaDocumentoAssociato(IDContatto)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Customer counterpart of get_FornitoreHaDocumentoAssociato, with the same ambiguity of False.
    ''' </summary>
    Public Function get_ClienteHaDocumentoAssociato(ByVal IDContatto As Integer) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Get_ClienteHaDocumentoAssociato(IDContatto)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
#End Region
	'****************************************************************
	'*** ARTICOLI
	'****************************************************************
#Region "Articoli"
    ''' <summary>
    ''' Every filter is optional and forwarded unchanged, including -1 for idDocumento.
    ''' </summary>
    Public Function get_ArticoliIngresso(Optional ByVal NumeroDocumento As String = "", Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "", Optional ByVal idDocumento As Integer = -1) As Microsoft.VisualBasic.Collection
        Dim col As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_ArticoliIngresso(col, NumeroDocumento, RagioneSociale, PartitaIVA, idDocumento)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return col
    End Function
    ''' <summary>
    ''' Defaults are an empty number, idDocumento -1 and Tutti False, all passed straight to the
    ''' inner call.
    ''' </summary>
    Public Function get_ArticoliUscita(Optional ByVal NumeroDocumento As String = "", Optional ByVal idDocumento As Integer = -1, Optional ByVal Tutti As Boolean = False) As Microsoft.VisualBasic.Collection
        Dim col As New Microsoft.VisualBasic.Collection
        Try
            dorsaza_Documenti.Get_ArticoliUscita(col, NumeroDocumento, idDocumento, Tutti)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return col
    End Function
#End Region
    '****************************************************************
    '*** UTIL
    '****************************************************************
#Region "Util"

    ''' <summary>
    ''' Argument order matters: the first id is the source document and the second is the
    ''' destination.
    ''' </summary>
    Public Function copia_Documento(ByVal IDDocumentoCorrente As Integer, ByVal IDDocumentoDestinazione As Integer) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Copia_Documento(IDDocumentoCorrente, IDDocumentoDestinazione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' With the defaults the inner Exists receives an empty number, INTERNO, empty name and VAT
    ''' number and id 0; False on failure looks the same as not found.
    ''' </summary>
    Public Function exists(Optional ByVal Numero As String = "", Optional ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso = SDK.Net.Objects.Enums.DocumentoFlusso.INTERNO, Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "", Optional ByVal id As Integer = 0) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Exists(Numero, Proprieta, RagioneSociale, PartitaIVA, id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    

#End Region
	'****************************************************************
    '*** FIXER
	'****************************************************************
#Region " Fixer "
    ''' <summary>
    ''' Changes the payment position of a whole document; False on failure.
    ''' </summary>
    Public Function set_Posizione_Documento(ByVal IDFattura As Integer, ByVal NuovaPosizione As SDK.Net.Objects.Enums.PosizionePagamento) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Set_Posizione_Documento(IDFattura, NuovaPosizione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Changes the position of one installment record rather than of the whole document.
    ''' </summary>
    Public Function set_Posizione_Pagamento_Frazionato(ByVal IDFatturaPagamento As Integer, ByVal NuovaPosizione As SDK.Net.Objects.Enums.PosizionePagamento) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Set_Posizione_Pagamento_Frazionato(IDFatturaPagamento, NuovaPosizione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' COM passes the amount as Double and CDec converts it to Decimal for the inner call; a value
    ''' outside the Decimal range, such as 1E+30, throws OverflowException inside Try, so the event
    ''' fires and False is returned.
    ''' </summary>
    Public Function set_Pagamento(ByVal Numero As String, ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso, ByVal Fornitore As String, ByVal ImportoFrazionato As Double, ByVal ScadenzaPagamentoFrazionato As Date, ByVal Note As String, ByVal Posizione As SDK.Net.Objects.Enums.PosizionePagamento) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.Set_Pagamento(Numero, Proprieta, Fornitore, CDec(ImportoFrazionato), ScadenzaPagamentoFrazionato, Note, Posizione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Removes one installment record by its id; False on failure.
    ''' </summary>
    Public Function delete_Pagamento(ByVal IDFatturaPagamento As Integer) As Boolean
        Dim ret As Boolean = False
        Try
            ret = dorsaza_Documenti.delete_Pagamento(IDFatturaPagamento)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function
#End Region

	'****************************************************************
    '*** AUTO NUMERAZIONE
	'****************************************************************
#Region " Auto Numerazione "

    ''' <summary>
    ''' Returns an empty string when numbering fails, so check for it before using the number;
    ''' numbering defaults to ANNUALE.
    ''' </summary>
    Public Function get_NuovoDocumento(ByVal TipoDocumento As SDK.Net.Objects.Enums.TipiDocumento, Optional ByVal Numerazione As SDK.Net.Objects.Enums.TipoNumerazioneDocumenti = SDK.Net.Objects.Enums.TipoNumerazioneDocumenti.ANNUALE) As String
        Dim DocNumber As String = String.Empty

        Try
            DocNumber = dorsaza_Documenti.Get_NuovoDocumento(TipoDocumento, Numerazione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return DocNumber
    End Function

#End Region
	'****************************************************************
	'*** IMPORT / EXPORT
	'****************************************************************
#Region "Scarico documenti"

    ''' <summary>
    ''' The count comes from the inner ScaricaArticoli; 0 is also returned after an exception.
    ''' </summary>
    Public Function ScaricaArticoli(ByVal NumeroDocumentoUscita As String) As Integer
        Dim ret As Integer = 0
        Try
            ret = dorsaza_Documenti.ScaricaArticoli(NumeroDocumentoUscita)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Writes Codice through the inner indexed property StoriaArticolo keyed by the incoming
    ''' document id.
    ''' </summary>
    Public Sub set_StoriaArticolo(ByVal IDDocumentoIngresso As Integer, ByVal Codice As String)
        Try
            dorsaza_Documenti.StoriaArticolo(IDDocumentoIngresso) = Codice
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards source, target, flow direction and the CopiaStoria flag; failures surface only
    ''' through the Exception event.
    ''' </summary>
    Public Sub set_CopiaArticoli(ByVal IDDocumentoSource As Integer, ByVal IDDocumentoTarget As Integer, ByVal Proprieta As SDK.Net.Objects.Enums.DocumentoFlusso, ByVal CopiaStoria As Boolean)
        Try
            dorsaza_Documenti.set_CopiaArticoli(IDDocumentoSource, IDDocumentoTarget, Proprieta, CopiaStoria)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one incoming article line by id; no return value, so errors surface only through the
    ''' event.
    ''' </summary>
    Public Sub delete_ArticoloInIngresso(ByVal IDProdottoingresso As Integer)
        Try
            dorsaza_Documenti.Delete_ArticoloInIngresso(IDProdottoingresso)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Outgoing counterpart of delete_ArticoloInIngresso.
    ''' </summary>
    Public Sub delete_ArticoloInUscita(ByVal IDProdottoUscita As Integer)
        Try
            dorsaza_Documenti.Delete_ArticoloInUscita(IDProdottoUscita)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Identifies the history entry by document number, supplier, VAT number and code instead of by
    ''' id.
    ''' </summary>
    Public Sub delete_StoriaArticolo(ByVal NumeroDocumentoIngresso As String, ByVal Fornitore As String, ByVal PartitaIVA As String, ByVal Codice As String)
        Try
            dorsaza_Documenti.Delete_StoriaArticolo(NumeroDocumentoIngresso, Fornitore, PartitaIVA, Codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

#End Region

End Class
