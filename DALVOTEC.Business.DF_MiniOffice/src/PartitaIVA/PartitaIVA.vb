#Region "Imports"
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.General
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.BaseClasses
#End Region

Namespace PartitaIVA

#Region "VerificaPartitaIVA"

    ''' <summary>
    ''' Validates a string as an 11-digit number whose last digit is a check digit computed from the
    ''' first ten. Callers use VerificaPartitaIVA, which screens the input before handing it to
    ''' CheckPartitaIva.
    ''' </summary>
    Public Class PartitaIVA

        Inherits BaseObject

        ''' <summary>
        ''' Returns True only when the input first passes containsAnyText and then passes
        ''' CheckPartitaIva. Input rejected by the first test returns False before any digit checks
        ''' run.
        ''' </summary>
        Public Function VerificaPartitaIVA(ByVal PartitaIVA As String) As Boolean

            If Not Utilities.Internals.FunctionsShared.containsAnyText(PartitaIVA) Then
                Return False
            End If

            Return CheckPartitaIva(PartitaIVA)

        End Function

        ''' <summary>
        ''' Computes a check digit from digits 1 to 10 and compares it with digit 11. Odd positions
        ''' (1, 3, 5, 7, 9) are added as they are. Even positions (2, 4, 6, 8, 10) are doubled, and
        ''' a two-digit double is replaced by the sum of its digits. The check digit is what brings
        ''' the total up to the next multiple of ten. Example 12345678903: the odd digits sum to 25;
        ''' the doubles 4, 8, 12→3, 16→7 and 0 sum to 22; the total is 47, the remainder 7 and the
        ''' check digit 3, which matches the last digit, so the result is True.
        ''' </summary>
        Friend Function CheckPartitaIva(ByVal PartitaIVA As String) As Boolean

            Dim Som1 As Integer
            Dim Som2 As Integer
            Dim Som2Temp As Integer
            Dim Somma As Integer
            Dim Numero As Integer
            Dim Provincia As String
            Dim CodiceProvCCIARR As String
            Dim resto As Integer = 0

            CodiceProvCCIARR = ""

            ' Like with eleven # patterns accepts exactly eleven characters, each of them a digit.
            ' Input that is shorter or longer, or that contains spaces, letters or signs, returns
            ' False here. This is also why every Mid$ call below reads a single digit character.
            If Not PartitaIVA Like "###########" Then
                Return False
            End If

            Som1 = 0
            Som2 = 0
            Somma = 0
            Provincia = ""

            ' Mid$ is 1-based, so Numero values 1, 3, 5, 7 and 9 select the first, third, fifth,
            ' seventh and ninth characters.
            For Numero = 1 To 9 Step 2
                Som1 += Val(Mid$(PartitaIVA, Numero, 1))
            Next Numero

            ' Numero values 2, 4, 6, 8 and 10 select the even positions; the eleventh character is
            ' left out because it is the digit being checked.
            For Numero = 2 To 10 Step 2
                Som2Temp = 2 * Val(Mid$(PartitaIVA, Numero, 1))
                ' A doubled digit ranges from 0 to 18. For 10 to 18 the integer is turned into a
                ' two-character string and its first and last characters are added, e.g. 16 gives
                ' 1 + 6 = 7, which is the same as subtracting 9.
                If Som2Temp > 9 Then
                    Som2Temp = Val(Left$(Som2Temp, 1)) + Val(Right$(Som2Temp, 1))
                End If
                Som2 += Som2Temp
            Next Numero

            Somma = Som2 + Som1

            ' The remainder is 0 to 9; for the example the total 47 gives 7.
            resto = Somma Mod 10

            ' The outer Mod 10 turns a remainder of 0 into a check digit of 0 rather than 10. A
            ' remainder of 7 gives 3, and a remainder of 0 gives 0.
            Dim controllo As Integer = (10 - resto) Mod 10

            ' Characters 8 to 10 form a three-digit code, which is compared below with the values
            ' 001 to 102, each assigning a name to Provincia. Any other code, such as 890 for
            ' 12345678903, leaves Provincia empty.
            CodiceProvCCIARR = Mid$(PartitaIVA, 8, 3)

            Provincia = ""

            If CodiceProvCCIARR = "001" Then Provincia = "Torino"
            If CodiceProvCCIARR = "002" Then Provincia = "Vercelli"
            If CodiceProvCCIARR = "003" Then Provincia = "Novara"
            If CodiceProvCCIARR = "004" Then Provincia = "Cuneo"
            If CodiceProvCCIARR = "005" Then Provincia = "Asti"
            If CodiceProvCCIARR = "006" Then Provincia = "Alessandria"
            If CodiceProvCCIARR = "007" Then Provincia = "Aosta"
            If CodiceProvCCIARR = "008" Then Provincia = "Imperia"
            If CodiceProvCCIARR = "009" Then Provincia = "Savona"
            If CodiceProvCCIARR = "010" Then Provincia = "Genova 1"
            If CodiceProvCCIARR = "011" Then Provincia = "La Spezia"
            If CodiceProvCCIARR = "012" Then Provincia = "Varese"
            If CodiceProvCCIARR = "013" Then Provincia = "Como"
            If CodiceProvCCIARR = "014" Then Provincia = "Sondrio"
            If CodiceProvCCIARR = "015" Then Provincia = "Milano 1"
            If CodiceProvCCIARR = "016" Then Provincia = "Bergamo"
            If CodiceProvCCIARR = "017" Then Provincia = "Brescia 1"
            If CodiceProvCCIARR = "018" Then Provincia = "Pavia"
            If CodiceProvCCIARR = "019" Then Provincia = "Cremona"
            If CodiceProvCCIARR = "020" Then Provincia = "Mantova"
            If CodiceProvCCIARR = "021" Then Provincia = "Bolzano"
            If CodiceProvCCIARR = "022" Then Provincia = "Trento"
            If CodiceProvCCIARR = "023" Then Provincia = "Verona"
            If CodiceProvCCIARR = "024" Then Provincia = "Vicenza"
            If CodiceProvCCIARR = "025" Then Provincia = "Belluno"
            If CodiceProvCCIARR = "026" Then Provincia = "Treviso"
            If CodiceProvCCIARR = "027" Then Provincia = "Venezia"
            If CodiceProvCCIARR = "028" Then Provincia = "Padova"
            If CodiceProvCCIARR = "029" Then Provincia = "Rovigo"
            If CodiceProvCCIARR = "030" Then Provincia = "Udine"
            If CodiceProvCCIARR = "031" Then Provincia = "Gorizia"
            If CodiceProvCCIARR = "032" Then Provincia = "Trieste"
            If CodiceProvCCIARR = "033" Then Provincia = "Piacenza"
            If CodiceProvCCIARR = "034" Then Provincia = "Parma"
            If CodiceProvCCIARR = "035" Then Provincia = "Reggio Emilia"
            If CodiceProvCCIARR = "036" Then Provincia = "Modena"
            If CodiceProvCCIARR = "037" Then Provincia = "Bologna 1"
            If CodiceProvCCIARR = "038" Then Provincia = "Ferrara"
            If CodiceProvCCIARR = "039" Then Provincia = "Ravenna"
            If CodiceProvCCIARR = "040" Then Provincia = "Forlì"
            If CodiceProvCCIARR = "041" Then Provincia = "Pesaro"
            If CodiceProvCCIARR = "042" Then Provincia = "Ancona"
            If CodiceProvCCIARR = "043" Then Provincia = "Macerata"
            If CodiceProvCCIARR = "044" Then Provincia = "Ascoli Piceno"
            If CodiceProvCCIARR = "045" Then Provincia = "Massa Carrara"
            If CodiceProvCCIARR = "046" Then Provincia = "Lucca"
            If CodiceProvCCIARR = "047" Then Provincia = "Pistoia"
            If CodiceProvCCIARR = "048" Then Provincia = "Firenze 1"
            If CodiceProvCCIARR = "049" Then Provincia = "Livorno"
            If CodiceProvCCIARR = "050" Then Provincia = "Pisa"
            If CodiceProvCCIARR = "051" Then Provincia = "Arezzo"
            If CodiceProvCCIARR = "052" Then Provincia = "Siena"
            If CodiceProvCCIARR = "053" Then Provincia = "Grosseto"
            If CodiceProvCCIARR = "054" Then Provincia = "Perugia"
            If CodiceProvCCIARR = "055" Then Provincia = "Terni"
            If CodiceProvCCIARR = "056" Then Provincia = "Viterbo"
            If CodiceProvCCIARR = "057" Then Provincia = "Rieti"
            If CodiceProvCCIARR = "058" Then Provincia = "Roma 1"
            If CodiceProvCCIARR = "059" Then Provincia = "Latina"
            If CodiceProvCCIARR = "060" Then Provincia = "Frosinone"
            If CodiceProvCCIARR = "061" Then Provincia = "Caserta"
            If CodiceProvCCIARR = "062" Then Provincia = "Benevento"
            If CodiceProvCCIARR = "063" Then Provincia = "Napoli 1"
            If CodiceProvCCIARR = "064" Then Provincia = "Avellino"
            If CodiceProvCCIARR = "065" Then Provincia = "Salerno"
            If CodiceProvCCIARR = "066" Then Provincia = "L'Aquila"
            If CodiceProvCCIARR = "067" Then Provincia = "Teramo"
            If CodiceProvCCIARR = "068" Then Provincia = "Pescara"
            If CodiceProvCCIARR = "069" Then Provincia = "Chieti"
            If CodiceProvCCIARR = "070" Then Provincia = "Campobasso"
            If CodiceProvCCIARR = "071" Then Provincia = "Foggia"
            If CodiceProvCCIARR = "072" Then Provincia = "Bari"
            If CodiceProvCCIARR = "073" Then Provincia = "Taranto"
            If CodiceProvCCIARR = "074" Then Provincia = "Brindisi"
            If CodiceProvCCIARR = "075" Then Provincia = "Lecce"
            If CodiceProvCCIARR = "076" Then Provincia = "Potenza"
            If CodiceProvCCIARR = "077" Then Provincia = "Matera"
            If CodiceProvCCIARR = "078" Then Provincia = "Cosenza"
            If CodiceProvCCIARR = "079" Then Provincia = "Catanzaro"
            If CodiceProvCCIARR = "080" Then Provincia = "Reggio Calabria"
            If CodiceProvCCIARR = "081" Then Provincia = "Trapani"
            If CodiceProvCCIARR = "082" Then Provincia = "Palermo"
            If CodiceProvCCIARR = "083" Then Provincia = "Messina"
            If CodiceProvCCIARR = "084" Then Provincia = "Agrigento"
            If CodiceProvCCIARR = "085" Then Provincia = "Caltanissetta"
            If CodiceProvCCIARR = "086" Then Provincia = "Enna"
            If CodiceProvCCIARR = "087" Then Provincia = "Catania"
            If CodiceProvCCIARR = "088" Then Provincia = "Ragusa"
            If CodiceProvCCIARR = "089" Then Provincia = "Siracusa"
            If CodiceProvCCIARR = "090" Then Provincia = "Sassari"
            If CodiceProvCCIARR = "091" Then Provincia = "Nuoro"
            If CodiceProvCCIARR = "092" Then Provincia = "Cagliari"
            If CodiceProvCCIARR = "093" Then Provincia = "Pordenone"
            If CodiceProvCCIARR = "094" Then Provincia = "Isernia"
            If CodiceProvCCIARR = "095" Then Provincia = "Oristano"
            If CodiceProvCCIARR = "096" Then Provincia = "Monza (Milano 2)"
            If CodiceProvCCIARR = "097" Then Provincia = "Prato (Firenze 2)"
            If CodiceProvCCIARR = "098" Then Provincia = "Brescia 2"
            If CodiceProvCCIARR = "099" Then Provincia = "Chiavari (Genova 2)"
            If CodiceProvCCIARR = "100" Then Provincia = "Roma 2"
            If CodiceProvCCIARR = "101" Then Provincia = "Bologna 2"
            If CodiceProvCCIARR = "102" Then Provincia = "Napoli 2"

            ' The Boolean result depends only on whether the computed check digit equals the
            ' numeric value of the last character.
            If controllo = Val(Right(PartitaIVA, 1)) Then
                Return True
            End If

            If controllo <> Val(Right(PartitaIVA, 1)) Then
                Return False
            End If

            Return Nothing

        End Function

    End Class

#End Region

End Namespace
