Imports System.Windows.Forms
Imports Xunit
Imports DALVOTEC.Business.DF_MiniOffice
Imports DALVOTEC.Business.DF_MiniOffice.Utilities

Public Class MiniOfficeTests

    ''' <summary>
    ''' Builds fresh registry data on every call, so no test can change another's input; the
    ''' birthplace is given only by its code, with no name.
    ''' </summary>
    Private Shared Function Rossi() As CodiceFiscale.Anagrafici
        Return New CodiceFiscale.Anagrafici With {.Cognome = "Rossi", .Nome = "Mario", .DataNascita = New Date(1980, 1, 1),
            .Sesso = CodiceFiscale.Sesso.Maschio, .LuogoNascita = New Types.ComuneCodiceFiscale With {.CodiceComune = "H501"}}
    End Function

    <Fact>
    Public Sub CodiceFiscale_ComputedFromBirthplaceCode_IsChecked_WrongOneRefused()
        ' Under the Codice Fiscale standard the first 15 characters follow from the input: RSS
        ' from the surname's consonants, MRA from the name, 80 for the year, A for January, 01 for
        ' the day of a male, then the birthplace code. The last character is the check letter.
        Dim CF As String = CodiceFiscale.CodiceFiscale.CodiceFiscale(Rossi())
        Dim Verifica As New CodiceFiscale.CodiceFiscale
        Assert.Equal("RSSMRA80A01H501U", CF)
        Assert.True(Verifica.check(CF))
        ' These are the same 15 characters with another final letter, so only the check letter can
        ' tell the two codes apart.
        Assert.False(Verifica.check("RSSMRA80A01H501A"))
    End Sub

    <Fact>
    Public Sub CodiceFiscale_Omocodia_LettersInDigitPositions_AreAccepted()
        ' Omocodia: letters stand for digits (U = 8, P = 3, V = 9) and the check letter counts them.
        Dim Verifica As New CodiceFiscale.CodiceFiscale
        ' Here only the last digit of the birthplace code is a letter, while the next code
        ' replaces all three. Its check letter changes from K to T because the check runs over the
        ' characters as written.
        Assert.True(Verifica.check("SPSGNR75S05F83VK"))
        Assert.True(Verifica.check("SPSGNR75S05FUPVT"))
    End Sub

    <Fact>
    Public Sub CodiceFiscale_Check_TakesALowercaseCode_RefusesALongerOne()
        Dim Verifica As New CodiceFiscale.CodiceFiscale
        ' A lowercase code passes, so check ignores case. One extra character fails even though
        ' the first 16 characters make a valid code.
        Assert.True(Verifica.check("rssmra80a01h501u"))
        Assert.False(Verifica.check("RSSMRA80A01H501UX"))
    End Sub

    <Fact>
    Public Sub PartitaIVA_CheckDigit()
        Dim PI As New PartitaIVA.PartitaIVA
        ' The expected results agree with the standard check digit. Take the first ten digits
        ' 0074311015: the odd positions 0+7+3+1+1 give 12. The even positions 0,4,1,0,5 are
        ' doubled to 0,8,2,0,10, and 10 becomes 1, giving 11. The total is 23, and (10 − 3) mod 10
        ' = 7, the last digit.
        Assert.True(PI.VerificaPartitaIVA("00743110157"))
        Assert.False(PI.VerificaPartitaIVA("00743110158"))
        Assert.False(PI.VerificaPartitaIVA("0074311015A"))
    End Sub

    <Fact>
    Public Sub Registration_WrongSerial_LeavesDemo_AndVersionIsTheAssemblys()
        ' The serial is refused and demo stays on. version is read from the assembly that declares
        ' Registration.
        Assert.False(Registration.register("4DF23-3239D-00015-74FF8-332E782E78-84DD-4E98-DEFD"))
        Assert.True(Registration.isDemo)
        Assert.Equal(GetType(Registration).Assembly.GetName.Version.ToString, Registration.version())
    End Sub

    <Fact>
    Public Sub Demo_CapsEverySearch()
        ' Puts the shared Registration into demo mode; the COM test shows this call returns False
        ' and leaves isDemo True. The state outlives this test, so later tests in this class also
        ' run in demo unless they register again.
        Registration.register("demo")
        Dim SE As New Search.Engine
        ' Top is set to 500, yet in demo the default reading for that kind gives 10. A kind never
        ' set also reads 10, while a reading with Trovati:=True returns the stored 500.
        SE.Banche.Top(Types.Kind.Banche) = 500
        Assert.Equal(10, SE.Banche(Types.Kind.Banche))
        Assert.Equal(10, SE.PrefissiTelefoniciNazionali(Trovati:=False))
        Assert.Equal(500, SE.Banche(Trovati:=True))
    End Sub

    <Fact>
    Public Sub Searches_WithFilterAndSort_AsListAndDataSet_OnTheHeldData()
        Dim SE As New Search.Engine
        SE.Banche.Istituto = "Monte" : SE.Banche.Localita = "Siena" : SE.Banche.Sort = Search.Parameters.Banche.SortBy.Istituto
        SE.ComuniCodiciCatastali.Comune = "Foggia" : SE.ComuniCodiciCatastali.Sort = Search.Parameters.ComuniCodiciCatastali.SortBy.Comune
        SE.ComuniCodiciFiscali.Comune = "Foggia" : SE.ComuniCodiciFiscali.Sort = Search.Parameters.ComuniCodiciFiscali.SortBy.Comune
        SE.ComuniCodiciPostali.Comune = "Foggia" : SE.ComuniCodiciPostali.Toponimo = "Roma" : SE.ComuniCodiciPostali.Sort = Search.Parameters.ComuniCodiciPostali.SortBy.Comune
        SE.PrefissiTelefoniciNazionali.DistrettoTelefonico = "Foggia" : SE.PrefissiTelefoniciNazionali.Sort = Search.Parameters.PrefissiTelefoniciNazionali.SortBy.DistrettoTelefonico
        SE.PrefissiTelefoniciInternazionali.Paese = "Egitto" : SE.PrefissiTelefoniciInternazionali.Sort = Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Paese
        ' Each search takes the whole engine and reads only its own parameter set, so one engine
        ' serves all six.
        Dim R As Results.Results() = {Banche.AbiCab.search(SE), Comuni.CodiciCatastali.search(SE), Comuni.CodiciFiscali.search(SE),
                                      Comuni.CodiciPostali.search(SE), PrefissiTelefonici.Nazionali.search(SE), PrefissiTelefonici.Internazionali.search(SE)}
        ' The lists follow the same order as R, so the loop can pair each list with its result by
        ' index.
        Dim Lists As ICollection() = {R(0).List.Banche, R(1).List.ComuniCodiciCatastali, R(2).List.ComuniCodiciFiscali,
                                      R(3).List.ComuniCodiciPostali, R(4).List.PrefissiTelefoniciNazionali, R(5).List.PrefissiTelefoniciInternazionali}
        ' The data sets are hidden resources that this build does not hold: every search is empty.
        For i As Integer = 0 To 5
            Assert.Empty(Lists(i))
            Assert.Equal(0, R(i).Statistics.Found)
            ' Even with no rows, the data set keeps its table and columns, which the lines after
            ' the loop check by name and by position.
            Assert.Empty(R(i).DataSet.g.Tables(0).Rows)
        Next
        Assert.Equal("cab", R(0).DataSet.DataSet.Tables(0).Columns("cab").ColumnName)
        Assert.Equal("toponimoCap", R(3).DataSet.g.Tables(0).Columns(9).ColumnName)
    End Sub

    ' Made-up records put into the shared caches (the real data sets are absent), for the search rules.
    Private Class BancheDiProva : Inherits Banche.AbiCab
        ''' <summary>
        ''' Replaces the shared cache, reached through inheritance. Odd ids get Foggia and even ids
        ''' Siena, so n = 30 gives 15 Siena records.
        ''' </summary>
        Shared Sub Carica(ByVal n As Integer)
            Banche = New List(Of Types.Banca)
            For i As Integer = 1 To n
                Banche.Add(New Types.Banca With {.id = i, .Istituto = "Banca " & i, .Localita = If(i Mod 2 = 0, "Siena", "Foggia")})
            Next
        End Sub
    End Class

    Private Class InternazionaliDiProva : Inherits PrefissiTelefonici.Internazionali
        Shared Sub Carica()
            ' Egitto is second in insertion order, so a result that starts with it proves the sort
            ' ran.
            PrefissiTelefoniciInternazionali = New List(Of Types.PrefissoTelefonicoInternazionale) From {
                New Types.PrefissoTelefonicoInternazionale With {.id = 1, .Paese = "Italia", .Prefisso = "0039"},
                New Types.PrefissoTelefonicoInternazionale With {.id = 2, .Paese = "Egitto", .Prefisso = "0020"}}
        End Sub
    End Class

    Private Class PostaliDiProva : Inherits Comuni.CodiciPostali
        ''' <summary>
        ''' Returns the very instance held in the cache, so the test can check that a search leaves
        ''' its lists untouched.
        ''' </summary>
        Shared Function Carica() As Types.ComuneCodicePostale
            Dim c As New Types.ComuneCodicePostale With {.id = 1, .idOriginale = 1, .Comune = "Foggia", .CAP = "71121",
                .Provincia = New Types.Provincia With {.Provincia = "Foggia", .Sigla = "FG", .Regione = New Types.Regione With {.Regione = "Puglia"}},
                .Localita = New List(Of Types.Localita) From {New Types.Localita With {.Localita = "Borgo", .idOriginaleComune = 1}},
                .Toponimi = New List(Of Types.Toponimo)}
            Comuni = New List(Of Types.ComuneCodicePostale) From {c}
            Return c
        End Function
    End Class

    <Fact>
    Public Sub Banche_LocalitaCriterion_AndDemoCapMarker()
        Registration.register("demo")
        BancheDiProva.Carica(30)
        Try
            Dim SE As New Search.Engine
            SE.Banche.Localita = "Siena"
            Dim Trovate As List(Of Types.Banca) = Banche.AbiCab.search(SE).List.Banche
            Assert.Equal(10, Trovate.FindAll(Function(b) b.Localita = "Siena").Count)
            ' Only 10 of the 15 Siena records come back in demo. One more record, not in Siena,
            ' carries the limit marker as its Istituto, so the list holds 11 entries.
            Assert.Equal(Internals.FunctionsShared.LimitedMessage, Trovate.Single(Function(b) b.Localita <> "Siena").Istituto)
        Finally
            ' unLoad in Finally drops the made-up records, so later tests search the absent data
            ' again.
            Banche.AbiCab.unLoad()
        End Try
    End Sub

    <Fact>
    Public Sub Internazionali_SortedAsAsked()
        InternazionaliDiProva.Carica()
        Try
            Dim SE As New Search.Engine
            ' Both prefixes start with 00, so the criterion keeps both records and only the sort
            ' decides which comes first.
            SE.PrefissiTelefoniciInternazionali.Prefisso = "00"
            SE.PrefissiTelefoniciInternazionali.Sort = Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Paese
            Assert.Equal("Egitto", PrefissiTelefonici.Internazionali.search(SE).List.PrefissiTelefoniciInternazionali(0).Paese)
        Finally
            PrefissiTelefonici.Internazionali.unLoad()
        End Try
    End Sub

    <Fact>
    Public Sub CodiciPostali_SearchLeavesTheSharedRecords_AndRunsAfterUnLoad()
        ' Starts from an empty cache: with no data the first search finds nothing and must reload
        ' without failing.
        Comuni.CodiciPostali.unLoad()
        Dim SE As New Search.Engine
        SE.ComuniCodiciPostali.Comune = "Foggia"
        Assert.Empty(Comuni.CodiciPostali.search(SE).List.ComuniCodiciPostali)
        Dim Cached As Types.ComuneCodicePostale = PostaliDiProva.Carica()
        Try
            ' The result record has no Localita, yet the next check shows the cached record still
            ' has its one entry. So the search works on a record of its own, not on the shared
            ' one.
            Assert.Empty(Comuni.CodiciPostali.search(SE).List.ComuniCodiciPostali(0).Localita)
            Assert.Single(Cached.Localita)
            Cached.Toponimi.Add(New Types.Toponimo With {.Denominazione = "Via Roma", .idOriginaleComune = 1})
            Dim Vie As New Search.Engine
            Vie.ComuniCodiciPostali.Toponimo = "Roma"
            ' "Roma" matches "Via Roma", and the result carries that one street. The cached lists
            ' still hold exactly one entry each, so the search neither appends to them nor empties
            ' them.
            Assert.Single(Comuni.CodiciPostali.search(Vie).List.ComuniCodiciPostali.Single().Toponimi)
            Assert.Single(Cached.Localita)
            Assert.Single(Cached.Toponimi)
        Finally
            Comuni.CodiciPostali.unLoad()
        End Try
    End Sub

    <Fact>
    Public Sub CodiciPostali_ProvinciaIsTheSigla_InEitherMode()
        PostaliDiProva.Carica()
        Try
            Dim SE As New Search.Engine
            ' FG is the Sigla, not the Provincia name. The default criteria and AllFields both
            ' accept it.
            SE.ComuniCodiciPostali.Provincia = "FG"
            Assert.Equal("Foggia", Comuni.CodiciPostali.search(SE).List.ComuniCodiciPostali.Single().Comune)
            SE.ComuniCodiciPostali.CrossSearchCriteria = Types.Search.CrossSearchFieldsCriteria.AllFields
            Assert.Equal("Foggia", Comuni.CodiciPostali.search(SE).List.ComuniCodiciPostali.Single().Comune)
        Finally
            Comuni.CodiciPostali.unLoad()
        End Try
    End Sub

    <Fact>
    Public Sub Nazionali_SearchAfterUnLoad_LoadsAgain()
        PrefissiTelefonici.Nazionali.unLoad()
        Dim SE As New Search.Engine
        SE.PrefissiTelefoniciNazionali.DistrettoTelefonico = "Foggia"
        ' After unLoad, the search loads again and returns an empty list rather than an error.
        Assert.Empty(PrefissiTelefonici.Nazionali.search(SE).List.PrefissiTelefoniciNazionali)
    End Sub

    <Fact>
    Public Sub COM_Facade()
        ' The facade works on the same shared state, so every search counts zero while the data
        ' sets are absent.
        Dim C As New COM.COM
        Assert.Equal("ok", C.test())
        Assert.Equal(0, C.search_Banche(Istituto:="Monte").Count)
        Assert.Equal(0, C.search_ComuniCodiciCatastali(Comune:="Foggia").Count)
        Assert.Equal(0, C.search_ComuniCodiciPostali(Comune:="Foggia").Count)
        Assert.Equal(0, C.search_PrefissiTelefoniciNazionali(DistrettoTelefonico:="Foggia").Count)
        Assert.Equal(0, C.search_PrefissiTelefoniciInternazionali(Paese:="Egitto").Count)
        Assert.Equal(0, C.list_Banche().Count)
        Assert.False(C.register("demo"))
        Assert.True(C.isDemo())
        Assert.Equal(Registration.version(), C.version())
        Dim Chiuso As Boolean = False
        ' The handler sets a local flag that is read right after ChiudiLayout, so the event must
        ' be raised before that call returns.
        AddHandler C.ChiusuraLayout, Sub() Chiuso = True
        C.VisualizzaLayout()
        C.ChiudiLayout()
        Assert.True(Chiuso)
    End Sub

    ''' <summary>The sample's Codice Fiscale button, its prompts answered with this date and birthplace code.</summary>
    Private Shared Function SampleCodiceFiscale(nascita As String, comune As String) As String
        ' Keys are the prompt labels' texts. A prompt with any other text is still confirmed with
        ' OK, with its box left as it is.
        Dim risposte As New Dictionary(Of String, String) From {{"Data di nascita?", nascita}, {"Codice del comune di nascita?", comune}}
        Using F As New WindowsApplication_Sample1.Form1
            F.Show()
            CloseWindows(Sub() CallHidden(F, "Button_CodiceFiscale_Click", Nothing, EventArgs.Empty),
                         Function(box)
                             Dim risposta As String = Nothing
                             ' Takes the first Label as the question and writes the answer into
                             ' the first TextBox.
                             If risposte.TryGetValue(box.Controls.OfType(Of Label).First().Text, risposta) Then box.Controls.OfType(Of TextBox).First().Text = risposta
                             box.DialogResult = DialogResult.OK
                             Return Nothing
                         End Function)
            ' Find with True also searches nested containers. The text is read before Using
            ' disposes the form.
            Return F.Controls.Find("TextBox_results", True)(0).Text
        End Using
    End Function

    <Fact>
    Public Sub Sample_CodiceFiscale_GivesTheCodeOrSaysWhyNot()
        ' RSSMRA, then 92, L for July and 23 for the day, then the birthplace code and any check
        ' letter. A space must follow, so further text after the code is allowed.
        Assert.Matches("^RSSMRA92L23H501. ", SampleCodiceFiscale("23/07/1992", "H501"))
        ' February 31 is refused, and the message echoes the input instead of giving a code.
        Assert.Equal("Data di nascita non valida (gg/mm/aaaa): 31/02/1992", SampleCodiceFiscale("31/02/1992", "H501"))
        Assert.StartsWith("Object reference not set to an instance of an object", SampleCodiceFiscale("23/07/1992", ""))
    End Sub

    <Fact>
    Public Sub Sample_Starts_InDemo()
        Using F As New WindowsApplication_Sample1.Form1
            F.Show()
            ' DoEvents lets the messages queued by Show run before the label is read, so Visible
            ' reflects the form's startup.
            Application.DoEvents()
            Assert.True(F.Controls.Find("Label_Demo", True)(0).Visible)
        End Using
    End Sub

End Class
