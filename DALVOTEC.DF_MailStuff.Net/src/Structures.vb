' Holds data records for address checks and the name lookup that the DNS class uses through this
' partial class. get_IP resolves a host to its first address or to Nothing. Stack tags one outcome
' as an error code, a result or text through InformationType, and Results pairs an e-mail with a
' verdict.
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections
Imports System.Text.Encoding

Partial Public Class Structures

    ''' <summary>
    ''' Every exception, such as an unknown host, is swallowed, so callers get Nothing instead of an
    ''' error and must test for it.
    ''' </summary>
    Private Shared Function get_IP(ByVal hostName As String) As System.Net.IPAddress
        Dim ha As System.Net.IPAddress = Nothing
        Try
            ' Only the first listed address is kept, and it may be IPv4 or IPv6.
            ha = System.Net.Dns.GetHostEntry(hostName).AddressList(0)
        Catch ex As Exception

        End Try
        Return ha
    End Function

    Public Class Stack

        ''' <summary>
        ''' Nothing assigned to an Integer is 0, so ID starts at 0.
        ''' </summary>
        Private _id As Integer = Nothing
        Public Property ID() As Integer
            Get
                Return Me._id
            End Get
            Set(ByVal Value As Integer)
                Me._id = Value
            End Set
        End Property

        Public Enum Type
            [Error]
            Result
            [String]
        End Enum

        ''' <summary>
        ''' Setting Error, Result or String does not change this tag, so it has to be set separately
        ''' to match.
        ''' </summary>
        Private _informationType As Type = Type.String
        Public Property InformationType() As Type
            Get
                InformationType = _informationType
            End Get
            Set(ByVal Value As Type)
                _informationType = Value
            End Set
        End Property


        Private _error As Enums.Error = Enums.Error.NOERROR
        Public Property [Error]() As Enums.Error
            Get
                [Error] = _error
            End Get
            Set(ByVal Value As Enums.Error)
                _error = Value
            End Set
        End Property

        Private _result As Enums.Result = Enums.Result.Valid
        Public Property Result() As Enums.Result
            Get
                Result = _result
            End Get
            Set(ByVal Value As Enums.Result)
                _result = Value
            End Set
        End Property

        Private _string As String = String.Empty
        Public Property [String]() As String
            Get
                [String] = _string
            End Get
            Set(ByVal Value As String)
                _string = Value
            End Set
        End Property
    End Class

    Public Class Results

        Private _eMail As String = String.Empty
        Public Property eMail() As String
            Get
                eMail = _eMail
            End Get
            Set(ByVal Value As String)
                _eMail = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to NotValid, whereas Stack.Result starts as Valid.
        ''' </summary>
        Private _result As Enums.Result = Enums.Result.NotValid
        Public Property Result() As Enums.Result
            Get
                Result = _result
            End Get
            Set(ByVal Value As Enums.Result)
                _result = Value
            End Set
        End Property
    End Class


End Class
