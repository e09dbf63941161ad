' Loads a document header from the [Fatture Dati] table into a Strutture.Documento, either by
' numeric id or by protocol number plus flow. Get(Numero, ...) turns its arguments into an id
' through lookup and calls Get(id). Get(id) reads the row and hands it to the private
' Get(DataRow), which maps the columns and then adds the contact, payments, user, document type,
' computed total and articles. Both the id and row paths check DF_cache under the
' Documento_Testata key and the document id, and only the row path stores into it. Every method
' logs entry and exit through SmartInspect and rethrows errors through surroundEX.
Imports System.Data.SqlClient
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Formatter
Imports System.Reflection
Partial Public Class Documenti
    Inherits Base

    Public Event Message As MessageEventHandler
#Region " Contructor "

    ''' <summary>
    ''' Inizializa, esegue la apertura della connessione in automatico.
    ''' </summary>
    ''' <param name="connectionString">Stringa di connessione</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' Inizializza, esegue la apertura della connessione al database speificato in automatico.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Get "
    ''' <summary>
    ''' Ottiene tutte le unformazioni relative alla fattura specificata.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Richiama, in ordine:<br/>Get_Contatto<br/>Get_Pagamenti
    ''' </remarks>
    Public Function [Get](ByVal id As Integer) As Strutture.Documento
        ' The name is built once so that EnterMethod and LeaveMethod log the same text.
        ' GetFrame(0) is the running method, so for a Documenti instance this joins to
        ' "SDK.Documenti.Get".
        Dim methodDebug() As String = {Enums.DORSAZAApplication.SDK.ToString, ".", Me.GetType.Name, ".", (New StackTrace).GetFrame(0).GetMethod.Name}
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(String.Concat(methodDebug))
        ' An id of zero or less skips all database work, so the caller gets this empty Documento
        ' back instead of an exception.
        Dim fattura As New Strutture.Documento
        Try
            If id > 0 Then
                'Popolo i dati della testata della fattura
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("id", id)

                'IF [non uso la cahche] OR [l'oggetto NON è già stato inserito in cache]
                If Me.Cache = False OrElse (Me.Cache = True AndAlso DF_cache.exists(Enums.cacheIDs.Documento_Testata.ToString, id) = False) Then
                    ' The id is an Integer, so the concatenated SQL can only contain digits and a
                    ' sign. The private overload checks the cache again, and returns an empty
                    ' Documento if the wrapper gives back Nothing.
                    fattura = Me.Get(Me.Database.Wrapper.Get_DataRow("SELECT * FROM [Fatture Dati] WHERE [IDFattura] = " & id.ToString))
                    'Else, richiamo dalla cahce
                Else : fattura = DF_cache.get(Enums.cacheIDs.Documento_Testata.ToString, id)
                End If
            End If
            Return fattura
        Catch ex As Exception
            ' The wrapped exception carries the class and method name, for example
            ' "Documenti.Get". The Finally block still logs the exit.
            Throw surroundEX(ex, Me.GetType.Name & "." & (New StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(String.Concat(methodDebug))
        End Try
    End Function
    ''' <summary>
    ''' Ottiene tutte le informazioni relative alla fattura specificata
    ''' </summary>
    ''' <param name="Numero">Numero protocollo documento</param>
    ''' <param name="Proprieta">Indica se si tratta di un Ordine Fornitore o Cliente</param>
    ''' <param name="RagioneSociale">Eventello contatto esterno</param>
    ''' <param name="PartitaIVA">Eventuale contatto esterno</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Richiama, in ordine:<br/>Lookup<br/>Get
    ''' </remarks>
    Public Function [Get](ByVal Numero As String, ByVal Proprieta As Enums.DocumentoFlusso, Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "") As Strutture.Documento
        Dim methodDebug() As String = {Enums.DORSAZAApplication.SDK.ToString, ".", Me.GetType.Name, ".", (New StackTrace).GetFrame(0).GetMethod.Name}
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(String.Concat(methodDebug))
        Try
            ' Whatever id lookup resolves from the number, flow and optional company name or VAT
            ' number goes through Get(Integer). An id of zero or less therefore yields an empty
            ' Documento.
            Return Me.Get(Me.lookup(Numero, Proprieta, RagioneSociale, PartitaIVA))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & (New StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(String.Concat(methodDebug))
        End Try
    End Function
    ''' <summary>
    ''' Ottiene tutte le unformazioni relative alla fattura specificata.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Richiama, in ordine:<br/>
    ''' <list type="number">
    ''' <item>Get_Contatto</item>
    ''' <item>Get_Pagamenti</item>
    ''' <item>Get_Articoli</item>
    ''' </list>
    ''' </remarks>
    Private Function [Get](ByVal dr As DataRow) As Strutture.Documento

        ' Same logging pattern as the public overloads. The method name here is also "Get", so the
        ' log cannot tell the overloads apart.
        Dim methodDebug() As String = {Enums.DORSAZAApplication.SDK.ToString, ".", Me.GetType.Name, ".", (New StackTrace).GetFrame(0).GetMethod.Name}
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(String.Concat(methodDebug))

        Dim fattura As New Strutture.Documento
        Try
            Dim id As Integer

            'IF [è stata specificata la chiave]
            If dr IsNot Nothing Then

                ' ID is set only when IDFattura holds data. The cache key and every later
                ' sub-query use this value.
                If Contains.Data(dr("IDFattura")) = True Then fattura.ID = Convert.ToInt32(dr("IDFattura"))
                id = fattura.ID
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("id", id)

                'IF [non uso la cahche] OR [l'oggetto NON è già stato inserito in cache]
                If Me.Cache = False OrElse (Me.Cache = True AndAlso DF_cache.exists(Enums.cacheIDs.Documento_Testata.ToString, id) = False) Then
                    'Popolo i dati della testata della fattura
                    If Contains.Data(dr("Numero")) = True Then fattura.Numero = Convert.ToString(dr("Numero"))
                    If Contains.Data(dr("TipoDocumento")) = True Then fattura.TipoDocumento = Convert.ToString(dr("TipoDocumento"))
                    If Contains.Data(dr("Data")) = True Then fattura.DataDocumento = Convert.ToDateTime(dr("Data"))
                    ' The contact is loaded before the flow is parsed, because the next lines
                    ' overwrite its TipoContatto from the flow.
                    fattura.DestinatarioPrincipale = Me.Get_Contatto(fattura.ID)
                    ' Enum.Parse accepts either the member name or its numeric text. Any other
                    ' text throws, and the outer Catch wraps that exception.
                    If Contains.Data(dr("Proprietà")) = True Then fattura.Flusso = [Enum].Parse(GetType(Enums.DocumentoFlusso), Convert.ToString(dr("Proprietà")))
                    ' Only Ingresso marks the contact as "Fornitore". Every other flow value gives
                    ' "Cliente".
                    If fattura.Flusso = Enums.DocumentoFlusso.Ingresso Then
                        fattura.DestinatarioPrincipale.TipoContatto = "Fornitore"
                    Else : fattura.DestinatarioPrincipale.TipoContatto = "Cliente"
                    End If
                    ' The address columns of the document row replace the matching values from
                    ' Get_Contatto only when they hold data. Otherwise the contact's values stay.
                    If Contains.Data(dr("PartitaIVA")) = True Then fattura.DestinatarioPrincipale.PartitaIVA = Convert.ToString(dr("PartitaIVA"))
                    If Contains.Data(dr("Città")) = True Then fattura.DestinatarioPrincipale.Citta = Convert.ToString(dr("Città"))
                    If Contains.Data(dr("CAP")) = True Then fattura.DestinatarioPrincipale.CAP = Convert.ToString(dr("CAP"))
                    If Contains.Data(dr("Provincia")) = True Then fattura.DestinatarioPrincipale.Provincia = Convert.ToString(dr("Provincia"))
                    If Contains.Data(dr("Indirizzo")) = True Then fattura.DestinatarioPrincipale.Indirizzo = Convert.ToString(dr("Indirizzo"))
                    ' The format is "Città (Provincia) CAP", so Milano, MI and 20100 give "Milano
                    ' (MI) 20100". Missing parts leave the spaces and parentheses in place. The
                    ' extra destination below uses Anagrafica.AssemblaIndirizzoCompleto instead.
                    fattura.DestinatarioPrincipale.IndirizzoCompleto = fattura.DestinatarioPrincipale.Citta & " (" & fattura.DestinatarioPrincipale.Provincia & ") " & fattura.DestinatarioPrincipale.CAP
                    If Contains.Data(dr("Stato")) = True Then fattura.AspettoEsteriore = Convert.ToString(dr("Stato"))
                    If Contains.Data(dr("Pagamento")) = True Then fattura.Pagamento = Convert.ToString(dr("Pagamento"))
                    If Contains.Data(dr("Colli")) = True Then fattura.Colli = Convert.ToInt32(dr("Colli"))
                    If Contains.Data(dr("Ora")) = True Then fattura.Ora = Convert.ToDateTime(dr("Ora"))
                    If Contains.Data(dr("Porto")) = True Then fattura.Porto = Convert.ToString(dr("Porto"))
                    If Contains.Data(dr("Riferimento")) = True Then fattura.Riferimento = Convert.ToString(dr("Riferimento"))
                    If Contains.Data(dr("Causale")) = True Then fattura.Causale = Convert.ToString(dr("Causale"))
                    If Contains.Data(dr("Costospedizione")) = True Then fattura.SpeseSpedizione = Convert.ToDecimal(dr("Costospedizione"))
                    If Contains.Data(dr("DataSpedizione")) = True Then fattura.DataSpedizione = Convert.ToDateTime(dr("DataSpedizione"))
                    If Contains.Data(dr("scadenza")) = True Then fattura.DataScadenza = Convert.ToDateTime(dr("scadenza"))
                    If Contains.Data(dr("Contratto")) = True Then fattura.Contratto = Convert.ToBoolean(dr("Contratto"))
                    If Contains.Data(dr("Preventivo")) = True Then fattura.Preventivo = Convert.ToBoolean(dr("Preventivo"))
                    ' The raw Posizione value is passed to lookupPosizione without conversion.
                    If Contains.Data(dr("Posizione")) = True Then fattura.PosizionePagamento = Me.lookupPosizione(dr("Posizione"))
                    If Contains.Data(dr("TotaleFattura")) = True Then fattura.TotaleDocumentoManuale = Convert.ToDecimal(dr("TotaleFattura"))
                    'IF è specificata una destinazione aggiuntiva, la elenco
                    If Contains.Data(dr("DestinazioneAggiuntiva_RagioneSociale")) = True Then fattura.DestinatarioAggiuntivo.RagioneSociale = Convert.ToString(dr("DestinazioneAggiuntiva_RagioneSociale"))
                    If Contains.Data(dr("DestinazioneAggiuntiva_Indirizzo")) = True Then fattura.DestinatarioAggiuntivo.Indirizzo = Convert.ToString(dr("DestinazioneAggiuntiva_Indirizzo"))
                    ' This column name is spelled with "á", unlike "Città" above. The lookup by
                    ' name must match the table exactly.
                    If Contains.Data(dr("DestinazioneAggiuntiva_Cittá")) = True Then fattura.DestinatarioAggiuntivo.Citta = Convert.ToString(dr("DestinazioneAggiuntiva_Cittá"))
                    If Contains.Data(dr("DestinazioneAggiuntiva_Provincia")) = True Then fattura.DestinatarioAggiuntivo.Provincia = Convert.ToString(dr("DestinazioneAggiuntiva_Provincia"))
                    If Contains.Data(dr("DestinazioneAggiuntiva_CAP")) = True Then fattura.DestinatarioAggiuntivo.CAP = Convert.ToString(dr("DestinazioneAggiuntiva_CAP"))
                    fattura.DestinatarioAggiuntivo.IndirizzoCompleto = Anagrafica.AssemblaIndirizzoCompleto(fattura.DestinatarioAggiuntivo)
                    ' A value of 1 means True and any other value means False. A missing or null
                    ' value defaults to True.
                    If Contains.Data(dr("DirezioneContabile")) = True Then
                        If Convert.ToInt32(dr("DirezioneContabile")) = 1 Then
                            fattura.DirezioneContabile = True
                        Else : fattura.DirezioneContabile = False
                        End If
                    Else : fattura.DirezioneContabile = True
                    End If

                    'Popolo l'intestazione
                    If Contains.Data(dr("Intestazione1")) = True Then fattura.Intestazione.Riga1 = Convert.ToString(dr("Intestazione1"))
                    If Contains.Data(dr("Intestazione2")) = True Then fattura.Intestazione.Riga2 = Convert.ToString(dr("Intestazione2"))
                    If Contains.Data(dr("Intestazione3")) = True Then fattura.Intestazione.Riga3 = Convert.ToString(dr("Intestazione3"))
                    If Contains.Data(dr("Intestazione4")) = True Then fattura.Intestazione.Riga4 = Convert.ToString(dr("Intestazione4"))
                    If Contains.Data(dr("Intestazione5")) = True Then fattura.Intestazione.Riga5 = Convert.ToString(dr("Intestazione5"))
                    If Contains.Data(dr("Intestazione6")) = True Then fattura.Intestazione.Riga6 = Convert.ToString(dr("Intestazione6"))
                    If Contains.Data(dr("Intestazione7")) = True Then fattura.Intestazione.Riga7 = Convert.ToString(dr("Intestazione7"))
                    If Contains.Data(dr("Intestazione8")) = True Then fattura.Intestazione.Riga8 = Convert.ToString(dr("Intestazione8"))
                    If Contains.Data(dr("Intestazione9")) = True Then fattura.Intestazione.Riga9 = Convert.ToString(dr("Intestazione9"))
                    If Contains.Data(dr("Intestazione10")) = True Then fattura.Intestazione.Riga10 = Convert.ToString(dr("Intestazione10"))

                    'Popolo le note
                    If Contains.Data(dr("Note1")) = True Then fattura.Note1 = Convert.ToString(dr("Note1"))
                    If Contains.Data(dr("Note2")) = True Then fattura.Note2 = Convert.ToString(dr("Note2"))
                    If Contains.Data(dr("Note3")) = True Then fattura.Note3 = Convert.ToString(dr("Note3"))

                    'Pagamenti 
                    Dim pagamenti As New Collection
                    ' Get_Pagamenti receives the empty collection and returns the payments. Both
                    ' the return value and the collection it filled are kept on the document.
                    fattura.Pagamenti = Me.Get_Pagamenti(fattura.ID, pagamenti)
                    fattura.Pagamenti_Collection = pagamenti

                    'Utente associato
                    If Contains.Data(dr("iduser")) = True Then fattura.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))

                    'Se tipo di documento attivo quello automatico
                    If fattura.Flusso = Enums.DocumentoFlusso.Uscita Then
                        ' With neither flag set, the type comes from the TipoDocumento text
                        ' through Costanti.Defaults.TipoDocumento. The prefix is then looked up
                        ' from that type.
                        If fattura.Preventivo = False AndAlso fattura.Contratto = False Then
                            fattura.Avanzate.Tipo = Costanti.Defaults.TipoDocumento(fattura.TipoDocumento)
                            fattura.Avanzate.Sigla = Costanti.Defaults.TipoDocumentoPrefisso(Costanti.Defaults.TipoDocumento(fattura.TipoDocumento))
                        Else
                            ' Preventivo and Contratto together are rejected. The exception passes
                            ' through the Catch below, so the caller sees it wrapped by
                            ' surroundEX.
                            If fattura.Preventivo AndAlso fattura.Contratto Then : Throw New Exception("Il documento non può essere Preventivo e Contratto")
                            ElseIf fattura.Preventivo Then
                                fattura.Avanzate.Tipo = Enums.TipiDocumento.PreventivoCliente
                                fattura.Avanzate.Sigla = Costanti.Defaults.TipoDocumentoPrefisso(Enums.TipiDocumento.PreventivoCliente)
                            ElseIf fattura.Contratto Then
                                fattura.Avanzate.Tipo = Enums.TipiDocumento.ContrattoCliente
                                fattura.Avanzate.Sigla = Costanti.Defaults.TipoDocumentoPrefisso(Enums.TipiDocumento.ContrattoCliente)
                            End If
                        End If

                    End If


                    'Elenco la totalizzazione della fattura
                    Dim qry As String = String.Empty
                    ' Ingresso lines store a net price and a VAT percentage, so the total is
                    ' rebuilt per line. For example, 2 units at 10.00 with IVA 22 give 20 +
                    ' 20*22/100 = 24.40. Uscita lines already store Prezzofinaleivato, which is
                    ' simply summed.
                    Select Case fattura.Flusso
                        Case Enums.DocumentoFlusso.Ingresso : qry = "SELECT Sum(Quantità*ListinosenzaIVA+(Quantità*ListinosenzaIVA)*IVA/100) AS Totale FROM [Fatture Prodotti ingresso] WHERE IDFattura = " & CType(id, String)
                        Case Enums.DocumentoFlusso.Uscita : qry = "SELECT sum (Prezzofinaleivato) as Totale FROM [Fatture Prodotti uscita] WHERE IDFattura = " & CType(fattura.ID, String)
                    End Select

                    ' SUM gives NULL when the document has no lines. TotaleDocumentoCalcolato is
                    ' assigned only when Contains.Data accepts the value, and it is kept apart
                    ' from the manual TotaleFattura read earlier.
                    Dim _Totale As Object = Me.Database.Wrapper.Get_SingleData(qry)
                    If Contains.Data(_Totale) = True Then fattura.TotaleDocumentoCalcolato = CType(_Totale, Decimal)

                    'Articoli
                    Select Case fattura.Flusso
                        ' Each flow fills only its own article list. The other list stays as the
                        ' new Documento left it.
                        Case Enums.DocumentoFlusso.Ingresso : fattura.ArticoliIngresso = Get_ArticoliIngresso(Nothing, "", "", "", fattura.ID)
                        Case Enums.DocumentoFlusso.Uscita : fattura.ArticoliUscita = Get_ArticoliUscita(Nothing, "", fattura.ID, False)
                    End Select

                    If fattura IsNot Nothing AndAlso Me.Cache = True Then
                        ' The document is stored under the same key that Get(id) and this method
                        ' check. Later calls for this id then skip the database until the cache
                        ' entry changes.
                        DF_cache.set(Enums.cacheIDs.Documento_Testata.ToString, id, fattura)
                    End If
                Else
                    'richiamo + ' + oggetto
                    fattura = DF_cache.get(Enums.cacheIDs.Documento_Testata.ToString, id)
                End If

            End If

            ' These logs also run when dr was Nothing, in which case they show the empty
            ' document's values.
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LogString("Numero", fattura.Numero)
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LogString("Flusso", CInt(fattura.Flusso))

            Return fattura
        Catch ex As Exception
            ' Errors from the sub-queries, parsing and conversions all leave through this single
            ' wrapper.
            Throw surroundEX(ex, String.Concat(Me.GetType.Name, ".", (New StackTrace).GetFrame(0).GetMethod.Name))
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(String.Concat(methodDebug))
        End Try
    End Function
#End Region

End Class
