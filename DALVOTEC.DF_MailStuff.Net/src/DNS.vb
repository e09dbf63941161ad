' Keeps the DNS server to query, both as a name and as its resolved IP, and describes mail
' exchanger records that sort by preference. DNS starts from the Resolver1.OpenDNS.com name.
' Assigning HostName resolves the name at once through the shared get_IP in Structures, which
' yields Nothing when resolution fails. MX carries a host name and a preference number, and
' CompareTo and PreferenceComparison give the same ascending order.
Imports System.Net
Imports System.Net.Sockets

Partial Public Class Structures


    Public Class DNS

        Private defaultOpenDNS As String = "Resolver1.OpenDNS.com"

        Public Sub New()
            ' _hostName already holds the default name from its initializer, so this resolves the
            ' default server.
            _hostIP = get_IP(HostName)
        End Sub

        Public Sub New(ByVal IP As System.Net.IPAddress)
            ' The default lookup runs first and is then overwritten, leaving HostName empty and
            ' HostIP set to the given address.
            _hostIP = get_IP(HostName)
            _hostName = String.Empty
            HostIP = IP
        End Sub
        Public Sub New(ByVal host As String)
            _hostIP = get_IP(HostName)
            ' If host is empty the setter ignores it, which leaves the default name with a Nothing
            ' IP.
            _hostIP = Nothing
            HostName = host
        End Sub

        Private _hostName As String = defaultOpenDNS   ' Indirizzo server DNS da interrogare
        Public Property HostName() As String
            Get
                HostName = _hostName
            End Get
            Set(ByVal Value As String)
                ' VB string comparison treats Nothing as empty, so both are ignored, while a value
                ' made only of blanks passes and is stored trimmed.
                If Value <> String.Empty Then
                    _hostName = Value.Trim
                    HostIP = get_IP(HostName)
                End If
            End Set
        End Property
        Private _hostIP As IPAddress
        Public Property HostIP() As IPAddress
            Get
                HostIP = _hostIP
            End Get
            Set(ByVal Value As IPAddress)
                _hostIP = Value
            End Set
        End Property

    End Class

    Friend Class MX
        Implements IComparable(Of Structures.MX)

        Public Sub New()
        End Sub
        Public Sub New(ByVal HostName As String)
            Me.New(HostName, 0)
        End Sub
        Public Sub New(ByVal HostName As String, _
                       ByVal Preference As Integer)
            Me.Preference = Preference
            Me.HostName = HostName
        End Sub

        Public Function CompareTo(ByVal other As Structures.MX) As Integer Implements System.IComparable(Of Structures.MX).CompareTo
            ' Lower preference sorts first, so preferences 10, 5 and 20 sort to 5, 10, 20.
            Return Me.Preference.CompareTo(other.Preference)
        End Function

        Public PreferenceComparison As Comparison(Of MX) = _
     AddressOf PreferenceComparisonSort

        Private Function PreferenceComparisonSort(ByVal mx1 As MX, ByVal mx2 As MX) As Integer
            Return mx1.Preference.CompareTo(mx2.Preference)
        End Function
        Private _preference As Integer = 0
        Public Property Preference() As Integer
            Get
                Preference = _preference
            End Get
            Set(ByVal Value As Integer)
                _preference = Value
            End Set
        End Property
        Private _hostName As String = String.Empty
        Public Property HostName() As String
            Get
                HostName = _hostName
            End Get
            Set(ByVal Value As String)
                _hostName = Value
            End Set
        End Property

    End Class


End Class
