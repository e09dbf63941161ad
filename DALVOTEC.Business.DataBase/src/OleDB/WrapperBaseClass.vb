Namespace OleDB

    ''' <summary>
    ''' Connection settings shared by Wrapper and Proxy. The logging and timeout settings come
    ''' from BaseClass.Wrapper.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class WrapperBaseClass
        Inherits BaseClass.Wrapper

        Private _connectionString As String = String.Empty
        Private _poolUseDFPoolManager As Boolean = False
        Protected _PoolMaxPools As Integer = 10
        Protected _PoolMinPools As Integer = 1
        Protected df_ConnectionPooler As New ConnectionPooler

        Public Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Read for OLE DB only. df_ConnectionPooler records the connection string and PoolMaxPools
        ''' but holds no connections: with True, a request for one opens a new connection, and
        ''' connections are left open on close.
        ''' </summary>
        Public Property PoolUseDFPoolManager() As Boolean
            Get
                Return _poolUseDFPoolManager
            End Get
            Set(ByVal value As Boolean)
                _poolUseDFPoolManager = value
            End Set
        End Property

        ''' <summary>
        ''' The connection string as it is handed to the client: trimmed, Nothing as empty.
        ''' </summary>
        Protected Function create_ConnectionString(ByVal ConnectionString As String) As String
            Return If(ConnectionString, String.Empty).Trim
        End Function

    End Class

    ''' <summary>
    ''' Settings of the internal OLE DB connection pool of one wrapper.
    ''' </summary>
    <Serializable()>
    Public Class ConnectionPooler
        Public Property ConnectionString As String = String.Empty
        Public Property MaxPools As Integer = 0
        Public Property Owner As Object = Nothing

        Public Sub setUp(ByVal ConnectionString As String, ByVal MaxPools As Integer, ByVal Owner As Object)
            Me.ConnectionString = ConnectionString
            Me.MaxPools = MaxPools
            Me.Owner = Owner
        End Sub
    End Class

    Public NotInheritable Class FunctionsShared

        ''' <summary>
        ''' Splits a text of one or more statements at the semicolons that stand outside quotes
        ''' ('...', "...", [...]). Blank pieces are dropped.
        ''' </summary>
        Public Shared Function get_SqlSlots(ByVal sqlString As String) As List(Of String)
            Dim slots As New List(Of String)
            Dim current As New System.Text.StringBuilder
            Dim closing As Char = Nothing
            For Each c As Char In If(sqlString, String.Empty)
                If closing <> Nothing Then
                    If c = closing Then closing = Nothing
                ElseIf c = "'"c OrElse c = """"c Then
                    closing = c
                ElseIf c = "["c Then
                    closing = "]"c
                ElseIf c = ";"c Then
                    If current.ToString.Trim.Length > 0 Then slots.Add(current.ToString.Trim)
                    current.Clear()
                    Continue For
                End If
                current.Append(c)
            Next
            If current.ToString.Trim.Length > 0 Then slots.Add(current.ToString.Trim)
            Return slots
        End Function

    End Class

End Namespace
