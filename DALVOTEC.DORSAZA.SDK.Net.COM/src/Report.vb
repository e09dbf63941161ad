' Exposes the reporting library to COM clients: each public method passes its arguments unchanged
' to the matching print routine under Reports (Banco, Etichette, Magazzino, Identita) and adds no
' logic of its own. Every call is wrapped in Try/Catch, so no exception ever reaches the COM
' caller; sendException2COM turns the failure into the Exception event instead. A client that
' wants to know whether a print failed must therefore handle that event, because the method itself
' returns normally either way. The methods share no state and need no particular call order.
Imports DALVOTEC.DORSAZA.SDK.Net.Report

''' <summary>
''' ComClass builds the COM class and its interfaces from the three GUID constants below; keeping
''' those values fixed keeps the COM identity that already registered clients bind to.
''' </summary>
<ComClass(Report.ClassId, Report.InterfaceId, Report.EventsId)> _
Public Class Report 'tutti i metodi pubblici sono nell'interfaccia (automatica)

#Region " INIZIO CODICE GENERATO DALLA PROCEDURA GUID "
    ''' <summary>
    ''' Changing any of these GUIDs gives the class a new COM identity, so clients compiled against
    ''' the old ones would no longer find it until re-registered and rebuilt.
    ''' </summary>
    Public Const ClassId As String = "4404d3c5-226a-4e61-a77a-68546d93fd64"
    Public Const InterfaceId As String = "f493945e-1022-45b7-9f88-6e4ba0724e5f"
    Public Const EventsId As String = "3da65f67-531e-453e-8051-87887b6e8ffb"
#End Region

#Region " EVENTI ESPOSTI A COM "
    ' EVENTO ... : un evento da esporre ad uso esterno
    Public Delegate Sub ExceptionEventHandler(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As DateTime, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
    ''' <summary>
    ''' The only way failures reach COM callers, since no method in this class rethrows; the
    ''' arguments flatten the exception into plain strings a COM client can read.
    ''' </summary>
    Public Event Exception As ExceptionEventHandler
    ''' <summary>
    ''' Source comes from the exception, while Class comes from Get_ClassName applied to the object
    ''' passed in, which every method here passes as Me. Routine, ConnectionString and LastSql are
    ''' read from ex.Data under the keys ex_Routine, ex_ConnectionString and ex_LastSql; when the
    ''' thrower did not set a key, the dictionary returns Nothing. OccuredOn is Now at the moment
    ''' the event is raised, not when the exception was thrown, and AdditionalInformation is always
    ''' String.Empty.
    ''' </summary>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName([class]), ex.Data.Item("ex_Routine"), String.Empty, ex.Data.Item("ex_ConnectionString"), ex.Data.Item("ex_LastSql"))
    End Sub

    Public Delegate Sub MessageEventHandler(ByVal Message As String)
    ''' <summary>
    ''' Declared for COM clients alongside Exception; no method in this class raises it.
    ''' </summary>
    Public Event Message As MessageEventHandler

#End Region

#Region " METODI "
    Public Sub Banco_print_Vendite(ByVal sqlString As String, ByVal Text_Report_Header1 As String)
        '"Funzione per la stampa delle vendite effettuate con il Banco"

        Try
            ' The SQL text and header go through untouched, so the caller fully decides what rows
            ' the report shows.
            Reports.Banco.print_Vendite(sqlString, Text_Report_Header1)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Omitted dates arrive as the Date default, DateTime.MinValue, rather than a null; the callee
    ''' receives that value and decides how to treat it.
    ''' </summary>
    Public Sub Banco_print_VenditeMarca(ByVal Marca As String, Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)

        Try
            Reports.Banco.print_VenditeMarca(Marca, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Same date defaults as the brand report; only the filter key differs.
    ''' </summary>
    Public Sub Banco_print_VenditeArticolo(ByVal CodiceArticolo As String, Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)

        Try
            Reports.Banco.print_VenditeArticolo(CodiceArticolo, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' PartitaIVA defaults to an empty string, so a call with just RagioneSociale passes "" for the
    ''' VAT field together with the two default dates.
    ''' </summary>
    Public Sub Banco_print_VenditeCliente(ByVal RagioneSociale As String, Optional ByVal PartitaIVA As String = "", Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)

        Try
            Reports.Banco.print_VenditeCliente(RagioneSociale, PartitaIVA, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Banco_print_VenditeFornitore(ByVal Fornitore As String, Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)

        Try
            ' Supplier name and dates are forwarded in the same order the callee declares them.
            Reports.Banco.print_VenditeFornitore(Fornitore, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Banco_print_VenditeSessione(ByVal SessioneID As Integer, Optional ByVal stampaSenzaVisualizzare As Boolean = False)
        '"stampa vendite di una sessione identificata da SessioneID"

        Try
            ' stampaSenzaVisualizzare defaults to False, so unless the caller asks otherwise the
            ' flag passed on is False.
            Reports.Banco.print_VenditeSessione(SessioneID, stampaSenzaVisualizzare)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    'Etichette()
    Public Sub Etichette_print_modello_etichette_1()

        Try
            ' The eleven label methods differ only in which numbered print_modello_etichette
            ' routine they call; none takes parameters, so adding a model means copying this
            ' pattern with the next number.
            Reports.Etichette.print_modello_etichette_1()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_2()

        Try
            Reports.Etichette.print_modello_etichette_2()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_3()

        Try
            Reports.Etichette.print_modello_etichette_3()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_4()

        Try
            Reports.Etichette.print_modello_etichette_4()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_5()

        Try
            Reports.Etichette.print_modello_etichette_5()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_6()

        Try
            Reports.Etichette.print_modello_etichette_6()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_7()

        Try
            ' Any failure in the label model is reported through the Exception event, and the
            ' method still returns normally.
            Reports.Etichette.print_modello_etichette_7()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_8()

        Try
            Reports.Etichette.print_modello_etichette_8()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_9()

        Try
            Reports.Etichette.print_modello_etichette_9()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_10()

        Try
            Reports.Etichette.print_modello_etichette_10()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Etichette_print_modello_etichette_11()

        Try
            ' Highest numbered label model exposed here.
            Reports.Etichette.print_modello_etichette_11()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    'Magazzino()
    Public Sub Magazzino_print_MagazzinoCategorie(Optional ByVal wildcards As String = "")

        Try
            ' wildcards defaults to "", so calling without arguments forwards an empty filter
            ' string and leaves its meaning to the callee.
            Reports.Magazzino.print_MagazzinoCategorie(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoConPrezzi(Optional ByVal wildcards As String = "")

        Try
            Reports.Magazzino.print_MagazzinoConPrezzi(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoNormale(Optional ByVal wildcards As String = "")

        Try
            Reports.Magazzino.print_MagazzinoNormale(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoCategorieAvanzato(Optional ByVal wildcards As String = "")

        Try
            Reports.Magazzino.print_MagazzinoCategorieAvanzato(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_Globale(ByVal sqlstring As String)

        Try
            ' Unlike the other warehouse reports, this one takes a required SQL string instead of
            ' an optional wildcard filter.
            Reports.Magazzino.print_Globale(sqlstring)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoFornitori(Optional ByVal wildcards As String = "")

        Try
            Reports.Magazzino.print_MagazzinoFornitori(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoMarche(Optional ByVal wildcards As String = "")

        Try
            Reports.Magazzino.print_MagazzinoMarche(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoMarcheConPrezzi(Optional ByVal wildcards As String = "")

        Try
            Reports.Magazzino.print_MagazzinoMarcheConPrezzi(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Magazzino_print_MagazzinoMarcheAvanzato(Optional ByVal wildcards As String = "")

        Try
            ' The warehouse brand variants share the same optional wildcard argument and the same
            ' error handling; only the target routine changes.
            Reports.Magazzino.print_MagazzinoMarcheAvanzato(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub


    Public Sub Magazzino_print_MagazzinoDeposito(Optional ByVal wildcards As String = "")

        Try
            ' Same wildcard pattern as the other warehouse reports.
            Reports.Magazzino.print_MagazzinoDeposito(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    'Identita()
    Public Sub Identita_print(Optional ByVal wildcards As String = "")

        Try
            ' Mirrors the warehouse methods: an optional wildcard string, forwarded unchanged,
            ' with errors raised as the Exception event.
            Reports.Identita.print(wildcards)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

#End Region

End Class
