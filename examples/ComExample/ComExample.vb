' A COM client of 023 written as a VBA macro would be: each class is made by CreateObject from its
' name and called late bound; the events reach the client through variables declared WithEvents, as
' with VBA's "Dim WithEvents x As ...". Data objects are made with New, as VBA does with a reference.
Option Strict Off
Imports COM = DALVOTEC.DORSAZA.SDK.Net.COM
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

Module ComExample
    WithEvents Magazzino As COM.Magazzino
    WithEvents Banco As COM.Banco
    WithEvents Lavorativi As COM.Lavorativi

    Sub Main()
        Dim mag As Object = CreateObject("DALVOTEC.DORSAZA.SDK.Net.COM.Magazzino")
        Dim ban As Object = CreateObject("DALVOTEC.DORSAZA.SDK.Net.COM.Banco")
        Dim lav As Object = CreateObject("DALVOTEC.DORSAZA.SDK.Net.COM.Lavorativi")
        Magazzino = mag : Banco = ban : Lavorativi = lav

        If Not mag.exists("ESEMPIOCOM") Then
            Dim art As Object = mag.get_ArticoloVuoto()
            art.Codice = "ESEMPIOCOM" : art.Descrizione = "Penna a sfera" : art.Quantita = 10 : art.PubblicoIVA = 1.5 : art.IVA = 22
            Console.WriteLine("Articolo salvato: " & mag.set(art))
        End If
        Dim vendita As New ArticoloBanco With {.Codice = "ESEMPIOCOM", .Quantita = 1, .PrezzoFinaleVenditaIvato = 1.5, .IVA = 22, .Causale = "Vendita", .DataVendita = Now}
        Console.WriteLine("Venduto: " & ban.Vendita(vendita) & ", vendite al banco: " & ban.get_CountOfVendite())
        For Each a As Object In mag.get_Articoli("ESEMPIOCOM")
            Console.WriteLine("Articolo " & a.Codice & " " & a.Descrizione & ": quantità " & a.Quantita)
        Next

        lav.set(Today, "Giornata di esempio")
        lav.set(Today)
        For Each giorno As Object In lav.get_Giorni()
            Console.WriteLine("Giorno lavorato: " & giorno)
        Next
    End Sub

    Sub OnException(Message As String, StackTrace As String, OccuredOn As Date, Source As String, [Class] As String, Routine As String, AdditionalInformation As String, ConnectionString As String, LastSql As String) Handles Magazzino.Exception, Banco.Exception, Lavorativi.Exception
        Console.WriteLine("Evento Exception da " & [Class] & ": " & Message)
    End Sub

    Sub OnMessage(Message As String) Handles Magazzino.Message, Banco.Message, Lavorativi.Message
        Console.WriteLine("Evento Message: " & Message)
    End Sub
End Module
