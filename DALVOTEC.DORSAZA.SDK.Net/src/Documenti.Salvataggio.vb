' Saves, checks and deletes documents in the [Fatture Dati] table, building SQL text and running
' it through Me.Database.Wrapper. Set validates the current user and resolves the contact, then
' calls the optional-argument Exists to choose between an INSERT and an UPDATE. That Exists
' narrows a lookup by number, flow and optionally contact down to a single IDFattura, then
' confirms it through the Integer overload. Delete by number resolves the ID through [Get] and
' hands off to Delete by ID, which removes linked rows in several tables before the header. Every
' method logs entry in its body and exit in Finally, and wraps any exception with surroundEX
' before rethrowing.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Partial Public Class Documenti
    Inherits DALVOTEC.DORSAZA.SDK.Net.Base

    'Eventi

    Public Function [Set](ByVal DocumentoDaSalvare As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        ' Logs an entry name such as "DORSAZA_SDK.Documenti.Set": the application enum name, the
        ' runtime type name, then the name of frame 0, which is the current method.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' Preset to False so every early Return False below leaves a defined result; the Finally
        ' block still logs the method exit on those paths.
        [Set] = False
        Dim sSQL As String
        Try
            ' These log calls read DocumentoDaSalvare and its members directly, so a Nothing
            ' document fails here and surfaces wrapped by the Catch below.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("DocumentoDaSalvare.ID", DocumentoDaSalvare.ID)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("DocumentoDaSalvare.Codice", DocumentoDaSalvare.Numero)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("DocumentoDaSalvare.Flusso", DocumentoDaSalvare.Flusso.ToString())

            ' Set writes nothing unless the current user's ID is found. When it is not found, the
            ' Message event tells subscribers why and the method returns False.
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' The flow enum is mapped to the contact category text that the contact lookups
            ' expect. For example, Ingresso gives "Fornitore" and Uscita gives "Cliente".
            Dim sFlusso As String = String.Empty
            Select Case DocumentoDaSalvare.Flusso
                Case Enums.DocumentoFlusso.Ingresso
                    sFlusso = "Fornitore"
                Case Enums.DocumentoFlusso.Uscita
                    sFlusso = "Cliente"
                Case Else
                    ' Thrown inside the Try, so the caller receives it wrapped by surroundEX
                    ' rather than as a bare Exception.
                    Throw New Exception("Tipo dato non definito")
            End Select
            ' This check must run before any SQL is built, because both branches later read the
            ' contact ID through Classi.Anagrafica.Get. When creaAnagraficaAutomaticamente is
            ' passed in, the call may also create the contact. A False result aborts the save with
            ' False.
            If Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.RagioneSociale, _
                                                        sFlusso, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.CodiceFiscale, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.ID, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.Indirizzo, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.Citta, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.Provincia, _
                                                        DocumentoDaSalvare.DestinatarioPrincipale.CAP) = False Then Return False

            ' Maps the Boolean to the integer written into DirezioneContabile. False is stored as
            ' -1 and True as 1, so 0 never reaches the column from this method.
            Dim Direzione_Int As Integer = 0
            If DocumentoDaSalvare.DirezioneContabile = False Then
                Direzione_Int = -1
            Else
                Direzione_Int = 1
            End If

            ' Logging
            SmartInspect.LogObjects.Documento(DocumentoDaSalvare)
            ' -- Logging --

            If Exists(DocumentoDaSalvare.Numero, DocumentoDaSalvare.Flusso, DocumentoDaSalvare.DestinatarioPrincipale.RagioneSociale, DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA, DocumentoDaSalvare.ID) = False Then
                'inserimento
                sSQL = "INSERT INTO [Fatture Dati] ("
                ' The column list has 46 names, and the VALUES lines that follow append exactly 46
                ' values in the same order. Adding or moving a column requires the same change in
                ' both lists.
                sSQL = sSQL & "Numero, IDcontatto, Data, DataSpedizione, Corriere, Scadenza, Stato,"
                sSQL = sSQL & "Costospedizione, Proprietà, PartitaIVA, Pagamento, Colli, Ora, Porto,"
                sSQL = sSQL & "Riferimento, Indirizzo, Città, Provincia, CAP, Preventivo, Contratto, Posizione,"
                sSQL = sSQL & "TotaleFattura, DestinazioneAggiuntiva_RagioneSociale, DestinazioneAggiuntiva_Indirizzo,"
                sSQL = sSQL & "DestinazioneAggiuntiva_Cittá, DestinazioneAggiuntiva_Provincia, DestinazioneAggiuntiva_CAP,"
                sSQL = sSQL & "Causale, TipoDocumento, Intestazione1, Intestazione2,"
                sSQL = sSQL & "Intestazione3, Intestazione4, Intestazione5, Intestazione6,"
                sSQL = sSQL & "Intestazione7, Intestazione8, Intestazione9, Intestazione10,"
                sSQL = sSQL & "Note1, Note2, Note3, DirezioneContabile, data_creazione, IDUser)"
                sSQL = sSQL & " VALUES"
                sSQL = sSQL & " ("
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Numero) & ","
                ' The contact's ID is looked up again by company name, VAT number and category, so
                ' it reflects any contact that ControllaAnagrafica has just created.
                sSQL = sSQL & Classi.Anagrafica.Get(DocumentoDaSalvare.DestinatarioPrincipale.RagioneSociale, DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA, sFlusso).ID & ","
                sSQL = sSQL & Formatter.Convert.Date(DocumentoDaSalvare.DataDocumento) & ","
                sSQL = sSQL & Formatter.Convert.Date(DocumentoDaSalvare.DataSpedizione) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Corriere) & ","         'Corriere
                sSQL = sSQL & Formatter.Convert.Date(DocumentoDaSalvare.DataScadenza) & ","       'Scadenza
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.AspettoEsteriore) & "," 'Stato
                sSQL = sSQL & Formatter.Convert.Number(DocumentoDaSalvare.SpeseSpedizione) & ","  'Costospedizione
                ' The Proprietà column stores the enum's name text. The Exists lookup filters on
                ' the same ToString() value, so both places must stay in step.
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Flusso.ToString()) & "," 'Proprietà
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA) & "," 'PartitaIVA
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Pagamento) & ","        'Pagamento
                ' Colli is concatenated as-is without a Formatter call, unlike the neighbouring
                ' values.
                sSQL = sSQL & DocumentoDaSalvare.Colli & ","  'Colli
                sSQL = sSQL & Formatter.Convert.Date(DocumentoDaSalvare.Ora) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Porto) & ","            'Porto
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Riferimento) & ","      'Riferimento
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.Indirizzo) & "," 'Indirizzo
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.Citta) & ","   'Città
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.Provincia) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.CAP) & ","
                sSQL = sSQL & Formatter.Convert.Boolean(DocumentoDaSalvare.Preventivo) & "," 'Preventivo
                sSQL = sSQL & Formatter.Convert.Boolean(DocumentoDaSalvare.Contratto) & "," 'Contratto
                ' PosizionePagamento passes through lookupPosizione_String before quoting, so the
                ' column holds that method's text rather than the raw value.
                sSQL = sSQL & Formatter.Convert.String(lookupPosizione_String(DocumentoDaSalvare.PosizionePagamento)) & "," 'posizione
                sSQL = sSQL & Formatter.Convert.Number(DocumentoDaSalvare.TotaleDocumentoManuale) & "," 'totalefattura
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.RagioneSociale) & "," 'DestinazioneAggiuntiva_RagioneSociale
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.Indirizzo) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.Citta) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.Provincia) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.CAP) & "," 'DestinazioneAggiuntiva_CAP
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Causale) & ","  'Causale
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.TipoDocumento) & "," 'TipoDocumento
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga1) & "," 'Intestazione1
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga2) & "," 'Intestazione2
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga3) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga4) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga5) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga6) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga7) & ","
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga8) & "," 'Intestazione8
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga9) & "," 'Intestazione9
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga10) & "," 'Intestazione10
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Note1) & ","  'Note1
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Note2) & "," 'Note2
                sSQL = sSQL & Formatter.Convert.String(DocumentoDaSalvare.Note3) & "," 'Note3
                ' The -1 or 1 computed above is written unquoted.
                sSQL = sSQL & Direzione_Int & "," 'DirezioneContabile
                ' data_creazione is filled from Formatter.Constants.Date only on insert. The
                ' UPDATE branch leaves this column untouched, so a row keeps its original creation
                ' value.
                sSQL = sSQL & Formatter.Constants.Date & ","
                ' IDUser records the user who saved the row, here on insert and again in the
                ' UPDATE branch, so each save overwrites it.
                sSQL = sSQL & Classi.Sicurezza.Get_UtenteCorrente.ID
                sSQL = sSQL & ")"
            Else
                'aggiornamento
                If DocumentoDaSalvare.ID = 0 Then
                    ' When the caller has no ID, the row matched by Exists is fetched through
                    ' [Get] and its ID is stored on DocumentoDaSalvare. The WHERE clause below
                    ' then targets that row instead of IDFattura = 0.
                    DocumentoDaSalvare.ID = [Get](DocumentoDaSalvare.Numero, DocumentoDaSalvare.Flusso, DocumentoDaSalvare.DestinatarioPrincipale.RagioneSociale, DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA).ID
                End If

                ' Every column written on insert is rewritten here except data_creazione. Fields
                ' left empty on DocumentoDaSalvare therefore overwrite the stored values.
                sSQL = "UPDATE [Fatture Dati] SET "
                sSQL = sSQL & "Numero = " & Formatter.Convert.String(DocumentoDaSalvare.Numero) & ", "
                ' As on insert, the contact ID is resolved again so a document can be moved to a
                ' different contact by changing the principal recipient.
                sSQL = sSQL & "IDcontatto = " & Classi.Anagrafica.Get(DocumentoDaSalvare.DestinatarioPrincipale.RagioneSociale, DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA, sFlusso).ID & ", "
                sSQL = sSQL & "Data = " & Formatter.Convert.Date(DocumentoDaSalvare.DataDocumento) & ", "
                sSQL = sSQL & "DataSpedizione = " & Formatter.Convert.Date(DocumentoDaSalvare.DataSpedizione) & ","
                sSQL = sSQL & "Corriere = " & Formatter.Convert.String(DocumentoDaSalvare.Corriere) & ", "    'Corriere
                sSQL = sSQL & "Scadenza = " & Formatter.Convert.Date(DocumentoDaSalvare.DataScadenza) & ", "    'Scadenza
                sSQL = sSQL & "Stato = " & Formatter.Convert.String(DocumentoDaSalvare.AspettoEsteriore) & ", "        'Stato
                sSQL = sSQL & "Costospedizione = " & Formatter.Convert.Number(DocumentoDaSalvare.SpeseSpedizione) & ","    'Costospedizione
                sSQL = sSQL & "Proprietà = " & Formatter.Convert.String(DocumentoDaSalvare.Flusso.ToString()) & ", "      'Proprietà
                sSQL = sSQL & "PartitaIVA = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.PartitaIVA) & ", "
                sSQL = sSQL & "Pagamento = " & Formatter.Convert.String(DocumentoDaSalvare.Pagamento) & ", "
                sSQL = sSQL & "Colli = " & DocumentoDaSalvare.Colli & ","
                sSQL = sSQL & "Ora = " & Formatter.Convert.Date(DocumentoDaSalvare.Ora) & ", "
                sSQL = sSQL & "Porto = " & Formatter.Convert.String(DocumentoDaSalvare.Porto) & ", "
                sSQL = sSQL & "Riferimento = " & Formatter.Convert.String(DocumentoDaSalvare.Riferimento) & ", "
                sSQL = sSQL & "Indirizzo = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.Indirizzo) & ","
                sSQL = sSQL & "Città = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.Citta) & ", "
                sSQL = sSQL & "Provincia = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.Provincia) & ", "
                sSQL = sSQL & "CAP = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioPrincipale.CAP) & ","
                sSQL = sSQL & "Preventivo = " & Formatter.Convert.Boolean(DocumentoDaSalvare.Preventivo) & ", "
                sSQL = sSQL & "Contratto = " & Formatter.Convert.Boolean(DocumentoDaSalvare.Contratto) & ", "
                sSQL = sSQL & "Posizione = " & Formatter.Convert.String(lookupPosizione_String(DocumentoDaSalvare.PosizionePagamento)) & ", "
                sSQL = sSQL & "TotaleFattura = " & Formatter.Convert.Number(DocumentoDaSalvare.TotaleDocumentoManuale) & ","
                sSQL = sSQL & "DestinazioneAggiuntiva_RagioneSociale = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.RagioneSociale) & ", "
                sSQL = sSQL & "DestinazioneAggiuntiva_Indirizzo = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.Indirizzo) & ", "
                sSQL = sSQL & "DestinazioneAggiuntiva_Cittá = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.Citta) & ","
                sSQL = sSQL & "DestinazioneAggiuntiva_Provincia = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.Provincia) & ", "
                sSQL = sSQL & "DestinazioneAggiuntiva_CAP = " & Formatter.Convert.String(DocumentoDaSalvare.DestinatarioAggiuntivo.CAP) & ", "
                sSQL = sSQL & "Causale = " & Formatter.Convert.String(DocumentoDaSalvare.Causale) & ", "
                sSQL = sSQL & "TipoDocumento = " & Formatter.Convert.String(DocumentoDaSalvare.TipoDocumento) & ","
                sSQL = sSQL & "Intestazione1 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga1) & ", "
                sSQL = sSQL & "Intestazione2 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga2) & ", "
                sSQL = sSQL & "Intestazione3 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga3) & ", "
                sSQL = sSQL & "Intestazione4 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga4) & ","
                sSQL = sSQL & "Intestazione5 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga5) & ", "
                sSQL = sSQL & "Intestazione6 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga6) & ", "
                sSQL = sSQL & "Intestazione7 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga7) & ", "
                sSQL = sSQL & "Intestazione8 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga8) & ","
                sSQL = sSQL & "Intestazione9 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga9) & ", "
                sSQL = sSQL & "Intestazione10 = " & Formatter.Convert.String(DocumentoDaSalvare.Intestazione.Riga10) & ", "
                sSQL = sSQL & "Note1 = " & Formatter.Convert.String(DocumentoDaSalvare.Note1) & ", "
                sSQL = sSQL & "Note2 = " & Formatter.Convert.String(DocumentoDaSalvare.Note2) & ","
                sSQL = sSQL & "Note3 = " & Formatter.Convert.String(DocumentoDaSalvare.Note3) & ", "
                sSQL = sSQL & "DirezioneContabile = " & Direzione_Int & ","
                sSQL = sSQL & "IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID & ""
                ' The update is keyed only by IDFattura. Number, flow and contact are new values
                ' here, not part of the filter.
                sSQL = sSQL & " WHERE IDFattura=" & DocumentoDaSalvare.ID

                ' Only the update path evicts the cached document. This happens only when this
                ' instance has caching on and a real ID is known, and the eviction comes before
                ' the UPDATE runs.
                If Me.Cache AndAlso DocumentoDaSalvare.ID > 0 Then
                    Web.DF_Caching.DF_cache.delete([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.documento), DocumentoDaSalvare.ID)
                End If
            End If
            ' Both branches leave sSQL assigned, so Set returns whatever Boolean the wrapper
            ' reports for the single statement.
            [Set] = Me.Database.Wrapper.Execute(sSQL)

        Catch ex As Exception
            ' The wrapped message is tagged with the runtime type name plus the current method
            ' name from stack frame 0.
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Checks for a row by its numeric key only. The optional-argument Exists calls this overload
    ''' both for its fallback and to confirm the ID it found.
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' Stays False if the query throws, so the Finally log then shows False before the wrapped
        ' exception propagates.
        Exists = False
        Try
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("IDFattura", id)

            ' The ID is concatenated directly into the WHERE clause, and the answer comes from the
            ' wrapper's Exists on this SELECT.
            Exists = Me.Database.Wrapper.Exists("SELECT IDFattura FROM [Fatture Dati] WHERE [IDFattura] = " & id)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            ' Logging the result in Finally records it on both normal and exception exits.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("Exists", Exists)
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Verifica se un determinato docuemnto è già presente nell'archivio.
    ''' </summary>
    ''' <param name="Numero">Numero del documento</param>
    ''' <param name="Proprieta">Tipologia del documento</param>
    ''' <param name="RagioneSociale">Se specificata, la ragione sociale della azienda mittente del documento</param>
    ''' <param name="PartitaIVA">Se specificata, la partita iva della azienda mittente del documento</param>
    ''' <param name="id">identificativo della riga, qualora fosse conosciuto.</param>
    ''' <returns>True se e solo se il documento esiste sul database</returns>
    Public Function Exists(Optional ByVal Numero As String = "", _
                           Optional ByVal Proprieta As Enums.DocumentoFlusso = Enums.DocumentoFlusso.Ingresso, _
                            Optional ByVal RagioneSociale As String = "", _
                            Optional ByVal PartitaIVA As String = "", _
                            Optional ByVal id As Integer = 0) As Boolean
        ' Row holds the first match of the number-based lookup.
        Dim Row As DataRow
        Dim sSql As String
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Exists = False
        Try
            ' A nonzero id takes priority, and the remaining arguments are ignored in that case.
            ' For example, Exists("12", Uscita, "", "", 57) only checks IDFattura = 57.
            If id = 0 Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("Numero", Numero)
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("Proprieta", Proprieta.ToString())
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("RagioneSociale", RagioneSociale)
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("PartitaIVA", PartitaIVA)
                ' At this point id is always 0, since this branch runs only in that case.
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("IDFattura", id)

                ' The base filter is document number plus flow name. With the defaults, that means
                ' an empty number and the Ingresso flow.
                sSql = "SELECT IDFattura FROM [Fatture Dati] WHERE " & _
                    "[numero] = " & Formatter.Convert.String(Numero) & " AND " & _
                    "[Proprietà] = " & Formatter.Convert.String(Proprieta.ToString())

                ' The contact filter is added only when at least one of company name or VAT number
                ' contains text. With both empty, documents with the same number and flow match
                ' across all contacts.
                If Formatter.Contains.Text(RagioneSociale) OrElse Formatter.Contains.Text(PartitaIVA) Then
                    ' Same flow-to-category mapping as in Set, needed for the contact lookup. Any
                    ' unmapped flow is rethrown wrapped.
                    Dim sFlusso As String = String.Empty
                    Select Case Proprieta
                        Case Enums.DocumentoFlusso.Ingresso
                            sFlusso = "Fornitore"
                        Case Enums.DocumentoFlusso.Uscita
                            sFlusso = "Cliente"
                        Case Else
                            Throw New Exception("Tipo dato non definito")
                    End Select

                    ' Appends the ID of the contact found by company name, VAT number and
                    ' category.
                    sSql = sSql & " AND IDContatto = " & Classi.Anagrafica.Get(RagioneSociale, PartitaIVA, sFlusso).ID

                End If

                ' Only the first returned row is used, so when several documents match, the
                ' wrapper's row choice decides which IDFattura is checked.
                Row = Me.Database.Wrapper.Get_DataRow(sSql)
                ' Returning Nothing from a Boolean function yields False in VB, so no match
                ' reports False.
                If Row Is Nothing Then Return Nothing
                ' Column 0 is IDFattura from the SELECT. Overload resolution picks Exists(Integer)
                ' here, since that overload needs no omitted optional arguments, and it repeats
                ' the check by key.
                [Exists] = Exists(Convert.ToInt32(Row(0)))

            Else
                ' Known ID: delegates straight to the key-only check.
                [Exists] = Exists(id)
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Elimina un documento partendo dal suo identificativo numerico specifico
    ''' </summary>
    ''' <param name="id">Identificativo del documento</param>
    ''' <returns>True se e solo se il documento e gli elementi collegati sono stati eliminati correttamente dal database.</returns>
    Public Function Delete(ByVal ID As Integer) As Boolean
        ' Removal runs only for an existing IDFattura. An unknown ID leaves the result at False
        ' without touching the database or cache.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Delete = False

        Try

            ' The cached document is evicted here without checking Me.Cache, unlike in Set.
            If Me.Exists(ID) Then
                'Caching
                Web.DF_Caching.DF_cache.delete([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.documento), ID)

                'elimino i movimenti bancari collegati a questa fattura
                Classi.Banco.Delete_DaDocumento(ID)

                'elimino i vari pagamenti
                Dim sSQL As String
                ' Linked rows are removed before the header row, starting with bank movements and
                ' payments and then incoming and outgoing product lines. The article history for
                ' this document goes last.
                sSQL = "DELETE FROM [Fatture Pagamenti] WHERE IDFATTURA = " & ID
                ' The wrapper's result for each statement is not inspected, so success below means
                ' only that no statement threw.
                Me.Database.Wrapper.Execute(sSQL, False)

                'elimino i vari movimenti di magazzino
                sSQL = "DELETE FROM [Fatture Prodotti ingresso] WHERE IDFATTURA = " & ID
                Me.Database.Wrapper.Execute(sSQL, False)

                sSQL = "DELETE FROM [Fatture Prodotti uscita] WHERE IDFATTURA = " & ID
                Me.Database.Wrapper.Execute(sSQL, False)

                'elimino la fattura
                sSQL = "DELETE FROM [Fatture Dati] WHERE IDFATTURA = " & ID
                Me.Database.Wrapper.Execute(sSQL, False)

                'elimino lo storico dell'articolo
                sSQL = "DELETE FROM [Storia degli articoli] WHERE IDFattura = " & ID
                Me.Database.Wrapper.Execute(sSQL, False)
                ' Reached only after all five DELETEs and the bank cleanup ran without an
                ' exception.
                Delete = True
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Elimina un documento partendo dal suo numero
    ''' </summary>
    ''' <param name="Numero">Numero della fattura</param>
    ''' <param name="Proprieta">Tipo della fattura</param>
    ''' <param name="RagioneSociale">Se specificata, la ragione sociale della azienda mittente del documento</param>
    ''' <param name="PartitaIVA">Se specificata, la partita iva della azienda mittente del documento</param>
    ''' <returns>True se e solo se il documento e gli elementi collegati sono stati eliminati correttamente dal database.</returns>
    Public Function Delete(ByVal Numero As String, _
                           ByVal Proprieta As Enums.DocumentoFlusso, _
                           Optional ByVal RagioneSociale As String = "", _
                           Optional ByVal PartitaIVA As String = "") As Boolean
        ' Delete by number returns False unless Delete by ID finds and removes the row.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Delete = False

        Try
            ' [Get] applies the same number, flow and optional contact criteria as the lookup, and
            ' its ID decides which document the ID-based Delete removes.
            Delete = Delete([Get](Numero, Proprieta, RagioneSociale, PartitaIVA).ID)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Elimina tutto lo storico delle fatture
    ''' </summary>
    Public Sub Delete_Storia()
        ' Unlike Delete by ID, this clears the entire cache with deleteALL rather than a single
        ' document entry.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try
            'Caching
            Web.DF_Caching.DF_cache.deleteALL()

            ' The DELETE has no WHERE clause, so every row of [Storia degli articoli] is removed
            ' for all documents. [Fatture Dati] and the other linked tables are left as they are.
            Me.Database.Wrapper.Execute("DELETE FROM [Storia degli articoli]", False)

        Catch ex As Exception
            ' A failure in either the cache clear or the DELETE surfaces wrapped with this type
            ' and method name.
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.DORSAZA_SDK) & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

End Class
