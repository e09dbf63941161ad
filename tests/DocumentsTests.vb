Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports Xunit
Imports D = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento

''' <summary>Documents of the SDK (022): invoices, quotes, contracts, their lines, payments and due dates, on the MariaDB of the run script.</summary>
Public Class DocumentsTests
    ''' <summary>
    ''' The test database's connection string, used by every SDK object in these tests.
    ''' </summary>
    Private ReadOnly cs As String = TestDb.ConnectionString()
    ' Codes and names of this run, so that rows of other runs and tests do not count.
    Private ReadOnly k As String = Guid.NewGuid.ToString("N").Substring(0, 8)

    Private Function Nuovo(ByVal numero As String, ByVal flusso As Enums.DocumentoFlusso, ByVal tipo As String, ByVal contatto As String) As Strutture.Documento
        ' An unsaved document dated today; the causale and payment carry k, so Get_Causali and
        ' Get_TipiPagamento find only this run's values.
        Dim d As New Strutture.Documento With {.Numero = numero, .Flusso = flusso, .TipoDocumento = tipo, .DataDocumento = Today, .Causale = "Causale " & k, .Pagamento = "Bonifico " & k}
        d.DestinatarioPrincipale.RagioneSociale = contatto
        Return d
    End Function

    Private Function NuovoArticolo(ByVal codice As String, ByVal quantita As Integer) As Boolean
        ' Saves an item at 22% VAT with a net list price of 5, and gives back whether Set
        ' succeeded.
        Return New Magazzino(cs).Set(New Strutture.Articolo With {.Codice = codice, .Descrizione = "Articolo " & codice, .Quantita = quantita, .IVA = 22, .ListinoNoIVA = 5D})
    End Function

    ''' <summary>An invoice: its lines, split payment, due dates and unloading.</summary>
    <Fact>
    Public Sub Invoice_LinesSplitPaymentDueDatesAndUnload()
        Dim doc As New Documenti(cs), mag As New Magazzino(cs), idt As New Identita(cs)
        Assert.True(NuovoArticolo("A" & k, 10))
        Assert.True(NuovoArticolo("S" & k, 2))
        ' The S item gets serial SN, marked Disponibile; unloading has to change that state.
        Assert.True(idt.Set(New Strutture.Identita With {.CodiceMagazzino = "S" & k, .CodiceSeriale = "SN" & k, .Stato = "Disponibile"}))

        Dim numero As String = doc.Get_NuovoDocumento(Enums.TipiDocumento.NDC)
        ' An NDC number has the form "nnnn/year".
        Assert.Matches("^\d{4}/" & Now.Year & "$", numero)
        Dim fattura = Nuovo(numero, Enums.DocumentoFlusso.Uscita, "Fattura", "Cliente " & k)
        fattura.DataScadenza = Today.AddDays(60) : fattura.PosizionePagamento = Enums.PosizionePagamento.NonSaldata
        Assert.True(doc.Set(fattura))
        Dim id As Integer = doc.Get(numero, Enums.DocumentoFlusso.Uscita).ID
        ' The two lines are tied to the invoice in two ways: this one by IDFattura, the next by
        ' NumeroDocumento.
        Assert.True(doc.Set_ArticoloUscita(New D.ArticoloInDocumentoUscita With {.IDFattura = id, .Codice = "A" & k, .Quantita = 2, .PrezzoFinaleIvato = 36.6D, .IVA = 22}))
        Assert.True(doc.Set_ArticoloUscita(New D.ArticoloInDocumentoUscita With {.NumeroDocumento = numero, .Codice = "S" & k, .CodiceSeriale = "SN" & k, .Quantita = 1, .PrezzoFinaleIvato = 122D, .IVA = 22}))
        Assert.True(doc.Set_Pagamento(numero, Enums.DocumentoFlusso.Uscita, "", 60D, Today.AddDays(10), "acconto", Enums.PosizionePagamento.NonSaldata))
        ' 60 + 98.6 = 158.6, the whole invoice split into a deposit and a balance.
        Assert.True(doc.Set_Pagamento(numero, Enums.DocumentoFlusso.Uscita, "", 98.6D, Today.AddDays(40), "saldo", Enums.PosizionePagamento.NonSaldata))
        ' The next number is the current one plus one, padded to four digits: "0007/year" leads to
        ' "0008/year".
        Assert.Equal((CInt(numero.Substring(0, 4)) + 1).ToString("0000") & "/" & Now.Year, doc.Get_NuovoDocumento(Enums.TipiDocumento.NDC))

        Dim letto = doc.Get(id)
        Assert.Equal(Enums.TipiDocumento.NDC, letto.Avanzate.Tipo)
        Assert.Equal({"A" & k, "S" & k}, letto.ArticoliUscita.Select(Function(a) a.Codice))
        ' 36.6 + 122 = 158.6, so PrezzoFinaleIvato is the line total; as a unit price, the two A
        ' pieces would give 73.2 alone.
        Assert.Equal(158.6D, letto.TotaleDocumentoCalcolato)
        Assert.Equal({60D, 98.6D}, letto.Pagamenti.Select(Function(p) p.Importo))
        Assert.Equal(2, doc.Get_ArticoliUscita(Nothing, numero).Count)
        ' The function queries again on each call; each entry is "days left, amount", and entries
        ' run from the farthest due date to the nearest.
        Dim scadenze = Function() doc.Get_Scadenzario(Nothing, Enums.DocumentoFlusso.Uscita).Where(Function(s) s.Documento.ID = id).Select(Function(s) s.gg_Mancanti & " " & s.Importo).ToArray
        Assert.Equal({"60 0", "40 98.6", "10 60"}, scadenze())

        ' Marking the 60 deposit, due in 10 days, as paid takes it out of the schedule.
        Assert.True(doc.Set_Posizione_Pagamento_Frazionato(letto.Pagamenti(0).ID, Enums.PosizionePagamento.Saldata))
        Assert.True(doc.Set_Posizione_Documento(id, Enums.PosizionePagamento.ParzialeSaldata))
        Assert.Equal(Enums.PosizionePagamento.ParzialeSaldata, doc.Get(id).PosizionePagamento)
        Assert.Equal({"60 0", "40 98.6"}, scadenze())

        Assert.Contains(id, doc.Get_DocumentiUscitaNonScaricati(Nothing).Select(Function(x) x.ID))
        Dim comDocs As New DALVOTEC.DORSAZA.SDK.Net.COM.Documenti
        ' The COM list for the previous year must not hold today's invoice, and TopDocumenti:=1
        ' limits the list to one document.
        Assert.DoesNotContain(id, comDocs.get_DocumentiUscitaNonScaricati(AnnoDiCompetenza:=Today.Year - 1).Cast(Of Strutture.Documento).Select(Function(x) x.ID))
        Assert.Equal(1, comDocs.get_DocumentiUscitaNonScaricati(TopDocumenti:=1).Count)
        ' Unloading gives the units moved, 2 + 1 = 3: A goes from 10 to 8, S from 2 to 1, the
        ' serial becomes Non disponibile, and the sale points back to the invoice.
        Assert.Equal(3, doc.ScaricaArticoli(numero))
        Assert.Equal(8, mag.Get("A" & k, "", "", "").Quantita)
        Assert.Equal(1, mag.Get("S" & k, "", "", "").Quantita)
        Assert.Equal("Non disponibile", idt.Get("", "SN" & k, "", "", "").Stato)
        Assert.Equal(id, New Banco(cs).Get_VenditeArticolo("S" & k).Single.ProvenienteIDFattura)
        Assert.DoesNotContain(id, doc.Get_DocumentiUscitaNonScaricati(Nothing).Select(Function(x) x.ID))
        ' A second unload moves nothing, so the stock is never taken twice.
        Assert.Equal(0, doc.ScaricaArticoli(numero))
    End Sub

    ''' <summary>Quotes and contracts number apart (a new Documento was both, which Get refuses); update, copy, lists, delete.</summary>
    <Fact>
    Public Sub QuoteAndContract_NumberedApartUpdatedCopiedListedAndDeleted()
        Dim doc As New Documenti(cs)
        Dim pr As String = doc.Get_NuovoDocumento(Enums.TipiDocumento.PR)
        ' Quotes are numbered "PRnnnn/year", and contracts, which start with "CO", keep a separate
        ' count.
        Assert.Matches("^PR\d{4}/" & Now.Year & "$", pr)
        Dim preventivo = Nuovo(pr, Enums.DocumentoFlusso.Uscita, "Preventivo", "Cliente " & k)
        preventivo.Preventivo = True
        Assert.True(doc.Set(preventivo))
        Dim idPr As Integer = doc.Get(pr, Enums.DocumentoFlusso.Uscita).ID
        Assert.Equal("PR" & (CInt(pr.Substring(2, 4)) + 1).ToString("0000") & "/" & Now.Year, doc.Get_NuovoDocumento(Enums.TipiDocumento.PR))
        Assert.StartsWith("CO", doc.Get_NuovoDocumento(Enums.TipiDocumento.PRT))
        Dim riga As New D.ArticoloInDocumentoUscita With {.IDFattura = idPr, .Codice = "P" & k, .Quantita = 4, .PrezzoFinaleIvato = 10D}
        Assert.True(doc.Set_ArticoloUscita(riga))
        ' The line is read back and saved again with 5, and the later Single shows it was updated,
        ' not added.
        riga = doc.Get_ArticoliUscita(Nothing, "", idPr).Single : riga.Quantita = 5
        Assert.True(doc.Set_ArticoloUscita(riga))

        Dim letto = doc.Get(idPr)
        Assert.Equal(Enums.TipiDocumento.PreventivoCliente, letto.Avanzate.Tipo)
        letto.Causale = "Rivista " & k
        Assert.True(doc.Set(letto))
        Assert.Equal("Rivista " & k, doc.Get(idPr).Causale)
        Assert.Equal(5, doc.Get(idPr).ArticoliUscita.Single.Quantita)

        Dim ddt As String = doc.Get_NuovoDocumento(Enums.TipiDocumento.DDT)
        Assert.True(doc.Set(Nuovo(ddt, Enums.DocumentoFlusso.Uscita, "DDT", "Cliente " & k)))
        Dim idDdt As Integer = doc.Get(ddt, Enums.DocumentoFlusso.Uscita).ID
        ' Copying puts the quote's line on the DDT; set_CopiaArticoli then adds a second copy
        ' whose DocumentoRiferimento is the quote's number, while the first copy has none.
        Assert.True(doc.Copia_Documento(idPr, idDdt))
        Assert.Equal(5, doc.Get(idDdt).ArticoliUscita.Single.Quantita)
        doc.set_CopiaArticoli(idPr, idDdt, Enums.DocumentoFlusso.Uscita, False)
        Assert.Equal({"", pr}, doc.Get(idDdt).ArticoliUscita.Select(Function(a) a.DocumentoRiferimento).OrderBy(Function(x) x))

        Assert.Equal({idPr}, doc.Get_Documenti(Enums.DocumentoFlusso.Uscita, Nothing, pr, True).Select(Function(x) x.ID))
        Assert.Single(doc.Get_Documenti(Enums.DocumentoFlusso.Uscita, Nothing, "", False, False, Enums.PosizionePagamento.Tutti, Now.Year, 1))
        Assert.Equal({"Rivista " & k}, doc.Get_Causali(Nothing, "Rivista " & k))
        Assert.Equal({"Bonifico " & k}, doc.Get_TipiPagamento(Nothing, "Bonifico " & k))
        Assert.Contains(Now.Year, doc.Get_AnniDocumenti(Nothing, Enums.DocumentoFlusso.Uscita))
        Assert.Contains("DDT", doc.Get_ElencoTipiDocumento(Nothing))
        Assert.True(doc.Get_ClienteHaDocumentoAssociato(doc.Get(idDdt).DestinatarioPrincipale.ID))

        ' Deleting the quote by number removes it, and the DDT lines are then removed one by ID
        ' and then all by number.
        Assert.True(doc.Delete(pr, Enums.DocumentoFlusso.Uscita))
        Assert.False(doc.Exists(idPr))
        Dim tolta As Integer = doc.Get(idDdt).ArticoliUscita(0).ID
        doc.Delete_ArticoloInUscita(tolta)
        Assert.Single(doc.Get(idDdt).ArticoliUscita)
        Assert.Equal(0, doc.Get_ArticoloInUscita(tolta).ID)
        doc.Delete_articoli(ddt, Enums.DocumentoFlusso.Uscita, "", "")
        Assert.Empty(doc.Get(idDdt).ArticoliUscita)
    End Sub

    ''' <summary>A supplier's document: incoming lines, item history, a payment removed, then everything deleted.</summary>
    <Fact>
    Public Sub IncomingDocument_LinesHistoryPaymentAndDeleteAll()
        ' With Cache off, each Get on the warehouse reads the current rows, so the removed history
        ' shows up as empty.
        Dim doc As New Documenti(cs), mag As New Magazzino(cs) With {.Cache = False}
        Assert.True(NuovoArticolo("I" & k, 0))
        Dim numero As String = "F" & k
        Assert.True(doc.Set(Nuovo(numero, Enums.DocumentoFlusso.Ingresso, "Fattura", "Fornitore " & k)))
        Dim id As Integer = doc.Get(numero, Enums.DocumentoFlusso.Ingresso, "Fornitore " & k).ID
        Assert.True(doc.Set_ArticoloIngresso(New D.ArticoloInDocumentoIngresso With {.IDFattura = id, .Codice = "I" & k, .Quantita = 5, .ListinoNoIVA = 10D, .IVA = 22}))
        ' Assigning the code to StoriaArticolo for this document adds one history entry to the
        ' item.
        doc.StoriaArticolo(id) = "I" & k
        Assert.Equal(5, doc.Get_ArticoliIngresso(Nothing, numero, "Fornitore " & k).Single.Quantita)
        ' 5 × 10 net = 50, plus 22% VAT = 61.
        Assert.Equal(61D, doc.Get(id).TotaleDocumentoCalcolato)
        Assert.Single(mag.Get("I" & k, "", "", "").Storia)
        Assert.True(doc.Get_FornitoreHaDocumentoAssociato(doc.Get(id).DestinatarioPrincipale.ID))

        Assert.True(doc.Set_Pagamento(numero, Enums.DocumentoFlusso.Ingresso, "Fornitore " & k, 61D, Today.AddDays(30), "", Enums.PosizionePagamento.NonSaldata))
        Assert.True(doc.delete_Pagamento(doc.Get(id).Pagamenti.Single.ID))
        Assert.Empty(doc.Get(id).Pagamenti)
        doc.Delete_StoriaArticolo(numero, "Fornitore " & k, "", "I" & k)
        Assert.Empty(mag.Get("I" & k, "", "", "").Storia)
        doc.Delete_ArticoloInIngresso(doc.Get(id).ArticoliIngresso.Single.ID)
        Assert.Empty(doc.Get(id).ArticoliIngresso)

        ' Removes every document, so no incoming document is left.
        doc.Delete_ALL()
        Assert.False(doc.Exists(id))
        Assert.Empty(doc.Get_Documenti(Enums.DocumentoFlusso.Ingresso, Nothing))
    End Sub

    ''' <summary>Document and line IDs past 32767 went through Int16: unloading stopped after the stock moved, and a line was not deleted.
    ''' A code not in the warehouse was unloaded again on every call; a line with no serial stopped the unload.</summary>
    <Fact>
    Public Sub Lines_OfDocumentsWithIDsPast32767()
        Dim doc As New Documenti(cs), mag As New Magazzino(cs)
        ' IDs as a database in use soon has them; a table already past that keeps its own.
        TestDb.Query("ALTER TABLE `Fatture Dati` AUTO_INCREMENT = 40000")
        ' 40000 is past 32767, the largest Int16, so both documents and lines get larger IDs.
        TestDb.Query("ALTER TABLE `Fatture Prodotti uscita` AUTO_INCREMENT = 40000")
        Assert.True(NuovoArticolo("L" & k, 10))
        Dim numero As String = doc.Get_NuovoDocumento(Enums.TipiDocumento.NDC)
        Assert.True(doc.Set(Nuovo(numero, Enums.DocumentoFlusso.Uscita, "Fattura", "Cliente " & k)))
        Dim id As Integer = doc.Get(numero, Enums.DocumentoFlusso.Uscita).ID
        Assert.True(doc.Set_ArticoloUscita(New D.ArticoloInDocumentoUscita With {.IDFattura = id, .Codice = "L" & k, .Quantita = 3, .PrezzoFinaleIvato = 18.3D, .IVA = 22}))
        ' A code not in the warehouse, on a line with no serial at all.
        Assert.True(doc.Set_ArticoloUscita(New D.ArticoloInDocumentoUscita With {.IDFattura = id, .Codice = "NM" & k, .Quantita = 2, .PrezzoFinaleIvato = 12.2D, .IVA = 22}))
        ' The serial column is set to NULL directly, giving a line with no serial at all.
        TestDb.Query("UPDATE `Fatture Prodotti uscita` SET Seriale_codice = NULL WHERE Codice = @p0", "NM" & k)
        ' 3 + 2 = 5 units: L goes from 10 to 7, and the code not in the warehouse is still counted
        ' and recorded as one sale; a second call moves nothing.
        Assert.Equal(5, doc.ScaricaArticoli(numero))
        Assert.Equal(7, mag.Get("L" & k, "", "", "").Quantita)
        Assert.Equal(0, doc.ScaricaArticoli(numero))
        Assert.Single(New Banco(cs).Get_VenditeArticolo("NM" & k))
        ' Both lines, with IDs above 40000, have to be deleted one by one.
        doc.Delete_ArticoloInUscita(doc.Get(id).ArticoliUscita.Last.ID)
        doc.Delete_ArticoloInUscita(doc.Get(id).ArticoliUscita.Single.ID)
        Assert.Empty(doc.Get(id).ArticoliUscita)

        Assert.True(doc.Set(Nuovo("FL" & k, Enums.DocumentoFlusso.Ingresso, "Fattura", "Fornitore " & k)))
        Dim idIngresso As Integer = doc.Get("FL" & k, Enums.DocumentoFlusso.Ingresso, "Fornitore " & k).ID
        Assert.True(doc.Set_ArticoloIngresso(New D.ArticoloInDocumentoIngresso With {.IDFattura = idIngresso, .Codice = "L" & k, .Quantita = 2, .ListinoNoIVA = 10D, .IVA = 22}))
        doc.Delete_ArticoloInIngresso(doc.Get(idIngresso).ArticoliIngresso.Single.ID)
        Assert.Empty(doc.Get(idIngresso).ArticoliIngresso)
    End Sub

    ''' <summary>The checks of the code: a contact not in the registry (not created), no current user.</summary>
    <Fact>
    Public Sub Mistakes_UnknownContactAndNoCurrentUser()
        Dim doc As New Documenti(cs), sic As New Sicurezza(cs)
        Dim messaggi As New List(Of String)
        AddHandler doc.Message, Sub(m) messaggi.Add(m)
        ' The contact is not in the registry, so Set with False refuses and creates no document.
        Assert.False(doc.Set(Nuovo("X" & k, Enums.DocumentoFlusso.Uscita, "Fattura", "Ignoto " & k), False))
        Assert.False(doc.Exists("X" & k, Enums.DocumentoFlusso.Uscita))

        ' The current user is kept so that the Finally block can make it current again.
        Dim io = sic.Get_UtenteCorrente()
        ' A user is added and validated, which makes it current, and is then deleted, so no
        ' current user exists any more.
        doc.Database.Wrapper.Execute("INSERT INTO Sicurezza (Utente, Password, Abilitato) VALUES ('U" & k & "', '', 1)")
        Assert.True(sic.validate_Utente("U" & k, ""))
        doc.Database.Wrapper.Execute("DELETE FROM Sicurezza WHERE Utente = 'U" & k & "'")
        Try
            Assert.False(doc.Set_Posizione_Documento(1, Enums.PosizionePagamento.Saldata))
            Assert.Equal({"Nessun utente definito"}, messaggi)
        Finally
            ' Makes the original user current again even if an assertion above fails.
            Assert.True(sic.validate_Utente(io.User, io.Password))
        End Try
    End Sub
End Class
