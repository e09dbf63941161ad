' Wraps the inner Helper SDK object for COM, forwarding cache control and sound playback to
' dorsaza_Helper and re-raising its Message events. Setting ConnectionString replaces that object,
' so a Cache value set earlier stays on the discarded one.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums


<ComClass(Helper.ClassId, Helper.InterfaceId, Helper.EventsId)> _
Public Class Helper

#Region "INTERFACCIA e EVENTI"
    Public Const ClassId As String = "cb9745af-fb7a-460e-a2aa-c94812910455"
    Public Const InterfaceId As String = "65ef9c49-7be4-4861-b9f7-5dc8e7a956df"
    Public Const EventsId As String = "50d5a9ae-4d78-43ac-9aa5-dcb62ec5f655"
#End Region

#Region "VARIABILI PRIVATE"
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
    Public Event Message(ByVal Message As String)
    Private WithEvents dorsaza_Helper As New DALVOTEC.DORSAZA.SDK.Net.Helper
#End Region

#Region "FUNZIONI PRIVATE"
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent [Exception](ex.Message, ex.StackTrace, Now, ex.Source, Funzioni.Get_ClassName([class]), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))
    End Sub
#End Region

#Region "PROPRIETA"
    Public Property [ConnectionString]() As String
        Get
            Dim ris As String = String.Empty
            ' Returns an empty string if any step of the nested wrapper chain fails.
            Try : ris = dorsaza_Helper.Database.Wrapper.ConnectionString : Catch : End Try
            Return ris
        End Get
        Set(ByVal Value As String)
            ' Only a value passing the Contains.Text check builds a new inner Helper, and the
            ' WithEvents field then moves the Message handler to it.
            If dorsaza_Helper.Formatter.Contains.Text(Value) Then dorsaza_Helper = New DALVOTEC.DORSAZA.SDK.Net.Helper(Value)
        End Set
    End Property
    ''' <summary>
    ''' Unlike Cache_Clear, this has no Try, so an error from the inner property reaches the COM
    ''' caller.
    ''' </summary>
    Public Property [Cache]() As Boolean
        Get
            Return dorsaza_Helper.Cache
        End Get
        Set(ByVal Value As Boolean)
            dorsaza_Helper.Cache = Value
        End Set
    End Property
    Public Sub Cache_Clear()
        Try : dorsaza_Helper.Cache_Clear() : Catch : End Try
    End Sub
#End Region

#Region "FUNZIONI PUBBLICHE"
    Public Sub PlaySound(ByVal Type As SoundType)
        ' Every error is discarded without raising Exception, so the caller gets no sign that the
        ' sound did not play.
        Try : dorsaza_Helper.PlaySound(Type) : Catch : End Try
    End Sub
#End Region

#Region "EVENTI"
    Private Sub dorsaza_Helper_Message(ByVal Message As String) Handles dorsaza_Helper.Message
        RaiseEvent Message(Message)
    End Sub
#End Region

End Class
