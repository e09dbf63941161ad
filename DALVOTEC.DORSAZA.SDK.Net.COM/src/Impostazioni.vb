Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports System.Runtime.InteropServices

<Microsoft.VisualBasic.ComClass("74b6c5d1-8a93-4bb4-acc8-4cd68d6ee9d9", "74674695-c8ec-4699-93ec-2c08e86e9861", "022aad26-41fd-4bc4-97d3-e1705cbf5314")> _
Public Class Impostazioni

#Region "COM GUIDs"
    Public Const ClassId As String = "74b6c5d1-8a93-4bb4-acc8-4cd68d6ee9d9"
    Public Const InterfaceId As String = "74674695-c8ec-4699-93ec-2c08e86e9861"
    Public Const EventsId As String = "022aad26-41fd-4bc4-97d3-e1705cbf5314"
#End Region

    ' Declare the event through which the control signals that something has happened.
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As DateTime, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)

    ''' <summary>
    ''' ex.Data entries the thrower did not set come through as Nothing, OccuredOn is the time of
    ''' reporting, and AdditionalInformation is always empty.
    ''' </summary>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Funzioni.Get_ClassName([class]), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))
    End Sub

    ''' <summary>
    ''' Replaced by the ConnectionString setter. WithEvents keeps the Message handler attached to
    ''' whichever instance the field holds.
    ''' </summary>
    Private WithEvents dorsaza_Impostazioni As New Net.Impostazioni

    ' // Gestione Connectionstring
    Public Property ConnectionString() As String
        Get
            Dim Res As String = String.Empty

            Try
                Res = dorsaza_Impostazioni.Database.Wrapper.ConnectionString
            Catch ex As Exception

            End Try

            Return Res
        End Get
        Set(ByVal value As String)
            ' Only a value that passes Contains.Text replaces the instance, and any other value is
            ' ignored silently. Settings such as Cache made on the old instance are not copied to
            ' the new one.
            If dorsaza_Impostazioni.Formatter.Contains.Text(value) Then dorsaza_Impostazioni = New Net.Impostazioni(value)
        End Set
    End Property

    Public Property Cache() As Boolean
        Get
            Return dorsaza_Impostazioni.Cache
        End Get
        Set(ByVal value As Boolean)
            dorsaza_Impostazioni.Cache = value
        End Set
    End Property

    Public Sub Cache_Clear()
        Try
            dorsaza_Impostazioni.Cache_Clear()
        Catch ex As Exception

        End Try
    End Sub

    ' // Funzioni AllInOne
    Public Function [get](ByVal IDIstanza As Int32, ByVal Setting As String) As Object
        ' Nothing is returned both when the lookup fails and when the library itself returns
        ' Nothing, so only the Exception event separates them.
        Dim Res As Object = Nothing
        Try
            Res = dorsaza_Impostazioni.Get(IDIstanza, Setting)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try

        Return Res
    End Function

    Public Function [get](ByVal IDIstanza As Int32, ByVal Setting As Objects.Enums.Impostazioni) As Object
        Dim Res As Object = Nothing
        Try
            ' The enum member's name becomes the setting key, so renaming a member of
            ' Objects.Enums.Impostazioni changes which setting is read. The string overload
            ' reports its own failures, so this catch only sees failures outside that call.
            Res = [get](IDIstanza, Setting.ToString)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try

        Return Res
    End Function

    Public Sub [set](ByVal IDIstanza As Int32, ByVal Setting As Objects.Enums.Impostazioni, ByVal Value As Object)
        Try
            ' The enum member's name is the key here as in get, and the write itself goes through
            ' set_COM in the string overload.
            [set](IDIstanza, Setting.ToString, Value)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try
    End Sub

    Public Sub [set](ByVal IDIstanza As Int32, ByVal Setting As String, ByVal Value As Object)
        Try
            dorsaza_Impostazioni.set_COM(IDIstanza, Setting, Value)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try
    End Sub

    Public Sub set_UltimoProdottoCercato(ByVal ID As Int32)
        Dim Res As Boolean = False

        Try
            dorsaza_Impostazioni.set_UltimoProdottoCercato(ID)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub


    ''' <summary>
    ''' This property has no Try, so errors from the library reach the COM caller directly instead
    ''' of the Exception event.
    ''' </summary>
    Public Property LogFolder() As String
        Get
            Return dorsaza_Impostazioni.LogFolder
        End Get
        Set(value As String)
            dorsaza_Impostazioni.LogFolder = value
        End Set
    End Property


    Public Function LogConnections(passCode As String) As String

        Try
            ' A mismatched pass code is reported through the Exception event and yields an empty
            ' string.
            If passCode <> "YOUR_PASS_CODE_COM" Then Throw New Exception("Pass code errato")
        Catch exApp As Exception
            sendException2COM(exApp, Me)
            Return String.Empty
        End Try

        ' This call sits outside the Try, so an exception from LogConnections goes straight to the
        ' caller rather than through the Exception event.
        Return dorsaza_Impostazioni.LogConnections()
    End Function

    ' // Gestione Eventi
    Public Event Message(ByVal Message As String)
    ''' <summary>
    ''' Forwards the inner instance's messages unchanged.
    ''' </summary>
    Private Sub dorsaza_Impostazioni_Message(ByVal Message As String) Handles dorsaza_Impostazioni.Message
        RaiseEvent Message(Message)
    End Sub
End Class
