' Builds and checks Italian tax codes (codice fiscale), and shows or closes a form bound to this
' object. The shared CodiceFiscale property first resolves the birthplace code, through a search
' when none is given. It then joins the surname part from calcolaCognome, the name part from
' calcolaNome, the date-and-sex part from EstraiDataNasc and that code, and appends the letter
' from getCarattereControllo. That letter sums per-character scores from Lettera2Dispari and
' Lettera2Pari and maps the remainder mod 26 through CodCtrl2Lettera. The instance method check
' runs the layout test in ControllaStringaCF, then compares the last character with a recomputed
' check letter.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals
Namespace CodiceFiscale
Public Class CodiceFiscale
    Inherits Utilities.Internals.BaseClasses.BaseObject

    'Strutture Pubbliche
    Private MyCodFisc_form As New DALVOTEC.Business.DF_MiniOffice.Form.CodFisc_form

    'Eventi
    Public Event ChiusuraLayout()
    Public Event Errors(ByVal Description As String)

#Region "Visualizzazioni"
    ''' <summary>
    ''' Each call throws away any previous form and builds a fresh one, so settings from an earlier
    ''' call never carry over. TransparencyMax is a percentage: 100 gives Opacity 1.0 and 50 gives
    ''' 0.5.
    ''' </summary>
    Public Sub VisualizzaLayout(Optional ByVal ShowCompany As Boolean = True, Optional ByVal AlternateCompany As String = "azienda.example", Optional ByVal TransparencyMax As Integer = 100, Optional ByVal ShowInTaskBar As Boolean = True)
        Try
            If MyCodFisc_form IsNot Nothing Then MyCodFisc_form.Dispose()
            MyCodFisc_form = Nothing
            MyCodFisc_form = New Form.CodFisc_form
            ' Gives the form a back-reference to this object before it is shown.
            MyCodFisc_form.[Class] = Me
            MyCodFisc_form.Opacity = TransparencyMax / 100
            MyCodFisc_form.Label_Dalvotec.Text = AlternateCompany
            MyCodFisc_form.Label_Dalvotec.Visible = ShowCompany
            MyCodFisc_form.ShowTaskBar(ShowInTaskBar)

            MyCodFisc_form.Show()
            MyCodFisc_form.[Class] = Me

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    ''' <summary>
    ''' Needs a live form. Once a prior call has set MyCodFisc_form to Nothing, Hide raises
    ''' NullReferenceException, the Catch rethrows it and ChiusuraLayout is not raised.
    ''' </summary>
    Public Sub ChiudiLayout()
        Try
            MyCodFisc_form.Hide()
            MyCodFisc_form.Dispose()
            MyCodFisc_form = Nothing
            ' Raised only after disposal, so handlers already find MyCodFisc_form set to Nothing.
            RaiseEvent ChiusuraLayout()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Friend, so other code in this assembly can raise ChiusuraLayout without hiding or disposing
    ''' the form.
    ''' </summary>
    Friend Sub Event_SendLayoutClosing()
        RaiseEvent ChiusuraLayout()
    End Sub
#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Uppercase letter sets used by Estrai, calcolaNome and calcolaCognome. A character in neither
    ''' set, such as an accented letter, a space or an apostrophe, is skipped by all three.
    ''' </summary>
    Private Const Vocali As String = "AEIOU"
    Private Const Consonanti As String = "BCDFGHJKLMNPQRSTVWXYZ"


    ''' <summary>
    ''' Shared, so it needs no instance. Throws when the birthplace lookup finds no match or more
    ''' than one.
    ''' </summary>
    Public Shared ReadOnly Property CodiceFiscale(ByVal Dati As Anagrafici) As String
        Get
            Try
                Dim CF As String = String.Empty
                Dim Cognome As String = String.Empty
                Dim Nome As String = String.Empty
                Dim DataNasc As String = String.Empty
                Dim CodiceComune As String = String.Empty

                ' A code supplied directly wins. Otherwise an exact comune and provincia match is
                ' searched, and both are trimmed, so they must not be Nothing on this path.
                If containsAnyText(Dati.LuogoNascita.CodiceComune) = False Then
                    Dim SearchEngine As New Utilities.Search.Engine
                    SearchEngine.ComuniCodiciFiscali.WordsCriteria = Utilities.Types.Search.WordsMatchCriteria.[Exact]
                    SearchEngine.ComuniCodiciFiscali.Comune = Dati.LuogoNascita.Comune.Trim
                    SearchEngine.ComuniCodiciFiscali.Provincia = Dati.LuogoNascita.Provincia.Trim
                    SearchEngine.ComuniCodiciFiscali.Output = Utilities.Types.Search.Kind.List

                    Dim Results As Utilities.Results.Results = Business.DF_MiniOffice.Comuni.CodiciFiscali.search(SearchEngine)
                    ' Zero matches and several matches both throw, so an ambiguous birthplace
                    ' never yields a code.
                    If Results.List.ComuniCodiciFiscali.Count = 0 Then
                        Throw New Exception("Nessun codice comune trovato")
                    ElseIf Results.List.ComuniCodiciFiscali.Count = 1 Then
                        CodiceComune = Results.List.ComuniCodiciFiscali.Item(0).CodiceComune
                    Else
                        'Ambiguità
                        Throw New Exception("Ambiguità nei codici comuni trovato")
                    End If

                Else
                    CodiceComune = Dati.LuogoNascita.CodiceComune
                End If


                ' The personal parts are built only when a surname or a name exists and a comune
                ' code is known. Otherwise they stay empty and CF holds just CodiceComune, which
                ' gets no check letter unless its length is 15 or 16.
                If ((containsAnyText(Dati.Cognome) = True Or containsAnyText(Dati.Nome) = True) And containsAnyText(CodiceComune) = True) Then
                    Cognome = calcolaCognome(Dati.Cognome) 'Cognome
                    Nome = calcolaNome(Dati.Nome) 'Nome
                    ' The day arrives as two-digit text from Format and becomes an Integer through
                    ' EstraiDataNasc's parameter. Sesso turns the enum into F or M, and any other
                    ' value empties the whole date part.
                    DataNasc = EstraiDataNasc(Format(Dati.DataNascita, "dd"), Month(Dati.DataNascita), Year(Dati.DataNascita), Sesso(Dati.Sesso))
                End If

                ' Example: surname RSS, name GNI, date 85A07 and a four-character comune code give
                ' 15 characters, the length getCarattereControllo needs.
                CF = Cognome & Nome & DataNasc & CodiceComune

                ' A short CF, for instance one with an empty date part, gets nothing appended,
                ' because getCarattereControllo returns empty below 15 characters.
                CF = CF & getCarattereControllo(CF:=CF)

                Return (CF)
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Takes consonants in order and keeps the first, third and fourth when there are four or more:
    ''' GIANFRANCO gives G N F R, kept as GFR. With fewer than three it adds vowels in order, then
    ''' pads with X: GINO gives GNI, and AL gives LA, then LAX.
    ''' </summary>
    Private Shared Function calcolaNome(ByVal Nome As String) As String
        Try
            Dim ParteNome As String = String.Empty
            Dim Nome_Len As Integer = 0
            Dim CarNome As String = String.Empty
            Dim ContCons As Integer = 0 'contatore delle lettere consonanti incontrate


            'In caso di nome con solo due consonanti, la terza lettera del codice è la prima vocale del nome. Lo stesso procedimento è applicato per i nomi di una sola consonante; es. Gino = NGI, Anna = NNA 
            'Se il nome è composto da meno di tre consonanti, ad esso si aggiunge in coda una o più "x" maiuscola affinché si ottengano tre caratteri

            Nome_Len = Len(Nome)
            CarNome = String.Empty
            ContCons = 0
            Nome = UCase(Nome)
            For i As Integer = 1 To Nome_Len
                'Scorre il Nome memorizzato in cerca di consonanti
                CarNome = Nome.Substring(i - 1, 1)
                If Consonanti.Contains(CarNome) = True Then
                    ParteNome = ParteNome & CarNome
                    ContCons = ContCons + 1
                End If
                ' ParteNome holds exactly four consonants here, and dropping index 1 keeps the
                ' first, third and fourth. Setting i to Nome_Len makes Next end the loop, so later
                ' consonants never reach ParteNome.
                If ContCons = 4 Then
                    'Se trova 4 consonanti esce dal ciclo
                    ParteNome = ParteNome.Substring(0, 1) & ParteNome.Substring(2, 2)
                    i = Nome_Len
                End If

            Next

            ' ContCons counts every letter taken, consonants and vowels alike, so this loop stops
            ' once three letters are in hand.
            If ContCons < 3 Then
                'Se non ha trovato 3 consonanti ricomincia a scorrere il nome in cerca di vocali.
                For i As Integer = 1 To Nome_Len
                    CarNome = Nome.Substring(i - 1, 1)
                    If Vocali.Contains(CarNome) = True Then
                        ParteNome = ParteNome & CarNome
                        ContCons = ContCons + 1
                    End If
                    If ContCons = 3 Then i = Nome_Len
                Next
            End If

            ' Reached only when the name has too few letters from the two sets. Substring(0, 3)
            ' trims the padding, so a name with none gives XXX.
            If ContCons < 3 Then
                ParteNome = (ParteNome & "XXX").Substring(0, 3)
            End If

            Return (ParteNome.ToUpper)


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike calcolaNome, extra consonants are cut to the first three without skipping: ROSSI
    ''' gives RSS. With fewer than three, all vowels follow the consonants and the result is
    ''' trimmed: NERI gives NR plus EI, cut to NRE, and FO gives FOX. Reads Cognome.Length, so the
    ''' argument must not be Nothing.
    ''' </summary>
    Private Shared Function calcolaCognome(ByVal Cognome As String) As String
        Try
            Dim ParteCognome As String = String.Empty
            Dim Cognome_Len As Integer = 0
            Dim CarCognome As String = String.Empty
            Dim Contatore As Integer = 0
            ParteCognome = String.Empty
            Cognome_Len = Cognome.Length
            CarCognome = String.Empty
            Contatore = 0

            '--- Calcolo del Cognome
            'Se il cognome è composto da più di tre lettere si prendono, nell'ordine, solo le tre consonanti che compongono il cognome.
            'Se non ci sono abbastanza consonanti si prendono le vocali a disposizione e, solo in mancanza di questo, le Xxx.

            'Elimino le vocali e rimangono le consonanti
            ParteCognome = Estrai(Cognome, True)
            ' Exactly three consonants passes through both branches unchanged.
            Contatore = ParteCognome.Length
            'Controllo se sono maggiori di 3 nel caso le prende solo le prime tre se ne ho meno di tre ci aggiungo le vocali in ordine
            If Contatore > 3 Then
                ParteCognome = Estrai(Cognome, EstraiConsonanti:=True).Substring(0, 3)
            ElseIf Contatore < 3 Then
                ' Riesamma il cognome e prende le vocali in ordine
                ParteCognome = ParteCognome & Estrai(Cognome, EstraiConsonanti:=False)
                ' Recounted after the vowels are added, so the padding test below sees the real
                ' length.
                Contatore = Len(ParteCognome)
                If Contatore > 3 Then ParteCognome = ParteCognome.Substring(0, 3)
            End If
            If Contatore < 3 Then
                ParteCognome = (ParteCognome & "XXX").Substring(0, 3)
            End If
            Return (ParteCognome)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Keeps, in order and uppercased, each character of stringa found in the chosen set,
    ''' duplicates included: ANNA with consonants gives NN. Input that containsAnyText rejects gives
    ''' an empty string.
    ''' </summary>
    Private Shared Function Estrai(ByVal stringa As String, ByVal EstraiConsonanti As Boolean) As String
        Try
            Dim SearchString As String = String.Empty
            Dim lettera As Char
            Dim NewString As String = String.Empty

            If EstraiConsonanti = True Then
                SearchString = Consonanti.ToUpper
            Else
                SearchString = Vocali.ToUpper
            End If

            NewString = String.Empty
            If containsAnyText(stringa) = False Then
                NewString = String.Empty
            Else
                stringa = stringa.ToUpper
                For Each lettera In stringa
                    If SearchString.Contains(lettera.ToString) = True Then
                        NewString = NewString & lettera
                    End If
                Next
            End If

            Return (NewString.ToUpper)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns year, month letter and day as five characters, or an empty string if any number is
    ''' zero or negative or sesso is empty. Example: 7, 1, 1985, F gives 85, A and 47, so 85A47; for
    ''' M the day stays 07.
    ''' </summary>
    Private Shared Function EstraiDataNasc(ByVal Giorno As Integer, ByVal Mese As Integer, ByVal Anno As Integer, ByVal sesso As String) As String
        Try
            Dim GiornoAnno As String = String.Empty
            Dim AnnoStr As String = String.Empty
            Dim MeseStr As String = String.Empty
            Dim GiornoStr As String = String.Empty

            If Giorno > 0 AndAlso Mese > 0 AndAlso Anno > 0 AndAlso containsAnyText(sesso) = True Then
                ' The year is padded to four digits before the last two are kept, so 2005 gives 05
                ' and 985 gives 85.
                AnnoStr = Format$(Anno, "0000").Substring(Format$(Anno, "0000").Length - 2, 2)
                MeseStr = calcolaLetteraMeseNascita(Mese)
                ' Only uppercase F adds 40; every other non-empty value is treated as male.
                If sesso.ToUpper = "F" Then
                    GiornoStr = Format$((Giorno + 40), "00")
                Else
                    GiornoStr = Format$(Giorno, "00")
                End If
                GiornoAnno = AnnoStr & MeseStr & GiornoStr
            End If

            Return (GiornoAnno)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Month 1 maps to A, 6 to H and 12 to T through the twelve-entry table. A month out of range
    ''' returns empty, which leaves the date part four characters long.
    ''' </summary>
    Private Shared Function calcolaLetteraMeseNascita(ByVal Mese As Integer) As String
        Try
            Dim MeseStr As String = String.Empty
            Dim arrMesiLett(11) As String

            arrMesiLett(0) = "A"
            arrMesiLett(1) = "B"
            arrMesiLett(2) = "C"
            arrMesiLett(3) = "D"
            arrMesiLett(4) = "E"
            arrMesiLett(5) = "H"
            arrMesiLett(6) = "L"
            arrMesiLett(7) = "M"
            arrMesiLett(8) = "P"
            arrMesiLett(9) = "R"
            arrMesiLett(10) = "S"
            arrMesiLett(11) = "T"

            If Mese >= 1 And Mese <= 12 Then
                Return (arrMesiLett(Mese - 1))
            Else
                Return (String.Empty)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Accepts 15 or 16 characters and uses only the first 15, uppercased, so a full 16-character
    ''' code can be passed and its last character is ignored.
    ''' </summary>
    Private Shared Function getCarattereControllo(ByVal CF As String) As String
        Try
            If containsAnyText(CF) = False Then
                Return (String.Empty)
            ElseIf CF.Length < 15 Or CF.Length > 16 Then
                Return (String.Empty)
            End If

            Dim FiscString As String = String.Empty
            Dim CodCtrlStringa As String = String.Empty
            FiscString = CF.ToUpper.Substring(0, 15)
            CodCtrlStringa = String.Empty

            Dim Risultato As Integer = 0
            Dim CodCtrlNumerico As Integer = 0
            Dim Pos As Integer = 0
            Dim Carattere As String = String.Empty
            Dim CodCtrlCarattere As String = String.Empty
            Pos = 0

            'Ciclo le 15 cifre isolandone una
            For Pos = 1 To 15

                'Isola la cifra
                Carattere = FiscString.Substring(Pos - 1, 1)
                'Incrementa il risultato in base alla cifra isolata
                Risultato = Risultato + Lettera2Dispari(Carattere)

                'Isola la cifra
                Pos = Pos + 1
                ' Pos is advanced inside the body as well as by Next, so the loop visits 1, 3,
                ' ..., 15 and each pass scores one odd and one even position. At 15 the even step
                ' would be 16 and is skipped, giving eight odd and seven even characters. For RSS:
                ' R odd 8, S even 18, S odd 12, so 38 so far.
                If Pos < 16 Then
                    Carattere = FiscString.Substring(Pos - 1, 1)
                    'Moltiplica per due ed incrementa il risultato in base alla cifra isolata
                    Risultato = Risultato + Lettera2Pari(Carattere)
                End If
            Next

            'Divido per 26 ed intero. Ossia mi serve il resto della divisione
            CodCtrlNumerico = (Risultato Mod 26)

            'Calcolo la lettera del codice di controllo
            CodCtrlStringa = CodCtrl2Lettera(CodCtrlNumerico)

            ' A total of 38 would leave 12 after Mod 26, which maps to M. A character outside 0-9
            ' and A-Z scores -1; if the total goes negative, Mod keeps the sign and
            ' CodCtrl2Lettera returns empty.
            Return (CodCtrlStringa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Scores odd positions. Each digit scores the same as the letter at its place from A to J, so
    ''' 0 and A both give 1. Anything else, lowercase included, gives -1, which is why
    ''' getCarattereControllo uppercases first.
    ''' </summary>
    Private Shared Function Lettera2Dispari(ByVal carattere As String) As Integer
        Try
            Select Case carattere
                Case Is = "0" : Return (1)
                Case Is = "1" : Return (0)
                Case Is = "2" : Return (5)
                Case Is = "3" : Return (7)
                Case Is = "4" : Return (9)
                Case Is = "5" : Return (13)
                Case Is = "6" : Return (15)
                Case Is = "7" : Return (17)
                Case Is = "8" : Return (19)
                Case Is = "9" : Return (21)
                Case Is = "A" : Return (1)
                Case Is = "B" : Return (0)
                Case Is = "C" : Return (5)
                Case Is = "D" : Return (7)
                Case Is = "E" : Return (9)
                Case Is = "F" : Return (13)
                Case Is = "G" : Return (15)
                Case Is = "H" : Return (17)
                Case Is = "I" : Return (19)
                Case Is = "J" : Return (21)
                Case Is = "K" : Return (2)
                Case Is = "L" : Return (4)
                Case Is = "M" : Return (18)
                Case Is = "N" : Return (20)
                Case Is = "O" : Return (11)
                Case Is = "P" : Return (3)
                Case Is = "Q" : Return (6)
                Case Is = "R" : Return (8)
                Case Is = "S" : Return (12)
                Case Is = "T" : Return (14)
                Case Is = "U" : Return (16)
                Case Is = "V" : Return (10)
                Case Is = "W" : Return (22)
                Case Is = "X" : Return (25)
                Case Is = "Y" : Return (24)
                Case Is = "Z" : Return (23)
                Case Else : Return (-1)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Scores even positions: a digit scores its own value and a letter its zero-based alphabet
    ''' index (A 0, Z 25). Anything else scores -1.
    ''' </summary>
    Private Shared Function Lettera2Pari(ByVal carattere As String) As Integer
        Try
            Select Case carattere
                Case Is = "0" : Return (0)
                Case Is = "1" : Return (1)
                Case Is = "2" : Return (2)
                Case Is = "3" : Return (3)
                Case Is = "4" : Return (4)
                Case Is = "5" : Return (5)
                Case Is = "6" : Return (6)
                Case Is = "7" : Return (7)
                Case Is = "8" : Return (8)
                Case Is = "9" : Return (9)
                Case Is = "A" : Return (0)
                Case Is = "B" : Return (1)
                Case Is = "C" : Return (2)
                Case Is = "D" : Return (3)
                Case Is = "E" : Return (4)
                Case Is = "F" : Return (5)
                Case Is = "G" : Return (6)
                Case Is = "H" : Return (7)
                Case Is = "I" : Return (8)
                Case Is = "J" : Return (9)
                Case Is = "K" : Return (10)
                Case Is = "L" : Return (11)
                Case Is = "M" : Return (12)
                Case Is = "N" : Return (13)
                Case Is = "O" : Return (14)
                Case Is = "P" : Return (15)
                Case Is = "Q" : Return (16)
                Case Is = "R" : Return (17)
                Case Is = "S" : Return (18)
                Case Is = "T" : Return (19)
                Case Is = "U" : Return (20)
                Case Is = "V" : Return (21)
                Case Is = "W" : Return (22)
                Case Is = "X" : Return (23)
                Case Is = "Y" : Return (24)
                Case Is = "Z" : Return (25)
                Case Else : Return (-1)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps 0 to A and 25 to Z. Anything out of range, such as a negative remainder, gives empty.
    ''' </summary>
    Private Shared Function CodCtrl2Lettera(ByVal numero As Integer) As String
        Try
            Dim arrCtrlLett(25) As String
            arrCtrlLett(0) = "A"
            arrCtrlLett(1) = "B"
            arrCtrlLett(2) = "C"
            arrCtrlLett(3) = "D"
            arrCtrlLett(4) = "E"
            arrCtrlLett(5) = "F"
            arrCtrlLett(6) = "G"
            arrCtrlLett(7) = "H"
            arrCtrlLett(8) = "I"
            arrCtrlLett(9) = "J"
            arrCtrlLett(10) = "K"
            arrCtrlLett(11) = "L"
            arrCtrlLett(12) = "M"
            arrCtrlLett(13) = "N"
            arrCtrlLett(14) = "O"
            arrCtrlLett(15) = "P"
            arrCtrlLett(16) = "Q"
            arrCtrlLett(17) = "R"
            arrCtrlLett(18) = "S"
            arrCtrlLett(19) = "T"
            arrCtrlLett(20) = "U"
            arrCtrlLett(21) = "V"
            arrCtrlLett(22) = "W"
            arrCtrlLett(23) = "X"
            arrCtrlLett(24) = "Y"
            arrCtrlLett(25) = "Z"
            If numero >= 0 And numero <= 25 Then
                Return (arrCtrlLett(numero))
            Else
                Return (String.Empty)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Case-sensitive: only F maps to Femmina. M, lowercase f, empty and any other text all give
    ''' Maschio.
    ''' </summary>
    Friend Shared ReadOnly Property SessoByString(ByVal Sesso As String) As DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso
        Get
            Try
                SessoByString = DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso.Maschio
                Select Case Sesso
                    Case Is = "F"
                        SessoByString = DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso.Femmina
                    Case Is = "M"
                        SessoByString = DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso.Maschio
                End Select
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reverse mapping. An enum value other than Femmina or Maschio gives an empty string, which
    ''' makes EstraiDataNasc return no date part.
    ''' </summary>
    Friend Shared ReadOnly Property Sesso(ByVal ValoreSesso As DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso) As String
        Get
            Try
                Dim strSesso As String = String.Empty
                Select Case ValoreSesso
                    Case DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso.Femmina
                        strSesso = "F"
                    Case DALVOTEC.Business.DF_MiniOffice.CodiceFiscale.Sesso.Maschio
                        strSesso = "M"
                End Select
                Return (strSesso)
            Catch ex As Exception
                Throw (ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' True only for a code that passes the layout check and is exactly 16 characters long, with
    ''' its last character, uppercased, equal to the letter recomputed from the first 15.
    ''' </summary>
    Public Function check(ByVal CodiceFiscale As String) As Boolean
        Try

            If Me.ControllaStringaCF(CodiceFiscale) = False Then
                Return (False)
            End If

            Dim CodCtrlinStringa As String = String.Empty
            Dim CodCtrlCalcolato As String = String.Empty
            CodCtrlinStringa = String.Empty
            ' CodCtrlinStringa stays empty for any other length. The empty guard below then forces
            ' False, even when the computed letter is also empty.
            If Len(CodiceFiscale) = 16 Then CodCtrlinStringa = UCase(Right(CodiceFiscale, 1))
            CodCtrlCalcolato = getCarattereControllo(CF:=CodiceFiscale)

            If CodCtrlinStringa <> String.Empty AndAlso CodCtrlinStringa = CodCtrlCalcolato Then
                Return (True)
            Else
                Return (False)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Checks only which kind of character sits at each position, not the values. The Substring
    ''' calls need at least 16 characters, so a shorter non-empty string raises
    ''' ArgumentOutOfRangeException, rethrown to check; characters past the sixteenth are never
    ''' examined.
    ''' </summary>
    Private Function ControllaStringaCF(ByVal CodiceFiscale As String) As Boolean
        Try
            Dim Carattere As String = String.Empty
            Dim Cognome As String = String.Empty
            Dim Nome As String = String.Empty
            Dim DataNasc As String = String.Empty
            Dim Mese As String = String.Empty
            Dim Giorno As String = String.Empty
            Dim CodComune As String = String.Empty
            Dim CodCtrl As String = String.Empty
            Dim Posizione As String = String.Empty

            Posizione = True

            If containsAnyText(CodiceFiscale) = False Then
                Return (False)
            End If

            Cognome = CodiceFiscale.Substring(0, 3)
            Nome = CodiceFiscale.Substring(3, 3)
            DataNasc = CodiceFiscale.Substring(6, 2)
            Mese = CodiceFiscale.Substring(8, 1)
            Giorno = CodiceFiscale.Substring(9, 2)
            CodComune = CodiceFiscale.Substring(11, 4)
            CodCtrl = CodiceFiscale.Substring(15, 1)

            '3 Cognome
            '3 Nome
            '2 Data di Nascita
            '1 Mese
            '2 Giorno
            '4 Codice Comune
            '1 Codice di Controllo
            '16 Caratteri in totale
            For i As Integer = 1 To 16
                Carattere = CodiceFiscale.Substring(i - 1, 1)
                Select Case i
                    ' Year (7-8), day (10-11) and the last three characters of the comune code
                    ' (13-15), each tested through Val.
                    Case Is = 7, 8, 10, 11, 13, 14, 15 'Punti che devono essere Numerici
                        If Val(Carattere) < 0 Or Val(Carattere) > 9 Then
                            Return (False)
                        End If
                    ' Tested as a letter only when containsAnyText accepts it.
                    Case Is = 16 'Ultimo carattere facoltativamente posso trovare una lettera
                        If containsAnyText(Carattere) = True Then
                            If (Carattere >= "A" And Carattere <= "Z" Or Carattere >= "a" And Carattere <= "z") = False Then
                                Return (False)
                            End If
                        End If
                    ' Surname, name, month letter and the first character of the comune code
                    ' (positions 1-6, 9 and 12) must be letters A-Z in either case.
                    Case Else 'Gli altri caratteri posso avere solo lettere
                        If (Carattere >= "A" And Carattere <= "Z" Or Carattere >= "a" And Carattere <= "z") = False Then
                            Return (False)
                        End If
                End Select
            Next
            Return (True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
End Namespace
