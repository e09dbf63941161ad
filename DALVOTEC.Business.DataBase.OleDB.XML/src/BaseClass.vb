' Holds the settings shared by a database wrapper: a logging switch, a command timeout that starts
' at 60, and a record of the last SQL statement and of every statement executed. Nothing in this
' class writes the statement fields; they are Protected so a subclass of Wrapper can fill them.
Imports System
Imports System.Collections.Generic

Namespace Global.DALVOTEC.Business.DataBase

<Serializable()> _
Public MustInherit Class BaseClass

    <Serializable()> Public Class Wrapper

        Private _LogStatements As Boolean = False
        Protected _lastSqlStatementExecuted As String = String.Empty
        ''' <summary>
        ''' Starts as an empty list rather than Nothing, so callers of SqlStatementsExecuted can
        ''' enumerate it before any statement is recorded.
        ''' </summary>
        Protected _sqlStatementsExecuted As List(Of String) = New List(Of String)

        Private _CommandTimeout As Integer = 60

        Public Property LogStatements() As Boolean
            Get
                Return _LogStatements
            End Get
            Set(ByVal value As Boolean)
                _LogStatements = value
            End Set
        End Property

        Public ReadOnly Property LastSqlStatementExecuted() As String
            Get
                Return _lastSqlStatementExecuted
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list, not a copy, so callers can add to it or clear it directly.
        ''' </summary>
        Public ReadOnly Property SqlStatementsExecuted() As List(Of String)
            Get
                Return _sqlStatementsExecuted
            End Get
        End Property

        Public Property CommandTimeout() As Integer
            Get
                Return _CommandTimeout
            End Get
            Set(ByVal value As Integer)
                _CommandTimeout = value
            End Set
        End Property

    End Class

End Class

End Namespace
