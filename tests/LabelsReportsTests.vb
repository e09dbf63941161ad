Imports System.IO
Imports System.Windows.Forms
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports Xunit

''' <summary>Label queue, label printers (DYMO, Brother stand-ins) and reports (Stimulsoft stand-in) of the SDK (022).</summary>
Public Class LabelsReportsTests
    Private ReadOnly cs As String = TestDb.ConnectionString()
    ' Codes of this run, so that rows of other runs and tests do not count.
    Private ReadOnly k As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly dir As String = NewFolder()

    Private Function NuovoArticolo(ByVal codice As String, Optional ByVal marca As String = "", Optional ByVal fornitore As String = "") As Boolean
        Return New Magazzino(cs).Set(New Strutture.Articolo With {.Codice = codice, .Descrizione = "Articolo " & codice, .Quantita = 10, .IVA = 22, .ListinoNoIVA = 5D,
                                                                 .MarcaProduttrice = marca, .Fornitore = New Strutture.Contatto With {.RagioneSociale = fornitore}})
    End Function

    ''' <summary>The queue as position and code (this run's suffix cut), e.g. "2A".</summary>
    Private Function Coda(ByVal et As Etichette) As String()
        Return et.Get_Etichette().Select(Function(e) e.Posizione & e.Codice.Replace(k, "")).ToArray
    End Function

    <Fact>
    Public Sub Queue_ItemsAndBlanks_MoveRenumberListDelete()
        Dim et As New Etichette(cs)
        et.Delete_ALL()
        Assert.True(NuovoArticolo("A" & k))
        et.Set(New Strutture.Etichetta With {.Codice = "A" & k}, 2)
        et.Set(New Strutture.Etichetta With {.Codice = "B" & k})
        et.set_CodaEtichettaVuota(1, 2)
        Assert.Equal({"1A", "2", "3A", "4B"}, Coda(et))
        Assert.Equal("Articolo A" & k, et.Get_Etichette()(0).Articolo.Descrizione)

        Dim spostata As Integer = et.Set_PosizioneEtichetta(4, Enums.PosizioneEtichetta.Indietro)
        Assert.Equal({"1A", "2", "3B", "4A"}, Coda(et))
        Assert.Equal("B" & k, et.Get(spostata).Codice)
        ' Blank labels (Codice TAB) are left out on request.
        Assert.Equal({"A", "B", "A"}, et.Get_Etichette(Nothing, True).Select(Function(e) e.Codice.Replace(k, "")))

        et.Delete(et.Get_Etichette()(1).ID)
        Assert.Equal({"1A", "2B", "3A"}, Coda(et))
    End Sub

    ''' <summary>Without a current user, adding blanks or moving a label emptied the queue and put nothing back.</summary>
    <Fact>
    Public Sub Queue_NoCurrentUser_KeepsTheQueue()
        Dim et As New Etichette(cs), sic As New Sicurezza(cs)
        Dim messaggi As New List(Of String)
        AddHandler et.Message, Sub(m) messaggi.Add(m)
        et.Delete_ALL()
        et.Set(New Strutture.Etichetta With {.Codice = "A" & k})
        et.Set(New Strutture.Etichetta With {.Codice = "B" & k})

        Dim io = sic.Get_UtenteCorrente()
        et.Database.Wrapper.Execute("INSERT INTO Sicurezza (Utente, Password, Abilitato) VALUES ('U" & k & "', '', 1)")
        Assert.True(sic.validate_Utente("U" & k, ""))
        et.Database.Wrapper.Execute("DELETE FROM Sicurezza WHERE Utente = 'U" & k & "'")
        Try
            et.set_CodaEtichettaVuota(1)
            Assert.Equal(0, et.Set_PosizioneEtichetta(2, Enums.PosizioneEtichetta.Indietro))
            Assert.Equal({"1A", "2B"}, Coda(et))
            Assert.Equal({"Nessun utente definito", "Nessun utente definito"}, messaggi)
        Finally
            Assert.True(sic.validate_Utente(io.User, io.Password))
        End Try
    End Sub

    <Fact>
    Public Sub Printers_DymoAndBrotherRecordTheQueuedLabels()
        Environment.SetEnvironmentVariable("DORSAZA_PRINTER_OUT", dir)
        Environment.SetEnvironmentVariable("DORSAZA_DYMO_PRINTERS", "DYMO 450;DYMO 450 Twin Turbo")
        Environment.SetEnvironmentVariable("DORSAZA_BROTHER_PRINTERS", "Brother QL-700")
        Try
            Dim dymoFile As String = Path.Combine(dir, "prezzo.label"), brotherFile As String = Path.Combine(dir, "prezzo.xml")
            File.WriteAllText(dymoFile, "<DieCutLabel><ObjectInfo><TextObject><Name>Codice</Name></TextObject></ObjectInfo><ObjectInfo><TextObject><Name>EAN13</Name></TextObject></ObjectInfo><ObjectInfo><TextObject><Name>Articolo.Descrizione</Name></TextObject></ObjectInfo></DieCutLabel>")
            File.WriteAllText(brotherFile, "<document><object objectName=""Codice""/><object objectName=""EAN13""/><object objectName=""Articolo.Descrizione""/></document>")
            Dim et As New Etichette(cs)
            et.Delete_ALL()
            Assert.True(NuovoArticolo("P" & k))
            et.Set(New Strutture.Etichetta With {.Codice = "P" & k, .EAN13 = "8001234567895"})
            et.set_CodaEtichettaVuota(1)

            Dim dymo As New Etichettatrici.Dymo_SDK(cs), brother As New Etichettatrici.Brother(cs)
            Assert.Equal({"DYMO 450", "DYMO 450 Twin Turbo"}, dymo.Stampanti)
            Assert.Equal((2, 1), (dymo.Count, brother.Count))
            Assert.Equal({"Brother QL-700"}, brother.Stampanti)
            For Each etichetta As Strutture.Etichetta In et.Get_Etichette()
                dymo.Stampa(dymoFile, etichetta.ID)
                brother.Stampa(brotherFile, etichetta.ID)
            Next

            ' DYMO gets the EAN13 without its check digit; Brother gets it whole.
            Dim campi = Function(stampante As String) File.ReadAllLines(Path.Combine(dir, stampante & ".txt")).Select(Function(l) String.Join(" ", l.Split(ControlChars.Tab).Skip(2))).ToArray
            Assert.Equal({"Codice=P" & k & " EAN13=800123456789 Articolo.Descrizione=Articolo P" & k, "Codice= EAN13= Articolo.Descrizione="}, campi("DYMO 450"))
            Assert.Equal({"Codice=P" & k & " EAN13=8001234567895 Articolo.Descrizione=Articolo P" & k, "Codice= EAN13= Articolo.Descrizione="}, campi("Brother QL-700"))
        Finally
            Environment.SetEnvironmentVariable("DORSAZA_PRINTER_OUT", Nothing)
            Environment.SetEnvironmentVariable("DORSAZA_DYMO_PRINTERS", Nothing)
            Environment.SetEnvironmentVariable("DORSAZA_BROTHER_PRINTERS", Nothing)
        End Try
    End Sub

    ''' <summary>A template per name, and the "ReportName" setting ("name,path/name,path..."; the paths written with "\", as "/" parts the entries; Mono reads them with MONO_IOMAP=all, as run.sh sets).</summary>
    Private Sub Modelli(ByVal ParamArray nomi As String())
        Dim voci As New List(Of String)
        For Each nome As String In nomi
            Dim file As String = Path.Combine(dir, nome & ".mrt")
            IO.File.WriteAllText(file, "<StiSerializer application=""StiReport""><ReportName>" & nome & "</ReportName><Page1><Components>" &
                                 "<Text_Report_Header1 type=""Text""><Name>Text_Report_Header1</Name><Text>Intestazione</Text></Text_Report_Header1></Components></Page1></StiSerializer>")
            voci.Add(nome & "," & file.Replace("/", "\"))
        Next
        Dim settings As New Impostazioni(cs)
        settings.set("ReportName", String.Join("/", voci))
        settings.Cache_Clear()
    End Sub

    ''' <summary>Runs a report entry; returns the rows of the viewer's grid of that data source, and the texts of the report, then closes the viewer.</summary>
    Private Function Mostrato(ByVal nome As String, ByVal fonte As String, ByVal voce As Action) As (Righe As IList, Testi As String)
        voce()
        Dim viewer As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Preview - " & nome)
        Dim pagine = viewer.Controls.OfType(Of TabControl).Single.TabPages.Cast(Of TabPage)
        Dim righe = DirectCast(DirectCast(pagine.Single(Function(p) p.Text = fonte).Controls(0), DataGridView).DataSource, IList)
        Dim testi As String = String.Join("|", DirectCast(pagine.First.Controls(0), ListBox).Items.Cast(Of String))
        viewer.Close()
        Return (righe, testi)
    End Function

    <Fact>
    Public Sub Reports_EachEntryShowsItsTemplateWithItsData()
        Dim magazzino As New Dictionary(Of String, String) From {{"MagazzinoCategorie", "Magazzino Per Categorie"}, {"MagazzinoConPrezzi", "Magazzino Con Prezzi"},
            {"MagazzinoNormale", "Magazzino Normale"}, {"MagazzinoCategorieAvanzato", "Magazzino Per Categorie Avanzato"}, {"MagazzinoFornitori", "Magazzino Per Fornitori"},
            {"MagazzinoMarche", "Magazzino Per Marche"}, {"MagazzinoMarcheConPrezzi", "Magazzino Per Marche E Prezzi"}, {"MagazzinoMarcheAvanzato", "Magazzino Per Marche Avanzato"},
            {"MagazzinoDeposito", "Magazzino Per Deposito"}}
        Modelli({"Giornale", "Giornale_per_marche", "Giornale_per_articolo", "Giornale_per_cliente", "Giornale_per_fornitore", "ScontrinoNonFiscale", "Globale", "Varianti", "Fattura"}.
                Concat(magazzino.Values).Concat(Enumerable.Range(1, 11).Select(Function(x) "DORSAZA_modello_etichette_" & x)).ToArray)

        Assert.True(NuovoArticolo("R" & k, "M" & k, "F" & k))
        Assert.True(NuovoArticolo("RZ" & k))
        Dim idt As New Identita(cs)
        Assert.True(idt.Set(New Strutture.Identita With {.CodiceMagazzino = "R" & k, .CodiceSeriale = "VR" & k, .Taglia = New Strutture.Articolo.Dettagli.Taglia With {.Taglia = "XL"}}))
        Assert.True(idt.Set(New Strutture.Identita With {.CodiceMagazzino = "RZ" & k, .CodiceSeriale = "VZ" & k, .Taglia = New Strutture.Articolo.Dettagli.Taglia With {.Taglia = "S"}}))
        Dim banco As New Banco(cs)
        Dim sessione As Integer = New Random().Next(100000, 999999)
        Dim riga = banco.RiempieDaMagazzino("R" & k)
        riga.Quantita = 2 : riga.Cliente.RagioneSociale = "C" & k : riga.Sessione = sessione
        Assert.True(banco.Vendita(riga))

        Dim vendite = Function(r As (Righe As IList, Testi As String)) r.Righe.Cast(Of Strutture.ArticoloBanco).Select(Function(a) a.Codice & " x" & a.Quantita).ToArray
        Dim venduto As String() = {"R" & k & " x2"}
        Assert.Equal(venduto, vendite(Mostrato("Giornale_per_marche", "Banco", Sub() Report.Reports.Banco.print_VenditeMarca("M" & k))))
        Assert.Equal(venduto, vendite(Mostrato("Giornale_per_articolo", "Banco", Sub() Report.Reports.Banco.print_VenditeArticolo("R" & k))))
        Assert.Equal(venduto, vendite(Mostrato("Giornale_per_cliente", "Banco", Sub() Report.Reports.Banco.print_VenditeCliente("C" & k))))
        Assert.Equal(venduto, vendite(Mostrato("Giornale_per_fornitore", "Banco", Sub() Report.Reports.Banco.print_VenditeFornitore("F" & k))))
        Assert.Equal(venduto, vendite(Mostrato("ScontrinoNonFiscale", "Banco", Sub() Report.Reports.Banco.print_VenditeSessione(sessione))))
        Dim giornale = Mostrato("Giornale", "Banco", Sub() Report.Reports.Banco.print_Vendite("SELECT * FROM Banco WHERE Codice = 'R" & k & "'", "Vendite R"))
        Assert.Equal(venduto, vendite(giornale))
        Assert.Equal("Text_Report_Header1: Vendite R", giornale.Testi)

        Dim articoli = Function(r As (Righe As IList, Testi As String)) r.Righe.Cast(Of Strutture.Articolo).Select(Function(a) a.Codice).ToArray
        For Each voce In magazzino
            Dim metodo = GetType(Report.Reports.Magazzino).GetMethod("print_" & voce.Key)
            Assert.Equal({"R" & k}, articoli(Mostrato(voce.Value, "Magazzino", Sub() metodo.Invoke(Nothing, {"R" & k}))))
        Next
        Assert.Equal({"R" & k}, articoli(Mostrato("Globale", "Magazzino", Sub() Report.Reports.Magazzino.print_Globale("SELECT * FROM Magazzino WHERE Codice = 'R" & k & "'"))))
        ' Identita.print takes only the variants whose item code starts with its wildcards.
        Assert.Equal({"R" & k & " XL"}, Mostrato("Varianti", "Identita", Sub() Report.Reports.Identita.print("R" & k)).Righe.Cast(Of Strutture.Identita).
                     Select(Function(i) i.CodiceMagazzino & " " & i.Taglia.Taglia))

        Dim et As New Etichette(cs)
        et.Delete_ALL()
        et.Set(New Strutture.Etichetta With {.Codice = "R" & k})
        For x As Integer = 1 To 11
            Dim metodo = GetType(Report.Reports.Etichette).GetMethod("print_modello_etichette_" & x)
            Assert.Equal({"R" & k}, Mostrato("DORSAZA_modello_etichette_" & x, "Etichette", Sub() metodo.Invoke(Nothing, Nothing)).Righe.Cast(Of Strutture.Etichetta).Select(Function(e) e.Codice))
        Next

        Dim documenti As New Documenti(cs)
        Assert.True(documenti.Set(New Strutture.Documento With {.Numero = "D" & k, .Flusso = Enums.DocumentoFlusso.Uscita, .TipoDocumento = "Fattura", .DataDocumento = Today,
                                                                 .DestinatarioPrincipale = New Strutture.Contatto With {.RagioneSociale = "C" & k, .TipoContatto = "Cliente"}}))
        Dim fattura As Strutture.Documento = documenti.Get("D" & k, Enums.DocumentoFlusso.Uscita)
        Assert.Equal({"D" & k}, Mostrato("Fattura", "Documento", Sub() Report.WinForms.Documenti(Report.Get_ReportName("Fattura"), Report.Action.Show, fattura)).
                     Righe.Cast(Of Strutture.Documento).Select(Function(d) d.Numero))
    End Sub

    <Fact>
    Public Sub Report_NameMissingFromTheSetting_GivesTheError()
        Modelli("Giornale")
        Dim ex = Assert.Throws(Of Exception)(Sub() Report.Reports.Banco.print_VenditeArticolo("R" & k))
        Assert.Equal("Parametro File report mancante", ex.Message)
    End Sub
End Class
