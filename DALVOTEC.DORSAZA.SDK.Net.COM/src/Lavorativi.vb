' Exposes the SDK's Lavorativi calendar of days to COM clients, letting them store, check, delete
' and list days, with an optional note when saving. Each method forwards to one private SDK
' object. Exceptions are reported through the Exception event, and the method then returns a
' default value. The Message event is relayed unchanged. Setting ConnectionString swaps the SDK
' object, so later calls use the new connection.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.Collections.ObjectModel
Imports System.Collections
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

''' <summary>
''' Uses the same COM registration scheme as the Istanza wrapper, with this class's own identifiers.
''' </summary>
<Microsoft.VisualBasic.ComClass(Lavorativi.ClassId, Lavorativi.InterfaceId, Lavorativi.EventsId)> _
Public Class Lavorativi


#Region "Components"

    Public Const ClassId As String = "0d9a9a80-09ac-4ad4-9ffd-fdc9e40f4e98"
    Public Const InterfaceId As String = "7e1d6d7e-68d4-49f7-a3f5-242e1ccac2da"
    Public Const EventsId As String = "81081a15-7c4e-45f2-bd61-dd4e95e273f3"

#End Region

#Region "COM Events"

    Public Event Exception(Message As String, StackTrace As String, OccuredOn As Date, Source As String, [Class] As String, Routine As String, AdditionalInformation As String, ConnectionString As String, LastSql As String)
    ''' <summary>
    ''' Fills the event from the ex_Routine, ex_ConnectionString and ex_LastSql entries of ex.Data.
    ''' AdditionalInformation always stays empty.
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

#Region "Public Events"


#End Region

#Region "COM Methods"
    ''' <summary>
    ''' COM creation needs a public parameterless constructor. The SDK object itself comes from the
    ''' field initializer below.
    ''' </summary>
    Public Sub New()

    End Sub
    Private WithEvents dorsaza_Lavorativi As New DALVOTEC.DORSAZA.SDK.Net.Lavorativi

    Public Property ConnectionString() As String
        Get
            Dim cns As String = String.Empty
            Try
                cns = dorsaza_Lavorativi.Database.Wrapper.ConnectionString
            Catch ex As Exception

            End Try
            Return cns
        End Get
        Set(value As String)
            ' Only a value accepted by Formatter.Contains.Text replaces the SDK object; otherwise
            ' the setter does nothing. Reassigning the WithEvents field keeps the Message relay
            ' attached.
            If dorsaza_Lavorativi.Formatter.Contains.Text(value) Then _
                    dorsaza_Lavorativi = New DALVOTEC.DORSAZA.SDK.Net.Lavorativi(value)
        End Set
    End Property

    Public Property Cache() As Boolean
        Get
            Return dorsaza_Lavorativi.Cache
        End Get
        Set(value As Boolean)
            dorsaza_Lavorativi.Cache = value
        End Set
    End Property
    Public Sub Cache_Clear()
        ' Failures are ignored here without an Exception event.
        Try
            dorsaza_Lavorativi.Cache_Clear()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Delete_ALL()
        Try
            dorsaza_Lavorativi.Delete_ALL()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the SDK Delete completes. On failure the function ends without
    ''' Return, so VB hands the caller False.
    ''' </summary>
    Public Function Delete(Giorno As Date) As Boolean
        Try
            dorsaza_Lavorativi.Delete(Giorno)
            Return True
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function
    Public Function exists(Giorno As Date) As Boolean
        ' False is also the result after a failure, so False may mean either that the day is not
        ' stored or that an error was reported through Exception.
        Dim Lavorativo As Boolean = False
        Try
            Lavorativo = dorsaza_Lavorativi.Exists(Giorno)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return Lavorativo
    End Function

    Public Function [set](Giorno As Date, Optional Note As String = "") As Boolean
        Dim Lavorativo As Boolean = False
        Try
            Lavorativo = dorsaza_Lavorativi.Set(Giorno, Note)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return Lavorativo
    End Function
    Public Function get_PrimoGiorno() As Date
        ' New Date is midnight of 1 January 0001, and that value comes back if the SDK call fails.
        Dim ldata As Date = New Date
        Try
            ldata = dorsaza_Lavorativi.Get_PrimoGiorno()
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return ldata
    End Function

    Public Function get_Giorni() As Collection
        ' An empty VB Collection is handed to Get_Giorni and then returned, so its items are
        ' whatever that call adds. After a failure it holds only what was added before the
        ' exception.
        Dim iList As Collection = New Collection
        Try
            dorsaza_Lavorativi.Get_Giorni(iList)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return iList
    End Function
#End Region

#Region "Friend Events"

    Public Event Message(ByVal Message As String)

    ''' <summary>
    ''' Relays the SDK object's Message text unchanged to COM clients.
    ''' </summary>
    Private Sub dorsaza_Lavorativi_Message(Message As String) Handles dorsaza_Lavorativi.Message

        RaiseEvent Message(Message)

    End Sub

#End Region

End Class
