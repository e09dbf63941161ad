' Exposes an inner Giacenze SDK object to COM callers by forwarding each property and call to the
' instance in dorsaza_Giacenze. The data methods catch failures and raise the Exception event
' instead of throwing. Each of them then returns its default: False, an empty Giacenza, or the
' collection as it stands. Message events from the inner object are re-raised unchanged. Setting
' ConnectionString swaps in a new inner object, so set it before Cache.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

<ComClass(Giacenze.ClassId, Giacenze.InterfaceId, Giacenze.EventsId)> _
Public Class Giacenze

#Region "INTERFACCIA e EVENTI"
	Public Const ClassId As String = "1efd5063-1b1e-4357-a098-f4a997c39bc3"
	Public Const InterfaceId As String = "bd24a662-46e5-4a5b-a870-4153d5a8a151"
	Public Const EventsId As String = "8b732546-2800-4867-9c82-5b3c72e4ff70"
#End Region

#Region "VARIABILI PRIVATE"
	Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)
	Public Event Message(ByVal Message As String)
	''' <summary>
	''' Declared WithEvents so that when ConnectionString assigns a new instance, VB detaches
	''' dorsaza_Giacenze_Message from the old object and attaches it to the new one.
	''' </summary>
	Private WithEvents dorsaza_Giacenze As New DALVOTEC.DORSAZA.SDK.Net.Giacenze
#End Region

#Region "FUNZIONI PRIVATE"
	Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
		' Routine, connection string and last SQL come from ex.Data entries put there by the
		' thrower, and a missing key gives Nothing. AdditionalInformation is always empty, and
		' OccuredOn is the local time of the catch.
		RaiseEvent [Exception](ex.Message, ex.StackTrace, Now, ex.Source, Funzioni.Get_ClassName([class]), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))
	End Sub
#End Region

#Region "PROPRIETA"
	Public Property [ConnectionString]() As String
		Get
			Dim ris As String = String.Empty
			' Any failure along the nested wrapper chain yields an empty string.
			Try : ris = dorsaza_Giacenze.Database.Wrapper.ConnectionString : Catch : End Try
			Return ris
		End Get
		Set(ByVal Value As String)
			' A value failing the Contains.Text check is ignored. Otherwise the old instance,
			' including its Cache setting, is discarded.
			If dorsaza_Giacenze.Formatter.Contains.Text(Value) Then dorsaza_Giacenze = New DALVOTEC.DORSAZA.SDK.Net.Giacenze(Value)
		End Set
	End Property

    ''' <summary>
    ''' Not wrapped in Try, so an error from the inner Cache property reaches the COM caller.
    ''' </summary>
    Public Property [Cache]() As Boolean
        Get
            Return dorsaza_Giacenze.Cache
        End Get
        Set(ByVal Value As Boolean)
            dorsaza_Giacenze.Cache = Value
        End Set
	End Property
	Public Sub [Cache_Clear]()
		Try : dorsaza_Giacenze.Cache_Clear() : Catch : End Try
	End Sub

#End Region

#Region "FUNZIONI PUBBLICHE"
    Public Sub [Update]()
		Try
			dorsaza_Giacenze.Update()
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
	End Sub
    Public Sub [Update](ByVal DeleteGiacenzeDaysAgo As Integer)
		Try
			dorsaza_Giacenze.Update(DeleteGiacenzeDaysAgo)
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
	End Sub
    Public Sub [Delete_ALL]()
		Try
			dorsaza_Giacenze.Delete_ALL()
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
	End Sub

    Public Function [Exists](ByVal Codice As String, ByVal Data As Date) As Boolean
		Dim ris As Boolean = False
		Try
			ris = dorsaza_Giacenze.Exists(Codice, Data)
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
		Return ris
	End Function
    Public Function [get](ByVal Codice As String, ByVal Data As Date) As Giacenza
        Dim ris As Giacenza = New Giacenza
		Try
            ris = dorsaza_Giacenze.Get(Codice, Data)
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
		Return ris
	End Function
    Public Function [get](ByVal id As Integer) As Giacenza
        Dim ris As Giacenza = New Giacenza
		Try
            ris = dorsaza_Giacenze.Get(id)
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
		Return ris
	End Function

    ''' <summary>
    ''' sqlString is passed ByRef to the inner call, so the caller sees whatever value that call
    ''' leaves in it.
    ''' </summary>
    Public Function get_Giacenze(ByVal Data As Date, ByRef sqlString As String) As Collection
        Dim ris As Collection = New Collection
		Try
            dorsaza_Giacenze.Get_Giacenze(Data, sqlString, ris)
		Catch ex As Exception
			sendException2COM(ex, Me)
		End Try
		Return ris
	End Function

#End Region

#Region "EVENTI PPT."
	Private Sub dorsaza_Giacenze_Message(ByVal Message As String) Handles dorsaza_Giacenze.Message
		RaiseEvent Message(Message)
	End Sub
#End Region

End Class
