' Holds the shared step both printer classes run before filling a template: rounding the four
' price fields to two decimals.
Imports bpac
Imports DYMO.Label.Framework
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Public Partial Class Etichettatrici
#Region "Methods"
    Private Shared Function preProcessLabel(ByVal label As Etichetta) As Etichetta
        With label
            ' Math.Round with two digits rounds a midpoint to the even neighbour, and e.g. 9.8765
            ' becomes 9.88.
            .Articolo.ListinoNoIVA = Math.Round(.Articolo.ListinoNoIVA, 2)
            .Articolo.ListinoIVA = Math.Round(.Articolo.ListinoIVA, 2)
            .Articolo.PubblicoNoIVA = Math.Round(.Articolo.PubblicoNoIVA, 2)
            .Articolo.PubblicoIVA = Math.Round(.Articolo.PubblicoIVA, 2)
            Return label
        End With
    End Function
#End Region
End Class
