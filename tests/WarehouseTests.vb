Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports S = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports Xunit

''' <summary>Warehouse jobs of the SDK (022) and program 009 on the MariaDB of the run script.</summary>
Public Class WarehouseTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own k and its codes clash
    ''' with no other test's.
    ''' </summary>
    Private ReadOnly cs As String = TestDb.ConnectionString()
    ' Codes of this run, so that rows of other runs and tests do not count.
    Private ReadOnly k As String = Guid.NewGuid.ToString("N").Substring(0, 8)

    ''' <summary>
    ''' Every item built here costs 5 net at list and 10 net to the public at 22% VAT, so its public
    ''' price with VAT is 12.2.
    ''' </summary>
    Private Function Articolo(ByVal codice As String, ByVal quantita As Integer, Optional ByVal minima As Integer = 0) As S.Articolo
        Return New S.Articolo With {.Codice = codice, .Descrizione = "Articolo " & codice, .Quantita = quantita, .QuantitaMinima = minima, .IVA = 22, .ListinoNoIVA = 5D, .PubblicoNoIVA = 10D}
    End Function

    Private Sub Sql(ByVal statement As String)
        Assert.True(New Magazzino(cs).Database.Wrapper.Execute(statement))
    End Sub

    <Fact>
    Public Sub Magazzino_FindsItemsByEveryKeyAndList()
        Dim mag As New Magazzino(cs)
        ' F holds 2 against a minimum of 5, so it counts as under stock, and it expires in 3 days
        ' within its 10-day notice, so it is listed as expiring.
        Dim a = Articolo("F" & k, 2, 5) : a.EAN13 = "EAN" & k : a.CodiceOriginale = "ORIG" & k : a.DataScadenza = Today.AddDays(3) : a.PreavvisoDataScadenza = 10
        ' Only G is fixed-quantity and red, which the blocked list and the colour search below
        ' rely on.
        Dim b = Articolo("G" & k, 9) : b.QuantitaFissa = True : b.Colore.Colore = "Rosso" & k
        Assert.True(mag.Set(a) AndAlso mag.Set(b))
        Assert.True(mag.Set_ScontoQuantita(New S.Articolo.Dettagli.ScontoQuantita With {.IDCodice = mag.Get("F" & k, "", "", "").ID, .QuantitaMinima = 10, .QuantitaMassima = 20, .ScontoPercentuale = 5}))
        Assert.True(mag.Set_Variante("F" & k, New S.Articolo.Dettagli.Colore("Blu"), New S.Articolo.Dettagli.Taglia("M"), "", 2, False, "", "8"))

        ' Get takes code, EAN-13, original code and description; each key alone, the others empty,
        ' must find F.
        For Each found In {mag.Get("F" & k, "", "", ""), mag.Get("", "EAN" & k, "", ""), mag.Get("", "", "ORIG" & k, ""), mag.Get("", "", "", "Articolo F" & k)}
            Assert.Equal("F" & k, found.Codice)
        Next
        ' An invoice numbered like the item and a history row tied to the highest invoice ID, the
        ' new one unless another run inserts at once, give F one history entry.
        Sql("INSERT INTO [Fatture Dati] (Numero, IDcontatto, Data) VALUES ('F" & k & "', 0, " & mag.Formatter.Convert.Date(Today) & ")")
        Sql("INSERT INTO [Storia degli articoli] (IDFattura, Codice) SELECT Max(IDFattura), 'F" & k & "' FROM [Fatture Dati]")
        mag.Cache_Clear()
        Dim f = mag.Get("F" & k, "", "", "")
        Assert.Equal("F" & k, f.Storia.Single.Documento.Numero)
        ' 10 net × 1.22 = 12.2.
        Assert.Equal(12.2D, f.PubblicoIVA)
        Assert.Equal(5, f.ScontiQuantita.Single.ScontoPercentuale)
        Assert.Equal(2, f.Varianti.Count)
        Dim both As New List(Of S.Articolo)
        ' k alone matches both items: F is returned and both land in the list.
        Assert.Equal("F" & k, mag.Get(both, "", "", "", k, 5).Codice)
        Assert.Equal(2, both.Count)

        Assert.Equal({"G" & k}, mag.search("", Nothing, "Rosso" & k, False, Enums.CercaCampi.Colore).Select(Function(x) x.Codice))
        ' Code search on k with quantity above 5: F holds 2 and G holds 9, so only G is left.
        Assert.Equal({"G" & k}, mag.search("", Nothing, k, True, Enums.CercaCampi.Codice, True, Enums.CercaQuantita.Maggiore, 5).Select(Function(x) x.Codice))
        Assert.Equal({"F" & k}, mag.search2(Nothing, "EAN" & k, True).Select(Function(x) x.Codice))
        Assert.Contains("G" & k, mag.search2(Nothing).Select(Function(x) x.Codice))
        Assert.Equal(2, mag.Get_Articoli("F" & k).Count + mag.Get_Articoli("G" & k).Count)
        Assert.Equal(2, mag.Get_Magazzino().Where(Function(x) x.Codice.EndsWith(k)).Count)
        Assert.Contains("G" & k, mag.Get_Articoli_Bloccati().Select(Function(x) x.Codice))
        Assert.Contains("F" & k, mag.Get_SottoScorta("", Nothing).Select(Function(x) x.Codice))
        Assert.Contains("F" & k, mag.Get_ArticoliInScadenza(Nothing).Select(Function(x) x.Codice))
        Assert.True(mag.Is_SottoScorta("F" & k))
        Assert.NotEmpty(mag.Get_Articoli(True, 2))
    End Sub

    ''' <summary>The supplier history was read by a column never written, and not the latest row; a backslash in a text was dropped on MariaDB.</summary>
    <Fact>
    Public Sub Magazzino_SavesUpdatesAndDeletesItems()
        Dim mag As New Magazzino(cs)
        Dim foto As String = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(foto, {1, 2, 3, 4})
        ' The apostrophe tests quoting; the raw SQL below writes it doubled, as S''.
        Dim a = Articolo("S'" & k, 4)
        ' Foto is a file path; Set stores the file's bytes in FotoBin, checked below as 1, 2, 3,
        ' 4.
        a.Fornitore.RagioneSociale = "Primo" & k : a.Foto = foto : a.CategoriaMerceologica = "Cat" & k
        Assert.True(mag.Set(a))
        Dim salvato = mag.Get("S'" & k, "", "", "")
        ' MariaDB reads a backslash in a string literal as an escape by default, so both
        ' backslashes, one at the very end, survive only if the text is escaped or passed as a
        ' parameter.
        salvato.Descrizione = "Tubo 3\4 zincato\" : salvato.Fornitore.RagioneSociale = "Secondo" & k
        Assert.True(mag.Set(salvato))
        Assert.Equal("Tubo 3\4 zincato\", mag.Get("S'" & k, "", "", "").Descrizione)
        ' Saving an item that already has an ID updates its row, so one row remains under the
        ' code.
        Assert.Equal(1, mag.Get_Magazzino().Where(Function(x) x.Codice = "S'" & k).Count)
        ' The latest supplier saved, Secondo, comes back whether asked by code or by ID.
        Assert.Equal("Secondo" & k, mag.Get_UltimoFornitore("S'" & k))
        Assert.Equal("Secondo" & k, mag.Get_UltimoFornitore(salvato.ID))
        Assert.Equal({1, 2, 3, 4}, CType(mag.Database.Wrapper.Get_SingleData("SELECT FotoBin FROM Magazzino WHERE Codice = 'S''" & k & "'"), Byte()))

        Assert.True(mag.Set_ScontoQuantita(New S.Articolo.Dettagli.ScontoQuantita With {.IDCodice = salvato.ID, .QuantitaMinima = 1, .QuantitaMassima = 3, .PubblicoNoIVA = 9D}))
        ' Quantity 2 falls inside the 1 to 3 range, and the public price set on the discount is
        ' what the test expects to turn ApplicaPubblico on.
        Dim sconto = mag.Get_ScontoQuantita("S'" & k, 2)
        Assert.True(sconto.ApplicaPubblico)
        mag.Delete_ScontiQuantita(sconto.ID)
        Assert.False(mag.Exists_ScontiQuantita(sconto.ID))
        Sql("INSERT INTO [Elenco Categorie Merceologiche] (CategoriaMerceologica) VALUES ('Cat" & k & "')")
        ' Delete_CategorieMerceologiche empties the whole category table, not just this run's row.
        mag.Delete_CategorieMerceologiche()
        Assert.False(mag.Database.Wrapper.Exists("SELECT IDCategoria FROM [Elenco Categorie Merceologiche]"))

        Assert.True(New Identita(cs).Set(New S.Identita With {.CodiceMagazzino = "S'" & k, .CodiceSeriale = "SN" & k, .Stato = "Disponibile"}))
        Sql("INSERT INTO [Storia degli articoli] (IDFattura, Codice) VALUES (0, 'S''" & k & "')")
        ' Deleting the item also removes its serial unit and its history rows, as the three checks
        ' below show.
        Assert.True(mag.Delete(salvato))
        Assert.False(mag.Exists("S'" & k))
        Assert.False(New Identita(cs).Exists("SN" & k))
        Assert.False(mag.Database.Wrapper.Exists("SELECT IDStoria FROM [Storia degli articoli] WHERE Codice = 'S''" & k & "'"))

        Assert.True(mag.Set(Articolo("T" & k, 1)))
        ' Delete_ALL removes every item in the shared table, including other tests' rows, and
        ' Count then reads 0.
        mag.Delete_ALL()
        Assert.Equal(0, mag.Count())
    End Sub

    <Fact>
    Public Sub Stock_MovesItemsVariantsAndSerials()
        Dim mag As New Magazzino(cs), idt As New Identita(cs)
        Assert.True(mag.Set(Articolo("M" & k, 5)))
        Assert.True(mag.AggiornaQuantita("M" & k, 2, Enums.AzioneMagazzino.Scarica))
        Assert.True(mag.AggiornaQuantita("M" & k, 10, Enums.AzioneMagazzino.Carico))
        ' 5 − 2 + 10 = 13.
        Assert.Equal(13, mag.Get("M" & k, "", "", "").Quantita)

        Assert.True(mag.Set_Variante("M" & k, New S.Articolo.Dettagli.Colore("Blu"), New S.Articolo.Dettagli.Taglia("L"), "", 3, True, "", "8"))
        Dim varianti = idt.Get_IdentitaALL(Nothing, "", "", "M" & k)
        Assert.Equal(3, varianti.Count)
        ' Quantity 3 with True gives three unit rows sharing one serial.
        Assert.Single(varianti.Select(Function(v) v.CodiceSeriale).Distinct())
        Assert.Equal({"L"}, idt.Get_Identita_Taglie("M" & k, Nothing))
        Assert.Equal({"Blu"}, idt.Get_Identita_Colori("M" & k, Nothing))
        Assert.True(idt.Set(New S.Identita With {.CodiceMagazzino = "M" & k, .CodiceSeriale = "U" & k, .Stato = "Disponibile", .IsIdentita = True}))
        Assert.True(idt.Duplica("M" & k, "U" & k, 2))
        ' Three variant rows, unit U and its two copies give 6.
        Assert.Equal(6, idt.Get_Quantita_Varianti("M" & k))

        idt.set_Scarica_Varianti("M" & k, 2, Enums.AzioneMagazzino.Scarico, "L", "Blu")
        ' Unloading 2 of size L in Blu leaves 4.
        Assert.Equal(4, idt.Get_Quantita_Varianti("M" & k))
        Assert.True(idt.Set_Stato_Seriale("U" & k, "Venduto", True, 1))
        Assert.Equal("Venduto", idt.Get("M" & k, "U" & k, "Venduto").Stato)
        ' Once U is marked sold, the count drops from 4 to 3.
        Assert.Equal(3, idt.Get_Quantita_Varianti("M" & k))
        idt.Delete("M" & k, "U" & k, False)
        Assert.False(idt.Exists("U" & k))
    End Sub

    ''' <summary>A unit saved under another item code was looked up by the new code, found nothing, and was not updated.</summary>
    <Fact>
    Public Sub Identita_MovesToAnotherItem()
        Dim idt As New Identita(cs)
        Assert.True(idt.Set(New S.Identita With {.CodiceMagazzino = "H" & k, .CodiceSeriale = "HS" & k, .Stato = "Disponibile"}))
        Dim unita = idt.Get("H" & k, "HS" & k)
        unita.CodiceMagazzino = "H2" & k : unita.Note = "Spostata"
        Assert.True(idt.Set(unita))
        Dim letta = idt.Get(unita.ID)
        Assert.Equal({"H2" & k, "Spostata"}, {letta.CodiceMagazzino, letta.Note})
        Assert.False(idt.Get_IdentitaPresenti("H" & k))
    End Sub

    ''' <summary>A TAB code was quoted as '' and never found the blank placeholder item.</summary>
    <Fact>
    Public Sub Codes_NewCodesListsAndTotals()
        Dim mag As New Magazzino(cs)
        ' The code starts with Art and the year, as Get_NuovoArticolo's codes do, so the new code
        ' below must still come out free.
        Dim a = Articolo("Art" & Today.Year & "9" & k, 2) : a.Deposito = "Dep" & k : a.Genere = "Gen" & k : a.MarcaProduttrice = "Marca" & k : a.UnitaDiMisura = "Kg" & k
        a.EAN13 = mag.Get_Nuovo_EAN13(8)
        Assert.Equal(a.EAN13, New Barcode.EAN13().Validate(a.EAN13.Substring(0, 12)))
        Assert.StartsWith("8", a.EAN13)
        Assert.True(mag.Set(a))
        Assert.True(mag.Exists(a.Codice) AndAlso mag.Exists(mag.Get(a.Codice, "", "", "").ID) AndAlso mag.Exists_EAN13(a.EAN13))
        ' With the item's own code passed, its own EAN does not count as taken.
        Assert.False(mag.Exists_EAN13(a.EAN13, a.Codice))
        ' Exists_Descrizione finds Articolo Art as part of a longer description.
        Assert.True(mag.Exists_Descrizione("Articolo Art") AndAlso Not mag.Exists_CodiceOriginale("X" & k))
        Dim nuovo As String = mag.Get_NuovoArticolo()
        Assert.Matches("^Art" & Today.Year & "\d{4,}$", nuovo)
        Assert.False(mag.Exists(nuovo))
        Assert.Equal(13, mag.Get_NewIdentita("7").Length)

        Assert.Contains(a.Codice, mag.Get_Codici())
        Assert.Contains("Dep" & k, mag.Get_Depositi(Nothing))
        Assert.Contains("Generica", mag.Get_CategorieMerceologiche(Nothing))
        Assert.Contains("Gen" & k, mag.Get_Generi(Nothing))
        Assert.Equal({"Marca" & k}, mag.Get_MarcheProduttrici(Nothing, k))
        Assert.Contains("Kg" & k, mag.Get_UnitaMisura(Nothing))
        Assert.Equal(CInt(mag.Database.Wrapper.Get_SingleData("SELECT Count(*) FROM Magazzino")), mag.Count())
        Dim noIva, medio, pubblico As Double
        mag.ValorizzaMagazzino(noIva, medio, pubblico)
        ' This item alone adds 2 × 5 = 10 at list price and 2 × 10 = 20 to the public, the bounds
        ' checked here.
        Assert.True(noIva >= 10 AndAlso pubblico >= 20)
        ' (80 − 50) / 50 = 60%, and 50 plus 60% gives 80 back.
        Assert.Equal(60.0F, mag.Get_RicaricoPercentuale(50, 80))
        Assert.Equal(80.0, mag.Get_PubblicoRicaricato(50, 60))

        Assert.Equal(mag.Get_ArticoloVuoto().ID, mag.Get(vbTab, "", "", "").ID)
    End Sub

    ''' <summary>The average valuation took the gap of the two list prices, not their sum.</summary>
    <Fact>
    Public Sub Valuation_AveragesTheTwoListPrices()
        Dim mag As New Magazzino(cs)
        Dim noIva, prima, dopo, pubblico As Double
        ' Taking the total before and after isolates this item from every other row in the table.
        mag.ValorizzaMagazzino(noIva, prima, pubblico)
        Dim v = Articolo("V" & k, 10) : v.ListinoNoIVA = 12D
        Assert.True(mag.Set(v))
        ' Raw SQL gives the last list price 8 against the list price 12, so the two differ.
        Sql("UPDATE Magazzino SET UltimoListinosenzaIVA = 8 WHERE Codice = 'V" & k & "'")
        mag.ValorizzaMagazzino(noIva, dopo, pubblico)
        Assert.Equal(100.0, dopo - prima, 6) ' 10 pieces at (12 + 8) / 2
    End Sub

    ''' <summary>Items found by their supplier skipped the quantity filter; a limit put TOP into a pattern holding an asterisk.</summary>
    <Fact>
    Public Sub Search_KeepsItsFilters()
        Dim mag As New Magazzino(cs)
        Dim a = Articolo("FQ" & k, 2) : a.Fornitore.RagioneSociale = "Forn" & k
        Assert.True(mag.Set(a) AndAlso mag.Set(Articolo("X*" & k, 1)))
        ' The item found by supplier holds 2, so the quantity-above-5 filter must leave nothing.
        Assert.Empty(mag.search("", Nothing, "Forn" & k, False, Enums.CercaCampi.Fornitore, True, Enums.CercaQuantita.Maggiore, 5))
        ' The asterisk is part of the code and must match only itself, with 5 as a limit, giving
        ' exactly one item.
        Assert.Single(mag.Get_Articoli("X*" & k, 5, Nothing))
    End Sub

    ''' <summary>Exists_EAN13 counted every scale code as taken, so the scan got a random EAN-13.</summary>
    <Fact>
    Public Sub Scale_BarcodeRewritesTheTechnicalItem()
        Dim settings As New Impostazioni(cs), mag As New Magazzino(cs)
        Dim stazione As Integer = New Istanza(cs).Get_IstanzaLocaleID()
        ' The three settings define scale prefix 2 and scale code 123 with its description, all
        ' for this station.
        settings.set("PrefissoEAN13BilanceElettroniche", 2)
        settings.set("BilanceElettroniche_Codice1", "123")
        settings.set("BilanceElettroniche_Codice1_Descrizione", "Mele " & k)
        Try
            Dim scan As String = New Barcode.EAN13().Validate("200012301250")
            ' Looking up the scan returns the technical item * and rewrites it with the scan, the
            ' configured description, a price of 12.50 with VAT and quantity 1.
            Dim pesato = mag.Get("", scan, "", "")
            Assert.Equal("*", pesato.Codice)
            Dim tecnico = mag.Get("*", "", "", "")
            Assert.Equal(scan, tecnico.EAN13)
            Assert.Equal("Mele " & k, tecnico.Descrizione)
            Assert.Equal(12.5D, System.Math.Round(tecnico.PubblicoIVA, 2))
            Assert.Equal(1, tecnico.Quantita)
            Dim riservato = Articolo("B" & k, 1) : riservato.EAN13 = scan
            ' The scan now belongs to the technical item, so another item may not take it as its
            ' EAN-13.
            Assert.False(mag.Set(riservato))
        Finally
            ' Deleting the three settings for this station in Finally keeps later tests from
            ' reading scale codes.
            For Each nome In {"PrefissoEAN13BilanceElettroniche", "BilanceElettroniche_Codice1", "BilanceElettroniche_Codice1_Descrizione"}
                settings.Delete(stazione, nome)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Mistakes_GiveTheirMessages()
        Dim mag As New Magazzino(cs), messaggi As New List(Of String)
        ' Message is raised once per refused call; the list below must match all five texts in
        ' order, and the successful Set(a) raises none.
        AddHandler mag.Message, Sub(m) messaggi.Add(m)
        Dim a = Articolo("D" & k, 1), b = Articolo("D2" & k, 1), c = Articolo("D3" & k, 1)
        a.CodiceOriginale = "DO" & k : a.EAN13 = "E" & k : b.CodiceOriginale = "DO" & k : c.EAN13 = "E" & k
        Assert.True(mag.Set(a))
        Assert.False(mag.Set(Articolo("", 1)))
        Assert.False(mag.Set(b))
        Assert.False(mag.Set(c))
        Assert.False(mag.AggiornaQuantita("NO" & k, 1, Enums.AzioneMagazzino.Carico))
        Assert.False(mag.Set_Variante("NO" & k, New S.Articolo.Dettagli.Colore, New S.Articolo.Dettagli.Taglia, ""))
        Assert.Equal({"Nessun codice articolo definito", "Codice originale già esistente!", "EAN13 già esistente!", "Attenzione articolo a quantità fissa", "Articolo non esistente!"}, messaggi)
    End Sub

    <Fact>
    Public Sub MetaArticoli_AndDailyStock()
        Dim mag As New Magazzino(cs), idt As New Identita(cs), meta As New MetaArticoli(cs), giacenze As New Giacenze(cs)
        Assert.True(mag.Set(Articolo("C1" & k, 5)) AndAlso mag.Set(Articolo("C2" & k, 3)))
        Assert.True(idt.Set(New S.Identita With {.CodiceMagazzino = "C2" & k, .CodiceSeriale = "CS" & k, .Stato = "Disponibile", .IsIdentita = True}))
        Sql("INSERT INTO MetaArticoli (Codice) VALUES ('MA" & k & "')")
        Dim idMeta As Integer = meta.Get("MA" & k).ID
        ' The meta item links C1 by its item ID and C2 through its serial unit's ID.
        Sql("INSERT INTO MetaArticoliSelezionati (IDMetaArticolo, IDCodiceMagazzino) VALUES (" & idMeta & ", " & mag.Get("C1" & k, "", "", "").ID & ")")
        Sql("INSERT INTO MetaArticoliSelezionati (IDMetaArticolo, IDidentità) VALUES (" & idMeta & ", " & idt.Get("C2" & k, "CS" & k).ID & ")")
        Assert.Equal(2, meta.Get(idMeta).MetaArticoloSelezionati.Count)

        meta.set_ScaricaMetaArticolo("MA" & k, 2)
        ' Unloading 2 meta items takes 2 from each: C1 5 → 3, C2 3 → 1, and the serial CS is no
        ' longer available.
        Assert.Equal({3, 1}, {mag.Get("C1" & k, "", "", "").Quantita, mag.Get("C2" & k, "", "", "").Quantita})
        Assert.False(idt.is_SerialeDisponibile("CS" & k))
        giacenze.Update(30)
        Assert.Equal(3, giacenze.Get("C1" & k, Today).Quantita)
        meta.set_CaricaMetaArticolo("MA" & k, 2)
        Assert.Equal({5, 3}, {mag.Get("C1" & k, "", "", "").Quantita, mag.Get("C2" & k, "", "", "").Quantita})
        Assert.True(idt.is_SerialeDisponibile("CS" & k))

        ' A second Update on the same day replaces today's rows with the restored 5 and 3.
        giacenze.Update(30)
        Assert.Equal({"C1" & k & " 5", "C2" & k & " 3"}, giacenze.Get_Giacenze(Today, "", Nothing).Where(Function(g) g.Codice.EndsWith(k)).Select(Function(g) g.Codice & " " & g.Quantita))
        Assert.True(giacenze.Exists("C2" & k, Today))
    End Sub

    ''' <summary>Program 009 deletes exactly the items at quantity 0, after two confirmations.</summary>
    <Fact>
    Public Sub EliminaArticoli_DeletesTheZeroQuantityItems()
        Dim mag As New Magazzino(cs)
        Assert.True(mag.Set(Articolo("Z1" & k, 0)) AndAlso mag.Set(Articolo("Z2" & k, 0)) AndAlso mag.Set(Articolo("P1" & k, 4)))
        ' Answers in order for the modal dialogs the form opens: Yes, No, then OK.
        Dim risposte As New Queue(Of Windows.Forms.DialogResult)({Windows.Forms.DialogResult.Yes, Windows.Forms.DialogResult.No, Windows.Forms.DialogResult.OK})
        Dim form As New EliminaArticoliQuantitaZeroMagazzino.Form_Main
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        ' Every 200 ms the tick looks for a modal window other than the form and answers it;
        ' setting DialogResult closes a modal dialog.
        AddHandler timer.Tick, Sub()
                                   Dim finestra = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).FirstOrDefault(Function(f) f IsNot form AndAlso f.Modal)
                                   If finestra IsNot Nothing AndAlso risposte.Count > 0 Then finestra.DialogResult = risposte.Dequeue()
                               End Sub
        form.Show()
        timer.Start()
        ' PerformClick runs the whole job before returning; the timer still ticks because each
        ' modal dialog runs its own message loop.
        CType(form.Controls.Find("Button_DoIt", True).Single(), Windows.Forms.Button).PerformClick()
        timer.Stop()
        Assert.Empty(risposte)
        Assert.False(mag.Exists("Z1" & k) OrElse mag.Exists("Z2" & k))
        Assert.True(mag.Exists("P1" & k))
        Assert.Contains("Eliminati articoli = ", form.Controls.Find("TextBox_Log", True).Single().Text)
        form.Close()
    End Sub
End Class
