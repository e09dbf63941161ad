Imports System.IO
Imports C = DALVOTEC.DORSAZA.SDK.Net.COM
Imports E = DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports S = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports Xunit

''' <summary>023 COM classes, each called as a COM client calls it (parameterless constructor, the
''' database of dorsaza.config, results as Collection, failures as the Exception event).</summary>
Public Class ComTests

    ''' <summary>
    ''' Each Exception event adds "class: message" here, so Assert.Empty(faults) means no call
    ''' failed and an exact match means exactly those failures were reported.
    ''' </summary>
    Private ReadOnly faults As New List(Of String)
    ''' <summary>
    ''' Texts of Message events, in the order they were raised.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Filled only by the nine-parameter Exception event, as "r | cs | sql".
    ''' </summary>
    Private ReadOnly details As New List(Of String)

    ''' <summary>A COM class with its Exception and Message events handled, as a client's event sink.</summary>
    Private Function Com(Of T As New)() As T
        ' The class must have a parameterless constructor, as a COM client needs, and must declare
        ' an Exception event.
        Dim o As New T
        Dim ex = GetType(T).GetEvent("Exception")
        ' The Exception delegate has either nine or eight parameters, so the handler whose
        ' signature matches is chosen by name and bound to Me; a mismatch would make
        ' CreateDelegate throw.
        Dim sink = If(ex.EventHandlerType.GetMethod("Invoke").GetParameters().Length = 9, "OnException", "OnException8")
        ex.AddEventHandler(o, [Delegate].CreateDelegate(ex.EventHandlerType, Me, sink))
        Dim msg = GetType(T).GetEvent("Message")
        ' Message is optional: classes without it are simply not watched.
        If msg IsNot Nothing Then msg.AddEventHandler(o, [Delegate].CreateDelegate(msg.EventHandlerType, Me, "OnMessage"))
        Return o
    End Function
    ''' <summary>
    ''' Forwards to OnException8 so that faults gets one entry whichever event shape the class
    ''' raises.
    ''' </summary>
    Public Sub OnException(m As String, st As String, d As Date, src As String, cls As String, r As String, a As String, cs As String, sql As String)
        details.Add(r & " | " & cs & " | " & sql)
        OnException8(m, st, d, src, cls, r, a, cs)
    End Sub
    Public Sub OnException8(m As String, st As String, d As Date, src As String, cls As String, r As String, a As String, cs As String)
        faults.Add(cls & ": " & m)
        Console.WriteLine("Exception event " & cls & ": " & m)
    End Sub
    Public Sub OnMessage(m As String)
        messages.Add(m)
    End Sub

    ''' <summary>A warehouse item saved through the COM Magazzino.</summary>
    Private Function Item(mag As C.Magazzino, code As String, Optional qty As Integer = 10) As S.Articolo
        ' Deleting first lets a test rerun against the same database and start from a fresh item
        ' with the given quantity.
        mag.Delete(code)
        Dim a As S.Articolo = mag.get_ArticoloVuoto()
        a.Codice = code : a.Descrizione = "Articolo " & code : a.Quantita = qty : a.PubblicoIVA = 12.2D : a.IVA = 22
        Assert.True(mag.set(a))
        ' Returns the item read back from the store, not the object just saved, so callers see
        ' what was really stored.
        Return mag.get(code)
    End Function

    <Fact>
    Public Sub Magazzino_ItemSetGetSearch_ByCreateObject()
        ' Late-bound through the ProgId as a COM client does; no event handler is attached, so
        ' faults stays unused for this object.
        Dim mag As Object = CreateObject("DALVOTEC.DORSAZA.SDK.Net.COM.Magazzino")
        Dim a = Item(mag, "COMT1")
        Assert.Equal("Articolo COMT1", a.Descrizione)
        Assert.True(mag.exists("COMT1"))
        Assert.Equal(1, mag.get_Articoli("COMT1").Count)
        Dim sql As String = ""
        Assert.Equal(1, mag.search(sql, "COMT1").Count)
        ' True asks for codes and descriptions of every item, not for items matching "True"
        Dim codes As Collection = mag.get_Articoli(True)
        Assert.Contains(codes.Cast(Of S.Articolo)(), Function(x) x.Codice = "COMT1")
        Dim codici As Collection = mag.get_Codici()
        ' Counts occurrences rather than using Contains, so a code listed twice would fail.
        Assert.Equal(1, codici.Cast(Of String)().Count(Function(c) c = "COMT1"))
    End Sub

    <Fact>
    Public Sub Banco_SaleIsCountedAndTakenFromStock()
        Dim mag = Com(Of C.Magazzino)(), banco = Com(Of C.Banco)()
        Item(mag, "COMT2", 5)
        Dim before As Integer = banco.get_CountOfVendite()
        ' 24.4 is 2 × 12.2, the PubblicoIVA that Item sets.
        Dim sale As New S.ArticoloBanco With {.Codice = "COMT2", .Quantita = 2, .PrezzoFinaleVenditaIvato = 24.4D, .IVA = 22, .Causale = "Vendita", .DataVendita = Now}
        Assert.True(banco.Vendita(sale))
        Assert.Equal(before + 1, banco.get_CountOfVendite())
        ' Stock 5 minus the 2 sold leaves 3.
        Assert.Equal(3, mag.get("COMT2").Quantita)
        Assert.Empty(faults)
    End Sub

    <Fact>
    Public Sub Documenti_SaveGetAndItemHistory()
        Dim docs = Com(Of C.Documenti)()
        ' Six hex characters of a new GUID make the number unique per run, so earlier runs'
        ' documents cannot match.
        Dim numero As String = "COM-" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim doc As New S.Documento With {.Numero = numero, .Flusso = E.DocumentoFlusso.Ingresso, .TipoDocumento = "DDT", .DataDocumento = Today,
                                         .DestinatarioPrincipale = New S.Contatto With {.RagioneSociale = "Fornitore COM"}}
        Assert.True(docs.set(doc, True))
        Dim saved = docs.get(numero, E.DocumentoFlusso.Ingresso, "Fornitore COM")
        Assert.True(saved.ID > 0)
        Dim mag = Com(Of C.Magazzino)()
        ' The item's code is the document number, tying the two together for the history check.
        Item(mag, numero)
        docs.set_StoriaArticolo(saved.ID, numero)
        ' The item may be cached from Item's read-back; clearing makes get return the new history,
        ' and Single requires exactly one entry.
        mag.Cache_Clear()
        Assert.Equal(numero, mag.get(numero).Storia.Single().Documento.Numero)
        Assert.Empty(faults)
    End Sub

    ''' <summary>get_Causali dropped its filter and gave every reason.</summary>
    <Fact>
    Public Sub Documenti_CausaliKeepTheFilter()
        Dim docs = Com(Of C.Documenti)()
        Dim numero As String = "COMC-" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Assert.True(docs.set(New S.Documento With {.Numero = numero, .Flusso = E.DocumentoFlusso.Ingresso, .TipoDocumento = "DDT", .DataDocumento = Today, .Causale = "Causale " & numero,
                                                 .DestinatarioPrincipale = New S.Contatto With {.RagioneSociale = "Fornitore COM"}}, True))
        Assert.Equal({"Causale " & numero}, docs.get_Causali("Causale " & numero).Cast(Of String)())
        ' A reason that no document uses must give an empty list.
        Assert.Empty(docs.get_Causali("Nessuna " & numero))
        Assert.Empty(faults)
    End Sub

    <Fact>
    Public Sub Fidelity_PointsKeepTheCentsOfTheAmount()
        Dim fid = Com(Of C.Fidelity)()
        Dim nome As String = "COM " & Guid.NewGuid.ToString("N").Substring(0, 6)
        Assert.True(fid.set_Promozione(New S.Fidelity.Promozione With {.Nome = nome, .DataInizio = Today.AddDays(-1), .DataFine = Today.AddDays(1), .Attiva = True}))
        Dim promo As Integer = fid.get_Promozioni().Cast(Of S.Fidelity.Promozione)().First(Function(p) p.Nome = nome).ID
        ' The COM counts are checked against direct SQL counts of the table.
        Assert.Equal(CInt(Query("SELECT COUNT(*) FROM FidelityPromozioni")), fid.get_CountOfPromozioni())
        Assert.Equal(CInt(Query("SELECT COUNT(*) FROM FidelityPromozioni WHERE Attiva = 1")), fid.get_CountOfPromozioniAttive())
        ' One band from 0 to 100 at 2 points per unit, so the amount 12.4 falls inside it.
        Assert.True(fid.set_Formula(New S.Fidelity.PromozioniFormula With {.Promozione = fid.get_Promozione(promo), .Da = 0, .A = 100, .PuntiPerUnita = 2}))
        Assert.Equal(25, fid.get_PuntiCalcolati(promo, 12.4, Today)) ' 2 x 12.40, not 2 x 12
        Dim anagrafica As New DALVOTEC.DORSAZA.SDK.Net.Anagrafica
        ' Makes sure a Cliente of that name exists, so Get on the next line returns a contact to
        ' credit.
        anagrafica.ControllaAnagrafica(True, RagioneSociale:=nome, TipoContatto:="Cliente")
        Assert.True(fid.set_Punti(New S.Fidelity.Punto With {.Contatto = anagrafica.Get(nome, TipoContatto:="Cliente"), .Punti = 25, .Data = Today}, False))
        Assert.Equal(25, fid.get_ContattoPunti(nome))
        Assert.Empty(faults)
    End Sub

    <Fact>
    Public Sub Schede_JobCardTotals_DeleteArticoliKeepsCardsAndPayments()
        Dim schede = Com(Of C.Schede)()
        Dim numero As String = schede.get_Nuova_Scheda()
        Assert.True(schede.set(New S.Scheda With {.Numero = numero, .Cliente = New S.Contatto With {.RagioneSociale = "Cliente COM"}, .DataApertura = Today, .Stato = "Aperta"}, True))
        Dim id As Integer = schede.get_ID(numero)
        Assert.True(schede.set_Acconto(New S.Acconto With {.IDScheda = id, .Acconto = 50.5D, .Data = Today}))
        ' get_Totali fills these three through its arguments.
        Dim acconti, reale, diff As Double
        schede.get_Totali(id, acconti, reale, diff)
        Assert.Equal(50.5, acconti)
        ' With no items on the card, diff comes out as minus the 50.5 deposit.
        Assert.Equal(-50.5, diff)
        ' After delete_articoli the card and its deposit must still be found.
        schede.delete_articoli()
        Assert.True(schede.exists_Codice(numero))
        Assert.Equal(1, schede.get_Acconti(numero).Count)
        Assert.Empty(faults)
    End Sub

    <Fact>
    Public Sub Etichette_QueueAndPrinters_ReportTheirErrors()
        Item(Com(Of C.Magazzino)(), "COMT4")
        Dim labels = Com(Of C.Etichette)()
        ' Emptying the queue first means the count below comes only from this set call, which
        ' queues two copies.
        labels.Delete_ALL()
        Assert.True(labels.set(New S.Etichetta With {.Codice = "COMT4"}, 2))
        Dim queue = labels.get_Etichette()
        Assert.Equal(2, queue.Count)
        Dim brother = Com(Of C.Etichettatrici_Brother)(), dymo = Com(Of C.Etichettatrici_Dymo)()
        ' The Brother printer list depends on DORSAZA_BROTHER_PRINTERS; only the two ways of
        ' asking must agree.
        Assert.Equal(brother.Count(), brother.Stampanti().Count)
        Assert.True(dymo.Count() > 0)
        ' Checked before the failing print so the fault below can only come from it.
        Assert.Empty(faults)
        ' The template file does not exist; queue(1) is the first label, as a Collection is
        ' 1-based.
        brother.Stampa("nessuna-etichetta.lbx", DirectCast(queue(1), S.Etichetta).ID)
        Assert.Contains(faults, Function(f) f.StartsWith("DORSAZA.SDK.Net.COM.Etichettatrici_Brother"))
    End Sub

    <Fact>
    Public Sub Report_MagazzinoConPrezzi_ShowsItsOwnTemplate()
        Dim template As String = Path.Combine(Path.GetTempPath(), "com-conprezzi.mrt")
        ' A minimal report whose name ConPrezzi shows up in the viewer title, proving this
        ' template was used.
        File.WriteAllText(template, "<StiSerializer application=""StiReport""><ReportName>ConPrezzi</ReportName></StiSerializer>")
        Dim settings = Com(Of C.Impostazioni)()
        Dim id As Integer = Com(Of C.Istanza)().get_IstanzaLocaleID()
        settings.set(id, "ReportName", "Magazzino Con Prezzi," & template.Replace("/", "\")) ' "/" parts the entries
        ' Clearing the settings cache makes the report read the new ReportName.
        settings.Cache_Clear()
        Com(Of C.Report)().Magazzino_print_MagazzinoConPrezzi("COMT")
        Assert.Empty(faults)
        ' Single also fails if two previews are open; closing it keeps other tests from seeing it.
        Dim viewer = System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Single(Function(f) f.Text = "Preview - ConPrezzi")
        viewer.Close()
    End Sub

    <Fact>
    Public Sub Impostazioni_SettingStationSoundAndLogPassCode()
        Dim istanza = Com(Of C.Istanza)(), settings = Com(Of C.Impostazioni)()
        Dim id As Integer = istanza.get_IstanzaLocaleID()
        Assert.True(istanza.exists(istanza.get_IstanzaLocale()))
        ' Set to 21 and read back, then restored to 22 so the shared database keeps its usual
        ' rate.
        settings.set(id, "IVA", 21)
        settings.Cache_Clear()
        Assert.Equal(21, CInt(settings.get(id, "IVA")))
        settings.set(id, "IVA", 22)
        settings.set_UltimoProdottoCercato(424242)
        ' set_UltimoProdottoCercato stores the code as the first entry of the product history.
        Assert.Equal(424242, CInt(settings.get(id, "ProductHistory_1")))
        settings.set(id, E.Impostazioni.Sounds, False)
        ' With sounds turned off, playing a sound must still raise no fault.
        Com(Of C.Helper)().PlaySound(E.SoundType.MESSAGE)
        Assert.Empty(faults)
        settings.LogConnections("sbagliato")
        ' A wrong pass code raises exactly one fault from Impostazioni.
        Assert.Equal({"DORSAZA.SDK.Net.COM.Impostazioni: Pass code errato"}, faults)
    End Sub

    <Fact>
    Public Sub Servizi_GetAndExists()
        Dim code As String = "S" & Guid.NewGuid.ToString("N").Substring(0, 6)
        ' Inserted with direct SQL, so the COM class only reads it.
        Query("INSERT INTO Servizi (Codice_Servizio, Descrizione, PubblicosenzaIVA, IVA) VALUES (@p0, 'Riparazione', 12.5, 22)", code)
        Dim servizi = Com(Of C.Servizi)()
        Assert.True(servizi.exists(code))
        Assert.Equal("Riparazione", servizi.get(code).Descrizione)
        Assert.Empty(faults)
        ' information_schema opens for any user and holds no Servizi: the statement itself fails
        Dim wrong As String = TestDb.ConnectionString().Replace("Database=DORSAZA", "Database=information_schema")
        servizi.ConnectionString = wrong
        ' The failed statement gives False and one detail carrying route, connection string and
        ' the SQL with the code written in.
        Assert.False(servizi.exists(code))
        Assert.Equal({"Servizi.Exists | " & wrong & " | SELECT IDServizio FROM [Servizi] WHERE [Codice_servizio] = '" & code & "'"}, details)
    End Sub

    <Fact>
    Public Sub Lavorativi_WorkedDay_TwiceIsRefusedWithAMessage()
        Dim lavorativi = Com(Of C.Lavorativi)()
        ' A fixed past day, deleted first so that the first set succeeds on every run.
        Dim day As New Date(2002, 3, 4)
        lavorativi.Delete(day)
        Assert.True(lavorativi.set(day, "inventario"))
        ' The second set for the same day is refused and explained through the Message event.
        Assert.False(lavorativi.set(day))
        Assert.Equal({"Giorno lavorativo già esistente!"}, messages)
        ' Exactly once: the refused set added no duplicate.
        Assert.Equal(1, lavorativi.get_Giorni().Cast(Of Date)().Count(Function(d) d = day))
        Assert.True(lavorativi.Delete(day))
        Assert.False(lavorativi.exists(day))
        Assert.Empty(faults)
    End Sub

    <Fact>
    Public Sub Barcode_AndEncryption_WithThePassCode()
        Dim barcode = Com(Of C.Barcode)()
        ' Weights 1,3 from the left: 4+0+3+1+3+9 = 20, (0+6+8+3+3+3) × 3 = 69, total 89, so the
        ' check digit is (10 − 9) mod 10 = 1.
        Assert.Equal("4006381333931", barcode.EAN13_validate("400638133393"))
        ' 13 digits, the first being the requested 8.
        Assert.Matches("^8\d{12}$", barcode.EAN13_generate(False, 8))
        Dim enc = Com(Of C.Encryption)()
        Dim secret As String = enc.Encrypt("dati riservati", "<COM_PASSCODE>")
        Assert.NotEqual("dati riservati", secret)
        Assert.Equal("dati riservati", enc.Decrypt(secret, "<COM_PASSCODE>"))
        Assert.Empty(faults)
        ' A wrong pass code gives an empty string and one fault, not the text.
        Assert.Equal("", enc.Decrypt(secret, "sbagliato"))
        Assert.Equal({"DORSAZA.SDK.Net.COM.Encryption: Pass code errato"}, faults)
    End Sub

    <Fact>
    Public Sub Giacenze_AndIdentita_OfAnItem()
        Item(Com(Of C.Magazzino)(), "COMT5", 7)
        Dim giacenze = Com(Of C.Giacenze)()
        ' Update rebuilds the stock figures so the 7 just saved can be read for today.
        giacenze.Update()
        Assert.Equal(7, giacenze.get("COMT5", Today).Quantita)
        Dim identita = Com(Of C.Identita)()
        Dim seriale As String = identita.get_Nuovo_EAN13()
        ' The new EAN-13 becomes the serial of item COMT5, found again by exists and by get.
        Assert.True(identita.set(New S.Identita With {.CodiceMagazzino = "COMT5", .CodiceSeriale = seriale}))
        Assert.True(identita.exists(seriale))
        Assert.Equal("COMT5", identita.get(codiceSeriale:=seriale).CodiceMagazzino)
        Assert.Empty(faults)
    End Sub

End Class
