Imports System.Runtime.InteropServices
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.Enumerations
Imports DALVOTEC.Formatter

''' <summary>
''' Rappresenta la classe che permette di gestire le Etichette.
''' </summary>
<ComClass("8a37648b-e5cc-420d-9924-0d6b8e58e548", "0fd96097-47d6-42ea-a3c8-00fea0dd1703", "1fdccc57-3674-4ba9-997b-ac0e07c6f274")> _
Public Class Etichette

#Region "Costants"

    ''' <summary>
    ''' These constants repeat the literal GUIDs in the ComClass attribute, so the two must stay
    ''' identical. Registered COM clients bind to these values, so changing any of them breaks
    ''' existing callers.
    ''' </summary>
    Public Const ClassId As String = "8a37648b-e5cc-420d-9924-0d6b8e58e548"
    Public Const InterfaceId As String = "0fd96097-47d6-42ea-a3c8-00fea0dd1703"
    Public Const EventsId As String = "1fdccc57-3674-4ba9-997b-ac0e07c6f274"

#End Region

#Region "Events"

    ''' <summary>
    ''' Rappresenta l'evento che viene scaturito quando si verifica un'eccezione.
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <param name="StackTrace"></param>
    ''' <param name="OccuredOn"></param>
    ''' <param name="Source"></param>
    ''' <param name="Class"></param>
    ''' <param name="Routine"></param>
    ''' <param name="AdditionalInformation"></param>
    ''' <param name="ConnectionString"></param>
    ''' <param name="LastSql"></param>
    ''' <remarks></remarks>
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)

    ''' <summary>
    ''' Rappresenta un'evento scaturito quando l'oggetto desidera notificare un cambiamento di stato.
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <remarks></remarks>
    Public Event Message(ByVal Message As String)

#End Region

#Region "Properties"

    ''' <summary>
    ''' This field is declared WithEvents so that the Handles clause on the Message relay follows
    ''' every reassignment. When the ConnectionString setter builds a new instance, forwarding moves
    ''' to that instance.
    ''' </summary>
    Private WithEvents dorsaza_Etichette As DALVOTEC.DORSAZA.SDK.Net.Etichette = Nothing

#End Region

#Region "Constructor"

    ''' <summary>
    ''' This uses the library's parameterless constructor. A later valid ConnectionString discards
    ''' this instance, including any Cache value already set on it.
    ''' </summary>
    Public Sub New()
        dorsaza_Etichette = New DALVOTEC.DORSAZA.SDK.Net.Etichette
    End Sub

#End Region

#Region "PROPERTY"

    Public Property ConnectionString() As String
        Get
            ' Any failure while reading yields this empty string, and no Exception event is
            ' raised.
            ConnectionString = String.Empty

            Try
                ConnectionString = dorsaza_Etichette.Database.Wrapper.ConnectionString
            Catch ex As Exception
            End Try
        End Get

        Set(ByVal value As String)
            ' Only a value that passes the library's text check builds a new instance. Anything
            ' else leaves the current connection in place without notice.
            If dorsaza_Etichette.Formatter.Contains.Text(value) Then
                dorsaza_Etichette = New DALVOTEC.DORSAZA.SDK.Net.Etichette(value)
            End If
        End Set
    End Property

    Public Property Cache() As Boolean
        Get
            ' Cache is held by the wrapped instance, so set it after ConnectionString or the value
            ' is lost with the replaced object.
            Cache = dorsaza_Etichette.Cache
        End Get

        Set(ByVal value As Boolean)
            dorsaza_Etichette.Cache = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Invia a COM l'errore verificatosi nella classe.
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <param name="class"></param>
    ''' <remarks></remarks>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        ' Routine, ConnectionString and LastSql are read from ex.Data keys the library may have
        ' stored, and a missing key yields Nothing. AdditionalInformation is always empty, and Now
        ' records when the error was reported, not when it was thrown.
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName([class]), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))
    End Sub

    Public Sub Cache_Clear()
        ' Failures here are swallowed without raising Exception, unlike in the other methods.
        Try
            dorsaza_Etichette.Cache_Clear()
        Catch ex As Exception
        End Try
    End Sub

    Public Function [set](ByVal Etichetta As Objects.Strutture.Etichetta, Optional ByVal QuantitaDaStampare As Integer = 1, Optional ByVal ForcePosition As Integer = -1) As Boolean
        [set] = False

        Try
            ' Any nonzero library result counts as success. For example, 7 gives True and 0 gives
            ' False. If the call throws, False stays in place and the error goes to the Exception
            ' event.
            [set] = (dorsaza_Etichette.Set(Etichetta, QuantitaDaStampare, ForcePosition) <> 0)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function

    Public Sub delete(ByVal id As Integer)
        Try
            dorsaza_Etichette.Delete(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Sub Delete_ALL()
        Try
            dorsaza_Etichette.Delete_ALL()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Function [get](ByVal id As Integer) As Objects.Strutture.Etichetta
        ' If the lookup throws, this empty Etichetta is returned rather than Nothing. Only the
        ' Exception event tells a failure from a real result.
        [get] = New Objects.Strutture.Etichetta

        Try
            [get] = dorsaza_Etichette.Get(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function

    Public Function get_Etichette(Optional ByVal EscludiEtichetteSenzaCodice As Boolean = False) As Collection
        get_Etichette = New Collection

        Try
            ' The library fills the supplied Collection. If it throws partway, the caller receives
            ' whatever items were added before the error.
            dorsaza_Etichette.Get_Etichette(get_Etichette, EscludiEtichetteSenzaCodice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function

    Public Sub set_CodaEtichettaVuota(ByVal Quantita As Integer, Optional ByVal Posizione As Integer = 0)
        Try
            dorsaza_Etichette.set_CodaEtichettaVuota(Quantita, Posizione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Function set_PosizioneEtichetta(ByVal AttualePosizione As Integer, ByVal Posizione As Objects.Enums.PosizioneEtichetta) As Integer
        ' The method returns 0 when the library call throws.
        set_PosizioneEtichetta = 0

        Try
            set_PosizioneEtichetta = dorsaza_Etichette.Set_PosizioneEtichetta(AttualePosizione, Posizione)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function

    Public Sub set_OrdinaCoda()
        Try
            dorsaza_Etichette.set_OrdinaCoda()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Private Sub dorsaza_Etichette_Message(ByVal Message As String) Handles dorsaza_Etichette.Message
        ' Messages are relayed unchanged from whichever instance is currently assigned.
        RaiseEvent Message(Message)
    End Sub

#End Region

End Class
