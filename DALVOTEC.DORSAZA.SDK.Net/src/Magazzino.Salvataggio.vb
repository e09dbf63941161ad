' Saves a warehouse article into the Magazzino table and keeps its supplier history and photo in
' step with it. [Set] first checks the current user and the article's codes, then fills defaults.
' It takes quantity and list price either from the article or from an incoming document line,
' builds one INSERT or UPDATE keyed by Codice, and runs it. After a successful write it calls
' set_Fornitore, which appends a Fornitori row only when the supplier differs from the latest one
' returned by Get_UltimoFornitore, and then CheckIn_FotoArticolo_OnError, whose result becomes the
' return value. Exceptions are wrapped and rethrown rather than turned into False.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Partial Public Class Magazzino
    Inherits Base

    ''' <summary>
    ''' Salva o aggiorna la struttura Articolo
    ''' </summary>
    ''' <param name="ArticoloDaSalvare">Oggetto da salvare </param>
    ''' <returns>True se il salvataggio è andato OK</returns>
    Public Function [Set](ByVal ArticoloDaSalvare As Strutture.Articolo, ByVal Provenienza_Fattura As Boolean, ByVal ArticoloInDocumentoDaSalvare As Strutture.Documento.ArticoloInDocumentoIngresso, ByVal creaAnagraficaAutomaticamente As Boolean, Optional ByVal ClearCodiceOriginaleIfDuplicated As Boolean = False) As Boolean
        ' Logs entry under a name built from the application enum, the runtime type name and the
        ' current stack frame's method; the matching LeaveMethod sits in Finally, so it runs on
        ' every exit, including the early Return False paths below.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        ' The return value starts as False, so every validation exit below returns False; only the
        ' database write and the photo check-in can set it to True.
        [Set] = False
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger().LogInt("ArticoloDaSalvare.ID", ArticoloDaSalvare.ID)
                SmartInspect.Logger().LogString("ArticoloDaSalvare.Codice", ArticoloDaSalvare.Codice)
                ' The incoming ID, code and full article are logged before validation, so the
                ' values as received are traced even when a later check rejects them.
                SmartInspect.LogObjects.Articolo(ArticoloDaSalvare, "")
            End If

            'verifica se utente oppure service
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente().ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' Rejects a code with no text, except a code equal to a single tab character, which
            ' passes here; that code later gets its own quoting in both queries and skips the
            ' supplier and photo steps.
            If Formatter.Contains.Text(ArticoloDaSalvare.Codice) = False AndAlso ArticoloDaSalvare.Codice <> vbTab Then
                RaiseEvent Message("Nessun codice articolo definito")
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun codice articolo definito")
                Return False
            End If

            ' The duplicate check on CodiceOriginale runs only when it has text, and it also
            ' receives the article's own Codice. With ClearCodiceOriginaleIfDuplicated the value
            ' is blanked and saving goes on, so the row is stored with an empty CodiceOriginale;
            ' otherwise the call fails with a message.
            If Formatter.Contains.Text(ArticoloDaSalvare.CodiceOriginale) AndAlso Exists_CodiceOriginale(ArticoloDaSalvare.CodiceOriginale, ArticoloDaSalvare.Codice) Then
                If ClearCodiceOriginaleIfDuplicated = True Then
                    ArticoloDaSalvare.CodiceOriginale = String.Empty
                Else
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Codice originale già esistente!")
                    RaiseEvent Message("Codice originale già esistente!")
                    Return False
                End If
            End If


            ' Unlike CodiceOriginale, EAN13 is checked whatever its content, and a duplicate
            ' always aborts; there is no option to clear it.
            If Exists_EAN13(ArticoloDaSalvare.EAN13, ArticoloDaSalvare.Codice) = True Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("EAN13 già esistente!")
                RaiseEvent Message("EAN13 già esistente!")
                Return False
            End If

            ' A snapshot of the stored row, taken before anything is written; it is used only to
            ' choose UltimoListino below.
            Dim ArticoloPresente As Strutture.Articolo = [Get](ArticoloDaSalvare.Codice, "", "", "")

            ' An empty supplier name becomes Generico before the registry check, so
            ' ControllaAnagrafica always receives a name. With creaAnagraficaAutomaticamente it
            ' may create the supplier, and a False from it aborts the save without a Message from
            ' this method.
            If Formatter.Contains.Text(ArticoloDaSalvare.Fornitore.RagioneSociale) = False Then ArticoloDaSalvare.Fornitore.RagioneSociale = "Generico"
            If Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, ArticoloDaSalvare.Fornitore.RagioneSociale, "Fornitore", ArticoloDaSalvare.Fornitore.PartitaIVA, "", -1, "", "", "", "") = False Then
                Return False
            End If

            ' Normalises fields before they reach SQL: a negative minimum quantity becomes 0 (for
            ' example, -3 is stored as 0), and an empty packaging unit, genre, category or deposit
            ' gets a fixed default.
            If ArticoloDaSalvare.QuantitaMinima < 0 Then ArticoloDaSalvare.QuantitaMinima = 0
            If Formatter.Contains.Text(ArticoloDaSalvare.UnitaDiMisuraConfezione) = False Then ArticoloDaSalvare.UnitaDiMisuraConfezione = "PZ"
            If Formatter.Contains.Text(ArticoloDaSalvare.Genere) = False Then ArticoloDaSalvare.Genere = "Generico"
            If Formatter.Contains.Text(ArticoloDaSalvare.CategoriaMerceologica) = False Then ArticoloDaSalvare.CategoriaMerceologica = "Generica"
            If Formatter.Contains.Text(ArticoloDaSalvare.Deposito) = False Then ArticoloDaSalvare.Deposito = "Generico"

            ' UltimoListino keeps the previous list price. For a stored article whose
            ' UltimoListinoNoIVA differs from the incoming one, the incoming value wins: stored 10
            ' and incoming 12 writes 12. When they match, the stored ListinoNoIVA is copied
            ' instead: 10 and 10 with ListinoNoIVA 9 writes 9. When Get found no row (ID 0), the
            ' else branch is taken.
            Dim UltimoListino As Decimal
            If ArticoloPresente.ID <> 0 AndAlso ArticoloPresente.UltimoListinoNoIVA <> ArticoloDaSalvare.UltimoListinoNoIVA Then
                UltimoListino = ArticoloDaSalvare.UltimoListinoNoIVA
            Else
                UltimoListino = ArticoloPresente.ListinoNoIVA
            End If

            Dim FotoAlterna As String = String.Empty
            ' Foto may hold two paths separated by ';', and only the text after the first ';' is
            ' written to the Foto column. For a.jpg;b.jpg, InStr gives 6, and Mid starts at 7 and
            ' takes 11 - 6 = 5 characters, giving b.jpg. Without a ';' the column is written
            ' empty.
            If InStr(1, ArticoloDaSalvare.Foto, ";") > 0 Then FotoAlterna = Mid(ArticoloDaSalvare.Foto, InStr(1, ArticoloDaSalvare.Foto, ";") + 1, Len(ArticoloDaSalvare.Foto) - InStr(1, ArticoloDaSalvare.Foto, ";"))

            'riporta quantita da movimentazione documento e prezzo ultima modifica infatti il listino è il prezzo unitario
            Dim Qta As Integer = 0
            Dim Listino As Decimal = Nothing
            Dim Qta_UM As String = String.Empty
            ' Without an invoice source, the article's own quantity, list price and unit are
            ' stored as given.
            If Provenienza_Fattura = False Then
                Qta = ArticoloDaSalvare.Quantita
                Listino = ArticoloDaSalvare.ListinoNoIVA
                Qta_UM = ArticoloDaSalvare.UnitaDiMisura
            Else
                ' From an invoice, the document line's quantity is added to the article's: 5 on
                ' the article plus 3 on the line stores 8. QuantitaFissa is read from the stored
                ' row through a fresh Get, not from the incoming article; when it is True, Qta
                ' stays 0 and 0 is written.
                If [Get](ArticoloDaSalvare.Codice, "", "", "").QuantitaFissa = False Then Qta = ArticoloDaSalvare.Quantita + ArticoloInDocumentoDaSalvare.Quantita

                ' The list price comes from the document line, and the line's unit defaults to PZ
                ' when empty, the same default used for the packaging unit above.
                Listino = ArticoloInDocumentoDaSalvare.ListinoNoIVA

                If Formatter.Contains.Text(ArticoloInDocumentoDaSalvare.UnitaDiMisura1) = False Then ArticoloInDocumentoDaSalvare.UnitaDiMisura1 = "PZ"
                Qta_UM = ArticoloInDocumentoDaSalvare.UnitaDiMisura1
            End If

            Dim query As String = String.Empty
            ' Insert or update is chosen by whether Codice already exists, not by ID. Both
            ' branches write the same fields, except that the insert also sets Visibile and
            ' data_creazione, which the update leaves untouched.
            If Exists(ArticoloDaSalvare.Codice) = False Then
                query = "INSERT INTO [Magazzino] "
                query += "("
                query += "Codice,"
                query += "Verificato,"
                query += "DescrizionesuEtichetta,"
                query += "DescrizioneSecondaria,"
                query += "MarcaProduttrice,"
                query += "Genere,"
                query += "PubblicosenzaIVA,"
                ' The four extra price columns are included only when their value is above -1, so
                ' -1 leaves a column out: the insert lets the table supply it and the update keeps
                ' the stored value. These conditions must match those in the VALUES list exactly,
                ' or columns and values fall out of step.
                If ArticoloDaSalvare.PubblicoNoIVA2 > -1 Then query += "PubblicosenzaIVA2,"
                If ArticoloDaSalvare.PubblicoNoIVA3 > -1 Then query += "PubblicosenzaIVA3,"
                If ArticoloDaSalvare.PubblicoNoIVA4 > -1 Then query += "PubblicosenzaIVA4,"
                If ArticoloDaSalvare.PubblicoNoIVA5 > -1 Then query += "PubblicosenzaIVA5,"
                query += "IVA,"
                query += "EAN13,"
                query += "CodiceOriginale,"
                query += "CategoriaMerceologica,"
                query += "Fornitore,"
                query += "Data,"
                query += "[Note],"
                query += "UltimaVariazione,"
                query += "Qminima,"
                query += "Colore,"
                query += "olecolor,"
                query += "Deposito,"
                query += "Taglia,"
                query += "DescrizioneTaglia,"
                query += "Quantita_confezione,"
                query += "Costo_confezione,"
                query += "TipoCodiceBarre,"
                query += "QuantitaFissa,"
                query += "DataScadenza,"
                query += "GiorniPreavvisoScadenza,"
                query += "UnitaMisuraConfezione,"
                query += "UltimoListinosenzaIVA,"
                query += "Foto,"
                query += "Quantità,"
                query += "ListinosenzaIVA,"
                query += "UnitaMisura,"
                query += "Barcode2D,"
                query += "Visibile,"
                query += "data_creazione,"
                query += "IDUser"
                query += ")"
                query += " VALUES "
                query += "("
                ' A single-tab code is wrapped in quotes directly instead of going through
                ' Formatter.Convert.String; the update's WHERE clause does the same, so both
                ' address the same row.
                If ArticoloDaSalvare.Codice <> vbTab Then
                    query += Formatter.Convert.String(ArticoloDaSalvare.Codice) + ","
                Else
                    query += "'" + ArticoloDaSalvare.Codice + "',"
                End If
                query += Formatter.Convert.String(ArticoloDaSalvare.Verificato) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Descrizione) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.DescrizioneSecondaria) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.MarcaProduttrice) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Genere) + ","
                query += Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA) + ","
                If ArticoloDaSalvare.PubblicoNoIVA2 > -1 Then query += Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA2) + ","
                If ArticoloDaSalvare.PubblicoNoIVA3 > -1 Then query += Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA3) + ","
                If ArticoloDaSalvare.PubblicoNoIVA4 > -1 Then query += Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA4) + ","
                If ArticoloDaSalvare.PubblicoNoIVA5 > -1 Then query += Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA5) + ","
                query += Formatter.Convert.Number(ArticoloDaSalvare.IVA) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.EAN13) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.CodiceOriginale) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.CategoriaMerceologica) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Fornitore.RagioneSociale) + ","
                ' Data is set to today's date on every save, insert or update, while
                ' data_creazione below is written only on insert.
                query += Formatter.Convert.Date(Today) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Note) + ","
                query += Formatter.Convert.Date(ArticoloDaSalvare.UltimaVariazione) + ","
                query += CStr(ArticoloDaSalvare.QuantitaMinima) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Colore.Colore) + ","
                query += Formatter.Convert.String(CStr(ArticoloDaSalvare.Colore.OLEcolor)) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Deposito) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Taglia.Taglia) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Taglia.Descrizione) + ","
                query += CStr(ArticoloDaSalvare.QuantitaConfezione) + ","
                query += Formatter.Convert.Number(ArticoloDaSalvare.CostoConfezione) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.CodiceOriginaleTipoCodiceBarre) + ","
                query += Formatter.Convert.Boolean(ArticoloDaSalvare.QuantitaFissa) + ","
                query += Formatter.Convert.Date(ArticoloDaSalvare.DataScadenza) + ","
                query += CStr(ArticoloDaSalvare.PreavvisoDataScadenza) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.UnitaDiMisuraConfezione) + ","
                ' The values computed above, not the raw article fields, fill the last-price,
                ' photo, quantity, list-price and unit columns.
                query += Formatter.Convert.Number(UltimoListino) + ","
                query += Formatter.Convert.String(FotoAlterna) + ","
                query += CStr(Qta) + ","
                query += Formatter.Convert.Number(Listino) + ","
                query += Formatter.Convert.String(Qta_UM) + ","
                query += Formatter.Convert.String(ArticoloDaSalvare.Barcode2D) + ","
                query += Formatter.Convert.Boolean(ArticoloDaSalvare.Visibile) + ","
                query += Formatter.Constants.Date + ","
                ' IDUser is whatever check_UtenteCorrente returns for the article's associated
                ' user ID, and the update rewrites it as well.
                query += CStr(Classi.Sicurezza.check_UtenteCorrente(ArticoloDaSalvare.UtenteAssociato.ID).ID)
                query += ")"
            Else
                ' The update sets columns in the same order as the insert list, so a field added
                ' to one branch usually needs adding to the other.
                query = "UPDATE [magazzino] SET "
                query += "Verificato = " + Formatter.Convert.String(ArticoloDaSalvare.Verificato) + ","
                query += "DescrizionesuEtichetta = " + Formatter.Convert.String(ArticoloDaSalvare.Descrizione) + ","
                query += "DescrizioneSecondaria = " + Formatter.Convert.String(ArticoloDaSalvare.DescrizioneSecondaria) + ","
                query += "MarcaProduttrice = " + Formatter.Convert.String(ArticoloDaSalvare.MarcaProduttrice) + ","
                query += "Genere = " + Formatter.Convert.String(ArticoloDaSalvare.Genere) + ","
                query += "PubblicosenzaIVA = " + Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA) + ","
                If ArticoloDaSalvare.PubblicoNoIVA2 > -1 Then query += "PubblicosenzaIVA2 = " + Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA2) + ","
                If ArticoloDaSalvare.PubblicoNoIVA3 > -1 Then query += "PubblicosenzaIVA3 = " + Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA3) + ","
                If ArticoloDaSalvare.PubblicoNoIVA4 > -1 Then query += "PubblicosenzaIVA4 = " + Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA4) + ","
                If ArticoloDaSalvare.PubblicoNoIVA5 > -1 Then query += "PubblicosenzaIVA5 = " + Formatter.Convert.Number(ArticoloDaSalvare.PubblicoNoIVA5) + ","
                query += "IVA = " + Formatter.Convert.Number(ArticoloDaSalvare.IVA) + ","
                query += "EAN13 = " + Formatter.Convert.String(ArticoloDaSalvare.EAN13) + ","
                query += "CodiceOriginale = " + Formatter.Convert.String(ArticoloDaSalvare.CodiceOriginale) + ","
                query += "CategoriaMerceologica = " + Formatter.Convert.String(ArticoloDaSalvare.CategoriaMerceologica) + ","
                query += "Fornitore = " + Formatter.Convert.String(ArticoloDaSalvare.Fornitore.RagioneSociale) + ","
                query += "Data = " + Formatter.Convert.Date(Today) + ","
                query += "[Note] = " + Formatter.Convert.String(ArticoloDaSalvare.Note) + ","
                query += "UltimaVariazione = " + Formatter.Convert.Date(ArticoloDaSalvare.UltimaVariazione) + ","
                query += "Qminima = " + CStr(ArticoloDaSalvare.QuantitaMinima) + ","
                query += "Colore = " + Formatter.Convert.String(ArticoloDaSalvare.Colore.Colore) + ","
                query += "olecolor = " + Formatter.Convert.String(CStr(ArticoloDaSalvare.Colore.OLEcolor)) + ","
                query += "Deposito = " + Formatter.Convert.String(ArticoloDaSalvare.Deposito) + ","
                query += "Taglia = " + Formatter.Convert.String(ArticoloDaSalvare.Taglia.Taglia) + ","
                query += "DescrizioneTaglia = " + Formatter.Convert.String(ArticoloDaSalvare.Taglia.Descrizione) + ","
                query += "Quantita_confezione = " + CStr(ArticoloDaSalvare.QuantitaConfezione) + ","
                query += "Costo_confezione = " + Formatter.Convert.Number(ArticoloDaSalvare.CostoConfezione) + ","
                query += "TipoCodiceBarre = " + Formatter.Convert.String(ArticoloDaSalvare.CodiceOriginaleTipoCodiceBarre) + ","
                query += "QuantitaFissa = " + Formatter.Convert.Boolean(ArticoloDaSalvare.QuantitaFissa) + ","
                query += "DataScadenza = " + Formatter.Convert.Date(ArticoloDaSalvare.DataScadenza) + ","
                query += "GiorniPreavvisoScadenza = " + CStr(ArticoloDaSalvare.PreavvisoDataScadenza) + ","
                query += "UnitaMisuraConfezione = " + Formatter.Convert.String(ArticoloDaSalvare.UnitaDiMisuraConfezione) + ","
                query += "UltimoListinosenzaIVA = " + Formatter.Convert.Number(UltimoListino) + ","
                query += "Foto = " + Formatter.Convert.String(FotoAlterna) + ","
                query += "Quantità = " + CStr(Qta) + ","
                query += "ListinosenzaIVA = " + Formatter.Convert.Number(Listino) + ","
                query += "UnitaMisura = " + Formatter.Convert.String(Qta_UM) + ","
                query += "Barcode2D = " + Formatter.Convert.String(ArticoloDaSalvare.Barcode2D) + ","
                query += "IDUser =  " + CStr(Classi.Sicurezza.check_UtenteCorrente(ArticoloDaSalvare.UtenteAssociato.ID).ID)
                If ArticoloDaSalvare.Codice <> vbTab Then
                    query += " WHERE Codice = " + Formatter.Convert.String(ArticoloDaSalvare.Codice)
                Else
                    query += " WHERE Codice = '" + ArticoloDaSalvare.Codice + "'"
                End If
            End If

            ' The boolean from Execute becomes the provisional return value.
            [Set] = Database.Wrapper.Execute(query)

            ' A new article has ID 0, so its ID is re-read by Codice after the write;
            ' set_Fornitore and the cache removal below both key on that ID. This runs even when
            ' the write failed.
            If ArticoloDaSalvare.ID = 0 Then ArticoloDaSalvare.ID = [Get](ArticoloDaSalvare.Codice, "", "", "").ID

            ' Articles coded with a single tab skip both the supplier history and the photo, and
            ' so does a failed write, whose False is returned.
            If [Set] AndAlso ArticoloDaSalvare.Codice <> vbTab Then
                'registra il fornitore se diverso dall'ultimo
                Me.set_Fornitore(ArticoloDaSalvare.ID, ArticoloDaSalvare.Fornitore.RagioneSociale)
                ' After a successful write, for any code other than a single tab, the returned
                ' value is the photo check-in result.
                [Set] = CheckIn_FotoArticolo_OnError(ArticoloDaSalvare.Codice, ArticoloDaSalvare.Foto)
            End If


            ' The cache entry is removed by ID whenever caching is on and the ID is positive,
            ' whether or not the write or the photo step succeeded.
            If Cache Then
                If ArticoloDaSalvare.ID > 0 Then DF_cache.delete(Enums.cacheIDs.articoli.ToString, ArticoloDaSalvare.ID)
            End If

            ' Quantity discounts are not written here; a non-empty list only raises a Message and
            ' leaves the return value unchanged.
            If ArticoloDaSalvare.ScontiQuantita.Count > 0 Then RaiseEvent Message("Gli sconti quantità non sono stati salvati")

        Catch ex As Exception
            ' Any exception is wrapped with the type and method name and rethrown, so callers get
            ' False only from the validation exits, a failed write or a failed photo check-in.
            Throw surroundEX(ex, Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Appends a supplier history row for an article ID, looking up the VAT number in the registry
    ''' by supplier name; the result of Execute is ignored.
    ''' </summary>
    Private Sub set_Fornitore(ByVal IDCodice As Integer, ByVal Fornitore As String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' Inserts only when the name has text and differs from the latest recorded supplier,
            ' compared trimmed and case-insensitive: a latest value of "Alfa " against "ALFA"
            ' inserts nothing.
            If Formatter.Contains.Text(Fornitore) AndAlso Get_UltimoFornitore(IDCodice).Trim.ToLower() <> Fornitore.Trim.ToLower() Then
                Dim Query As String = String.Empty
                Query = "INSERT INTO Fornitori ( IDCodice, RagioneSociale, PartitaIVA, data_creazione )"
                Query += " VALUES "
                Query += " ( "
                ' The ID is concatenated as an integer and the name goes through
                ' Formatter.Convert.String; data_creazione takes the same date constant used for
                ' new articles.
                Query += CStr(IDCodice) + "," + Formatter.Convert.String(Fornitore) + "," + Formatter.Convert.String(Classi.Anagrafica.Get(Fornitore, "", "Fornitore", "", 0).PartitaIVA) + "," + Formatter.Constants.Date
                Query += " ) "

                Database.Wrapper.Execute(Query)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the item's IDCodice by its Codice, as the overload below, the column set_Fornitore
    ''' fills; the latest row wins.
    ''' </summary>
    Public Function Get_UltimoFornitore(ByVal Codice As String) As String
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_UltimoFornitore = String.Empty
        Try
            ' Returns the RagioneSociale of the Fornitori row with the highest IDFornitore among
            ' those whose IDCodice belongs to a Magazzino row with this Codice. The code is passed
            ' as a parameter, PerDialetto adapts the statement to the configured SQL syntax, and a
            ' blank result gives String.Empty.
            Dim ret As String = CStr(Database.Wrapper.Get_SingleData(Sql.PerDialetto("SELECT TOP 1 RagioneSociale FROM Fornitori WHERE IDCodice IN (SELECT IDCodice FROM Magazzino WHERE Codice = ?) ORDER BY IDFornitore DESC", Database.SqlSyntax), Database.Wrapper.Parameter("@Codice", Codice)))

            If Formatter.Contains.Text(ret) Then Get_UltimoFornitore = ret
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    Public Function Get_UltimoFornitore(ByVal IDCodice As Integer) As String
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_UltimoFornitore = String.Empty
        Try
            ' The same lookup keyed directly by article ID, which set_Fornitore calls before
            ' appending a row; a blank result gives String.Empty.
            Dim ret As String = CStr(Database.Wrapper.Get_SingleData(Sql.PerDialetto("SELECT TOP 1 RagioneSociale FROM Fornitori WHERE IDCodice = " + CStr(IDCodice) + " ORDER BY IDFornitore DESC", Database.SqlSyntax)))

            If Formatter.Contains.Text(ret) Then Get_UltimoFornitore = ret
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when there is no photo, so an article without Foto keeps the True from the
    ''' database write. Otherwise it returns False, which becomes [Set]'s result, when the Codice is
    ''' not found or the file is not on disk; in every other case CheckIN_Image decides.
    ''' </summary>
    Private Function CheckIn_FotoArticolo_OnError(ByVal Codice As String, ByVal Foto As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        CheckIn_FotoArticolo_OnError = False
        If Formatter.Contains.Text(Foto) = False Then
            CheckIn_FotoArticolo_OnError = True
        Else
            Try
                ' Splitting on ';' keeps the first path: a.jpg;b.jpg gives a.jpg, while b.jpg went
                ' to the Foto column in [Set].
                Foto = Split(Foto, ";")(0)
                If Exists(Codice) = False OrElse IO.File.Exists(Foto) = False Then
                    CheckIn_FotoArticolo_OnError = False
                Else
                    CheckIn_FotoArticolo_OnError = CheckIN_Image(Codice, Foto, Enums.OggettoFoto.Articolo)
                End If
            Catch ex As Exception
                Throw surroundEX(ex, Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End Try
        End If
        ' LeaveMethod is logged after the Try block, so it is reached only on a normal return; an
        ' exception rethrown from the Catch leaves the method without it.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Enums.DORSAZAApplication.DORSAZA_SDK_net.ToString + "." + Me.GetType().Name + "." + New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
    End Function
End Class
