' Exposes the SDK's Banco (counter sales) object to COM clients by holding one inner SDK instance
' and forwarding every call to it. The constructor creates that instance, and setting
' ConnectionString replaces it. Most members wrap the forwarded call in Try/Catch and turn any
' failure into the Exception event through sendException2COM, then return a default such as an
' empty Collection, 0, False or an empty Date. Message events from the inner object are re-raised
' unchanged. COM clients should therefore subscribe to Exception, because failed calls otherwise
' look like empty results.
Option Explicit On
Option Strict On
Imports DALVOTEC.DORSAZA.SDK.Net
Imports interno = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

''' <summary>
''' The ComClass attribute publishes the class, its default interface and its event interface to COM
''' under the three GUIDs declared below.
''' </summary>
<ComClass(Banco.ClassId, Banco.InterfaceId, Banco.EventsId)> _
Public Class Banco

    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "c6b2775b-b831-4c75-90e7-d65a4a665734"
    Public Const InterfaceId As String = "208ece59-7309-49e7-9ab8-b86093861bdb"
    Public Const EventsId As String = "048ac21d-69ee-416e-9e01-6d9c83c798f7"
    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject. 
    Public Sub New()
        MyBase.New()
        ' The inner instance is built with no connection string. Every member dereferences it, so
        ' it must exist before any call.
        dorsaza_Banco = New DALVOTEC.DORSAZA.SDK.Net.Banco
    End Sub

    ''' <summary>
    ''' Routine, ConnectionString and LastSql are read from ex.Data and arrive as Nothing when the
    ''' inner code did not store those keys. AdditionalInformation is always String.Empty.
    ''' </summary>
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
    Public Event Message(ByVal Message As String)

    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        ' Now() stamps the moment of reporting, not the moment the exception was thrown, and the
        ' class name comes from this wrapper rather than from the inner object.
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now(), ex.Source, Funzioni.Get_ClassName([class]), CType(ex.Data("ex_Routine"), String), String.Empty, CType(ex.Data("ex_ConnectionString"), String), CType(ex.Data("ex_LastSql"), String))
    End Sub

    ''' <summary>
    ''' WithEvents means that assigning a new instance (as the ConnectionString setter does) moves
    ''' the Handles wiring to the new object, so Message keeps being relayed.
    ''' </summary>
    Private WithEvents dorsaza_Banco As DALVOTEC.DORSAZA.SDK.Net.Banco

    ''' <summary>
    ''' Re-raises the inner object's Message so COM clients receive it through this class's own
    ''' event interface.
    ''' </summary>
    Private Sub dorsaza_Banco_Message(ByVal Message As String) Handles dorsaza_Banco.Message
        RaiseEvent Message(Message)
    End Sub

#Region "Proprieta' connessione"
    Public Property ConnectionString() As String
        Get
            Dim feedBack As String = String.Empty
            Try
                ' Any failure here, including a null Database or Wrapper, is swallowed and yields
                ' an empty string without raising Exception.
                feedBack = dorsaza_Banco.Database.Wrapper.ConnectionString
            Catch ex As Exception

            End Try
            Return feedBack
        End Get
        Set(ByVal value As String)
            With Me.dorsaza_Banco
                ' A new inner instance is built only when Formatter.Contains.Text accepts the
                ' value. Otherwise the old instance and its connection stay. Nothing, including
                ' the Cache flag, is copied to the replacement, so set Cache again after changing
                ' the connection.
                If .Formatter.Contains.Text(value) Then Me.dorsaza_Banco = New DALVOTEC.DORSAZA.SDK.Net.Banco(value)
            End With
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other members, this property has no Try/Catch, so errors from the inner object
    ''' reach the COM caller directly instead of the Exception event.
    ''' </summary>
    Public Property Cache() As Boolean
        Get
            Return dorsaza_Banco.Cache
        End Get
        Set(ByVal value As Boolean)
            dorsaza_Banco.Cache = value
        End Set
    End Property

    ''' <summary>
    ''' Errors while clearing the cache are discarded silently, with no Exception event.
    ''' </summary>
    Public Sub Cache_Clear()
        Try
            dorsaza_Banco.Cache_Clear()
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Public Sub scriviNelBanco(ByVal Codice As String, ByVal Quantità As Single, ByVal Causale As String, ByVal PrezzoFinaleVenditaConIVA As Double, ByVal Data As Date, ByVal Sconto As Double, ByVal Note As String, ByVal IDContattoCliente As Integer, ByVal Seriale_codice As String, ByVal Bloccato As Boolean, ByVal IVAVendita As Single, ByVal ProvenienteDaDocumento As Boolean, ByVal ProvenienteIDFattura As Integer, ByVal marcaProduttrice As String)
        Try
            ' All fourteen arguments are forwarded in the same order, so the parameter lists here
            ' and in the SDK must stay aligned.
            dorsaza_Banco.scriviNelBanco(Codice, Quantità, Causale, PrezzoFinaleVenditaConIVA, Data, Sconto, Note, IDContattoCliente, Seriale_codice, Bloccato, IVAVendita, ProvenienteDaDocumento, ProvenienteIDFattura, marcaProduttrice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    Public Function [get](ByVal id As Integer) As interno.ArticoloBanco
        ' On failure the caller gets this freshly constructed ArticoloBanco rather than Nothing.
        Dim feedBack As New interno.ArticoloBanco
        Try
            feedBack = dorsaza_Banco.get(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function
    Public Function get_Banco(ByRef SqlString As String, Optional ByVal DataBanco As Date = #12:00:00 AM#, Optional ByVal ArticoloDaCercare As String = "", Optional ByVal Primi As Integer = 0) As Collection
        Dim feedBack As New Collection
        Try
            ' _DataBanco starts as the default Date and is replaced only when DataBanco passes the
            ' Formatter check and its year is above 1900. For example, the optional default
            ' #12:00:00 AM# (year 1) or a 1850 date both leave it at the default.
            Dim _DataBanco As New Date
            ' The inner Try means that a failed date check falls back to the default date instead
            ' of aborting the query.
            Try
                If Me.dorsaza_Banco.Formatter.Contains.Date(DataBanco) AndAlso Year(DataBanco) > 1900 Then
                    _DataBanco = DataBanco
                End If
            Catch ex As Exception

            End Try
            ' The inner call fills feedBack in place, so on failure the caller may receive a
            ' partly filled collection.
            dorsaza_Banco.Get_Banco(SqlString, feedBack, _DataBanco, ArticoloDaCercare, Primi)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function
    Public Function get_DataPrimaVendita() As Date
        ' On failure an uninitialised Date (year 1) is returned, which callers can test for.
        Dim feedBack As New Date
        Try
            feedBack = dorsaza_Banco.Get_DataPrimaVendita()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function
    Public Function get_DataUltimaVendita() As Date
        Dim feedBack As New Date
        Try
            feedBack = dorsaza_Banco.Get_DataUltimaVendita()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Sub Delete_ALL()
        Try
            ' Forwarded with no confirmation step, so a COM caller reaches the inner bulk delete
            ' with a single call.
            dorsaza_Banco.Delete_ALL()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Function get_IDBYCausale(ByVal Causale As String) As Integer
        ' A result of 0 means either that no matching causale exists or that the call failed. Only
        ' the Exception event tells the two apart.
        Dim feedBack As Integer = 0
        Try
            feedBack = dorsaza_Banco.Get_IDBYCausale(Causale)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_Causali(Optional ByVal WildCard As String = "") As Collection
        Dim feedBack As New Collection
        Try
            dorsaza_Banco.Get_Causali(feedBack, WildCard)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    ''' <summary>
    ''' The date bounds are passed unchanged, including the #12:00:00 AM# defaults, unlike
    ''' get_Banco, which filters out dates up to 1900.
    ''' </summary>
    Public Function get_VenditeArticolo(ByVal CodiceArticolo As String, Optional ByVal DataVenditaInizio As Date = #12:00:00 AM#, Optional ByVal DataVenditaFine As Date = #12:00:00 AM#) As Collection
        Dim feedBack As New Collection
        Try
            dorsaza_Banco.Get_VenditeArticolo(feedBack, CodiceArticolo, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_VenditeCliente(ByVal RagioneSociale As String, Optional ByVal PartitaIVA As String = "", Optional ByVal DataVenditaInizio As Date = #12:00:00 AM#, Optional ByVal DataVenditaFine As Date = #12:00:00 AM#) As Collection
        Dim feedBack As New Collection
        Try
            dorsaza_Banco.Get_VenditeCliente(feedBack, RagioneSociale, PartitaIVA, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_VenditeFornitore(ByVal Fornitore As String, Optional ByVal DataVenditaInizio As Date = #12:00:00 AM#, Optional ByVal DataVenditaFine As Date = #12:00:00 AM#) As Collection
        Dim feedBack As New Collection
        Try
            dorsaza_Banco.Get_VenditeFornitore(feedBack, Fornitore, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_VenditeMarca(ByVal Marca As String, Optional ByVal DataVenditaInizio As Date = #12:00:00 AM#, Optional ByVal DataVenditaFine As Date = #12:00:00 AM#) As Collection
        Dim feedBack As New Collection
        Try
            dorsaza_Banco.Get_VenditeMarca(feedBack, Marca, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_Clienti() As Collection
        Dim feedBack As New Collection
        Try
            dorsaza_Banco.Get_Clienti(feedBack)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_NuovaSessione() As Integer
        Dim feedBack As Integer = 0
        Try
            ' Returns 0 when the inner call fails.
            feedBack = dorsaza_Banco.Get_NuovaSessione()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function


    Public Function exists(ByVal id As Integer) As Boolean
        Dim feedBack As Boolean = False
        Try
            ' Returns False both for a missing id and for a failed lookup.
            feedBack = dorsaza_Banco.exists(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function Vendita(ByVal articoloInVendita As interno.ArticoloBanco) As Boolean
        Dim feedBack As Boolean = False
        Try
            ' The single-argument form turns on both automatic record creation and the under-stock
            ' check, whereas the three-argument overload defaults CheckSottoScorta to False.
            ' Because that overload catches its own errors, this outer Catch rarely fires.
            feedBack = Me.Vendita(articoloInVendita, True, True)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function Vendita(ByVal articoloInVendita As interno.ArticoloBanco, ByVal creaAnagraficaAutomaticamente As Boolean, Optional ByVal CheckSottoScorta As Boolean = False) As Boolean
        Dim feedBack As Boolean = False
        Try
            feedBack = Me.dorsaza_Banco.Vendita(articoloInVendita, creaAnagraficaAutomaticamente, CheckSottoScorta)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_VendutoGiornaliero(ByVal DataInterrogazioneBanco As Date) As Double
        Dim feedBack As Double = 0.0
        Try
            feedBack = System.Convert.ToDouble(Me.dorsaza_Banco.Get_VendutoGiornaliero(DataInterrogazioneBanco))
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_Resi(ByRef SqlString As String, ByVal DataInterrogazioneBanco As Date) As Collection
        Dim feedBack As New Collection
        Try
            ' Like get_Banco, the inner call fills feedBack rather than returning a collection.
            dorsaza_Banco.Get_Resi(SqlString, feedBack, DataInterrogazioneBanco)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function delete(ByVal IDVendita As Integer, ByVal azione As Objects.Enums.AzioneBanco) As Boolean
        Dim feedBack As Boolean = False
        Try
            ' The azione enum value is forwarded as is. This wrapper does not validate it.
            feedBack = Me.dorsaza_Banco.Delete(IDVendita, azione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function Reso(ByVal Codice As String, ByVal Seriale As String, ByVal Quantità As Single, ByVal Taglia As String, ByVal Colore As String, ByVal RendiSoloArticoliConStatoNonDisponibile As Boolean, ByVal IsMetaArticolo As Boolean, ByVal IDVendita As Integer) As Boolean
        Dim feedBack As Boolean = False
        Try
            ' All eight arguments are forwarded in order to the inner Reso.
            feedBack = Me.dorsaza_Banco.Reso(Codice, Seriale, Quantità, Taglia, Colore, RendiSoloArticoliConStatoNonDisponibile, IsMetaArticolo, IDVendita)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function exists_Resi(Optional ByVal DataInterrogazioneBanco As Date = #12:00:00 AM#) As Boolean
        Dim feedBack As Boolean = False
        Try
            ' The default #12:00:00 AM# is passed through unchanged, and the inner call decides
            ' how to read it.
            feedBack = Me.dorsaza_Banco.Exists_Resi(DataInterrogazioneBanco)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

    Public Function get_CountOfVendite() As Integer
        Dim feedBack As Integer = 0
        Try
            ' Returns 0 on failure, which looks the same as having no sales.
            feedBack = Me.dorsaza_Banco.Get_CountOfVendite
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function
End Class
