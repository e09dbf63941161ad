' Wraps the SDK's Istanza object in a COM-visible class so that COM clients can read, look up,
' check, save and delete instance records. Each public member forwards to one private SDK
' instance. Failures are caught and reported through the Exception event instead of being thrown,
' and the method then returns a default value. The SDK instance's Message event is relayed
' unchanged. Setting ConnectionString replaces the SDK instance, so every later call goes to the
' new one.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

''' <summary>
''' ComClass exposes the class to COM using the three constants below as its class, interface and
''' events identifiers. Changing them breaks existing registrations and any clients bound to them.
''' </summary>
<Microsoft.VisualBasic.ComClass(Istanza.ClassId, Istanza.InterfaceId, Istanza.EventsId)> _
Public Class Istanza


#Region "Components"

    Public Const ClassId As String = "531cf4ca-bc6d-48c4-b993-06c9427d03ba"
    Public Const InterfaceId As String = "9ba21e05-ef69-4613-8ec9-b2eab0f164dd"
    Public Const EventsId As String = "b6227b06-75dc-4eb6-af14-95b38d7c4f65"

#End Region

#Region "COM Events"

    Public Event Exception(Message As String, StackTrace As String, OccuredOn As Date, Source As String, [Class] As String, Routine As String, AdditionalInformation As String, ConnectionString As String, LastSql As String)
    ''' <summary>
    ''' Turns a caught exception into the Exception event. Routine, connection string and last SQL
    ''' are read from ex.Data under the ex_ keys, so each is Nothing when the thrower did not store
    ''' it. OccuredOn is the time of reporting, and AdditionalInformation is always empty.
    ''' </summary>
    Private Sub sendException2COM(ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception( _
                                    ex.Message, _
                                    ex.StackTrace, _
                                    Now(), _
                                    ex.Source, _
                                    Funzioni.Get_ClassName([class]), _
                                    ex.Data("ex_Routine"), _
                                    String.Empty, _
                                    ex.Data("ex_ConnectionString"), _
                                    ex.Data("ex_LastSql") _
                                )
    End Sub

#End Region

#Region "COM Shared Methods"


#End Region

#Region "COM Methods"

    ''' <summary>
    ''' WithEvents field: when the setter below reassigns it, VB moves the Message handler to the
    ''' new object automatically.
    ''' </summary>
    Private WithEvents dorsaza_Istanza As New DALVOTEC.DORSAZA.SDK.Net.Istanza

    Public Property ConnectionString() As String
        Get
            Dim cns As String = String.Empty
            ' A failure while reading the connection string is swallowed without raising
            ' Exception, so the getter returns an empty string.
            Try
                cns = dorsaza_Istanza.Database.Wrapper.ConnectionString
            Catch ex As Exception

            End Try
            Return cns
        End Get
        Set(value As String)
            ' A new SDK instance is built only when Formatter.Contains.Text accepts the value.
            ' Otherwise the current instance and its connection stay in use. The Cache flag of the
            ' old instance is not copied to the new one.
            If dorsaza_Istanza.Formatter.Contains.Text(value) Then _
                    dorsaza_Istanza = New DALVOTEC.DORSAZA.SDK.Net.Istanza(value)
        End Set
    End Property

    Public Property Cache() As Boolean
        Get
            Return dorsaza_Istanza.Cache
        End Get
        Set(value As Boolean)
            dorsaza_Istanza.Cache = value
        End Set
    End Property
    Public Sub Cache_Clear()
        ' Unlike the other methods, a failure here is swallowed silently, with no Exception event.
        Try
            dorsaza_Istanza.Cache_Clear()
        Catch ex As Exception

        End Try
    End Sub
    Public Function get_IstanzaLocaleID() As Integer
        ' On failure the caller gets 0 after the Exception event, so a COM client must watch that
        ' event to tell an error from a real 0.
        Dim id As Integer = 0
        Try
            id = dorsaza_Istanza.Get_IstanzaLocaleID()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return id
    End Function
    Public Function get_IstanzaLocale() As String
        Dim id As String = String.Empty
        Try
            id = dorsaza_Istanza.Get_IstanzaLocale()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return id
    End Function
    Public Function [get](id As Integer) As Strutture.Istanza
        ' If the lookup throws, this empty structure is returned. The name overload below follows
        ' the same pattern.
        Dim oStr As Strutture.Istanza = New Strutture.Istanza
        Try
            oStr = dorsaza_Istanza.Get(id)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return oStr
    End Function
    Public Function [get](istanza As String) As Strutture.Istanza
        Dim oStr As Strutture.Istanza = New Strutture.Istanza
        Try
            oStr = dorsaza_Istanza.Get(istanza)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return oStr
    End Function
    Public Sub Delete_ALL()
        Try
            dorsaza_Istanza.Delete_ALL()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    Public Function exists(istanza As String) As Boolean
        Dim esito As Boolean = False
        Try
            esito = dorsaza_Istanza.Exists(istanza)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return esito
    End Function
    Public Function [set](IstanzaDaSalvare As Strutture.Istanza) As Boolean
        Dim esito As Boolean = False
        Try
            esito = dorsaza_Istanza.Set(IstanzaDaSalvare)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return esito
    End Function

#End Region

#Region "Friend Events"

    Public Event Message(ByVal Message As String)

    Private Sub dorsaza_Istanza_Message(Message As String) Handles dorsaza_Istanza.Message

        RaiseEvent Message(Message)

    End Sub

#End Region

End Class
