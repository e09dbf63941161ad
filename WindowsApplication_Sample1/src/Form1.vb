' A Windows Forms demo for the DF_MiniOffice lookup library. Most buttons follow the same path:
' they ask for a filter through InputBox, fill one parameter group of a new Search.Engine with
' that filter and a sort key, and pass the engine to the matching Search method. They then write
' one line per returned item into TextBox_results. The tax-code button instead collects personal
' data, computes a code and checks it. Loading the form registers the library and shows the demo
' label. Handlers share no state beyond the form's controls, and each builds its own engine.
Imports DALVOTEC

Public Class Form1

    ''' <summary>
    ''' Button_CodiceFiscale_Click has no Handles clause, so this AddHandler is its only wiring. It
    ''' must come after InitializeComponent, which creates the button.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Button_CodiceFiscale.Click, AddressOf Button_CodiceFiscale_Click
    End Sub

    ''' <summary>
    ''' Formats a millisecond count for Label_Results, for example 250 becomes "250 ms".
    ''' </summary>
    Private Sub write_Elapsed(ByVal value As Long)
        Label_Results.Text = value.ToString() & " ms"
    End Sub

    ''' <summary>
    ''' Registers with the key "demo" first, so the isDemo value that sets the label's visibility is
    ''' read after registration.
    ''' </summary>
    Private Sub CheckDemo()
        Business.DF_MiniOffice.Utilities.Registration.register("demo")
        Me.Label_Demo.Visible = Business.DF_MiniOffice.Utilities.Registration.isDemo
    End Sub

    Private Sub Button_ABICAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ABICAB.Click

        ' Istanzio il motore di ricerca
        Dim SE As New Business.DF_MiniOffice.Utilities.Search.Engine

        ' InputBox returns an empty string when cancelled, so cancelling passes an empty institute
        ' filter to the search.
        SE.Banche.Istituto = InputBox("Filtra in base all'istituto?", , "Monte")
        SE.Banche.Sort = Business.DF_MiniOffice.Utilities.Search.Parameters.Banche.SortBy.istituto
        Dim RES As Business.DF_MiniOffice.Utilities.Results.Results = Business.DF_MiniOffice.Banche.AbiCab.Search(SE)

        ' The search's results are read through the list that matches the parameter group filled
        ' above (Banche).
        Dim LST As List(Of Business.DF_MiniOffice.Utilities.Types.Banca) = RES.List.Banche

        Dim SBW As String = ""

        For Each s As Business.DF_MiniOffice.Utilities.Types.Banca In LST
            ' Each bank becomes one line of the form "Istituto (Localita) ABI CAB".
            SBW &= s.Istituto & " (" & s.Localita & ") " & s.ABI & " " & s.CAB & ControlChars.NewLine
        Next

        TextBox_results.Clear()
        TextBox_results.Text = SBW

    End Sub

    ''' <summary>
    ''' Binds only the first table of DS, so DS must hold at least one table or Tables(0) throws.
    ''' </summary>
    Private Sub sketchDataGrid(ByVal DG As DataGridView, ByVal DS As DataSet)

        With DG
            .DataSource = DS.Tables(0)
            .AutoGenerateColumns = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .BorderStyle = BorderStyle.Fixed3D
        End With

    End Sub

    Private Sub Button_CodiciCatastali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CodiciCatastali.Click

        ' Istanzio il motore di ricerca
        Dim SE As New Business.DF_MiniOffice.Utilities.Search.Engine

        ' Only the Comune filter and its sort are set; other parameter groups of the engine stay
        ' untouched.
        SE.ComuniCodiciCatastali.Comune = InputBox("Filtra in base al comune?", , "Foggia")
        SE.ComuniCodiciCatastali.Sort = Business.DF_MiniOffice.Utilities.Search.Parameters.ComuniCodiciCatastali.SortBy.Comune
        Dim RES As Business.DF_MiniOffice.Utilities.Results.Results = Business.DF_MiniOffice.Comuni.CodiciCatastali.Search(SE)

        Dim LST As List(Of Business.DF_MiniOffice.Utilities.Types.ComuneCodiceCatastale) = RES.List.ComuniCodiciCatastali

        Dim SBW As String = ""

        For Each s As Business.DF_MiniOffice.Utilities.Types.ComuneCodiceCatastale In LST
            ' Each line shows the comune name followed by its Urbano value.
            SBW &= s.Comune & " " & s.Urbano & ControlChars.NewLine
        Next

        TextBox_results.Clear()
        TextBox_results.Text = SBW

    End Sub

    Private Sub Button_Comuni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Comuni.Click

        ' Istanzio il motore di ricerca
        Dim SE As New Business.DF_MiniOffice.Utilities.Search.Engine

        ' One typed value is copied into Comune, Localita and Toponimo, so a single input fills
        ' all three filter fields.
        SE.ComuniCodiciPostali.Comune = InputBox("Filtra in base al comune?", , "Foggia")
        SE.ComuniCodiciPostali.Localita = SE.ComuniCodiciPostali.Comune
        SE.ComuniCodiciPostali.Toponimo = SE.ComuniCodiciPostali.Comune
        SE.ComuniCodiciPostali.Sort = Business.DF_MiniOffice.Utilities.Search.Parameters.ComuniCodiciPostali.SortBy.comune

        Dim RES As Business.DF_MiniOffice.Utilities.Results.Results = Business.DF_MiniOffice.Comuni.CodiciPostali.search(SE)

        Dim LST As List(Of Business.DF_MiniOffice.Utilities.Types.ComuneCodicePostale) = RES.List.ComuniCodiciPostali

        Dim SBW As String = ""

        For Each s As Business.DF_MiniOffice.Utilities.Types.ComuneCodicePostale In LST
            ' Prints only how many Localita and Toponimi entries each comune carries, not the
            ' entries themselves.
            SBW &= s.Comune & " CAP: " & s.CAP & " Località: " & s.Localita.Count & " Toponimi: " & s.Toponimi.Count & ControlChars.NewLine
        Next

        TextBox_results.Clear()
        TextBox_results.Text = SBW

    End Sub

    ''' <summary>
    ''' Joins each entry as " name(CAP) ". For example, two entries X/71100 and Y/71121 give "
    ''' X(71100)  Y(71121) ". A Nothing list yields an empty string.
    ''' </summary>
    Private Function get_Localita(ByVal Localita As List(Of Business.DF_MiniOffice.Utilities.Types.Localita)) As String
        Dim SBW As String = String.Empty
        If Not Localita Is Nothing Then
            For Each m As Business.DF_MiniOffice.Utilities.Types.Localita In Localita
                SBW &= " " & m.Localita & "(" & m.CAP & ") "
            Next
        End If
        Return SBW
    End Function

    Private Sub Button_Nazionali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nazionali.Click

        ' Istanzio il motore di ricerca
        Dim SE As New Business.DF_MiniOffice.Utilities.Search.Engine

        ' Filters national prefixes by telephone district and sorts on that same field.
        SE.PrefissiTelefoniciNazionali.DistrettoTelefonico = InputBox("Filtra in base al distretto?", , "Foggia")
        SE.PrefissiTelefoniciNazionali.Sort = Business.DF_MiniOffice.Utilities.Search.Parameters.PrefissiTelefoniciNazionali.SortBy.DistrettoTelefonico
        Dim RES As Business.DF_MiniOffice.Utilities.Results.Results = Business.DF_MiniOffice.PrefissiTelefonici.Nazionali.Search(SE)

        Dim LST As List(Of Business.DF_MiniOffice.Utilities.Types.PrefissoTelefonicoNazionale) = RES.List.PrefissiTelefoniciNazionali

        Dim SBW As String = ""

        For Each s As Business.DF_MiniOffice.Utilities.Types.PrefissoTelefonicoNazionale In LST
            SBW &= s.DistrettoTelefonico & " " & s.Prefisso & ControlChars.NewLine
        Next

        TextBox_results.Clear()
        TextBox_results.Text = SBW

    End Sub

    Private Sub Button_Internazionali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Internazionali.Click

        ' Istanzio il motore di ricerca
        Dim SE As New Business.DF_MiniOffice.Utilities.Search.Engine

        ' Filters international prefixes by country name and sorts on that same field.
        SE.PrefissiTelefoniciInternazionali.Paese = InputBox("Filtra in base al paese?", , "Egitto")
        SE.PrefissiTelefoniciInternazionali.Sort = Business.DF_MiniOffice.Utilities.Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Paese
        Dim RES As Business.DF_MiniOffice.Utilities.Results.Results = Business.DF_MiniOffice.PrefissiTelefonici.Internazionali.Search(SE)

        Dim LST As List(Of Business.DF_MiniOffice.Utilities.Types.PrefissoTelefonicoInternazionale) = RES.List.PrefissiTelefoniciInternazionali

        Dim SBW As String = ""

        For Each s As Business.DF_MiniOffice.Utilities.Types.PrefissoTelefonicoInternazionale In LST
            SBW &= s.Paese & " " & s.Prefisso & ControlChars.NewLine
        Next

        TextBox_results.Clear()
        TextBox_results.Text = SBW

    End Sub

    Private Sub Form1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        ' Shows the date returned by DataAggiornamentoDati in a message box.
        MsgBox(Business.DF_MiniOffice.Utilities.Internals.BaseClasses.BaseObject.DataAggiornamentoDati(), MsgBoxStyle.OkOnly)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs the demo check at load, so Label_Demo is set before any search is made.
        Call CheckDemo()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Istanzio il motore di ricerca
        Dim SE As New Business.DF_MiniOffice.Utilities.Search.Engine

        ' The CodiceComune values listed by this search belong to the same type and field that
        ' Button_CodiceFiscale_Click asks the user to type in.
        SE.ComuniCodiciFiscali.Comune = InputBox("Filtra in base al comune?", , "Foggia")
        SE.ComuniCodiciFiscali.Sort = Business.DF_MiniOffice.Utilities.Search.Parameters.ComuniCodiciFiscali.SortBy.Comune
        Dim RES As Business.DF_MiniOffice.Utilities.Results.Results = Business.DF_MiniOffice.Comuni.CodiciFiscali.Search(SE)

        Dim LST As List(Of Business.DF_MiniOffice.Utilities.Types.ComuneCodiceFiscale) = RES.List.ComuniCodiciFiscali

        Dim SBW As String = ""

        For Each s As Business.DF_MiniOffice.Utilities.Types.ComuneCodiceFiscale In LST
            SBW &= s.Comune & " " & s.CodiceComune & ControlChars.NewLine
        Next

        TextBox_results.Clear()
        TextBox_results.Text = SBW

    End Sub

    Private Sub Button_CodiceFiscale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Dati anagrafici, con il codice del comune di nascita
        Dim DA As New Business.DF_MiniOffice.CodiceFiscale.Anagrafici
        DA.Cognome = InputBox("Cognome?", , "Rossi")
        DA.Nome = InputBox("Nome?", , "Mario")
        Dim Nascita As String = InputBox("Data di nascita?", , "01/01/1980")
        ' Parses with the it-IT culture, so "13/02/1980" is read day first as 13 February. On
        ' failure the handler shows the bad input and stops before computing anything.
        If Not Date.TryParse(Nascita, Globalization.CultureInfo.GetCultureInfo("it-IT"), Globalization.DateTimeStyles.None, DA.DataNascita) Then
            TextBox_results.Text = "Data di nascita non valida (gg/mm/aaaa): " & Nascita
            Return
        End If
        ' Only "F" or "f" selects Femmina; any other answer, including an empty one from
        ' cancelling, becomes Maschio.
        DA.Sesso = If(InputBox("Sesso (M/F)?", , "M").ToUpper = "F", Business.DF_MiniOffice.CodiceFiscale.Sesso.Femmina, Business.DF_MiniOffice.CodiceFiscale.Sesso.Maschio)
        ' The birth place is a new ComuneCodiceFiscale with only CodiceComune set; its other
        ' fields keep their defaults.
        DA.LuogoNascita = New Business.DF_MiniOffice.Utilities.Types.ComuneCodiceFiscale
        DA.LuogoNascita.CodiceComune = InputBox("Codice del comune di nascita?", , "H501")

        Dim CF As String
        ' Any exception from the computation is shown in the text box as its message, and the
        ' handler returns without verifying.
        Try
            CF = Business.DF_MiniOffice.CodiceFiscale.CodiceFiscale.CodiceFiscale(DA)
        Catch ex As Exception
            TextBox_results.Text = ex.Message
            Return
        End Try
        Dim Verifica As New Business.DF_MiniOffice.CodiceFiscale.CodiceFiscale

        TextBox_results.Clear()
        ' AndAlso short-circuits, so check runs only on a 16-character result; any other length is
        ' labelled "(non valido)" without calling it.
        TextBox_results.Text = CF & " " & If(CF.Length = 16 AndAlso Verifica.check(CF), "(verificato)", "(non valido)")

    End Sub
End Class
