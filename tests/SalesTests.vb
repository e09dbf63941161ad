Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports Xunit

''' <summary>Counter sales, loyalty points and job cards of the SDK (022) on the MariaDB of the run script.</summary>
Public Class SalesTests
    ''' <summary>
    ''' Every SDK object in a test is built on this one connection string.
    ''' </summary>
    Private ReadOnly cs As String = TestDb.ConnectionString()
    ' Codes and names of this run, so that rows of other runs and tests do not count.
    Private ReadOnly k As String = Guid.NewGuid.ToString("N").Substring(0, 8)

    ''' <summary>
    ''' Every item gets IVA 22 and a list price of 5; only the code, stock and minimum vary. Returns
    ''' the result of Set.
    ''' </summary>
    Private Function NuovoArticolo(ByVal codice As String, ByVal quantita As Integer, Optional ByVal minima As Integer = 0) As Boolean
        Return New Magazzino(cs).Set(New Strutture.Articolo With {.Codice = codice, .Descrizione = "Articolo " & codice, .Quantita = quantita, .QuantitaMinima = minima, .IVA = 22, .ListinoNoIVA = 5D})
    End Function

    <Fact>
    Public Sub Banco_SellsTwoItemsReturnsOneAndReadsTheDay()
        Dim mag As New Magazzino(cs), idt As New Identita(cs), banco As New Banco(cs)
        Dim messaggi As New List(Of String)
        AddHandler banco.Message, Sub(m) messaggi.Add(m)
        ' Stock 10 with minimum 8: selling 3 leaves 7, below 8, which raises the under-stock
        ' message.
        Assert.True(NuovoArticolo("A" & k, 10, 8))
        Assert.True(NuovoArticolo("S" & k, 2))
        Assert.True(idt.Set(New Strutture.Identita With {.CodiceMagazzino = "S" & k, .CodiceSeriale = "SN" & k, .Stato = "Disponibile"}))

        Dim penne = banco.RiempieDaMagazzino("A" & k)
        penne.Quantita = 3 : penne.PrezzoFinaleVenditaIvato = 36.6D
        Dim orologio = banco.RiempieDaMagazzino("S" & k)
        ' IsIdentita with the serial ties the sale to the identity record, which the sale turns to
        ' Non disponibile.
        orologio.Quantita = 1 : orologio.PrezzoFinaleVenditaIvato = 122D : orologio.CodiceSeriale = "SN" & k : orologio.IsIdentita = True
        Assert.True(banco.Vendita(penne))
        Assert.True(banco.Vendita(orologio))
        Assert.Contains("Articolo sottoscorta!", messaggi)
        Assert.Equal("Non disponibile", idt.Get("", "SN" & k, "", "", "").Stato)

        Assert.True(banco.Reso(orologio.ID))
        ' A second return of the same row is refused with the message checked next.
        Assert.False(banco.Reso(orologio.ID))
        Assert.Contains("Articolo già reso: non è possibile eliminarlo, renderlo o rientrarlo nuovamente!", messaggi)

        Dim oggi = banco.Get_VenditeOdierne()
        ' Only this run's rows, whose codes end in k, are kept. They are sorted, so the check does
        ' not depend on query order.
        Assert.Equal({"A" & k & " False", "S" & k & " True"}, oggi.Where(Function(r) r.Codice.EndsWith(k)).Select(Function(r) r.Codice & " " & r.Reso).OrderBy(Function(s) s))
        ' Both sides sum every unreturned sale of today, so rows from other tests count on each
        ' side alike.
        Assert.Equal(oggi.Where(Function(r) Not r.Reso).Sum(Function(r) r.PrezzoFinaleVenditaIvato), banco.Get_VendutoGiornaliero(Today))
        ' 10 − 3 = 7. The watch was sold and then returned, so it is back at 2.
        Assert.Equal(7, mag.Get("A" & k, "", "", "").Quantita)
        Assert.Equal(2, mag.Get("S" & k, "", "", "").Quantita)
        Assert.Equal("Disponibile", idt.Get("", "SN" & k, "", "", "").Stato)
    End Sub

    ''' <summary>Get_VenditeArticolo never ran its query; the day-and-item filter lacked parentheses.</summary>
    <Fact>
    Public Sub Banco_QueriesByItemAndByDayAndItem()
        Dim banco As New Banco(cs)
        Assert.True(NuovoArticolo("Q" & k, 5))
        Dim riga = banco.RiempieDaMagazzino("Q" & k)
        riga.Quantita = 1 : riga.CodiceSeriale = "QS" & k
        Assert.True(banco.Vendita(riga))
        ' Same item with yesterday's date: the item query sees both days, while the day query sees
        ' only today's sale.
        Assert.True(banco.scriviNelBanco("Q" & k, 1, "Vendita", 5, Today.AddDays(-1), 0, "", 0, "QS" & k, False, 22, False, 0, ""))

        Assert.Equal(2, banco.Get_VenditeArticolo("Q" & k).Count)
        Assert.Equal(riga.ID, banco.Get_Banco(String.Empty, Nothing, Today, "QS" & k).Single.ID)

        ' A fractional quantity under a culture with the decimal comma.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            ' Under it-IT, 1.5F prints as 1,5. Reading back exactly 1.5 shows the value reaches
            ' the table as a number.
            Assert.True(banco.scriviNelBanco("Q" & k, 1.5F, "Vendita", 5, Today, 0, "", 0, "QF" & k, False, 22, False, 0, ""))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        Assert.Equal(1.5, CDbl(TestDb.Query("SELECT Quantità FROM Banco WHERE Seriale_codice = @p0", "QF" & k)))
    End Sub

    <Fact>
    Public Sub Fidelity_PointsForAPurchaseFollowTheFormula()
        Dim f As New Fidelity(cs), ana As New Anagrafica(cs)
        ' The promotion's window spans today, so its formulas apply to today's purchases.
        Assert.True(f.Set_Promozione(New Strutture.Fidelity.Promozione With {.Nome = "P" & k, .DataInizio = Today.AddDays(-1), .DataFine = Today.AddDays(1), .Attiva = True}))
        Dim promo = f.Get_Promozioni().Single(Function(p) p.Nome = "P" & k)
        Assert.True(f.Set_Formula(New Strutture.Fidelity.PromozioniFormula With {.Promozione = promo, .Da = 0, .A = 100, .PuntiPerUnita = 1}))
        ' The first formula covers 0 to 100 at 1 point per unit; this one covers 101 to 50000 at
        ' 2.
        Assert.True(f.Set_Formula(New Strutture.Fidelity.PromozioniFormula With {.Promozione = promo, .Da = 101, .A = 50000, .PuntiPerUnita = 2}))

        Assert.Equal(50, f.Get_PuntiCalcolati(promo.ID, 50, Today))
        ' 50 falls in the first range, giving 50 × 1 = 50; 150 falls in the second, giving 150 × 2
        ' = 300.
        Assert.Equal(300, f.Get_PuntiCalcolati(promo.ID, 150, Today))

        ' Creates the customer that ana.Get then returns as the owner of the points.
        Assert.True(ana.ControllaAnagrafica(True, True, "C" & k, "Cliente", "", "", -1, "", "", "", ""))
        Dim punti As New Strutture.Fidelity.Punto With {.Contatto = ana.Get("C" & k, "", "Cliente", "", 0), .Punti = 300, .Data = Now, .Provenienza = "Acquisto"}
        Assert.True(f.Set_Punti(punti, False))
        Assert.Equal(300, f.Get_ContattoPunti("C" & k))
        ' A name that is no customer has no points, not the balance of the first customer.
        Assert.Equal(0, f.Get_ContattoPunti("Ignoto " & k))
    End Sub

    ''' <summary>With two matching formulas the first one counts (it gave 0); ranges above 32767 are read back.</summary>
    <Fact>
    Public Sub Fidelity_OverlappingFormulasTakeTheFirst()
        Dim f As New Fidelity(cs)
        Dim messaggi As New List(Of String)
        AddHandler f.Message, Sub(m) messaggi.Add(m)
        Assert.True(f.Set_Promozione(New Strutture.Fidelity.Promozione With {.Nome = "O" & k, .DataInizio = Today, .DataFine = Today, .Attiva = True}))
        Dim promo = f.Get_Promozioni().Single(Function(p) p.Nome = "O" & k)
        Assert.True(f.Set_Formula(New Strutture.Fidelity.PromozioniFormula With {.Promozione = promo, .Da = 0, .A = 50000, .PuntiPerUnita = 2}))
        Assert.True(f.Set_Formula(New Strutture.Fidelity.PromozioniFormula With {.Promozione = promo, .Da = 100, .A = 200, .PuntiPerUnita = 3}))

        ' 150 falls in both ranges. The first formula gives 150 × 2 = 300; the second would give
        ' 450.
        Assert.Equal(300, f.Get_PuntiCalcolati(promo.ID, 150, Today))
        ' Exactly one message is raised while the points are computed.
        Assert.Single(messaggi)
        ' 50000 is read back intact even though it is above 32767, the largest Int16.
        Assert.Equal(50000, f.Get_Formule(promo.ID).First.A)
    End Sub

    <Fact>
    Public Sub Schede_JobCardGetsItemsDownPaymentAndTotals()
        Dim sc As New Schede(cs), banco As New Banco(cs)
        Assert.True(NuovoArticolo("J" & k, 5))
        Dim numero As String = sc.Get_Nuova_Scheda()
        ' SC, four digits, a slash and the current year.
        Assert.Matches("^SC\d{4}/" & Today.Year & "$", numero)
        Assert.True(sc.Set(New Strutture.Scheda With {.Numero = numero, .DataApertura = Today, .Cliente = New Strutture.Contatto With {.RagioneSociale = "J" & k, .TipoContatto = "Cliente"}}, True))
        ' Substring(2, 4) takes the four digits. Once a card is saved, the next number is one
        ' higher, for example SC0007 followed by SC0008 in the same year.
        Assert.Equal(String.Format("SC{0:0000}/{1}", CInt(numero.Substring(2, 4)) + 1, Today.Year), sc.Get_Nuova_Scheda())

        Dim riga = banco.RiempieDaMagazzino("J" & k)
        ' Links the sale to the card with a real price of 30 and a down payment given as the text
        ' 10.
        riga.Quantita = 1 : riga.PrezzoFinaleVenditaIvato = 24.4D : riga.SchedaRIF = numero : riga.RealeRIF = 30D : riga.AccontoRIF = "10"
        Assert.True(banco.Vendita(riga))
        Dim acconti As Decimal, reale As Double, diff As Decimal
        sc.get_Totali(sc.Get(numero).ID, acconti, reale, diff)
        ' The difference is reale minus acconti: 30 − 10 = 20.
        Assert.Equal((10D, 30.0, 20D), (acconti, reale, diff))
        Dim articolo = sc.Get_Articoli(numero).Single
        Assert.Equal(riga.ID, articolo.ArticoloBanco.ID)
        Assert.Equal("Movimentazione dal banco", sc.Get_Acconti(numero).Single.Note)

        ' Removing the card's only item leaves the card with no items.
        sc.Delete_ArticoloScheda(articolo.ID)
        Assert.Empty(sc.Get_Articoli(numero))
    End Sub
End Class
