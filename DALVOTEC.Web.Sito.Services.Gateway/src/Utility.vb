' Reads configuration values and forwards five service calls through one shared proxy instance.
' Utility.Value returns an appSettings entry only after a Shortcuts check accepts the key, and
' gives an empty string when the check fails or anything throws. Gateway rebuilds the proxy
' address from the webServiceRoot setting before every call and on every read of Source, falling
' back to a fixed address, so a configuration change takes effect on the next call.
Imports DALVOTEC.Web.Sito.BusinessLayer.Structures
Imports DALVOTEC.Business.DataBase.Utilities


''' <summary>
''' Classe di utility
''' </summary>

Public Class Utility

    ''' <summary>
    ''' Restituisce il valore associato ad una chiave su web.config
    ''' </summary>
    ''' <param name="key">Chiave</param>
    ''' <value>Valore associato alla chiave, se esistente</value>
    ''' <remarks>
    ''' Class		    : Utility <para/>
    ''' Procedura	    : getValue <para/>
    ''' Creazione		: 18/11/2006 <para/>
    ''' Ultima rev.		: 18/11/2006 <para/>
    ''' </remarks>
    Public Shared ReadOnly Property Value(ByVal key As String) As String
        Get
            ' Starts empty, so a rejected key or a swallowed exception returns String.Empty;
            ' AppSettings.Get can still yield Nothing when the check passes but the key is absent.
            Dim s As String = String.Empty
            Try
                Dim dbShortcuts As New Shortcuts()
                If dbShortcuts.Contains.Text(key) Then
                    s = System.Configuration.ConfigurationManager.AppSettings.Get(key)
                End If
            Catch ex As Exception

            End Try
            Return s
        End Get
    End Property

End Class

''' <summary>
''' Gateway
''' </summary>
Public Class Gateway
    ''' <summary>
    ''' Built with the address from MySettings; set_WS replaces it before any call is made.
    ''' </summary>
    Private softwareGateway As New Software.Software()

    Public Sub New()
        Me.set_WS()
    End Sub
    Public ReadOnly Property Source() As String
        Get
            ' Refreshing the address first means Source reports the address the next call will
            ' use.
            Me.set_WS()

            Return softwareGateway.Url
        End Get
    End Property
    Private Sub set_WS()
        Dim s As String = String.Empty
        Try
            Dim root As String = Utility.Value("webServiceRoot")
            ' Nothing and empty both count as missing, covering both values Value can return;
            ' throwing sends control to the fallback.
            If String.IsNullOrEmpty(root) Then Throw New System.Configuration.ConfigurationErrorsException("webServiceRoot")
            ' Joined with no separator, so the root must end with a slash: a root ending in /app/
            ' gives /app/Software.asmx.
            softwareGateway.Url = root + "Software.asmx"
        Catch ex As Exception
            Try
                ' The fixed address is used when the root is empty or the first assignment throws.
                softwareGateway.Url = "http://www.dalvotec.biz/Software.asmx"
            Catch ex2 As Exception
                Throw ex2
            End Try
        End Try
    End Sub
    Public Function get_SoftwareVersion(ByVal softwareName As String) As String

        Dim s As String = String.Empty
        Try
            Me.set_WS()
            s = softwareGateway.get_Version(softwareName)
        Catch ex As Exception
            Throw ex
        End Try

        Return s
    End Function
    Public Function get_SoftwareNews(ByVal softwareName As String) As List(Of DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos)
        Dim news As New List(Of DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos)
        Dim a() As String

        Dim s As String
        Dim k As DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos

        Try
            Me.set_WS()
            ' Requests at most 10 items; each returned string becomes one Infos through
            ' Memory.UnDo, in the order received.
            a = softwareGateway.get_News(softwareName, 10)
            For Each s In a
                k = New DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos()
                k = CType(DALVOTEC.Business.Utilities.Security.Encryption.Serialization.Memory.UnDo(s), DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos)
                news.Add(k)
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return news
    End Function
    Public Function get_EL(ByVal softwareName As String, ByVal softwareSerial As String) As DataSet
        Dim ds As New DataSet
        Try
            Me.set_WS()
            ds = softwareGateway.get_EL(softwareName, softwareSerial)
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function
    Public Function Ping() As Boolean
        Dim b As Boolean = False
        Try
            Me.set_WS()
            ' Any exception, including failure to reach the service, is swallowed and reported as
            ' False.
            b = softwareGateway.Ping()
        Catch ex As Exception
        End Try

        Return b
    End Function
    Public Function get_RC(ByVal softwareName As String, ByVal softwareSerial As String) As DataSet
        Dim ds As New DataSet
        Try
            Me.set_WS()
            ' The service's DataSet replaces the empty one, and any failure propagates to the
            ' caller.
            ds = softwareGateway.get_RC(softwareName, softwareSerial)
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

End Class
