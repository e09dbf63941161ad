''' <summary>
''' Servizi web del produttore (Software.asmx), raggiunti tramite il Gateway
''' </summary>
''' <remarks>
''' L'indirizzo del servizio viene da appSettings "webServiceRoot" del programma che usa l'SDK.
''' </remarks>
Public Class Web

    Private Const softwareName As String = "dorsaza"

    ''' <summary>
    ''' Restituisce le news di DORSAZA pubblicate sul servizio web (al più 10, quante ne chiede il
    ''' Gateway), scadute e senza titolo comprese. Gli errori del servizio arrivano al chiamante.
    ''' </summary>
    Public Function Get_News() As List(Of DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos)
        Dim ws As New DALVOTEC.Web.Sito.Services.Gateway.Gateway()
        Return ws.get_SoftwareNews(softwareName)
    End Function

End Class
