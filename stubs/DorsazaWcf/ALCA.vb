' Stands in for the DORSAZA WCF service (contract IALCA, see Contratto.vb) that 018 WeltaVik calls:
' each operation does its work through the SDK's Magazzino (022) on the DORSAZA database.
Imports System.ServiceModel
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class ALCA
    Implements IALCA

    Private ReadOnly magazzino As Magazzino

    Public Sub New(ByVal magazzino As Magazzino)
        Me.magazzino = magazzino
        AddHandler magazzino.Message, Sub(m As String) Console.WriteLine("Magazzino: " & m)
    End Sub

    ''' <summary>Listens at url (BasicHttpBinding) until the host is closed.</summary>
    Public Function Avvia(ByVal url As String) As ServiceHost
        Dim host As New ServiceHost(Me, New Uri(url))
        host.AddServiceEndpoint(GetType(IALCA), New BasicHttpBinding, "")
        host.Open()
        Return host
    End Function

    Public Function Ping() As Esito Implements IALCA.Ping
        Return New Esito(True)
    End Function

    Public Function exists_Articolo(ByVal id As Integer) As Esito Implements IALCA.exists_Articolo
        Return New Esito(magazzino.Exists(id))
    End Function

    ''' <summary>The item with this code, or with this id when the code is empty (id 0 when none).</summary>
    Public Function get_Articolo(ByVal codice As String, ByVal id As Integer) As Articolo Implements IALCA.get_Articolo
        Dim trovato As Strutture.Articolo = If(String.IsNullOrEmpty(codice), magazzino.Get(id), magazzino.Get(codice))
        Return New Articolo With {._id = trovato.ID, ._codice = trovato.Codice, ._descrizione = trovato.Descrizione, ._quantita = trovato.Quantita}
    End Function

    ''' <summary>Saves the carried members onto the stored item of the same id.</summary>
    Public Function set_Articolo(ByVal ArticoloDaSalvare As Articolo) As Esito Implements IALCA.set_Articolo
        Dim articolo As Strutture.Articolo = magazzino.Get(ArticoloDaSalvare._id)
        articolo.Codice = ArticoloDaSalvare._codice
        articolo.Descrizione = ArticoloDaSalvare._descrizione
        articolo.Quantita = ArticoloDaSalvare._quantita
        Return New Esito(magazzino.Set(articolo))
    End Function

    Public Function get_Codici() As String() Implements IALCA.get_Codici
        Return magazzino.Get_Codici().ToArray()
    End Function

End Class
